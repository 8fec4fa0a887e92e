' Loads the challan combo box with the distinct whole numbers found in one worksheet column, and
' reports cells that fail conversion during a DataTable export. FillChallanCombo reads the shared
' ActiveSheetnew value to pick the sheet and column. It then points the shared Activeworksheetnew
' at that sheet, so later code sees the new sheet. Non-blank cells are parsed into a one-column
' DataTable, which is deduplicated and bound to cboChallanNo with nothing selected.
Imports System.Runtime.InteropServices
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.API.Native
Imports DevExpress.Spreadsheet.Charts
Imports DevExpress.Spreadsheet.Functions
Imports DevExpress.Spreadsheet.Commands

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Private d As Integer

    ''' <summary>
    ''' Call only after ActiveSheetnew is set, because it decides both the sheet and the column that
    ''' are read.
    ''' </summary>
    Public Sub FillChallanCombo()
        Dim dt As New DataTable
        Try
            Dim Colrowindex As DataColumn
            ' The column is Int32 because the LINQ query below reads it with Field(Of Int32).
            Colrowindex = dt.Columns.Add(itm_RowIndex, GetType(System.Int32))

            Dim workbook As IWorkbook = SpreadsheetControl1.Document
            Dim sheetname As String = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29630)
            Dim cboDataSource As List(Of Integer)

            ' The old binding is cleared first, so if anything below throws, the combo is left
            ' empty rather than stale.
            cboChallanNo.DataSource = Nothing
            cboChallanNo.DataBindings.Clear()

            If ActiveSheetnew = ITCtext Then
                Activeworksheetnew = workbook.Worksheets.Item(sheetnameITC)
                Dim workbook10 As IWorkbook = SpreadsheetControl1.Document
                Dim worksheet10 As Worksheet = workbook10.Worksheets(4)
                Dim lastRow10th As Double
                lastRow10th = Activeworksheetnew.GetDataRange().BottomRowIndex

                ' The loop starts at zero-based row 2, so the first two sheet rows are skipped. It
                ' ends at the used range's last row; if that is below 2, the combo stays empty.
                For i As Double = 2 To lastRow10th
                    If Activeworksheetnew.Cells(CInt(i), 19).DisplayText.Trim = "" Then

                    Else

                        ' Create new DataRow objects and add to DataTable.  
                        Dim row As DataRow = dt.NewRow()

                        ' Val reads only the leading number, so "12A" gives 12 and "abc" gives 0,
                        ' which still becomes an entry.
                        row(itm_RowIndex) = Val(Activeworksheetnew.Cells(CInt(i), 19).DisplayText.Trim)

                        dt.Rows.Add(row)
                    End If
                Next
            Else

                ' Here the same sheet lookup as the final branch is used, but the values come from
                ' column 11 instead of 18.
                If ActiveSheetnew = ITCcol Then
                    Activeworksheetnew = workbook.Worksheets.Item(sheetname)

                    Dim workbook10 As IWorkbook = SpreadsheetControl1.Document
                    Dim worksheet10 As Worksheet = workbook10.Worksheets(4)
                    Dim lastRow10th As Double
                    lastRow10th = Activeworksheetnew.GetDataRange().BottomRowIndex

                    For i As Double = 2 To lastRow10th
                        If Activeworksheetnew.Cells(CInt(i), 11).DisplayText.Trim = "" Then

                        Else

                            ' Create new DataRow objects and add to DataTable.  
                            Dim row As DataRow = dt.NewRow()

                            row(itm_RowIndex) = Val(Activeworksheetnew.Cells(CInt(i), 11).DisplayText.Trim)

                            dt.Rows.Add(row)
                        End If
                    Next
                Else
                    Activeworksheetnew = workbook.Worksheets.Item(sheetname)

                    Dim workbook10 As IWorkbook = SpreadsheetControl1.Document
                    Dim worksheet10 As Worksheet = workbook10.Worksheets(4)
                    Dim lastRow10th As Double
                    lastRow10th = Activeworksheetnew.GetDataRange().BottomRowIndex

                    For i As Double = 2 To lastRow10th
                        If Activeworksheetnew.Cells(CInt(i), 18).DisplayText.Trim = "" Then

                        Else

                            ' Create new DataRow objects and add to DataTable.  
                            Dim row As DataRow = dt.NewRow()

                            row(itm_RowIndex) = Val(Activeworksheetnew.Cells(CInt(i), 18).DisplayText.Trim)

                            dt.Rows.Add(row)
                        End If
                    Next
                End If
            End If

            dt.AcceptChanges()

            ' Repeated values collapse into one, so cells reading 5, 3, 5 give two entries.
            cboDataSource = (From row In dt Select row.Field(Of Int32)(itm_RowIndex)).Distinct.ToList()
            cboChallanNo.DataSource() = cboDataSource
            ' Binding a list selects its first item, so the index and text are reset so that no
            ' challan looks chosen.
            cboChallanNo.SelectedIndex = -1
            cboChallanNo.Text() = ""

        Catch ex As Exception
            HandleException(ex, Me.Name, "FillChallanCombo")
        End Try

    End Sub

    ''' <summary>
    ''' This runs once for each cell whose value cannot be converted during DataTable export. The
    ''' wait form is closed first so it does not sit over the message box. Setting DataTableValue to
    ''' Nothing leaves that field empty, and Continue lets the export go on.
    ''' </summary>
    Private Sub SpreadsheetControl1_ExportCellValueConversionError(ByVal sender As Object, ByVal e As DevExpress.Spreadsheet.Export.CellValueConversionErrorEventArgs)
        ShowWaitFormClose()
        MessageBox.Show(CONVERSION_ERROR + e.Cell.GetReferenceA1())
        e.DataTableValue = Nothing
        e.Action = DevExpress.Spreadsheet.Export.DataTableExporterAction.Continue
    End Sub

End Class
End Namespace
