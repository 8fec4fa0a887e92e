Imports MySql.Data.MySqlClient

''' <summary>The CSI download's state and the local database's calls as frmcsidate names them.</summary>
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

    ''' <summary>The date (day and month) each challan period starts or ends on, before its year; nothing sets them yet.</summary>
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

    ''' <summary>The kind of the local database (MyDbStatic.g_DbType).</summary>
    Public ReadOnly Property modglobalconstants As String
        Get
            Return MyDbStatic.g_DbType
        End Get
    End Property

    ''' <summary>MyDbStatic.GetInitialData on the local database; dataPath is where a file database would lie.</summary>
    Public Function SelectDatabase(ByVal sql As String, ByVal dbType As String, ByVal dataPath As String) As DataSet
        Return MyDbStatic.GetInitialData(sql, dbType, ModMain.DbCon)
    End Function

    ''' <summary>MyDbStatic.ExecuteQuery on the local database; dataPath is where a file database would lie.</summary>
    Public Function UpdateDatabase(ByVal sql As String, ByVal dbType As String, ByVal dataPath As String) As Boolean
        Return MyDbStatic.ExecuteQuery(sql, dbType, ModMain.DbCon)
    End Function

    ''' <summary>Set when the receipt number form's choice was written, cleared when it was closed without one.</summary>
    Public AltSheet1 As Boolean
    ''' <summary>The collection of the company's files being worked on.</summary>
    Public CComFolder As tdsFiles.ComFilesCollection.TypeCollectionMaster
End Module

''' <summary>The local database (MariaDB, whose connection string is db.ConnectionString).</summary>
Public NotInheritable Class MyDbStatic

    Public Shared ReadOnly Property g_UserId As String
        Get
            Return ExcelTestVB.RegCheck.GetUserID()
        End Get
    End Property

    ''' <summary>The kind of database: MariaDB is the only one here.</summary>
    Public Shared ReadOnly Property g_DbType As String
        Get
            Return "MySql"
        End Get
    End Property

    ''' <summary>The query's rows; Nothing when the database could not run it (the failure is logged).</summary>
    Public Shared Function GetInitialData(ByVal sql As String, ByVal dbType As String, ByVal connectionString As String) As DataSet
        Try
            Dim ds As New DataSet
            Using adapter As New MySqlDataAdapter(sql, connectionString)
                adapter.Fill(ds)
            End Using
            Return ds
        Catch ex As MySqlException
            ModGlobal.WriteErrorLog(ex, "MyDbStatic", "GetInitialData")
            Return Nothing
        End Try
    End Function

    ''' <summary>True when the statement ran; False when the database could not run it (the failure is logged).</summary>
    Public Shared Function ExecuteQuery(ByVal sql As String, ByVal dbType As String, ByVal connectionString As String) As Boolean
        Try
            Using connection As New MySqlConnection(connectionString)
                connection.Open()
                Using command As New MySqlCommand(sql, connection)
                    command.ExecuteNonQuery()
                End Using
            End Using
            Return True
        Catch ex As MySqlException
            ModGlobal.WriteErrorLog(ex, "MyDbStatic", "ExecuteQuery")
            Return False
        End Try
    End Function
End Class

Partial Public NotInheritable Class ModMain
    ''' <summary>The local database's connection string (db.ConnectionString).</summary>
    Public Shared ReadOnly Property DbCon As String
        Get
            Return ExcelTestVB.db.ConnectionString
        End Get
    End Property

    ''' <summary>The error, to the program's log (ModGlobal.WriteErrorLog); no mail is sent.</summary>
    Public Shared Sub ExceptionTemplate_NoMail(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        ModGlobal.WriteErrorLog(ex, formName, procedure)
    End Sub
End Class

''' <summary>The CSI download form's helpers.</summary>
Public NotInheritable Class pclCommon
    ''' <summary>The year the challan periods' dates are made with; nothing sets it yet.</summary>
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

''' <summary>The challan design of the return (Formate1 merged file, Formate2 separate file, Formate3 no challan information); nothing sets it yet.</summary>
Public NotInheritable Class CFrmBudget9
    Public Shared ProvideDesign As String = ""
End Class

