' Stand-in for BrasatiaPostActivity, the tax portal's client library, which is not to be had here. Each
' PostActivity is one visit to the portal (the in-process stand-in TracesPortal.Portal); CallMethod runs
' one portal operation by name and fills the argument array as its callers read it.
Imports System.Data
Imports TracesPortal

Namespace BrasatiaPostActivity

    Public Class PostActivity
        Private ReadOnly visit As New Portal.Session()

        Public Sub New(reference As String, activity As String, portalAddress As String)
        End Sub

        ''' <summary>
        ''' getcaptchaimage: returns the image. clientuserlogin {user, password, TAN, captcha, message}:
        ''' returns True when logged in. GetCertificateInfo {year, table, message} and
        ''' GetSeqCertificateInfo {year, TAN, certificate no., table, message}: return True with the table.
        ''' </summary>
        Public Function CallMethod(name As String, ByRef args As Object()) As Object
            Dim message As String = ""
            Dim table As DataTable = Nothing
            Dim ok As Boolean
            Select Case name.ToLowerInvariant()
                Case "getcaptchaimage"
                    Return Portal.CaptchaImage(visit)
                Case "clientuserlogin"
                    ok = Portal.Login(visit, CStr(args(0)), CStr(args(1)), CStr(args(2)), CStr(args(3)), message)
                    args(4) = message
                Case "getcertificateinfo"
                    ok = Portal.CertificateList(visit, CStr(args(0)), table, message)
                    args(1) = table
                    args(2) = message
                Case "getseqcertificateinfo"
                    ok = Portal.CertificateDetail(visit, CStr(args(0)), CStr(args(1)), CStr(args(2)), table, message)
                    args(3) = table
                    args(4) = message
                Case Else
                    Throw New NotSupportedException(name)
            End Select
            Return ok
        End Function
    End Class
End Namespace
