' Turns the rows of the active worksheet that belong to one challan into delimiter-separated text
' lines, one line per matching row. A first pass over the sheet decides whether a nil record is
' pending. A second pass fills the form-level fields mField01 to mField47 from fixed column
' positions and joins them into each line. The output depends on GlobalModule.AssessmentYear.
' State outlives each call: mHasNilRecord, mLastDeducteeSerial, DataModule.RecordCounter and
' DataModule.NilRecordCount all carry over, so the order in which challans are processed changes
' the trailing nil record that is appended for the last challan.
Imports AppCore

Namespace ExcelTestVB
    Partial Public Class Frm_ExcelUtility

        ''' <summary>
        ''' Returns the lines for the challan whose index appears in column 18, each ending in
        ''' Environment.NewLine, or an empty string if no row matches. If any step throws, the Catch
        ''' block reports the error and the function falls off its end, so the caller receives
        ''' Nothing rather than partial text. The hasTaxDeducted argument is passed by value, so
        ''' setting it inside the method only changes what is forwarded to BuildNilDeducteeText.
        ''' </summary>
        Private Function GetChallanDeducteeText(ByVal challanIndex As Integer, ByVal challanNo As String, ByVal recordStart As Integer, Optional ByVal challanText As String = "", Optional ByVal hasTaxDeducted As Boolean = False, Optional ByVal includeNil As Boolean = False) As String
            Try
                ' Strips the label and lets Val read the leading number, e.g. "Challan No - 12"
                ' gives 12. Text that has no digits gives 0. The number is used only in the log
                ' message.
                Dim challanNumber As Integer = CInt(Val(Replace(challanText, "Challan No - ", "")))

                Dim cellCode As String = ""
                Dim nameText As String

                Dim sb As New System.Text.StringBuilder
                ' Numbers the matching rows within this challan. It starts at 1 and moves up once
                ' per line written.
                Dim deducteeSerial As Double = 1
                mSerialCounter = 0
                ' Record numbers continue from the caller's position, e.g. recordStart 4 makes the
                ' first line record 5. The counter is shared through DataModule, so later code
                ' sees where this call stopped.
                DataModule.RecordCounter = recordStart + 1
                Dim fileSystem As New Scripting.FileSystemObject

                Dim extraDetails As String
                ' Rows are read from index 2 up to the last used row. Column 8 is treated as the
                ' amount throughout both passes.
                Dim lastRow As Integer = GlobalModule.ActiveSheet.GetDataRange().BottomRowIndex
                Dim foundNil As Boolean
                ' First pass: stops at the first row whose column 8 is zero, negative or blank
                ' (Val("") is 0). If that row still has text in column 0 or column 4,
                ' mHasNilRecord is set. When includeNil is True, foundNil starts False, so the
                ' condition can never be met and nothing is flagged. mHasNilRecord is never
                ' cleared here, so a True left by an earlier call stays set.
                For CurrentRow = 2 To lastRow
                    Dim rateText As String = GlobalModule.ActiveSheet.Cells(CurrentRow, 8).DisplayText
                    If rateText Is Nothing Then
                        rateText = ""
                    End If
                    If Val(rateText) <= 0 AndAlso (Not includeNil Or foundNil) Then
                        If GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText.Trim() = "" And GlobalModule.ActiveSheet.Cells(CurrentRow, 4).DisplayText.Trim() = "" Then
                            Exit For
                        End If
                        mHasNilRecord = True
                        foundNil = True
                        Exit For
                    End If
                Next

                For CurrentRow = 2 To lastRow
                    ' Any row with a positive amount and a zero or blank column 18 turns
                    ' hasTaxDeducted on. This check runs before the blank-row exit, so the
                    ' terminating row is tested too.
                    If Val(GlobalModule.ActiveSheet.Cells(CurrentRow, 18).DisplayText & "") = 0 And Val(GlobalModule.ActiveSheet.Cells(CurrentRow, 8).DisplayText & "") > 0 Then
                        hasTaxDeducted = True
                    End If

                    ' A row with both column 0 and column 4 blank marks the end of the data, and
                    ' nothing below it is read.
                    If GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText.Trim() = "" And GlobalModule.ActiveSheet.Cells(CurrentRow, 4).DisplayText.Trim() = "" Then
                        Exit For
                    End If

                    ' Only rows with a positive amount produce a line. A positive amount with an
                    ' empty column 0 also ends the whole scan, not just that row.
                    If Val(GlobalModule.ActiveSheet.Cells(CurrentRow, 8).DisplayText & "") > 0 Then
                        If Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText) = "" Then
                            Exit For
                        End If

                        ' Val compares the cell with the index numerically, so "3" and "3.0" both
                        ' match index 3.
                        If Val(GlobalModule.ActiveSheet.Cells(CurrentRow, 18).DisplayText & "") = challanIndex Then
                            GlobalModule.AddLog(StringStore.GetString(64655) & challanNumber & StringStore.GetString(64678) & DataModule.RecordCounter)
                            ' Every field except mField04 carries its own trailing separator, so
                            ' the fields can simply be joined. Fields set to a lone separator
                            ' stand for empty columns in the output.
                            mField01 = DataModule.RecordCounter & TextHelper.Separator()
                            mField02 = StringStore.GetString(64703) & TextHelper.Separator()
                            mField03 = challanNo & TextHelper.Separator()
                            mField04 = challanText
                            mField05 = deducteeSerial & TextHelper.Separator()
                            mField06 = StringStore.GetString(44079) & TextHelper.Separator()
                            mField07 = TextHelper.Separator() & ""
                            mField08 = Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 1).DisplayText) & TextHelper.Separator()
                            mField09 = TextHelper.Separator() & ""
                            mField10 = Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 2).DisplayText) & TextHelper.Separator()
                            mField11 = TextHelper.Separator() & ""
                            ' Column 3 is passed through CheckDate together with the value 10
                            ' before it is placed in the line.
                            mField12 = GlobalModule.CheckDate(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 3).DisplayText), 10) & TextHelper.Separator()

                            Dim nameParts() As String = Split(GlobalModule.ReplaceText(GlobalModule.ReplaceText(GlobalModule.ReplaceText(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 4).DisplayText), StringStore.GetString(49181), ""), StringStore.GetString(49184), ""), StringStore.GetString(49187), ""), "- ", -1, CompareMethod.Text)
                            cellCode = ""
                            ' This cleaned column 2 value is kept for the code test on column 2
                            ' further down.
                            cellCode = TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 2).DisplayText)
                            nameText = ""
                            nameText = GlobalModule.ConvertCode(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 4).DisplayText))
                            ' The name from column 4 is converted by ConvertCode and has three
                            ' stored substrings removed, so those substrings never reach the name
                            ' field.
                            mField13 = GlobalModule.ReplaceText(GlobalModule.ReplaceText(GlobalModule.ReplaceText(Trim(nameText), StringStore.GetString(49181), ""), StringStore.GetString(49184), ""), StringStore.GetString(49187), "") & TextHelper.Separator()

                            ' FormatNumber pads to two decimals with a leading zero, no
                            ' parentheses and no digit grouping, e.g. "1234.5" becomes "1234.50"
                            ' and ".5" becomes "0.50". Text that is not numeric throws, which
                            ' sends control to the Catch block.
                            mField14 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 10).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                            mField15 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 11).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                            mField16 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 12).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                            mField17 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 13).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                            mField18 = TextHelper.Separator() & ""
                            mField19 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 15).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                            mField20 = TextHelper.Separator() & ""
                            mField21 = TextHelper.Separator() & ""
                            mField22 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 5).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                            ' The dates in columns 6 and 14 go through CDate, are formatted with a
                            ' stored pattern, and then have three stored substrings removed. A
                            ' cell that cannot be read as a date raises an exception here.
                            mField23 = GlobalModule.ReplaceText(GlobalModule.ReplaceText(GlobalModule.ReplaceText(CDate(GlobalModule.ActiveSheet.Cells(CurrentRow, 6).DisplayText).ToString(StringStore.GetString(59999)), StringStore.GetString(4989), ""), StringStore.GetString(35656), ""), StringStore.GetString(17708), "") & TextHelper.Separator()
                            mField24 = GlobalModule.ReplaceText(GlobalModule.ReplaceText(GlobalModule.ReplaceText(CDate(GlobalModule.ActiveSheet.Cells(CurrentRow, 14).DisplayText).ToString(StringStore.GetString(59999)), StringStore.GetString(4989), ""), StringStore.GetString(35656), ""), StringStore.GetString(17708), "") & TextHelper.Separator()
                            mField25 = TextHelper.Separator() & ""
                            ' The amount is written with four decimals, e.g. "10" becomes
                            ' "10.0000".
                            mField26 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 8).DisplayText), 4, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                            mField27 = TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 9).DisplayText) & TextHelper.Separator()

                            ' From assessment year 2013 on, this position is left empty. Earlier
                            ' years take column 7.
                            If GlobalModule.AssessmentYear > 2012 Then
                                mField28 = TextHelper.Separator() & ""
                            Else
                                mField28 = Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 7).DisplayText) & TextHelper.Separator()
                            End If
                            mField29 = TextHelper.Separator() & ""
                            mField30 = Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 19).DisplayText) & TextHelper.Separator()
                            mField31 = TextHelper.Separator() & ""
                            mField32 = TextHelper.Separator() & ""

                            mField33 = ""
                            ' Before 2013 these six positions are empty. From 2013 they come from
                            ' column 0 and columns 20 to 24, where column 23 uses the raw cell
                            ' Value instead of its display text.
                            If GlobalModule.AssessmentYear < 2013 Then
                                mField33 = TextHelper.Separator() & ""
                                mField34 = TextHelper.Separator() & ""
                                mField35 = TextHelper.Separator() & ""
                                mField36 = TextHelper.Separator() & ""
                                mField37 = TextHelper.Separator() & ""
                                mField38 = TextHelper.Separator() & ""
                            Else
                                mField33 = Trim(DataModule.CleanText(GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText)) & TextHelper.Separator()
                                mField34 = Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 20).DisplayText) & TextHelper.Separator()
                                mField35 = Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 21).DisplayText) & TextHelper.Separator()
                                mField36 = DataModule.NormalizeText(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 22).DisplayText)) & TextHelper.Separator()
                                mField37 = Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 23).Value.ToString()) & TextHelper.Separator()
                                mField38 = DataModule.FormatCellText(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 24).DisplayText)) & TextHelper.Separator()
                            End If

                            ' Fields 39 to 47 are assigned only from assessment year 2016. For
                            ' earlier years they are not set in this method, so the joined line
                            ' includes whatever those form fields already hold.
                            If GlobalModule.AssessmentYear >= 2016 Then
                                extraDetails = ""
                                extraDetails = ""
                                ' Columns 25 to 31 are upper-cased and joined with "- ", and the
                                ' result is trimmed after each step. Blank parts therefore leave
                                ' runs of dashes: "A", "", "C" gives "A-- C", and seven blanks
                                ' give "------".
                                extraDetails = Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 25).DisplayText))) & ""
                                extraDetails = Trim(extraDetails)

                                extraDetails = extraDetails & "- " & Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 26).DisplayText)))
                                extraDetails = Trim(extraDetails)

                                extraDetails = extraDetails & "- " & Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 27).DisplayText)))
                                extraDetails = Trim(extraDetails)

                                extraDetails = extraDetails & "- " & Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 28).DisplayText)))
                                extraDetails = Trim(extraDetails)

                                extraDetails = extraDetails & "- " & Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 29).DisplayText)))
                                extraDetails = Trim(extraDetails)

                                extraDetails = extraDetails & "- " & Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 30).DisplayText)))
                                extraDetails = Trim(extraDetails)

                                extraDetails = extraDetails & "- " & Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 31).DisplayText)))
                                extraDetails = Trim(extraDetails)

                                ' The extra detail fields 39 to 42 are filled only when the amount
                                ' is below 20 and the column 2 code is 06, 07 or 08. Any other row
                                ' gets empty placeholders.
                                If GlobalModule.AssessmentYear >= 2016 And Val(GlobalModule.ActiveSheet.Cells(CurrentRow, 8).DisplayText) < 20 And (Trim(cellCode) = "06" Or Trim(cellCode) = "07" Or Trim(cellCode) = "08") Then
                                    mField39 = Trim(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 34).DisplayText)) & TextHelper.Separator()
                                    mField40 = Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 35).DisplayText))) & TextHelper.Separator()
                                    mField41 = extraDetails & TextHelper.Separator()
                                    mField42 = Trim(UCase(TextHelper.CleanValue(GlobalModule.ActiveSheet.Cells(CurrentRow, 36).DisplayText))) & TextHelper.Separator()
                                    ' Column 0 equal to "BME" fills field 43 from column 37. If
                                    ' that cell is blank, a stored default string is used instead.
                                    If GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText.Trim() = "BME" Then
                                        If GlobalModule.ActiveSheet.Cells(CurrentRow, 37).DisplayText <> "" Then
                                            mField43 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 37).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                                        Else
                                            mField43 = StringStore.GetString(32019) & TextHelper.Separator()
                                        End If
                                    Else
                                        mField43 = TextHelper.Separator() & ""
                                    End If

                                    ' Column 0 equal to "WTM" fills fields 44 and 45 from columns
                                    ' 38 and 39, with the same stored default for blank cells.
                                    If GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText.Trim() = "WTM" Then
                                        If GlobalModule.ActiveSheet.Cells(CurrentRow, 38).DisplayText <> "" Then
                                            mField44 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 38).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                                        Else
                                            mField44 = StringStore.GetString(32019) & TextHelper.Separator()
                                        End If
                                    Else
                                        mField44 = TextHelper.Separator() & ""
                                    End If

                                    If GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText.Trim() = "WTM" Then
                                        If GlobalModule.ActiveSheet.Cells(CurrentRow, 39).DisplayText <> "" Then
                                            mField45 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 39).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                                        Else
                                            mField45 = StringStore.GetString(32019) & TextHelper.Separator()
                                        End If
                                    Else
                                        mField45 = TextHelper.Separator() & ""
                                    End If

                                    mField46 = TextHelper.Separator() & ""
                                    mField47 = TextHelper.Separator() & ""
                                Else
                                    mField39 = TextHelper.Separator() & ""
                                    mField40 = TextHelper.Separator() & ""
                                    mField41 = TextHelper.Separator() & ""
                                    mField42 = TextHelper.Separator() & ""

                                    ' The else branch repeats the BME and WTM handling, so fields
                                    ' 43 to 45 depend only on column 0, whichever way the amount
                                    ' and code test went.
                                    If GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText.Trim() = "BME" Then
                                        If GlobalModule.ActiveSheet.Cells(CurrentRow, 37).DisplayText <> "" Then
                                            mField43 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 37).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                                        Else
                                            mField43 = StringStore.GetString(32019) & TextHelper.Separator()
                                        End If
                                    Else
                                        mField43 = TextHelper.Separator() & ""
                                    End If

                                    If GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText.Trim() = "WTM" Then
                                        If GlobalModule.ActiveSheet.Cells(CurrentRow, 38).DisplayText <> "" Then
                                            mField44 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 38).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                                        Else
                                            mField44 = StringStore.GetString(32019) & TextHelper.Separator()
                                        End If
                                    Else
                                        mField44 = TextHelper.Separator() & ""
                                    End If

                                    If GlobalModule.ActiveSheet.Cells(CurrentRow, 0).DisplayText.Trim() = "WTM" Then
                                        If GlobalModule.ActiveSheet.Cells(CurrentRow, 39).DisplayText <> "" Then
                                            mField45 = FormatNumber(Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 39).DisplayText), 2, TriState.True, TriState.False, TriState.False) & TextHelper.Separator()
                                        Else
                                            mField45 = StringStore.GetString(32019) & TextHelper.Separator()
                                        End If
                                    Else
                                        mField45 = TextHelper.Separator() & ""
                                    End If

                                    mField46 = TextHelper.Separator() & ""
                                    mField47 = TextHelper.Separator() & ""
                                End If

                            End If
                            ' The three stored substrings are removed once more from the whole
                            ' joined line, which also covers every field not cleaned individually.
                            sb.Append(GlobalModule.ReplaceText(GlobalModule.ReplaceText(GlobalModule.ReplaceText(mField01 & mField02 & mField03 & mField04 & mField05 & mField06 & mField07 & mField08 & mField09 & mField10 &
                                mField11 & mField12 & mField13 & mField14 & mField15 & mField16 & mField17 & mField18 & mField19 & mField20 &
                                mField21 & mField22 & mField23 & mField24 & mField25 & mField26 & mField27 & mField28 & mField29 & mField30 &
                                mField31 & mField32 & mField33 & mField34 & mField35 & mField36 & mField37 & mField38 & mField39 & mField40 &
                                mField41 & mField42 & mField43 & mField44 & mField45 & mField46 & mField47, StringStore.GetString(49181), ""), StringStore.GetString(49184), ""), StringStore.GetString(49187), "") & Environment.NewLine)
                            ' For the last challan, from 2013 on, each written row is counted in
                            ' the shared NilRecordCount. The nil-record step below reads that
                            ' count.
                            If GlobalModule.AssessmentYear > 2012 And challanIndex = GlobalModule.LastChallanNo Then
                                DataModule.NilRecordCount += 1
                            End If

                            ' After three matching rows, deducteeSerial and mLastDeducteeSerial
                            ' are both 4. That is the serial the nil record takes next.
                            DataModule.RecordCounter += 1
                            deducteeSerial += 1
                            mLastDeducteeSerial = deducteeSerial
                        End If
                    End If
                Next
                ' The nil record is appended only once, after the last challan's rows, and only
                ' from assessment year 2013.
                If mHasNilRecord And GlobalModule.AssessmentYear > 2012 And challanIndex = GlobalModule.LastChallanNo Then

                    ' If no row has been counted for the last challan, the nil record takes serial
                    ' 1 instead of following on from rows written for other challans.
                    If DataModule.NilRecordCount = 0 Then
                        mLastDeducteeSerial = 1
                    End If
                    ' The current RecordCounter is passed in, which is already one past the last
                    ' line written, so the nil record continues the record numbering.
                    sb.Append(BuildNilDeducteeText(mLastDeducteeSerial, 11111, challanNo, challanText, DataModule.RecordCounter, hasTaxDeducted, includeNil))
                End If

                Return sb.ToString()
            Catch ex As Exception

                ' On failure the wait form is closed first, so the message box is not hidden
                ' behind it. The error is then logged with the current record counter.
                GlobalModule.HideWaitForm()

                MsgBox("Please Check Record No. " & CurrentRow + 2 & " Challan No. :- " & Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 4).DisplayText) & " Challan Date. :- " & Trim(GlobalModule.ActiveSheet.Cells(CurrentRow, 2).DisplayText) & "  " & ex.Message)
                GlobalModule.LogError(ex, Me.Name, "GetChallanDeducteeText" & DataModule.RecordCounter)
            End Try

        End Function

    End Class
End Namespace
