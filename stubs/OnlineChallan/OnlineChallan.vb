' Stand-in for OnlineChallan, the client of the tax department's challan and CSI download pages, which is
' not to be had here (nor the pages): its captcha is a blank image, and nothing is downloaded.
Public Class OnlineChallan

    ''' <summary>The captcha image of the download page; message gets the page's complaint, if any.</summary>
    Public Function LoadCaptcha(ByRef message As String) As Image
        Return New Bitmap(120, 40)
    End Function

    ''' <summary>Downloads the CSI file of the period into the folder; False: nothing was downloaded.</summary>
    Public Function Downloadcsi(ByVal userId As String, ByVal folder As String, ByVal fromDate As String, ByVal toDate As String, ByVal captcha As String) As Boolean
        Return False
    End Function

    ''' <summary>Downloads the challan details of the period into the folder; False: nothing was downloaded.</summary>
    Public Function DownloadChallanDetails(ByVal userId As String, ByVal folder As String, ByVal fromDate As String, ByVal toDate As String, ByVal captcha As String) As Boolean
        Return False
    End Function
End Class
