' Validates the 24Q transaction sheet of the loaded workbook row by row, colors faulty cells and
' gathers the amount columns into the DataTable dt_24. The routine first loads the mapping sheet
' into MappingDeducteeColumn and counts the filled transaction rows. It then decides whether to
' validate when there are very many rows, and picks the quarterly statement text from the
' minor-head sheet. Unless deductor details are missing, it walks every row through columns 0 to
' 16, reporting each problem through SetColorFoColor. It also builds running totals in shared
' fields that other parts of the form read. All_Decision_Ref runs at the end, whether the pass
' finishes or fails.
Imports System.Data.OleDb
Imports unvell.ReoGrid
Imports DevExpress.Spreadsheet
Imports System.IO
Imports System.Math
Imports DevExpress.XtraSpreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole 24Q check in one pass and reports through sheet colors, shared fields and a
    ''' message box rather than a return value. RowTransItem and RowquField are declared outside the
    ''' Try so the Catch block can report the row and column being processed when an exception
    ''' occurred.
    ''' </summary>
    Private Sub frm_tdsreturn_queutility_24Q_Load()
        Dim RowTransItem As Integer = 0
        Dim RowquField As Integer = 0
        Try
            ' These accumulators live on the form, so they are zeroed here; otherwise a second run
            ' would add onto the totals of the first.
            DHQ_24Q = 0
            TotalAmountPaid = 0
            AssignedTotalTaxMonthly = 0
            RowCountNumber = 0
            ' Both sheets come from SP_App by stored index; every cell access below goes through
            ' these two worksheet fields and ws_MinorHead.
            ws_queutility24 = SP_App.Worksheets(IndexAssesmentuntility)
            ws_Mapping = SP_App.Worksheets(IndexMapping)
            Dim rng As DevExpress.Spreadsheet.Range = ws_Mapping.GetDataRange
            ' The mapping scan may run up to 100 rows past the reported data range, but it still
            ' stops at the first blank cell in column A.
            Dim rowthershold As Integer = 100 '100 rows for blank check will be taken

            ' Example: if the mapping data range ends at index 40, the loop bound is 140, yet a
            ' blank at index 12 ends it with nine entries (indexes 3 to 11).
            Dim lastMappingRow As Integer = rng.BottomRowIndex + rowthershold
            MappingDeducteeColumn = New Dictionary(Of String, Integer)
            ' Mapping rows are read from zero-based index 3, so the first three rows of the sheet
            ' are never loaded.
            For i As Integer = 3 To lastMappingRow
                If ws_Mapping.Cells(i, 0).DisplayText = "" Then
                    Exit For
                End If
                ' The key is the row index and the value is Val of the cell text, so "12abc"
                ' stores 12 and a non-numeric cell stores 0. A repeated key would throw, but each
                ' row index occurs once per run.
                MappingDeducteeColumn.Add(i, Val(ws_Mapping.Cells(i, 0).DisplayText))
            Next

            rng = ws_queutility24.GetDataRange

            ' filledRowCount counts rows from index 2 up to the first row where columns 0, 2 and 3
            ' are all blank. Example: data in indexes 2 to 6 and a blank row at 7 gives 5. With no
            ' blank row, the count is RowTransLast minus 1.
            Dim filledRowCount As Integer = 0
            Dim RowTransLast As Integer = rng.BottomRowIndex
            For RowTransItem = 2 To RowTransLast
                If Trim(ws_queutility24.Cells(RowTransItem, 0).DisplayText.ToString) = "" _
                    And Trim(ws_queutility24.Cells(RowTransItem, 2).DisplayText.ToString) = "" _
                    And Trim(ws_queutility24.Cells(RowTransItem, 3).DisplayText.ToString) = "" Then
                    ' The first fully blank row is marked "Not Required" in column B with a cyan
                    ' fill, and counting stops there, so rows below it are never counted.
                    CType(ws_queutility24.Cells(RowTransItem, 1), Global.DevExpress.Spreadsheet.Range).SetValue(vbLf & "   Not Required   ")
                    ws_queutility24.Cells(RowTransItem, 1).FillColor = System.Drawing.Color.Cyan
                    Exit For
                End If
                filledRowCount = filledRowCount + 1
            Next
            ' Both row-count fields are set from the same count; later code reads them to judge
            ' the size of the return.
            TransactionRowCount = filledRowCount
            TotalNoofTransRow = TransactionRowCount
            IsApplyValidation = True
            ' Above 50,000 rows, validation is allowed only if the first line of a settings file
            ' under the startup folder converts to True, or if CheckCScharpDT_Excel_25 approves
            ' it.
            If TotalNoofTransRow > 50000 Then
                Dim validationAllowedForHugeData As Boolean = False
                ' The path is the startup folder joined directly to StrConStringForValidation,
                ' with no separator added here. CType from the line text accepts "True" or
                ' "False"; other text throws and lands in the Catch block below.
                If File.Exists(Application.StartupPath & StrConStringForValidation) Then
                    Using validationReader As New StreamReader(Application.StartupPath & StrConStringForValidation)
                        validationAllowedForHugeData = CType(validationReader.ReadLine, Boolean)
                    End Using
                End If
                If validationAllowedForHugeData = False Then
                    ' The external check receives the assessee name label, the last character of
                    ' iCountPan, iCountFy and the row count; its Boolean result replaces the file
                    ' setting.
                    validationAllowedForHugeData = CheckCScharpDT_Excel_25(lblAssessName.Text, Microsoft.VisualBasic.Strings.Right(iCountPan, 1), iCountFy, TotalNoofTransRow)
                End If
                ' IsApplyValidation records the decision for other code; for rows between 50,001
                ' and 100,000 without approval, the pass below still runs with the flag False.
                IsApplyValidation = validationAllowedForHugeData
                If validationAllowedForHugeData = False Then
                    ' Only above 100,000 rows does a refusal stop the routine; it returns before
                    ' BeginUpdate, so no update bracket is left open at that point.
                    If TotalNoofTransRow > 100000 Then
                        Dim dr As DialogResult = MessageBox.Show("Validation not applied due to towards large volume of transactions. Please split the return.", "Filing-e-TDS")
                        Return

                    End If
                End If
            End If
            RowTransLast = 0
            ' The row walk below uses the sheet's bottom row index, not the counted rows, and
            ' stops on its own at the first blank serial cell.
            RowTransLast = rng.BottomRowIndex

            IsTanValidation_NeededFor27Asses = False

            ' The minor-head sheet is read only for cell B16 (index 15, 1), which picks the
            ' statement text.
            ws_MinorHead = SP_App.Worksheets(IndexAssesmentMinorhead)
            ' BeginUpdate batches the many color and value changes below so the sheet control does
            ' not redraw after each one.
            SP_App.BeginUpdate()
            ' The text of B16 is trimmed, passed through GetNewAdvanceExp and trimmed again before
            ' each comparison. Advance tax selects one statement, any of the seven listed deposit
            ' or liability constants selects the TDS/TCS statement, and anything else falls back
            ' to the general one.
            If Trim(GetNewAdvanceExp(Trim(ws_MinorHead.Cells(15, 1).DisplayText))) = AdvanceTaxPayment Then
                StrQuarterlyStatement = QuarterlyStatementAdvanceTax
            ElseIf Trim(GetNewAdvanceExp(Trim(ws_MinorHead.Cells(15, 1).DisplayText))) = TDSTCSDeposited_Liable_234E_7_8_26Q Or Trim(GetNewAdvanceExp(Trim(ws_MinorHead.Cells(15, 1).DisplayText))) = TDSTCSDeposited_Liable_234E_7_8_26QB Or _
            Trim(GetNewAdvanceExp(Trim(ws_MinorHead.Cells(15, 1).DisplayText.ToString()))) = TCSDeposited_Liable_234E_7_8_27EQ Or Trim(GetNewAdvanceExp(Trim(ws_MinorHead.Cells(15, 1).DisplayText.ToString()))) = TDSTCSDeposited_Liable_234E_7_8_15G_15H Or Trim(GetNewAdvanceExp(Trim(ws_MinorHead.Cells(15, 1).DisplayText.ToString()))) = TDSTCSDeposited_Liable_234E_7_8_27BQ Or _
            Trim(GetNewAdvanceExp(Trim(ws_MinorHead.Cells(15, 1).DisplayText.ToString()))) = TDSTCSDeposited_Liable_234E_7_8_26QE Or Trim(GetNewAdvanceExp(Trim(ws_MinorHead.Cells(15, 1).DisplayText.ToString()))) = TDSTCSDeposited_Liable_234E_7_8_24Q Then
                StrQuarterlyStatement = QuarterlyStatementTDSTCS
            Else
                StrQuarterlyStatement = QuarterlyStatement
            End If
            ' When B4 (index 3, 1) is blank while B5 holds text, the deductor details count as
            ' missing. The message goes into B4, B4 to F4 turn red, and no row validation takes
            ' place.
            If Trim(ws_queutility24.Cells(3, 1).DisplayText.ToString()) = "" And Trim(ws_queutility24.Cells(4, 1).DisplayText.ToString()) <> "" Then
                ws_queutility24.Cells(3, 1).Value = StrConstDeductorDetailsMissing
                ' colIndex 1 to 5 covers columns B through F of that row.
                For colIndex As Integer = 1 To 5
                    ws_queutility24.Cells(3, colIndex).FillColor = System.Drawing.Color.Red
                Next
                SP_App.EndUpdate()

            Else

                ' ExcelHeaderCommonFill is called here with the file-name label and again after
                ' the row walk with the end label, so it brackets the validation pass.
                ExcelHeaderCommonFill(FileNameConstExcelUtilTDS24, TransactionRow, StrConstAddtional)

                ' The DataTable is created only when the sheet has rows past index 0. With
                ' RowTransLast at 0 or 1, the walk from 2 never runs, so NewRow is never called.
                If RowTransLast > 0 Then

                    dt_24 = New DataTable

                    ' Columns are typed, so each value written into a row must convert to Integer,
                    ' String or Decimal. That is why the amount cells pass through ValDecimal
                    ' before assignment.
                    Dim idCol As DataColumn = dt_24.Columns.Add(conConstSerial, GetType(Integer))
                    Dim DeducteeCol As DataColumn = dt_24.Columns.Add(conConstDeducte, GetType(String))
                    Dim AmtPayered As DataColumn = dt_24.Columns.Add(conConstAmtPaid, GetType(Decimal))
                    Dim TaxDed As DataColumn = dt_24.Columns.Add(conConstTaxDeduct, GetType(Decimal))
                    Dim TaxDeposited As DataColumn = dt_24.Columns.Add(conConstTaxDeposited, GetType(Decimal))
                    Dim Surcharge As DataColumn = dt_24.Columns.Add(conConstSurcharge, GetType(Decimal))
                    Dim EduCess As DataColumn = dt_24.Columns.Add(conConstECESS, GetType(Decimal))
                    dt_24.Columns.Add(conConstTotalTaxDep, GetType(Decimal))
                    Dim RefundAmt As DataColumn = dt_24.Columns.Add(ConstKeyRefundAmt, GetType(Decimal))
                End If


                ' Each A1 address takes RowTransLast + 1 because A1 rows are one-based while the
                ' index is zero-based. Example: a bottom index of 49 formats E50, I50 and N50 as
                ' dd-MMM-yyyy.
                ws_queutility24.Range(("E" & RowTransLast + 1)).NumberFormat = "dd-MMM-yyyy"
                ws_queutility24.Range(("I" & RowTransLast + 1)).NumberFormat = "dd-MMM-yyyy"
                ws_queutility24.Range(("N" & RowTransLast + 1)).NumberFormat = "dd-MMM-yyyy"

                ' Unlike the counting loop, this walk stops only on a blank serial in column A, so
                ' a row with a serial but blank columns C and D is still validated here.
                For RowTransItem = 2 To RowTransLast
                    If Trim(ws_queutility24.Cells(RowTransItem, 0).DisplayText.ToString) = "" Then
                        ' The stopping row gets the same cyan "Not Required" marker in column B as
                        ' in the counting loop.
                        CType(ws_queutility24.Cells(RowTransItem, 1), Global.DevExpress.Spreadsheet.Range).SetValue(vbLf & "   Not Required   ")
                        ws_queutility24.Cells(RowTransItem, 1).FillColor = System.Drawing.Color.Cyan
                        Exit For
                    Else

                        ' One DataRow is filled per sheet row while the columns are checked, and
                        ' it is added only after all seventeen column cases have run.
                        Dim dr As DataRow = dt_24.NewRow()
                        ' Columns with no case, such as 0, 1 and 17 to 20, are only iterated, not
                        ' checked.
                        For RowquField = 0 To 20
                            Select Case RowquField
                                Case 2
                                    ' The column 2 rules are left wholly to CheckPanRefSalary,
                                    ' which gets the row and column indexes instead of a value.
                                    CheckPanRefSalary(RowTransItem, RowquField)

                                Case 3
                                    ' A fill whose known-color name reads LIGHTSTYLE is reset to
                                    ' white before the checks, so the only fill left on the cell
                                    ' is one set by this pass.
                                    If ws_queutility24.Cells(RowTransItem, RowquField).FillColor.ToKnownColor().ToString().ToUpper() = "LIGHTSTYLE" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.White
                                    End If
                                    ' The length test uses the untrimmed display text, so
                                    ' surrounding spaces count toward the limit of 10.
                                    If Len(UCase(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText)) > 10 Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        ' SetColorFoColor gets the sheet tag, the one-based row
                                        ' number (index + 1), the cell text, an error constant,
                                        ' the A1 address and a color constant.
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        DedNameMore10DigitsTDS24Excel, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If

                                    ' The special-character test runs on the upper-cased TextPad
                                    ' result, so letter case never affects it.
                                    If Not IsStringWithoutSpecialChar(UCase(TextPad(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText))) Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_ProvideResaon_Color_SplChar_D_Name, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If
                                    ' The value is trimmed and upper-cased after both checks, so
                                    ' the checks see the text as entered and the sheet keeps the
                                    ' normalized form.
                                    ws_queutility24.Cells(RowTransItem, RowquField).SetValue(Trim(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString).ToUpper)

                                Case 4
                                    ' Only emptiness is checked for column 4; its content is not
                                    ' validated here.
                                    If TextPad(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText) = "" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_SectionCode_Blank, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If

                                Case 5
                                    If ws_queutility24.Cells(RowTransItem, RowquField).FillColor.ToKnownColor().ToString().ToUpper() = "LIGHTSTYLE" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.White
                                    End If
                                    ' The date rules for column 5 are left to CheckQuarterDate
                                    ' after the fill reset.
                                    CheckQuarterDate(RowTransItem, RowquField)

                                Case 6
                                    ' A blank amount in column 6 is flagged, but its processing
                                    ' continues below.
                                    If TextPad(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText) = "" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_ProvideResaon_Color_Blank, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If
                                    ' Only non-negative values are added to TotalAmountPaid.
                                    ' Example: 1000, -50 and 200 give 1200; the negative amount is
                                    ' still passed to the checks below.
                                    If ValDouble(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText) >= 0 Then
                                        TotalAmountPaid = TotalAmountPaid + ValDouble(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText)
                                    End If
                                    CheckAmount(RowTransItem, RowquField)
                                    CheckAmountPaid(RowTransItem, RowquField)

                                Case 7
                                    ' This case and cases 10 and 12 read StrCellValue right after
                                    ' CheckAmount, so they rely on CheckAmount having set that
                                    ' shared field for this cell.
                                    CheckAmount(RowTransItem, RowquField)
                                    If Val(StrCellValue) < 0 Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_AmountPaid_Negative, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If
                                    ' Column 7, not column 6, fills the amount-paid field of the
                                    ' DataTable row.
                                    dr.Item(conConstAmtPaid) = ValDecimal(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText)

                                Case 8
                                    CheckAmount(RowTransItem, RowquField)
                                    ' ValDecimal turns the text into the Decimal the typed column
                                    ' needs.
                                    dr.Item(conConstTaxDeduct) = ValDecimal(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText)

                                Case 9
                                    CheckAmount(RowTransItem, RowquField)
                                    dr.Item(conConstTaxDeposited) = ValDecimal(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText)

                                Case 10
                                    ' Column 10 is overwritten with the sum of columns 7, 8 and 9,
                                    ' whatever was typed there. Example: 100 + 20 + 5 stores 125.
                                    ws_queutility24.Cells(RowTransItem, RowquField).SetValue(ValDecimal(ws_queutility24.Cells(RowTransItem, 7).DisplayText) + ValDecimal(ws_queutility24.Cells(RowTransItem, 8).DisplayText) + _
                                        ValDecimal(ws_queutility24.Cells(RowTransItem, 9).DisplayText))

                                    ' The total is read back from the cell's display text after
                                    ' SetValue, so AssignedTotalTaxMonthly adds the value as the
                                    ' sheet shows it.
                                    AssignedTotalTaxMonthly = AssignedTotalTaxMonthly + Val(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString)

                                    CheckAmount(RowTransItem, RowquField)
                                    If Val(StrCellValue) < 0 Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_TotalTaxDeposit_Negative, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If

                                    ' The DataTable total comes from the sum just written, not
                                    ' from the user's original entry.
                                    dr.Item(conConstTotalTaxDep) = ValDecimal(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText)

                                Case 11
                                    If ws_queutility24.Cells(RowTransItem, RowquField).FillColor.ToKnownColor().ToString().ToUpper() = "LIGHTSTYLE" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.White
                                    End If
                                    ' A code value of 2 forces the fill back to white before the
                                    ' blank and validity checks run.
                                    If Val(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText) = 2 Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.White
                                    End If
                                    ' A blank code is flagged only when column 10 is zero or more;
                                    ' with a negative total, a blank code skips this check and
                                    ' reaches only IsValidDeducteeCode.
                                    If Val(ws_queutility24.Cells(RowTransItem, 10).DisplayText) >= 0 And TextPad(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText) = "" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_DeducteeCode_Invalid, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If
                                    ' IsValidDeducteeCode reads the cell itself from the row and
                                    ' column indexes; a failure gets the same error constant as
                                    ' the blank case.
                                    If Not IsValidDeducteeCode(RowTransItem, RowquField) Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_DeducteeCode_Invalid, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If
                                    ' Val strips the text to its leading number before TextPad, so
                                    ' "02" is stored as 2 and non-numeric text as 0.
                                    dr.Item(conConstDeducte) = TextPad(Val(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText))

                                Case 12
                                    ' CheckAmount, CheckRefundAmount and the negative test below
                                    ' all see the value as entered.
                                    CheckAmount(RowTransItem, RowquField)
                                    ' CheckRefundAmount runs after CheckAmount on the same cell,
                                    ' so both can report on one refund value.
                                    CheckRefundAmount(RowTransItem, RowquField)
                                    If Val(StrCellValue) < 0 Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_RefundAmt_Negative, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If

                                    ' The refund stored in the DataTable is the ValDecimal of the
                                    ' display text, including a negative value that was flagged.
                                    dr.Item(ConstKeyRefundAmt) = ValDecimal(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText)

                                Case 13
                                    If ws_queutility24.Cells(RowTransItem, RowquField).FillColor.ToKnownColor().ToString().ToUpper() = "LIGHTSTYLE" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.White
                                    End If

                                    ' Column 13 may be blank only when the code in column 11 is
                                    ' blank too.
                                    If TextPad(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText) = "" And TextPad(ws_queutility24.Cells(RowTransItem, 11).DisplayText) <> "" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_QTRDateDeductee_Invalid, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If
                                    ' A positive total in column 10 with a zero or non-numeric
                                    ' column 13 is flagged. Any other nonzero total, including a
                                    ' negative one, goes to CheckQTRDateDeductee instead.
                                    If Val(ws_queutility24.Cells(RowTransItem, 10).DisplayText.ToString()) > 0 And Val(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString) = 0 Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_QTRDateDeductee_Invalid, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)

                                    ElseIf Val(ws_queutility24.Cells(RowTransItem, 10).DisplayText.ToString()) <> 0 Then

                                        CheckQTRDateDeductee(RowTransItem, RowquField)

                                    End If
                                    ' This call runs for every row regardless of which branch
                                    ' above was taken.
                                    CheckQTRDateDeductee(RowTransItem, RowquField)

                                Case 14
                                    ' As with column 13, column 14 is required whenever column 11
                                    ' holds a code.
                                    If TextPad(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText) = "" And TextPad(ws_queutility24.Cells(RowTransItem, 11).DisplayText) <> "" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                        SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                        CstErr_DeducteeAciveInActive_Blank, _
                                                        ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                        CstErr_ProvideResaon_Color)
                                    End If

                                Case 15
                                    ' The reason-code rules depend on the column 3 value held in
                                    ' strCode and on the assessment year. StrCellValue is reloaded
                                    ' here from column 15, upper-cased, for the comparisons below.
                                    Dim strSerialNo As String = TextPad(ws_queutility24.Cells(RowTransItem, 0).DisplayText)
                                    Dim strCode As String = TextPad(ws_queutility24.Cells(RowTransItem, 3).DisplayText)
                                    StrCellValue = UCase(TextPad(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText))
                                    If ws_queutility24.Cells(RowTransItem, RowquField).FillColor.ToKnownColor().ToString().ToUpper() = "LIGHTSTYLE" Then
                                        ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.White
                                    End If
                                    ' CDbl throws on non-numeric StrAssessmentYear, which sends
                                    ' control to the Catch block.
                                    If CDbl(StrAssessmentYear) > 2009 Then
                                        ' For years after 2009 and a column 3 value matching one
                                        ' of the three section constants, a reason is required and
                                        ' must equal ConstReasonCode3.
                                        If strCode = ConstSectionReason1 Or strCode = ConstSectionReason2 Or strCode = ConstSectionReason3 Then
                                            If StrCellValue = "" Then
                                                ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                                SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                                CstErr_ReasonCode_Invalid, _
                                                                ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                                CstErr_ProvideResaon_Color)
                                            End If
                                            If StrCellValue <> "" Then
                                                If StrCellValue <> ConstReasonCode3 Then
                                                    ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                                    SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                                    CstErr_ReasonCode_Invalid, _
                                                                    ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                                    CstErr_ProvideResaon_Color)
                                                End If
                                            End If
                                        ElseIf StrCellValue <> "" Then
                                            If Not (StrCellValue = AdvanceTaxPayment Or StrCellValue = ConstReasonCode2) Then
                                                ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                                SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                                CstErr_ReasonCode_Invalid, _
                                                                ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                                CstErr_ProvideResaon_Color)
                                            End If
                                        End If
                                    ElseIf StrCellValue <> "" Then
                                        If Not (StrCellValue = AdvanceTaxPayment Or StrCellValue = ConstReasonCode2 Or StrCellValue = ConstReasonCode3) Then
                                            ws_queutility24.Cells(RowTransItem, RowquField).FillColor = System.Drawing.Color.Red
                                            SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                            CstErr_ReasonCode_Invalid, _
                                                            ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                            CstErr_ProvideResaon_Color)
                                        End If
                                    End If

                                Case 16
                                    If TextPad(ws_queutility24.Cells(RowTransItem, RowquField).DisplayText) <> "" Then
                                        ' A filled column 16 is reported only for assessment years
                                        ' up to 2012. Unlike the other checks, this one does not
                                        ' turn the cell red.
                                        If Not (CDbl(StrAssessmentYear) > 2012) Then
                                            SetColorFoColor("S24", RowTransItem + 1, ws_queutility24.Cells(RowTransItem, RowquField).DisplayText.ToString, _
                                                            CstErr_NatureofRem_NotApplicable, _
                                                            ws_queutility24.Cells(RowTransItem, RowquField).GetReferenceA1.ToString, _
                                                            CstErr_ProvideResaon_Color)
                                        End If
                                    End If

                            End Select
                        Next
                        ' RowCountNumber ends as the number of rows added to dt_24 in this pass.
                        RowCountNumber = RowCountNumber + 1
                        dt_24.Rows.Add(dr)
                    End If

                Next RowTransItem

                ' All_Decision_Ref runs after the walk here and again in the Catch block, so it is
                ' reached whether or not the pass completes.
                All_Decision_Ref()

                If RowTransLast > 0 Then
                    ' AcceptChanges marks the added rows as unchanged. It runs under the same
                    ' RowTransLast test that created the table, since dt_24 may not exist
                    ' otherwise.
                    dt_24.AcceptChanges()
                End If

                ' The end label closes the pair opened by the earlier ExcelHeaderCommonFill call.
                ExcelHeaderCommonFill(StrConstProcessend_lbl, TransactionRow, StrConstProcessendAddtional)


            End If

        Catch ex As Exception
            ' On any exception, the overload taking the exception and the form name is called with
            ' the start label's extra text.
            ExcelHeaderCommonFill(ex, Me.Name, StrConstAddtional)
            All_Decision_Ref()

            ' The row and column are shown one-based. Example: a failure at RowTransItem 5,
            ' RowquField 7 reads Row 6 Column 8, followed by columns E and C of that row and the
            ' exception text, with font tags around the numbers.
            Dim dr As MsgBoxResult = MsgBox(("Error at Row <font id='Redtext'>") & RowTransItem + 1 & ("</font> Column <font id='Redtext'>") & RowquField + 1 & ("</font> ") & Trim(ws_queutility24.Cells(RowTransItem, 4).DisplayText) & "-" & Trim(ws_queutility24.Cells(RowTransItem, 2).DisplayText) & " " & ex.Message)
        End Try


    End Sub

End Class
End Namespace
