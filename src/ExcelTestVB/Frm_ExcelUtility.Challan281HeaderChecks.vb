' Checks the header block of a Regular TDS challan worksheet one row at a time. It walks rows 0 to
' 50 of column B, and for a few rows column C as well. Each cell's fill is reset to white, then a
' rule chosen by the row index is applied: a required value, a maximum length, a database lookup,
' or a presence rule that depends on another row's status. A failing cell is painted red on
' WorksheetTDS and, in most branches, reported through AppendErrorLog using the matching cell of
' SourceWorksheet. Some rows are instead overwritten with values held in class members, and rows
' 47 and 49 receive a "*" or "-" marker. NewPrintingIntegratedEXCEL1 runs before and after the
' pass, and any exception during the pass is shown in a message box and ends it early.
Imports System.Resources
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Localization
Imports ExcelTestVB.Helper
Imports MySql

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' TheYear1 is read only by rows 26 and 27 and must convert with CDbl. The method reads
    ''' WorkbookTDS, SourceWorksheet, the enumRegularService180 lookup and several Form26 and
    ''' PublicClass180 members as they stand, so those must already hold the current file's data
    ''' before it is called.
    ''' </summary>
    Private Sub FinalNewFormatAllCellCheckingIn_180_Challan281(ByVal TheYear1 As String)

        'This is For TDS Regular Challan No 281
        WorksheetTDS = WorkbookTDS.Worksheets(enumRegularService180("FormatVersion"))


        ' dc is the zero-based row index driven by the loop. iCol = 1 is also zero-based, so
        ' checks land in column B, and the literal column 2 used below is column C. AppendErrorLog
        ' receives dc + 1 as a 1-based row: dc = 2 is logged as row 3 with address B3.
        Dim dc As Integer = 0, iCol As Integer = 1

        'Finding The Last Row of Worksheet
        Dim rng9 As Range = WorksheetTDS.GetDataRange()
        Dim NewLastRow As Integer = rng9.BottomRowIndex


        ' This call sits before the Try, so an exception here goes to the caller instead of the
        ' message box.
        NewPrintingIntegratedEXCEL1(enumRegularService180("TanNoInSheet"), strForm26AddrSheet, selectedfile)
        ' ColorArray holds a fill colour's known-colour name in upper case for the DarkRed
        ' comparisons. ColorArray1 holds the KnownColor value for the same comparison in rows 18
        ' and 39.
        Dim ColorArray As String
        Dim ColorArray1 As KnownColor
        ' M1 is reused scratch text: row 7's value, then row 1's value inside row 18, then row
        ' 26's value.
        Dim M1 As String

        Try
            ' There are 51 passes, rows 0 to 50 inclusive, independent of where the sheet's data
            ' range ends.
            For dc = 0 To 50

                ' Clearing the fill first means a column B cell ends red only if it fails in this
                ' pass. Rows with no Case below are just left white.
                WorksheetTDS.Cells(dc, iCol).FillColor = Color.White
                ' Rows 8, 13, 28 to 31, 37, 44 to 46, 48 and 50 have no Case. Rows 13, 48 and 50
                ' are still read by other cases.
                Select Case dc

                    Case 0

                        ' A False result from the TAN/PATAN lookup on row 0 marks the cell red and
                        ' logs Message4.
                        If fnCheckTANAPATANInDB180_And_TAN_PATAN_In_Form_26GH(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = False Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            ' The colour goes on WorksheetTDS, but the logged text and A1 address
                            ' are taken from SourceWorksheet at the same row and column, so both
                            ' sheets must share the same layout.
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString(), enumRegularService180("Message4"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If
                        ' Row 0 is upper-cased but not trimmed, and the result is also kept in
                        ' OLD_TDS.
                        OLD_TDS = WorksheetTDS.Cells(dc, iCol).DisplayText.ToString.ToUpper
                        WorksheetTDS.Cells(dc, iCol).SetValue(OLD_TDS)

                    Case 1

                        ' A blank row 1 passes without any lookup. A non-blank value must pass the
                        ' TAN lookup, otherwise Message2 is logged.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <> "" Then
                            If fnCheckTANInDB180_And_TAN_In_Form_26GH(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString()) = False Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message2"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))


                            End If
                        End If
                        ' The value is written back trimmed and upper-cased whether or not it
                        ' failed, so row 18 later reads this normalised text from Cells(1, 1).
                        WorksheetTDS.Cells(dc, iCol).SetValue(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString).ToUpper())


                    Case 2
                        'Finding the Length of Deductor Name
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) <= 0 Or Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) > 75 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message6"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                    ' Row 3 is required; a blank value logs Message7.
                    Case 3
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message7"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                    Case 4
                        ' Row 4 is required and limited to 25 trimmed characters, so both a blank
                        ' value and a 30-character value log Message5.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Or Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) > 25 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message5"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If
                    Case 5
                        ' Rows 5 to 7 are optional and fail only above 25 trimmed characters, each
                        ' with its own message.
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) > 25 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message9"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If


                    Case 6
                        'Residential Line 2 Max 25 length But Can Be Blank
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) > 25 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message10"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                    Case 7
                        'Residential Line 3 Max 25 length But Can Be Blank
                        M1 = WorksheetTDS.Cells(dc, iCol).DisplayText.ToString
                        If Len(Trim(M1)) > 25 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message14"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                    ' Row 9 is required (Message39). A filled value goes on to
                    ' new_Check_Rows_From_16_to_19 with the same row and column, so that helper
                    ' only ever sees a non-blank cell from here.
                    Case 9
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then

                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message39"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))


                        Else
                            new_Check_Rows_From_16_to_19(dc, iCol)

                        End If

                    ' Row 10 is required; a blank value logs Message8.
                    Case 10
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message8"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                    Case 11
                        ' At most 5 trimmed characters, so "1234567" fails and a blank value
                        ' passes. Message11 is shared with row 25.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString).Length > 5 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message11"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If
                    Case 12
                        ' Row 12 allows at most 10 trimmed characters and may be blank; too long
                        ' logs Message15.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString).Length > 10 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message15"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                    Case 14
                        ' Row 14 is required; a blank value logs Message12.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message12"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))
                        End If
                    Case 15
                        ColorArray = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString.ToUpper

                        If ColorArray = "DARKRED" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White

                        End If

                        ' Row 15 is required (Message13). Rows 38 to 49 later map this same cell
                        ' through GetStatusCode.
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) <= 0 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message13"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If
                    Case 16
                        ColorArray = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString.ToUpper
                        If ColorArray = "DARKRED" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White

                        End If

                        ' Column C is not touched by the white reset at the loop head, so a
                        ' DarkRed fill left there is cleared here. Any other colour, including
                        ' red, stays.
                        ColorArray = WorksheetTDS.Cells(dc, 2).FillColor.ToKnownColor.ToString.ToUpper
                        If ColorArray = "DARKRED" Then
                            WorksheetTDS.Cells(dc, 2).FillColor = Color.White

                        End If

                        ' Row 16 column B is required; a blank value logs Message16.
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) <= 0 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message16"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If


                        ' Row 16 column C has two checks that both log Message17: longer than 10
                        ' characters, and failing the TAN lookup. One bad value can therefore
                        ' produce two log entries.
                        If Len(Trim(WorksheetTDS.Cells(dc, 2).DisplayText.ToString)) > 10 Then
                            WorksheetTDS.Cells(dc, 2).FillColor = Color.Red


                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, 2).DisplayText.ToString, enumRegularService180("Message17"), SourceWorksheet.Cells(dc, 2).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                        ' Unlike row 1, this lookup runs on column C whether or not it is blank.
                        If fnCheckTANInDB180_And_TAN_In_Form_26GH(WorksheetTDS.Cells(dc, 2).DisplayText.ToString) = False Then
                            WorksheetTDS.Cells(dc, 2).FillColor = Color.Red


                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, 2).DisplayText.ToString, enumRegularService180("Message17"), SourceWorksheet.Cells(dc, 2).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If
                        ' Column C is written back trimmed and upper-cased after both checks.
                        WorksheetTDS.Cells(dc, 2).SetValue(Trim(WorksheetTDS.Cells(dc, 2).DisplayText.ToString).ToUpper)

                    Case 17

                        ' Row 17 is required; a blank value logs Message35.
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) <= 0 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message35"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                    Case 18
                        ColorArray1 = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor

                        If ColorArray1.ToString.ToUpper = "DARKRED" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White

                        End If


                        ' Row 18 column B is required; a blank value logs Message34.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message34"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If


                        ' This is row 1's column B, already trimmed and upper-cased by case 1
                        ' earlier in the same pass.
                        M1 = Trim(WorksheetTDS.Cells(1, 1).DisplayText.ToString)
                        If Trim(WorksheetTDS.Cells(dc, 2).DisplayText.ToString) <> "" Then
                            Dim columnCText As String = WorksheetTDS.Cells(dc, 2).DisplayText.ToString
                            ' A filled column C with a blank row 1 is only coloured red, with no
                            ' log entry. The next branch behaves the same way.
                            If (Trim(columnCText) <> "" And (M1 = "")) Then
                                WorksheetTDS.Cells(dc, 2).FillColor = Color.Red
                            Else
                                ' The cell turns red when M1 matches any of entries 1 to 4 of
                                ' Form26ANNFor180_287_3233; entry 0 is not compared.
                                If (Trim(WorksheetTDS.Cells(dc, 2).DisplayText.ToString) <> "" And (M1 = Form26ANNFor180_287_3233(1) Or M1 = Form26ANNFor180_287_3233(2) Or M1 = Form26ANNFor180_287_3233(3) Or M1 = Form26ANNFor180_287_3233(4))) Then
                                    WorksheetTDS.Cells(dc, 2).FillColor = Color.Red
                                Else
                                    Dim trimmedColumnCText As String = Trim(WorksheetTDS.Cells(dc, 2).DisplayText.ToString)
                                    If trimmedColumnCText <> "" And (M1 <> "") Then
                                        ' fnSetCitizenStatusSR receives row 18, column C (index 2)
                                        ' only when column C is filled, M1 is non-blank and M1 is
                                        ' not in that list.
                                        fnSetCitizenStatusSR(dc, 2)
                                    End If
                                End If
                            End If
                        End If
                        ' Column C is normalised in every branch, even after it has been marked
                        ' red.
                        WorksheetTDS.Cells(dc, 2).SetValue(Trim(WorksheetTDS.Cells(dc, 2).DisplayText.ToString).ToUpper())

                    Case 19
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) > 25 Then
                        End If
                    Case 20
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) > 25 Then
                        End If
                    Case 21
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) > 25 Then
                        End If

                    Case 22
                        If Len(Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString)) > 25 Then
                        End If
                    Case 23
                        ' Row 23 is required (Message36). A filled value goes to the same helper
                        ' as row 9.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message36"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        Else
                            new_Check_Rows_From_16_to_19(dc, iCol)

                        End If

                    Case 24
                        ' Row 24 is required; a blank value logs Message37.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message37"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If
                    Case 25
                        ' Row 25 uses the same 5-character rule and message as row 11.
                        If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString).Length > 5 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message11"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                        End If

                    Case 26
                        ColorArray = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString

                        If (ColorArray.ToUpper = "DARKRED") Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White

                        End If

                        ' Row 11's column B (A1 row 12) was reset earlier in the pass. Here only a
                        ' DarkRed fill on it is cleared, because the year rules below may mark it
                        ' again.
                        ColorArray = WorksheetTDS.Cells(11, iCol).FillColor.ToKnownColor.ToString



                        If (ColorArray.ToUpper = "DARKRED") Then
                            WorksheetTDS.Cells(11, iCol).FillColor = Color.White

                        End If
                        M1 = WorksheetTDS.Cells(dc, iCol).DisplayText.ToString
                        ' Row 26 allows at most 10 trimmed characters; too long logs Message18.
                        If Trim(M1).Length > 10 Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                            AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message18"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))


                        End If

                        ' The year rules apply only after 2009: "2010" runs them and "2009" skips
                        ' them. Non-numeric text makes CDbl throw, which lands in the Catch and
                        ' ends the pass at row 26.
                        If CDbl(TheYear1) > 2009 Then
                            ' At least one of row 26 and row 12 (A1 rows 27 and 13) must be
                            ' filled. When both are blank, row 26 is marked with Message19.
                            If ((Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "") And (Trim(WorksheetTDS.Cells(12, iCol).DisplayText.ToString) = "")) Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message19"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                            End If
                            ' If row 12 is filled, row 11 must be filled too. The error goes on
                            ' row 11 with the fixed log row 12: B13 filled and B12 blank marks B12
                            ' red.
                            If Trim(WorksheetTDS.Cells(12, iCol).DisplayText.ToString) <> "" Then
                                If (Trim(WorksheetTDS.Cells(11, iCol).DisplayText.ToString) = "") Then
                                    WorksheetTDS.Cells(11, iCol).FillColor = Color.Red
                                    AppendErrorLog(enumRegularService180("FilledText"), 12, SourceWorksheet.Cells(11, iCol).DisplayText.ToString, enumRegularService180("Message20"), SourceWorksheet.Cells(11, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                                End If

                            End If

                        End If
                    Case 27

                        ColorArray = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString
                        If ColorArray.ToUpper = "DARKRED" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White

                        End If

                        If CDbl(TheYear1) > 2009 Then


                            ' Row 27 or row 13 (A1 rows 28 and 14) must be filled; when both are
                            ' blank, Message43 is logged on row 27.
                            If ((Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "") And (Trim(WorksheetTDS.Cells(13, iCol).DisplayText.ToString) = "")) Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message43"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))
                            End If

                            ' Row 13 has no Case of its own, so this is its only check. A False
                            ' result marks it red and logs row 14 with the same Message43.
                            If fnBlankOrAllNumericChallanINIntSafe180(WorksheetTDS.Cells(13, iCol).DisplayText.ToString) = False Then

                                WorksheetTDS.Cells(13, iCol).FillColor = Color.Red

                                AppendErrorLog(enumRegularService180("FilledText"), 14, SourceWorksheet.Cells(13, iCol).DisplayText.ToString, enumRegularService180("Message43"), SourceWorksheet.Cells(13, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))
                            End If


                        End If
                    Case 32

                        ' Val reads leading digits, so blank or non-numeric text gives 0 and the
                        ' cell is zeroed.
                        If Val(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <= 0 Then
                            WorksheetTDS.Cells(dc, iCol).Value = 0
                        End If
                        ' Whatever the cell held, it ends with Val of
                        ' PublicClass180.EPaymentCode180.
                        WorksheetTDS.Cells(dc, iCol).Value = Val(PublicClass180.EPaymentCode180)

                    Case 33

                        If Val(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <= 0 Then
                            WorksheetTDS.Cells(dc, iCol).Value = 0
                        End If
                        'Set All the Value OF TDS or TCS Amt As Deposited
                        WorksheetTDS.Cells(dc, iCol).SetValue(Val(Form26_IACD_2009_2014))
                    ' Row 34 follows the same pattern, ending with Val of Form26_SRADCA_2009_2014.
                    Case 34

                        If Val(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <= 0 Then
                            WorksheetTDS.Cells(dc, iCol).Value = 0
                        End If


                        WorksheetTDS.Cells(dc, iCol).SetValue(Val(Form26_SRADCA_2009_2014))
                    Case 35
                        If Val(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <= 0 Then
                            WorksheetTDS.Cells(dc, iCol).Value = 0 'Set Blank Character As Numeric 0 So That Can't Be Sum When Outer Loop End
                        End If
                        ' Row 35 is overwritten only when _196_287_2409_2015 equals entry 0 or 1
                        ' of enumRegularService196. Otherwise it keeps its positive number or the
                        ' 0 set above.
                        If _196_287_2409_2015 = enumRegularService196(0) Or _196_287_2409_2015 = enumRegularService196(1) Then
                            WorksheetTDS.Cells(dc, iCol).SetValue(Val(PublicClass180.Form26_IACD_2009_2014))
                        End If

                    Case 36
                        If Val(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <= 0 Then
                            WorksheetTDS.Cells(dc, iCol).Value = 0 'Set Blank Character As Numeric 0 So That Can't Be Sum When Outer Loop End
                        End If

                        ' Row 36's final value depends on _196_287_2409_2015 and on whether the
                        ' re-read cell equals Val(PublicClass180.Form26_SRADCA_2009_2014).
                        If _196_287_2409_2015 = enumRegularService196(1) Then
                            WorksheetTDS.Cells(dc, iCol).SetValue(Val(PublicClass180.Form26_SRADCA_2009_2014))
                        Else
                            WorksheetTDS.Cells(dc, iCol).SetValue(Val(PublicClass180.Form26_SRADCA_2009_2014 + 1))
                        End If

                        If Val(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <> Val(PublicClass180.Form26_SRADCA_2009_2014) Then
                            WorksheetTDS.Cells(dc, iCol).SetValue(Val(PublicClass180.Form26_SRADCA_2009_2014 + 1))


                        End If
                    Case 38

                        If WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString.ToUpper = "DARKRED" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White

                        End If


                        ' Row 15's column B (A1 row 16) is mapped through GetStatusCode. When the
                        ' code equals Form26IsInserted180, row 38 is required (Message38).
                        If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) = Form26IsInserted180 Then

                            If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message38"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))
                            End If

                        Else

                            ' Under any other status not in this list, row 38 must be blank, and a
                            ' value logs Message38. Statuses in the list leave row 38 unchecked.
                            ' VB's And evaluates every operand, so GetStatusCode runs once per
                            ' comparison on the same text.
                            If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26IsInserted180 And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> DataBaseEmptyOrNull And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> FY_Notequal_To_F_Y_OF_EnteredPeriod And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> MsgAllAINsAreArdySaved And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus1") And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus2") And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26_2MGRP_2009_2014Nulled And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus3") Then
                                If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <> "" Then
                                    WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                    AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message38"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))
                                End If
                            End If

                        End If

                    Case 39
                        ColorArray1 = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor
                        If ColorArray1.ToString.ToUpper = "DARKRED" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White

                        End If
                        ' Row 39 applies the same two status rules as row 38, logging Message40.
                        If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString())) = Form26IsInserted180 Then

                            If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message40"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                            End If
                        Else

                            If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26IsInserted180 And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> DataBaseEmptyOrNull And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> FY_Notequal_To_F_Y_OF_EnteredPeriod And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> MsgAllAINsAreArdySaved And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus1") And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus2") And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26_2MGRP_2009_2014Nulled And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus3") Then
                                If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <> "" Then
                                    WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red

                                    AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message40"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                                End If

                            End If
                        End If

                    Case 40
                        ColorArray = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString
                        If (ColorArray.ToUpper = "DARKRED") Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White


                        End If

                        ' Row 40 is required (Message44) when the status is Form26IsInserted180,
                        ' FY_Notequal_To_F_Y_OF_EnteredPeriod or the AINStatus1 entry.
                        If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) = Form26IsInserted180 Or
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) = FY_Notequal_To_F_Y_OF_EnteredPeriod Or
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) = enumRegularService180("AINStatus1") Then
                            If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message44"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                            End If
                        Else

                            ' Otherwise row 40 must be blank unless the status is one of these
                            ' six. The two statuses handled by the required branch above are left
                            ' out of this list.
                            If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26IsInserted180 And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> DataBaseEmptyOrNull And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> MsgAllAINsAreArdySaved And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus2") And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26_2MGRP_2009_2014Nulled And
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus3") Then
                                If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <> "" Then
                                    WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                    AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message44"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                                End If

                            End If
                        End If
                    Case 41


                        ColorArray = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString
                        If ColorArray.ToUpper = "DARKRED" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White
                        End If

                        ' Row 41 is checked only when its trimmed text equals the trimmed
                        ' Form26_BRANCHNAME2009_2014; in that case a blank value logs Message45.
                        If Trim(WorksheetTDS.Cells(41, iCol).DisplayText.ToString) = Trim(Form26_BRANCHNAME2009_2014) Then
                            If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message45"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                            End If
                        End If
                    Case 42
                        ColorArray = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString
                        If (ColorArray.ToUpper = "DARKRED") Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White

                        End If

                        ' Row 42 has only the must-be-blank rule: under any status outside these
                        ' eight, a value logs Message46. Nothing makes row 42 required.
                        If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26IsInserted180 And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> DataBaseEmptyOrNull And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> FY_Notequal_To_F_Y_OF_EnteredPeriod And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> MsgAllAINsAreArdySaved And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus1") And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus2") And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26_2MGRP_2009_2014Nulled And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus3") Then
                            If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <> "" Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message46"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))

                            End If
                        End If
                    Case 43


                        ColorArray = WorksheetTDS.Cells(dc, iCol).FillColor.ToKnownColor.ToString
                        If ColorArray.ToUpper = "DARKRED" Then
                            WorksheetTDS.Cells(dc, iCol).FillColor = Color.White
                        End If


                        ' Row 43 applies the same must-be-blank rule as row 42, logging Message41.
                        If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26IsInserted180 And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> DataBaseEmptyOrNull And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> FY_Notequal_To_F_Y_OF_EnteredPeriod And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> MsgAllAINsAreArdySaved And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus1") And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus2") And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> Form26_2MGRP_2009_2014Nulled And
                            GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString)) <> enumRegularService180("AINStatus3") Then
                            If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) <> "" Then
                                WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message41"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))


                            End If
                        End If

                    Case 47
                        ' Unless _196_287_2409_2015 is "2011", row 47 becomes "*" when row 48 (A1
                        ' row 49) has text and "-" when it is blank. The two tests are exclusive,
                        ' so exactly one applies.
                        If _196_287_2409_2015 <> "2011" Then
                            If Trim(WorksheetTDS.Cells(48, iCol).DisplayText.ToString) <> "" Then
                                WorksheetTDS.Cells(dc, iCol).Value = "*"
                            End If
                            If Trim(WorksheetTDS.Cells(48, iCol).DisplayText.ToString) = "" Then
                                WorksheetTDS.Cells(dc, iCol).Value = "-"
                            End If
                        End If

                    Case 49
                        ' In the "2011" case, row 49 takes its marker from row 50 instead, and row
                        ' 47 keeps its content.
                        If _196_287_2409_2015 = "2011" Then
                            If Trim(WorksheetTDS.Cells(50, iCol).DisplayText.ToString) <> "" Then
                                WorksheetTDS.Cells(dc, iCol).Value = "*"
                            End If
                            If Trim(WorksheetTDS.Cells(50, iCol).DisplayText.ToString) = "" Then
                                WorksheetTDS.Cells(dc, iCol).Value = "-"
                            End If

                        Else
                            ' Otherwise row 49 is required (Message42) only when the status is
                            ' Form26IsInserted180 or DataBaseEmptyOrNull and
                            ' CheckBookEntryForAIN(13) returns True.
                            If GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString())) = Form26IsInserted180 Or
                                GetStatusCode(Trim(WorksheetTDS.Cells(15, iCol).DisplayText.ToString())) = DataBaseEmptyOrNull Then

                                If CheckBookEntryForAIN(13) = True Then
                                    If Trim(WorksheetTDS.Cells(dc, iCol).DisplayText.ToString) = "" Then
                                        WorksheetTDS.Cells(dc, iCol).FillColor = Color.Red
                                        AppendErrorLog(enumRegularService180("FilledText"), dc + 1, SourceWorksheet.Cells(dc, iCol).DisplayText.ToString, enumRegularService180("Message42"), SourceWorksheet.Cells(dc, iCol).GetReferenceA1.ToString, enumRegularService180("Message1"))


                                    End If
                                End If
                            End If
                        End If

                End Select

            Next
            ' This call is reached only when all 51 rows complete without an exception.
            NewPrintingIntegratedEXCEL1(enumRegularService180("LastNEXTTestCell"), strForm26AddrSheet, selectedfile)

        Catch ex As Exception
            ' Any exception, such as CDbl on non-numeric TheYear1, shows its message. Later rows
            ' go unchecked and the closing call above is skipped, while cells already coloured or
            ' rewritten keep those changes.
            MsgBox(ex.Message.ToString())
        End Try

    End Sub


End Class
End Namespace
