' Client-side calls to a SOAP web service, built on SoapHttpClientProtocol. Each remote operation
' comes as a set: a blocking function that calls Invoke and casts the first returned value, a pair
' of ...Async overloads that start the same call through InvokeAsync, and a private callback that
' turns the base class's InvokeCompletedEventArgs into a typed Completed event. Each callback
' delegate is stored in an instance field on first use and reused by later calls. On the async
' path, results reach the caller only through the matching event. A handler must be attached
' before the call finishes, or the outcome is discarded.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www

    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Starts the setup-download request without blocking the caller. The method-name argument
        ''' tells InvokeAsync which attributed proxy method supplies the SOAP action and message
        ''' layout. userState comes back unchanged in the completion args, so a caller can match
        ''' replies to requests. A non-Nothing userState that is already used by a pending call
        ''' makes InvokeAsync throw.
        ''' </summary>
        Public Overloads Sub CreateSetupDownloadRequestAsync(ByVal userState As Object)
            ' The delegate is built once per proxy instance and kept in the field, so later calls
            ' reuse it instead of creating a new callback each time.
            If (Me.CreateSetupDownloadRequestOperationCompleted Is Nothing) Then
                Me.CreateSetupDownloadRequestOperationCompleted = AddressOf Me.OnCreateSetupDownloadRequestOperationCompleted
            End If
            ' New Object(-1) {} is a zero-length array, because a VB array bound is the last
            ' index: this operation sends no parameters.
            Me.InvokeAsync(A.StringDecoder.Decode(113312), New Object(-1) {}, Me.CreateSetupDownloadRequestOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' InvokeAsync runs this when the call ends, on the context captured when the call began,
        ''' which for a UI thread is that thread. The event's hidden backing field is Nothing while
        ''' no handler is attached; in that case the result, any error and the cancel flag are
        ''' dropped without notice.
        ''' </summary>
        Private Sub OnCreateSetupDownloadRequestOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateSetupDownloadRequestCompletedEvent) Is Nothing) Then
                ' The base class always passes InvokeCompletedEventArgs through this Object
                ' parameter, so the cast holds. Results holds the decoded return values in order.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateSetupDownloadRequestCompleted(Me, New CreateSetupDownloadRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Document/literal, wrapped: the request element is named after the operation in the
        ''' tempuri namespace, and each parameter becomes a child element. The SoapHeader attribute
        ''' makes the proxy send the AuthHeaderValue member as a SOAP header with each call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckRequest(ByVal email As String, ByVal mobile As Decimal) As String
            ' Invoke blocks until the reply arrives. It writes email and then mobile, the Decimal
            ' going out as xsd:decimal, and returns the reply values with the return value at
            ' index 0. A SOAP fault is thrown from here as a SoapException.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113365), New Object() {email, mobile})
            ' CType to String keeps Nothing as Nothing, so callers must handle a missing return
            ' element themselves.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Passing Nothing as userState lets any number of these calls be pending at once, because
        ''' only non-Nothing states are checked for duplicates. The trade-off is that the caller
        ''' cannot tell their completions apart.
        ''' </summary>
        Public Overloads Sub CheckRequestAsync(ByVal email As String, ByVal mobile As Decimal)
            Me.CheckRequestAsync(email, mobile, Nothing)
        End Sub

        ''' <summary>
        ''' Parameters travel in the same order as in the blocking CheckRequest, which the
        ''' serializer needs in order to match them to the request's child elements.
        ''' </summary>
        Public Overloads Sub CheckRequestAsync(ByVal email As String, ByVal mobile As Decimal, ByVal userState As Object)
            If (Me.CheckRequestOperationCompleted Is Nothing) Then
                Me.CheckRequestOperationCompleted = AddressOf Me.OnCheckRequestOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113365), New Object() {email, mobile}, Me.CheckRequestOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises CheckRequestCompleted only when at least one handler is attached. A failed call
        ''' still completes here: the exception is carried in Error rather than thrown.
        ''' </summary>
        Private Sub OnCheckRequestOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckRequestCompleted(Me, New CheckRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same header and wrapped document/literal layout as the other operations, with no
        ''' parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSrvDate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSrvDate() As String
            ' The reply is returned as plain text. Nothing here parses it into a DateTime, so
            ' callers receive whatever format the service writes.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113390), New Object(-1) {})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Shortest form of the async call: no parameters and no userState.
        ''' </summary>
        Public Overloads Sub GetSrvDateAsync()
            Me.GetSrvDateAsync(Nothing)
        End Sub

        ''' <summary>
        ''' The zero-length argument array matches the blocking GetSrvDate, which also sends no
        ''' parameters.
        ''' </summary>
        Public Overloads Sub GetSrvDateAsync(ByVal userState As Object)
            If (Me.GetSrvDateOperationCompleted Is Nothing) Then
                Me.GetSrvDateOperationCompleted = AddressOf Me.OnGetSrvDateOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113390), New Object(-1) {}, Me.GetSrvDateOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The typed event args are built from the same four values for every operation; only the
        ''' event args type differs.
        ''' </summary>
        Private Sub OnGetSrvDateOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSrvDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSrvDateCompleted(Me, New GetSrvDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Getnews", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Getnews(ByVal productid As Short) As String
            ' productid is serialized as xsd:short, so only values from -32768 to 32767 can be
            ' sent. The Short parameter type enforces this before the call.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113411), New Object() {productid})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Delegates to the two-argument overload with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetnewsAsync(ByVal productid As Short)
            Me.GetnewsAsync(productid, Nothing)
        End Sub

        ''' <summary>
        ''' Starts Getnews with the product id boxed into the argument array. The callback field is
        ''' shared by all Getnews calls on this instance.
        ''' </summary>
        Public Overloads Sub GetnewsAsync(ByVal productid As Short, ByVal userState As Object)
            If (Me.GetnewsOperationCompleted Is Nothing) Then
                Me.GetnewsOperationCompleted = AddressOf Me.OnGetnewsOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113411), New Object() {productid}, Me.GetnewsOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' A cancelled call also arrives here, with Cancelled set to True, so handlers should check
        ''' it before reading the result.
        ''' </summary>
        Private Sub OnGetnewsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetnewsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetnewsCompleted(Me, New GetnewsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetHash", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHash(ByVal Year As String) As String
            ' Year is sent as text, not as a number, so no range or format check happens on the
            ' client.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113426), New Object() {Year})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards to the overload below with no userState.
        ''' </summary>
        Public Overloads Sub GetHashAsync(ByVal Year As String)
            Me.GetHashAsync(Year, Nothing)
        End Sub

        ''' <summary>
        ''' Uses the same method-name argument as the blocking GetHash, so both paths share one SOAP
        ''' binding.
        ''' </summary>
        Public Overloads Sub GetHashAsync(ByVal Year As String, ByVal userState As Object)
            If (Me.GetHashOperationCompleted Is Nothing) Then
                Me.GetHashOperationCompleted = AddressOf Me.OnGetHashOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113426), New Object() {Year}, Me.GetHashOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Relays the GetHash outcome to subscribers, or drops it when there are none.
        ''' </summary>
        Private Sub OnGetHashOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHashCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetHashCompleted(Me, New GetHashCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckLicPeriod", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLicPeriod(ByVal Key As String) As String
            ' Sends Key as a string element and returns the reply text unchanged.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113441), New Object() {Key})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckLicPeriodAsync(ByVal Key As String)
            Me.CheckLicPeriodAsync(Key, Nothing)
        End Sub

        ''' <summary>
        ''' The delegate is created lazily, as in the other async overloads.
        ''' </summary>
        Public Overloads Sub CheckLicPeriodAsync(ByVal Key As String, ByVal userState As Object)
            If (Me.CheckLicPeriodOperationCompleted Is Nothing) Then
                Me.CheckLicPeriodOperationCompleted = AddressOf Me.OnCheckLicPeriodOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113441), New Object() {Key}, Me.CheckLicPeriodOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Converts the base-class completion args into CheckLicPeriodCompletedEventArgs for
        ''' subscribers.
        ''' </summary>
        Private Sub OnCheckLicPeriodOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckLicPeriodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckLicPeriodCompleted(Me, New CheckLicPeriodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckModule", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckModule(ByVal Key As String) As Integer
            ' The reply is read as an integer. In VB, CType of Nothing to Integer gives 0, so a
            ' missing value reads as 0 instead of throwing.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113470), New Object() {Key})
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckModuleAsync(ByVal Key As String)
            Me.CheckModuleAsync(Key, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the CheckModule call asynchronously. The integer result is delivered through the
        ''' event args, not returned here.
        ''' </summary>
        Public Overloads Sub CheckModuleAsync(ByVal Key As String, ByVal userState As Object)
            If (Me.CheckModuleOperationCompleted Is Nothing) Then
                Me.CheckModuleOperationCompleted = AddressOf Me.OnCheckModuleOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113470), New Object() {Key}, Me.CheckModuleOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises CheckModuleCompleted with whatever Results, Error and Cancelled the base class
        ''' supplied.
        ''' </summary>
        Private Sub OnCheckModuleOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckModuleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckModuleCompleted(Me, New CheckModuleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckSrvNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckSrvNew(ByVal Key As String) As String
            ' Same shape as CheckSrv further down, but it uses its own method-name argument and
            ' therefore its own SOAP action.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113493), New Object() {Key})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckSrvNewAsync(ByVal Key As String)
            Me.CheckSrvNewAsync(Key, Nothing)
        End Sub

        ''' <summary>
        ''' Starts CheckSrvNew with Key as the only argument.
        ''' </summary>
        Public Overloads Sub CheckSrvNewAsync(ByVal Key As String, ByVal userState As Object)
            If (Me.CheckSrvNewOperationCompleted Is Nothing) Then
                Me.CheckSrvNewOperationCompleted = AddressOf Me.OnCheckSrvNewOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113493), New Object() {Key}, Me.CheckSrvNewOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Dispatches the CheckSrvNew outcome to handlers, if any are attached.
        ''' </summary>
        Private Sub OnCheckSrvNewOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckSrvNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckSrvNewCompleted(Me, New CheckSrvNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The attributes are listed in the opposite order from the others. Attribute order has no
        ''' effect, so the binding is the same.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckvalidityForTDNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
        Public Function CheckvalidityForTDNew(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Key() As Byte) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The base64Binary data type makes the serializer write Key as base64 text; for
            ' example, the bytes 1, 2, 3 go out as AQID. The reply element is decoded back from
            ' base64 into bytes.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113516), New Object() {Key})
            Return CType(results(0),Byte())
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckvalidityForTDNewAsync(ByVal Key() As Byte)
            Me.CheckvalidityForTDNewAsync(Key, Nothing)
        End Sub

        ''' <summary>
        ''' The byte array is placed in the argument array as a single element, so it is sent as one
        ''' base64 parameter, not as separate values.
        ''' </summary>
        Public Overloads Sub CheckvalidityForTDNewAsync(ByVal Key() As Byte, ByVal userState As Object)
            If (Me.CheckvalidityForTDNewOperationCompleted Is Nothing) Then
                Me.CheckvalidityForTDNewOperationCompleted = AddressOf Me.OnCheckvalidityForTDNewOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113516), New Object() {Key}, Me.CheckvalidityForTDNewOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises CheckvalidityForTDNewCompleted. Handlers read the returned bytes through the
        ''' typed args.
        ''' </summary>
        Private Sub OnCheckvalidityForTDNewOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckvalidityForTDNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckvalidityForTDNewCompleted(Me, New CheckvalidityForTDNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckvalidityForTD", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckvalidityForTD(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Key() As Byte) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Same byte-in, byte-out shape as CheckvalidityForTDNew, bound to a different
            ' operation.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113559), New Object() {Key})
            Return CType(results(0),Byte())
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckvalidityForTDAsync(ByVal Key() As Byte)
            Me.CheckvalidityForTDAsync(Key, Nothing)
        End Sub

        ''' <summary>
        ''' Starts CheckvalidityForTD without blocking. Its callback field is separate from the one
        ''' used by the New variant.
        ''' </summary>
        Public Overloads Sub CheckvalidityForTDAsync(ByVal Key() As Byte, ByVal userState As Object)
            If (Me.CheckvalidityForTDOperationCompleted Is Nothing) Then
                Me.CheckvalidityForTDOperationCompleted = AddressOf Me.OnCheckvalidityForTDOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113559), New Object() {Key}, Me.CheckvalidityForTDOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Relays the CheckvalidityForTD outcome, or discards it when nobody is subscribed.
        ''' </summary>
        Private Sub OnCheckvalidityForTDOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckvalidityForTDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckvalidityForTDCompleted(Me, New CheckvalidityForTDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/updatevalidityForTD", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function updatevalidityForTD(ByVal pNO As String, ByVal AssName As String) As Object
            ' The return is declared Object, so the caller gets whatever the XML serializer builds
            ' from the reply element. The CType to Object changes nothing.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113596), New Object() {pNO, AssName})
            Return CType(results(0),Object)
        End Function

        ''' <summary>
        ''' Forwards both strings with Nothing as userState.
        ''' </summary>
        Public Overloads Sub updatevalidityForTDAsync(ByVal pNO As String, ByVal AssName As String)
            Me.updatevalidityForTDAsync(pNO, AssName, Nothing)
        End Sub

        ''' <summary>
        ''' pNO and AssName are sent in this order, matching the blocking function's parameter list.
        ''' </summary>
        Public Overloads Sub updatevalidityForTDAsync(ByVal pNO As String, ByVal AssName As String, ByVal userState As Object)
            If (Me.updatevalidityForTDOperationCompleted Is Nothing) Then
                Me.updatevalidityForTDOperationCompleted = AddressOf Me.OnupdatevalidityForTDOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113596), New Object() {pNO, AssName}, Me.updatevalidityForTDOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises updatevalidityForTDCompleted with the untyped result carried in the args.
        ''' </summary>
        Private Sub OnupdatevalidityForTDOperationCompleted(ByVal arg As Object)
            If (Not (Me.updatevalidityForTDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent updatevalidityForTDCompleted(Me, New updatevalidityForTDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Attribute order again differs from the other operations, with no effect on the binding.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/updatevalidityForTDStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
        Public Function updatevalidityForTDStatus(ByVal pNO As String, ByVal AssName As String, ByVal status As Integer) As Object
            ' Sends three elements, the Integer status going out as xsd:int. The untyped return is
            ' passed back as received.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113635), New Object() {pNO, AssName, status})
            Return CType(results(0),Object)
        End Function

        ''' <summary>
        ''' Forwards all three values with Nothing as userState.
        ''' </summary>
        Public Overloads Sub updatevalidityForTDStatusAsync(ByVal pNO As String, ByVal AssName As String, ByVal status As Integer)
            Me.updatevalidityForTDStatusAsync(pNO, AssName, status, Nothing)
        End Sub

        ''' <summary>
        ''' The argument array order must match the blocking function's order, or the service
        ''' receives values under the wrong element names.
        ''' </summary>
        Public Overloads Sub updatevalidityForTDStatusAsync(ByVal pNO As String, ByVal AssName As String, ByVal status As Integer, ByVal userState As Object)
            If (Me.updatevalidityForTDStatusOperationCompleted Is Nothing) Then
                Me.updatevalidityForTDStatusOperationCompleted = AddressOf Me.OnupdatevalidityForTDStatusOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113635), New Object() {pNO, AssName, status}, Me.updatevalidityForTDStatusOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises updatevalidityForTDStatusCompleted when a handler is attached.
        ''' </summary>
        Private Sub OnupdatevalidityForTDStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.updatevalidityForTDStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent updatevalidityForTDStatusCompleted(Me, New updatevalidityForTDStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Checkvalidity", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Checkvalidity(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Key() As Byte) As Object
            ' Takes a base64-encoded key like the CheckvalidityForTD calls, but declares an Object
            ' return, so the reply is not forced into a byte array.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113686), New Object() {Key})
            Return CType(results(0),Object)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckvalidityAsync(ByVal Key() As Byte)
            Me.CheckvalidityAsync(Key, Nothing)
        End Sub

        ''' <summary>
        ''' Starts Checkvalidity with the byte array as its single argument.
        ''' </summary>
        Public Overloads Sub CheckvalidityAsync(ByVal Key() As Byte, ByVal userState As Object)
            If (Me.CheckvalidityOperationCompleted Is Nothing) Then
                Me.CheckvalidityOperationCompleted = AddressOf Me.OnCheckvalidityOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113686), New Object() {Key}, Me.CheckvalidityOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Relays the Checkvalidity outcome to subscribers.
        ''' </summary>
        Private Sub OnCheckvalidityOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckvalidityCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckvalidityCompleted(Me, New CheckvalidityCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckSrv", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckSrv(ByVal Key As String) As String
            ' Sends Key as a string element and returns the reply as a string. Nothing stays
            ' Nothing through the cast.
            Dim results() As Object = Me.Invoke(A.StringDecoder.Decode(113713), New Object() {Key})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckSrvAsync(ByVal Key As String)
            Me.CheckSrvAsync(Key, Nothing)
        End Sub

        ''' <summary>
        ''' Starts CheckSrv without blocking, reusing the stored callback after the first call.
        ''' </summary>
        Public Overloads Sub CheckSrvAsync(ByVal Key As String, ByVal userState As Object)
            If (Me.CheckSrvOperationCompleted Is Nothing) Then
                Me.CheckSrvOperationCompleted = AddressOf Me.OnCheckSrvOperationCompleted
            End If
            Me.InvokeAsync(A.StringDecoder.Decode(113713), New Object() {Key}, Me.CheckSrvOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises CheckSrvCompleted. Without a handler the reply, and any error it carries, is
        ''' lost.
        ''' </summary>
        Private Sub OnCheckSrvOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckSrvCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckSrvCompleted(Me, New CheckSrvCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

    End Class

End Namespace
