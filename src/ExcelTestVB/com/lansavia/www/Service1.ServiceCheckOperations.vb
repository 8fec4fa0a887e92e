' Wraps remote SOAP operations as methods of the Service1 client proxy. Each synchronous method
' packs its arguments into an object array in declaration order and passes it, with the operation
' name, to the inherited Invoke. It then casts the first element of the returned array to the
' declared result type. Every operation except ActivateFinSysLic also has a pair of Async
' overloads that start the same call through InvokeAsync and report back through a private
' handler, which raises the matching Completed event. Completion delegates are cached in
' per-operation fields on first use, and the value held in AuthHeaderValue travels as a SOAP
' header with every request.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www
    
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' This is a document/literal wrapped binding: the parameters become child elements of one
        ''' wrapper element named after the operation. The parameter name Key is therefore the
        ''' element name on the wire, and renaming it changes the message. The header attribute
        ''' makes the protocol read the member named AuthHeaderValue and send it as a SOAP header
        ''' with this request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckSrvGen", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
        Public Function CheckSrvGen(ByVal Key As String) As String
            ' Invoke finds this method's serialization metadata by the name string, so the string
            ' must stay equal to the function's own name. The call blocks until the response
            ' arrives, and it throws if the service returns a SOAP fault or the transport fails.
            Dim results() As Object = Me.Invoke("CheckSrvGen", New Object() {Key})
            ' Index 0 of the result array holds the operation's return value. CType to String is a
            ' plain reference cast, so a nil result stays Nothing rather than becoming an empty
            ' string.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' This overload passes Nothing as the state, so a CheckSrvGenCompleted handler cannot tell
        ''' several concurrent calls apart by UserState.
        ''' </summary>
        Public Overloads Sub CheckSrvGenAsync(ByVal Key As String)
            Me.CheckSrvGenAsync(Key, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is carried unchanged to the completed event's UserState, which lets a caller
        ''' match each result to its call. It is also the key that the inherited CancelAsync takes
        ''' to cancel this particular call.
        ''' </summary>
        Public Overloads Sub CheckSrvGenAsync(ByVal Key As String, ByVal userState As Object)
            ' The completion delegate is created lazily on the first async call and then reused,
            ' so every CheckSrvGenAsync call on this proxy instance shares one callback.
            If (Me.CheckSrvGenOperationCompleted Is Nothing) Then
                Me.CheckSrvGenOperationCompleted = AddressOf Me.OnCheckSrvGenOperationCompleted
            End If
            ' InvokeAsync returns at once. When the response or an error arrives, the cached
            ' callback is posted to the synchronization context that was current when this method
            ' ran, so a UI caller gets its event on the UI thread.
            Me.InvokeAsync("CheckSrvGen", New Object() {Key}, Me.CheckSrvGenOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each finished CheckSrvGenAsync call, whether it succeeded, failed or was
        ''' cancelled. The base class passes an InvokeCompletedEventArgs as arg, which is why the
        ''' direct cast is used.
        ''' </summary>
        Private Sub OnCheckSrvGenOperationCompleted(ByVal arg As Object)
            ' CheckSrvGenCompletedEvent is the backing field that Visual Basic generates for the
            ' CheckSrvGenCompleted event. Testing it skips building event arguments when nobody
            ' has subscribed, and a result that arrives with no handler attached is dropped.
            If (Not (Me.CheckSrvGenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the typed event
                ' arguments. Handlers should test Error and Cancelled before reading the result.
                RaiseEvent CheckSrvGenCompleted(Me, New CheckSrvGenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped literal binding as the other operations; the attributes appear in the other
        ''' order, which has no effect. The string array str is serialized as one str element
        ''' containing a sequence of string elements, and TemplateId as an integer element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMsgDetailNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMsgDetailNew(ByVal str() As String, ByVal TemplateId As Integer) As Boolean
            ' The order {str, TemplateId} must follow the parameter order, because Invoke pairs
            ' array positions with the parameters recorded for this method.
            Dim results() As Object = Me.Invoke("GetMsgDetailNew", New Object() {str, TemplateId})
            ' The Boolean result comes back boxed in index 0, and CType unboxes it.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Stateless overload: results from several such calls can be told apart only by order of
        ''' arrival, not by UserState.
        ''' </summary>
        Public Overloads Sub GetMsgDetailNewAsync(ByVal str() As String, ByVal TemplateId As Integer)
            Me.GetMsgDetailNewAsync(str, TemplateId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback field is set once, then InvokeAsync starts the call with both arguments and
        ''' the caller's state.
        ''' </summary>
        Public Overloads Sub GetMsgDetailNewAsync(ByVal str() As String, ByVal TemplateId As Integer, ByVal userState As Object)
            If (Me.GetMsgDetailNewOperationCompleted Is Nothing) Then
                Me.GetMsgDetailNewOperationCompleted = AddressOf Me.OnGetMsgDetailNewOperationCompleted
            End If
            Me.InvokeAsync("GetMsgDetailNew", New Object() {str, TemplateId}, Me.GetMsgDetailNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMsgDetailNewOperationCompleted(ByVal arg As Object)
            ' Without a subscriber to GetMsgDetailNewCompleted the finished call is silently
            ' discarded, including any error it carried.
            If (Not (Me.GetMsgDetailNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMsgDetailNewCompleted(Me, New GetMsgDetailNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetMsgDetail takes only the string array, while GetMsgDetailNew adds TemplateId. They
        ''' are separate operations with separate SOAP actions, and the service alone decides how
        ''' each treats str.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMsgDetail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMsgDetail(ByVal str() As String) As Boolean
            ' The single-element array still wraps str as one argument, so the whole string array
            ' is sent as one parameter, not spread across several.
            Dim results() As Object = Me.Invoke("GetMsgDetail", New Object() {str})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub GetMsgDetailAsync(ByVal str() As String)
            Me.GetMsgDetailAsync(str, Nothing)
        End Sub
        
        ''' <summary>
        ''' An array argument and userState go through the same lazy-callback path as the other
        ''' operations.
        ''' </summary>
        Public Overloads Sub GetMsgDetailAsync(ByVal str() As String, ByVal userState As Object)
            If (Me.GetMsgDetailOperationCompleted Is Nothing) Then
                Me.GetMsgDetailOperationCompleted = AddressOf Me.OnGetMsgDetailOperationCompleted
            End If
            Me.InvokeAsync("GetMsgDetail", New Object() {str}, Me.GetMsgDetailOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMsgDetailOperationCompleted(ByVal arg As Object)
            ' Checking the backing field rather than relying only on RaiseEvent avoids building a
            ' GetMsgDetailCompletedEventArgs that no one would receive.
            If (Not (Me.GetMsgDetailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMsgDetailCompleted(Me, New GetMsgDetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetVerDetail sends a single string rather than an array, though its wire element is
        ''' still named str.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetVerDetail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVerDetail(ByVal str As String) As Boolean
            ' A one-string argument array; passing Nothing here sends the str element as nil or
            ' omits it, whichever the serializer chooses for a null string.
            Dim results() As Object = Me.Invoke("GetVerDetail", New Object() {str})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub GetVerDetailAsync(ByVal str As String)
            Me.GetVerDetailAsync(str, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState must be unique among this proxy's pending calls if callers intend to cancel or
        ''' match them individually.
        ''' </summary>
        Public Overloads Sub GetVerDetailAsync(ByVal str As String, ByVal userState As Object)
            If (Me.GetVerDetailOperationCompleted Is Nothing) Then
                Me.GetVerDetailOperationCompleted = AddressOf Me.OnGetVerDetailOperationCompleted
            End If
            Me.InvokeAsync("GetVerDetail", New Object() {str}, Me.GetVerDetailOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVerDetailOperationCompleted(ByVal arg As Object)
            ' The handler fires for cancelled calls too, so GetVerDetailCompleted subscribers see
            ' Cancelled set instead of a result.
            If (Not (Me.GetVerDetailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVerDetailCompleted(Me, New GetVerDetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetPayDetail and GetPayDetailWeb have identical signatures and differ only in the
        ''' operation name and SOAP action, so swapping the name strings would silently call the
        ''' other operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPayDetail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPayDetail(ByVal str As String) As Boolean
            ' The "GetPayDetail" string here and in GetPayDetailAsync must name the same operation
            ' that the attribute above describes.
            Dim results() As Object = Me.Invoke("GetPayDetail", New Object() {str})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub GetPayDetailAsync(ByVal str As String)
            Me.GetPayDetailAsync(str, Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares the lazy delegate pattern; the field GetPayDetailOperationCompleted is separate
        ''' from the one used by GetPayDetailWeb.
        ''' </summary>
        Public Overloads Sub GetPayDetailAsync(ByVal str As String, ByVal userState As Object)
            If (Me.GetPayDetailOperationCompleted Is Nothing) Then
                Me.GetPayDetailOperationCompleted = AddressOf Me.OnGetPayDetailOperationCompleted
            End If
            Me.InvokeAsync("GetPayDetail", New Object() {str}, Me.GetPayDetailOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPayDetailOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPayDetailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetPayDetailCompleted(Me, New GetPayDetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same single-string, Boolean-returning shape as GetPayDetail, but bound to its own SOAP
        ''' action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPayDetailWeb", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPayDetailWeb(ByVal str As String) As Boolean
            Dim results() As Object = Me.Invoke("GetPayDetailWeb", New Object() {str})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub GetPayDetailWebAsync(ByVal str As String)
            Me.GetPayDetailWebAsync(str, Nothing)
        End Sub
        
        ''' <summary>
        ''' Its completion path runs through GetPayDetailWebOperationCompleted and
        ''' GetPayDetailWebCompleted only, so handlers attached to GetPayDetailCompleted never see
        ''' these results.
        ''' </summary>
        Public Overloads Sub GetPayDetailWebAsync(ByVal str As String, ByVal userState As Object)
            If (Me.GetPayDetailWebOperationCompleted Is Nothing) Then
                Me.GetPayDetailWebOperationCompleted = AddressOf Me.OnGetPayDetailWebOperationCompleted
            End If
            Me.InvokeAsync("GetPayDetailWeb", New Object() {str}, Me.GetPayDetailWebOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPayDetailWebOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPayDetailWebCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetPayDetailWebCompleted(Me, New GetPayDetailWebCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The byte arrays in both the str parameter and the return value are marked base64Binary,
        ''' so they travel as base64 text inside their elements and are decoded back into Byte() on
        ''' return. PrintDate is a plain string, and nothing here parses or checks its format.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSig_Byte", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
        Public Function GetSig_Byte(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal str() As Byte, ByVal PrintDate As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' str and PrintDate go out in that order and under those element names.
            Dim results() As Object = Me.Invoke("GetSig_Byte", New Object() {str, PrintDate})
            ' CType to Byte() is a reference cast. If the response element is nil, the result is
            ' Nothing, so callers should check it before reading Length.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetSig_ByteAsync(ByVal str() As Byte, ByVal PrintDate As String)
            Me.GetSig_ByteAsync(str, PrintDate, Nothing)
        End Sub
        
        ''' <summary>
        ''' The byte array goes into the argument array by reference, like any other object
        ''' argument.
        ''' </summary>
        Public Overloads Sub GetSig_ByteAsync(ByVal str() As Byte, ByVal PrintDate As String, ByVal userState As Object)
            If (Me.GetSig_ByteOperationCompleted Is Nothing) Then
                Me.GetSig_ByteOperationCompleted = AddressOf Me.OnGetSig_ByteOperationCompleted
            End If
            Me.InvokeAsync("GetSig_Byte", New Object() {str, PrintDate}, Me.GetSig_ByteOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSig_ByteOperationCompleted(ByVal arg As Object)
            ' Only subscribers to GetSig_ByteCompleted receive the decoded byte array, through the
            ' typed event arguments.
            If (Not (Me.GetSig_ByteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSig_ByteCompleted(Me, New GetSig_ByteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetSig takes str as a string where GetSig_Byte takes bytes; only its return value is
        ''' base64-encoded.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSig", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSig(ByVal str As String, ByVal PrintDate As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' PrintDate is forwarded untouched as the second argument.
            Dim results() As Object = Me.Invoke("GetSig", New Object() {str, PrintDate})
            ' The base64 response has already been decoded by the serializer, so this is the raw
            ' byte content.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetSigAsync(ByVal str As String, ByVal PrintDate As String)
            Me.GetSigAsync(str, PrintDate, Nothing)
        End Sub
        
        Public Overloads Sub GetSigAsync(ByVal str As String, ByVal PrintDate As String, ByVal userState As Object)
            If (Me.GetSigOperationCompleted Is Nothing) Then
                Me.GetSigOperationCompleted = AddressOf Me.OnGetSigOperationCompleted
            End If
            Me.InvokeAsync("GetSig", New Object() {str, PrintDate}, Me.GetSigOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSigOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSigCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSigCompleted(Me, New GetSigCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetSigFromByte has the same parameter and return types as GetSig_Byte, but its array
        ''' parameter is named byt, and that name is also its element name on the wire. The two
        ''' operations are therefore not interchangeable even though their signatures match.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSigFromByte", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSigFromByte(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal byt() As Byte, ByVal PrintDate As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The array position of byt must stay first to line up with the declared parameters.
            Dim results() As Object = Me.Invoke("GetSigFromByte", New Object() {byt, PrintDate})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetSigFromByteAsync(ByVal byt() As Byte, ByVal PrintDate As String)
            Me.GetSigFromByteAsync(byt, PrintDate, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses its own cached callback field, GetSigFromByteOperationCompleted, so its results
        ''' never reach GetSig_Byte handlers.
        ''' </summary>
        Public Overloads Sub GetSigFromByteAsync(ByVal byt() As Byte, ByVal PrintDate As String, ByVal userState As Object)
            If (Me.GetSigFromByteOperationCompleted Is Nothing) Then
                Me.GetSigFromByteOperationCompleted = AddressOf Me.OnGetSigFromByteOperationCompleted
            End If
            Me.InvokeAsync("GetSigFromByte", New Object() {byt, PrintDate}, Me.GetSigFromByteOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSigFromByteOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSigFromByteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSigFromByteCompleted(Me, New GetSigFromByteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetCusID has the same shape as CheckSrvGen: one string Key in, one string out, with its
        ''' own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCusID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
        Public Function GetCusID(ByVal Key As String) As String
            ' The Key value is sent as-is.
            Dim results() As Object = Me.Invoke("GetCusID", New Object() {Key})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetCusIDAsync(ByVal Key As String)
            Me.GetCusIDAsync(Key, Nothing)
        End Sub
        
        ''' <summary>
        ''' Results arrive through GetCusIDCompleted with the caller's userState attached.
        ''' </summary>
        Public Overloads Sub GetCusIDAsync(ByVal Key As String, ByVal userState As Object)
            If (Me.GetCusIDOperationCompleted Is Nothing) Then
                Me.GetCusIDOperationCompleted = AddressOf Me.OnGetCusIDOperationCompleted
            End If
            Me.InvokeAsync("GetCusID", New Object() {Key}, Me.GetCusIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCusIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCusIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCusIDCompleted(Me, New GetCusIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Five parameters are sent in declaration order; DSCType and productid are integers and
        ''' the rest are strings, and each name becomes an element name in the wrapped request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateSapb1Lic", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateSapb1Lic(ByVal ComName As String, ByVal DSCType As Integer, ByVal AUName As String, ByVal AUPAN As String, ByVal productid As Integer) As Boolean
            ' The array boxes the two Integer values. A value placed in the wrong position is
            ' serialized under the wrong element, or fails if its type does not match that
            ' parameter.
            Dim results() As Object = Me.Invoke("ActivateSapb1Lic", New Object() {ComName, DSCType, AUName, AUPAN, productid})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ActivateSapb1LicAsync(ByVal ComName As String, ByVal DSCType As Integer, ByVal AUName As String, ByVal AUPAN As String, ByVal productid As Integer)
            Me.ActivateSapb1LicAsync(ComName, DSCType, AUName, AUPAN, productid, Nothing)
        End Sub
        
        ''' <summary>
        ''' The six-argument overload adds only userState; the five service arguments are forwarded
        ''' in the same order.
        ''' </summary>
        Public Overloads Sub ActivateSapb1LicAsync(ByVal ComName As String, ByVal DSCType As Integer, ByVal AUName As String, ByVal AUPAN As String, ByVal productid As Integer, ByVal userState As Object)
            If (Me.ActivateSapb1LicOperationCompleted Is Nothing) Then
                Me.ActivateSapb1LicOperationCompleted = AddressOf Me.OnActivateSapb1LicOperationCompleted
            End If
            Me.InvokeAsync("ActivateSapb1Lic", New Object() {ComName, DSCType, AUName, AUPAN, productid}, Me.ActivateSapb1LicOperationCompleted, userState)
        End Sub
        
        Private Sub OnActivateSapb1LicOperationCompleted(ByVal arg As Object)
            ' The Boolean outcome reaches callers only through ActivateSapb1LicCompleted; with no
            ' subscriber it is discarded.
            If (Not (Me.ActivateSapb1LicCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActivateSapb1LicCompleted(Me, New ActivateSapb1LicCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter here is spelled auPan, while ActivateSapb1Lic uses AUPAN. XML element
        ''' names are case-sensitive, so each spelling must match its own operation's contract.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckSapb1Lic", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckSapb1Lic(ByVal ComName As String, ByVal auPan As String, ByVal productid As Integer) As Boolean
            ' Three arguments go out in the order ComName, auPan, productid.
            Dim results() As Object = Me.Invoke("CheckSapb1Lic", New Object() {ComName, auPan, productid})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckSapb1LicAsync(ByVal ComName As String, ByVal auPan As String, ByVal productid As Integer)
            Me.CheckSapb1LicAsync(ComName, auPan, productid, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same lazy-callback and userState rules as the other Async overloads.
        ''' </summary>
        Public Overloads Sub CheckSapb1LicAsync(ByVal ComName As String, ByVal auPan As String, ByVal productid As Integer, ByVal userState As Object)
            If (Me.CheckSapb1LicOperationCompleted Is Nothing) Then
                Me.CheckSapb1LicOperationCompleted = AddressOf Me.OnCheckSapb1LicOperationCompleted
            End If
            Me.InvokeAsync("CheckSapb1Lic", New Object() {ComName, auPan, productid}, Me.CheckSapb1LicOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckSapb1LicOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckSapb1LicCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckSapb1LicCompleted(Me, New CheckSapb1LicCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CheckSapb1DSCStatus sends AuthName rather than AUName, so its request element differs
        ''' from the activation calls even where the value may be the same.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckSapb1DSCStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
        Public Function CheckSapb1DSCStatus(ByVal AuthName As String, ByVal DSCType As Integer, ByVal productid As Integer) As Boolean
            ' The two integers DSCType and productid follow AuthName, in declaration order.
            Dim results() As Object = Me.Invoke("CheckSapb1DSCStatus", New Object() {AuthName, DSCType, productid})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckSapb1DSCStatusAsync(ByVal AuthName As String, ByVal DSCType As Integer, ByVal productid As Integer)
            Me.CheckSapb1DSCStatusAsync(AuthName, DSCType, productid, Nothing)
        End Sub
        
        ''' <summary>
        ''' Concurrent calls share one cached callback and are told apart only by userState.
        ''' </summary>
        Public Overloads Sub CheckSapb1DSCStatusAsync(ByVal AuthName As String, ByVal DSCType As Integer, ByVal productid As Integer, ByVal userState As Object)
            If (Me.CheckSapb1DSCStatusOperationCompleted Is Nothing) Then
                Me.CheckSapb1DSCStatusOperationCompleted = AddressOf Me.OnCheckSapb1DSCStatusOperationCompleted
            End If
            Me.InvokeAsync("CheckSapb1DSCStatus", New Object() {AuthName, DSCType, productid}, Me.CheckSapb1DSCStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckSapb1DSCStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckSapb1DSCStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckSapb1DSCStatusCompleted(Me, New CheckSapb1DSCStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ActivateFinSysLic has the parameters of ActivateSapb1Lic minus productid. It is offered
        ''' only as a blocking call, so a caller on a UI thread waits until the response arrives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateFinSysLic", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")>  _
        Public Function ActivateFinSysLic(ByVal ComName As String, ByVal DSCType As Integer, ByVal AUName As String, ByVal AUPAN As String) As Boolean
            ' The four arguments are packed in declaration order, with DSCType boxed as an
            ' Integer.
            Dim results() As Object = Me.Invoke("ActivateFinSysLic", New Object() {ComName, DSCType, AUName, AUPAN})
            ' The Boolean reply is unboxed from index 0; a SOAP fault surfaces as an exception
            ' from Invoke before this line runs.
            Return CType(results(0),Boolean)
        End Function
        
    End Class
    
End Namespace
