' Validates and partly rewrites the rows of the worksheet named "1". It takes each row from index
' 2 down to the first row whose columns 0 and 3 are both blank, and visits columns 0 through 60 of
' that row in order. A failing cell is filled red and passed to InsertError with the row number,
' its text, a "C" text and its A1 reference, while several columns are overwritten with results of
' CalculateTotal or CalculateSubstract. A year read from infoWorksheet picks the 80C limit and
' decides whether columns 29 to 57 are checked at all; those checks hand values from one column to
' later ones through locals, so the column order carries meaning. After the rows it sets
' IsErrorInSheet1, stops the status timer and logs, and any exception inside the Try is logged and
' shown in two message boxes.
Namespace ExcelTestVB
    Partial Public Class Frm_ExcelUtility
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Takes no arguments and returns nothing; it reads the fields infoWorksheet and
        ''' m_activeWorkbook and writes the fields totCount, count_Log, strArr, tmpWorksheet,
        ''' Scolid, IndCol and IsErrorInSheet1, so callers see its results only through that shared
        ''' state and the worksheet cells.
        ''' </summary>
        Sub verifySalaryNew()
            ' i and j are Double but only ever hold whole numbers; they index worksheet cells and
            ' are printed in the message box if an exception is thrown, so they must stay declared
            ' outside the Try.
            Dim i As Double
            Dim j As Double
            ' perName carries the allowance name read in column 29, 30, 40, 42 or 50 to the checks
            ' of later columns in the same row; it lives outside the row loop, but column 29
            ' assigns it on every row before any later column reads it, so a row never sees the
            ' previous row's name.
            Dim perName As String = ""
            ' nm_str holds the cleaned text of the last value column (32, 34, 36 and so on) so
            ' that the column after it can require its own entry only when that value was filled
            ' in; column 32 assigns it on every row before column 33 reads it.
            Dim nm_str As String = ""
            ' cellVal is only read inside the same case that sets it, and each case that uses it
            ' clears it first.
            Dim cellVal As String = ""
            ' Despite its name, new_str is an Integer count, read from column 31 and later from
            ' column 41, that decides how many of the following column pairs are required.
            Dim new_str As Integer = 0
            ' Scratch value for columns 12 and 24; each of those cases resets it before use.
            Dim rangeTotal As Double = 0
            Dim columnAmount As Double = 0
            ' Filled from the first four characters of a cell on infoWorksheet; compared with 2013
            ' for the 80C limit and with 2015 to switch the allowance checks on.
            Dim Year As Integer = 0
            ' totCount counts rows finished and feeds the status text; it starts at 0 so the first
            ' row's status shows 0.
            totCount = 0
            count_Log = 0

            ' count_Log was just set to 0, so this ReDim without Preserve discards whatever strArr
            ' held from an earlier run and leaves one element at index 0.
            ReDim strArr(count_Log)

            InitiateSalaryType()

            ' The first four characters of the display text of cell (30, 1) are converted
            ' implicitly to Integer. This runs before the Try, so a text shorter than four
            ' characters or one that is not numeric raises an exception that reaches the caller
            ' without the logging and message boxes below.
            Year = infoWorksheet.Cells.Item(30, 1).DisplayText.ToString().Substring(0, 4)
            ' tmpWorksheet is a field, not a local, so it stays pointed at the sheet named "1"
            ' after this method returns.
            tmpWorksheet = m_activeWorkbook.Worksheets("1")

            ' With the loop running to finalRowCnt + 1, the last row index visited is
            ' BottomRowIndex itself: a bottom row index of 11 gives finalRowCnt 10 and rows 2 to
            ' 11, ten rows, unless a blank row stops the loop first. finalRowCnt is also the
            ' number shown after "Sheet" in the status text.
            Dim finalRowCnt As Integer = tmpWorksheet.GetDataRange.BottomRowIndex - 1

            Try

                ' The start entry is written before the first row; the end entry with the same
                ' second and third arguments is written only when the loop finishes without an
                ' exception.
                WriteLog("C" & CStr(48124), "C" & CStr(33273), "C" & CStr(48444))
                ' Passes an empty text before the first row's status message.
                updateStatus("")

                ' Row indices start at 2, so indices 0 and 1 are never validated or rewritten.
                For i = 2 To finalRowCnt + 1

                    ' Validation ends at the first row where both column 0 and column 3 are blank
                    ' after Trim; rows below it are not checked even if they hold data. And
                    ' evaluates both sides, so both cells are always read.
                    If Trim(tmpWorksheet.Cells.Item(i, 0).DisplayText.ToString) = "" And Trim(tmpWorksheet.Cells.Item(i, 3).DisplayText.ToString) = "" Then
                        Exit For
                    End If

                    ' Scolid and IndCol both get the row's offset from the first data row, 0 for
                    ' index 2. Neither is reset before the loop, so if the very first row is blank
                    ' they keep the values they had before this call.
                    Scolid = i - 2
                    IndCol = i - 2

                    ' totCount still counts completed rows at this point, so the first row reports
                    ' 0, the second 1, and so on.
                    updateStatus("Sheet " & finalRowCnt & ", Validating Row no. " & totCount)

                    ' j restarts at 0 for each row; the Do body runs for j = 0 through 60, 61
                    ' passes, and the Select picks the check for that column.
                    j = 0

                    Do
                        Select Case j

                            Case 0
                                ' A cell left red from an earlier run is turned white before
                                ' column 0 or 1 is rechecked, so only a current failure leaves it
                                ' red. The test compares the known-color name, so only a fill that
                                ' maps to the known color Red is cleared. Other columns clear red
                                ' only on branches that set White explicitly.
                                If tmpWorksheet.Cells.Item(i, j).FillColor.ToKnownColor.ToString.ToUpper = "RED" Then tmpWorksheet.Cells.Item(i, j).FillColor = Color.White

                                ' Column 0 fails only when CleanText leaves nothing.
                                If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                    ' Throughout this method InsertError gets 1 as its first
                                    ' argument and "A" as its last; the second is i + 1, one more
                                    ' than the row index passed to Cells.Item, and the fourth is a
                                    ' "C" text that differs by column.
                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(44019), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                End If

                            Case 1
                                If tmpWorksheet.Cells.Item(i, j).FillColor.ToKnownColor.ToString.ToUpper = "RED" Then tmpWorksheet.Cells.Item(i, j).FillColor = Color.White

                                ' Column 1 is uppercased before validateNumeric, and
                                ' CheckHigherRatePan runs for this column whether or not that test
                                ' passed.
                                If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(42070), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                End If

                                CheckHigherRatePan(i, j)

                            Case 2
                                ' Column 2 is rewritten with ToProperCase of its cleaned text only
                                ' when that text is non-empty; a blank cell is left as it is and
                                ' raises no error.
                                If Len(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)) > 0 Then
                                    tmpWorksheet.Cells.Item(i, j).SetValue(ToProperCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText), 10))
                                End If

                            Case 3
                                ' Column 3 is always rewritten with the xplaceName result of its
                                ' cleaned text, including when the text is empty, and it is never
                                ' reported.
                                tmpWorksheet.Cells.Item(i, j).SetValue(xplaceName(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)))

                            Case 4
                                ' Column 4 has two independent checks. None of the four accepted
                                ' values below is empty, so a blank cell fails both and
                                ' InsertError is called twice for it with the same "C" text.
                                If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(43380), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                End If
                                ' Accepted values are "S", "Y" and the two texts built from "C"
                                ' and a number; anything else turns the cell red. A valid value
                                ' does not turn an existing red fill white.
                                If Not (CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "S" Or CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "Y" Or CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "C" & CStr(44079) Or CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "C" & CStr(38489)) Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(43380), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                End If

                            Case 5, 6 'PAN, PAN VALID
                                ' Columns 5 and 6 get the same two-step test: blank first, then
                                ' ValidatePan on the cleaned text, which runs only when that text
                                ' is non-empty; both failures pass the same "C" text.
                                If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(44082), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                ElseIf Not ValidatePan(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)) Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(44082), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                End If

                            Case 7 'SALARY G1
                                ' CheckAmountSalary runs before the zero test below, on the same
                                ' cell.
                                CheckAmountSalary(i, j)
                                ' Val reads the cleaned text from its start and stops at the first
                                ' character it cannot use, and no commas are removed here: "50000"
                                ' gives 50000 and turns white, "abc" gives 0 and is reported,
                                ' "50,000" gives 50 and passes. A negative value matches neither
                                ' branch, so the fill is left as it was.
                                If Val(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)) = 0 Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(48475), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                ElseIf Val(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)) > 0 Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                End If

                            Case 8 'PAY OTHER SALARY
                                ' Column 8 gets only CheckAmountSalary; nothing is rewritten.
                                CheckAmountSalary(i, j)

                            Case 9 'Partner Remuneration
                                ' CheckAmount runs on the value the user entered before the next
                                ' line replaces it with the CalculateTotal result for "G1:J1";
                                ' swapping the two lines would check the computed value instead.
                                CheckAmount(i, j)
                                tmpWorksheet.Cells.Item(i, j).SetValue(CalculateTotal(i, j, "G1:J1"))

                            Case 10 'Interest other than refund of previous A.Y.
                                ' Column 10 gets CheckAmount rather than CheckAmountSalary, like
                                ' column 9.
                                CheckAmount(i, j)

                            Case 11
                                CheckAmountSalary(i, j)

                            Case 12 'IncomeCapital
                                CheckAmountSalary(i, j)
                                rangeTotal = 0
                                ' Column 12 becomes column 9's value minus the CalculateTotal
                                ' result for "G1:I1". Column 9 was already overwritten at j = 9 of
                                ' this same row, so its computed value is the one read: 5000 in
                                ' column 9 and a range total of 3000 give 2000.
                                rangeTotal = CalculateTotal(i, j, "G1:I1")
                                columnAmount = Val(CleanText(tmpWorksheet.Cells.Item(i, 9).DisplayText))

                                tmpWorksheet.Cells.Item(i, j).SetValue(Val(columnAmount - rangeTotal))

                            ' Column 13 is neither checked nor written.
                            Case 13 'Gross Total Income

                            Case 14 'Agriculture
                                ' Column 14 is checked on its entered value, then overwritten with
                                ' the CalculateTotal result for "G1:I1", the same range text
                                ' column 12 uses.
                                CheckAmountSalary(i, j)
                                tmpWorksheet.Cells.Item(i, j).SetValue(CalculateTotal(i, j, "G1:I1"))

                            Case 15 'Deductions 80C
                                CheckAmountSalary(i, j)

                                ' The year picks the cap: above 2013 it is 150000, otherwise
                                ' 100000, and the test is strict, so exactly the cap passes. A
                                ' value of 120000 is reported under 2013 but passes under 2014.
                                If Year > 2013 Then
                                    ' Commas are removed before Val reads the number, so a
                                    ' display text such as "1,60,000" is read as 160000.
                                    If Val(Replace(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText), ",", "")) > 150000 Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(43794), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                    End If
                                Else
                                    If Val(Replace(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText), ",", "")) > 100000 Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(43794), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                    End If
                                End If

                            Case 16 'Deductions 80G
                                CheckAmountSalary(i, j)

                                ' Commas are not removed before Val here, unlike the 80C column,
                                ' so "30000" is reported against the 25000 limit while "30,000"
                                ' reads as 30 and passes; exactly 25000 passes.
                                If Val(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)) > 25000 Then
                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(48531), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                End If

                            Case 17
                                CheckAmountSalary(i, j)

                            Case 18
                                ' Column 18 is checked on its entered value, then replaced with
                                ' the CalculateTotal result for "Q1:S1".
                                CheckAmountSalary(i, j)
                                tmpWorksheet.Cells.Item(i, j).SetValue(CalculateTotal(i, j, "Q1:S1"))

                            Case 19 'Net Amount This employer, u/s 192
                                ' Column 19 is checked on its entered value, then replaced with
                                ' the CalculateSubstract result for "BC1:BE1".
                                CheckAmountSalary(i, j)
                                tmpWorksheet.Cells.Item(i, j).SetValue(CalculateSubstract(i, j, "BC1:BE1"))

                            Case 20, 21, 22, 23 'Exempt income
                                ' Columns 20 to 23 get only CheckAmountSalary; nothing is
                                ' rewritten.
                                CheckAmountSalary(i, j)

                            Case 24 'Aggregate Amount exempted
                                rangeTotal = 0
                                ' Column 24 becomes the CalculateTotal result for "W1:w1" minus
                                ' column 23's value: a total of 800 and 300 in column 23 give 500.
                                ' There is no CheckAmountSalary call here, so the entered value is
                                ' replaced without being checked.
                                rangeTotal = CalculateTotal(i, j, "W1:w1")
                                columnAmount = Val(CleanText(tmpWorksheet.Cells.Item(i, 23).DisplayText))
                                tmpWorksheet.Cells.Item(i, j).SetValue(Val(rangeTotal - columnAmount))

                            Case 25
                                CheckAmountSalary(i, j)

                            Case 26
                                CheckAmountSalary(i, j)

                            Case 27 'Exempted Income
                                ' Column 27 is checked on its entered value, then replaced with
                                ' the CalculateTotal result for "Z1:AA1".
                                CheckAmountSalary(i, j)
                                tmpWorksheet.Cells.Item(i, j).SetValue(CalculateTotal(i, j, "Z1:AA1"))

                            Case 28 'Income other than exempted income
                                ' Column 28 is checked on its entered value, then replaced with
                                ' the CalculateSubstract result for "AN1:AP1".
                                CheckAmountSalary(i, j)
                                tmpWorksheet.Cells.Item(i, j).SetValue(CalculateSubstract(i, j, "AN1:AP1"))

                            Case 29 'Nature of Allowances
                                ' Column 29 keeps the raw display text without CleanText. The
                                ' check runs only for years after 2015 and accepts the two names
                                ' in any letter case because both sides pass through UCase; a
                                ' blank cell matches neither name and is reported.
                                perName = tmpWorksheet.Cells.Item(i, j).DisplayText

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Or UCase(perName) = "LEAVE TRAVEL CONCESSION" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    Else
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(45815), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                    End If
                                End If

                            Case 30 'Nature of other allowances
                                ' Column 30 replaces perName with its own uppercased text, so
                                ' columns 31 and 32 follow the column 30 allowance, not column
                                ' 29's.
                                perName = tmpWorksheet.Cells.Item(i, j).DisplayText.ToUpper

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Or UCase(perName) = "LEAVE TRAVEL CONCESSION" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    Else
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(45902), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                    End If
                                End If

                            Case 31 'no. of family members
                                ' Reads the raw display text: "3" gives 3, "2.5" gives 2 under
                                ' CInt's round-half-to-even, and text gives 0. The count is stored
                                ' even when the year test below is skipped, and columns 32 to 39
                                ' read it.
                                new_str = CInt(Val(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        ' For house rent the count must be 1 to 4; 0, or 5 and
                                        ' above, is reported. For any other allowance this column
                                        ' is not checked.
                                        If Val(new_str) > 0 And Val(new_str) < 5 Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46019), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        End If
                                    End If
                                End If

                            Case 32 'Amount actually spent
                                ' Assigned regardless of the year, so column 33 always compares
                                ' against this row's column 32.
                                nm_str = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If Val(new_str) > 0 Then
                                            ' With a count of 1 or more, "MP", "IP" and "PP" are
                                            ' reported, any other non-empty text turns white, and
                                            ' a blank is reported. The block after it then also
                                            ' requires numeric text unless the value is "P", "NP"
                                            ' or "NR", and a value already reported here goes
                                            ' through that test as well.
                                            If nm_str = "MP" Or nm_str = "IP" Or nm_str = "PP" Then
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46019), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            ElseIf nm_str <> "" Then
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46019), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            End If

                                            If nm_str <> "" Then
                                                If nm_str <> "P" And nm_str <> "NP" And nm_str <> "NR" Then
                                                    If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(42070), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            Case 33
                                ' perName is read again from column 30, uppercased as column 30
                                ' stored it, so column 33 follows the column 30 allowance. Column
                                ' 33 is required only when column 32 was not blank.
                                perName = tmpWorksheet.Cells.Item(i, 30).DisplayText.ToUpper

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If nm_str <> "" Then
                                            If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46165), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                            End If
                                        End If
                                    End If
                                End If

                            Case 34
                                nm_str = ""
                                ' nm_str now switches to column 34 for column 35 to read. Pairs
                                ' 34/35, 36/37 and 38/39 share one rule: with a count above 1 the
                                ' first column must be filled and, unless it is "P", "NP" or "NR",
                                ' numeric; with a count of 0 or 1 it must stay blank; the second
                                ' column is required only when the first is filled.
                                nm_str = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        ' Examples: a count of 3 with column 34 blank is reported;
                                        ' a count of 1 with column 34 holding "500" is reported
                                        ' because the column must stay empty; a count of 1 with
                                        ' column 34 blank passes and its fill is left unchanged.
                                        If Val(new_str) > 1 Then
                                            If Not (nm_str = "MP" Or nm_str = "IP" Or nm_str = "PP") Then
                                                If nm_str = "" Then
                                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46220), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                End If
                                            End If
                                            If nm_str <> "" Then
                                                If nm_str <> "P" And nm_str <> "NP" And nm_str <> "NR" Then
                                                    If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(42070), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                    End If
                                                End If
                                            End If
                                        ElseIf Val(new_str) < 2 And nm_str <> "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46220), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        End If
                                    End If
                                End If

                            Case 35
                                If Year > 2015 Then
                                    ' AndAlso skips the nm_str test when the allowance is not
                                    ' house rent; column 35 is required only when column 34 has
                                    ' text.
                                    If UCase(perName) = "HOUSE RENT" AndAlso nm_str <> "" Then
                                        If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46273), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    End If
                                End If

                            Case 36
                                nm_str = ""
                                ' Same rule as columns 34 and 35, now for columns 36 and 37, each
                                ' with its own "C" text.
                                nm_str = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If Val(new_str) > 1 Then
                                            If Not (nm_str = "MP" Or nm_str = "IP" Or nm_str = "PP") Then
                                                If nm_str = "" Then
                                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46328), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                End If
                                            End If
                                            If nm_str <> "" Then
                                                If nm_str <> "P" And nm_str <> "NP" And nm_str <> "NR" Then
                                                    If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(42070), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                    End If
                                                End If
                                            End If
                                        ElseIf Val(new_str) < 2 And nm_str <> "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46328), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        End If
                                    End If
                                End If

                            Case 37
                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If nm_str <> "" Then
                                            ' Column 37 is required only when column 36 has text.
                                            If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46381), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                            End If
                                        End If
                                    End If
                                End If

                            Case 38
                                nm_str = ""
                                ' Same rule again for columns 38 and 39.
                                nm_str = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If Val(new_str) > 1 Then
                                            If Not (nm_str = "MP" Or nm_str = "IP" Or nm_str = "PP") Then
                                                If nm_str = "" Then
                                                    tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                    InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46436), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                End If
                                            End If
                                            If nm_str <> "" Then
                                                If nm_str <> "P" And nm_str <> "NP" And nm_str <> "NR" Then
                                                    If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(42070), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                    End If
                                                End If
                                            End If
                                        ElseIf Val(new_str) < 2 And nm_str <> "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46436), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        End If
                                    End If
                                End If

                            Case 39
                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" AndAlso nm_str <> "" Then
                                        ' Column 39 is required only when column 38 has text.
                                        If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46489), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    End If
                                End If

                            Case 40
                                ' perName first gets the first uppercased letter of column 40; for
                                ' years after 2015 it is replaced just below by the full cleaned
                                ' text, and for earlier years the letter stays until column 42
                                ' rereads the column.
                                perName = Strings.Left(tmpWorksheet.Cells.Item(i, j).DisplayText.ToUpper, 1)

                                If Year > 2015 Then
                                    perName = ""
                                    perName = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)

                                    ' Column 40 is a second allowance name. The CleanText result
                                    ' is compared as is, without the UCase that columns 29, 30 and
                                    ' 50 apply; blank and unknown names pass the same "C" text.
                                    If perName = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46544), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                    ElseIf perName <> "HOUSE RENT" And perName <> "LEAVE TRAVEL CONCESSION" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46544), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                    Else
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                    cellVal = ""
                                End If

                            Case 41
                                ' Replaces the count from column 31 with column 41's, read through
                                ' CleanText this time; the same 1 to 4 range applies when column
                                ' 40 names house rent, and columns 42 to 49 use this new count.
                                new_str = CInt(Val(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)))

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If Val(new_str) > 0 And Val(new_str) < 5 Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46708), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        End If
                                    End If
                                End If

                            Case 42
                                nm_str = ""
                                nm_str = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)
                                ' perName is reread from column 40 without the year test, so from
                                ' this column on it holds the full text even for years up to 2015.
                                perName = CleanText(tmpWorksheet.Cells.Item(i, 40).DisplayText)

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        ' With a count of 1 or more column 42 must be filled, and
                                        ' numeric unless it is "P", "NP" or "NR". Unlike column
                                        ' 32, "MP", "IP" and "PP" are not singled out.
                                        If Val(new_str) > 0 Then
                                            If nm_str <> "" Then
                                                If nm_str <> "P" And nm_str <> "NP" And nm_str <> "NR" Then
                                                    If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(48677), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                    End If
                                                End If
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(48677), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            End If
                                        End If
                                    End If
                                End If

                            Case 43
                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        ' Column 43 is required only when column 42 has text.
                                        If nm_str <> "" Then
                                            If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46836), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                            End If
                                        End If
                                    End If
                                End If

                            Case 44
                                nm_str = ""
                                ' Pairs 44/45, 46/47 and 48/49 follow the column 34 rule without
                                ' the "MP", "IP", "PP" clause: with a count above 1 the first
                                ' column is required and numeric unless "P", "NP" or "NR"; with a
                                ' count of 0 or 1 it must be blank, so a count of 1 with "200"
                                ' here is reported.
                                nm_str = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If Val(new_str) > 1 Then
                                            If nm_str <> "" Then
                                                If nm_str <> "P" And nm_str <> "NP" And nm_str <> "NR" Then
                                                    If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46787), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                    End If
                                                End If
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46787), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            End If
                                        ElseIf Val(new_str) < 2 And nm_str <> "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46787), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        End If
                                    End If
                                End If

                            Case 45
                                If Year > 2015 Then
                                    ' Column 45 is required only when column 44 has text.
                                    If UCase(perName) = "HOUSE RENT" AndAlso nm_str <> "" Then
                                        If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46889), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    End If
                                End If

                            Case 46
                                nm_str = ""
                                ' Same rule for columns 46 and 47, with their own "C" texts.
                                nm_str = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If Val(new_str) > 1 Then
                                            If nm_str <> "" Then
                                                If nm_str <> "P" And nm_str <> "NP" And nm_str <> "NR" Then
                                                    If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46942), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                    End If
                                                End If
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46942), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            End If
                                        ElseIf Val(new_str) < 2 And nm_str <> "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46942), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        End If
                                    End If
                                End If

                            Case 47
                                If Year > 2015 Then
                                    ' Column 47 is required only when column 46 has text.
                                    If UCase(perName) = "HOUSE RENT" AndAlso nm_str <> "" Then
                                        If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(46991), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    End If
                                End If

                            Case 48
                                nm_str = ""
                                ' Same rule for columns 48 and 49.
                                nm_str = CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText)

                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        If Val(new_str) > 1 Then
                                            If nm_str <> "" Then
                                                If nm_str <> "P" And nm_str <> "NP" And nm_str <> "NR" Then
                                                    If validateNumeric(UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))) = False Then
                                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47044), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                                    End If
                                                End If
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47044), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            End If
                                        ElseIf Val(new_str) < 2 And nm_str <> "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47044), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        End If
                                    End If
                                End If

                            Case 49
                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        ' Column 49 is required only when column 48 has text.
                                        If nm_str <> "" Then
                                            If CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText) = "" Then
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                                InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47093), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                            Else
                                                tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                            End If
                                        End If
                                    End If
                                End If

                            Case 50
                                If Year > 2015 Then
                                    perName = ""
                                    ' Column 50 is a third allowance name, uppercased after
                                    ' CleanText, so "house rent" is accepted; a blank cell and an
                                    ' unknown name pass different "C" texts. For years up to 2015
                                    ' perName keeps the column 40 text.
                                    perName = UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                    If perName = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47146), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                    ElseIf perName <> "HOUSE RENT" And perName <> "LEAVE TRAVEL CONCESSION" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                        InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47251), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                    Else
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                    cellVal = ""
                                End If

                            Case 51
                                ' Columns 51 to 56 share one rule for years after 2015: for house
                                ' rent each must be filled; for any other allowance a blank cell
                                ' turns white and a filled one keeps its fill. For earlier years
                                ' nothing is checked.
                                cellVal = ""
                                If Year > 2015 Then
                                    cellVal = UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                    If UCase(perName) = "HOUSE RENT" Then
                                        If cellVal = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47354), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    ElseIf cellVal = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                End If

                            Case 52
                                ' Same rule as column 51.
                                cellVal = ""
                                If Year > 2015 Then
                                    cellVal = UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                    If UCase(perName) = "HOUSE RENT" Then
                                        If cellVal = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47427), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    ElseIf cellVal = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                End If

                            Case 53
                                ' Same rule as column 51.
                                cellVal = ""
                                If Year > 2015 Then
                                    cellVal = UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                    If UCase(perName) = "HOUSE RENT" Then
                                        If cellVal = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47534), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    ElseIf cellVal = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                End If

                            Case 54
                                ' Same rule as column 51.
                                cellVal = ""
                                If Year > 2015 Then
                                    cellVal = UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                    If UCase(perName) = "HOUSE RENT" Then
                                        If cellVal = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47637), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    ElseIf cellVal = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                End If

                            Case 55
                                ' Same rule as column 51.
                                cellVal = ""
                                If Year > 2015 Then
                                    cellVal = UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                    If UCase(perName) = "HOUSE RENT" Then
                                        If cellVal = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47692), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    ElseIf cellVal = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                End If

                            Case 56
                                ' Same rule as column 51.
                                cellVal = ""
                                If Year > 2015 Then
                                    cellVal = UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                    If UCase(perName) = "HOUSE RENT" Then
                                        If cellVal = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47743), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    ElseIf cellVal = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                End If

                            Case 57
                                cellVal = ""
                                If Year > 2015 Then
                                    If UCase(perName) = "HOUSE RENT" Then
                                        ' For house rent column 57 is first overwritten with the
                                        ' CalculateTotal result for "BG1:BI1", so the blank test
                                        ' below reads the computed value, not what was entered.
                                        ' For other allowances the entered value stays and turns
                                        ' white only when blank.
                                        tmpWorksheet.Cells.Item(i, j).SetValue(CalculateTotal(i, j, "BG1:BI1"))
                                    End If

                                    cellVal = UCase(CleanText(tmpWorksheet.Cells.Item(i, j).DisplayText))

                                    If UCase(perName) = "HOUSE RENT" Then
                                        If cellVal = "" Then
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.Red
                                            InsertError(1, i + 1, tmpWorksheet.Cells.Item(i, j).DisplayText.ToString(), "C" & CStr(47841), tmpWorksheet.Cells.Item(i, j).GetReferenceA1.ToString(), "A")
                                        Else
                                            tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                        End If
                                    ElseIf cellVal = "" Then
                                        tmpWorksheet.Cells.Item(i, j).FillColor = Color.White
                                    End If
                                End If

                        End Select

                        ' Columns 58, 59 and 60 match no Case, so the last three passes change
                        ' nothing.
                        j = j + 1

                    Loop Until j > 60

                    ' Counts each row that got past the blank-row test; the next row's status
                    ' message shows this number.
                    totCount = totCount + 1

                Next i

                ' IndCol still holds i - 2 for the last row visited: with rows 2 to 5 validated it
                ' is 3 and the flag becomes True; with only row 2 it is 0 and the flag is False.
                ' The flag does not depend on whether InsertError was called.
                If IndCol > 0 Then
                    IsErrorInSheet1 = True
                Else
                    IsErrorInSheet1 = False
                End If

                ' There is no Finally, so the normal path and the Catch each stop the status timer
                ' themselves.
                StopStatusTimer()

                ' End entry, paired with the start entry written before the loop.
                WriteLog("C" & CStr(48737), "C" & CStr(33273), "C" & CStr(48444))

            Catch ex As Exception

                ' Any exception in the Try, from a helper or a cell access, ends validation of all
                ' remaining rows; cells already recoloured or rewritten keep those changes.
                StopStatusTimer()

                ' The exception object itself goes to WriteLog, with the same second and third
                ' arguments as the start entry.
                WriteLog(ex, "C" & CStr(33273), "C" & CStr(48444))

                Dim ret_val As MsgBoxResult
                ' i and j are the indices given to Cells.Item when the failure happened, not the i
                ' + 1 row number given to InsertError: a failure at (4, 12) shows "Row: 4 -
                ' Column: 12", and a failure before the first row shows 0 and 0.
                ret_val = MsgBox("Error on Row: " & i & " - Column: " & j)
                ' The second box shows only the exception message; the full exception was already
                ' passed to WriteLog.
                ret_val = MsgBox(ex.Message.ToString)

            End Try

        End Sub

    End Class
End Namespace
