' Stand-in for WebtelDownload.Ext.Protocols.ProxyLAN (the download library's proxy setting), which is not to
' be had here: it sets or resets the proxy of the process's web requests.
Imports System.Net

Namespace WebtelDownload.Ext.Protocols

    Public Class ProxyLAN

        Public Sub setProxy(ByVal host As String, ByVal port As Integer, ByVal userName As String, ByVal password As String)
            Dim proxy As New WebProxy(host, port)
            If userName <> "" Then proxy.Credentials = New NetworkCredential(userName, password)
            WebRequest.DefaultWebProxy = proxy
        End Sub

        Public Sub ResetProxy()
            WebRequest.DefaultWebProxy = WebRequest.GetSystemWebProxy()
        End Sub
    End Class
End Namespace