Namespace tdsFiles
    Public NotInheritable Class ComFilesCollection
        ''' <summary>The collections of a company's files.</summary>
        Public Enum TypeCollectionMaster
            DeducrInfo
        End Enum
    End Class
End Namespace

Namespace ExcelTestVB

Partial Public Class FrmReceiptno
    ''' <summary>The parameters sheet the receipt choice is kept in: the main window's ws (ModGlobal.wsMain).</summary>
    Private ReadOnly Property Ws As DevExpress.Spreadsheet.Worksheet
        Get
            Return ModGlobal.wsMain
        End Get
    End Property

    Private Shared Function CleanText(ByVal text As Object) As String
        Return Frm_ExcelUtility.CleanText(text)
    End Function

    Private Sub ExceptionMsg(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        ModGlobal.WriteErrorLog(ex, formName, procedure)
    End Sub
End Class

Partial Public Class frmcsidate
    ''' <summary>The download's progress (Frm_ExcelUtility.updateStatus).</summary>
    Private Sub writeandsendstatus(ByVal status As String)
        Frm_ExcelUtility.updateStatus(status)
    End Sub

    ''' <summary>The end of the download's progress (Frm_ExcelUtility.StopStatusTimer).</summary>
    Private Sub RstSendMsgTick()
        Frm_ExcelUtility.StopStatusTimer()
    End Sub
End Class

Partial Public Class frm_SearchDeductee
    ''' <summary>The one wait form (CertificateDownload.ShowWaitForm).</summary>
    Private Sub Show_MSG(ByVal message As String)
        ShowWaitForm(message)
    End Sub

    Private Sub Hide_MSG()
        CloseWaitForm()
    End Sub
End Class

End Namespace

Namespace My
    Partial Friend Module MyProject
        Partial Friend NotInheritable Class MyForms
            ''' <summary>The main window under the name frm_SearchDeductee gives it (it has FillCombo and SearchDeducteebyFilter).</summary>
            Public ReadOnly Property frm_TaxRecon As ExcelTestVB.Frm_ExcelUtility
                Get
                    Return Frm_ExcelUtility
                End Get
            End Property
        End Class
    End Module
End Namespace

''' <summary>The auto-update's file names (piece 89).</summary>
Public NotInheritable Class Web_Utility
    Public Const cSlsh As String = "\"
    ''' <summary>The folder beside the workbook its copies are kept in before a patch.</summary>
    Public Const cDoNotDelete As String = "DoNotDelete"

    ''' <summary>The main program's process, closed before a patch: this program's.</summary>
    Public Shared ReadOnly Property cJaankariMain As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property
End Class

''' <summary>The auto-update's state (piece 89).</summary>
Public NotInheritable Class PublicVariable
    Public Shared onlineVersionNo As Double
    Public Shared localVersionNo As Double
    Public Shared upgrade As Boolean
    Public Shared mJaankariVersion As String
    Public Shared sWriter As IO.StreamWriter

    ''' <summary>The program's version (ModGlobal.exeversion).</summary>
    Public Shared ReadOnly Property ClientVersion As String
        Get
            Return ModGlobal.exeversion
        End Get
    End Property

    ''' <summary>The workbook that is open (ModGlobal.gstrCurrentFileName).</summary>
    Public Shared ReadOnly Property currentFile As String
        Get
            Return ModGlobal.gstrCurrentFileName
        End Get
    End Property

    Public Shared Sub WriteToFile(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        ExcelTestVB.LogFile.ShowLog(message, source, detail)
    End Sub

    Public Shared Sub LogDownloadStart(ByVal message As String)
        ExcelTestVB.LogFile.ShowLog(message, "PublicVariable", "LogDownloadStart")
    End Sub

    Public Shared Sub LogDownloadSuccess()
        ExcelTestVB.LogFile.ShowLog("Download completed", "PublicVariable", "LogDownloadSuccess")
    End Sub
End Class

Namespace ExcelTestVB
''' <summary>CNetGet's separators and status texts.</summary>
Partial Public Class CNetGet
    Private Const cTAB As String = vbTab
    Private Const cCR As String = vbCr
    Private Const cLF As String = vbLf
    Private Const cSpaceMark As String = " "
    Private Const DOING As String = "Working"
    Private Const DONE As String = "Done"
    Private Const CL_SKP1 As String = "Reading "
    Private Const CL_SKP2 As String = "Read "
    Private Const CL_SKP3 As String = " bytes"
End Class
End Namespace
