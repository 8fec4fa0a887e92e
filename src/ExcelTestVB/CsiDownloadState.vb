''' <summary>The CSI download's state.</summary>
Partial Public Module ModGlobal

    ''' <summary>The user signed in: the one user id (RegCheck.GetUserID).</summary>
    Public ReadOnly Property Guser As String
        Get
            Return ExcelTestVB.RegCheck.GetUserID()
        End Get
    End Property

    ''' <summary>The first day of the period to download: the download's one from-date (CertificateDownload.fromDate).</summary>
    Public Property fromdate As Date
        Get
            Return ExcelTestVB.CertificateDownload.fromDate
        End Get
        Set(ByVal value As Date)
            ExcelTestVB.CertificateDownload.fromDate = value
        End Set
    End Property

    Public noofmonth As Integer
    ''' <summary>Set when the download left its file behind.</summary>
    Public Isfileexists As Boolean

    ''' <summary>The folder downloads go to (CommonClass.DownPath).</summary>
    Public ReadOnly Property gOutputPath As String
        Get
            Return ExcelTestVB.CommonClass.DownPath
        End Get
    End Property

    ''' <summary>The date (day and month) each challan period starts or ends on, put before its year; empty unless set.</summary>
    Public Teston0th As String = ""
    Public Teston1th As String = ""
    Public Teston1Q As String = ""
    Public Teston2q As String = ""
    Public Teston1st As String = ""
    Public ToStartDate As String = ""

    ''' <summary>The visit to the portal the CSI download runs on.</summary>
    Public WebActivity As BrasatiaPostActivity.PostActivity

    ''' <summary>The application's name (CertificateDownload.ApplicationName).</summary>
    Public ReadOnly Property gAppName As String
        Get
            Return ExcelTestVB.CertificateDownload.ApplicationName
        End Get
    End Property

    Public ReadOnly Property exeversion As String
        Get
            Return My.Application.Info.Version.ToString()
        End Get
    End Property
End Module

''' <summary>The CSI download form's helpers.</summary>
Public NotInheritable Class pclCommon
    ''' <summary>The year the challan periods' dates are made with; empty unless set.</summary>
    Public Shared md_cntr_test As String = ""

    Public Shared ReadOnly Property theme As WebControlCS.ThemeType
        Get
            Return WebControlCS.ThemeSettings.AppTheme
        End Get
    End Property

    ''' <summary>The program's folder, where its data lies.</summary>
    Public Shared Function fnPath() As String
        Return Application.StartupPath
    End Function

    Public Shared Sub writelogfile(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        ExcelTestVB.LogFile.ShowLog(message, source, detail)
    End Sub
End Class
