' Form members the main form's pieces 5-48 (part 10) use that no file defined, written from their callers.
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Error list"
    ''' <summary>
    ''' Adds a row to the error list (LVErrorList): sheet, row, value, error, cell, kind. The rows are
    ''' added by piece 12's AddtoListError; until that piece is built, a call adds nothing.
    ''' </summary>
    Partial Private Sub AddtoListError(ByVal lstrCheck As String, ByVal lintSrNo As Integer, ByVal lstrSeqNo As String, ByVal lstrDeducteeName As String, ByVal lstrDeductee As String, ByVal lstrValue As String)
    End Sub

    Private Sub mRecordNotSaved(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub ShowFailMessageNew(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub
#End Region

#Region "Sheets the checks read"
    ''' <summary>The spreadsheet the purpose-code check reads (piece 48).</summary>
    Private ReadOnly Property Spreadsheet As SpreadsheetControl
        Get
            Return SpreadsheetControl1
        End Get
    End Property

    ' Sheets the checks of pieces 40 and 46 read; nothing in the program sets them.
    Private _worksheet As Worksheet
    Private worksheet_E As Worksheet
    Private _file_version As String = ""
#End Region

#Region "Values"
    ''' <summary>The year the purpose-code check compares with (piece 48); no window shows it.</summary>
    Private ReadOnly txtYear As New DevExpress.XtraEditors.TextEdit()

    Private Function GetDouble(ByVal text As Object) As Double
        Return Val(CStr(text))
    End Function

    ''' <summary>The text without control characters (as a sheet's CLEAN gives).</summary>
    Private Function mCleanText(ByVal text As String) As String
        Return New String(CStr(text).Where(Function(ch) Not Char.IsControl(ch)).ToArray())
    End Function
#End Region

End Class
End Namespace
