' Exposes a remote SOAP web service as typed methods on a client proxy. Each remote operation
' appears as a blocking call plus a pair of event-based asynchronous overloads. A blocking call
' packs its arguments into an object array in declared order, passes it with the operation name to
' the inherited Invoke, and casts the first returned element to the declared type. An asynchronous
' call creates one completion delegate per operation on first use and caches it, then starts
' InvokeAsync. When that call completes, a private handler copies the framework's
' InvokeCompletedEventArgs into an operation-specific args object and raises the matching
' Completed event. Operations marked with the AuthHeaderValue SOAP header attribute send that
' member's current value as a header, so it must be set before calling them; CalculateTax and
' HelloWorld carry no such attribute and send no header.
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
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getHeaderByID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getHeaderByID(ByVal compid As String) As String
            ' Invoke looks up this method's SOAP metadata by the name string, so the string must
            ' match the method name exactly. The object array is matched to parameters by position
            ' and serialized as child elements of the wrapped request element in the tempuri
            ' namespace.
            Dim results() As Object = Me.Invoke("getHeaderByID", New Object() {compid})
            ' Element zero holds the wrapped return value. With Option Strict Off, CType converts
            ' at run time, so a non-string result raises InvalidCastException here rather than
            ' failing at compile time; a Nothing result stays Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getHeaderByIDAsync(ByVal compid As String)
            ' Forwards Nothing as userState. HttpWebClientProtocol needs a unique state object for
            ' each outstanding asynchronous operation, so starting a second call this way before
            ' the first finishes throws InvalidOperationException.
            Me.getHeaderByIDAsync(compid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getHeaderByIDAsync(ByVal compid As String, ByVal userState As Object)
            ' The completion delegate is created once per proxy instance and reused afterwards, so
            ' repeated asynchronous calls share one callback object; the Nothing test makes only
            ' the first call do this setup.
            If (Me.getHeaderByIDOperationCompleted Is Nothing) Then
                Me.getHeaderByIDOperationCompleted = AddressOf Me.OngetHeaderByIDOperationCompleted
            End If
            ' InvokeAsync returns at once. The framework later posts the cached delegate to the
            ' synchronization context captured at this call, which in a Windows Forms app is the
            ' UI thread, so event handlers there can touch controls directly.
            Me.InvokeAsync("getHeaderByID", New Object() {compid}, Me.getHeaderByIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion data typed as Object because InvokeAsync takes a
        ''' SendOrPostCallback, whose single parameter is Object.
        ''' </summary>
        Private Sub OngetHeaderByIDOperationCompleted(ByVal arg As Object)
            ' The compiler-generated backing field of the event is Nothing while no handler is
            ' attached. Testing it skips building the args object when nobody listens.
            If (Not (Me.getHeaderByIDCompletedEvent) Is Nothing) Then
                ' InvokeAsync posts an InvokeCompletedEventArgs to this callback; any other
                ' argument type would make this cast throw InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied unchanged. On a failed or
                ' cancelled call, handlers must check Error or Cancelled before they rely on any
                ' result.
                RaiseEvent getHeaderByIDCompleted(Me, New getHeaderByIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getCustomerID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCustomerID(ByVal CDKey As String) As String
            ' Sends a single argument as the only child element of the getCustomerID request,
            ' which also carries the AuthHeaderValue header.
            Dim results() As Object = Me.Invoke("getCustomerID", New Object() {CDKey})
            ' No trimming or checking happens here, so an empty string or Nothing from the service
            ' reaches the caller as it is.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getCustomerIDAsync(ByVal CDKey As String)
            ' Convenience overload: forwards with a Nothing state, so only one such call may be
            ' outstanding at a time on this proxy.
            Me.getCustomerIDAsync(CDKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getCustomerIDAsync(ByVal CDKey As String, ByVal userState As Object)
            ' The getCustomerID callback is wired up on the first asynchronous call and shared by
            ' every later one on this instance.
            If (Me.getCustomerIDOperationCompleted Is Nothing) Then
                Me.getCustomerIDOperationCompleted = AddressOf Me.OngetCustomerIDOperationCompleted
            End If
            ' Uses the same operation name and argument order as the blocking getCustomerID, so
            ' both variants produce identical SOAP requests.
            Me.InvokeAsync("getCustomerID", New Object() {CDKey}, Me.getCustomerIDOperationCompleted, userState)
        End Sub
        
        Private Sub OngetCustomerIDOperationCompleted(ByVal arg As Object)
            ' Skips work when no handler is attached to getCustomerIDCompleted; RaiseEvent with no
            ' handlers would do nothing anyway.
            If (Not (Me.getCustomerIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCustomerIDCompleted(Me, New getCustomerIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerifyADP", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyADP(ByVal CDKey As String) As System.Data.DataSet
            ' The result is a DataSet built by the XML serializer from the response. Its tables
            ' and columns are defined by what the service returns, not by this code.
            Dim results() As Object = Me.Invoke("VerifyADP", New Object() {CDKey})
            ' Casting to DataSet is only a reference cast, so a result of any other type throws
            ' InvalidCastException.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub VerifyADPAsync(ByVal CDKey As String)
            ' Forwards with a Nothing state, so a second overlapping VerifyADP call through this
            ' overload throws until the first completes.
            Me.VerifyADPAsync(CDKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub VerifyADPAsync(ByVal CDKey As String, ByVal userState As Object)
            If (Me.VerifyADPOperationCompleted Is Nothing) Then
                Me.VerifyADPOperationCompleted = AddressOf Me.OnVerifyADPOperationCompleted
            End If
            ' Starts the request and returns immediately; the DataSet becomes available only
            ' through VerifyADPCompleted.
            Me.InvokeAsync("VerifyADP", New Object() {CDKey}, Me.VerifyADPOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerifyADPOperationCompleted(ByVal arg As Object)
            If (Not (Me.VerifyADPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The DataSet sits inside Results, which is copied into the event args unchanged,
                ' so handlers read it from there after checking Error.
                RaiseEvent VerifyADPCompleted(Me, New VerifyADPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetGSTReturnDueDate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGSTReturnDueDate(ByVal ReturnTypeCode As String, ByVal FYear As Integer, ByVal MonthId As Integer) As String
            ' The two Integers are boxed into the array and serialized as int elements in the
            ' order ReturnTypeCode, FYear, MonthId. A call with FYear 7 and MonthId 3 sends 7 and
            ' then 3; because both are Integer, swapping them still compiles but sends the wrong
            ' values.
            Dim results() As Object = Me.Invoke("GetGSTReturnDueDate", New Object() {ReturnTypeCode, FYear, MonthId})
            ' The due date comes back as a String rather than a DateTime, so any parsing or format
            ' checking is left to callers.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetGSTReturnDueDateAsync(ByVal ReturnTypeCode As String, ByVal FYear As Integer, ByVal MonthId As Integer)
            ' Appends a Nothing state and keeps the order of the other three arguments.
            Me.GetGSTReturnDueDateAsync(ReturnTypeCode, FYear, MonthId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetGSTReturnDueDateAsync(ByVal ReturnTypeCode As String, ByVal FYear As Integer, ByVal MonthId As Integer, ByVal userState As Object)
            ' Creates the GetGSTReturnDueDate callback on first use and reuses it on later calls.
            If (Me.GetGSTReturnDueDateOperationCompleted Is Nothing) Then
                Me.GetGSTReturnDueDateOperationCompleted = AddressOf Me.OnGetGSTReturnDueDateOperationCompleted
            End If
            ' The argument array must keep the same order as the blocking call, or the service
            ' receives the integers in swapped positions.
            Me.InvokeAsync("GetGSTReturnDueDate", New Object() {ReturnTypeCode, FYear, MonthId}, Me.GetGSTReturnDueDateOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetGSTReturnDueDateOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGSTReturnDueDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the copied completion data in GetGSTReturnDueDateCompletedEventArgs so
                ' handlers receive the operation-specific type.
                RaiseEvent GetGSTReturnDueDateCompleted(Me, New GetGSTReturnDueDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetActiveYear", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetActiveYear(ByVal Cdkey As String, ByVal RegKey As String) As ActData
            ' Cdkey and RegKey are sent in that order, along with the AuthHeaderValue header.
            Dim results() As Object = Me.Invoke("GetActiveYear", New Object() {Cdkey, RegKey})
            ' ActData is rebuilt from the response by the XML serializer; CType only casts it, so
            ' a mismatched result type throws here.
            Return CType(results(0),ActData)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetActiveYearAsync(ByVal Cdkey As String, ByVal RegKey As String)
            ' Forwards both keys unchanged and adds a Nothing state.
            Me.GetActiveYearAsync(Cdkey, RegKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetActiveYearAsync(ByVal Cdkey As String, ByVal RegKey As String, ByVal userState As Object)
            If (Me.GetActiveYearOperationCompleted Is Nothing) Then
                Me.GetActiveYearOperationCompleted = AddressOf Me.OnGetActiveYearOperationCompleted
            End If
            ' Same two-element array as the blocking call; the result arrives later through
            ' GetActiveYearCompleted.
            Me.InvokeAsync("GetActiveYear", New Object() {Cdkey, RegKey}, Me.GetActiveYearOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetActiveYearOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetActiveYearCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the context captured when GetActiveYearAsync was called, with the
                ' ActData result inside the copied Results.
                RaiseEvent GetActiveYearCompleted(Me, New GetActiveYearCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ChangeCDKeyGST", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ChangeCDKeyGST(ByVal UserID As String, ByVal Pwd As String, ByVal email As String, ByVal CDKey As String, ByVal NewCDKey As String, ByVal RegID As String) As Integer
            ' Six strings, including the password, travel as elements of the SOAP body, in
            ' addition to the AuthHeaderValue header. Their order in the array (UserID, Pwd,
            ' email, CDKey, NewCDKey, RegID) must match the parameter list, since all six share a
            ' type and a wrong order would still compile.
            Dim results() As Object = Me.Invoke("ChangeCDKeyGST", New Object() {UserID, Pwd, email, CDKey, NewCDKey, RegID})
            ' CType of Nothing to Integer gives 0, so an empty result reads as 0 instead of
            ' throwing; any other value is unboxed as Integer. What each code means is decided by
            ' the service.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ChangeCDKeyGSTAsync(ByVal UserID As String, ByVal Pwd As String, ByVal email As String, ByVal CDKey As String, ByVal NewCDKey As String, ByVal RegID As String)
            ' Forwards all six strings in the same order with a Nothing state.
            Me.ChangeCDKeyGSTAsync(UserID, Pwd, email, CDKey, NewCDKey, RegID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ChangeCDKeyGSTAsync(ByVal UserID As String, ByVal Pwd As String, ByVal email As String, ByVal CDKey As String, ByVal NewCDKey As String, ByVal RegID As String, ByVal userState As Object)
            If (Me.ChangeCDKeyGSTOperationCompleted Is Nothing) Then
                Me.ChangeCDKeyGSTOperationCompleted = AddressOf Me.OnChangeCDKeyGSTOperationCompleted
            End If
            ' Builds the same six-element array as the blocking variant, so both variants send the
            ' same request.
            Me.InvokeAsync("ChangeCDKeyGST", New Object() {UserID, Pwd, email, CDKey, NewCDKey, RegID}, Me.ChangeCDKeyGSTOperationCompleted, userState)
        End Sub
        
        Private Sub OnChangeCDKeyGSTOperationCompleted(ByVal arg As Object)
            If (Not (Me.ChangeCDKeyGSTCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Integer result stays inside Results; handlers should check Error first,
                ' because a failed call carries no usable code.
                RaiseEvent ChangeCDKeyGSTCompleted(Me, New ChangeCDKeyGSTCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CalculateTax", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CalculateTax(ByVal txtSalary As Double, ByVal txtIFHProperty As Double, ByVal txtBIncome As Double, ByVal txtOthers As Double, ByVal txtOtherIncome As Double, ByVal txtDUs80 As Double, ByVal txtChild As Double, ByVal txtParent As Double, ByVal txtOtherDeduction As Double, ByVal txt20Tax As Double, ByVal txt10Tax As Double, ByVal txtSOWSTTaxpaid As Double, ByVal txtWFCountries As Double, ByVal txtAIncome As String, ByVal rdoLstStatus As String, ByVal rdoLstComType As String, ByVal rdoIndstatus As String, ByVal FYear As Double, ByVal Ded80TTA As Double, ByVal TurnOver As Integer) As String
            ' Sends twenty values by position: fifteen Doubles, four Strings and one Integer. The
            ' first thirteen Doubles sit next to each other, so any reordering among them compiles
            ' but changes the computed result. No AuthHeaderValue header is attached to this
            ' operation.
            Dim results() As Object = Me.Invoke("CalculateTax", New Object() {txtSalary, txtIFHProperty, txtBIncome, txtOthers, txtOtherIncome, txtDUs80, txtChild, txtParent, txtOtherDeduction, txt20Tax, txt10Tax, txtSOWSTTaxpaid, txtWFCountries, txtAIncome, rdoLstStatus, rdoLstComType, rdoIndstatus, FYear, Ded80TTA, TurnOver})
            ' The calculation runs entirely on the service. This proxy does no arithmetic and
            ' returns whatever string comes back.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CalculateTaxAsync(ByVal txtSalary As Double, ByVal txtIFHProperty As Double, ByVal txtBIncome As Double, ByVal txtOthers As Double, ByVal txtOtherIncome As Double, ByVal txtDUs80 As Double, ByVal txtChild As Double, ByVal txtParent As Double, ByVal txtOtherDeduction As Double, ByVal txt20Tax As Double, ByVal txt10Tax As Double, ByVal txtSOWSTTaxpaid As Double, ByVal txtWFCountries As Double, ByVal txtAIncome As String, ByVal rdoLstStatus As String, ByVal rdoLstComType As String, ByVal rdoIndstatus As String, ByVal FYear As Double, ByVal Ded80TTA As Double, ByVal TurnOver As Integer)
            ' Passes all twenty arguments through unchanged and appends a Nothing state as the
            ' twenty-first.
            Me.CalculateTaxAsync(txtSalary, txtIFHProperty, txtBIncome, txtOthers, txtOtherIncome, txtDUs80, txtChild, txtParent, txtOtherDeduction, txt20Tax, txt10Tax, txtSOWSTTaxpaid, txtWFCountries, txtAIncome, rdoLstStatus, rdoLstComType, rdoIndstatus, FYear, Ded80TTA, TurnOver, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CalculateTaxAsync(ByVal txtSalary As Double, ByVal txtIFHProperty As Double, ByVal txtBIncome As Double, ByVal txtOthers As Double, ByVal txtOtherIncome As Double, ByVal txtDUs80 As Double, ByVal txtChild As Double, ByVal txtParent As Double, ByVal txtOtherDeduction As Double, ByVal txt20Tax As Double, ByVal txt10Tax As Double, ByVal txtSOWSTTaxpaid As Double, ByVal txtWFCountries As Double, ByVal txtAIncome As String, ByVal rdoLstStatus As String, ByVal rdoLstComType As String, ByVal rdoIndstatus As String, ByVal FYear As Double, ByVal Ded80TTA As Double, ByVal TurnOver As Integer, ByVal userState As Object)
            If (Me.CalculateTaxOperationCompleted Is Nothing) Then
                Me.CalculateTaxOperationCompleted = AddressOf Me.OnCalculateTaxOperationCompleted
            End If
            ' This array must mirror the blocking CalculateTax array element for element; any
            ' change to the parameter list has to be made in all three CalculateTax methods.
            Me.InvokeAsync("CalculateTax", New Object() {txtSalary, txtIFHProperty, txtBIncome, txtOthers, txtOtherIncome, txtDUs80, txtChild, txtParent, txtOtherDeduction, txt20Tax, txt10Tax, txtSOWSTTaxpaid, txtWFCountries, txtAIncome, rdoLstStatus, rdoLstComType, rdoIndstatus, FYear, Ded80TTA, TurnOver}, Me.CalculateTaxOperationCompleted, userState)
        End Sub
        
        Private Sub OnCalculateTaxOperationCompleted(ByVal arg As Object)
            If (Not (Me.CalculateTaxCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The result string reaches handlers through CalculateTaxCompletedEventArgs,
                ' together with any Error raised during the call.
                RaiseEvent CalculateTaxCompleted(Me, New CalculateTaxCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' New Object(-1) {} is a zero-length array, because -1 is the upper bound. HelloWorld
            ' has no parameters, so the request element is empty, and no header is sent.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            ' Returns the first result element cast to String; with no parameters involved, it is
            ' the simplest way to check that the endpoint answers.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync()
            ' Forwards a Nothing state, so only one such call may be outstanding at a time.
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' Uses the same empty array as the blocking call; the greeting string arrives through
            ' HelloWorldCompleted.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' Builds the args only when a handler is attached to HelloWorldCompleted.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UploadBanner", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadBanner(ByVal key As String) As String
            ' Only the key string is sent in this request; no other data is part of it.
            Dim results() As Object = Me.Invoke("UploadBanner", New Object() {key})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UploadBannerAsync(ByVal key As String)
            ' Adds a Nothing state to the single key argument.
            Me.UploadBannerAsync(key, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UploadBannerAsync(ByVal key As String, ByVal userState As Object)
            If (Me.UploadBannerOperationCompleted Is Nothing) Then
                Me.UploadBannerOperationCompleted = AddressOf Me.OnUploadBannerOperationCompleted
            End If
            ' Starts the request and returns immediately; the string result comes back through
            ' UploadBannerCompleted.
            Me.InvokeAsync("UploadBanner", New Object() {key}, Me.UploadBannerOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadBannerOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadBannerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadBannerCompleted(Me, New UploadBannerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBanner", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBanner(ByVal key As String) As BannerDetail
            ' Sends the key with the AuthHeaderValue header and receives a BannerDetail built from
            ' the response by the XML serializer.
            Dim results() As Object = Me.Invoke("GetBanner", New Object() {key})
            ' A reference cast only; a Nothing result passes through as Nothing and must be
            ' checked by callers.
            Return CType(results(0),BannerDetail)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetBannerAsync(ByVal key As String)
            Me.GetBannerAsync(key, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetBannerAsync(ByVal key As String, ByVal userState As Object)
            ' Creates the GetBanner callback once per proxy instance.
            If (Me.GetBannerOperationCompleted Is Nothing) Then
                Me.GetBannerOperationCompleted = AddressOf Me.OnGetBannerOperationCompleted
            End If
            ' The BannerDetail result arrives later inside GetBannerCompletedEventArgs.
            Me.InvokeAsync("GetBanner", New Object() {key}, Me.GetBannerOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetBannerOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBannerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBannerCompleted(Me, New GetBannerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPublicIP", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPublicIP(ByVal CDKey As String) As String
            ' The address string is produced by the service for the given key; this proxy does no
            ' local network lookup.
            Dim results() As Object = Me.Invoke("GetPublicIP", New Object() {CDKey})
            ' Returned exactly as received, with no parsing or format check.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetPublicIPAsync(ByVal CDKey As String)
            Me.GetPublicIPAsync(CDKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetPublicIPAsync(ByVal CDKey As String, ByVal userState As Object)
            ' Creates the GetPublicIP callback on first use so later calls reuse it.
            If (Me.GetPublicIPOperationCompleted Is Nothing) Then
                Me.GetPublicIPOperationCompleted = AddressOf Me.OnGetPublicIPOperationCompleted
            End If
            ' Same single-element array as the blocking call.
            Me.InvokeAsync("GetPublicIP", New Object() {CDKey}, Me.GetPublicIPOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPublicIPOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPublicIPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetPublicIPCompleted(Me, New GetPublicIPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMaildomaindetail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMaildomaindetail(ByVal domainname As String) As System.Data.DataSet
            ' The domain name is sent as the only element of the request body.
            Dim results() As Object = Me.Invoke("GetMaildomaindetail", New Object() {domainname})
            ' The DataSet's tables and columns come from the service's response; callers must not
            ' assume a fixed schema from this code.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMaildomaindetailAsync(ByVal domainname As String)
            Me.GetMaildomaindetailAsync(domainname, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMaildomaindetailAsync(ByVal domainname As String, ByVal userState As Object)
            ' Creates the GetMaildomaindetail callback on first use and reuses it on later calls.
            If (Me.GetMaildomaindetailOperationCompleted Is Nothing) Then
                Me.GetMaildomaindetailOperationCompleted = AddressOf Me.OnGetMaildomaindetailOperationCompleted
            End If
            ' Returns at once; the DataSet is delivered through GetMaildomaindetailCompleted.
            Me.InvokeAsync("GetMaildomaindetail", New Object() {domainname}, Me.GetMaildomaindetailOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMaildomaindetailOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMaildomaindetailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMaildomaindetailCompleted(Me, New GetMaildomaindetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CdkeyBlock", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CdkeyBlock(ByVal CDKey As String) As String
            ' Sends the key with the AuthHeaderValue header and returns the service's string reply
            ' cast with CType.
            Dim results() As Object = Me.Invoke("CdkeyBlock", New Object() {CDKey})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CdkeyBlockAsync(ByVal CDKey As String)
            ' Forwards with a Nothing state, so overlapping CdkeyBlock calls through this overload
            ' throw until the first completes.
            Me.CdkeyBlockAsync(CDKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CdkeyBlockAsync(ByVal CDKey As String, ByVal userState As Object)
            ' Caches the CdkeyBlock completion delegate on the first asynchronous call so later
            ' calls reuse it.
            If (Me.CdkeyBlockOperationCompleted Is Nothing) Then
                Me.CdkeyBlockOperationCompleted = AddressOf Me.OnCdkeyBlockOperationCompleted
            End If
            ' The same single-element array as the blocking CdkeyBlock; completion goes through
            ' the cached delegate on the captured context.
            Me.InvokeAsync("CdkeyBlock", New Object() {CDKey}, Me.CdkeyBlockOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
