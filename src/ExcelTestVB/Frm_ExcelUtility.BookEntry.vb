Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ' The book-entry (AIN) and challan number checks (CheckBookEntryForAIN, ValidateChallanNo).
    Private SplShhet As Worksheet
    ''' <summary>The sheet of the book entries; nothing names it.</summary>
    Private sSheet16 As String = ""
    ''' <summary>The document format that marks a book entry; nothing sets it.</summary>
    Private sTofill As String = ""
    Private Const sChallNoFromat As String = "sChallNoFromat"

    ''' <summary>The challan sheet, which holds the book entries' challan details.</summary>
    Private ReadOnly Property ShheetChallanDetails As Worksheet
        Get
            Return SpreadsheetControl1.Document.Worksheets(sheet_SUMMARY)
        End Get
    End Property

    Private ReadOnly Property ShheetBookDetails As Worksheet
        Get
            Return ShheetChallanDetails
        End Get
    End Property

    Private ReadOnly Property sTDS As String
        Get
            Return sheet_SUMMARY
        End Get
    End Property

    Private Sub fill_ExcepReportEntry(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

End Class
End Namespace
