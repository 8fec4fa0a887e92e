' Reads shareholder TDS rows from a named worksheet of the form's spreadsheet document into the
' shared Dt_TDS_Share table, one DataRow per sheet row. The routine shares form-level state with
' the rest of the class: Document, ws, ws1, YearDate, Count_Total and ResultTotal. It focuses the
' Excel sheet first, then reads a year from ws before switching ws1 to the TDS share sheet. Rows
' are read inside a BeginUpdate/EndUpdate pair. Any exception is logged and shown in a message box
' rather than passed to the caller.
Imports ReoGrid
Imports System.Text
Imports RKLib.ExportData
Imports unvell.ReoGrid.Actions

Imports DevExpress
Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.Rows
Imports DevExpress.Spreadsheet.Worksheet
Imports DevExpress.Utils
Imports DevExpress.Pdf
Imports System.Data.SqlClient

Imports Outlook = Microsoft.Office.Interop.Outlook

Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.DocumentFormat
Imports DevExpress.XtraSpreadsheet.API.Native.Implementation
Imports DevExpress.Office
Imports DevExpress.Utils.Frames
Imports Microsoft.Office.Interop
Imports ExcelTestVB.Frm_Registration
Imports Microsoft.Office.Interop.Excel
Imports System.Web.UI.WebControls
Imports DevExpress.XtraReports.Import.Xsd

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds Dt_TDS_Share from the sheet; Count_Total holds the number of rows added when it
    ''' returns.
    ''' </summary>
    Private Sub Get_TDS_Shareholder()
        Set_Focus_Excel_Sheet()

        Dim strContents As New StringBuilder
        ' Count_Total and ResultTotal are reset on every call, so a failed or early-exiting read
        ' leaves them at zero.
        Count_Total = 0
        Try
            ResultTotal = 0

            ' Returns quietly, adding no rows, when the document has fewer than ten sheets.
            If Document.Sheets.Count < 10 Then Exit Sub

            ' Takes the first four characters of the displayed text in row 30, column 1 of ws.
            ' Text shorter than four characters throws, which ends in the Catch below.
            YearDate = ws.Cells(30, 1).DisplayText.ToString.Substring(0, 4)

            ' Document is taken from the control again here, and the target sheet is looked up by
            ' name in that document.
            Document = SpreadsheetControl1.Document
            ws1 = Document.Worksheets(SheetName_TDS_Share)

            ' BottomRowIndex is zero-based, matching the row indexes used with Cells below.
            Dim LastRowGet = ws1.GetDataRange.BottomRowIndex

            ' Batches the reads so the control does not refresh for each cell access.
            Document.BeginUpdate()
            Try
            ' Starts at row index 2, so the first two sheet rows are never read as data.
            For I As Double = 2 To LastRowGet
                ' A row whose columns 0 and 3 are both blank ends the read. Any later non-blank
                ' rows are ignored.
                If Trim(ws1.Cells(I, 0).DisplayText.ToString()) = "" And Trim(ws1.Cells(I, 3).DisplayText.ToString()) = "" Then Exit For

                Dim this_row As DataRow
                this_row = Dt_TDS_Share.NewRow()
                Dim panStatusText As String = ws1.Cells(I, 4).DisplayText.Trim.ToUpper()

                ' Val parses only leading numeric text and gives 0 for blank or non-numeric text.
                ' For example, "12.5abc" gives 12.5 and "" gives 0.
                this_row("Company_Id") = Val(ws1.Cells(I, 0).DisplayText)
                this_row("Share") = ws1.Cells(I, 1).DisplayText.ToString()
                this_row("Date") = ws1.Cells(I, 2).DisplayText.ToString()
                this_row("PanNo") = ws1.Cells(I, 3).DisplayText.ToString()
                this_row("PanStatus") = ws1.Cells(I, 4).DisplayText.ToString()
                this_row("DeductionRate") = Val(ws1.Cells(I, 5).DisplayText.ToString())
                this_row("ResidentialStatus") = ws1.Cells(I, 6).DisplayText.ToString()


                ' Numeric columns read Value rather than DisplayText. Formatted text such as
                ' "1,234" would make Val stop at the comma and return 1.
                this_row("IT_Total") = Val(ws1.Cells(I, 7).Value.ToString())
                this_row("VAT_Total") = Val(ws1.Cells(I, 8).Value.ToString())
                ' PAN_Total is computed from columns 7 and 8, not read from a cell. For example,
                ' 100 and 18 give 118.
                this_row("PAN_Total") = Val(ws1.Cells(I, 7).Value.ToString()) + Val(ws1.Cells(I, 8).Value.ToString())
                this_row("SHBN_Total") = Val(ws1.Cells(I, 10).Value.ToString())

                this_row("Gross_Interest") = Val(ws1.Cells(I, 11).Value.ToString())
                this_row("TDS_Deduction") = Val(ws1.Cells(I, 12).Value.ToString())
                this_row("Remark1") = ws1.Cells(I, 13).DisplayText.ToString()
                this_row("Remark2") = ws1.Cells(I, 14).DisplayText.ToString()
                this_row("Bill_no") = Val(ws1.Cells(I, 15).Value.ToString())


                this_row("Cn1") = Val(ws1.Cells(I, 16).Value.ToString())
                this_row("Cn2") = Val(ws1.Cells(I, 17).Value.ToString())
                this_row("Cn3") = Val(ws1.Cells(I, 18).Value.ToString())
                this_row("CN4") = Val(ws1.Cells(I, 19).Value.ToString())
                this_row("Cn5") = Val(ws1.Cells(I, 20).Value.ToString())
                this_row("Cn6") = Val(ws1.Cells(I, 21).Value.ToString())
                this_row("Cn7") = Val(ws1.Cells(I, 22).Value.ToString())
                this_row("Cn8") = Val(ws1.Cells(I, 23).Value.ToString())


                this_row("p1") = Val(ws1.Cells(I, 24).Value.ToString())
                this_row("p2") = Val(ws1.Cells(I, 25).Value.ToString())
                ' Extra_23 to Extra_25 hold the same cell values already stored in Cn8, p1 and p2.
                this_row("Extra_23") = Val(ws1.Cells(I, 23).Value.ToString())
                this_row("Extra_24") = Val(ws1.Cells(I, 24).Value.ToString())
                this_row("Extra_25") = Val(ws1.Cells(I, 25).Value.ToString())
                this_row("p3") = Val(ws1.Cells(I, 26).Value.ToString())
                this_row("p4") = Val(ws1.Cells(I, 27).Value.ToString())

                this_row("v1") = Val(ws1.Cells(I, 28).Value.ToString())
                this_row("v2") = Val(ws1.Cells(I, 29).Value.ToString())
                this_row("v3") = Val(ws1.Cells(I, 30).Value.ToString())
                this_row("v4") = Val(ws1.Cells(I, 31).Value.ToString())

                this_row("s1") = Val(ws1.Cells(I, 32).Value.ToString())
                this_row("s2") = Val(ws1.Cells(I, 33).Value.ToString())
                this_row("s3") = Val(ws1.Cells(I, 34).Value.ToString())
                this_row("s4") = Val(ws1.Cells(I, 35).Value.ToString())

                this_row("B1") = Val(ws1.Cells(I, 36).Value.ToString())
                this_row("B2") = Val(ws1.Cells(I, 37).Value.ToString())
                this_row("B3") = Val(ws1.Cells(I, 38).Value.ToString())
                this_row("B4") = Val(ws1.Cells(I, 39).Value.ToString())
                this_row("SCB") = Val(ws1.Cells(I, 40).Value.ToString())
                this_row("C_D_IDBI") = Val(ws1.Cells(I, 41).Value.ToString())

                this_row("jan") = Val(ws1.Cells(I, 42).Value.ToString())
                this_row("feb") = Val(ws1.Cells(I, 43).Value.ToString())
                this_row("mar") = Val(ws1.Cells(I, 44).Value.ToString())
                this_row("apr") = Val(ws1.Cells(I, 45).Value.ToString())

                this_row("Extra_46") = Val(ws1.Cells(I, 46).Value.ToString())
                this_row("Extra_47") = Val(ws1.Cells(I, 47).Value.ToString())
                this_row("Extra_48") = Val(ws1.Cells(I, 48).Value.ToString())
                this_row("Extra_49") = Val(ws1.Cells(I, 49).Value.ToString())
                this_row("Extra_50") = Val(ws1.Cells(I, 50).Value.ToString())
                this_row("Extra_51") = Val(ws1.Cells(I, 51).Value.ToString())
                this_row("Extra_52") = Val(ws1.Cells(I, 52).Value.ToString())
                this_row("Extra_53") = Val(ws1.Cells(I, 53).Value.ToString())
                this_row("Extra_54") = Val(ws1.Cells(I, 54).Value.ToString())
                this_row("Extra_55") = Val(ws1.Cells(I, 55).Value.ToString())
                this_row("Extra_56") = Val(ws1.Cells(I, 56).Value.ToString())
                this_row("Extra_57") = Val(ws1.Cells(I, 57).Value.ToString())
                this_row("Extra_58") = Val(ws1.Cells(I, 58).Value.ToString())
                this_row("Extra_59") = Val(ws1.Cells(I, 59).Value.ToString())
                this_row("Extra_60") = Val(ws1.Cells(I, 60).Value.ToString())
                this_row("Extra_61") = Val(ws1.Cells(I, 61).Value.ToString())
                this_row("Extra_62") = Val(ws1.Cells(I, 62).Value.ToString())
                this_row("Extra_63") = Val(ws1.Cells(I, 63).Value.ToString())
                this_row("Extra_64") = Val(ws1.Cells(I, 64).Value.ToString())
                this_row("Extra_65") = Val(ws1.Cells(I, 65).Value.ToString())
                this_row("Extra_66") = Val(ws1.Cells(I, 66).Value.ToString())
                this_row("Extra_67") = Val(ws1.Cells(I, 67).Value.ToString())

                ' Rows are added one at a time. After an exception, the rows added so far remain
                ' in the table in the Added state.
                Dt_TDS_Share.Rows.Add(this_row)
                Count_Total += 1
            Next

            Finally
            ' Closes the BeginUpdate above, also when a row fails.
            Document.EndUpdate()
            End Try

            ' AcceptChanges marks every added row as Unchanged. It runs only when this call added
            ' at least one row.
            If Count_Total > 0 Then
                Dt_TDS_Share.AcceptChanges()
            End If

            ' Logs a fixed message; the row count itself is not part of the text.
            Write_Log("Total No. of Data Selected  - ", "Frm_ExcelUtility", "Get_Excel_DT")

        Catch ex As Exception
            ' Ent_Ctrl_L runs before the error is logged and displayed, so it runs on every
            ' failure path, including a bad year cell or a missing sheet name.
            Ent_Ctrl_L()
            Call Write_Log(ex, Me.Name, "Get_Excel_DT")
            MsgBox(ex.Message.ToString())
        End Try

    End Sub

End Class
End Namespace
