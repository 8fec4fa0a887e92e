' Checks and normalises the data rows of the worksheet named by months(8), one cell at a time. It
' colours faulty cells red and sends each fault to ShowWarning. It also writes NOTREQ into blank
' optional cells and fills computed columns with counts and with results from CalculateTotal194P
' and CalculateSubstract_194P. The work depends on form-level state: workbook_vb, activesheet_vb,
' worksheet_vb, rng, TDSYearID, LastRow194P and Section194p_cnt. TDSYearID must be read before the
' row loop because the category 3BA rules depend on it. After the last row, the results go to
' SectionPosting, and any exception stops the run through stopexcel and ErrorReport.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Drawing
Imports ToDoList.InstallationClass
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports DevExpress
Imports DevExpress.Data
Imports DevExpress.Spreadsheet
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraPrinting
Imports DevExpress.Snap.Core.Fields
Imports DevExpress.XtraRichEdit
Imports System.Data.OleDb
Imports System.Math
Imports DevExpress.XtraEditors


Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form
#Region "TDS 194P"

    ''' <summary>
    ''' Walks rows from index 2 down to the first row whose columns 0 and 2 are both blank. For each
    ''' row it processes columns 0 to 70 from left to right. Because the order is left to right, a
    ''' column that reads its neighbours sees the earlier columns already rewritten and the later
    ''' ones still in their raw state.
    ''' </summary>
    Sub verifySection194P_Details()

        ' GrossTotal and SubTotal are declared once for the whole method and reused across rows.
        ' Columns 65 and 67 reset them before use, so no value carries over from an earlier row.
        Dim GrossTotal As Double = 0
        Dim SubTotal As Double = 0
        ' Both counters are reset before the sheet-count guard. An early exit therefore still
        ' leaves them at zero, not at the values from a previous run.
        Section194p_cnt = 0
        Try
            cnt194P = 0
            ' A workbook with fewer than 10 sheets is skipped entirely. Nothing is checked or
            ' coloured, and SectionPosting is not called.
            If workbook_vb.Sheets.Count < 10 Then
                Exit Sub
            End If
            ' Takes the first four characters of the display text of row 30, column 1 on the
            ' active sheet. If that text is shorter than four characters, Substring throws and
            ' control goes to the Catch block.
            TDSYearID = activesheet_vb.Cells.Item(30, 1).DisplayText.ToString.Substring(0, 4)
            ' rng holds the target worksheet for the whole loop. Every Cells call below addresses
            ' that sheet by zero-based row and column.
            rng = workbook_vb.Worksheets.Item(months(8))
            ' The row limit comes from the data range of worksheet_vb, not from rng. The blank-row
            ' test below can end the loop earlier.
            Dim lastRow As Integer = worksheet_vb.GetDataRange.BottomRowIndex
            LastRow194P = 0
            Dim tds_cat As String = ""
            ' y is a Double, so every cell access converts it with CInt. Each warning passes y +
            ' 1, which is the 1-based row number the user sees, for example index 2 is row 3.
            For y As Double = 2 To lastRow
                ' A row counts as the end of the data only when both column 0 and column 2 are
                ' blank. A row with just one of them filled is still processed, and its blank cell
                ' gets flagged.
                If Trim(rng.Cells((y), 0).DisplayText.ToString) = "" And Trim(rng.Cells(y, 2).DisplayText.ToString) = "" Then
                    Exit For
                End If

                ' Records the index of the last row reached, so after the loop it holds the final
                ' data row. It stays 0 if the first row is already empty.
                LastRow194P = y

                ' Columns 68 to 70 match no Case below, so they only have their fill reset to
                ' white.
                For x As Double = 0 To 70
                    ' The category is read from column 4 of the current row. Columns 7, 8 and 14
                    ' to 58 use it for the "3BA" rule.
                    tds_cat = rng.Cells((y), 4).DisplayText.Trim.ToUpper
                    ' Every cell is reset to white before its checks. A red mark from an earlier
                    ' run clears once the value is corrected.
                    rng.Cells((y), (x)).FillColor = Color.White
                    Select Case x
                        Case 0

                            rng.Cells((y), (x)).FillColor = Color.White

                            ' Column 0 must be numeric. A blank cell and a non-numeric cell are
                            ' both coloured red, and both report the same message text.
                            If Trim(rng.Cells(CInt(y), (x)).DisplayText) = "" Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Should not be Blank...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                            ElseIf Not IsNumeric(Trim(rng.Cells(CInt(y), (x)).DisplayText)) Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Should not be Blank...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                            End If
                        Case 1
                            ' The value is trimmed and uppercased, then written back before
                            ' validation. The sheet keeps the normalised form even when
                            ' CheckCode_194P rejects it.
                            rng.Cells(CInt(y), (x)).SetValue(Trim(rng.Cells(CInt(y), (x)).DisplayText.ToString).ToUpper)
                            If CheckCode_194P(UCase(Trim(rng.Cells(CInt(y), (x)).DisplayText))) = False Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Invalid PAN Entry...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                            End If


                        Case 2
                            ' Column 2 is replaced by whatever xplaceName returns for its trimmed
                            ' text.
                            rng.Cells(CInt(y), (x)).SetValue(xplaceName(Trim(rng.Cells(CInt(y), (x)).DisplayText)))
                        Case 3
                            If Trim(rng.Cells(CInt(y), (x)).DisplayText) = "" Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Should not be Blank...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                            End If
                        Case 4
                            If Trim(rng.Cells(CInt(y), (x)).DisplayText) = "" Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Should not be Blank...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                            End If
                        Case 5

                            ' Val reads leading digits and returns 0 for blank or non-numeric
                            ' text, so both cases are flagged. A negative value matches neither
                            ' branch and stays white from the reset above.
                            If Val(Trim(rng.Cells(CInt(y), (x)).DisplayText)) = 0 Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Should not be 0...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                            ElseIf Val(Trim(rng.Cells(CInt(y), (x)).DisplayText)) > 0 Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.White
                            End If

                        Case 6

                            Dim ChequeCount As Integer
                            ChequeCount = 0

                            ' The zero check runs on the value already in column 6, before this
                            ' case overwrites it with the payment count. On a rerun it therefore
                            ' tests the count written by the previous run.
                            If Val(Trim(rng.Cells(CInt(y), (x)).DisplayText)) = 0 Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Should not be 0...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                            ElseIf Val(Trim(rng.Cells(CInt(y), (x)).DisplayText)) > 0 Then
                                rng.Cells(CInt(y), (x)).FillColor = Color.White
                            End If


                            ' Columns 7 and 8 are read as they were before this row's Case 7 and
                            ' Case 8 run. With 3000 in column 7 and blank column 8, the count is
                            ' 1.
                            If Val(rng.Cells(CInt(y), 7).DisplayText) > 0 Then
                                ChequeCount = ChequeCount + 1
                            End If
                            If Val(rng.Cells(CInt(y), 8).DisplayText) > 0 Then
                                ChequeCount = ChequeCount + 1
                            End If


                            ' Column 6 ends up holding 0, 1 or 2: the number of columns 7 and 8
                            ' with a positive value.
                            rng.Cells(CInt(y), (x)).SetValue(ChequeCount)
                        Case 7
                            ' When the year is 2020 or later and the category is "3BA", any
                            ' positive amount is flagged, whatever the warning text says. In all
                            ' other cases only amounts above 50000 are flagged.
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            ElseIf Val(Trim(rng.Cells(CInt(y), (x)).DisplayText)) > 50000 Then
                                ' Reached only outside the 3BA rule. With 60000 the cell is
                                ' flagged; with 50000 it is not, because the test is strictly
                                ' greater than.
                                rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "should be less than 50000...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                            End If

                        Case 8


                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If

                            ElseIf rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                ' Blank column 8 gets NOTREQ only outside the 3BA rule. Under that
                                ' rule a blank cell is left blank.
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 9
                            ' Column 9 is overwritten with the result of CalculateTotal194P for
                            ' this row and column, so any value typed there is replaced on every
                            ' run.
                            rng.Cells(CInt(y), (x)).SetValue(CalculateTotal194P(y, x, telanganamonths(15)))

                        Case 10
                            ' Column 10 is likewise always replaced, here by the result of
                            ' CalculateSubstract_194P.
                            rng.Cells(CInt(y), (x)).SetValue(CalculateSubstract_194P(y, x, telanganamonths(16)))

                        Case 11
                            If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 12
                            rng.Cells(CInt(y), (x)).SetValue(CalculateTotal194P(y, x, telanganamonths(17)))

                        Case 13
                            ' Column 13 becomes a count of payment groups that hold a positive
                            ' amount. Column 14 counts as one group on its own. Columns 17 to 58
                            ' count in fixed triples (17–19, 20–22 and so on up to 56–58), giving
                            ' at most 15.
                            Dim Chq_cnt As Integer
                            Chq_cnt = 0

                            ' Columns 15 and 16 are not part of any group. Columns 14 to 58 are
                            ' read before this row's later cases rewrite them.
                            If Val(rng.Cells(CInt(y), 14).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If

                            ' A triple adds only one to the count, however many of its three cells
                            ' are positive. For example, 1000 in column 14, 500 in column 20 and
                            ' 200 in column 41 give 3.
                            If Val(rng.Cells(CInt(y), 17).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 18).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 19).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If

                            If Val(rng.Cells(CInt(y), 20).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 21).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 22).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If
                            If Val(rng.Cells(CInt(y), 23).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 24).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 25).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If

                            If Val(rng.Cells(CInt(y), 26).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 27).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 28).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If


                            If Val(rng.Cells(CInt(y), 29).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 30).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 31).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If
                            If Val(rng.Cells(CInt(y), 32).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 33).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 34).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If
                            If Val(rng.Cells(CInt(y), 35).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 36).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 37).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If

                            If Val(rng.Cells(CInt(y), 38).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 39).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 40).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If
                            If Val(rng.Cells(CInt(y), 41).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 42).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 43).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If

                            If Val(rng.Cells(CInt(y), 44).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 45).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 46).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If
                            If Val(rng.Cells(CInt(y), 47).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 48).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 49).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If
                            If Val(rng.Cells(CInt(y), 50).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 51).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 52).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If
                            If Val(rng.Cells(CInt(y), 53).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 54).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 55).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If

                            If Val(rng.Cells(CInt(y), 56).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 57).DisplayText) > 0 Or Val(rng.Cells(CInt(y), 58).DisplayText) > 0 Then
                                Chq_cnt = Chq_cnt + 1
                            End If

                            ' Any earlier content of column 13 is replaced by the computed count.
                            rng.Cells(CInt(y), (x)).SetValue(Chq_cnt)
                        Case 14
                            ' Columns 14, 15, 17, 19 and 20 follow the same pattern. Under the 3BA
                            ' rule any positive amount is flagged. Otherwise a blank cell is
                            ' filled with NOTREQ and no upper limit is checked.
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            ElseIf rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 15
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            ElseIf rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 16


                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then

                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If


                            Else
                                ' Outside the 3BA rule, column 16 is capped at 150000 and a blank
                                ' cell gets NOTREQ. Both tests run, but a blank cell reads as 0
                                ' and so is never also flagged.
                                If Val(Trim(rng.Cells(CInt(y), (x)).DisplayText)) > 150000 Then

                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "should be less than 150000...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")

                                End If
                                If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                    rng.Cells(CInt(y), (x)).SetValue(NOTREQ)

                                End If
                            End If
                        Case 17
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            ElseIf rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 18
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then

                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If

                            Else
                                ' Columns 18, 21 and 22 are also passed to CheckAmountSalary_194P
                                ' outside the 3BA rule. The NOTREQ fill comes after that call, so
                                ' it sees the blank cell.
                                CheckAmountSalary_194P(y, x)
                                If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                    rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                                End If
                            End If
                        Case 19
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            ElseIf rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 20
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            ElseIf rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 21
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            Else
                                CheckAmountSalary_194P(y, x)
                                If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                    rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                                End If

                            End If
                        Case 22
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            Else
                                CheckAmountSalary_194P(y, x)
                                If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                    rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                                End If

                            End If

                        ' Columns 23 to 25 have no 3BA check of their own, although column 13
                        ' counts them as one payment group.
                        Case 23, 24, 25
                            If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 26, 27, 28, 29, 30, 31, 32, 33, 34,
                        35, 36, 37, 38, 39, 40, 41, 42, 43, 44, 45, 46, 47, 48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 58
                            ' Columns 26 to 58 are checked only under the 3BA rule. Outside it
                            ' they are left as entered, and blanks are not filled with NOTREQ.
                            If TDSYearID >= CInt(2020) And tds_cat = "3BA" Then
                                If Val(rng.Cells(CInt(y), (x)).DisplayText) > CDbl(0) Then
                                    rng.Cells(CInt(y), (x)).FillColor = Color.Red
                                    ShowWarning(months(8), (y + 1), rng.Cells(CInt(y), (x)).DisplayText.ToString, "Category 3BA, CHEQUE / CASH / CARD Amount SHould be less than 5000 ...", rng.Cells(CInt(y), (x)).GetReferenceA1.ToString, "")
                                End If
                            End If

                        Case 59
                            If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 60
                            ' Column 60 is always replaced by the result of
                            ' CalculateSubstract_194P.
                            rng.Cells(CInt(y), (x)).SetValue(CalculateSubstract_194P(y, x, telanganamonths(28)))

                        ' Columns 59, 61 to 64 and 66 are optional: a blank cell gets NOTREQ and
                        ' any other value is kept unchanged.
                        Case 61, 62, 63, 64
                            If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If
                        Case 65
                            GrossTotal = 0
                            SubTotal = 0


                            ' Column 65 is the sum of a CalculateTotal194P result and a
                            ' CalculateSubstract_194P result. With 1000 and -200 it becomes 800.
                            GrossTotal = CalculateTotal194P(y, x, telanganamonths(29))
                            SubTotal = CalculateSubstract_194P(y, x, telanganamonths(30))
                            ' Val turns the Double sum into text and back into a number before it
                            ' is written.
                            rng.Cells(CInt(y), (x)).SetValue(Val(GrossTotal + SubTotal))


                        Case 66
                            If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            End If


                        Case 67
                            SubTotal = 0
                            ' Column 67 is recomputed only when it already holds a value. A blank
                            ' cell gets NOTREQ and no calculation is done.
                            If rng.Cells(CInt(y), (x)).DisplayText.Trim = "" Then
                                rng.Cells(CInt(y), (x)).SetValue(NOTREQ)
                            Else
                                SubTotal = CalculateSubstract_194P(y, x, telanganamonths(31))
                                rng.Cells(CInt(y), (x)).SetValue(SubTotal)
                            End If
                    End Select


                Next

                ' Counts rows that reached the end of the column loop. An exception in mid-row
                ' jumps to Catch and leaves this row uncounted.
                Section194p_cnt = Section194p_cnt + 1
            Next

            ' Runs only after every row is processed without an exception.
            SectionPosting(telanganamonths(32), months(8), months(14))

        Catch ex As Exception
            ' Any exception in the checks, including a short year cell, stops the run through
            ' stopexcel before the error is reported.
            stopexcel()
            ErrorReport(ex, Me.Name, months(14))
        End Try

    End Sub
#End Region
End Class
End Namespace
