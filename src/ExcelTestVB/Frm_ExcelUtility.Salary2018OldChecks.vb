Imports DevExpress
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.Data.Mask
Imports DevExpress.XtraSpreadsheet
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Runtime
Imports System.Web.Services

Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports unvell.ReoGrid
Imports unvell.ReoGrid.DataFormat
Imports BrasatiaPostActivity


Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks every salary row from sheet index 2 across columns 0 to 76. Some cells get normalised
    ''' or computed values written back, faulty cells are filled red, and each fault is listed
    ''' through WebGridColumn. The run stops at the first row whose columns 0 and 3 are both blank.
    ''' Any exception stops it with the remaining rows unchecked.
    ''' </summary>
    Public Sub verifySalaryNew_2018_old()
        ' i and j are Doubles, yet they index Cells and drive Select Case. Both loops start at
        ' whole numbers and step by 1, so the implicit conversion to whole row and column indexes
        ' never rounds, and each Case label matches at most once per row.
        Dim i, j As Double
        ' In VB.NET all three names share the As String clause. They carry state between the
        ' columns of one row: tdsAmt1 holds the value of the current block's deciding column
        ' (48/49, 59 or 69), strReason the current entry text, and tdsRate the cell under test in
        ' columns 70 to 76.
        Dim tdsAmt1, strReason, tdsRate As String
        ' tdsaAmt2 holds the count read from column 50 and later from column 60, which the entry
        ' columns test against thresholds 0 to 4. serialNo feeds the progress text and rises once
        ' per finished row.
        Dim tdsaAmt2, serialNo As Integer
        ' Both totals are scratch values used only by columns 22 and 43, and each of those columns
        ' recalculates them before use.
        Dim totalSalaryPaid, totalAnotherSalaryPaid As Double

        ' These are set once per call, not once per row. Within a row, each one is rewritten by
        ' its source column before a later column of that row depends on it.
        tdsAmt1 = ""
        strReason = ""
        tdsRate = ""
        tdsaAmt2 = 0
        totalSalaryPaid = 0
        totalAnotherSalaryPaid = 0
        serialNo = 0
        ' A failure during setup, before the first row is read, lands in the same catch block as a
        ' failure inside a row.
        Try
            ' ExcelFileName is a form member that is forced to 0 on every call, so the array built
            ' next has the same size whatever value it held before.
            Me.ExcelFileName = 0
            ' With ExcelFileName set to 0, the array holds one element, because VB takes the bound
            ' as the upper index.
            typeOfSalaryList = New SalaryModule.SalaryTypeInfo(Me.ExcelFileName) {}
            ' InitiateSalaryType runs inside the Try after the new array is assigned. An exception
            ' from it is therefore reported by the catch block, and no row is visited.
            Call InitiateSalaryType()

            ' FyYear comes from the first four characters of row 30, column 1 (zero-based) of the
            ' deductor sheet. It is read once, so every row is judged against the same year. Text
            ' shorter than four characters makes Substring throw, and the catch block reports it
            ' before any row is checked.
            ExcelColumn.FyYear = ExcelColumn.DeductorWorksheet.Cells(30, 1).DisplayText.ToString().Substring(0, 4)
            ' Binding to SpreadsheetControl1.Document makes every SetValue and FillColor below act
            ' on the workbook held by the form's spreadsheet control.
            ExcelColumn.spreadsheet1 = SpreadsheetControl1.Document
            ' The working sheet is fetched by key GlobalizeString(29793). The same key is the
            ' first argument of every WebGridColumn report, so each listed fault names the sheet
            ' being edited.
            ExcelColumn.Worksheet1 = ExcelColumn.spreadsheet1.Worksheets.Item(GlobalizeString(29793))
            ' intrecordRows fixes the loop's upper bound once, before any row is rewritten. A VB
            ' For evaluates its end value once, so SetValue calls inside the loop never change how
            ' many rows are visited.
            Dim intrecordRows As Integer
            ' BottomRowIndex is zero-based, so with data from index 2 intrecordRows is the number
            ' of rows, and the loop runs to intrecordRows + 1. Example: if used rows reach index
            ' 101, rows 2 to 101 are checked.
            intrecordRows = ExcelColumn.Worksheet1.GetDataRange.BottomRowIndex - 1
            ' This MergeRange runs before any row is read. When a row throws, the closing
            ' MergeRange after the loop is skipped, while the catch block still calls AutoFit.
            ExcelColumn.MergeRange(GlobalizeString(48124), GlobalizeString(33649), GlobalizeString(48187))
            ' ErrorListing receives an empty string once here, before the per-row progress
            ' messages built inside the loop.
            ExcelColumn.ErrorListing("")
            ' Indexes 0 and 1 are skipped, so data starts at index 2, the third sheet row. Every
            ' report passes i + 1, the one-based row number that matches the A1 reference, so
            ' index 2 is reported as row 3.
            For i = 2 To intrecordRows + 1
                ' The loop ends early at the first row where columns 0 and 3 are both blank after
                ' Trim. Rows below such a gap are not checked even if they hold data.
                If Trim(ExcelColumn.Worksheet1.Cells(i, 0).DisplayText.ToString()) = "" And Trim(ExcelColumn.Worksheet1.Cells(i, 3).DisplayText.ToString()) = "" Then
                    ' Exit For leaves only the row loop, so AutoFit and the closing MergeRange
                    ' after it still run, just as on a normal finish.
                    Exit For
                End If
                ' appActivity is the zero-based data row position: 0 for sheet index 2.
                ExcelColumn.appActivity = i - 2
                ' serialNo counts rows already finished, so the progress text shows the rows done
                ' before this one out of intrecordRows.
                ExcelColumn.ErrorListing(GlobalizeString(43006) & intrecordRows & GlobalizeString(33559) & serialNo)
                ' Columns must be visited left to right in one pass. tdsAmt1, tdsaAmt2 and
                ' strReason are written by earlier columns of a row and read by later ones, so
                ' reordering the cases or the loop would check a column against another column's
                ' value. Indexes 77 to 79 have no case and are left unchanged.
                For j = 0 To 79
                    ' Each Case handles one column, or a group of columns sharing one check. A
                    ' column number with no Case falls through and nothing happens to it.
                    Select Case j
                        Case 0
                            ' The fill is reset to white first, so a cell corrected since the last
                            ' run loses its red.
                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White

                            ' Column 0 is only tested for being empty after CleanText. Its content
                            ' is not otherwise validated here, although together with column 3 it
                            ' decides the stop test above.
                            If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                ' Every fault in this method is recorded the same way: the cell is
                                ' filled red, and then one WebGridColumn entry is added for it.
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                ' WebGridColumn takes the sheet key, the one-based row, the cell
                                ' text, the message key, the A1 reference, and
                                ' GlobalizeString(17711), which every report in this method passes
                                ' last.
                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(44019), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                            End If
                        ' Column 1 is the only column sent to CheckHigherRatePan. It shares
                        ' message key 42070 with the entry-name checks in columns 51, 53, 55 and
                        ' 57.
                        Case 1
                            ' The name is trimmed, uppercased and written back before CheckName,
                            ' so the sheet keeps the normalised text even when the check fails.
                            ' CheckHigherRatePan runs for every row whatever the result.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(Trim(ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString()).ToUpper())

                            ' CheckName gets the text re-read from the cell after the write-back,
                            ' cleaned and uppercased, so the result depends on the normalised
                            ' value rather than on what was typed.
                            If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))) = True) Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                ' The report reads DisplayText after the write-back, so the listed
                                ' text is the trimmed, uppercased form.
                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(42070), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                            End If
                            ' CheckHigherRatePan receives only the row and column indexes.
                            ' Anything it reads from the sheet is therefore in the state left by
                            ' the uppercase write-back above.
                            CheckHigherRatePan(i, j)
                        ' Column 2 is only normalised. This method sets or resets no colour for it
                        ' and lists nothing for it.
                        Case 2
                            ' Blank cells are left untouched. Only non-blank text is rewritten
                            ' through SpaceString with 10.
                            If Len(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)) > 0 Then
                                ' SpaceString receives the CleanText result, and its return value
                                ' replaces the cell. After a run the cell holds that output, not
                                ' the typed text.
                                ExcelColumn.Worksheet1.Cells(i, j).SetValue(ExcelColumn.SpaceString(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText), 10))
                            End If

                        ' The stop test at the top of the row reads column 3 before this rewrite.
                        ' Whether a row ends the run depends on the typed text, not on what
                        ' xplaceName returns.
                        Case 3
                            ' The cell is always overwritten with the result of xplaceName and is
                            ' never coloured here.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(Me.xplaceName(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))

                        ' Column 4 does not reset its fill to white first. A cell that passes both
                        ' tests keeps whatever colour it had before this run.
                        Case 4
                            ' A blank cell is reported here, and the second test still runs on it,
                            ' so one cell can produce two entries with message key 43380.
                            If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(43380), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                            End If

                            ' The four allowed values are compared exactly, with case, after
                            ' CleanText. VB's Or evaluates all four comparisons, and each one
                            ' re-reads and re-cleans the cell.
                            If Not (TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = GlobalizeString(44076) Or TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = GlobalizeString(38480) Or TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = GlobalizeString(44079) Or TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = GlobalizeString(38489)) Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(43380), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                            End If
                        ' Columns 5 and 6 share one rule: the cell must be non-blank and accepted
                        ' by CheckDigit. Like column 4, neither resets its fill, so a passing cell
                        ' keeps its earlier colour.
                        Case 5, 6
                            If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(44082), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                            Else
                                ' Blank values and values failing CheckDigit share message key
                                ' 44082.
                                If Not (CheckDigit(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))) Then
                                    ' CheckDigit is reached only for non-blank text, so this
                                    ' method never passes it an empty cleaned string.
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(44082), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                End If

                            End If
                        ' Among the columns that call CheckAmountSalary, column 7 is the only one
                        ' whose own code here sets white for a valid value.
                        Case 7
                            ' CheckAmountSalary runs before the zero test. A positive amount then
                            ' sets the fill to white, replacing any colour that call gave the
                            ' cell.
                            CheckAmountSalary(i, j)
                            ' Val reads only a leading number. Non-numeric text counts as 0 and is
                            ' reported as zero, while "12abc" counts as 12. Negative amounts match
                            ' neither branch and keep their current fill.
                            If Val(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)) = 0 Then
                                ' The zero test runs whatever CheckAmountSalary did with the cell,
                                ' and lists its fault with key 44171. Example: text "abc" reads as
                                ' 0 through Val and is listed here.
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(44171), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                            ElseIf Val(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)) > 0 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                            End If
                        ' Within this method these columns get nothing beyond CheckAmountSalary.
                        ' Any colour change or listing for them in this run comes from that call.
                        Case 8, 9, 11, 12, 13, 14, 15, 16, 17
                            CheckAmountSalary(i, j)
                        Case 10
                            ' Column 10 uses CheckAmount rather than CheckAmountSalary. The check
                            ' sees the typed value before CalculateTotal overwrites it. Columns
                            ' 18, 25 and 36 follow the same check-then-overwrite order.
                            Call CheckAmount(i, j)
                            ' CalculateTotal receives the row, the column and key 44382. Its
                            ' result replaces the typed value after CheckAmount has judged it, so
                            ' the sheet ends up showing the computed total.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(CalculateTotal(i, j, GlobalizeString(44382)))
                        Case 18
                            CheckAmountSalary(i, j)
                            ' Column 18 takes its total from key 48216. Any report from the check
                            ' above refers to the typed text, which this write then replaces.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(CalculateTotal(i, j, GlobalizeString(48216)))
                        ' FyYear is compared with numbers here and in every later year test. The
                        ' four characters read from the deductor sheet therefore act as a numeric
                        ' year throughout the run.
                        Case 19
                            ' The limit depends on FyYear: 40000 for 2018 and 50000 for 2019
                            ' onward. For earlier years column 19 gets no check at all, not even
                            ' CheckAmountSalary. Example: 45000 is reported for 2018 and passes
                            ' for 2019.
                            If ExcelColumn.FyYear = 2018 Then

                                ' CheckAmountSalary runs before the cap in both year branches, so
                                ' the cap can only add red on top of whatever that call left.
                                CheckAmountSalary(i, j)
                                ' The limit test is strictly greater, so exactly 40000 passes. A
                                ' larger value is listed with key 43716, the key the 2019 branch
                                ' also uses.
                                If Val(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)) > 40000 Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(43716), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                End If

                            ElseIf ExcelColumn.FyYear >= 2019 Then

                                CheckAmountSalary(i, j)
                                ' Exactly 50000 passes, and 50001 is listed with key 43716.
                                ' Neither branch sets white, so a passing value keeps the colour
                                ' it already had.
                                If Val(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)) > 50000 Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(43716), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                End If
                            End If

                        ' Columns 20 and 21 get only CheckAmountSalary.
                        Case 20, 21
                            CheckAmountSalary(i, j)
                        ' Column 22 reuses the method-level totals. It zeroes them and then takes
                        ' them from two CalculateTotal calls with keys 43783 and 48251.
                        Case 22
                            totalSalaryPaid = 0
                            totalAnotherSalaryPaid = 0
                            ' Both calls receive the same row and column 22; only the key argument
                            ' differs between them.
                            totalSalaryPaid = CalculateTotal(i, j, GlobalizeString(43783))
                            totalAnotherSalaryPaid = CalculateTotal(i, j, GlobalizeString(48251))
                            ' The cell becomes the difference of two CalculateTotal results; for
                            ' example, 500000 and 40000 give 460000. Any typed value is lost and
                            ' nothing is checked. Column 43 works the same way with its own keys.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(Val(totalSalaryPaid - totalAnotherSalaryPaid))
                        ' Column 23 has no upper bound and no blank test. A blank or non-numeric
                        ' cell reads as 0 through Val and passes.
                        Case 23
                            ' Only a lower bound applies. -250000 is reported, while -150000 and
                            ' every positive value pass. This column gets no CheckAmountSalary
                            ' call.
                            If Val(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)) < -200000 Then
                                ' The test is strictly less, so exactly -200000 passes, while
                                ' -200001 is listed with key 44451.
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(44451), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                            End If

                        ' Column 24 gets only CheckAmountSalary. Its neighbour, column 23, gets
                        ' only the lower-bound test.
                        Case 24
                            CheckAmountSalary(i, j)
                        Case 25
                            CheckAmountSalary(i, j)
                            ' Column 25 takes its total from key 48274.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(CalculateTotal(i, j, GlobalizeString(48274)))

                        Case 26
                            ' The cap below can only add red. Column 26's own code never sets
                            ' white, so a cell brought within the cap on a later run keeps any red
                            ' unless something else clears it.
                            CheckAmountSalary(i, j)
                            ' The cap is 150000 when FyYear is after 2013 and 100000 otherwise.
                            ' Example: 120000 passes for 2014 but is reported for 2013.
                            If ExcelColumn.FyYear > 2013 Then
                                ' Exactly 150000 passes. Values over the cap are listed with key
                                ' 43794 in both year branches.
                                If Val(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)) > 150000 Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(43794), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                End If

                            Else
                                ' Exactly 100000 passes for years up to 2013, and 100001 is
                                ' listed.
                                If Val(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)) > 100000 Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(43794), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                End If
                            End If
                        ' These nine columns get only CheckAmountSalary.
                        Case 27, 28, 29, 30, 31, 32, 33, 34, 35
                            CheckAmountSalary(i, j)
                        Case 36
                            CheckAmountSalary(i, j)
                            ' Column 36 takes its total from key 48291, after CheckAmountSalary
                            ' has judged the typed value.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(CalculateTotal(i, j, GlobalizeString(48291)))
                        Case 37
                            ' Columns 37, 46 and 47 are written from CalculateSubstract or
                            ' CalculateTotal without any check, so whatever was typed is replaced.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(CalculateSubstract(i, j, GlobalizeString(48366)))
                        ' Columns 38 to 42 get only CheckAmountSalary.
                        Case 38, 39, 40, 41, 42
                            CheckAmountSalary(i, j)
                        Case 43
                            ' Column 43 zeroes both shared totals and recomputes them with keys
                            ' 48377 and 48394, so nothing carries over from column 22.
                            totalSalaryPaid = 0
                            totalAnotherSalaryPaid = 0
                            totalSalaryPaid = CalculateTotal(i, j, GlobalizeString(48377))
                            totalAnotherSalaryPaid = CalculateTotal(i, j, GlobalizeString(48394))
                            ' Example: totals of 300000 and 50000 write 250000 here, replacing any
                            ' typed value.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(Val(totalSalaryPaid - totalAnotherSalaryPaid))
                        ' Columns 44 and 45 get only CheckAmountSalary.
                        Case 44, 45
                            CheckAmountSalary(i, j)
                        Case 46
                            ' Column 46 takes its total from key 48405.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(CalculateTotal(i, j, GlobalizeString(48405)))
                        Case 47
                            ' Column 47 becomes CalculateSubstract with key 48422. Column 37 makes
                            ' the same call with key 48366.
                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(CalculateSubstract(i, j, GlobalizeString(48422)))
                        Case 48
                            ' tdsAmt1 is set whatever the year. Only the colour checks below
                            ' depend on FyYear.
                            tdsAmt1 = ExcelColumn.Worksheet1.Cells(i, j).DisplayText
                            ' Columns 48 to 58 are checked only when FyYear is after 2015. For
                            ' earlier years they keep whatever fill they had. Columns 48 and 49
                            ' must uppercase to GlobalizeString(17714) or GlobalizeString(32419).
                            If ExcelColumn.FyYear > 2015 Then
                                ' The comparison uppercases the raw DisplayText, with no CleanText
                                ' or Trim. A match with either key turns the cell white, which
                                ' clears any red left by an earlier run.
                                If UCase(tdsAmt1) = GlobalizeString(17714) Or UCase(tdsAmt1) = GlobalizeString(32419) Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    ' The same mismatch is listed with key 45815 for column 48 and
                                    ' key 45902 for column 49.
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(45815), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))

                                End If
                            End If
                        ' Column 49 overwrites tdsAmt1, so columns 50 to 58 are judged by column
                        ' 49, not column 48. Both columns are uppercased for the comparison but
                        ' not passed through CleanText.
                        Case 49
                            tdsAmt1 = ExcelColumn.Worksheet1.Cells(i, j).DisplayText
                            ' Column 49 is tested under the same year gate. A mismatch is listed
                            ' even when column 48 of the same row was already listed.
                            If ExcelColumn.FyYear > 2015 Then
                                If UCase(tdsAmt1) = GlobalizeString(17714) Or UCase(tdsAmt1) = GlobalizeString(32419) Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(45902), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                End If
                            End If
                        Case 50
                            ' tdsaAmt2 is an Integer, so the Double from Val is rounded on
                            ' assignment using banker's rounding: 2.5 becomes 2 and 3.5 becomes 4.
                            ' A value too large for Integer throws OverflowException, which ends
                            ' the whole run in the catch block.
                            tdsaAmt2 = Val(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            If ExcelColumn.FyYear > 2015 Then
                                ' Under GlobalizeString(32419), or any other value, columns 50 to
                                ' 58 skip all content tests. Column 50 keeps its old fill, while
                                ' columns 51 to 58 are set white.
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' A count is required only when tdsAmt1 matches
                                    ' GlobalizeString(17714), and it must be 1 to 4 after
                                    ' rounding. Zero, 5, a blank cell or non-numeric text is
                                    ' reported. Under any other tdsAmt1 this cell is not checked.
                                    If Val(tdsaAmt2) > 0 And Val(tdsaAmt2) < 5 Then
                                        ' Example: a count of 3 passes and turns white; 0 or 7 is
                                        ' listed with key 46019.
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46019), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    End If
                                End If
                            End If

                        Case 51
                            ' strReason read here is reused by column 52. Unlike columns 53 and
                            ' later, no uppercased value is written back.
                            strReason = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            ' This white reset comes before the year test, so column 51 loses any
                            ' red on every row, whatever FyYear is.
                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                            If ExcelColumn.FyYear > 2015 Then
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 51 is judged only when the count is above 0.
                                    ' Otherwise it stays white from the reset above, whatever it
                                    ' holds.
                                    If Val(tdsaAmt2) > 0 Then
                                        ' Order matters. A value equal to one of the keys 39991,
                                        ' 40012 or 40033 is reported first, any other non-blank
                                        ' value passes, and a blank one is reported. All three
                                        ' outcomes share message key 46019 with column 50.
                                        If strReason = GlobalizeString(39991) Or strReason = GlobalizeString(40012) Or strReason = GlobalizeString(40033) Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46019), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        ElseIf strReason <> "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46019), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        End If

                                        ' Non-blank values other than keys 46102, 46123 and 46144
                                        ' must also pass CheckName. This step can turn the fill
                                        ' red but never back to white.
                                        If strReason <> "" Then
                                            If strReason <> GlobalizeString(46102) And strReason <> GlobalizeString(46123) And strReason <> GlobalizeString(46144) Then
                                                If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))) Then
                                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(42070), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ' Column 52 is required only when column 51 held text under
                        ' GlobalizeString(17714). No count test applies to it.
                        Case 52
                            ' Column 52's white reset is inside the year gate, so for years before
                            ' 2016 it keeps its earlier fill.
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' strReason here is still column 51's cleaned text. A blank
                                    ' column 52 is listed with key 46165, and a filled one turns
                                    ' white.
                                    If strReason <> "" Then
                                        If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46165), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                        End If

                                    End If
                                End If
                            End If
                        ' Columns 53/54, 55/56 and 57/58 repeat one pattern for further entries.
                        ' The first cell of each pair becomes required once the count exceeds 1, 2
                        ' or 3. The second cell is required when the first is filled.
                        Case 53
                            strReason = ""
                            ' strReason is captured before the uppercased text is written back
                            ' below. The key comparisons therefore use the cleaned text in its
                            ' typed case, while CheckName re-reads the updated cell.
                            strReason = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' The uppercase write-back happens for any text under
                                    ' GlobalizeString(17714), even when the count is too small and
                                    ' the entry is then listed as out of place.
                                    ExcelColumn.Worksheet1.Cells(i, j).SetValue(Trim(ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString()).ToUpper())
                                    ' Example: a count of 2 makes this entry required. A blank one
                                    ' is listed with key 46220 unless strReason equals one of keys
                                    ' 39991, 40012 or 40033.
                                    If Val(tdsaAmt2) > 1 Then
                                        If Not (strReason = GlobalizeString(39991) Or strReason = GlobalizeString(40012) Or strReason = GlobalizeString(40033)) Then
                                            If strReason = "" Then
                                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46220), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                            End If
                                        End If

                                        ' Non-blank entries other than keys 46102, 46123 and 46144
                                        ' go through CheckName, which reads the uppercased text
                                        ' now in the cell. A failure is listed with key 42070.
                                        If strReason <> "" Then
                                            If strReason <> GlobalizeString(46102) And strReason <> GlobalizeString(46123) And strReason <> GlobalizeString(46144) Then
                                                If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))) Then
                                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(42070), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                                End If
                                            End If
                                        End If
                                    ElseIf Val(tdsaAmt2) < 2 And strReason <> "" Then
                                        ' A count of 0 or 1 with text in column 53 is an entry the
                                        ' count does not allow. It is listed with key 46220, the
                                        ' same key as a missing entry. Example: a count of 1 with
                                        ' a name in column 53.
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46220), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    End If
                                End If
                            End If
                        Case 54
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 54 needs both a filled column 53 and a count above 1.
                                    ' With a count of 1 it stays white, even when column 53 was
                                    ' listed as out of place.
                                    If strReason <> "" And Val(tdsaAmt2) > 1 Then
                                        ' strReason is column 53's value as captured before the
                                        ' uppercase write-back; only whether it is blank matters
                                        ' here.
                                        If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46273), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                        End If

                                    End If
                                End If
                            End If

                        Case 55
                            strReason = ""
                            strReason = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ExcelColumn.Worksheet1.Cells(i, j).SetValue(Trim(ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString()).ToUpper())
                                    ' Example: a count of 3 requires columns 53 and 55. A count of
                                    ' 2 requires only column 53, and text in column 55 is then
                                    ' listed with key 46328.
                                    If Val(tdsaAmt2) > 2 Then
                                        If Not (strReason = GlobalizeString(39991) Or strReason = GlobalizeString(40012) Or strReason = GlobalizeString(40033)) Then
                                            If strReason = "" Then
                                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46328), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                            End If
                                        End If
                                        If strReason <> "" Then
                                            If strReason <> GlobalizeString(46102) And strReason <> GlobalizeString(46123) And strReason <> GlobalizeString(46144) Then
                                                If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))) Then
                                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(42070), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                                End If
                                            End If
                                        End If
                                    ElseIf Val(tdsaAmt2) < 3 And strReason <> "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46328), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    End If
                                End If
                            End If
                        Case 56
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 56 depends on column 55's text and needs a count
                                    ' above 2. A blank cell is listed with key 46381.
                                    If strReason <> "" And Val(tdsaAmt2) > 2 Then
                                        If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46381), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                        End If
                                    End If
                                End If
                            End If
                        Case 57
                            strReason = ""
                            strReason = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ExcelColumn.Worksheet1.Cells(i, j).SetValue(Trim(ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString()).ToUpper())
                                    ' Only a count of 4 makes column 57 required. With counts 1 to
                                    ' 3, text here is listed with key 46436.
                                    If Val(tdsaAmt2) > 3 Then
                                        If Not (strReason = GlobalizeString(39991) Or strReason = GlobalizeString(40012) Or strReason = GlobalizeString(40033)) Then
                                            If strReason = "" Then
                                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46436), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                            End If
                                        End If
                                        If strReason <> "" Then
                                            If strReason <> GlobalizeString(46102) And strReason <> GlobalizeString(46123) And strReason <> GlobalizeString(46144) Then
                                                If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))) Then
                                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(42070), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                                End If
                                            End If
                                        End If
                                    ElseIf Val(tdsaAmt2) < 4 And strReason <> "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46436), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    End If
                                End If
                            End If
                        Case 58
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 58 needs a count of 4 and text in column 57. A blank
                                    ' cell is listed with key 46489.
                                    If strReason <> "" And Val(tdsaAmt2) > 3 Then
                                        If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46489), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                        End If
                                    End If
                                End If
                            End If
                        ' Column 59 opens a second block and replaces tdsAmt1 for columns 60 to
                        ' 68. Unlike columns 48, 49 and 69, the value is not uppercased, so it
                        ' must match GlobalizeString(17714) or GlobalizeString(32419) exactly as
                        ' cased.
                        Case 59
                            ' Before 2016 this whole case is skipped and tdsAmt1 keeps column 49's
                            ' value. Columns 60 to 68 are also year-gated, so they never read it
                            ' in that state.
                            If ExcelColumn.FyYear > 2015 Then
                                tdsAmt1 = ""
                                tdsAmt1 = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                                ' A blank and a mismatch are both listed with key 46544. Only an
                                ' exact match of either key turns the cell white.
                                If tdsAmt1 = "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46544), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                ElseIf tdsAmt1 <> GlobalizeString(17714) And tdsAmt1 <> GlobalizeString(32419) Then

                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46544), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If
                                tdsRate = ""
                            End If
                        Case 60

                            ' The count is read again from column 60 and replaces the one from
                            ' column 50. The same 1 to 4 rule and rounding apply.
                            tdsaAmt2 = Val(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))
                            ' As with column 50, the count is assigned above before the year gate,
                            ' so an overflowing count ends the run even for years before 2016.
                            If ExcelColumn.FyYear > 2015 Then
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Example: a count of 4 passes, while 5 is listed with key
                                    ' 46708 rather than column 50's key 46019.
                                    If Val(tdsaAmt2) > 0 And Val(tdsaAmt2) < 5 Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46708), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    End If
                                End If
                            End If
                        Case 61
                            strReason = ""
                            strReason = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                ' Under any tdsAmt1 other than GlobalizeString(17714), column 61
                                ' stays white from the reset above, whatever it holds.
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 61 is the first entry of the second block. It is
                                    ' required whenever the count is positive. A blank cell is
                                    ' reported with the same message key as a failed CheckName.
                                    If Val(tdsaAmt2) > 0 Then
                                        If strReason <> "" Then
                                            ' The uppercase write-back here happens only for
                                            ' non-blank text, while columns 53, 55 and 57 write
                                            ' back whenever tdsAmt1 matches.
                                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(Trim(ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString()).ToUpper())
                                            If strReason <> GlobalizeString(46102) And strReason <> GlobalizeString(46123) And strReason <> GlobalizeString(46144) Then
                                                If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))) Then
                                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46787), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                                End If
                                            End If
                                        Else
                                            ' Example: a count of 2 with column 61 blank is listed
                                            ' here with key 46787, the same key a failed CheckName
                                            ' uses above.
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46787), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))

                                        End If
                                    End If
                                End If
                            End If
                        Case 62
                            If ExcelColumn.FyYear > 2015 Then
                                ' The white reset is inside the year gate, so before 2016 column
                                ' 62 keeps its earlier fill.
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                ' Column 62 depends only on column 61 being filled under
                                ' GlobalizeString(17714). Unlike columns 64, 66 and 68, it has no
                                ' count test.
                                If UCase(tdsAmt1) = GlobalizeString(17714) AndAlso strReason <> "" Then
                                    ' strReason here is column 61's cleaned text. A blank column
                                    ' 62 is listed with key 46836, and a filled one turns white.
                                    If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46836), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    End If

                                End If

                            End If
                        ' Columns 63/64, 65/66 and 67/68 mirror columns 53 to 58 with thresholds
                        ' 1, 2 and 3. Here there is no three-key exclusion, so a blank first cell
                        ' above the threshold is always reported.
                        Case 63
                            strReason = ""
                            strReason = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Example: a count of 3 makes columns 61, 63 and 65 required,
                                    ' and column 67 must then be blank.
                                    If Val(tdsaAmt2) > 1 Then
                                        If strReason <> "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(Trim(ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString()).ToUpper())
                                            If strReason <> GlobalizeString(46102) And strReason <> GlobalizeString(46123) And strReason <> GlobalizeString(46144) Then
                                                If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))) Then
                                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46787), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                                End If
                                            End If

                                        Else
                                            ' A blank column 63 with a count above 1 is listed
                                            ' with key 46787, the key shared with column 61.
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46787), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        End If
                                    ElseIf Val(tdsaAmt2) < 2 And strReason <> "" Then
                                        ' Text in column 63 with a count of 0 or 1 is listed with
                                        ' key 46787 as well.
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46787), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    End If
                                End If
                            End If
                        Case 64
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 64 needs column 63 filled and a count above 1. A
                                    ' blank cell is listed with key 46889.
                                    If strReason <> "" And Val(tdsaAmt2) > 1 Then
                                        If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46889), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                        End If

                                    End If

                                End If

                            End If
                        Case 65
                            strReason = ""
                            strReason = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 65 is required for counts of 3 and 4. A blank cell, a
                                    ' failed CheckName and out-of-place text are all listed with
                                    ' key 46942.
                                    If Val(tdsaAmt2) > 2 Then
                                        If strReason <> "" Then

                                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(Trim(ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString()).ToUpper())
                                            If strReason <> GlobalizeString(46102) And strReason <> GlobalizeString(46123) And strReason <> GlobalizeString(46144) Then
                                                If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))) Then
                                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46942), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                                End If
                                            End If
                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46942), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                        End If
                                    ElseIf Val(tdsaAmt2) < 3 And strReason <> "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46942), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    End If
                                End If
                            End If
                        Case 66
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 66 is listed with key 46991 when it is blank while
                                    ' column 65 is filled and the count is above 2.
                                    If strReason <> "" And Val(tdsaAmt2) > 2 Then
                                        If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(46991), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))

                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                        End If

                                    End If

                                End If

                            End If
                        Case 67
                            strReason = ""
                            strReason = TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 67 is required only at a count of 4, and all three of
                                    ' its faults use key 47044.
                                    If Val(tdsaAmt2) > 3 Then
                                        If strReason <> "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).SetValue(Trim(ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString()).ToUpper())
                                            If strReason <> GlobalizeString(46102) And strReason <> GlobalizeString(46123) And strReason <> GlobalizeString(46144) Then
                                                If Not (CheckName(UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText)))) Then
                                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47044), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                                End If
                                            End If

                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47044), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))

                                        End If
                                    ElseIf Val(tdsaAmt2) < 4 And strReason <> "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47044), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    End If
                                End If
                            End If
                        Case 68
                            If ExcelColumn.FyYear > 2015 Then
                                ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Column 68 is listed with key 47093 when it is blank while
                                    ' column 67 is filled and the count is 4.
                                    If strReason <> "" And Val(tdsaAmt2) > 3 Then
                                        If TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText) = "" Then
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                            WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47093), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))

                                        Else
                                            ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                        End If

                                    End If

                                End If

                            End If
                        ' Column 69 opens a third block. tdsAmt1 is uppercased here and decides
                        ' columns 70 to 76.
                        Case 69
                            ' As with column 59, tdsAmt1 is replaced only from 2016. Before that,
                            ' columns 70 to 76 are skipped too, so the old value is not read.
                            If ExcelColumn.FyYear > 2015 Then
                                tdsAmt1 = ""
                                ' Uppercasing here means a lower-case match is accepted, whereas
                                ' column 59 requires the exact case.
                                tdsAmt1 = UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))
                                ' A blank value is listed with key 47146 and a non-matching one
                                ' with key 47251, whereas column 59 uses one key for both.
                                If tdsAmt1 = "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47146), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                ElseIf tdsAmt1 <> GlobalizeString(17714) And tdsAmt1 <> GlobalizeString(32419) Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47251), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ' A match turns the cell white, which clears any red left by
                                    ' an earlier run.
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If
                                tdsRate = ""
                            End If
                        Case 70
                            ' Columns 70 to 76 share one rule. Under GlobalizeString(17714) each
                            ' cell must be filled; under any other value each must be blank.
                            ' tdsRate is cleared at every column, so nothing carries from one
                            ' column to the next.
                            tdsRate = ""
                            If ExcelColumn.FyYear > 2015 Then
                                ' tdsRate is uppercased, but only whether it is blank matters, so
                                ' case never decides the result.
                                tdsRate = UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))
                                ' Example: under GlobalizeString(17714) a blank cell is listed,
                                ' and under GlobalizeString(32419) any text here is listed, both
                                ' with key 47354.
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    If tdsRate = "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47354), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    End If

                                ElseIf tdsRate <> "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47354), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If
                            End If
                        ' Column 71 follows the column 70 rule and lists faults with key 47427.
                        Case 71
                            tdsRate = ""
                            If ExcelColumn.FyYear > 2015 Then
                                tdsRate = UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))

                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    If tdsRate = "" Then

                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47427), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    End If

                                ElseIf tdsRate <> "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47427), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If

                            End If
                        ' Column 72 follows the column 70 rule and lists faults with key 47534.
                        Case 72
                            tdsRate = ""
                            If ExcelColumn.FyYear > 2015 Then
                                tdsRate = UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    If tdsRate = "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47534), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    End If
                                ElseIf tdsRate <> "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47534), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If
                            End If
                        ' Column 73 follows the column 70 rule and lists faults with key 47637.
                        Case 73
                            tdsRate = ""
                            If ExcelColumn.FyYear > 2015 Then
                                tdsRate = UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    If tdsRate = "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47637), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    End If
                                ElseIf tdsRate <> "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47637), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If
                            End If
                        ' Column 74 follows the column 70 rule and lists faults with key 47692.
                        Case 74
                            tdsRate = ""
                            If ExcelColumn.FyYear > 2015 Then
                                tdsRate = UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    If tdsRate = "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47692), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    End If
                                ElseIf tdsRate <> "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47692), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If
                            End If
                        ' Column 75 follows the column 70 rule and lists faults with key 47743.
                        Case 75
                            tdsRate = ""
                            If ExcelColumn.FyYear > 2015 Then
                                tdsRate = UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    If tdsRate = "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47743), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    End If
                                ElseIf tdsRate <> "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47743), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If
                            End If
                        Case 76
                            tdsRate = ""
                            If ExcelColumn.FyYear > 2015 Then
                                ' The overwrite takes key 48433 and happens only from 2016. Before
                                ' that, the whole column is skipped and keeps its typed value and
                                ' fill.
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    ' Under GlobalizeString(17714) the cell is overwritten with
                                    ' the CalculateTotal result before the test. The blank check
                                    ' below therefore sees that result's display text, not what
                                    ' was typed. Rows under any other value keep their typed
                                    ' value, which must be blank.
                                    ExcelColumn.Worksheet1.Cells(i, j).SetValue(CalculateTotal(i, j, GlobalizeString(48433)))
                                End If

                                ' DisplayText is read again after the SetValue. Under
                                ' GlobalizeString(17714) the blank test therefore sees the
                                ' computed total, and a fault is listed with key 47841.
                                tdsRate = UCase(TextHelper.CleanText(ExcelColumn.Worksheet1.Cells(i, j).DisplayText))
                                If UCase(tdsAmt1) = GlobalizeString(17714) Then
                                    If tdsRate = "" Then
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                        WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47841), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                    Else
                                        ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                    End If
                                ElseIf tdsRate <> "" Then
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.Red
                                    WebGridColumn(GlobalizeString(29793), i + 1, ExcelColumn.Worksheet1.Cells(i, j).DisplayText.ToString(), GlobalizeString(47841), ExcelColumn.Worksheet1.Cells(i, j).GetReferenceA1().ToString(), GlobalizeString(17711))
                                Else
                                    ExcelColumn.Worksheet1.Cells(i, j).FillColor = Color.White
                                End If

                            End If

                    End Select
                Next

                ' serialNo rises only after every column of a row has finished. A row that throws,
                ' and the blank row that ends the loop, are not counted.
                serialNo = serialNo + 1
            Next
            ' AutoFit runs here after the loop and again in the catch block, so columns are fitted
            ' even when a row throws. This MergeRange uses different keys from the one called
            ' before the loop.
            ExcelColumn.AutoFit()
            ' The closing MergeRange is the last step of a normal run. HandleError and the message
            ' box are not reached on that path.
            ExcelColumn.MergeRange(GlobalizeString(47981), GlobalizeString(33273), GlobalizeString(48036))

        Catch ex As Exception
            ' After a failure, the rows already processed keep their colours, rewritten values and
            ' listed errors, and later rows are not visited. The error goes to HandleError with
            ' the form name and is also shown in a message box.
            ExcelColumn.AutoFit()
            ' HandleError gets the exception, the form's Name and key 48073. After it returns,
            ' MsgBox shows the same exception's message.
            ExcelColumn.HandleError(ex, Me.Name, GlobalizeString(48073))
            ' MsgBox is modal, so the method does not return until the user closes the box.
            MsgBox(ex.Message.ToString())
        End Try
    End Sub
End Class
End Namespace
