' Wraps a set of remote SOAP operations so callers can run each one in one of two ways: a blocking
' function that calls Invoke and casts the first returned slot to the declared type, or an async
' overload pair that starts InvokeAsync and later reports through a typed Completed event. On the
' async path, control runs from the public ...Async overload to InvokeAsync, then to the cached
' ...OperationCompleted delegate, and then to a private On...Completed handler. That handler
' raises the event only when a subscriber is attached. The delegate fields are shared across calls
' and built lazily. Every operation here except testSMS sends the AuthHeaderValue member as a SOAP
' header, so that member's value goes out with each such request.
Option Strict On
Option Explicit On


Namespace ExcelTestVB.com.lansavia.www
    
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Receives the object that InvokeAsync passes to the completion delegate. It repackages
        ''' the results, error, cancel flag and user state into the typed args for
        ''' setDNDSMSServiceCompleted.
        ''' </summary>
        Private Sub OnsetDNDSMSServiceCompleted(ByVal arg As Object)
            ' Tests the event's backing field for subscribers. With no handler attached the
            ' outcome is dropped, including any error from the call.
            If (Not (Me.setDNDSMSServiceCompletedEvent) Is Nothing) Then
                ' The cast assumes arg came from InvokeAsync. Under Option Strict, any other
                ' object type would throw InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failed call arrives in the Error field rather than being thrown, so handlers
                ' must check Error and Cancelled before using the result.
                RaiseEvent setDNDSMSServiceCompleted(Me, New setDNDSMSServiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SoapHeader attribute names the AuthHeaderValue member, whose value is serialized
        ''' into the request header. The wrapped literal style puts CompanyID and UserName inside
        ''' one element named after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/removeDNDSMSService", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function removeDNDSMSService(ByVal CompanyID As Double, ByVal UserName As String) As Boolean
            ' Invoke finds this method by the string name and pairs the array with its parameters
            ' by position. The string and the argument order must therefore match the signature,
            ' and renaming the function without changing the string breaks the call. A SOAP fault
            ' is thrown from here as an exception.
            Dim results() As Object = Me.Invoke("removeDNDSMSService", New Object() {CompanyID, UserName})
            ' results(0) holds the operation's return value. If it were Nothing, CType to Boolean
            ' would yield False, so an empty answer reads like a negative one.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passing Nothing as the user state lets several of these calls be outstanding at once
        ''' without each needing a unique token.
        ''' </summary>
        Public Overloads Sub removeDNDSMSServiceAsync(ByVal CompanyID As Double, ByVal UserName As String)
            Me.removeDNDSMSServiceAsync(CompanyID, UserName, Nothing)
        End Sub
        
        ''' <summary>
        ''' A non-Nothing userState comes back unchanged in the completed event args and identifies
        ''' the call for CancelAsync. The base class rejects a second outstanding call that reuses
        ''' the same non-Nothing state.
        ''' </summary>
        Public Overloads Sub removeDNDSMSServiceAsync(ByVal CompanyID As Double, ByVal UserName As String, ByVal userState As Object)
            ' The delegate is created on the first async call and cached, so later calls reuse
            ' that one instance instead of allocating a new one each time.
            If (Me.removeDNDSMSServiceOperationCompleted Is Nothing) Then
                Me.removeDNDSMSServiceOperationCompleted = AddressOf Me.OnremoveDNDSMSServiceCompleted
            End If
            ' InvokeAsync returns at once. The completion delegate later runs through the
            ' synchronization context captured here, so a call started on a UI thread completes on
            ' that thread.
            Me.InvokeAsync("removeDNDSMSService", New Object() {CompanyID, UserName}, Me.removeDNDSMSServiceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for removeDNDSMSServiceAsync. It uses the same subscriber check and
        ''' repackaging as setDNDSMSServiceCompleted, feeding removeDNDSMSServiceCompleted instead.
        ''' </summary>
        Private Sub OnremoveDNDSMSServiceCompleted(ByVal arg As Object)
            If (Not (Me.removeDNDSMSServiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent removeDNDSMSServiceCompleted(Me, New removeDNDSMSServiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation takes no parameters, so the wrapped request element carries only the
        ''' header and an empty body element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getAllDNDActivatedCompany", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAllDNDActivatedCompany() As System.Data.DataSet
            ' New Object(-1) {} is a zero-length array, because an upper bound of -1 gives 0
            ' elements. This matches the empty parameter list that Invoke expects for this method.
            Dim results() As Object = Me.Invoke("getAllDNDActivatedCompany", New Object(-1) {})
            ' The DataSet is rebuilt from the response XML. If the first slot holds Nothing, CType
            ' passes it through as Nothing, so callers should test for it before reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as the state, so completions of overlapping calls cannot be told
        ''' apart by userState.
        ''' </summary>
        Public Overloads Sub getAllDNDActivatedCompanyAsync()
            Me.getAllDNDActivatedCompanyAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares the lazy delegate caching of the other async overloads. The field stays set for
        ''' the life of this proxy instance.
        ''' </summary>
        Public Overloads Sub getAllDNDActivatedCompanyAsync(ByVal userState As Object)
            If (Me.getAllDNDActivatedCompanyOperationCompleted Is Nothing) Then
                Me.getAllDNDActivatedCompanyOperationCompleted = AddressOf Me.OngetAllDNDActivatedCompanyCompleted
            End If
            ' The same empty argument array used by the blocking call is sent. The DataSet later
            ' reaches handlers through the typed event args.
            Me.InvokeAsync("getAllDNDActivatedCompany", New Object(-1) {}, Me.getAllDNDActivatedCompanyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getAllDNDActivatedCompanyCompleted only when a handler is attached. The args keep
        ''' the raw Results array, with the DataSet in slot 0.
        ''' </summary>
        Private Sub OngetAllDNDActivatedCompanyCompleted(ByVal arg As Object)
            If (Not (Me.getAllDNDActivatedCompanyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getAllDNDActivatedCompanyCompleted(Me, New getAllDNDActivatedCompanyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Both keys are sent as strings inside the wrapped element, along with the authentication
        ''' header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckLastRegistration", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLastRegistration(ByVal CdKey As String, ByVal RegKey As String) As Boolean
            ' For example, CheckLastRegistration(a, b) sends a as CdKey and b as RegKey. Swapping
            ' the two array entries would send the values under the wrong element names, and
            ' nothing would fail at compile time.
            Dim results() As Object = Me.Invoke("CheckLastRegistration", New Object() {CdKey, RegKey})
            ' A Nothing result converts to False here, the same as an explicit false reply.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckLastRegistrationAsync(ByVal CdKey As String, ByVal RegKey As String)
            Me.CheckLastRegistrationAsync(CdKey, RegKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' The state object is echoed in CheckLastRegistrationCompletedEventArgs, which lets one
        ''' handler match a result back to the key pair it started with.
        ''' </summary>
        Public Overloads Sub CheckLastRegistrationAsync(ByVal CdKey As String, ByVal RegKey As String, ByVal userState As Object)
            If (Me.CheckLastRegistrationOperationCompleted Is Nothing) Then
                Me.CheckLastRegistrationOperationCompleted = AddressOf Me.OnCheckLastRegistrationCompleted
            End If
            ' The argument order in this array must stay identical to the blocking call in
            ' CheckLastRegistration.
            Me.InvokeAsync("CheckLastRegistration", New Object() {CdKey, RegKey}, Me.CheckLastRegistrationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the finished call to CheckLastRegistrationCompleted. With no subscriber the
        ''' result is discarded.
        ''' </summary>
        Private Sub OnCheckLastRegistrationCompleted(ByVal arg As Object)
            If (Not (Me.CheckLastRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckLastRegistrationCompleted(Me, New CheckLastRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Single-argument operation that carries the authentication header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckCDKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckCDKey(ByVal CdKey As String) As Boolean
            ' The one-element array maps CdKey to the operation's only parameter.
            Dim results() As Object = Me.Invoke("CheckCDKey", New Object() {CdKey})
            ' Like the other Boolean operations, a Nothing slot becomes False after the
            ' conversion.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckCDKeyAsync(ByVal CdKey As String)
            Me.CheckCDKeyAsync(CdKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' The lazily cached delegate means the first async call pays the small cost of creating it
        ''' and later calls do not.
        ''' </summary>
        Public Overloads Sub CheckCDKeyAsync(ByVal CdKey As String, ByVal userState As Object)
            If (Me.CheckCDKeyOperationCompleted Is Nothing) Then
                Me.CheckCDKeyOperationCompleted = AddressOf Me.OnCheckCDKeyCompleted
            End If
            Me.InvokeAsync("CheckCDKey", New Object() {CdKey}, Me.CheckCDKeyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Repackages the completed call for CheckCDKeyCompleted. Errors stay in the args rather
        ''' than being thrown.
        ''' </summary>
        Private Sub OnCheckCDKeyCompleted(ByVal arg As Object)
            If (Not (Me.CheckCDKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckCDKeyCompleted(Me, New CheckCDKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the other operations in this class, this one has no SoapHeader attribute, so
        ''' AuthHeaderValue is not sent with it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/testSMS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function testSMS(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String) As String
            ' Seven arguments travel in declared order. CompanyID goes as a 16-bit Short and
            ' AdminId as a Double, so a company number above 32767 cannot be passed at all, while
            ' AdminId accepts fractional values.
            Dim results() As Object = Me.Invoke("testSMS", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation})
            ' The string reply is returned as received. A Nothing slot comes back as Nothing
            ' rather than an empty string.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub testSMSAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String)
            Me.testSMSAsync(CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation, Nothing)
        End Sub
        
        ''' <summary>
        ''' All seven values plus the state are forwarded. Reordering them here without matching
        ''' testSMS would send mismatched elements.
        ''' </summary>
        Public Overloads Sub testSMSAsync(ByVal CompanyID As Short, ByVal MobileDetail As String, ByVal AdminId As Double, ByVal TextMsg As String, ByVal sender As String, ByVal RelianceSenderNo As String, ByVal Salutation As String, ByVal userState As Object)
            If (Me.testSMSOperationCompleted Is Nothing) Then
                Me.testSMSOperationCompleted = AddressOf Me.OntestSMSCompleted
            End If
            ' Builds its own array rather than sharing one with the blocking call, so the two
            ' paths must be kept in step by hand.
            Me.InvokeAsync("testSMS", New Object() {CompanyID, MobileDetail, AdminId, TextMsg, sender, RelianceSenderNo, Salutation}, Me.testSMSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises testSMSCompleted with the reply string still inside Results, where the typed args
        ''' read slot 0.
        ''' </summary>
        Private Sub OntestSMSCompleted(ByVal arg As Object)
            If (Not (Me.testSMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent testSMSCompleted(Me, New testSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply is deserialized into DomainDetails by the serializer the base class builds
        ''' from this method's return type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getDomainDetail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getDomainDetail(ByVal DomainName As String) As DomainDetails
            Dim results() As Object = Me.Invoke("getDomainDetail", New Object() {DomainName})
            ' If the service returns an element that does not map to DomainDetails,
            ' deserialization fails inside Invoke before this cast runs.
            Return CType(results(0),DomainDetails)
        End Function
        
        Public Overloads Sub getDomainDetailAsync(ByVal DomainName As String)
            Me.getDomainDetailAsync(DomainName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The state passed here is the only way to tell overlapping domain lookups apart in the
        ''' completed event.
        ''' </summary>
        Public Overloads Sub getDomainDetailAsync(ByVal DomainName As String, ByVal userState As Object)
            If (Me.getDomainDetailOperationCompleted Is Nothing) Then
                Me.getDomainDetailOperationCompleted = AddressOf Me.OngetDomainDetailCompleted
            End If
            ' DomainName is sent as-is, and no trimming or case change happens on this side.
            Me.InvokeAsync("getDomainDetail", New Object() {DomainName}, Me.getDomainDetailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Delivers the DomainDetails result to getDomainDetailCompleted subscribers when any
        ''' exist.
        ''' </summary>
        Private Sub OngetDomainDetailCompleted(ByVal arg As Object)
            If (Not (Me.getDomainDetailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getDomainDetailCompleted(Me, New getDomainDetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getMan", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMan(ByVal txt As String) As todo
            ' getMan and getManNew take and return the same types. They differ only in the
            ' operation name string and SOAPAction, which select which server operation runs.
            Dim results() As Object = Me.Invoke("getMan", New Object() {txt})
            Return CType(results(0),todo)
        End Function
        
        Public Overloads Sub getManAsync(ByVal txt As String)
            Me.getManAsync(txt, Nothing)
        End Sub
        
        ''' <summary>
        ''' The lazy delegate caching here is independent from getManNew's, because each operation
        ''' owns its own field.
        ''' </summary>
        Public Overloads Sub getManAsync(ByVal txt As String, ByVal userState As Object)
            If (Me.getManOperationCompleted Is Nothing) Then
                Me.getManOperationCompleted = AddressOf Me.OngetManCompleted
            End If
            Me.InvokeAsync("getMan", New Object() {txt}, Me.getManOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getManCompleted. The args carry Results, Error, Cancelled and the caller's state.
        ''' </summary>
        Private Sub OngetManCompleted(ByVal arg As Object)
            If (Not (Me.getManCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getManCompleted(Me, New getManCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getManNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getManNew(ByVal txt As String) As todo
            ' The same single-argument shape as getMan, but the "getManNew" name routes the call
            ' to a different operation.
            Dim results() As Object = Me.Invoke("getManNew", New Object() {txt})
            Return CType(results(0),todo)
        End Function
        
        Public Overloads Sub getManNewAsync(ByVal txt As String)
            Me.getManNewAsync(txt, Nothing)
        End Sub
        
        ''' <summary>
        ''' Because the two operations share argument types, mixing up the overload names here would
        ''' compile and quietly call the other operation.
        ''' </summary>
        Public Overloads Sub getManNewAsync(ByVal txt As String, ByVal userState As Object)
            If (Me.getManNewOperationCompleted Is Nothing) Then
                Me.getManNewOperationCompleted = AddressOf Me.OngetManNewCompleted
            End If
            Me.InvokeAsync("getManNew", New Object() {txt}, Me.getManNewOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Feeds getManNewCompleted. Handlers attached only to getManCompleted are not notified.
        ''' </summary>
        Private Sub OngetManNewCompleted(ByVal arg As Object)
            If (Not (Me.getManNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getManNewCompleted(Me, New getManNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getSMSSenderName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSMSSenderName(ByVal CompanyID As Short, ByVal Place As Short) As System.Data.DataSet
            ' Both CompanyID and Place are boxed as Short, so each must lie between -32768 and
            ' 32767.
            Dim results() As Object = Me.Invoke("getSMSSenderName", New Object() {CompanyID, Place})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub getSMSSenderNameAsync(ByVal CompanyID As Short, ByVal Place As Short)
            Me.getSMSSenderNameAsync(CompanyID, Place, Nothing)
        End Sub
        
        ''' <summary>
        ''' CompanyID and Place keep the same positions as in the blocking call when placed in the
        ''' array.
        ''' </summary>
        Public Overloads Sub getSMSSenderNameAsync(ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
            If (Me.getSMSSenderNameOperationCompleted Is Nothing) Then
                Me.getSMSSenderNameOperationCompleted = AddressOf Me.OngetSMSSenderNameCompleted
            End If
            Me.InvokeAsync("getSMSSenderName", New Object() {CompanyID, Place}, Me.getSMSSenderNameOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Passes the DataSet-bearing Results to getSMSSenderNameCompleted handlers.
        ''' </summary>
        Private Sub OngetSMSSenderNameCompleted(ByVal arg As Object)
            If (Not (Me.getSMSSenderNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSMSSenderNameCompleted(Me, New getSMSSenderNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/setSMSSenderName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setSMSSenderName(ByVal SenderName As String, ByVal MobileNumber As String, ByVal CompanyID As Short, ByVal Place As Short) As Boolean
            ' The four values go in the order SenderName, MobileNumber, CompanyID, Place. Invoke
            ' maps them by position, so the array order is significant.
            Dim results() As Object = Me.Invoke("setSMSSenderName", New Object() {SenderName, MobileNumber, CompanyID, Place})
            ' A true or false reply is returned directly, and a Nothing slot reads as False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub setSMSSenderNameAsync(ByVal SenderName As String, ByVal MobileNumber As String, ByVal CompanyID As Short, ByVal Place As Short)
            Me.setSMSSenderNameAsync(SenderName, MobileNumber, CompanyID, Place, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same four arguments plus state, and the array order must match setSMSSenderName.
        ''' </summary>
        Public Overloads Sub setSMSSenderNameAsync(ByVal SenderName As String, ByVal MobileNumber As String, ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
            If (Me.setSMSSenderNameOperationCompleted Is Nothing) Then
                Me.setSMSSenderNameOperationCompleted = AddressOf Me.OnsetSMSSenderNameCompleted
            End If
            Me.InvokeAsync("setSMSSenderName", New Object() {SenderName, MobileNumber, CompanyID, Place}, Me.setSMSSenderNameOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises setSMSSenderNameCompleted only when subscribers exist.
        ''' </summary>
        Private Sub OnsetSMSSenderNameCompleted(ByVal arg As Object)
            If (Not (Me.setSMSSenderNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setSMSSenderNameCompleted(Me, New setSMSSenderNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeleteSMSSenderName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteSMSSenderName(ByVal SenderID As Double, ByVal CompanyID As Short, ByVal Place As Short) As Boolean
            ' SenderID is sent as a Double, while CompanyID and Place remain Short, so the
            ' identifiers use different numeric types on the wire.
            Dim results() As Object = Me.Invoke("DeleteSMSSenderName", New Object() {SenderID, CompanyID, Place})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub DeleteSMSSenderNameAsync(ByVal SenderID As Double, ByVal CompanyID As Short, ByVal Place As Short)
            Me.DeleteSMSSenderNameAsync(SenderID, CompanyID, Place, Nothing)
        End Sub
        
        ''' <summary>
        ''' The cached delegate is specific to this operation, so it never fires another operation's
        ''' event.
        ''' </summary>
        Public Overloads Sub DeleteSMSSenderNameAsync(ByVal SenderID As Double, ByVal CompanyID As Short, ByVal Place As Short, ByVal userState As Object)
            If (Me.DeleteSMSSenderNameOperationCompleted Is Nothing) Then
                Me.DeleteSMSSenderNameOperationCompleted = AddressOf Me.OnDeleteSMSSenderNameCompleted
            End If
            Me.InvokeAsync("DeleteSMSSenderName", New Object() {SenderID, CompanyID, Place}, Me.DeleteSMSSenderNameOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the Boolean outcome and any error to DeleteSMSSenderNameCompleted handlers.
        ''' </summary>
        Private Sub OnDeleteSMSSenderNameCompleted(ByVal arg As Object)
            If (Not (Me.DeleteSMSSenderNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteSMSSenderNameCompleted(Me, New DeleteSMSSenderNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getPayrollActivationDate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getPayrollActivationDate(ByVal CDKey As String) As Integer
            ' CDKey is the only argument, and the header is attached as with the other
            ' authenticated calls.
            Dim results() As Object = Me.Invoke("getPayrollActivationDate", New Object() {CDKey})
            ' CType(Nothing, Integer) gives 0, so an empty result and a literal 0 look the same to
            ' the caller.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getPayrollActivationDateAsync(ByVal CDKey As String)
            Me.getPayrollActivationDateAsync(CDKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion delegate is cached after the first call, as in the other async overloads.
        ''' </summary>
        Public Overloads Sub getPayrollActivationDateAsync(ByVal CDKey As String, ByVal userState As Object)
            If (Me.getPayrollActivationDateOperationCompleted Is Nothing) Then
                Me.getPayrollActivationDateOperationCompleted = AddressOf Me.OngetPayrollActivationDateCompleted
            End If
            Me.InvokeAsync("getPayrollActivationDate", New Object() {CDKey}, Me.getPayrollActivationDateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Delivers the Integer result through getPayrollActivationDateCompleted, where the typed
        ''' args read slot 0.
        ''' </summary>
        Private Sub OngetPayrollActivationDateCompleted(ByVal arg As Object)
            If (Not (Me.getPayrollActivationDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getPayrollActivationDateCompleted(Me, New getPayrollActivationDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getPayrollActiveModule", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getPayrollActiveModule(ByVal CDKey As String) As System.Data.DataSet
            ' Same CDKey argument as getPayrollActivationDate, but the reply is a DataSet rather
            ' than a number.
            Dim results() As Object = Me.Invoke("getPayrollActiveModule", New Object() {CDKey})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub getPayrollActiveModuleAsync(ByVal CDKey As String)
            Me.getPayrollActiveModuleAsync(CDKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares the lazy-delegate and user-state rules of every async overload in this class.
        ''' </summary>
        Public Overloads Sub getPayrollActiveModuleAsync(ByVal CDKey As String, ByVal userState As Object)
            If (Me.getPayrollActiveModuleOperationCompleted Is Nothing) Then
                Me.getPayrollActiveModuleOperationCompleted = AddressOf Me.OngetPayrollActiveModuleCompleted
            End If
            Me.InvokeAsync("getPayrollActiveModule", New Object() {CDKey}, Me.getPayrollActiveModuleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The last completion handler in the class. It follows the same subscriber check, cast and
        ''' repackaging steps as the others.
        ''' </summary>
        Private Sub OngetPayrollActiveModuleCompleted(ByVal arg As Object)
            If (Not (Me.getPayrollActiveModuleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getPayrollActiveModuleCompleted(Me, New getPayrollActiveModuleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
