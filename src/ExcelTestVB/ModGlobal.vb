Imports DevExpress.Spreadsheet

''' <summary>The program's shared state: the open return workbook, its form type, and the year being worked on.</summary>
Partial Public Module ModGlobal

    ''' <summary>The workbook file that is open: CommonClass.Filename, as SendOption hands it on.</summary>
    Public ReadOnly Property gstrCurrentFileName As String
        Get
            Return ExcelTestVB.CommonClass.Filename
        End Get
    End Property

    ''' <summary>The return's form type key: CommonClass.FormName, as SendOption hands it on.</summary>
    Public ReadOnly Property formType As String
        Get
            Return ExcelTestVB.CommonClass.FormName
        End Get
    End Property

    Public ReadOnly Property strCertificateFor As String
        Get
            Return formType
        End Get
    End Property

    ''' <summary>The form type in the save and validate handlers' terms; nothing in the program sets it.</summary>
    Public enumSheettype As String

    Public workbook As IWorkbook
    Public wsMain As Worksheet
    Public financialYear As String = ""
    Public quarter As String = ""
    Public dblAssessmentYear As Double
    ''' <summary>Set when the workbook is to be made anew from the macro template before it is shown.</summary>
    Public bln_New As Boolean
    Public strMacrosFilePath As String = ""
    Public strTDSYEAR As String
    Public strPANo As String
    Public gstrADPFileName As String = ""
    Public stadpADPFileWithOrWithoutValue As Boolean

    ''' <summary>The form type the last verification ran for.</summary>
    Public lastFormType As String
    ''' <summary>The summary (challan) sheet whose totals the verification keeps.</summary>
    Public wsSummary As Worksheet
    ''' <summary>The financial year the program works in, when one is chosen; blank, the workbook's own applies.</summary>
    Public gblFinancialYear As String = ""
    ''' <summary>The e-TDS verification subscription and corporate licence: nothing here can confirm them.</summary>
    Public etdsImsTds As Boolean
    Public prwCorporateUser As Boolean

    Public Sub WriteErrorLog(ByVal ex As Object, Optional ByVal formName As Object = "", Optional ByVal procedure As Object = "")
        ExcelTestVB.LogFile.ShowLog(ex, formName, procedure)
    End Sub

    ''' <summary>The wait cursor while a long task runs; UpdateStatus logs its steps and HideProgress ends it.</summary>
    Public Sub ShowProgress()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Sub UpdateStatus(ByVal stage As Object, Optional ByVal message As Object = "", Optional ByVal detail As Object = "")
        ExcelTestVB.LogFile.ShowLog(message, stage, detail)
        Application.DoEvents()
    End Sub

    Public Sub HideProgress()
        Cursor.Current = Cursors.Default
    End Sub
End Module
