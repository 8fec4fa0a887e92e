' Service1's completion delegates and event arguments, its header and data types, the local-address check,
' the CdkeyBlock completion handler and LogTdsDetail, which logs a TDS return (TdsModule).
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www

    Partial Public Class Service1

        ''' <summary>True for an address on this machine (localhost, port 1024 or above): such a service gets the user's credentials.</summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string give False before any Uri is built.
            If url Is Nothing OrElse url = "" Then Return False
            ' A relative path or malformed text makes New Uri throw UriFormatException, which is
            ' not caught here and reaches the caller.
            Dim wsUri As New Uri(url)
            ' Both conditions must hold. A localhost URL with port 8080 gives True. A localhost
            ' URL with no port uses the scheme default, 80 for http, so it gives False. A loopback
            ' address written as digits has a host other than localhost, so it also gives False.
            ' The host comparison ignores case, so LOCALHOST matches.
            Return wsUri.Port >= 1024 AndAlso String.Compare(wsUri.Host, "localhost", StringComparison.OrdinalIgnoreCase) = 0
        End Function

        ''' <summary>
        ''' This runs as the callback of the asynchronous CdkeyBlock call. arg must be the
        ''' InvokeCompletedEventArgs that SoapHttpClientProtocol passes to its callbacks, or the
        ''' cast throws InvalidCastException.
        ''' </summary>
        Private Sub OnCdkeyBlockOperationCompleted(ByVal arg As Object)
            ' CdkeyBlockCompletedEvent is the hidden field Visual Basic generates for the
            ' CdkeyBlockCompleted event. It is Nothing while no handler is attached, and the test
            ' skips building arguments in that case.
            If Me.CdkeyBlockCompletedEvent IsNot Nothing Then
                Dim invokeArgs As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
                ' Only the error, cancellation flag and user state are passed on, matching the
                ' three-argument constructor of CdkeyBlockCompletedEventArgs.
                RaiseEvent CdkeyBlockCompleted(Me, New CdkeyBlockCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>Logs one TDS return with the service; gives 1 when logged, and the service's complaint in errorMessage.</summary>
        <SoapHeader("AuthHeaderValue"),
         SoapDocumentMethod("http://tempuri.org/LogTdsDetail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function LogTdsDetail(ByVal tdsData As TDSData, ByRef errorMessage As String) As Integer
            ' Invoke sends a SOAP request carrying the method name and both arguments, including
            ' errorMessage's current value. The AuthHeaderValue member goes as the header named by
            ' the SoapHeader attribute. Invoke returns the method's return value first, followed
            ' by the ByRef parameters in order.
            Dim results() As Object = Me.Invoke("LogTdsDetail", New Object() {tdsData, errorMessage})
            ' The second result is copied back into the ByRef errorMessage. A fault from the
            ' service surfaces as a SoapException from Invoke, and then neither assignment runs.
            errorMessage = CType(results(1), String)
            ' CType unboxes the first result, which is the Integer return value.
            Return CType(results(0), Integer)
        End Function
    End Class

    ''' <summary>The user name and password sent in the header of the calls that carry one.</summary>
    <XmlType([Namespace]:="http://tempuri.org/"), XmlRoot([Namespace]:="http://tempuri.org/", IsNullable:=False)>
    Public Class AuthHeader
        Inherits SoapHeader
        ''' <summary>
        ''' XmlSerializer writes UserName and Password as child elements of the header in this
        ''' type's namespace. A field left as Nothing is omitted from the XML.
        ''' </summary>
        Public UserName As String
        Public Password As String
    End Class

    ''' <summary>One TDS return as LogTdsDetail sends it.</summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class TDSData
        ''' <summary>
        ''' XmlSerializer writes each public field as a child element named after the field, so
        ''' renaming a field changes the element the service receives. CDKey, name, tan and
        ''' tdsreturn go as text, quarter and year as integers, and rowcount as a double.
        ''' </summary>
        Public CDKey As String
        Public name As String
        Public quarter As Integer
        Public tan As String
        Public tdsreturn As String
        Public year As Integer
        Public rowcount As Double
    End Class

    ''' <summary>The service's data types as the calls send and return them; the program neither reads nor fills them.</summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class DomainDetails
    End Class

    ''' <summary>
    ''' Like DomainDetails, this class has no members. XmlSerializer creates an empty instance and
    ''' skips any child elements the response holds.
    ''' </summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class todo
    End Class

    ''' <summary>
    ''' SMSDetail has no fields either, so no SMS data from the service reaches the program through
    ''' it.
    ''' </summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class SMSDetail
    End Class

    ''' <summary>
    ''' ActData keeps only its XML type name and namespace, which the serializer uses to match the
    ''' type; its content is dropped.
    ''' </summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class ActData
    End Class

    ''' <summary>
    ''' BannerDetail is also empty. Only public fields or properties declared on a type are mapped
    ''' from the XML.
    ''' </summary>
    <XmlType([Namespace]:="http://tempuri.org/")>
    Public Class BannerDetail
    End Class

    ' One completion delegate per Service1 event.
    Public Delegate Sub getReportDateWiseCompletedEventHandler(ByVal sender As Object, ByVal e As getReportDateWiseCompletedEventArgs)
    ''' <summary>
    ''' Numbered twins such as getReportDateWise1 have their own delegate and their own arguments
    ''' type. A handler declared for one arguments class therefore cannot be attached to the other's
    ''' event.
    ''' </summary>
    Public Delegate Sub getReportDateWise1CompletedEventHandler(ByVal sender As Object, ByVal e As getReportDateWise1CompletedEventArgs)
    Public Delegate Sub getReportMobileNumberwiseCompletedEventHandler(ByVal sender As Object, ByVal e As getReportMobileNumberwiseCompletedEventArgs)
    Public Delegate Sub getReportMobileNumberwise1CompletedEventHandler(ByVal sender As Object, ByVal e As getReportMobileNumberwise1CompletedEventArgs)
    Public Delegate Sub getReportTextwiseCompletedEventHandler(ByVal sender As Object, ByVal e As getReportTextwiseCompletedEventArgs)
    Public Delegate Sub getReportTextwise1CompletedEventHandler(ByVal sender As Object, ByVal e As getReportTextwise1CompletedEventArgs)
    Public Delegate Sub getReportNameWiseCompletedEventHandler(ByVal sender As Object, ByVal e As getReportNameWiseCompletedEventArgs)
    Public Delegate Sub getReportNameWise1CompletedEventHandler(ByVal sender As Object, ByVal e As getReportNameWise1CompletedEventArgs)
    Public Delegate Sub IsValidUserCompletedEventHandler(ByVal sender As Object, ByVal e As IsValidUserCompletedEventArgs)
    Public Delegate Sub IsValidUserDVATCompletedEventHandler(ByVal sender As Object, ByVal e As IsValidUserDVATCompletedEventArgs)
    Public Delegate Sub NewIsValidUserCompletedEventHandler(ByVal sender As Object, ByVal e As NewIsValidUserCompletedEventArgs)
    Public Delegate Sub getEventCalanderCompletedEventHandler(ByVal sender As Object, ByVal e As getEventCalanderCompletedEventArgs)
    Public Delegate Sub getEventMasterCompletedEventHandler(ByVal sender As Object, ByVal e As getEventMasterCompletedEventArgs)
    Public Delegate Sub ActivateSMSServiceDealerCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateSMSServiceDealerCompletedEventArgs)
    Public Delegate Sub test11CompletedEventHandler(ByVal sender As Object, ByVal e As test11CompletedEventArgs)
    Public Delegate Sub setDNDSMSServiceCompletedEventHandler(ByVal sender As Object, ByVal e As setDNDSMSServiceCompletedEventArgs)
    Public Delegate Sub removeDNDSMSServiceCompletedEventHandler(ByVal sender As Object, ByVal e As removeDNDSMSServiceCompletedEventArgs)
    Public Delegate Sub getAllDNDActivatedCompanyCompletedEventHandler(ByVal sender As Object, ByVal e As getAllDNDActivatedCompanyCompletedEventArgs)
    Public Delegate Sub CheckLastRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As CheckLastRegistrationCompletedEventArgs)
    Public Delegate Sub CheckCDKeyCompletedEventHandler(ByVal sender As Object, ByVal e As CheckCDKeyCompletedEventArgs)
    Public Delegate Sub testSMSCompletedEventHandler(ByVal sender As Object, ByVal e As testSMSCompletedEventArgs)
    Public Delegate Sub getDomainDetailCompletedEventHandler(ByVal sender As Object, ByVal e As getDomainDetailCompletedEventArgs)
    Public Delegate Sub getManCompletedEventHandler(ByVal sender As Object, ByVal e As getManCompletedEventArgs)
    Public Delegate Sub getManNewCompletedEventHandler(ByVal sender As Object, ByVal e As getManNewCompletedEventArgs)
    Public Delegate Sub getSMSSenderNameCompletedEventHandler(ByVal sender As Object, ByVal e As getSMSSenderNameCompletedEventArgs)
    Public Delegate Sub setSMSSenderNameCompletedEventHandler(ByVal sender As Object, ByVal e As setSMSSenderNameCompletedEventArgs)
    Public Delegate Sub DeleteSMSSenderNameCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteSMSSenderNameCompletedEventArgs)
    Public Delegate Sub getPayrollActivationDateCompletedEventHandler(ByVal sender As Object, ByVal e As getPayrollActivationDateCompletedEventArgs)
    Public Delegate Sub getPayrollActiveModuleCompletedEventHandler(ByVal sender As Object, ByVal e As getPayrollActiveModuleCompletedEventArgs)
    Public Delegate Sub getHeaderByIDCompletedEventHandler(ByVal sender As Object, ByVal e As getHeaderByIDCompletedEventArgs)
    Public Delegate Sub getCustomerIDCompletedEventHandler(ByVal sender As Object, ByVal e As getCustomerIDCompletedEventArgs)
    Public Delegate Sub VerifyADPCompletedEventHandler(ByVal sender As Object, ByVal e As VerifyADPCompletedEventArgs)
    Public Delegate Sub GetGSTReturnDueDateCompletedEventHandler(ByVal sender As Object, ByVal e As GetGSTReturnDueDateCompletedEventArgs)
    Public Delegate Sub GetActiveYearCompletedEventHandler(ByVal sender As Object, ByVal e As GetActiveYearCompletedEventArgs)
    Public Delegate Sub ChangeCDKeyGSTCompletedEventHandler(ByVal sender As Object, ByVal e As ChangeCDKeyGSTCompletedEventArgs)
    Public Delegate Sub CalculateTaxCompletedEventHandler(ByVal sender As Object, ByVal e As CalculateTaxCompletedEventArgs)
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    Public Delegate Sub UploadBannerCompletedEventHandler(ByVal sender As Object, ByVal e As UploadBannerCompletedEventArgs)
    Public Delegate Sub GetBannerCompletedEventHandler(ByVal sender As Object, ByVal e As GetBannerCompletedEventArgs)
    Public Delegate Sub GetPublicIPCompletedEventHandler(ByVal sender As Object, ByVal e As GetPublicIPCompletedEventArgs)
    Public Delegate Sub GetMaildomaindetailCompletedEventHandler(ByVal sender As Object, ByVal e As GetMaildomaindetailCompletedEventArgs)
    ''' <summary>
    ''' OnCdkeyBlockOperationCompleted raises its event through this delegate, with arguments built
    ''' from the invoke result's error, cancellation flag and user state.
    ''' </summary>
    Public Delegate Sub CdkeyBlockCompletedEventHandler(ByVal sender As Object, ByVal e As CdkeyBlockCompletedEventArgs)
    ''' <summary>
    ''' This run of delegates takes plain AsyncCompletedEventArgs, so their handlers see only Error,
    ''' Cancelled and UserState. Calling RaiseExceptionIfNecessary rethrows a failure wrapped in
    ''' TargetInvocationException, or throws InvalidOperationException after a cancel.
    ''' </summary>
    Public Delegate Sub GetPublicPortCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub UpdatePublicIPCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub CHKSTCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub GetOGCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub CheckCDKeyGSTCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SendMailwithAttachmentCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub BindPatchProductMasterCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SendMailCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub UpdateSetupDownloadRequestCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SaveDetailExtCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SaveDetailCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    ''' <summary>
    ''' This delegate takes the base arguments, so a LogTdsDetail completion reported through it
    ''' carries neither the Integer result nor errorMessage.
    ''' </summary>
    Public Delegate Sub LogTdsDetailCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub CheckDCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    ''' <summary>
    ''' CreateSetupDownloadRequest and the checks that follow go back to arguments types of their
    ''' own rather than the plain base type.
    ''' </summary>
    Public Delegate Sub CreateSetupDownloadRequestCompletedEventHandler(ByVal sender As Object, ByVal e As CreateSetupDownloadRequestCompletedEventArgs)
    Public Delegate Sub CheckRequestCompletedEventHandler(ByVal sender As Object, ByVal e As CheckRequestCompletedEventArgs)
    Public Delegate Sub GetSrvDateCompletedEventHandler(ByVal sender As Object, ByVal e As GetSrvDateCompletedEventArgs)
    Public Delegate Sub GetnewsCompletedEventHandler(ByVal sender As Object, ByVal e As GetnewsCompletedEventArgs)
    Public Delegate Sub GetHashCompletedEventHandler(ByVal sender As Object, ByVal e As GetHashCompletedEventArgs)
    Public Delegate Sub CheckLicPeriodCompletedEventHandler(ByVal sender As Object, ByVal e As CheckLicPeriodCompletedEventArgs)
    Public Delegate Sub CheckModuleCompletedEventHandler(ByVal sender As Object, ByVal e As CheckModuleCompletedEventArgs)
    Public Delegate Sub CheckSrvNewCompletedEventHandler(ByVal sender As Object, ByVal e As CheckSrvNewCompletedEventArgs)
    Public Delegate Sub CheckvalidityForTDNewCompletedEventHandler(ByVal sender As Object, ByVal e As CheckvalidityForTDNewCompletedEventArgs)
    Public Delegate Sub CheckvalidityForTDCompletedEventHandler(ByVal sender As Object, ByVal e As CheckvalidityForTDCompletedEventArgs)
    Public Delegate Sub updatevalidityForTDCompletedEventHandler(ByVal sender As Object, ByVal e As updatevalidityForTDCompletedEventArgs)
    Public Delegate Sub updatevalidityForTDStatusCompletedEventHandler(ByVal sender As Object, ByVal e As updatevalidityForTDStatusCompletedEventArgs)
    Public Delegate Sub CheckvalidityCompletedEventHandler(ByVal sender As Object, ByVal e As CheckvalidityCompletedEventArgs)
    Public Delegate Sub CheckSrvCompletedEventHandler(ByVal sender As Object, ByVal e As CheckSrvCompletedEventArgs)
    Public Delegate Sub CheckSrvGenCompletedEventHandler(ByVal sender As Object, ByVal e As CheckSrvGenCompletedEventArgs)
    Public Delegate Sub GetMsgDetailNewCompletedEventHandler(ByVal sender As Object, ByVal e As GetMsgDetailNewCompletedEventArgs)
    Public Delegate Sub GetMsgDetailCompletedEventHandler(ByVal sender As Object, ByVal e As GetMsgDetailCompletedEventArgs)
    Public Delegate Sub GetVerDetailCompletedEventHandler(ByVal sender As Object, ByVal e As GetVerDetailCompletedEventArgs)
    Public Delegate Sub GetPayDetailCompletedEventHandler(ByVal sender As Object, ByVal e As GetPayDetailCompletedEventArgs)
    Public Delegate Sub GetPayDetailWebCompletedEventHandler(ByVal sender As Object, ByVal e As GetPayDetailWebCompletedEventArgs)
    Public Delegate Sub GetSig_ByteCompletedEventHandler(ByVal sender As Object, ByVal e As GetSig_ByteCompletedEventArgs)
    Public Delegate Sub GetSigCompletedEventHandler(ByVal sender As Object, ByVal e As GetSigCompletedEventArgs)
    Public Delegate Sub GetSigFromByteCompletedEventHandler(ByVal sender As Object, ByVal e As GetSigFromByteCompletedEventArgs)
    Public Delegate Sub GetCusIDCompletedEventHandler(ByVal sender As Object, ByVal e As GetCusIDCompletedEventArgs)
    Public Delegate Sub ActivateSapb1LicCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateSapb1LicCompletedEventArgs)
    Public Delegate Sub CheckSapb1LicCompletedEventHandler(ByVal sender As Object, ByVal e As CheckSapb1LicCompletedEventArgs)
    Public Delegate Sub CheckSapb1DSCStatusCompletedEventHandler(ByVal sender As Object, ByVal e As CheckSapb1DSCStatusCompletedEventArgs)
    Public Delegate Sub ActivateFinSysLicCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateFinSysLicCompletedEventArgs)
    Public Delegate Sub CheckFinSysDSCStatusCompletedEventHandler(ByVal sender As Object, ByVal e As CheckFinSysDSCStatusCompletedEventArgs)
    Public Delegate Sub CheckFinSysLicCompletedEventHandler(ByVal sender As Object, ByVal e As CheckFinSysLicCompletedEventArgs)
    Public Delegate Sub GetServerCompletedEventHandler(ByVal sender As Object, ByVal e As GetServerCompletedEventArgs)
    ''' <summary>
    ''' The mail completions use the plain base arguments, so a handler learns only whether the call
    ''' failed or was cancelled.
    ''' </summary>
    Public Delegate Sub SendAllMailCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SendAllMail_WithTableCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub AddAllMailsCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub getClientCompletedEventHandler(ByVal sender As Object, ByVal e As getClientCompletedEventArgs)
    Public Delegate Sub InsertbVATFeedBackCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub InsertDemoFeedbackCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub getBalanceSMSCompletedEventHandler(ByVal sender As Object, ByVal e As getBalanceSMSCompletedEventArgs)
    Public Delegate Sub newgetBalanceSMSCompletedEventHandler(ByVal sender As Object, ByVal e As newgetBalanceSMSCompletedEventArgs)
    ''' <summary>
    ''' The bulk SMS, sender ID and pending SMS completions likewise carry nothing beyond error,
    ''' cancellation flag and user state.
    ''' </summary>
    Public Delegate Sub SendBulkSMSWithoutDeleteCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SendBulkSMSWithoutDeletenewCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub ActivateSenderIDCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SendBulkSMSCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SendPendingSMSNewCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub SendPendingSMSCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub GetPendingSMSCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    Public Delegate Sub newGetPendingSMSCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    ''' <summary>
    ''' UpdateSMSCredit is the last delegate here with its own arguments class; that class's
    ''' constructor forwards to the base like the others.
    ''' </summary>
    Public Delegate Sub UpdateSMSCreditCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateSMSCreditCompletedEventArgs)

    ''' <summary>
    ''' These are the arguments of getReportDateWiseCompletedEventHandler. Everything a handler can
    ''' read from them comes from AsyncCompletedEventArgs.
    ''' </summary>
    Public Class getReportDateWiseCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly can build these arguments;
        ''' handlers elsewhere receive them but cannot create them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor stores exception as Error, cancelled as Cancelled and userState
            ' as UserState. UserState is the token given when the call started, and it lets a
            ' handler tell apart several calls in flight.
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' This class is for getReportDateWise1CompletedEventHandler. It has the same shape as the
    ''' unnumbered class but is a distinct type, so the two cannot stand in for each other.
    ''' </summary>
    Public Class getReportDateWise1CompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These arguments are passed to getReportMobileNumberwiseCompletedEventHandler when that call
    ''' ends.
    ''' </summary>
    Public Class getReportMobileNumberwiseCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the DeleteSMSSenderName completion arguments. A failed delete shows up as a
    ''' non-Nothing Error rather than as an exception at the handler.
    ''' </summary>
    Public Class DeleteSMSSenderNameCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the payroll activation date completion arguments; Error is Nothing when the call
    ''' succeeded.
    ''' </summary>
    Public Class getPayrollActivationDateCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the payroll active module completion arguments; Cancelled is True only when the
    ''' call was cancelled before it finished.
    ''' </summary>
    Public Class getPayrollActiveModuleCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These arguments are handed to getHeaderByIDCompletedEventHandler.
    ''' </summary>
    Public Class getHeaderByIDCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The getCustomerID completion has a class separate from GetCusID's further down, although
    ''' both carry the same base data.
    ''' </summary>
    Public Class getCustomerIDCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the VerifyADP completion arguments.
    ''' </summary>
    Public Class VerifyADPCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Like the rest, the GetGSTReturnDueDate arguments derive from AsyncCompletedEventArgs, so
    ''' generic code can accept the base type.
    ''' </summary>
    Public Class GetGSTReturnDueDateCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the GetActiveYear completion arguments.
    ''' </summary>
    Public Class GetActiveYearCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The ChangeCDKeyGST completion has its own class, even though the CheckCDKeyGST delegate uses
    ''' the plain base type.
    ''' </summary>
    Public Class ChangeCDKeyGSTCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the CalculateTax completion arguments; a handler reads failure from Error.
    ''' </summary>
    Public Class CalculateTaxCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The HelloWorld arguments have the same base members as every other class here.
    ''' </summary>
    Public Class HelloWorldCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The UploadBanner and GetBanner completions each have their own arguments class.
    ''' </summary>
    Public Class UploadBannerCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the GetBanner completion arguments.
    ''' </summary>
    Public Class GetBannerCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' GetPublicIP has its own arguments class, while the GetPublicPort and UpdatePublicIP
    ''' delegates take the base type.
    ''' </summary>
    Public Class GetPublicIPCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the GetMaildomaindetail completion arguments.
    ''' </summary>
    Public Class GetMaildomaindetailCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The CdkeyBlock arguments are built only by OnCdkeyBlockOperationCompleted.
    ''' </summary>
    Public Class CdkeyBlockCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        ''' <summary>
        ''' Unlike the neighbouring classes, this constructor takes no results array, matching the
        ''' three values OnCdkeyBlockOperationCompleted passes.
        ''' </summary>
        Friend Sub New(ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the CreateSetupDownloadRequest completion arguments; UpdateSetupDownloadRequest
    ''' uses the base type instead.
    ''' </summary>
    Public Class CreateSetupDownloadRequestCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the CheckRequest completion arguments.
    ''' </summary>
    Public Class CheckRequestCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the GetSrvDate completion arguments.
    ''' </summary>
    Public Class GetSrvDateCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the Getnews completion arguments.
    ''' </summary>
    Public Class GetnewsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the GetHash completion arguments.
    ''' </summary>
    Public Class GetHashCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the CheckLicPeriod completion arguments.
    ''' </summary>
    Public Class CheckLicPeriodCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the CheckModule completion arguments.
    ''' </summary>
    Public Class CheckModuleCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' CheckSrvNew, CheckSrv and CheckSrvGen each have a separate arguments type.
    ''' </summary>
    Public Class CheckSrvNewCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' CheckvalidityForTDNew and CheckvalidityForTD are distinct types with the same members.
    ''' </summary>
    Public Class CheckvalidityForTDNewCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class CheckvalidityForTDCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The updatevalidityForTD and updatevalidityForTDStatus completions also use separate classes.
    ''' </summary>
    Public Class updatevalidityForTDCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class updatevalidityForTDStatusCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the Checkvalidity completion arguments, apart from the ForTD variants above.
    ''' </summary>
    Public Class CheckvalidityCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class CheckSrvCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class CheckSrvGenCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' GetMsgDetailNew and GetMsgDetail each get their own class.
    ''' </summary>
    Public Class GetMsgDetailNewCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class GetMsgDetailCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the GetVerDetail completion arguments.
    ''' </summary>
    Public Class GetVerDetailCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' GetPayDetail and GetPayDetailWeb are separate types with identical base members.
    ''' </summary>
    Public Class GetPayDetailCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class GetPayDetailWebCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' GetSig_Byte, GetSig and GetSigFromByte each have their own arguments class.
    ''' </summary>
    Public Class GetSig_ByteCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class GetSigCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class GetSigFromByteCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the GetCusID completion arguments, a type distinct from getCustomerID's.
    ''' </summary>
    Public Class GetCusIDCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The Sapb1 licence and DSC status completions have three classes of the same form.
    ''' </summary>
    Public Class ActivateSapb1LicCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class CheckSapb1LicCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class CheckSapb1DSCStatusCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The FinSys licence and DSC status completions mirror the Sapb1 set with their own types.
    ''' </summary>
    Public Class ActivateFinSysLicCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class CheckFinSysDSCStatusCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class CheckFinSysLicCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the GetServer completion arguments.
    ''' </summary>
    Public Class GetServerCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the getClient completion arguments.
    ''' </summary>
    Public Class getClientCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' getBalanceSMS and newgetBalanceSMS each have a class, although both carry only the base
    ''' members.
    ''' </summary>
    Public Class getBalanceSMSCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class newgetBalanceSMSCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' These are the UpdateSMSCredit completion arguments, the last class in this namespace.
    ''' </summary>
    Public Class UpdateSMSCreditCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' As in every class here, only the error, cancellation flag and user state reach the
            ' base.
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

End Namespace
