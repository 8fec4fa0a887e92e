' Validates the challan rows on the workbook's "Data" sheet and copies each accepted row into
' dtData. It first counts the filled rows to set a limit for roll numbers. It then scans each row
' from index 3 and checks columns 0 to 25, using the column number to pick the check. Errors are
' marked in red and passed to UserError. The scan stops at the first row with an empty roll number
' and empty next column. A bad roll number ends the whole run at once.
Imports DevExpress.Spreadsheet
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' All sheet edits happen between BeginUpdate and EndUpdate, and every exit path below calls
    ''' EndUpdate once. Any new early exit must do the same.
    ''' </summary>
    Private Sub CheckNarrationError()
        ShowValidatingStatus()
        Dim n As Integer
        Dim r As DataRow
        Dim I As Double = 2
        Dim J As Double = 1

        ' The amount total and row count restart on each run, but dtData is not cleared here, so
        ' rows from this run are added to whatever it already holds.
        lblamt = 0
        lblcount = 0

        ExcelWS = exwb.Worksheets("Data")
        Dim datarange As Range
        datarange = ExcelWS.GetDataRange

        Dim filledRowCount As Integer = 0

        ' filledRowCount counts the filled rows from index 3 down to the first row whose columns 0, 2 and 3
        ' are all blank. It sets the upper bound for roll numbers, so with 40 filled rows a roll
        ' number of 41 is rejected.
        For I = 3 To ExcelWS.Rows.LastUsedIndex
            If (Trim(ExcelWS.Cells(I, 0).DisplayText.ToString) = "") And (Trim(ExcelWS.Cells(I, 2).DisplayText.ToString) = "") And (Trim(ExcelWS.Cells(I, 3).DisplayText.ToString) = "") Then
                Exit For
            End If
            filledRowCount = filledRowCount + 1
        Next

        ' The main scan runs to the bottom of the used range, not just to filledRowCount, so rows below a gap
        ' are still reached unless a blank row stops the scan first.
        n = datarange.BottomRowIndex
        exwb.BeginUpdate()

        ' Row index 4 (sheet row 5) with an empty column 0 while the row below has one is taken as
        ' the wrong form type. In that case no data rows are checked, and the workbook is not
        ' refreshed.
        If Trim(ExcelWS.Cells(4, 0).DisplayText.ToString) = "" And Trim(ExcelWS.Cells(5, 0).DisplayText.ToString) <> "" Then
            ExcelWS.Cells(4, 1).Value = "Form type Wrong"
            ilr = I - 4
            For K As Integer = 1 To 5 Step 1
                ExcelWS.Cells(4, K).FillColor = Color.Red
            Next
            exwb.EndUpdate()
        Else
            HSSFWorkbook("Data", "B4", "ERROR NARRATION")
            For I = 3 To n Step 1
                HSSFWorkbook("CHECK ROW", "CHECK ROW", "CHECK ROW")
                ' A row with both column 0 and column 1 blank ends the scan. That row's column 1
                ' is overwritten with the marker text and shaded cyan, so the first empty row
                ' after the data gets marked.
                If Trim(ExcelWS.Cells(I, 0).DisplayText.ToString) = "" And Trim(ExcelWS.Cells(I, 1).DisplayText.ToString) = "" Then
                    ExcelWS.Cells(I, 1).SetValue("Wrong Data filling")
                    ExcelWS.Cells(I, 1).FillColor = Color.Cyan
                    Exit For
                Else
                    HSSFWorkbook("CHECK EMPTY", "CHECK EMPTY", "CHECK EMPTY")
                    ' ilr follows the row reached so far. At the first data row (I = 3) it is 1.
                    ilr = I - 2
                    If Trim(ExcelWS.Cells(I, 0).DisplayText.ToString) = "" And Trim(ExcelWS.Cells(I, 2).DisplayText.ToString) = "" Then
                        ilr = I - 2
                        ExcelWS.Cells(I, 1).SetValue("Wrong Data filling")
                        ExcelWS.Cells(I, 1).FillColor = Color.Cyan
                        Exit For
                    Else
                        HSSFWorkbook("CHECK CHALLAN", "CHECK CHALLAN", "CHECK CHALLAN")
                        ' The status line shows n, the data range's bottom row index, together
                        ' with the running count of accepted rows.
                        ShowStatus("Challan No:  " & n & " Total Entry :- " & lblcount)

                        HSSFWorkbook("CHECK COLUMNS", "CHECK COLUMNS", "CHECK COLUMNS")
                        For J = 0 To 25
                            ' Each checked cell is reset to white before its check, so shading
                            ' from an earlier run is cleared. Only problems found in this run stay
                            ' red.
                            ExcelWS.Cells(I, J).FillColor = Color.White

                            Select Case J
                                Case 0
                                    tcnt = ExcelWS.Cells(I, J).DisplayText.ToString
                                    ' The order of these two tests matters. Val("") is 0, which
                                    ' never exceeds filledRowCount, so an empty roll number gets
                                    ' past the first test and is caught only by the second.
                                    If (Val(tcnt) > filledRowCount) Then
                                        ExcelWS.Cells(I, J).FillColor = Color.Red
                                        UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Roll no is miss filling.", ExcelWS.Cells(I, J).GetReferenceA1.ToString, "")
                                        exwb.EndUpdate()
                                        RefreshWorkbook()
                                        ' Leaving here skips the rest of this row and every later
                                        ' row. No dtData row is added for the failing row, and
                                        ' AcceptChanges is not called.
                                        Exit Sub
                                    ElseIf (tcnt = "") Then
                                        ExcelWS.Cells(I, J).FillColor = Color.Red
                                        UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Roll no is miss filling.", ExcelWS.Cells(I, J).GetReferenceA1.ToString, "")
                                        exwb.EndUpdate()
                                        RefreshWorkbook()
                                        Exit Sub
                                    End If
                                Case 1
                                    ' On this branch the check runs first, then the cell is
                                    ' rewritten as trimmed upper-case text.
                                    If (taxtype <= "2011") Then
                                        CheckTransactionSlno(I, J)
                                        ExcelWS.Cells(I, J).SetValue(Trim(ExcelWS.Cells(I, J).DisplayText.ToString).ToUpper)
                                    End If
                                Case 2, 3, 4, 5, 6, 7
                                    If (J = 2) Then
                                        CheckAmountroundoff(I, J)
                                    ElseIf (J = 3) Then
                                        CheckAmountroundoff(I, J)
                                    ElseIf (J = 4) Then
                                        CheckAmountroundoff(I, J)
                                    ElseIf (J = 5) Then
                                        CheckAmountroundoff(I, J)
                                    ElseIf (J = 6) Then
                                        CheckAmountroundoff(I, J)
                                    ElseIf (J = 7) Then
                                        CheckAmountroundoff(I, J)
                                    End If
                                Case 8
                                    CheckAmountChallan(I, J)
                                    CheckPANdeductee(I, J)
                                    ' lblamt adds up column 8 across the accepted rows. Text that
                                    ' Val cannot read adds 0.
                                    lblamt += Val(ExcelWS.Cells(I, J).DisplayText.ToString & "")
                                Case 9
                                Case 10 'Challan formate
                                    ' This reads column 12 (the BSR cell) before column 12 itself
                                    ' is checked later in the loop. The OLTAS test therefore sees
                                    ' the raw cell text.
                                    If Trim(ExcelWS.Cells(I, 12).DisplayText.ToString) = "OLTAS" Then
                                        If Trim(ExcelWS.Cells(I, J).DisplayText.ToString) = "" Then
                                            ' For OLTAS rows, an empty column 10 is reported only
                                            ' when this condition holds. A filled column 10 always
                                            ' goes to CheckChallanFormate.
                                            If taxtype >= "2011" Then
                                                UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Challan formate is miss filling from the oltas", ExcelWS.Cells(I, J).GetReferenceA1.ToString, "")
                                            End If
                                        Else
                                            CheckChallanFormate(I, J)
                                        End If
                                    Else
                                        CheckChallanFormate(I, J)
                                    End If
                                Case 11
                                    CheckChallanDate(I, J)
                                    CheckDate(I, J)
                                Case 12 'Challan Bsr
                                    CheckChallanBsr(I, J)
                                Case 13, 14

                                    If J = 13 Then

                                        If Trim(ExcelWS.Cells(I, J).DisplayText.ToString) <> "" Then
                                            ' Any trimmed challan number longer than five
                                            ' characters is flagged. For example, "123456" fails
                                            ' and "12345" passes.
                                            If Len(Trim(ExcelWS.Cells(I, J).DisplayText)) > 5 Then
                                                ExcelWS.Cells(I, J).FillColor = Color.Red
                                                UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Challan Number is incorrect.", ExcelWS.Cells(I, J).GetReferenceA1.ToString, "")
                                            End If
                                        End If
                                        ' For an OLTAS row with both columns 13 and 14 filled,
                                        ' this branch and the matching one for column 14 each flag
                                        ' their cell. One row then produces two errors.
                                        If Trim(ExcelWS.Cells(I, 12).DisplayText.ToString) = "OLTAS" And Trim(ExcelWS.Cells(I, 13).DisplayText.ToString) <> "" And Trim(ExcelWS.Cells(I, 14).DisplayText.ToString) <> "" Then
                                            ExcelWS.Cells(I, J).FillColor = Color.Red
                                            UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Challan Number is incorrect.", ExcelWS.Cells(I, J).GetReferenceA1.ToString, "")
                                        End If
                                    ElseIf J = 14 Then

                                        If Trim(ExcelWS.Cells(I, 12).DisplayText.ToString) = "OLTAS" Then
                                            If Trim(ExcelWS.Cells(I, J).DisplayText.ToString) = "" Then
                                                If taxtype >= 2011 Then
                                                    ExcelWS.Cells(I, 14).FillColor = Color.Red
                                                    UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Challan no is miss filling from the oltas", ExcelWS.Cells(I, 14).GetReferenceA1.ToString, "")
                                                End If
                                            End If
                                        End If
                                        If Trim(ExcelWS.Cells(I, 12).DisplayText.ToString) = "OLTAS" And Trim(ExcelWS.Cells(I, 13).DisplayText.ToString) <> "" And Trim(ExcelWS.Cells(I, 14).DisplayText.ToString) <> "" Then
                                            ExcelWS.Cells(I, 14).FillColor = Color.Red
                                            UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Challan no is miss filling from the oltas", ExcelWS.Cells(I, 14).GetReferenceA1.ToString, "")
                                        End If
                                    End If
                                    ' Together with the OLTAS branch above, column 14 is expected
                                    ' to be filled for OLTAS rows and empty for other rows when
                                    ' taxtype is 2011 or later.
                                    If J = 14 And Trim(ExcelWS.Cells(I, 12).DisplayText.ToString) <> "OLTAS" Then
                                        If Trim(ExcelWS.Cells(I, J).DisplayText.ToString) <> "" Then
                                            If taxtype >= 2011 Then
                                                ExcelWS.Cells(I, 14).FillColor = Color.Red
                                                UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Challan no is miss filling from the oltas", ExcelWS.Cells(I, 14).GetReferenceA1.ToString, "")
                                            End If
                                        End If
                                    End If

                                    ' CheckChallanNumber runs for both column 13 and column 14,
                                    ' after the checks above.
                                    CheckChallanNumber(I, J)
                                Case 15
                                Case 16
                                    ' An empty party cell is filled with a default, so dtData's
                                    ' Col16 always gets text for this column.
                                    If CellValueText(ExcelWS.Cells(I, 16).Value) = "" Then
                                        ExcelWS.Cells(I, 16).Value = "Multiple Party"
                                    End If
                                Case 17
                                    If taxtype > 2012 And Val(I - 3) = n - 3 Then
                                    End If
                                Case 18, 19, 20
                                Case 21

                                    ' Column 21 is overwritten on every pass with column 5's
                                    ' value, so anything typed in column 21 is replaced.
                                    ExcelWS.Cells(I, J).Value = ExcelWS.Cells(I, 5).Value.ToString
                                Case 22
                                    ' Column 22 is computed from the taxtype band. When taxtype is
                                    ' 2012, columns 6 and 7 holding 100 and 20 give 120. Otherwise
                                    ' it is column 6 alone, here 100.
                                    If taxtype > 2011 And taxtype < 2013 Then
                                        ExcelWS.Cells(I, J).Value = Val(ExcelWS.Cells(I, 6).Value.ToString) + Val(ExcelWS.Cells(I, 7).Value.ToString)
                                    Else
                                        ExcelWS.Cells(I, J).Value = Val(ExcelWS.Cells(I, 6).Value.ToString)
                                    End If

                                Case 23
                                    PaymentmodeTo_Oltas(I, J)
                                Case 24
                                    PaymentmodeTo_Oltas(I, J)

                                Case 25
                                    ' The date in column 25 is checked only for the 26EQ return
                                    ' type when taxtype is below 2013. A blank cell is flagged,
                                    ' and a filled one goes to TCSDate.
                                    If prCalType = "TCS Return 26EQ" Then

                                        If taxtype < 2013 Then
                                            If Trim(ExcelWS.Cells(I, J).DisplayText.ToString) <> "" Then
                                                TCSDate(I, J)
                                            Else
                                                ExcelWS.Cells(I, J).FillColor = Color.Red
                                                UserError("Data", I + 1, ExcelWS.Cells(I, J).DisplayText.ToString, "Section 206C(1H) Date is miss filling.", ExcelWS.Cells(I, J).GetReferenceA1.ToString, "")

                                            End If

                                        End If

                                    End If

                            End Select
                        Next

                        ' A row is counted and added even if some column checks reported errors.
                        ' Only a roll-number failure keeps a row out.
                        lblcount += 1
                        r = dtData.NewRow()
                        ' Numeric columns go through Val, so a blank or non-numeric cell is stored
                        ' as 0 rather than causing an error.
                        r("Col0") = Val(ExcelWS.Cells(I, 0).DisplayText)
                        ' For the 26EQ return type, Col1 takes the date from column 25 instead of
                        ' column 1.
                        If prCalType = "TCS Return 26EQ" Then
                            r("Col1") = ExcelWS.Cells(I, 25).DisplayText
                        Else
                            r("Col1") = ExcelWS.Cells(I, 1).DisplayText
                        End If
                        r("Col2") = Val(ExcelWS.Cells(I, 2).DisplayText)
                        r("Col3") = Val(ExcelWS.Cells(I, 3).DisplayText)
                        r("Col4") = Val(ExcelWS.Cells(I, 4).DisplayText)
                        r("Col5") = Val(ExcelWS.Cells(I, 5).DisplayText)
                        r("Col6") = Val(ExcelWS.Cells(I, 6).DisplayText)
                        r("Col7") = Val(ExcelWS.Cells(I, 7).DisplayText)
                        r("Col8") = Val(ExcelWS.Cells(I, 8).DisplayText)
                        r("Col9") = ExcelWS.Cells(I, 9).DisplayText
                        r("Col10") = ExcelWS.Cells(I, 10).DisplayText
                        r("Col11") = ExcelWS.Cells(I, 11).DisplayText
                        r("Col12") = ExcelWS.Cells(I, 12).DisplayText
                        ' Appending "" makes sure a string is stored for these text columns.
                        r("Col13") = ExcelWS.Cells(I, 13).DisplayText & ""
                        r("Col14") = ExcelWS.Cells(I, 14).DisplayText & ""
                        r("Col15") = ExcelWS.Cells(I, 15).DisplayText & ""
                        r("Col16") = ExcelWS.Cells(I, 16).DisplayText & ""
                        r("Col17") = Val(ExcelWS.Cells(I, 17).DisplayText & "")
                        r("Col18") = Val(ExcelWS.Cells(I, 18).DisplayText & "")
                        r("Col19") = Val(ExcelWS.Cells(I, 19).DisplayText & "")
                        r("Col20") = Val(ExcelWS.Cells(I, 20).DisplayText & "")
                        r("Col21") = Val(ExcelWS.Cells(I, 21).DisplayText & "")
                        r("Col22") = Val(ExcelWS.Cells(I, 22).DisplayText & "")
                        r("Col23") = Val(ExcelWS.Cells(I, 23).DisplayText & "")
                        r("Col24") = Val(ExcelWS.Cells(I, 24).DisplayText & "")
                        dtData.Rows.Add(r)
                    End If
                End If

            Next

            ' AcceptChanges marks the new rows as unchanged. It is skipped when no row was
            ' accepted in this run.
            If lblcount > 0 Then
                dtData.AcceptChanges()
            End If
            ' This point is reached both after the last row and after a blank-row stop, so the
            ' scan's EndUpdate and refresh happen here once.
            exwb.EndUpdate()
            RefreshWorkbook()
            HSSFWorkbook("RESULT", "VALIDATION DONE", "ERROR NARRATION")
        End If
    End Sub
End Class
End Namespace
