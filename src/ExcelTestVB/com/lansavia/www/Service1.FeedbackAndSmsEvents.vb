' Adds to the Service1 SOAP client proxy one call that returns a Boolean and three report calls
' that return strings, plus a set of Completed events. Each operation follows the same path. The
' blocking method hands its arguments to Invoke and casts the first result. The Async pair lazily
' caches a SendOrPostCallback and starts InvokeAsync. The private handler then turns the
' completion data into a typed event, but only when someone has subscribed.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www
    
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached completion callback for getReportDateWiseAsync, the four-argument overload that
        ''' goes out as the newgetReportDateWise SOAP operation; getReportDateWise1Async uses a
        ''' different field despite the similar name.
        ''' </summary>
        Private newgetReportDateWiseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for getReportMobileNumberwiseAsync, created on the first
        ''' async call and reused afterwards.
        ''' </summary>
        Private newgetReportMobileNumberwiseOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Event AddAllMailsCompleted As AddAllMailsCompletedEventHandler
        
        '''<remarks/>
        Public Event getClientCompleted As getClientCompletedEventHandler
        
        '''<remarks/>
        Public Event InsertbVATFeedBackCompleted As InsertbVATFeedBackCompletedEventHandler
        
        '''<remarks/>
        Public Event InsertDemoFeedbackCompleted As InsertDemoFeedbackCompletedEventHandler
        
        '''<remarks/>
        Public Event getBalanceSMSCompleted As getBalanceSMSCompletedEventHandler
        
        '''<remarks/>
        Public Event newgetBalanceSMSCompleted As newgetBalanceSMSCompletedEventHandler
        
        '''<remarks/>
        Public Event SendBulkSMSWithoutDeleteCompleted As SendBulkSMSWithoutDeleteCompletedEventHandler
        
        '''<remarks/>
        Public Event SendBulkSMSWithoutDeletenewCompleted As SendBulkSMSWithoutDeletenewCompletedEventHandler
        
        '''<remarks/>
        Public Event ActivateSenderIDCompleted As ActivateSenderIDCompletedEventHandler
        
        '''<remarks/>
        Public Event SendBulkSMSCompleted As SendBulkSMSCompletedEventHandler
        
        '''<remarks/>
        Public Event SendPendingSMSNewCompleted As SendPendingSMSNewCompletedEventHandler
        
        '''<remarks/>
        Public Event SendPendingSMSCompleted As SendPendingSMSCompletedEventHandler
        
        '''<remarks/>
        Public Event GetPendingSMSCompleted As GetPendingSMSCompletedEventHandler
        
        '''<remarks/>
        Public Event newGetPendingSMSCompleted As newGetPendingSMSCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateSMSCredit", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateSMSCredit(ByVal CompanyID As Short, ByVal CreditedValue As Double, ByVal CreditedBy As String) As Boolean
            ' Invoke blocks until the response arrives and serialises the array in parameter
            ' order, so the elements must stay CompanyID, CreditedValue, CreditedBy; SOAP faults
            ' and transport errors surface here as exceptions, not as a False result.
            Dim results() As Object = Me.Invoke("UpdateSMSCredit", New Object() {CompanyID, CreditedValue, CreditedBy})
            ' The single return value sits at index 0; if it came back as Nothing, CType yields
            ' False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateSMSCreditAsync(ByVal CompanyID As Short, ByVal CreditedValue As Double, ByVal CreditedBy As String)
            ' With a Nothing userState, subscribers cannot tell overlapping calls apart in the
            ' Completed event.
            Me.UpdateSMSCreditAsync(CompanyID, CreditedValue, CreditedBy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateSMSCreditAsync(ByVal CompanyID As Short, ByVal CreditedValue As Double, ByVal CreditedBy As String, ByVal userState As Object)
            ' The delegate is created once per proxy instance and reused for every later async
            ' call instead of being allocated per call.
            If (Me.UpdateSMSCreditOperationCompleted Is Nothing) Then
                Me.UpdateSMSCreditOperationCompleted = AddressOf Me.OnUpdateSMSCreditOperationCompleted
            End If
            ' InvokeAsync returns at once; when the response or an error arrives, the cached
            ' callback runs through the call's synchronization context, so event handlers fire on
            ' the context that started the call, such as a UI thread.
            Me.InvokeAsync("UpdateSMSCredit", New Object() {CompanyID, CreditedValue, CreditedBy}, Me.UpdateSMSCreditOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateSMSCreditOperationCompleted(ByVal arg As Object)
            ' UpdateSMSCreditCompletedEvent is the event's hidden backing delegate; with no
            ' handler attached it is Nothing, and the result is dropped without building an args
            ' object.
            If (Not (Me.UpdateSMSCreditCompletedEvent) Is Nothing) Then
                ' InvokeAsync passes an InvokeCompletedEventArgs as the callback argument, which
                ' is why the cast from Object is used.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied unchanged, so a failed call
                ' still raises the event with Error set instead of throwing.
                RaiseEvent UpdateSMSCreditCompleted(Me, New UpdateSMSCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportDateWise", RequestElementName:="newgetReportDateWise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="newgetReportDateWiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getReportDateWise(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double, ByVal Place As Short) As <System.Xml.Serialization.XmlElementAttribute("newgetReportDateWiseResult")> String
            ' The string given to Invoke is this proxy method's name and selects this overload's
            ' attributes, so on the wire the request goes out as the newgetReportDateWise action
            ' and element.
            Dim results() As Object = Me.Invoke("getReportDateWise", New Object() {CompanyID, Fromdate, Todate, Place})
            ' Read from the newgetReportDateWiseResult element; a missing element gives Nothing
            ' rather than an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getReportDateWiseAsync(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double, ByVal Place As Short)
            ' Forwards to the overload below with Nothing as userState.
            Me.getReportDateWiseAsync(CompanyID, Fromdate, Todate, Place, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getReportDateWiseAsync(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double, ByVal Place As Short, ByVal userState As Object)
            ' Uses the new-prefixed field that matches this overload's wire name; pairing it with
            ' the other getReportDateWise callback would raise the three-argument variant's event
            ' instead.
            If (Me.newgetReportDateWiseOperationCompleted Is Nothing) Then
                Me.newgetReportDateWiseOperationCompleted = AddressOf Me.OnnewgetReportDateWiseOperationCompleted
            End If
            ' Uses the same name string as the synchronous four-argument overload, so the async
            ' request also targets newgetReportDateWise.
            Me.InvokeAsync("getReportDateWise", New Object() {CompanyID, Fromdate, Todate, Place}, Me.newgetReportDateWiseOperationCompleted, userState)
        End Sub
        
        Private Sub OnnewgetReportDateWiseOperationCompleted(ByVal arg As Object)
            ' Raises getReportDateWiseCompleted, the event for the four-argument overload, only
            ' when a handler is attached.
            If (Not (Me.getReportDateWiseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getReportDateWiseCompleted(Me, New getReportDateWiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getReportDateWise", RequestElementName:="getReportDateWise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="getReportDateWiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.WebMethodAttribute(MessageName:="getReportDateWise1")>  _
        Public Function getReportDateWise(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double) As <System.Xml.Serialization.XmlElementAttribute("getReportDateWiseResult")> String
            ' This overload is told apart from the first by its MessageName, so
            ' "getReportDateWise1" is passed here and the request goes out as the
            ' getReportDateWise action without a Place argument.
            Dim results() As Object = Me.Invoke("getReportDateWise1", New Object() {CompanyID, Fromdate, Todate})
            ' Read from the getReportDateWiseResult element and cast to String like the other
            ' report calls.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getReportDateWise1Async(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double)
            ' Forwards with Nothing as userState.
            Me.getReportDateWise1Async(CompanyID, Fromdate, Todate, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getReportDateWise1Async(ByVal CompanyID As Double, ByVal Fromdate As Double, ByVal Todate As Double, ByVal userState As Object)
            ' getReportDateWiseOperationCompleted belongs to this three-argument variant, not to
            ' getReportDateWiseAsync.
            If (Me.getReportDateWiseOperationCompleted Is Nothing) Then
                Me.getReportDateWiseOperationCompleted = AddressOf Me.OngetReportDateWiseOperationCompleted
            End If
            ' "getReportDateWise1" matches the MessageName on the synchronous method;
            ' "getReportDateWise" would select the four-parameter operation, whose argument list
            ' this three-element array does not match.
            Me.InvokeAsync("getReportDateWise1", New Object() {CompanyID, Fromdate, Todate}, Me.getReportDateWiseOperationCompleted, userState)
        End Sub
        
        Private Sub OngetReportDateWiseOperationCompleted(ByVal arg As Object)
            ' Handlers of getReportDateWise1Completed receive completions from this three-argument
            ' variant only.
            If (Not (Me.getReportDateWise1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args carry the raw results array; the report string is its first
                ' element, as in the synchronous call.
                RaiseEvent getReportDateWise1Completed(Me, New getReportDateWise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportMobileNumberwise", RequestElementName:="newgetReportMobileNumberwise", RequestNamespace:="http://tempuri.org/", ResponseElementName:="newgetReportMobileNumberwiseResponse", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getReportMobileNumberwise(ByVal CompanyID As Double, ByVal MobileNumber As String, ByVal Place As Short) As <System.Xml.Serialization.XmlElementAttribute("newgetReportMobileNumberwiseResult")> String
            ' Sent as the newgetReportMobileNumberwise action; MobileNumber goes out as the string
            ' given, with no formatting on the client side.
            Dim results() As Object = Me.Invoke("getReportMobileNumberwise", New Object() {CompanyID, MobileNumber, Place})
            ' A missing result element yields Nothing here, so callers should not assume a
            ' non-empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getReportMobileNumberwiseAsync(ByVal CompanyID As Double, ByVal MobileNumber As String, ByVal Place As Short)
            ' Forwards with Nothing as userState.
            Me.getReportMobileNumberwiseAsync(CompanyID, MobileNumber, Place, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getReportMobileNumberwiseAsync(ByVal CompanyID As Double, ByVal MobileNumber As String, ByVal Place As Short, ByVal userState As Object)
            ' Lazily creates and caches the callback on the first async call from this proxy
            ' instance.
            If (Me.newgetReportMobileNumberwiseOperationCompleted Is Nothing) Then
                Me.newgetReportMobileNumberwiseOperationCompleted = AddressOf Me.OnnewgetReportMobileNumberwiseOperationCompleted
            End If
            ' The name string and argument order must match the synchronous
            ' getReportMobileNumberwise so both paths use the same SOAP metadata.
            Me.InvokeAsync("getReportMobileNumberwise", New Object() {CompanyID, MobileNumber, Place}, Me.newgetReportMobileNumberwiseOperationCompleted, userState)
        End Sub
        
        Private Sub OnnewgetReportMobileNumberwiseOperationCompleted(ByVal arg As Object)
            ' Skips building event args when nobody has subscribed to
            ' getReportMobileNumberwiseCompleted.
            If (Not (Me.getReportMobileNumberwiseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed through, so subscribers must check them before
                ' reading the result.
                RaiseEvent getReportMobileNumberwiseCompleted(Me, New getReportMobileNumberwiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
