' Turns the rows of the shared scratch table that belong to one challan index into delimited text
' lines, one per row, and streams them through a StringBuilder to Modules.MainModule.OutputWriter.
' Rows are walked in ascending "S. No." order. The loop ends early at a non-positive row (unless
' allowZeroRows applies), or at a row whose identifying cells read as empty. Each emitted line
' advances the shared RecordCounters.LineNumber and a local serial number copied into
' lastSerialNo. Under the newer-year branch, with a zero row seen and the challan total equal to
' the summary total, BuildClosingLines output follows the detail lines.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports unvell.ReoGrid
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports DevExpress.Spreadsheet
Imports MySql.Data.MySqlClient
Imports RegistrationCommn
Imports System.Web.Services.Protocols
Imports WatiN.Core
Imports WebControlCS
Imports Scripting
Imports System.Data.SqlTypes
Imports ExtExpress

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' challanIndex picks the rows to emit, matched against each row's key-65267 value. batchText
    ''' goes into every line unchanged. startLine + 1 seeds the shared line counter.
    ''' hasZeroDeduction is ByVal, so setting it inside only changes what is passed to
    ''' BuildClosingLines. Returns Nothing if the outer Catch runs. Otherwise the result is usually
    ''' empty, because the text is written out and cleared before the end.
    ''' </summary>
    Private Function BuildDeducteeLines(challanIndex As Integer, batchText As String, startLine As Integer, Optional challanText As String = "", Optional hasZeroDeduction As Boolean = False, Optional allowZeroRows As Boolean = False) As String
        Dim result As String
        Dim rowIndex As Integer = 0

        Dim deducteeName As String
        Dim deducteePan As String
        Dim challanTotal As Double

        Dim serialNo As Double

        Dim stopAtZeroRow As Boolean

        Dim output As StringBuilder
        Dim flushCounter As Double
        Dim lastSourceRow As Integer
        Dim computedTotal As Double
        Try

            ' Val keeps any fractional part, so text giving 1234.5 stays 1234.5 and can equal a
            ' computed total of 1234.5 in the later comparisons.
            challanTotal = Val(Replace(challanText, Modules.StringTable.GetString(6871), ""))
            output = New StringBuilder()
            ' The first emitted line gets serial 1, whatever startLine is.
            serialNo = 1

            ' LineNumber is shared state: it is left at one past the last emitted line, and that
            ' value goes to BuildClosingLines.
            Modules.RecordCounters.LineNumber = startLine + 1
            Dim fso As Scripting.FileSystemObject = New FileSystemObject()

            Dim workbook As DevExpress.Spreadsheet.IWorkbook = SpreadsheetControl1.Document

            ' Used only as the bound in the zero-row exit check below.
            lastSourceRow = Modules.MainModule.SourceSheet.GetDataRange.BottomRowIndex
            ' Replaces the shared TargetSheet with a worksheet looked up by name; this assignment
            ' outlives the call.
            Modules.MainModule.TargetSheet = workbook.Worksheets.Item(Modules.StringTable.GetString(29630))

            Dim targetRowLimit As Integer
            targetRowLimit = Modules.MainModule.TargetSheet.GetDataRange.BottomRowIndex - 2

            currentRowIndex = 0
            ' The query is deferred, so it runs when the main loop starts. It keeps only rows
            ' whose key-21003 value is above zero. A non-numeric "S. No." makes CInt throw into
            ' the outer Catch.
            Dim orderedRows = From row In Modules.MainModule.ScratchTable Where row IsNot Nothing And row.Item(Modules.StringTable.GetString(21003)) > 0 Order By CInt(row.Item("S. No.")) Select row
            ' Compute over all rows (empty filter) is turned into text and read with Val. The
            ' later tests compare this Double with challanTotal for exact equality.
            computedTotal = Val(NullCheckString(summaryTable.Compute(Modules.StringTable.GetString(65013), "")))
            Dim checkRows = From row In Modules.MainModule.ScratchTable Where row IsNot Nothing Select row

            ' Sets zeroRowFound when any row has zero in both key-14266 and key-65267 columns.
            ' zeroRowFound is a form field not cleared here, so a True left from an earlier call
            ' also counts.
            For Each checkRow As DataRow In checkRows
                If Val(checkRow(Modules.StringTable.GetString(14266))) = 0 And Val(checkRow(Modules.StringTable.GetString(65267))) = 0 Then
                    zeroRowFound = True
                    Exit For
                End If
            Next
            For Each detailRow As DataRow In orderedRows
                ' This is the row's position in its table, not in the sorted order; error messages
                ' show it as rowIndex + 2.
                rowIndex = detailRow.Table.Rows.IndexOf(detailRow)
                ' stopAtZeroRow starts False, so with allowZeroRows True this test fails and the
                ' row falls through. With allowZeroRows False, a value of 0 ends the loop here.
                If Val("" & detailRow(Modules.StringTable.GetString(21003))) <= 0 AndAlso (Not allowZeroRows Or stopAtZeroRow) Then
                    If currentRowIndex > lastSourceRow Then
                        Exit For
                    End If
                    ' Marks that a zero row was met, which lets the closing block after the loop
                    ' run.
                    zeroRowFound = True

                    stopAtZeroRow = True
                    Exit For
                End If
                ' Once True, it stays True for the rest of the call, even if later rows have a
                ' non-zero key-65267 value.
                If Val("" & detailRow(Modules.StringTable.GetString(65267))) = 0 And Val("" & detailRow(Modules.StringTable.GetString(21003))) > 0 Then
                    hasZeroDeduction = True
                End If
                ' Reads a property, named by key 32782, from two cells late-bound. If both give
                ' empty text, the loop ends; rows after this one are never considered.
                If CallByName(detailRow(Modules.StringTable.GetString(22734)), Modules.StringTable.GetString(32782), CallType.Get) = "" And CallByName(detailRow(Modules.StringTable.GetString(20822)), Modules.StringTable.GetString(32782), CallType.Get) = "" Then
                    Exit For
                End If
                If Val(Modules.TextHelper.ToText(detailRow(Modules.StringTable.GetString(21003)))) > 0 Then
                    ' This also ends the loop rather than skipping. A DBNull cell counts as
                    ' empty text here.
                    If Trim("" & detailRow(Modules.StringTable.GetString(22734))) = "" Then
                        Exit For
                    End If
                    ' Rows for other challan indexes are passed over without touching any counter.
                    ' For example, with challanIndex 2, a row holding 3 is skipped but the loop
                    ' goes on.
                    If Val("" & detailRow(Modules.StringTable.GetString(65267))) = challanIndex Then
                        ' A failure in one row is reported and the loop continues; the counters
                        ' below are not advanced for that row.
                        Try
                            ' Each field carries its own trailing delimiter, so the fields are
                            ' joined with no separators. A field that is only Delimiter() produces
                            ' an empty column.
                            recordField01 = Modules.RecordCounters.LineNumber & Modules.TextHelper.Delimiter()
                            recordField02 = Modules.StringTable.GetString(64703) & Modules.TextHelper.Delimiter()
                            recordField03 = batchText & Modules.TextHelper.Delimiter()
                            ' challanText is added as is, with no delimiter appended, so any
                            ' separator it needs must already be inside it.
                            recordField04 = challanText
                            recordField05 = serialNo & Modules.TextHelper.Delimiter()
                            recordField06 = Modules.StringTable.GetString(44079) & Modules.TextHelper.Delimiter()
                            recordField07 = Modules.TextHelper.Delimiter() & ""
                            recordField08 = Trim(detailRow(Modules.StringTable.GetString(64708))) & Modules.TextHelper.Delimiter()
                            recordField09 = Modules.TextHelper.Delimiter() & ""
                            ' This field is upper-cased; deducteePan below keeps the same cleaned
                            ' value without upper-casing and is used only in error messages.
                            recordField10 = Modules.MainModule.CleanText(Trim(detailRow(Modules.StringTable.GetString(20851))).ToUpper()) & Modules.TextHelper.Delimiter()
                            recordField11 = Modules.TextHelper.Delimiter() & ""
                            deducteePan = Modules.MainModule.CleanText(Trim(detailRow(Modules.StringTable.GetString(20851))))
                            recordField12 = PreAddZero(Trim(detailRow(Modules.StringTable.GetString(64733))), 10) & Modules.TextHelper.Delimiter()
                            ' Set partway through the row. A failure before this point reports the
                            ' name and PAN left over from the previous row.
                            deducteeName = Modules.MainModule.CleanText(Trim(detailRow(Modules.StringTable.GetString(20822))))
                            recordField13 = Modules.MainModule.CleanText(Trim(detailRow(Modules.StringTable.GetString(20822)))) & Modules.TextHelper.Delimiter()

                            ' Val reads only the leading numeric part of the cleaned text.
                            ' FormatNumber then gives two decimals, a leading zero, a minus sign
                            ' rather than parentheses, and no digit grouping. For example, 1234.5
                            ' becomes 1234.50.
                            recordField14 = FormatNumber(Val(Modules.MainModule.CleanText(Trim(detailRow(Modules.StringTable.GetString(14266))))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                            recordField15 = FormatNumber(Val(Modules.MainModule.CleanText(detailRow(Modules.StringTable.GetString(23944)))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                            recordField16 = FormatNumber(Val(Modules.MainModule.CleanText(detailRow(Modules.StringTable.GetString(32454)))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                            recordField17 = FormatNumber(Val(Modules.MainModule.CleanText(detailRow(Modules.StringTable.GetString(64750)))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                            recordField18 = Modules.TextHelper.Delimiter() & ""
                            ' Skips CleanText and prefixes "" so a DBNull cell reads as empty text
                            ' and formats as 0.00.
                            recordField19 = FormatNumber(Val("" & detailRow(Modules.StringTable.GetString(24022))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                            recordField20 = Modules.TextHelper.Delimiter() & ""
                            recordField21 = Modules.TextHelper.Delimiter() & ""
                            recordField22 = FormatNumber(Val(Modules.MainModule.CleanText(detailRow(Modules.StringTable.GetString(20960)))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                            ' CDate throws on a value that is not a date. The inner Catch then
                            ' reports the row and no line is emitted for it.
                            Dim paidOn As Date = CDate(detailRow(Modules.StringTable.GetString(23172)))
                            Dim paidText As String = paidOn.ToString(Modules.StringTable.GetString(59999))
                            ' The date is formatted with the format string for key 59999, and
                            ' three strings are then removed from the result.
                            recordField23 = Replace(Replace(Replace(paidText, Modules.StringTable.GetString(4989), ""), Modules.StringTable.GetString(35656), ""), Modules.StringTable.GetString(17708), "") & Modules.TextHelper.Delimiter()
                            ' paidOn is reused for the second date column, which is formatted the
                            ' same way.
                            paidOn = CDate(detailRow(Modules.StringTable.GetString(20913)))
                            Dim deductedText As String = paidOn.ToString(Modules.StringTable.GetString(59999))
                            recordField24 = Replace(Replace(Replace(deductedText, Modules.StringTable.GetString(4989), ""), Modules.StringTable.GetString(35656), ""), Modules.StringTable.GetString(17708), "") & Modules.TextHelper.Delimiter()
                            recordField25 = Modules.TextHelper.Delimiter() & ""
                            ' Uses four decimals instead of two; for example, a cleaned value of 2
                            ' becomes 2.0000.
                            recordField26 = FormatNumber(Modules.MainModule.CleanText(Trim(detailRow(Modules.StringTable.GetString(21003)))), 4, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                            recordField27 = Modules.TextHelper.Delimiter() & ""
                            ' The financial year is converted on each row and decides whether the
                            ' key-64799 value is filled in or left as an empty column.
                            If CDbl(Modules.MainModule.FinancialYear) > 2012 Then
                                recordField28 = Modules.TextHelper.Delimiter() & ""
                            Else
                                recordField28 = Trim(detailRow(Modules.StringTable.GetString(64799))) & Modules.TextHelper.Delimiter()
                            End If
                            recordField29 = Modules.TextHelper.Delimiter() & ""
                            recordField30 = Trim(detailRow(Modules.StringTable.GetString(64832))) & Modules.TextHelper.Delimiter()
                            recordField31 = Modules.TextHelper.Delimiter() & ""
                            recordField32 = Modules.TextHelper.Delimiter() & ""
                            recordField33 = ""
                            ' recordField33 to recordField38 are all blank in the older-year
                            ' branch. In the newer branch, 33 and 34 hold values and 35 to 38 stay
                            ' blank.
                            If CDbl(Modules.MainModule.FinancialYear) < 2013 Then
                                recordField33 = Modules.TextHelper.Delimiter() & ""
                                recordField34 = Modules.TextHelper.Delimiter() & ""
                                recordField35 = Modules.TextHelper.Delimiter() & ""
                                recordField36 = Modules.TextHelper.Delimiter() & ""
                                recordField37 = Modules.TextHelper.Delimiter() & ""
                                recordField38 = Modules.TextHelper.Delimiter() & ""
                            Else
                                recordField33 = Trim(getSectionCodeFY2013(detailRow(Modules.StringTable.GetString(22734)))) & Modules.TextHelper.Delimiter()
                                ' The key-21415 string is removed after cleaning and trimming, so
                                ' it goes wherever it appears in the value.
                                recordField34 = Modules.MainModule.CleanText(Trim(detailRow(Modules.StringTable.GetString(21048)))).Replace(Modules.StringTable.GetString(21415), "") & Modules.TextHelper.Delimiter()

                                recordField35 = Modules.TextHelper.Delimiter() & ""
                                recordField36 = Modules.TextHelper.Delimiter() & ""
                                recordField37 = Modules.TextHelper.Delimiter() & ""
                                recordField38 = Modules.TextHelper.Delimiter() & ""

                            End If
                            recordField39 = Modules.TextHelper.Delimiter() & ""
                            recordField40 = Modules.TextHelper.Delimiter() & ""
                            recordField41 = Modules.TextHelper.Delimiter() & ""
                            recordField42 = Modules.TextHelper.Delimiter() & ""
                            ' Filled only for rows whose late-bound property equals the key-32041
                            ' string. A positive amount is formatted; zero or a non-numeric value
                            ' gives the key-32019 string; any other row gets an empty column.
                            If CallByName(detailRow(Modules.StringTable.GetString(22734)), Modules.StringTable.GetString(32782), CallType.Get) = Modules.StringTable.GetString(32041) Then
                                If Val(detailRow(Modules.StringTable.GetString(64875))) > 0 Then
                                    recordField43 = FormatNumber(Val(detailRow(Modules.StringTable.GetString(64875))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                                Else
                                    recordField43 = Modules.StringTable.GetString(32019) & Modules.TextHelper.Delimiter()
                                End If
                            Else
                                recordField43 = Modules.TextHelper.Delimiter() & ""
                            End If
                            ' recordField44 and recordField45 follow the same pattern as
                            ' recordField43, keyed on the key-49914 string.
                            If CallByName(detailRow(Modules.StringTable.GetString(22734)), Modules.StringTable.GetString(32782), CallType.Get) = Modules.StringTable.GetString(49914) Then
                                If Val(detailRow(Modules.StringTable.GetString(66215))) > 0 Then
                                    recordField44 = FormatNumber(Val(detailRow(Modules.StringTable.GetString(66215))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                                Else
                                    recordField44 = Modules.StringTable.GetString(32019) & Modules.TextHelper.Delimiter()
                                End If
                            Else
                                recordField44 = Modules.TextHelper.Delimiter() & ""
                            End If
                            If CallByName(detailRow(Modules.StringTable.GetString(22734)), Modules.StringTable.GetString(32782), CallType.Get) = Modules.StringTable.GetString(49914) Then
                                If Val(detailRow(Modules.StringTable.GetString(66270))) > 0 Then
                                    recordField45 = FormatNumber(Val(detailRow(Modules.StringTable.GetString(66270))), 2, TriState.True, TriState.False, TriState.False) & Modules.TextHelper.Delimiter()
                                Else
                                    recordField45 = Modules.StringTable.GetString(32019) & Modules.TextHelper.Delimiter()
                                End If
                            Else
                                recordField45 = Modules.TextHelper.Delimiter() & ""
                            End If
                            recordField46 = Modules.TextHelper.Delimiter() & ""
                            recordField47 = Modules.TextHelper.Delimiter() & ""
                            recordField48 = Modules.TextHelper.Delimiter() & ""
                            recordField49 = Modules.TextHelper.Delimiter() & ""
                            recordField50 = Modules.TextHelper.Delimiter() & ""
                            recordField51 = Modules.TextHelper.Delimiter() & ""
                            recordField52 = Modules.TextHelper.Delimiter() & ""
                            recordField53 = Modules.TextHelper.Delimiter() & ""
                            ' This is another name for output, so appends here land in the same
                            ' buffer.
                            Dim lineBuilder As StringBuilder = output
                            Dim withoutCommas As String
                            Dim withoutBrackets As String
                            ' Three strings are removed in turn across the whole joined line,
                            ' including inside field values. The newline is added after the
                            ' removals, so it is unaffected.
                            withoutCommas = Modules.MainModule.ReplaceText(recordField01 & recordField02 & recordField03 & recordField04 & recordField05 & recordField06 & recordField07 & recordField08 & recordField09 & recordField10 &
                                recordField11 & recordField12 & recordField13 & recordField14 & recordField15 & recordField16 & recordField17 & recordField18 & recordField19 & recordField20 &
                                recordField21 & recordField22 & recordField23 & recordField24 & recordField25 & recordField26 & recordField27 & recordField28 & recordField29 & recordField30 &
                                recordField31 & recordField32 & recordField33 & recordField34 & recordField35 & recordField36 & recordField37 & recordField38 & recordField39 & recordField40 &
                                recordField41 & recordField42 & recordField43 & recordField44 & recordField45 & recordField46 & recordField47 & recordField48 & recordField49 & recordField50 &
                                recordField51 & recordField52 & recordField53, Modules.StringTable.GetString(49181), "")
                            withoutBrackets = Modules.MainModule.ReplaceText(withoutCommas, Modules.StringTable.GetString(49184), "")
                            lineBuilder.Append(Modules.MainModule.ReplaceText(withoutBrackets, Modules.StringTable.GetString(49187), "") & Environment.NewLine)
                            ' Both conditions stay fixed for the whole call, so MatchCount rises
                            ' by one for every emitted line or for none.
                            If CDbl(Modules.MainModule.FinancialYear) > 2012 And challanTotal = computedTotal Then
                                Modules.RecordCounters.MatchCount += 1
                            End If
                            Modules.RecordCounters.LineNumber += 1
                            serialNo += 1
                            ' Copied after the increment, so it is one past the last serial used:
                            ' three lines use serials 1 to 3 and leave 4.
                            lastSerialNo = serialNo
                        Catch ex As Exception
                            Modules.MainModule.WriteLog(ex, Me.Name, Modules.StringTable.GetString(66409))
                            MsgBox(Modules.StringTable.GetString(42725) & CStr(rowIndex + 2) & Modules.StringTable.GetString(42823) & Trim(deducteeName) & Modules.StringTable.GetString(42858) & Trim(deducteePan) & Modules.StringTable.GetString(42883) & ex.Message)
                        End Try
                        ' The counter is tested before its increment. The first flush therefore
                        ' happens on the 50,001st row to reach this point, and it writes every
                        ' line built up to then.
                        If flushCounter = 50000 Then
                            flushCounter = 0

                            Modules.MainModule.OutputWriter.Write(output)
                            output.Clear()
                        End If
                        ' Also counts rows whose inner Try failed.
                        flushCounter += 1
                    End If
                End If
            Next
            ' Mirrors the MatchCount condition and adds the requirement that a zero row was seen.
            If zeroRowFound And CDbl(Modules.MainModule.FinancialYear) > 2012 And challanTotal = computedTotal Then

                ' MatchCount is shared and not reset here. A value of 0 means no line was counted
                ' in this call or earlier ones, and the closing lines then start from serial 1.
                If Modules.RecordCounters.MatchCount = 0 Then
                    lastSerialNo = 1
                End If
                ' Writes the detail lines still in the buffer before the closing lines are
                ' appended, so the output keeps its order.
                If (flushCounter < 50000) Then
                    flushCounter = 0
                    Modules.MainModule.OutputWriter.Write(output)
                    output.Clear()
                End If
                Modules.MainModule.WriteLog(Modules.StringTable.GetString(14286),
                                                  Modules.StringTable.GetString(66440), Modules.StringTable.GetString(66473))
                output.Append(BuildClosingLines(lastSerialNo, 11111, batchText, challanText, Modules.RecordCounters.LineNumber, hasZeroDeduction, allowZeroRows))
            End If
            ' Final write. When the counter ends exactly at 50,000 this step is skipped, and the
            ' unwritten text is returned instead.
            If flushCounter < 50000 Then
                flushCounter = 0
                If output.Length > 0 Then
                    Modules.MainModule.OutputWriter.Write(output)
                    output.Clear()
                End If
            End If
            result = output.ToString

        Catch ex As Exception
            ' Logs, shows the raw message, resets status, shows the row details, then logs again
            ' with rowIndex + 1. result is left unassigned, so Nothing is returned.
            Modules.MainModule.WriteLog(ex, Me.Name, Modules.StringTable.GetString(66409))
            Dim answer = MsgBox(ex.Message.ToString)
            Modules.MainModule.ResetStatus()
            MsgBox(Modules.StringTable.GetString(42725) & CStr(rowIndex + 2) & Modules.StringTable.GetString(42823) & Trim(deducteeName) & Modules.StringTable.GetString(42858) & Trim(deducteePan) & Modules.StringTable.GetString(42883) & ex.Message)
            Modules.MainModule.WriteLog(ex, Modules.StringTable.GetString(66440), Modules.StringTable.GetString(66512) & (rowIndex + 1) & "")
        End Try
        Return result
    End Function
End Class
End Namespace
