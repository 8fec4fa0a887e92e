' Checks a sheet cell's section code against the financial year or against the date in column 6 of
' the same row. The cell text is cleaned, upper-cased and trimmed, then matched against codes and
' threshold dates fetched from StringStore by numeric id. When a rule fails, the cell is filled
' red, one entry goes to AddErrorLog and the method returns. SheetState supplies both the active
' sheet and the FinancialYear text that the year rules read.
Imports Helpers

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Validates the code in one cell. Both arguments are Doubles turned into sheet indexes with
    ''' CInt, which rounds half to even, so 2.5 becomes 2. The result is shown only through the
    ''' cell's fill colour and any AddErrorLog entry.
    ''' </summary>
    Private Sub ValidateSectionCode(row As Double, col As Double)
        ' Every comparison below uses this cleaned, upper-cased and trimmed text, not the raw cell
        ' contents.
        Dim code As String = UCase(TextCleaner.Clean(SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText)).Trim()
        Select Case code
            ' A Case that lists several values matches if the code equals any one of them; both
            ' codes here share one threshold date.
            Case StringStore.GetText(49914), StringStore.GetText(50915)
                ' Column 6 of the same row is read as a date with CDate, which throws if the text
                ' is not a date. The comparison is strict, so a date equal to the threshold
                ' passes.
                If CDate(Trim(SheetState.ActiveSheet.Cells(CInt(row), 6).DisplayText.ToString())) < CDate(StringStore.GetText(50812)) Then
                    SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                    ' The logged row is row + 1, so row 4 is reported as 5. The entry also carries
                    ' the cell's shown text, a message chosen by string id and the cell's A1
                    ' reference.
                    Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(57708), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                    Exit Sub
                End If
            ' This code follows the same pattern against a different threshold date and logs its
            ' own message.
            Case StringStore.GetText(57815)
                If CDate(Trim(SheetState.ActiveSheet.Cells(CInt(row), 6).DisplayText.ToString())) < CDate(StringStore.GetText(57826)) Then
                    SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                    Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(57847), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                    Exit Sub
                End If
            ' This code also has its own threshold date and message id.
            Case StringStore.GetText(49883)
                If CDate(Trim(SheetState.ActiveSheet.Cells(CInt(row), 6).DisplayText.ToString())) < CDate(StringStore.GetText(49925)) Then
                    SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                    Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(57954), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                    Exit Sub
                End If
            ' This is the last date rule in the Select; its threshold and message come from their
            ' own string ids.
            Case StringStore.GetText(49828)
                If CDate(Trim(SheetState.ActiveSheet.Cells(CInt(row), 6).DisplayText.ToString())) < CDate(StringStore.GetText(55573)) Then
                    SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                    Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(58061), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                    Exit Sub
                End If
            ' These four codes are checked against the financial year instead of a row date.
            Case StringStore.GetText(55965), StringStore.GetText(55984), StringStore.GetText(50839), StringStore.GetText(50856)
                ' Val reads leading digits and stops at the first character that is not numeric.
                ' So "2019-20" gives 2019 and fails here, while a year text with no leading number
                ' gives 0 and always fails.
                If Val(SheetState.FinancialYear) < 2020 Then
                    SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                    Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                    Exit Sub
                End If
            Case StringStore.GetText(32028)
                ' This code is rejected for years before 2013.
                If Val(SheetState.FinancialYear) < 2013 Then
                    SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                    Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                    Exit Sub
                End If
            Case StringStore.GetText(22874)
                ' This rule runs the other way: the code is allowed only for 2013 or earlier, and
                ' 2014 fails.
                If Val(SheetState.FinancialYear) > 2013 Then
                    SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                    Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                    Exit Sub
                End If
            Case Else
                ' Codes with no Case of their own first pass through a financial-year gate, then
                ' through the ElseIf chain further down.
                If Val(SheetState.FinancialYear) >= 2020 Then
                    ' From 2020 on, this code is flagged red.
                    If code = StringStore.GetText(22905) Then

                        SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                        Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                        Exit Sub

                    Else
                        ' From 2020 on, these two codes pass. Their fill is set back to white and
                        ' the method returns before reaching the chain below.
                        If code = StringStore.GetText(22883) Or code = StringStore.GetText(22894) Then
                            ' This is the only branch that clears the fill; every other passing
                            ' path leaves the colour as it was.
                            SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.White
                            Exit Sub
                        End If
                    End If
                ElseIf Val(SheetState.FinancialYear) < 2020 Then
                    ' Before 2020, the same two codes are flagged instead. For example, year 2019
                    ' turns them red here.
                    If code = StringStore.GetText(22883) Or code = StringStore.GetText(22894) Then


                        SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                        Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                        Exit Sub
                    End If
                End If
                ' The chain below is reached by any code that did not exit above, including the
                ' year-gated code when the year is before 2020.
                If code = StringStore.GetText(55941) Then
                    ' This code needs a financial year of at least 2017.
                    If Val(SheetState.FinancialYear) < 2017 Then
                        SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                        Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                        Exit Sub
                    End If
                ElseIf code = StringStore.GetText(38800) Then
                    ' This code needs a financial year of at least 2020.
                    If Val(SheetState.FinancialYear) < 2020 Then
                        SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                        Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                        Exit Sub
                    End If
                ElseIf code = StringStore.GetText(50928) Or code = StringStore.GetText(55930) Then
                    ' These two codes are checked against the row's column-6 date, not the
                    ' financial year.
                    If CDate(Trim(SheetState.ActiveSheet.Cells(CInt(row), 6).DisplayText.ToString())) < CDate(StringStore.GetText(57624)) Then
                        SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                        Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                        Exit Sub
                    End If
                ElseIf code = StringStore.GetText(49901) Then
                    If CDate(Trim(SheetState.ActiveSheet.Cells(CInt(row), 6).DisplayText.ToString())) < CDate(StringStore.GetText(57687)) Then
                        SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                        Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                        Exit Sub
                    End If
                ElseIf code = StringStore.GetText(32041) Then
                    ' This date rule logs message id 58168 instead of the shared message used by
                    ' its neighbours.
                    If CDate(Trim(SheetState.ActiveSheet.Cells(CInt(row), 6).DisplayText.ToString())) < CDate(StringStore.GetText(32050)) Then
                        SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                        Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(58168), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                        Exit Sub
                    End If
                ElseIf code = StringStore.GetText(49892) Or code = StringStore.GetText(55952) Then
                    ' This pair of codes shares one threshold date read from the store.
                    If CDate(Trim(SheetState.ActiveSheet.Cells(CInt(row), 6).DisplayText.ToString())) < CDate(StringStore.GetText(57666)) Then
                        SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                        Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))
                        Exit Sub
                    End If
                ElseIf Not (code = StringStore.GetText(22874) Or code = StringStore.GetText(49914) Or code = StringStore.GetText(22883) Or code = StringStore.GetText(22894) Or code = StringStore.GetText(38701) Or code = StringStore.GetText(38708) Or code = StringStore.GetText(38715) Or code = StringStore.GetText(38724) Or code = StringStore.GetText(38733) Or code = StringStore.GetText(38744) Or code = StringStore.GetText(38753) Or code = StringStore.GetText(38762) Or code = StringStore.GetText(38773) Or code = StringStore.GetText(38782) Or code = StringStore.GetText(38791) Or code = StringStore.GetText(22905) Or code = StringStore.GetText(38800) Or code = StringStore.GetText(22852) Or code = StringStore.GetText(22863) Or code = StringStore.GetText(38809) Or code = StringStore.GetText(32041) Or code = StringStore.GetText(49828) Or code = StringStore.GetText(55921) Or code = StringStore.GetText(58275) Or code = StringStore.GetText(58284) Or code = StringStore.GetText(38800)) And code <> "" Then

                    SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).FillColor = Color.Red
                    Call AddErrorLog(StringStore.GetText(29729), CInt(row + 1), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).DisplayText.ToString, StringStore.GetText(33616), SheetState.ActiveSheet.Cells(CInt(row), CInt(col)).GetReferenceA1.ToString, StringStore.GetText(17711))

                End If
        End Select
    End Sub

End Class
End Namespace
