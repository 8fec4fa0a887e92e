' Copies the regular TDS sheet open in SpreadsheetControl1 into tblTDS24QXlsxDemo1Regular, with
' one DataRow for each worksheet row. First the fiscal year is taken from a cell of gWorksheet.
' Then rows are read from zero-based index 2 down to the sheet's last used row, each cell mapped
' by position to a named column. Document updates are suspended during the read and resumed on
' both the success path and the error path. The code shares form state (RowCnt, gstrFiscalYear,
' dmworksheet, gWorksheet and the sheet-name fields) with the rest of the partial class.
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraSpreadsheet
Imports unvell.ReoGrid
Imports TANCS
Imports MySql.Data.MySqlClient
Imports ExcelTestVB
Imports WebtelPostActivity
Imports WebtelDownload.Ext
Imports System.Data.OleDb
Imports System.Net.Mail


Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    Private Sub XlsxSaveTDS24QRegular()
        ' Must run first so the table exists with every column the loop writes by name; an absent
        ' column makes Item throw, and control lands in the Catch.
        Call CreateTblTDSXlsxDemo1Regular()

        RowCnt = 0
        ' Indexes are zero-based, so this reads the cell at row 31, column B, and keeps its first
        ' four characters, e.g. "2023-24" gives "2023". This runs before the Try, so text shorter
        ' than four characters raises to the caller instead of reaching the Catch.
        gstrFiscalYear = gWorksheet.Cells(30, 1).DisplayText.ToString.Substring(0, 4)
        Dim LRowCount As Double
        Dim document24Q As IWorkbook = SpreadsheetControl1.Document
        dmworksheet = document24Q.Worksheets(gstrSheetTDSRegular)
        ' BottomRowIndex is zero-based and the loop bound is inclusive, so the last used row is
        ' read.
        Dim LLastRow As Integer = dmworksheet.GetDataRange.BottomRowIndex

        document24Q.BeginUpdate()
        ' Tracks whether EndUpdate has already run, so the Catch pairs BeginUpdate with exactly
        ' one EndUpdate even when the failure comes after the loop.
        Dim updateEnded As Boolean = False
        Try
        ' Called with the same arguments again after the loop succeeds.
        Call SetAllBorderTypeNone(SheetNameTDSXlsxFileRegular, "A:BN", "")
        RowCnt = 0
            ' Starting at index 2 skips the first two sheet rows; the Double counter is used
            ' directly as a row index.
            For LRowCount = 2 To LLastRow
                ' Both columns 0 and 3 must be blank to stop; And evaluates both cells, and a row
                ' with only one of them filled is still read.
                If Trim(dmworksheet.Cells(LRowCount, 0).DisplayText.ToString) = "" And Trim(dmworksheet.Cells(LRowCount, 3).DisplayText.ToString) = "" Then
                    Exit For
                End If

                Dim myGrid As DataRow
                myGrid = tblTDS24QXlsxDemo1Regular.NewRow()
                myGrid.Item("ReceiptNumber") = dmworksheet.Cells(LRowCount, 0).DisplayText.ToString
                myGrid.Item("DateOfPayment") = dmworksheet.Cells(LRowCount, 1).DisplayText.ToString
                myGrid.Item("DateOfDeduction") = dmworksheet.Cells(LRowCount, 2).DisplayText.ToString
                myGrid.Item("Address") = dmworksheet.Cells(LRowCount, 3).DisplayText.ToString
                myGrid.Item("ParentStateDDO") = dmworksheet.Cells(LRowCount, 4).DisplayText.ToString
                myGrid.Item("CodeOfParentSBr") = dmworksheet.Cells(LRowCount, 5).DisplayText.ToString
                myGrid.Item("ItChallanNumber") = dmworksheet.Cells(LRowCount, 6).DisplayText.ToString
                myGrid.Item("SurchargeChallanNumber") = dmworksheet.Cells(LRowCount, 7).DisplayText.ToString
                myGrid.Item("SurchargeVerificationNumber") = dmworksheet.Cells(LRowCount, 8).DisplayText.ToString
                ' Bsr and BsrSurcharge read columns 7 and 8, the same cells as the two surcharge
                ' fields above.
                myGrid.Item("Bsr") = dmworksheet.Cells(LRowCount, 7).DisplayText.ToString
                myGrid.Item("BsrSurcharge") = dmworksheet.Cells(LRowCount, 8).DisplayText.ToString
                ' Val takes the leading numeric part and yields 0 for blank or non-numeric text:
                ' "1500.50" gives 1500.5, "" gives 0, and "1,500" gives 1 because Val stops at the
                ' comma.
                myGrid.Item("TaxDeposited") = Val(dmworksheet.Cells(LRowCount, 9).DisplayText.ToString)
                myGrid.Item("Surcharge") = Val(dmworksheet.Cells(LRowCount, 10).DisplayText.ToString)
                myGrid.Item("EducationCess") = Val(dmworksheet.Cells(LRowCount, 11).DisplayText.ToString)
                ' These three columns are fixed at 0 and not read from the sheet.
                myGrid.Item("IntrestOnTaxPayable") = 0
                myGrid.Item("IntrestOnDelayDeduction") = 0
                myGrid.Item("Fee") = 0
                ' Computed from values already stored in this row; the "" & prefix lets Val accept
                ' the stored object, e.g. Surcharge 100 and EducationCess 40 give 140.
                myGrid.Item("Penalty") = Val("" & myGrid.Item("Surcharge")) + Val("" & myGrid.Item("EducationCess"))
                ' Columns 12 to 28 all pass through Val, so any text cell keeps only its leading
                ' number, e.g. "01/04/1980" becomes 1.
                myGrid.Item("Interest") = Val(dmworksheet.Cells(LRowCount, 12).DisplayText.ToString)
                myGrid.Item("OfficeOfDDO") = Val(dmworksheet.Cells(LRowCount, 13).DisplayText.ToString)
                myGrid.Item("MajorHead") = Val(dmworksheet.Cells(LRowCount, 14).DisplayText.ToString)
                myGrid.Item("MinorHead") = Val(dmworksheet.Cells(LRowCount, 15).DisplayText.ToString)
                myGrid.Item("Remarks") = Val(dmworksheet.Cells(LRowCount, 16).DisplayText.ToString)
                myGrid.Item("DeductionSection") = Val(dmworksheet.Cells(LRowCount, 17).DisplayText.ToString)
                myGrid.Item("DeductorReferenceNumber") = Val(dmworksheet.Cells(LRowCount, 18).DisplayText.ToString)
                myGrid.Item("AadhaarStatus") = Val(dmworksheet.Cells(LRowCount, 19).DisplayText.ToString)
                myGrid.Item("HasPan") = Val(dmworksheet.Cells(LRowCount, 20).DisplayText.ToString)
                myGrid.Item("PanStatus") = Val(dmworksheet.Cells(LRowCount, 21).DisplayText.ToString)
                myGrid.Item("PensionerType") = Val(dmworksheet.Cells(LRowCount, 22).DisplayText.ToString)
                myGrid.Item("DateOfBirth") = Val(dmworksheet.Cells(LRowCount, 23).DisplayText.ToString)
                myGrid.Item("ZeroandLowerRate") = Val(dmworksheet.Cells(LRowCount, 24).DisplayText.ToString)
                myGrid.Item("TotalAmountPaidCredited") = Val(dmworksheet.Cells(LRowCount, 25).DisplayText.ToString)
                ' AmountPaid repeats column 25, TaxDeposit repeats 26 and the second
                ' delay-interest field repeats 27, the same cells as the fields just before them.
                myGrid.Item("AmountPaid") = Val(dmworksheet.Cells(LRowCount, 25).DisplayText.ToString)
                myGrid.Item("TaxDeducted") = Val(dmworksheet.Cells(LRowCount, 26).DisplayText.ToString)
                myGrid.Item("IntrestOnDelayDeductionTaxDeducted") = Val(dmworksheet.Cells(LRowCount, 27).DisplayText.ToString)
                myGrid.Item("TaxDeposit") = Val(dmworksheet.Cells(LRowCount, 26).DisplayText.ToString)
                myGrid.Item("IntrestOnDelayDeductionTaxDeposit") = Val(dmworksheet.Cells(LRowCount, 27).DisplayText.ToString)
                myGrid.Item("EduCessTaxPayable") = Val(dmworksheet.Cells(LRowCount, 28).DisplayText.ToString)
                myGrid.Item("RateOfDeduction") = dmworksheet.Cells(LRowCount, 29).DisplayText.ToString
                myGrid.Item("DividendConsideredAmount") = dmworksheet.Cells(LRowCount, 29).DisplayText.ToString
                myGrid.Item("Natureofpayment") = dmworksheet.Cells(LRowCount, 30).DisplayText.ToString
                myGrid.Item("TaxDeductionDeposited") = Val(dmworksheet.Cells(LRowCount, 31).DisplayText.ToString)
                ' Columns 32 to 39 are copied only when column 31 parses above 0; otherwise all
                ' eight fields are set to "", so every row has them filled.
                If Val(myGrid.Item("TaxDeductionDeposited")) > 0 Then
                    myGrid.Item("DateOfDeduction1") = dmworksheet.Cells(LRowCount, 32).DisplayText.ToString
                    myGrid.Item("ReceiptNumber1") = dmworksheet.Cells(LRowCount, 33).DisplayText.ToString
                    myGrid.Item("TaxDeducted1") = dmworksheet.Cells(LRowCount, 34).DisplayText.ToString
                    myGrid.Item("dblSurcharge1") = dmworksheet.Cells(LRowCount, 35).DisplayText.ToString
                    myGrid.Item("EducationCess1") = dmworksheet.Cells(LRowCount, 36).DisplayText.ToString
                    myGrid.Item("InterestOnDelayedDeduction1") = dmworksheet.Cells(LRowCount, 37).DisplayText.ToString
                    myGrid.Item("InterestOnDelayedDeposit1") = dmworksheet.Cells(LRowCount, 38).DisplayText.ToString
                    myGrid.Item("TaxDeposited1") = dmworksheet.Cells(LRowCount, 39).DisplayText.ToString
                Else
                    myGrid.Item("DateOfDeduction1") = ""
                    myGrid.Item("ReceiptNumber1") = ""
                    myGrid.Item("TaxDeducted1") = ""
                    myGrid.Item("dblSurcharge1") = ""
                    myGrid.Item("EducationCess1") = ""
                    myGrid.Item("InterestOnDelayedDeduction1") = ""
                    myGrid.Item("InterestOnDelayedDeposit1") = ""
                    myGrid.Item("TaxDeposited1") = ""
                End If

                myGrid.Item("LowerRate") = dmworksheet.Cells(LRowCount, 40).DisplayText.ToString
                ' A blank column 40 is replaced by NotApplicable, so LowerRate is never stored
                ' empty.
                If myGrid.Item("LowerRate") = "" Then
                    myGrid.Item("LowerRate") = NotApplicable
                End If
                myGrid.Item("DividendAmount") = Val(dmworksheet.Cells(LRowCount, 41).DisplayText.ToString)

                ' The same gating is applied to the second block: column 41 above 0 enables
                ' columns 42 to 49, and otherwise the fields get "".
                If Val(myGrid.Item("DividendAmount")) > 0 Then
                    myGrid.Item("DateOfDeduction2") = dmworksheet.Cells(LRowCount, 42).DisplayText.ToString
                    myGrid.Item("ReceiptNumber2") = dmworksheet.Cells(LRowCount, 43).DisplayText.ToString
                    myGrid.Item("TaxDeducted2") = dmworksheet.Cells(LRowCount, 44).DisplayText.ToString
                    myGrid.Item("dblSurcharge2") = dmworksheet.Cells(LRowCount, 45).DisplayText.ToString
                    myGrid.Item("EducationCess2") = dmworksheet.Cells(LRowCount, 46).DisplayText.ToString
                    myGrid.Item("InterestOnDelayedDeduction2") = dmworksheet.Cells(LRowCount, 47).DisplayText.ToString
                    myGrid.Item("InterestOnDelayedDeposit2") = dmworksheet.Cells(LRowCount, 48).DisplayText.ToString
                    myGrid.Item("TaxDeposited2") = dmworksheet.Cells(LRowCount, 49).DisplayText.ToString
                Else
                    myGrid.Item("DateOfDeduction2") = ""
                    myGrid.Item("ReceiptNumber2") = ""
                    myGrid.Item("TaxDeducted2") = ""
                    myGrid.Item("dblSurcharge2") = ""
                    myGrid.Item("EducationCess2") = ""
                    myGrid.Item("InterestOnDelayedDeduction2") = ""
                    myGrid.Item("InterestOnDelayedDeposit2") = ""
                    myGrid.Item("TaxDeposited2") = ""
                End If
                myGrid.Item("LowerRate2") = dmworksheet.Cells(LRowCount, 50).DisplayText.ToString
                If myGrid.Item("LowerRate2") = "" Then
                    myGrid.Item("LowerRate2") = NotApplicable
                End If
                myGrid.Item("NatureOfPayment2") = dmworksheet.Cells(LRowCount, 51).DisplayText.ToString
                ' Columns 52 and 53 stay as display text, while 54 to 57 go through Val like the
                ' earlier numeric fields.
                myGrid.Item("AmountPaid2") = dmworksheet.Cells(LRowCount, 52).DisplayText.ToString
                myGrid.Item("TaxDeduct2") = dmworksheet.Cells(LRowCount, 53).DisplayText.ToString
                myGrid.Item("LowerTaxDeductionRate") = Val(dmworksheet.Cells(LRowCount, 54).DisplayText.ToString)
                myGrid.Item("LowerTaxDeductionCertificateNo") = Val(dmworksheet.Cells(LRowCount, 55).DisplayText.ToString)
                myGrid.Item("TaxDeductionLowerRate") = Val(dmworksheet.Cells(LRowCount, 56).DisplayText.ToString)
                myGrid.Item("IncomeTaxDetermined") = Val(dmworksheet.Cells(LRowCount, 57).DisplayText.ToString)
                tblTDS24QXlsxDemo1Regular.Rows.Add(myGrid)
                ' RowCnt counts only rows added in this call, because it was reset before the
                ' loop.
                RowCnt = RowCnt + 1
            Next
            ' Ending the update here and setting the flag means the Catch will not call EndUpdate
            ' a second time if a later step throws.
            document24Q.EndUpdate()
            updateEnded = True

            If RowCnt > 0 Then
                ' Marks the added rows as Unchanged; this is skipped when the first data row was
                ' already blank.
                tblTDS24QXlsxDemo1Regular.AcceptChanges()
            End If

            Call SetAllBorderTypeNone(SheetNameTDSXlsxFileRegular, "A:BN", "")
        Catch EX As Exception
            ' If the failure happened inside the loop, rows added before it stay in the table in
            ' the Added state, because AcceptChanges was not reached.
            If Not updateEnded Then
                document24Q.EndUpdate()
            End If
            ' The exception is logged and shown but not rethrown, so the caller continues as if
            ' the method returned normally.
            Call ErrorDetails(EX, Me.Name, "")
            MsgBox(EX.Message.ToString)
        End Try

    End Sub

End Class
End Namespace
