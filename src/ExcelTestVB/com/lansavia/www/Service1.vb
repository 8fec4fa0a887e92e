' Option Strict Off permits late binding and implicit narrowing conversions throughout this file.
' The class is a client-side proxy for a SOAP web service: it derives from SoapHttpClientProtocol,
' takes its endpoint from application settings, and keeps one SendOrPostCallback field per remote
' operation alongside a single authentication header value. The constructor, the shadowed Url
' property and the shadowed UseDefaultCredentials property share the private flag
' useDefaultCredentialsSetExplicitly. That flag records whether default credentials were chosen by
' the caller or only switched on because the endpoint is a local file system address. It lets a
' later move to a non-local Url undo the implicit choice while leaving an explicit one intact.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ExcelTestVB.com.lansavia.www
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each ...OperationCompleted field has type SendOrPostCallback, the delegate a
        ''' SynchronizationContext uses to post work, and is named after one remote operation; this
        ''' one belongs to UpdateSMSCredit, whose completion event is declared at the end of the
        ''' class.
        ''' </summary>
        Private UpdateSMSCreditOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getReportDateWiseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getReportDateWise1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getReportMobileNumberwiseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getReportMobileNumberwise1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getReportTextwiseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getReportTextwise1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getReportNameWiseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getReportNameWise1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsValidUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsValidUserDVATOperationCompleted As System.Threading.SendOrPostCallback
        
        Private NewIsValidUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getEventCalanderOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getEventMasterOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backing store for AuthHeaderValue; it starts as Nothing and, in this class, changes only
        ''' through that property's setter.
        ''' </summary>
        Private AuthHeaderValueField As AuthHeader
        
        Private ActivateSMSServiceDealerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private test11OperationCompleted As System.Threading.SendOrPostCallback
        
        Private setDNDSMSServiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private removeDNDSMSServiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAllDNDActivatedCompanyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckLastRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckCDKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private testSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getDomainDetailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getManOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getManNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getSMSSenderNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private setSMSSenderNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteSMSSenderNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getPayrollActivationDateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getPayrollActiveModuleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getHeaderByIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCustomerIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VerifyADPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGSTReturnDueDateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetActiveYearOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ChangeCDKeyGSTOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CalculateTaxOperationCompleted As System.Threading.SendOrPostCallback
        
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadBannerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBannerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPublicIPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMaildomaindetailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CdkeyBlockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPublicPortOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdatePublicIPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CHKSTOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOGOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckCDKeyGSTOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendMailwithAttachmentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BindPatchProductMasterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendMailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateSetupDownloadRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveDetailExtOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SaveDetailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogTdsDetailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateSetupDownloadRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSrvDateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetnewsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHashOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckLicPeriodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckModuleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckSrvNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckvalidityForTDNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckvalidityForTDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private updatevalidityForTDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private updatevalidityForTDStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckvalidityOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckSrvOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckSrvGenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMsgDetailNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMsgDetailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVerDetailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPayDetailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPayDetailWebOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSig_ByteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSigOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSigFromByteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCusIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActivateSapb1LicOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckSapb1LicOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckSapb1DSCStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActivateFinSysLicOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckFinSysDSCStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckFinSysLicOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendAllMailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendAllMail_WithTableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AddAllMailsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getClientOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertbVATFeedBackOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertDemoFeedbackOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getBalanceSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private newgetBalanceSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendBulkSMSWithoutDeleteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendBulkSMSWithoutDeletenewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActivateSenderIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendBulkSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendPendingSMSNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendPendingSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPendingSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private newGetPendingSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor switched on default credentials because the endpoint is
        ''' local. Every assignment through the shadowed UseDefaultCredentials setter makes it True,
        ''' and the constructor also sets it True for a non-local endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter below rather than the base
            ' property directly, so the credential check there applies to the initial endpoint as
            ' well.
            Me.Url = Global.My.MySettings.Default.Web_e_TDSRegularExcel_com_lansavia_www_Service1
            ' For a local file system address, the process's default credentials are turned on
            ' automatically rather than by the caller.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must follow the assignment above: Me.UseDefaultCredentials goes through the
                ' shadowed setter, which sets the flag to True, so resetting it here marks the
                ' credentials as implicit. Without this line, a later change of Url to a remote
                ' address would leave default credentials on.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the base default is kept and treated as explicit.
                ' Because nothing in this class sets the flag back to False, the Url setter never
                ' alters credentials for a client constructed with a remote endpoint.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Stores and returns whatever header value the caller assigns, Nothing included, with no
        ''' validation.
        ''' </summary>
        Public Property AuthHeaderValue() As AuthHeader
            Get
                Return Me.AuthHeaderValueField
            End Get
            Set
                Me.AuthHeaderValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base Url so every assignment, including the one in the constructor, passes
        ''' through the credential check; reading simply returns the base value.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current address is local, default
                ' credentials were only switched on implicitly, and the new address is not local.
                ' Example: built with a local Url, the proxy has UseDefaultCredentials True and
                ' the flag False; assigning a remote Url then turns default credentials off.
                ' Assigning another local Url, or assigning any Url after the caller has set
                ' UseDefaultCredentials, leaves them unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' MyBase is used so the flag stays False; going through the shadowed setter
                    ' would mark this automatic change as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The check above reads MyBase.Url before this assignment, so it compares the old
                ' address with the new one.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any caller assignment, True or False, is recorded as
        ''' explicit and survives later Url changes.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The value goes to the base property first, and the flag is set afterwards.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers must match the UpdateSMSCreditCompletedEventHandler delegate to subscribe; the
        ''' event shares its operation name with the UpdateSMSCreditOperationCompleted field above.
        ''' </summary>
        Public Event UpdateSMSCreditCompleted As UpdateSMSCreditCompletedEventHandler
        
    End Class
    
End Namespace
