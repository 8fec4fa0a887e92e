' Validates the rows of one grid worksheet and copies each row that passes into
' ChallanVerificationDataTable. CheckChallanVerification first finds where the data ends and
' writes an end marker there. It then walks every row from index 3 across columns 0 to 25, calling
' per-column checks that colour cells and report through ErrorMessage2, and it fills derived cells
' in columns 16, 21 and 22. State is shared through fields: TotalOfChallanAmountSum and
' NumberOfChallanVerificationRowTotal are reset at the start and built up per row, and
' Thswip.NumberOfChallanVerificationRowStart receives a row count. Exceptions are logged and not
' rethrown.
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Runs three passes over the selected sheet: a count of filled rows, a scan for the end
    ''' marker, and then the validating pass that also fills the DataTable. DgvError2 is called
    ''' before anything else is read.
    ''' </summary>
    Private Sub CheckChallanVerification()
        DgvError2()
        ' r1 and c1 are Doubles but serve as row and column indexes in every Cells call and in the
        ' loops below.
        Dim r1 As Double = 2
        Dim c1 As Double = 1
        ' Both totals are fields, so they are reset here to keep a second run from adding onto the
        ' first.
        TotalOfChallanAmountSum = 0
        NumberOfChallanVerificationRowTotal = 0
        Dim tra As DataRow

        Try
            ' Every later Cells call goes through Thswip.Worksheets_Grid, so the sheet has to be
            ' selected before any reading.
            Thswip.Worksheets_Grid = Thswip.ReoGrid.Worksheets(ExcelUtility_Work_Sheet(29630))

            Dim Used_Range As Range
            ' The first pass runs to BottomRowIndex + 2, which always leaves a blank row past the
            ' data for the marker. Example: BottomRowIndex 7 lets the loop reach row 9.
            Used_Range = Thswip.Worksheets_Grid.GetDataRange()

            Dim ColumnIndex As Integer

            Dim FilledRowCount As Integer = 0
            ' First pass: counts data rows from index 3 until the first row where columns 0, 2 and
            ' 3 are all blank. That row gets the end marker in column 1. Example: data in rows 3
            ' to 7 gives FilledRowCount = 5 and puts the marker on row 8. The count is the
            ' upper bound for serial numbers in column 0.
            For r1 = 3 To Used_Range.BottomRowIndex + 2
                If [Trim](Thswip.Worksheets_Grid.Cells(r1, 0).DisplayText.ToString()) = "" And [Trim](Thswip.Worksheets_Grid.Cells(r1, 2).DisplayText.ToString()) = "" And [Trim](Thswip.Worksheets_Grid.Cells(r1, 3).DisplayText.ToString()) = "" Then
                    Thswip.Worksheets_Grid.Cells(r1, 1).SetValue(ExcelUtility_Work_Sheet(32156))
                    Thswip.Worksheets_Grid.Cells(r1, 1).FillColor = Color.Cyan
                    Exit For
                End If
                FilledRowCount = FilledRowCount + 1
            Next
            ' Second pass: counts rows from index 0 until a row that is blank in columns 0 and 1,
            ' or whose column 1 holds the end marker (compared case-insensitively). Rows 0 to 2
            ' need text in column 0 or 1, or the count stops early. Example: a marker on row 8
            ' gives ChallanNotFoundRowIndex = 8.
            Dim ChallanNotFoundRowIndex As Integer = 0
            For r1 = 0 To Thswip.Worksheets_Grid.Rows.LastUsedIndex
                If [Trim](Thswip.Worksheets_Grid.Cells(r1, 0).DisplayText.ToString()) = "" And [Trim](Thswip.Worksheets_Grid.Cells(r1, 1).DisplayText.ToString()) = "" Then
                    Exit For
                End If

                If [Trim](Thswip.Worksheets_Grid.Cells(r1, 1).DisplayText.ToString()).ToUpper() = ExcelUtility_Work_Sheet(32156).ToUpper() Then
                    Exit For
                End If
                ChallanNotFoundRowIndex = ChallanNotFoundRowIndex + 1
            Next

            ' A blank serial on row 4 with a filled serial on row 5 is treated as a gap in the
            ' data. Text goes into row 4, column 1, and columns 1 to 5 are painted red. Row
            ' validation and the table fill are then skipped entirely.
            If [Trim](Thswip.Worksheets_Grid.Cells(4, 0).DisplayText.ToString()) = "" And [Trim](Thswip.Worksheets_Grid.Cells(5, 0).DisplayText.ToString()) <> "" Then
                Thswip.Worksheets_Grid.Cells(4, 1).Value = ExcelUtility_Work_Sheet(33356)
                Thswip.NumberOfChallanVerificationRowStart = r1 - 4
                For ColumnIndex = 1 To 5
                    Thswip.Worksheets_Grid.Cells(4, ColumnIndex).FillColor = Color.Red
                Next
            Else
                ' BeginUpdate holds back repainting while many cells are coloured. The Finally
                ' block runs EndUpdate even when a Return leaves from inside the column loop.
                Thswip.ReoGrid.BeginUpdate()
                Try
                Thswip.LogMessage(ExcelUtility_Work_Sheet(33387), ExcelUtility_Work_Sheet(33649), ExcelUtility_Work_Sheet(33292))
                ' The range includes ChallanNotFoundRowIndex, so the marker row is visited. That
                ' row is blank in columns 0, 2 and 3, so it ends the loop at the second blank
                ' check.
                For r1 = 3 To ChallanNotFoundRowIndex
                    ' A row blank in both columns 0 and 1 ends validation and receives the end
                    ' marker.
                    If [Trim](Thswip.Worksheets_Grid.Cells(r1, 0).DisplayText.ToString()) = "" And [Trim](Thswip.Worksheets_Grid.Cells(r1, 1).DisplayText.ToString()) = "" Then
                        Thswip.Worksheets_Grid.Cells(r1, 1).SetValue(ExcelUtility_Work_Sheet(32156))
                        Thswip.Worksheets_Grid.Cells(r1, 1).FillColor = Color.Cyan
                        Exit For
                    End If
                    ' Holds the number of rows seen since row 3. Row 3 gives 0, and an exit on row
                    ' 8 leaves 5, the count of data rows 3 to 7.
                    Thswip.NumberOfChallanVerificationRowStart = r1 - 3
                    If [Trim](Thswip.Worksheets_Grid.Cells(r1, 0).DisplayText.ToString()) = "" And [Trim](Thswip.Worksheets_Grid.Cells(r1, 2).DisplayText.ToString()) = "" And [Trim](Thswip.Worksheets_Grid.Cells(r1, 3).DisplayText.ToString()) = "" Then
                        Thswip.NumberOfChallanVerificationRowStart = r1 - 3
                        Thswip.Worksheets_Grid.Cells(r1, 1).SetValue(ExcelUtility_Work_Sheet(32156))
                        Thswip.Worksheets_Grid.Cells(r1, 1).FillColor = Color.Cyan
                        Exit For
                    End If
                    ' Shows the expected row count beside the running count of accepted rows.
                    ' Example: ChallanNotFoundRowIndex 8 shows 5 expected while the total climbs
                    ' from 0.
                    Thswip.ShowStatus(ExcelUtility_Work_Sheet(33516) & CStr(ChallanNotFoundRowIndex - 3) & ExcelUtility_Work_Sheet(33559) & CStr(NumberOfChallanVerificationRowTotal))
                    ' Each cell is reset to white first, so red marks from an earlier run are
                    ' cleared. The checks below repaint red only the cells that fail.
                    For c1 = 0 To 25
                        Thswip.Worksheets_Grid.Cells(r1, c1).FillColor = Color.White
                        Select Case c1
                            Case 0
                                ' Sno is a field, so the last serial read stays available after
                                ' this method returns.
                                Sno = Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString()
                                ' Val returns 0 for non-numeric text, so only a blank or a number
                                ' above the row count is rejected here. Return skips the end
                                ' log entry and adding this row.
                                If Val(Sno) > FilledRowCount Then
                                    Thswip.Worksheets_Grid.Cells(r1, c1).FillColor = Color.Red
                                    ErrorMessage2(ExcelUtility_Work_Sheet(29630), r1 + 1, Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString(), ExcelUtility_Work_Sheet(32179), Thswip.Worksheets_Grid.Cells(r1, c1).GetReferenceA1().ToString(), ExcelUtility_Work_Sheet(17711))
                                    Return
                                ElseIf Sno = "" Then
                                    Thswip.Worksheets_Grid.Cells(r1, c1).FillColor = Color.Red
                                    ErrorMessage2(ExcelUtility_Work_Sheet(29630), r1 + 1, Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString(), ExcelUtility_Work_Sheet(32179), Thswip.Worksheets_Grid.Cells(r1, c1).GetReferenceA1().ToString(), ExcelUtility_Work_Sheet(17711))
                                    Return
                                End If
                                Continue For
                            Case 1
                                ' Column 1 is checked and then rewritten trimmed and upper-cased,
                                ' but only when AssessmentYearCheck is at or below the looked-up
                                ' bound.
                                If Thswip.AssessmentYearCheck <= ExcelUtility_Work_Sheet(33607) Then
                                    CheckAccountNo(r1, c1)
                                    Thswip.Worksheets_Grid.Cells(r1, c1).SetValue([Trim](Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString()).ToUpper())
                                End If
                            ' Every column from 2 to 7 goes through the same CheckAmountroundoff
                            ' call.
                            Case 2, 3, 4, 5, 6, 7
                                If c1 = 2 Then
                                    CheckAmountroundoff(r1, c1)
                                ElseIf c1 = 3 Then
                                    CheckAmountroundoff(r1, c1)
                                ElseIf c1 = 4 Then
                                    CheckAmountroundoff(r1, c1)
                                ElseIf c1 = 5 Then
                                    CheckAmountroundoff(r1, c1)
                                ElseIf c1 = 6 Then
                                    CheckAmountroundoff(r1, c1)
                                ElseIf c1 = 7 Then
                                    CheckAmountroundoff(r1, c1)
                                End If
                            ' Column 8 is checked for its value and for duplicates, then added to
                            ' the running total. Val turns non-numeric text into 0, so "1500" adds
                            ' 1500 and "abc" adds nothing.
                            Case 8
                                CheckAmountChallan(r1, c1)
                                CheckAmountChallanDuplicate(r1, c1)
                                TotalOfChallanAmountSum = TotalOfChallanAmountSum + Val(Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString() & "")
                            Case 9

                            Case 10
                                ' When column 12 holds the looked-up value, a blank column 10 is
                                ' only reported above the year bound, and the cell is not painted
                                ' red. Otherwise the BSR check runs.
                                If [Trim](Thswip.Worksheets_Grid.Cells(r1, 12).DisplayText.ToString()) = ExcelUtility_Work_Sheet(17714) Then
                                    If [Trim](Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString()) = "" Then
                                        If Thswip.AssessmentYearCheck >= ExcelUtility_Work_Sheet(32230) Then
                                            ErrorMessage2(ExcelUtility_Work_Sheet(29630), r1 + 1, Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString(), ExcelUtility_Work_Sheet(32249), Thswip.Worksheets_Grid.Cells(r1, c1).GetReferenceA1().ToString(), ExcelUtility_Work_Sheet(17711))
                                        End If
                                    Else
                                        CheckChallanBSR(r1, c1)
                                    End If
                                Else
                                    CheckChallanBSR(r1, c1)
                                End If
                            Case 11
                                CheckChallanChallanNo(r1, c1)
                                CheckDate(r1, c1)

                            Case 12
                                CheckDepositType(r1, c1)
                            Case 13, 14
                                ' Column 13 is reported when its trimmed text is longer than 5
                                ' characters. It is also reported when column 12 holds the same
                                ' value tested for column 10 and both columns 13 and 14 are
                                ' filled.
                                If c1 = 13 Then
                                    If [Trim](Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString()) <> "" Then
                                        If Len([Trim](Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText)) > 5 Then
                                            Thswip.Worksheets_Grid.Cells(r1, c1).FillColor = Color.Red
                                            ErrorMessage2(ExcelUtility_Work_Sheet(29630), r1 + 1, Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString(), ExcelUtility_Work_Sheet(32282), Thswip.Worksheets_Grid.Cells(r1, c1).GetReferenceA1().ToString(), ExcelUtility_Work_Sheet(17711))
                                        End If
                                    End If
                                    If [Trim](Thswip.Worksheets_Grid.Cells(r1, 12).DisplayText.ToString()) = ExcelUtility_Work_Sheet(17714) And [Trim](Thswip.Worksheets_Grid.Cells(r1, 13).DisplayText.ToString()) <> "" And [Trim](Thswip.Worksheets_Grid.Cells(r1, 14).DisplayText.ToString()) <> "" Then
                                        Thswip.Worksheets_Grid.Cells(r1, c1).FillColor = Color.Red
                                        ErrorMessage2(ExcelUtility_Work_Sheet(29630), r1 + 1, Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString(), ExcelUtility_Work_Sheet(32282), Thswip.Worksheets_Grid.Cells(r1, c1).GetReferenceA1().ToString(), ExcelUtility_Work_Sheet(17711))
                                    End If
                                ElseIf c1 = 14 Then
                                    If [Trim](Thswip.Worksheets_Grid.Cells(r1, 12).DisplayText.ToString()) = ExcelUtility_Work_Sheet(17714) Then
                                        If [Trim](Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString()) = "" Then
                                            If Thswip.AssessmentYearCheck >= 2011 Then
                                                Thswip.Worksheets_Grid.Cells(r1, 14).FillColor = Color.Red
                                                ErrorMessage2(ExcelUtility_Work_Sheet(29630), r1 + 1, Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString(), ExcelUtility_Work_Sheet(32358), Thswip.Worksheets_Grid.Cells(r1, 14).GetReferenceA1().ToString(), ExcelUtility_Work_Sheet(17711))
                                            End If
                                        End If
                                    End If
                                    If Trim(Thswip.Worksheets_Grid.Cells(r1, 12).DisplayText.ToString()) = ExcelUtility_Work_Sheet(32419) And Trim(Thswip.Worksheets_Grid.Cells(r1, 13).DisplayText.ToString()) <> "" And Trim(Thswip.Worksheets_Grid.Cells(r1, 14).DisplayText.ToString()) <> "" Then
                                        Thswip.Worksheets_Grid.Cells(r1, 14).FillColor = Color.Red
                                        ErrorMessage2(ExcelUtility_Work_Sheet(29630), r1 + 1, Thswip.Worksheets_Grid.Cells(r1, c1).DisplayText.ToString(), ExcelUtility_Work_Sheet(32358), Thswip.Worksheets_Grid.Cells(r1, 14).GetReferenceA1().ToString(), ExcelUtility_Work_Sheet(17711))
                                    End If
                                End If
                                ' This call sits after the If/ElseIf, so CheckChallan281 runs
                                ' twice per row, once for column 13 and once for column 14.
                                CheckChallan281(r1, c1)
                            Case 15

                            Case 16

                                ' A blank column 16 gets a default value here. This happens before
                                ' the DataRow is built, so the row copies the default.
                                If NewActBlockFunction.CellValueToText(Thswip.Worksheets_Grid.Cells(r1, 16).Value) = "" Then

                                    Thswip.Worksheets_Grid.Cells(r1, 16).Value = ExcelUtility_Work_Sheet(32422)
                                End If

                            Case 17

                                If CDbl(Thswip.AssessmentYearCheck) > 2012 And Val(r1 - 3) = ChallanNotFoundRowIndex - 3 Then
                                End If
                            Case 18, 19, 20

                            Case 21
                                Thswip.Worksheets_Grid.Cells(r1, c1).Value = Thswip.Worksheets_Grid.Cells(r1, 5).Value.ToString()

                            Case 22
                                ' Column 22 is the sum of columns 6 and 7 only when
                                ' AssessmentYearCheck lies strictly between the two bounds;
                                ' otherwise it is column 6 alone. Example: 100 and 20 give 120
                                ' inside that range and 100 outside it.
                                If CDbl(Thswip.AssessmentYearCheck) > 2011 And CDbl(Thswip.AssessmentYearCheck) < 2013 Then
                                    Thswip.Worksheets_Grid.Cells(r1, c1).Value = Val(Thswip.Worksheets_Grid.Cells(r1, 6).Value.ToString()) + Val(Thswip.Worksheets_Grid.Cells(r1, 7).Value.ToString())
                                Else
                                    Thswip.Worksheets_Grid.Cells(r1, c1).Value = Val(Thswip.Worksheets_Grid.Cells(r1, 6).Value.ToString())
                                End If

                            Case 23, 24
                                ' c1 rises in order, so columns 21 and 22 are already filled for
                                ' this row when CheckTotalOfBlockColumn reads columns 23 and 24.
                                CheckTotalOfBlockColumn(r1, c1)
                        End Select
                    Next
                    ' Reached only when no serial check returned early, so the count matches the
                    ' number of rows added to the table.
                    NumberOfChallanVerificationRowTotal = NumberOfChallanVerificationRowTotal + 1
                    ' Numeric fields use Val, so non-numeric text becomes 0. Text fields copy
                    ' DisplayText, and some append "" to the text.
                    tra = ChallanVerificationDataTable.NewRow
                    tra(ExcelUtility_Work_Sheet(20896)) = Val(Thswip.Worksheets_Grid.Cells(r1, 0).DisplayText)
                    ' The source column for this field depends on ZoneCode: column 25 for the
                    ' looked-up zone, column 1 for any other.
                    If Thswip.ZoneCode = ExcelUtility_Work_Sheet(17699) Then
                        tra(ExcelUtility_Work_Sheet(22734)) = Thswip.Worksheets_Grid.Cells(r1, 25).DisplayText
                    Else
                        tra(ExcelUtility_Work_Sheet(22734)) = Thswip.Worksheets_Grid.Cells(r1, 1).DisplayText
                    End If

                    tra(ExcelUtility_Work_Sheet(32429)) = Val(Thswip.Worksheets_Grid.Cells(r1, 2).DisplayText)
                    tra(ExcelUtility_Work_Sheet(23944)) = Val(Thswip.Worksheets_Grid.Cells(r1, 3).DisplayText)
                    tra(ExcelUtility_Work_Sheet(32454)) = Val(Thswip.Worksheets_Grid.Cells(r1, 4).DisplayText)
                    tra(ExcelUtility_Work_Sheet(32481)) = Val(Thswip.Worksheets_Grid.Cells(r1, 5).DisplayText)
                    tra(ExcelUtility_Work_Sheet(32516)) = Val(Thswip.Worksheets_Grid.Cells(r1, 6).DisplayText)
                    tra(ExcelUtility_Work_Sheet(32557)) = Val(Thswip.Worksheets_Grid.Cells(r1, 7).DisplayText)
                    tra(ExcelUtility_Work_Sheet(32572)) = Val(Thswip.Worksheets_Grid.Cells(r1, 8).DisplayText)
                    tra(ExcelUtility_Work_Sheet(32625)) = Thswip.Worksheets_Grid.Cells(r1, 9).DisplayText
                    tra(ExcelUtility_Work_Sheet(32648)) = Thswip.Worksheets_Grid.Cells(r1, 10).DisplayText
                    tra(ExcelUtility_Work_Sheet(32663)) = Thswip.Worksheets_Grid.Cells(r1, 11).DisplayText
                    tra(ExcelUtility_Work_Sheet(32710)) = Thswip.Worksheets_Grid.Cells(r1, 12).DisplayText
                    tra(ExcelUtility_Work_Sheet(32791)) = Thswip.Worksheets_Grid.Cells(r1, 13).DisplayText & ""
                    tra(ExcelUtility_Work_Sheet(32818)) = Thswip.Worksheets_Grid.Cells(r1, 14).DisplayText & ""
                    tra(ExcelUtility_Work_Sheet(24276)) = Thswip.Worksheets_Grid.Cells(r1, 15).DisplayText & ""
                    tra(ExcelUtility_Work_Sheet(32853)) = Thswip.Worksheets_Grid.Cells(r1, 16).DisplayText & ""
                    tra(ExcelUtility_Work_Sheet(32872)) = Val(Thswip.Worksheets_Grid.Cells(r1, 17).DisplayText & "")
                    tra(ExcelUtility_Work_Sheet(32897)) = Val(Thswip.Worksheets_Grid.Cells(r1, 18).DisplayText & "")
                    tra(ExcelUtility_Work_Sheet(32930)) = Val(Thswip.Worksheets_Grid.Cells(r1, 19).DisplayText & "")
                    tra(ExcelUtility_Work_Sheet(32975)) = Val(Thswip.Worksheets_Grid.Cells(r1, 20).DisplayText & "")
                    tra(ExcelUtility_Work_Sheet(33042)) = Val(Thswip.Worksheets_Grid.Cells(r1, 21).DisplayText & "")
                    tra(ExcelUtility_Work_Sheet(33071)) = Val(Thswip.Worksheets_Grid.Cells(r1, 22).DisplayText & "")
                    tra(ExcelUtility_Work_Sheet(33094)) = Val(Thswip.Worksheets_Grid.Cells(r1, 23).DisplayText & "")
                    tra(ExcelUtility_Work_Sheet(33153)) = Val(Thswip.Worksheets_Grid.Cells(r1, 24).DisplayText & "")
                    ChallanVerificationDataTable.Rows.Add(tra)
                Next
                ' AcceptChanges marks the added rows as unchanged, and it is called only when at
                ' least one row was added.
                If NumberOfChallanVerificationRowTotal > 0 Then
                    ChallanVerificationDataTable.AcceptChanges()
                End If
                Finally
                    Thswip.ReoGrid.EndUpdate()
                End Try
                ' Logged only on the path without an exception or an early Return.
                Thswip.LogMessage(ExcelUtility_Work_Sheet(33214), ExcelUtility_Work_Sheet(33649), ExcelUtility_Work_Sheet(33292))
            End If
        Catch exception As System.Exception
            ' The exception is logged and swallowed, so the caller cannot tell the run failed. The
            ' grid colours and table rows made before the failure stay in place.
            Thswip.LogMessage(exception, ExcelUtility_Work_Sheet(33649), ExcelUtility_Work_Sheet(33292))
        End Try
    End Sub
End Class
End Namespace
