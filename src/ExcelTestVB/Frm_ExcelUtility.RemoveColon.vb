Imports unvell.ReoGrid
Imports unvell.ReoGrid.CellTypes
Imports System.Data.Odbc
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.Commands
Imports DevExpress.Spreadsheet.Forms
Imports DevExpress.Office
Imports DevExpress.XtraSpreadsheet.Commands

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every colon is removed, not just the first, so "10:30:45" becomes "103045". All other
    ''' characters stay in their original order.
    ''' </summary>
    Private Function RemoveColan(ByVal input As String) As String
        Return Replace(input, ":", "")
    End Function

End Class
End Namespace
