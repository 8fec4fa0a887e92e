' Client-side calls to a remote SOAP service: activation and status checks, a server query, mail
' and feedback submission, and SMS balance and bulk sending. Most operations come as a blocking
' method plus two Async overloads. The blocking method passes an ordered argument array to Invoke
' and casts the first result. Both Async overloads end in one that creates a completion delegate
' once, keeps it in a field and calls InvokeAsync. A private handler then turns the
' InvokeCompletedEventArgs into event arguments and raises the matching Completed event.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www
    
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Overloads Sub ActivateFinSysLicAsync(ByVal ComName As String, ByVal DSCType As Integer, ByVal AUName As String, ByVal AUPAN As String)
            ' Forwards Nothing as the user state, so the completion event's UserState is Nothing;
            ' callers running several activations at once need the five-argument overload to tell
            ' the completions apart.
            Me.ActivateFinSysLicAsync(ComName, DSCType, AUName, AUPAN, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ActivateFinSysLicAsync(ByVal ComName As String, ByVal DSCType As Integer, ByVal AUName As String, ByVal AUPAN As String, ByVal userState As Object)
            ' The completion delegate is built on the first async call and kept in a field, so
            ' later calls on this proxy reuse the same SendOrPostCallback instead of allocating
            ' one per request.
            If (Me.ActivateFinSysLicOperationCompleted Is Nothing) Then
                ' Bound to this instance, so the finished request is routed back to the handler
                ' below on this same proxy object.
                Me.ActivateFinSysLicOperationCompleted = AddressOf Me.OnActivateFinSysLicOperationCompleted
            End If
            ' InvokeAsync returns at once and the outcome arrives through the delegate. The array
            ' order ComName, DSCType, AUName, AUPAN must match the service's parameter order,
            ' because values are mapped by position.
            Me.InvokeAsync(StringDecoder.GetString(114071), New Object() {ComName, DSCType, AUName, AUPAN}, Me.ActivateFinSysLicOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion data typed as Object, because the delegate InvokeAsync calls has
        ''' the SendOrPostCallback signature.
        ''' </summary>
        Private Sub OnActivateFinSysLicOperationCompleted(ByVal arg As Object)
            ' ActivateFinSysLicCompletedEvent is the hidden field VB creates to back the
            ' ActivateFinSysLicCompleted event. When it is Nothing no handler is attached, so no
            ' event arguments are built and the outcome is dropped, even an error.
            If (Not (Me.ActivateFinSysLicCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands this handler an InvokeCompletedEventArgs; calling the handler
                ' with any other object would throw InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed on rather than thrown, so a failed request
                ' reaches subscribers as an event whose Error is set, not as an exception at the
                ' call site.
                RaiseEvent ActivateFinSysLicCompleted(Me, New ActivateFinSysLicCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckFinSysDSCStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Overloads Function CheckFinSysDSCStatus(ByVal AuthName As String, ByVal DSCType As Integer) As Boolean
            ' Invoke blocks until the response arrives and throws if the service answers with a
            ' SOAP fault. It uses its first argument to find this method's SOAP attributes,
            ' including the AuthHeaderValue header, so that string must name a method of this
            ' class.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114106), New Object() {AuthName, DSCType})
            ' The response array holds the return value first, then any out parameters; with none
            ' here, results(0) is the answer. If it were Nothing, VB conversion would give False
            ' rather than throw.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckFinSysDSCStatusAsync(ByVal AuthName As String, ByVal DSCType As Integer)
            ' Forwards a Nothing user state to the full overload below.
            Me.CheckFinSysDSCStatusAsync(AuthName, DSCType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckFinSysDSCStatusAsync(ByVal AuthName As String, ByVal DSCType As Integer, ByVal userState As Object)
            ' Only the first async call on a given proxy creates the callback; every later call
            ' finds the field set and reuses it.
            If (Me.CheckFinSysDSCStatusOperationCompleted Is Nothing) Then
                Me.CheckFinSysDSCStatusOperationCompleted = AddressOf Me.OnCheckFinSysDSCStatusOperationCompleted
            End If
            ' Passes the same name argument as the blocking CheckFinSysDSCStatus, so both paths
            ' reach the same service operation and use that method's SOAP metadata.
            Me.InvokeAsync(StringDecoder.GetString(114106), New Object() {AuthName, DSCType}, Me.CheckFinSysDSCStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an async CheckFinSysDSCStatus request finishes, whether it succeeded, failed
        ''' or was cancelled.
        ''' </summary>
        Private Sub OnCheckFinSysDSCStatusOperationCompleted(ByVal arg As Object)
            ' Without subscribers nothing is raised, and an error from the call goes unobserved.
            If (Not (Me.CheckFinSysDSCStatusCompletedEvent) Is Nothing) Then
                ' The cast relies on InvokeAsync supplying InvokeCompletedEventArgs as the
                ' callback argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array goes into CheckFinSysDSCStatusCompletedEventArgs, which
                ' is left to unwrap the value; Error, Cancelled and UserState pass through
                ' unchanged.
                RaiseEvent CheckFinSysDSCStatusCompleted(Me, New CheckFinSysDSCStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckFinSysLic", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Overloads Function CheckFinSysLic(ByVal ComName As String, ByVal auPan As String) As Boolean
            ' Sends ComName then auPan in that order under the AuthHeaderValue SOAP header
            ' declared on this method, and blocks until the reply or a fault exception.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114147), New Object() {ComName, auPan})
            ' A nil or missing return element makes results(0) Nothing, and CType turns that into
            ' False, so an empty answer reads as False rather than as an error.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CheckFinSysLicAsync(ByVal ComName As String, ByVal auPan As String)
            ' Forwards a Nothing user state to the three-argument overload.
            Me.CheckFinSysLicAsync(ComName, auPan, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CheckFinSysLicAsync(ByVal ComName As String, ByVal auPan As String, ByVal userState As Object)
            ' The callback field for CheckFinSysLic is separate from the other operations' fields,
            ' so the completions of different operations never share a handler.
            If (Me.CheckFinSysLicOperationCompleted Is Nothing) Then
                ' Points the stored callback at OnCheckFinSysLicOperationCompleted on this
                ' instance.
                Me.CheckFinSysLicOperationCompleted = AddressOf Me.OnCheckFinSysLicOperationCompleted
            End If
            ' The ComName and auPan values travel in the same order as in the blocking call, and
            ' control returns before the reply arrives.
            Me.InvokeAsync(StringDecoder.GetString(114147), New Object() {ComName, auPan}, Me.CheckFinSysLicOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the completion data of an async CheckFinSysLic call into the typed
        ''' CheckFinSysLicCompleted event.
        ''' </summary>
        Private Sub OnCheckFinSysLicOperationCompleted(ByVal arg As Object)
            ' Skips all work when no handler is attached to CheckFinSysLicCompleted.
            If (Not (Me.CheckFinSysLicCompletedEvent) Is Nothing) Then
                ' InvokeAsync supplies the completion data as an InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are handed over as received; this
                ' handler does no checks of its own.
                RaiseEvent CheckFinSysLicCompleted(Me, New CheckFinSysLicCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Overloads Function GetServer() As Integer
            ' New Object(-1) {} has an upper bound of -1, so its length is -1 + 1 = 0: the
            ' operation takes no parameters but still sends the AuthHeaderValue header.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(102413), New Object(-1) {})
            ' The first result is converted with CType to Integer; a nil reply becomes 0 under VB
            ' conversion rules instead of throwing.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetServerAsync()
            ' Forwards a Nothing user state to the overload below.
            Me.GetServerAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetServerAsync(ByVal userState As Object)
            ' Creates the GetServer completion callback on first use only.
            If (Me.GetServerOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's GetServer handler.
                Me.GetServerOperationCompleted = AddressOf Me.OnGetServerOperationCompleted
            End If
            ' Uses the same empty argument array as the blocking GetServer, since the operation
            ' has no parameters.
            Me.InvokeAsync(StringDecoder.GetString(102413), New Object(-1) {}, Me.GetServerOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetServerCompleted once the async request finishes.
        ''' </summary>
        Private Sub OnGetServerOperationCompleted(ByVal arg As Object)
            ' Does nothing when GetServerCompleted has no subscribers.
            If (Not (Me.GetServerCompletedEvent) Is Nothing) Then
                ' The completion data is cast back from Object to InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' GetServerCompletedEventArgs receives the raw Results array, not the converted
                ' Integer.
                RaiseEvent GetServerCompleted(Me, New GetServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendAllMail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendAllMail(ByVal DS As System.Data.DataSet, ByVal Subject As String, ByVal Body As String)
            ' The operation returns nothing to the caller. A SOAP fault still comes back as an
            ' exception from Invoke, the only failure signal this Sub gives. The DataSet is
            ' serialized along with the Subject and Body strings.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114176), New Object() {DS, Subject, Body})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendAllMailAsync(ByVal DS As System.Data.DataSet, ByVal Subject As String, ByVal Body As String)
            ' Forwards a Nothing user state to the four-argument overload.
            Me.SendAllMailAsync(DS, Subject, Body, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendAllMailAsync(ByVal DS As System.Data.DataSet, ByVal Subject As String, ByVal Body As String, ByVal userState As Object)
            ' Lazily creates the SendAllMail callback the first time any caller starts this
            ' operation asynchronously.
            If (Me.SendAllMailOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's SendAllMail handler.
                Me.SendAllMailOperationCompleted = AddressOf Me.OnSendAllMailOperationCompleted
            End If
            ' Sends the same three values in the same order as the blocking SendAllMail.
            Me.InvokeAsync(StringDecoder.GetString(114176), New Object() {DS, Subject, Body}, Me.SendAllMailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles completion of an async SendAllMail call.
        ''' </summary>
        Private Sub OnSendAllMailOperationCompleted(ByVal arg As Object)
            ' No subscribers means no event and no report of any failure.
            If (Not (Me.SendAllMailCompletedEvent) Is Nothing) Then
                ' The completion data is cast back to InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value there is no typed result class: the plain
                ' AsyncCompletedEventArgs carries only Error, Cancelled and UserState, and
                ' invokeArgs.Results is not passed on.
                RaiseEvent SendAllMailCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendAllMail_WithTable", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendAllMail_WithTable(ByVal strProductID As Double, ByVal strStartSl As Double, ByVal strToSl As Double, ByVal FromField As String, ByVal Subject As String, ByVal Body As String, ByVal UserName As String)
            ' Seven values are sent in this exact order: three Double values, then FromField,
            ' Subject, Body and UserName. Swapping two values of the same type would still
            ' serialize but pair each value with the wrong parameter.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114199), New Object() {strProductID, strStartSl, strToSl, FromField, Subject, Body, UserName})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendAllMail_WithTableAsync(ByVal strProductID As Double, ByVal strStartSl As Double, ByVal strToSl As Double, ByVal FromField As String, ByVal Subject As String, ByVal Body As String, ByVal UserName As String)
            ' Forwards a Nothing user state to the eight-argument overload.
            Me.SendAllMail_WithTableAsync(strProductID, strStartSl, strToSl, FromField, Subject, Body, UserName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendAllMail_WithTableAsync(ByVal strProductID As Double, ByVal strStartSl As Double, ByVal strToSl As Double, ByVal FromField As String, ByVal Subject As String, ByVal Body As String, ByVal UserName As String, ByVal userState As Object)
            ' Creates the SendAllMail_WithTable callback once and keeps it in its field.
            If (Me.SendAllMail_WithTableOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's SendAllMail_WithTable handler.
                Me.SendAllMail_WithTableOperationCompleted = AddressOf Me.OnSendAllMail_WithTableOperationCompleted
            End If
            ' The argument array mirrors the blocking call, so both paths send identical requests.
            Me.InvokeAsync(StringDecoder.GetString(114199), New Object() {strProductID, strStartSl, strToSl, FromField, Subject, Body, UserName}, Me.SendAllMail_WithTableOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SendAllMail_WithTableCompleted after an async call finishes.
        ''' </summary>
        Private Sub OnSendAllMail_WithTableOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the result and any error are discarded.
            If (Not (Me.SendAllMail_WithTableCompletedEvent) Is Nothing) Then
                ' Recovers the InvokeCompletedEventArgs passed as Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Like the other operations without a return value, the event exposes only Error,
                ' Cancelled and UserState.
                RaiseEvent SendAllMail_WithTableCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AddAllMails", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub AddAllMails(ByVal alist_Emails As String, ByVal ProductID As Double)
            ' alist_Emails goes over the wire as one string value together with ProductID; this
            ' proxy does no splitting or checking of it.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114242), New Object() {alist_Emails, ProductID})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AddAllMailsAsync(ByVal alist_Emails As String, ByVal ProductID As Double)
            ' Forwards a Nothing user state to the three-argument overload.
            Me.AddAllMailsAsync(alist_Emails, ProductID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AddAllMailsAsync(ByVal alist_Emails As String, ByVal ProductID As Double, ByVal userState As Object)
            ' Creates the AddAllMails callback on first use.
            If (Me.AddAllMailsOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's AddAllMails handler.
                Me.AddAllMailsOperationCompleted = AddressOf Me.OnAddAllMailsOperationCompleted
            End If
            ' Returns immediately; any fault appears later as Error on AddAllMailsCompleted rather
            ' than as an exception here.
            Me.InvokeAsync(StringDecoder.GetString(114242), New Object() {alist_Emails, ProductID}, Me.AddAllMailsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles completion of an async AddAllMails call.
        ''' </summary>
        Private Sub OnAddAllMailsOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when AddAllMailsCompleted has no handlers.
            If (Not (Me.AddAllMailsCompletedEvent) Is Nothing) Then
                ' Casts the completion data back to InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only the completion status is reported, since the operation has no result.
                RaiseEvent AddAllMailsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getClient", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getClient(ByVal CDKEY As String, ByVal publicToken As String) As String
            ' Sends CDKEY then publicToken with no SOAP header, unlike the three operations above
            ' that carry AuthHeaderValue.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114265), New Object() {CDKEY, publicToken})
            ' A nil response makes results(0) Nothing, and CType to String keeps it Nothing, so
            ' callers must handle a Nothing return as well as an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getClientAsync(ByVal CDKEY As String, ByVal publicToken As String)
            ' Forwards a Nothing user state to the full getClient overload.
            Me.getClientAsync(CDKEY, publicToken, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getClientAsync(ByVal CDKEY As String, ByVal publicToken As String, ByVal userState As Object)
            ' Creates the getClient callback on the first async call.
            If (Me.getClientOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's getClient handler.
                Me.getClientOperationCompleted = AddressOf Me.OngetClientOperationCompleted
            End If
            ' Uses the same name argument and argument order as the blocking getClient.
            Me.InvokeAsync(StringDecoder.GetString(114265), New Object() {CDKEY, publicToken}, Me.getClientOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getClientCompleted when the async request ends.
        ''' </summary>
        Private Sub OngetClientOperationCompleted(ByVal arg As Object)
            ' Skipped entirely when no handler is attached.
            If (Not (Me.getClientCompletedEvent) Is Nothing) Then
                ' The completion data arrives as Object and is cast back here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' getClientCompletedEventArgs gets the raw Results array to unwrap.
                RaiseEvent getClientCompleted(Me, New getClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertbVATFeedBack", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub InsertbVATFeedBack(ByVal Name As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String)
            ' The six contact strings are sent in declaration order; none is checked for Nothing
            ' or empty here, so that is left to the service.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114284), New Object() {Name, CompanyName, Address, Phone, Mobile, Email})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertbVATFeedBackAsync(ByVal Name As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String)
            ' Forwards a Nothing user state to the seven-argument overload.
            Me.InsertbVATFeedBackAsync(Name, CompanyName, Address, Phone, Mobile, Email, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertbVATFeedBackAsync(ByVal Name As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String, ByVal userState As Object)
            ' Creates the InsertbVATFeedBack callback once per proxy.
            If (Me.InsertbVATFeedBackOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's InsertbVATFeedBack handler.
                Me.InsertbVATFeedBackOperationCompleted = AddressOf Me.OnInsertbVATFeedBackOperationCompleted
            End If
            ' The argument array matches the blocking InsertbVATFeedBack exactly.
            Me.InvokeAsync(StringDecoder.GetString(114284), New Object() {Name, CompanyName, Address, Phone, Mobile, Email}, Me.InsertbVATFeedBackOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Reports the end of an async InsertbVATFeedBack call.
        ''' </summary>
        Private Sub OnInsertbVATFeedBackOperationCompleted(ByVal arg As Object)
            ' No subscribers, no event.
            If (Not (Me.InsertbVATFeedBackCompletedEvent) Is Nothing) Then
                ' Casts the completion data back to InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports status only, because the operation returns nothing.
                RaiseEvent InsertbVATFeedBackCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertDemoFeedback", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub InsertDemoFeedback(ByVal ContactPerson As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String, ByVal Product As String, ByVal ExistingCustomer As Double, ByVal ExecutiveName As String, ByVal DemoFor As String)
            ' Ten values are sent by position; ExistingCustomer is the only non-string among them
            ' and sits eighth, so reordering the array would misplace it.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114321), New Object() {ContactPerson, CompanyName, Address, Phone, Mobile, Email, Product, ExistingCustomer, ExecutiveName, DemoFor})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertDemoFeedbackAsync(ByVal ContactPerson As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String, ByVal Product As String, ByVal ExistingCustomer As Double, ByVal ExecutiveName As String, ByVal DemoFor As String)
            ' Forwards a Nothing user state to the eleven-argument overload.
            Me.InsertDemoFeedbackAsync(ContactPerson, CompanyName, Address, Phone, Mobile, Email, Product, ExistingCustomer, ExecutiveName, DemoFor, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertDemoFeedbackAsync(ByVal ContactPerson As String, ByVal CompanyName As String, ByVal Address As String, ByVal Phone As String, ByVal Mobile As String, ByVal Email As String, ByVal Product As String, ByVal ExistingCustomer As Double, ByVal ExecutiveName As String, ByVal DemoFor As String, ByVal userState As Object)
            ' Creates the InsertDemoFeedback callback on first use.
            If (Me.InsertDemoFeedbackOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's InsertDemoFeedback handler.
                Me.InsertDemoFeedbackOperationCompleted = AddressOf Me.OnInsertDemoFeedbackOperationCompleted
            End If
            ' Sends the same ten values as the blocking call, in the same order.
            Me.InvokeAsync(StringDecoder.GetString(114321), New Object() {ContactPerson, CompanyName, Address, Phone, Mobile, Email, Product, ExistingCustomer, ExecutiveName, DemoFor}, Me.InsertDemoFeedbackOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises InsertDemoFeedbackCompleted after the async request ends.
        ''' </summary>
        Private Sub OnInsertDemoFeedbackOperationCompleted(ByVal arg As Object)
            ' Skips raising when nothing listens.
            If (Not (Me.InsertDemoFeedbackCompletedEvent) Is Nothing) Then
                ' Casts the completion data back from Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Status-only event arguments, as for the other operations without a result.
                RaiseEvent InsertDemoFeedbackCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getBalanceSMS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getBalanceSMS(ByVal CompanyID As Short) As Double
            ' CompanyID is a Short, so callers holding a wider number must narrow it to the range
            ' -32768 to 32767 before calling.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114358), New Object() {CompanyID})
            ' CType converts the first result to Double; a nil reply becomes 0, which cannot be
            ' told apart from a true zero balance.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getBalanceSMSAsync(ByVal CompanyID As Short)
            ' Forwards a Nothing user state to the two-argument overload.
            Me.getBalanceSMSAsync(CompanyID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getBalanceSMSAsync(ByVal CompanyID As Short, ByVal userState As Object)
            ' Creates the getBalanceSMS callback once.
            If (Me.getBalanceSMSOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's getBalanceSMS handler.
                Me.getBalanceSMSOperationCompleted = AddressOf Me.OngetBalanceSMSOperationCompleted
            End If
            ' Sends the single CompanyID value, as the blocking call does.
            Me.InvokeAsync(StringDecoder.GetString(114358), New Object() {CompanyID}, Me.getBalanceSMSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getBalanceSMSCompleted when the async request ends.
        ''' </summary>
        Private Sub OngetBalanceSMSOperationCompleted(ByVal arg As Object)
            ' Does nothing without subscribers.
            If (Not (Me.getBalanceSMSCompletedEvent) Is Nothing) Then
                ' Casts the completion data back to InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed event arguments receive the unconverted Results array.
                RaiseEvent getBalanceSMSCompleted(Me, New getBalanceSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetBalanceSMS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function newgetBalanceSMS(ByVal CompanyID As Short, ByVal Place As Short) As Double
            ' Like getBalanceSMS but with a second Short, Place, sent after CompanyID; for example
            ' CompanyID 5 and Place 2 go out as the array {5, 2}.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114385), New Object() {CompanyID, Place})
            ' The first result is converted with CType to Double; a nil reply becomes 0.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Overloads Sub newgetBalanceSMSAsync(ByVal CompanyID As Short, ByVal Place As Short)
            ' Forwards a Nothing user state to the three-argument overload.
            Me.newgetBalanceSMSAsync(CompanyID, Place, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub newgetBalanceSMSAsync(ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
            ' Creates the newgetBalanceSMS callback on first use; it is separate from the
            ' getBalanceSMS callback.
            If (Me.newgetBalanceSMSOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's newgetBalanceSMS handler.
                Me.newgetBalanceSMSOperationCompleted = AddressOf Me.OnnewgetBalanceSMSOperationCompleted
            End If
            ' Keeps CompanyID before Place, matching the blocking call.
            Me.InvokeAsync(StringDecoder.GetString(114385), New Object() {CompanyID, Place}, Me.newgetBalanceSMSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises newgetBalanceSMSCompleted after the async request ends.
        ''' </summary>
        Private Sub OnnewgetBalanceSMSOperationCompleted(ByVal arg As Object)
            ' Skipped when there are no handlers.
            If (Not (Me.newgetBalanceSMSCompletedEvent) Is Nothing) Then
                ' Casts the completion data back from Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw Results array on to newgetBalanceSMSCompletedEventArgs.
                RaiseEvent newgetBalanceSMSCompleted(Me, New newgetBalanceSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendBulkSMSWithoutDelete", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendBulkSMSWithoutDelete(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
            ' MobileDetail is sent as one string value together with six more values in this
            ' order; the blocking call waits for the service to finish.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114418), New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendBulkSMSWithoutDeleteAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
            ' Forwards a Nothing user state to the eight-argument overload.
            Me.SendBulkSMSWithoutDeleteAsync(CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendBulkSMSWithoutDeleteAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String, ByVal userState As Object)
            ' Creates the SendBulkSMSWithoutDelete callback once per proxy.
            If (Me.SendBulkSMSWithoutDeleteOperationCompleted Is Nothing) Then
                ' Binds the stored callback to this instance's SendBulkSMSWithoutDelete handler.
                Me.SendBulkSMSWithoutDeleteOperationCompleted = AddressOf Me.OnSendBulkSMSWithoutDeleteOperationCompleted
            End If
            ' Returns before the request is done; failures surface only through
            ' SendBulkSMSWithoutDeleteCompleted.
            Me.InvokeAsync(StringDecoder.GetString(114418), New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation}, Me.SendBulkSMSWithoutDeleteOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Reports completion of an async SendBulkSMSWithoutDelete call.
        ''' </summary>
        Private Sub OnSendBulkSMSWithoutDeleteOperationCompleted(ByVal arg As Object)
            ' An unobserved completion, including a failed one, is dropped here.
            If (Not (Me.SendBulkSMSWithoutDeleteCompletedEvent) Is Nothing) Then
                ' Casts the completion data back to InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Status-only event arguments, since the operation has no return value.
                RaiseEvent SendBulkSMSWithoutDeleteCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendBulkSMSWithoutDeletenew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendBulkSMSWithoutDeletenew(ByVal CompanyID As Short, ByVal MobileDetail As SMSDetail, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
            ' Same argument layout as SendBulkSMSWithoutDelete, except that MobileDetail is an
            ' SMSDetail object, so it is serialized as a structured element rather than a single
            ' string.
            Dim results() As Object = Me.Invoke(StringDecoder.GetString(114467), New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation})
        End Sub
        
    End Class
    
End Namespace
