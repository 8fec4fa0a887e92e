Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ' Sheets of the loaded workbook, as the handlers name them.
    Private sheet As IWorkbook
    Private osheet As Worksheet
    Private Parameters_Sheet As Worksheet
    Private objParamSheet As Worksheet
    Private objperkAndly As Worksheet
    Private xlSheet As Worksheet
    Private Activeworksheetnew As Worksheet
    Private sheet2714QC As Worksheet
    Private sheet27D As Worksheet

    Private ReadOnly Property xlBook As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    Private ReadOnly Property BindingSource1 As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    ''' <summary>The two deductee sheets whose filters are put back on save.</summary>
    Private ReadOnly Property rangeDeductee As Worksheet
        Get
            Return SpreadsheetControl1.Document.Worksheets(cDeductee)
        End Get
    End Property

    Private ReadOnly Property rangeDeductee2 As Worksheet
        Get
            Return SpreadsheetControl1.Document.Worksheets(cVendorMaster)
        End Get
    End Property

    ' The challan search list: its column, and the ITC variant of the sheet it is read from.
    Private Const itm_RowIndex As String = "RowIndex"
    Private ActiveSheetnew As String = ""
    Private Const ITCtext As String = "ITC"
    Private Const ITCcol As String = "ITCcol"
    Private sheetnameITC As String = ""
    Private Const CONVERSION_ERROR As String = "Cannot convert the value of cell "
    Private cellname As String = ""

    ''' <summary>Shows the workbook's active sheet in the spreadsheet area.</summary>
    Private Sub Windows_spreadsheet()
        SpreadsheetControl1.Visible = True
        SpreadsheetControl1.BringToFront()
        SpreadsheetControl1.Refresh()
    End Sub

    ''' <summary>The report shown as soon as a workbook is loaded; this program has no such report, so there
    ''' is nothing to show.</summary>
    Private Sub CallInstandReport()
    End Sub

    Private Sub ShowWaitFormClose()
        CloseWaitForm()
    End Sub

    Private Sub MsgBoxSP(ByVal message As Object, ByVal title As String)
        MsgBox(message, MsgBoxStyle.OkOnly, title)
    End Sub

    Private Sub catchmessage(ByVal message As Object, ByVal source As Object, ByVal detail As String)
        LogFile.ShowLog(message, source, detail)
    End Sub

    Private Sub HandleException(ByVal ex As Exception, ByVal formName As String, ByVal procedure As String)
        LogFile.ShowLog(ex, formName, procedure)
    End Sub

End Class
End Namespace
