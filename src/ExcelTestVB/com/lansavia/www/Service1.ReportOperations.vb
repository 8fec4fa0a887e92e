' Client-side SOAP calls to a remote service covering report lookups, user validation, event data,
' dealer activation and an SMS setting. Each operation has a blocking function, two async
' overloads and a private completion handler. The blocking function hands its arguments to Invoke
' and casts the first result slot. The async overloads start InvokeAsync with a completion
' delegate that is cached in a per-operation field. That delegate's handler rewraps
' InvokeCompletedEventArgs in an operation-specific args type and raises the matching Completed
' event, so a caller must attach that event before starting the call. Operations tagged with a
' SOAP header read the AuthHeaderValue member at call time.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www

    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' MessageName gives this method the message name getReportMobileNumberwise1, and that is
        ''' the string both Invoke and InvokeAsync below pass to find its SOAP settings. On the wire
        ''' the message uses the old-prefixed action and element names instead of that message name.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(MessageName:="getReportMobileNumberwise1"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/oldgetReportMobileNumberwise", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, ResponseElementName:="oldgetReportMobileNumberwiseResponse", RequestElementName:="oldgetReportMobileNumberwise", Use:=System.Web.Services.Description.SoapBindingUse.Literal)>  _
        Public Function getReportMobileNumberwise(ByVal CompanyID As Double, ByVal MobileNumber As String) As <System.Xml.Serialization.XmlElementAttribute("oldgetReportMobileNumberwiseResult")> String
            ' Invoke serializes the array by position against this method's parameter list, so the
            ' order CompanyID, MobileNumber must match the signature.
            Dim results() As Object = Me.Invoke("getReportMobileNumberwise1", New Object() {CompanyID, MobileNumber})
            ' Slot 0 of the results array holds the return value. If the response carries no
            ' value, CType of Nothing to String yields Nothing rather than throwing.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState, so the Completed handler gets no caller token to tell
        ''' overlapping calls apart.
        ''' </summary>
        Public Overloads Sub getReportMobileNumberwise1Async(ByVal CompanyID As Double, ByVal MobileNumber As String)
            Me.getReportMobileNumberwise1Async(CompanyID, MobileNumber, Nothing)
        End Sub

        Public Overloads Sub getReportMobileNumberwise1Async(ByVal CompanyID As Double, ByVal MobileNumber As String, ByVal userState As Object)
            ' The completion delegate is built on the first async call and kept in the field, so
            ' later calls reuse one delegate instead of allocating one each time.
            If (Me.getReportMobileNumberwise1OperationCompleted Is Nothing) Then
                Me.getReportMobileNumberwise1OperationCompleted = AddressOf Me.OngetReportMobileNumberwise1OperationCompleted
            End If
            ' Returns at once; the result comes back through the cached delegate, which routes it
            ' to the handler below.
            Me.InvokeAsync("getReportMobileNumberwise1", New Object() {CompanyID, MobileNumber}, Me.getReportMobileNumberwise1OperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' InvokeAsync calls this with an InvokeCompletedEventArgs holding the results array, any
        ''' Error, the Cancelled flag and the caller's userState.
        ''' </summary>
        Private Sub OngetReportMobileNumberwise1OperationCompleted(ByVal arg As Object)
            ' Reads the event's hidden backing delegate. If no handler is attached when the call
            ' finishes, the response and any Error are dropped without notice.
            If (Not (Me.getReportMobileNumberwise1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole results array is forwarded; Error and Cancelled pass through
                ' unchanged, so a handler has to check them before using the result.
                RaiseEvent getReportMobileNumberwise1Completed(Me, New getReportMobileNumberwise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This three-argument overload has no MessageName, so its message name stays
        ''' getReportTextwise. The two-argument overload below takes getReportTextwise1, which keeps
        ''' the two message shapes apart. Place is a Short, so callers holding larger integers must
        ''' narrow them first.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportTextwise", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, ResponseElementName:="newgetReportTextwiseResponse", RequestElementName:="newgetReportTextwise", Use:=System.Web.Services.Description.SoapBindingUse.Literal)>  _
        Public Function getReportTextwise(ByVal CompanyID As Double, ByVal Text As String, ByVal Place As Short) As <System.Xml.Serialization.XmlElementAttribute("newgetReportTextwiseResult")> String
            ' The name passed here selects this overload's three-parameter message. Passing
            ' getReportTextwise1 would instead pick the two-parameter message, which does not
            ' match this three-item array.
            Dim results() As Object = Me.Invoke("getReportTextwise", New Object() {CompanyID, Text, Place})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Delegates to the four-argument overload with userState set to Nothing.
        ''' </summary>
        Public Overloads Sub getReportTextwiseAsync(ByVal CompanyID As Double, ByVal Text As String, ByVal Place As Short)
            Me.getReportTextwiseAsync(CompanyID, Text, Place, Nothing)
        End Sub

        ''' <summary>
        ''' Uses the cached-delegate pattern, with its own field, so completions of this overload
        ''' never reach the two-argument overload's handler.
        ''' </summary>
        Public Overloads Sub getReportTextwiseAsync(ByVal CompanyID As Double, ByVal Text As String, ByVal Place As Short, ByVal userState As Object)
            If (Me.getReportTextwiseOperationCompleted Is Nothing) Then
                Me.getReportTextwiseOperationCompleted = AddressOf Me.OngetReportTextwiseOperationCompleted
            End If
            Me.InvokeAsync("getReportTextwise", New Object() {CompanyID, Text, Place}, Me.getReportTextwiseOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises getReportTextwiseCompleted only; callers of getReportTextwise1Async must attach
        ''' the separate getReportTextwise1Completed event.
        ''' </summary>
        Private Sub OngetReportTextwiseOperationCompleted(ByVal arg As Object)
            If (Not (Me.getReportTextwiseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getReportTextwiseCompleted(Me, New getReportTextwiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The numeric suffix in MessageName is what separates this overload from the
        ''' three-argument one sharing the .NET name getReportTextwise. Renaming it means changing
        ''' the Invoke and InvokeAsync strings to match.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(MessageName:="getReportTextwise1"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/oldgetReportTextwise", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, ResponseElementName:="oldgetReportTextwiseResponse", RequestElementName:="oldgetReportTextwise", Use:=System.Web.Services.Description.SoapBindingUse.Literal)>  _
        Public Function getReportTextwise(ByVal CompanyID As Double, ByVal Text As String) As <System.Xml.Serialization.XmlElementAttribute("oldgetReportTextwiseResult")> String
            ' Two items only; no Place value is sent for this message.
            Dim results() As Object = Me.Invoke("getReportTextwise1", New Object() {CompanyID, Text})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Shorter async form; userState defaults to Nothing.
        ''' </summary>
        Public Overloads Sub getReportTextwise1Async(ByVal CompanyID As Double, ByVal Text As String)
            Me.getReportTextwise1Async(CompanyID, Text, Nothing)
        End Sub

        ''' <summary>
        ''' Async calls for this overload go through the getReportTextwise1 name, matching the
        ''' MessageName above.
        ''' </summary>
        Public Overloads Sub getReportTextwise1Async(ByVal CompanyID As Double, ByVal Text As String, ByVal userState As Object)
            If (Me.getReportTextwise1OperationCompleted Is Nothing) Then
                Me.getReportTextwise1OperationCompleted = AddressOf Me.OngetReportTextwise1OperationCompleted
            End If
            Me.InvokeAsync("getReportTextwise1", New Object() {CompanyID, Text}, Me.getReportTextwise1OperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Completion for the two-argument text report, wrapped in its own args type.
        ''' </summary>
        Private Sub OngetReportTextwise1OperationCompleted(ByVal arg As Object)
            If (Not (Me.getReportTextwise1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getReportTextwise1Completed(Me, New getReportTextwise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same split as the text reports: this three-argument version keeps the default message
        ''' name getReportNameWise and maps to the new-prefixed action and element names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportNamewise", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, ResponseElementName:="newgetReportNamewiseResponse", RequestElementName:="newgetReportNamewise", Use:=System.Web.Services.Description.SoapBindingUse.Literal)>  _
        Public Function getReportNameWise(ByVal CompanyID As Double, ByVal Name As String, ByVal Place As Short) As <System.Xml.Serialization.XmlElementAttribute("newgetReportNamewiseResult")> String
            ' Invoke looks the method up by this string, which has to equal the message name, not
            ' just the .NET method name.
            Dim results() As Object = Me.Invoke("getReportNameWise", New Object() {CompanyID, Name, Place})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub getReportNameWiseAsync(ByVal CompanyID As Double, ByVal Name As String, ByVal Place As Short)
            Me.getReportNameWiseAsync(CompanyID, Name, Place, Nothing)
        End Sub

        ''' <summary>
        ''' InvokeAsync gets the same three arguments in the same order as the blocking call.
        ''' </summary>
        Public Overloads Sub getReportNameWiseAsync(ByVal CompanyID As Double, ByVal Name As String, ByVal Place As Short, ByVal userState As Object)
            If (Me.getReportNameWiseOperationCompleted Is Nothing) Then
                Me.getReportNameWiseOperationCompleted = AddressOf Me.OngetReportNameWiseOperationCompleted
            End If
            Me.InvokeAsync("getReportNameWise", New Object() {CompanyID, Name, Place}, Me.getReportNameWiseOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises getReportNameWiseCompleted for the three-argument overload only.
        ''' </summary>
        Private Sub OngetReportNameWiseOperationCompleted(ByVal arg As Object)
            If (Not (Me.getReportNameWiseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getReportNameWiseCompleted(Me, New getReportNameWiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The attribute order here is reversed from the mobile-number method, which has no effect.
        ''' MessageName getReportNameWise1 still separates this overload from the three-argument
        ''' one.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/oldgetReportNamewise", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, ResponseElementName:="oldgetReportNamewiseResponse", RequestElementName:="oldgetReportNamewise", Use:=System.Web.Services.Description.SoapBindingUse.Literal),  _
         System.Web.Services.WebMethodAttribute(MessageName:="getReportNameWise1")>  _
        Public Function getReportNameWise(ByVal CompanyID As Double, ByVal Name As String) As <System.Xml.Serialization.XmlElementAttribute("oldgetReportNamewiseResult")> String
            ' Uses the suffixed name so the two-parameter message is sent.
            Dim results() As Object = Me.Invoke("getReportNameWise1", New Object() {CompanyID, Name})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Shorter async form with userState Nothing.
        ''' </summary>
        Public Overloads Sub getReportNameWise1Async(ByVal CompanyID As Double, ByVal Name As String)
            Me.getReportNameWise1Async(CompanyID, Name, Nothing)
        End Sub

        ''' <summary>
        ''' Its own cached delegate field keeps the two name-report overloads' completions separate.
        ''' </summary>
        Public Overloads Sub getReportNameWise1Async(ByVal CompanyID As Double, ByVal Name As String, ByVal userState As Object)
            If (Me.getReportNameWise1OperationCompleted Is Nothing) Then
                Me.getReportNameWise1OperationCompleted = AddressOf Me.OngetReportNameWise1OperationCompleted
            End If
            Me.InvokeAsync("getReportNameWise1", New Object() {CompanyID, Name}, Me.getReportNameWise1OperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Forwards the completion as getReportNameWise1CompletedEventArgs.
        ''' </summary>
        Private Sub OngetReportNameWise1OperationCompleted(ByVal arg As Object)
            If (Not (Me.getReportNameWise1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getReportNameWise1Completed(Me, New getReportNameWise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' CompanyID is a Short here, while the report methods take a Double. A company number such
        ''' as 40000 fits a Double but is out of range for a Short, so callers must narrow it first.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IsValidUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsValidUser(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String) As Double
            Dim results() As Object = Me.Invoke("IsValidUser", New Object() {CompanyID, AdminUserName, AdminPassword})
            ' The result arrives boxed in slot 0. If the slot holds Nothing, CType to Double
            ' yields 0.0, so an empty response reads as zero.
            Return CType(results(0),Double)
        End Function

        ''' <summary>
        ''' Delegates with userState Nothing.
        ''' </summary>
        Public Overloads Sub IsValidUserAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String)
            Me.IsValidUserAsync(CompanyID, AdminUserName, AdminPassword, Nothing)
        End Sub

        ''' <summary>
        ''' Same argument order as the blocking call.
        ''' </summary>
        Public Overloads Sub IsValidUserAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal userState As Object)
            If (Me.IsValidUserOperationCompleted Is Nothing) Then
                Me.IsValidUserOperationCompleted = AddressOf Me.OnIsValidUserOperationCompleted
            End If
            Me.InvokeAsync("IsValidUser", New Object() {CompanyID, AdminUserName, AdminPassword}, Me.IsValidUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Completion is forwarded as IsValidUserCompletedEventArgs.
        ''' </summary>
        Private Sub OnIsValidUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.IsValidUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsValidUserCompleted(Me, New IsValidUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same three parameters and Double result as IsValidUser, but under a separate action, so
        ''' the two are told apart only by action and element names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IsValidUserDVAT", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsValidUserDVAT(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String) As Double
            Dim results() As Object = Me.Invoke("IsValidUserDVAT", New Object() {CompanyID, AdminUserName, AdminPassword})
            ' An absent value converts to 0.0 here as well.
            Return CType(results(0),Double)
        End Function

        Public Overloads Sub IsValidUserDVATAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String)
            Me.IsValidUserDVATAsync(CompanyID, AdminUserName, AdminPassword, Nothing)
        End Sub

        ''' <summary>
        ''' Cached delegate pattern with its own field.
        ''' </summary>
        Public Overloads Sub IsValidUserDVATAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal userState As Object)
            If (Me.IsValidUserDVATOperationCompleted Is Nothing) Then
                Me.IsValidUserDVATOperationCompleted = AddressOf Me.OnIsValidUserDVATOperationCompleted
            End If
            Me.InvokeAsync("IsValidUserDVAT", New Object() {CompanyID, AdminUserName, AdminPassword}, Me.IsValidUserDVATOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises IsValidUserDVATCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnIsValidUserDVATOperationCompleted(ByVal arg As Object)
            If (Not (Me.IsValidUserDVATCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsValidUserDVATCompleted(Me, New IsValidUserDVATCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Adds a Short Place argument to the IsValidUser shape. Because the .NET name differs, no
        ''' MessageName is needed to keep it distinct.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NewIsValidUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NewIsValidUser(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal Place As Short) As Double
            Dim results() As Object = Me.Invoke("NewIsValidUser", New Object() {CompanyID, AdminUserName, AdminPassword, Place})
            ' Four items, in signature order, including Place last.
            Return CType(results(0),Double)
        End Function

        Public Overloads Sub NewIsValidUserAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal Place As Short)
            Me.NewIsValidUserAsync(CompanyID, AdminUserName, AdminPassword, Place, Nothing)
        End Sub

        ''' <summary>
        ''' The five-argument async form; Place comes before userState.
        ''' </summary>
        Public Overloads Sub NewIsValidUserAsync(ByVal CompanyID As Short, ByVal AdminUserName As String, ByVal AdminPassword As String, ByVal Place As Short, ByVal userState As Object)
            If (Me.NewIsValidUserOperationCompleted Is Nothing) Then
                Me.NewIsValidUserOperationCompleted = AddressOf Me.OnNewIsValidUserOperationCompleted
            End If
            Me.InvokeAsync("NewIsValidUser", New Object() {CompanyID, AdminUserName, AdminPassword, Place}, Me.NewIsValidUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Forwarded as NewIsValidUserCompletedEventArgs.
        ''' </summary>
        Private Sub OnNewIsValidUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.NewIsValidUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent NewIsValidUserCompleted(Me, New NewIsValidUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' A parameterless operation whose result is deserialized into a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getEventCalander", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getEventCalander() As DataSet
            ' New Object(-1) {} is a zero-length array, since -1 is its upper bound, so the
            ' request carries no parameters.
            Dim results() As Object = Me.Invoke("getEventCalander", New Object(-1) {})
            ' CType to DataSet throws InvalidCastException if slot 0 holds a different type;
            ' Nothing passes through as Nothing.
            Return CType(results(0),DataSet)
        End Function

        ''' <summary>
        ''' Forwards with userState Nothing.
        ''' </summary>
        Public Overloads Sub getEventCalanderAsync()
            Me.getEventCalanderAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Uses the same empty argument array as the blocking call.
        ''' </summary>
        Public Overloads Sub getEventCalanderAsync(ByVal userState As Object)
            If (Me.getEventCalanderOperationCompleted Is Nothing) Then
                Me.getEventCalanderOperationCompleted = AddressOf Me.OngetEventCalanderOperationCompleted
            End If
            Me.InvokeAsync("getEventCalander", New Object(-1) {}, Me.getEventCalanderOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Forwarded as getEventCalanderCompletedEventArgs.
        ''' </summary>
        Private Sub OngetEventCalanderOperationCompleted(ByVal arg As Object)
            If (Not (Me.getEventCalanderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getEventCalanderCompleted(Me, New getEventCalanderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same parameterless DataSet shape as getEventCalander, under its own action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getEventMaster", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getEventMaster() As DataSet
            Dim results() As Object = Me.Invoke("getEventMaster", New Object(-1) {})
            ' Nothing in slot 0 returns Nothing, so callers should test it before reading tables.
            Return CType(results(0),DataSet)
        End Function

        Public Overloads Sub getEventMasterAsync()
            Me.getEventMasterAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Cached delegate, then an empty argument array.
        ''' </summary>
        Public Overloads Sub getEventMasterAsync(ByVal userState As Object)
            If (Me.getEventMasterOperationCompleted Is Nothing) Then
                Me.getEventMasterOperationCompleted = AddressOf Me.OngetEventMasterOperationCompleted
            End If
            Me.InvokeAsync("getEventMaster", New Object(-1) {}, Me.getEventMasterOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises getEventMasterCompleted only if a handler is attached.
        ''' </summary>
        Private Sub OngetEventMasterOperationCompleted(ByVal arg As Object)
            If (Not (Me.getEventMasterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getEventMasterCompleted(Me, New getEventMasterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' SoapHeaderAttribute makes the framework read the member named AuthHeaderValue on this
        ''' instance when the call runs and send it as a SOAP header. Whatever it holds at that
        ''' moment is what goes out, on both the blocking and async paths.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateSMSServiceDealer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateSMSServiceDealer(ByVal ContactName As String, ByVal CompanyName As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal PinCode As String, ByVal Ph1 As String, ByVal Ph2 As String, ByVal Mobile As String, ByVal Email As String, ByVal ProductFrom As String, ByVal CDKey1 As String, ByVal CDKey2 As String, ByVal CDKey3 As String) As Integer
            ' All fourteen strings are sent in declared order; the three CDKey values come last.
            Dim results() As Object = Me.Invoke("ActivateSMSServiceDealer", New Object() {ContactName, CompanyName, Address, City, State, PinCode, Ph1, Ph2, Mobile, Email, ProductFrom, CDKey1, CDKey2, CDKey3})
            ' An absent result converts to 0, the Integer default.
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Delegates with userState Nothing, keeping all fourteen arguments in order.
        ''' </summary>
        Public Overloads Sub ActivateSMSServiceDealerAsync(ByVal ContactName As String, ByVal CompanyName As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal PinCode As String, ByVal Ph1 As String, ByVal Ph2 As String, ByVal Mobile As String, ByVal Email As String, ByVal ProductFrom As String, ByVal CDKey1 As String, ByVal CDKey2 As String, ByVal CDKey3 As String)
            Me.ActivateSMSServiceDealerAsync(ContactName, CompanyName, Address, City, State, PinCode, Ph1, Ph2, Mobile, Email, ProductFrom, CDKey1, CDKey2, CDKey3, Nothing)
        End Sub

        ''' <summary>
        ''' The header is still applied on this path, since InvokeAsync selects the same method by
        ''' name.
        ''' </summary>
        Public Overloads Sub ActivateSMSServiceDealerAsync(ByVal ContactName As String, ByVal CompanyName As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal PinCode As String, ByVal Ph1 As String, ByVal Ph2 As String, ByVal Mobile As String, ByVal Email As String, ByVal ProductFrom As String, ByVal CDKey1 As String, ByVal CDKey2 As String, ByVal CDKey3 As String, ByVal userState As Object)
            If (Me.ActivateSMSServiceDealerOperationCompleted Is Nothing) Then
                Me.ActivateSMSServiceDealerOperationCompleted = AddressOf Me.OnActivateSMSServiceDealerOperationCompleted
            End If
            Me.InvokeAsync("ActivateSMSServiceDealer", New Object() {ContactName, CompanyName, Address, City, State, PinCode, Ph1, Ph2, Mobile, Email, ProductFrom, CDKey1, CDKey2, CDKey3}, Me.ActivateSMSServiceDealerOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Forwarded as ActivateSMSServiceDealerCompletedEventArgs.
        ''' </summary>
        Private Sub OnActivateSMSServiceDealerOperationCompleted(ByVal arg As Object)
            If (Not (Me.ActivateSMSServiceDealerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActivateSMSServiceDealerCompleted(Me, New ActivateSMSServiceDealerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes no parameters but still carries the AuthHeaderValue header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/test11", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function test11() As String
            ' An empty argument array; the string result is cast from slot 0.
            Dim results() As Object = Me.Invoke("test11", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub test11Async()
            Me.test11Async(Nothing)
        End Sub

        ''' <summary>
        ''' Cached delegate pattern with an empty argument array.
        ''' </summary>
        Public Overloads Sub test11Async(ByVal userState As Object)
            If (Me.test11OperationCompleted Is Nothing) Then
                Me.test11OperationCompleted = AddressOf Me.Ontest11OperationCompleted
            End If
            Me.InvokeAsync("test11", New Object(-1) {}, Me.test11OperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises test11Completed with the forwarded results.
        ''' </summary>
        Private Sub Ontest11OperationCompleted(ByVal arg As Object)
            If (Not (Me.test11CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent test11Completed(Me, New test11CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends the AuthHeaderValue header along with CompanyID and UserName.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/setDNDSMSService", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setDNDSMSService(ByVal CompanyID As Double, ByVal UserName As String) As Boolean
            Dim results() As Object = Me.Invoke("setDNDSMSService", New Object() {CompanyID, UserName})
            ' CType of Nothing to Boolean gives False, so the caller cannot tell a missing value
            ' from an explicit False.
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub setDNDSMSServiceAsync(ByVal CompanyID As Double, ByVal UserName As String)
            Me.setDNDSMSServiceAsync(CompanyID, UserName, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the call asynchronously after making sure the completion delegate field is
        ''' filled.
        ''' </summary>
        Public Overloads Sub setDNDSMSServiceAsync(ByVal CompanyID As Double, ByVal UserName As String, ByVal userState As Object)
            If (Me.setDNDSMSServiceOperationCompleted Is Nothing) Then
                Me.setDNDSMSServiceOperationCompleted = AddressOf Me.OnsetDNDSMSServiceCompleted
            End If
            Me.InvokeAsync("setDNDSMSService", New Object() {CompanyID, UserName}, Me.setDNDSMSServiceOperationCompleted, userState)
        End Sub

    End Class

End Namespace
