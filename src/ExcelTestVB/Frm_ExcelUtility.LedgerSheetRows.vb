' Imports the rows of a ledger worksheet from the form's spreadsheet control into the LedgerTable
' data table, one DataRow per sheet row. It reads the financial year from InfoWorksheet, walks the
' ledger sheet from row index 2 down to the bottom of its data range, copies each cell into a
' named column as text or as a Val number, and adds three derived sum columns. Workbook updates
' are bracketed by BeginUpdate and EndUpdate. Start, end and any failure are written through
' WriteLog, and a failure also resets the status and shows the exception message.
Imports ExcelTestVB.Common.StringResources
Imports ExcelTestVB.Common.GlobalModule
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills LedgerTable from the ledger sheet and sets ImportedRowCount to the number of rows
    ''' added; any exception ends the import and is handled in the outer Catch rather than passed to
    ''' the caller.
    ''' </summary>
    Private Sub ReadLedgerSheetRows()

        PrepareImport()

        Dim stb As New System.Text.StringBuilder

        ' Reset per run so both the count and the AcceptChanges check below describe only this
        ' import.
        ImportedRowCount = 0

        Try

            ProgressValue = 0

            ' Takes the first four characters of the displayed text at row index 30, column index
            ' 1 of InfoWorksheet; text shorter than four characters makes Substring throw, which
            ' the outer Catch handles before any ledger row is read.
            FinancialYear = InfoWorksheet.Cells(30, 1).DisplayText.ToString.Substring(0, 4)

            CurrentWorkbook = SpreadsheetControl1.Document

            CurrentWorksheet = CurrentWorkbook.Worksheets(GetString(29793))


            Dim total_row_L As Integer

            ' BottomRowIndex is the zero-based index of the last row in the used range, and the
            ' loop below includes it.
            total_row_L = CurrentWorksheet.GetDataRange.BottomRowIndex

            ' Paired with EndUpdate in the inner Finally, so the workbook leaves update mode even
            ' when a row fails.
            CurrentWorkbook.BeginUpdate()

            Try


            ' Start entry, matched by the end entry written after the loop with the same second
            ' and third arguments.
            WriteLog(GetString(69959), GetString(33273), GetString(70661))

            ' Starts at row index 2, so the rows above it are never imported.
            For R As Double = 2 To total_row_L

                ' Stops the whole import at the first row where both column 0 and column 3 show
                ' blank text, so rows below a gap are skipped. For example, with data in rows 2 to
                ' 10, row 11 blank in both columns and row 12 filled, nine rows are imported.
                If Trim(CurrentWorksheet.Cells(R, 0).DisplayText.ToString()) = "" And Trim(CurrentWorksheet.Cells(R, 3).DisplayText.ToString()) = "" Then Exit For


                ' NewRow gives a row with LedgerTable's schema that is not in the table until
                ' Rows.Add below.
                Dim row As DataRow = LedgerTable.NewRow

                Dim ALT_Updated_RemarkK As String = CurrentWorksheet.Cells(R, 91).DisplayText.Trim.ToUpper

                ' Val reads the shown text only up to the first character it cannot treat as part
                ' of a number, so "12 A" stores 12 and non-numeric text stores 0.
                row(GetString(66667)) = Val(CurrentWorksheet.Cells(R, 0).DisplayText)
                row(GetString(59920)) = CurrentWorksheet.Cells(R, 1).DisplayText.ToString()
                row(GetString(59933)) = CurrentWorksheet.Cells(R, 2).DisplayText.ToString()
                row(GetString(59946)) = CurrentWorksheet.Cells(R, 3).DisplayText.ToString()
                row(GetString(59961)) = CurrentWorksheet.Cells(R, 4).DisplayText.ToString()
                row(GetString(59984)) = CurrentWorksheet.Cells(R, 5).DisplayText.ToString()
                row(GetString(60016)) = CurrentWorksheet.Cells(R, 6).DisplayText.ToString()

                ' Val reads the cell's value, not its displayed text, so separators and currency signs
                ' in the format do not cut the amount short; a blank cell stores 0.
                row(GetString(62424)) = Val(CurrentWorksheet.Cells(R, 7).Value.ToString())
                row(GetString(62481)) = Val(CurrentWorksheet.Cells(R, 8).Value.ToString())
                row(GetString(62532)) = Val(CurrentWorksheet.Cells(R, 9).Value.ToString())

                ' Re-reads columns 7, 8 and 9 and stores their sum; values 100, 50 and 25 give
                ' 175.
                row(GetString(70714)) = Val(CurrentWorksheet.Cells(R, 7).Value.ToString()) + Val(CurrentWorksheet.Cells(R, 8).Value.ToString()) + Val(CurrentWorksheet.Cells(R, 9).Value.ToString())

                ' Copies that sum into a second column, which the next total builds on.
                row(GetString(70797)) = Val(row(GetString(70714)))

                row(GetString(60474)) = Val(CurrentWorksheet.Cells(R, 11).Value.ToString())
                ' Adds column 11 to the copied sum; with 175 above and 10 in column 11 the stored
                ' value is 185.
                row(GetString(60027)) = Val(row(GetString(70797))) + Val(row(GetString(60474)))

                ' From here the numeric columns are parsed from DisplayText, so the stored number
                ' follows what the cell shows rather than its underlying value.
                row(GetString(62611)) = Val(CurrentWorksheet.Cells(R, 13).DisplayText.ToString())
                row(GetString(62658)) = Val(CurrentWorksheet.Cells(R, 14).DisplayText.ToString())
                row(GetString(62727)) = Val(CurrentWorksheet.Cells(R, 15).DisplayText.ToString())
                row(GetString(62776)) = Val(CurrentWorksheet.Cells(R, 16).DisplayText.ToString())
                row(GetString(62839)) = Val(CurrentWorksheet.Cells(R, 17).DisplayText.ToString())
                row(GetString(62894)) = Val(CurrentWorksheet.Cells(R, 18).DisplayText.ToString())
                row(GetString(62935)) = Val(CurrentWorksheet.Cells(R, 19).DisplayText.ToString())
                row(GetString(60106)) = Val(CurrentWorksheet.Cells(R, 20).DisplayText.ToString())

                row(GetString(60050)) = Val(CurrentWorksheet.Cells(R, 21).DisplayText.ToString())
                row(GetString(60077)) = Val(CurrentWorksheet.Cells(R, 22).DisplayText.ToString())

                ' Total of the three values stored just above from columns 20, 21 and 22; 5, 3 and
                ' 2 give 10.
                row(GetString(60159)) = Val(row(GetString(60106))) + Val(row(GetString(60050))) + Val(row(GetString(60077)))

                row(GetString(62121)) = Val(CurrentWorksheet.Cells(R, 23).DisplayText.ToString())
                row(GetString(62166)) = Val(CurrentWorksheet.Cells(R, 24).DisplayText.ToString())
                row(GetString(61954)) = Val(CurrentWorksheet.Cells(R, 25).DisplayText.ToString())
                row(GetString(60242)) = Val(CurrentWorksheet.Cells(R, 26).DisplayText.ToString())
                row(GetString(63047)) = Val(CurrentWorksheet.Cells(R, 27).DisplayText.ToString())
                row(GetString(62331)) = Val(CurrentWorksheet.Cells(R, 28).DisplayText.ToString())
                row(GetString(63101)) = Val(CurrentWorksheet.Cells(R, 29).DisplayText.ToString())

                row(GetString(62358)) = Val(CurrentWorksheet.Cells(R, 30).DisplayText.ToString())
                row(GetString(63160)) = Val(CurrentWorksheet.Cells(R, 31).DisplayText.ToString())
                row(GetString(62389)) = Val(CurrentWorksheet.Cells(R, 32).DisplayText.ToString())
                row(GetString(63233)) = Val(CurrentWorksheet.Cells(R, 33).DisplayText.ToString())
                row(GetString(63312)) = Val(CurrentWorksheet.Cells(R, 34).DisplayText.ToString())
                row(GetString(64382)) = Val(CurrentWorksheet.Cells(R, 35).DisplayText.ToString())

                row(GetString(64432)) = Val(CurrentWorksheet.Cells(R, 36).DisplayText.ToString())
                row(GetString(63349)) = Val(CurrentWorksheet.Cells(R, 37).DisplayText.ToString())
                row(GetString(63381)) = Val(CurrentWorksheet.Cells(R, 38).DisplayText.ToString())
                row(GetString(63423)) = Val(CurrentWorksheet.Cells(R, 39).DisplayText.ToString())
                row(GetString(63455)) = Val(CurrentWorksheet.Cells(R, 40).DisplayText.ToString())
                row(GetString(63497)) = Val(CurrentWorksheet.Cells(R, 41).DisplayText.ToString())

                row(GetString(63556)) = Val(CurrentWorksheet.Cells(R, 42).DisplayText.ToString())
                row(GetString(63529)) = Val(CurrentWorksheet.Cells(R, 43).DisplayText.ToString())
                row(GetString(64467)) = Val(CurrentWorksheet.Cells(R, 44).DisplayText.ToString())
                row(GetString(64538)) = Val(CurrentWorksheet.Cells(R, 45).DisplayText.ToString())
                row(GetString(64507)) = Val(CurrentWorksheet.Cells(R, 46).DisplayText.ToString())
                row(GetString(64132)) = Val(CurrentWorksheet.Cells(R, 47).DisplayText.ToString())

                row(GetString(64249)) = Val(CurrentWorksheet.Cells(R, 48).DisplayText.ToString())
                row(GetString(64196)) = Val(CurrentWorksheet.Cells(R, 49).DisplayText.ToString())
                row(GetString(62227)) = Val(CurrentWorksheet.Cells(R, 50).DisplayText.ToString())
                row(GetString(62003)) = Val(CurrentWorksheet.Cells(R, 51).DisplayText.ToString())
                row(GetString(60321)) = Val(CurrentWorksheet.Cells(R, 52).DisplayText.ToString())
                row(GetString(62040)) = Val(CurrentWorksheet.Cells(R, 53).DisplayText.ToString())

                row(GetString(23944)) = Val(CurrentWorksheet.Cells(R, 54).DisplayText.ToString())
                row(GetString(60340)) = Val(CurrentWorksheet.Cells(R, 55).DisplayText.ToString())
                row(GetString(60349)) = Val(CurrentWorksheet.Cells(R, 56).DisplayText.ToString())
                row(GetString(60370)) = Val(CurrentWorksheet.Cells(R, 57).DisplayText.ToString())
                row(GetString(41958)) = Val(CurrentWorksheet.Cells(R, 58).DisplayText.ToString())
                row(GetString(60517)) = Val(CurrentWorksheet.Cells(R, 59).DisplayText.ToString())
                row(GetString(62278)) = Val(CurrentWorksheet.Cells(R, 60).DisplayText.ToString())
                row(GetString(60428)) = Val(CurrentWorksheet.Cells(R, 61).DisplayText.ToString())
                ' Text columns are stored as shown, and the checks below then replace a blank one
                ' with the GetString(32419) default.
                row(GetString(60556)) = CurrentWorksheet.Cells(R, 62).DisplayText.ToString()
                row(GetString(60603)) = CurrentWorksheet.Cells(R, 63).DisplayText.ToString()

                ' Only an exactly empty display text counts as blank here; a cell holding spaces
                ' keeps its spaces.
                If CurrentWorksheet.Cells(R, 62).DisplayText.ToString() = "" Then row(GetString(60556)) = GetString(32419)
                If CurrentWorksheet.Cells(R, 63).DisplayText.ToString() = "" Then row(GetString(60603)) = GetString(32419)

                row(GetString(60670)) = Val(CurrentWorksheet.Cells(R, 64).DisplayText.ToString())
                row(GetString(60705)) = CurrentWorksheet.Cells(R, 65).DisplayText.ToString()
                row(GetString(60732)) = CurrentWorksheet.Cells(R, 66).DisplayText.ToString()
                row(GetString(60761)) = CurrentWorksheet.Cells(R, 67).DisplayText.ToString()
                row(GetString(60788)) = CurrentWorksheet.Cells(R, 68).DisplayText.ToString()
                row(GetString(60817)) = CurrentWorksheet.Cells(R, 69).DisplayText.ToString()

                row(GetString(60844)) = CurrentWorksheet.Cells(R, 70).DisplayText.ToString()
                row(GetString(60873)) = CurrentWorksheet.Cells(R, 71).DisplayText.ToString()
                row(GetString(60900)) = CurrentWorksheet.Cells(R, 72).DisplayText.ToString()
                row(GetString(60929)) = CurrentWorksheet.Cells(R, 73).DisplayText.ToString()

                ' Same blank default as columns 62 and 63, applied to column 73 after its text was
                ' stored.
                If CurrentWorksheet.Cells(R, 73).DisplayText.ToString() = "" Then row(GetString(60929)) = GetString(32419)

                row(GetString(60990)) = Val(CurrentWorksheet.Cells(R, 74).DisplayText.ToString())
                row(GetString(61021)) = CurrentWorksheet.Cells(R, 75).DisplayText.ToString()
                row(GetString(61044)) = CurrentWorksheet.Cells(R, 76).DisplayText.ToString()
                row(GetString(61069)) = CurrentWorksheet.Cells(R, 77).DisplayText.ToString()
                row(GetString(61092)) = CurrentWorksheet.Cells(R, 78).DisplayText.ToString()
                row(GetString(61117)) = CurrentWorksheet.Cells(R, 79).DisplayText.ToString()
                row(GetString(61140)) = CurrentWorksheet.Cells(R, 80).DisplayText.ToString()
                row(GetString(61165)) = CurrentWorksheet.Cells(R, 81).DisplayText.ToString()
                row(GetString(61188)) = CurrentWorksheet.Cells(R, 82).DisplayText.ToString()
                row(GetString(61213)) = CurrentWorksheet.Cells(R, 83).DisplayText.ToString()

                ' Column 83 gets the same blank default; the order of storing the text first and
                ' then overwriting it must be kept.
                If CurrentWorksheet.Cells(R, 83).DisplayText.ToString() = "" Then row(GetString(61213)) = GetString(32419)

                row(GetString(61290)) = CurrentWorksheet.Cells(R, 84).DisplayText.ToString()
                row(GetString(61337)) = CurrentWorksheet.Cells(R, 85).DisplayText.ToString()
                row(GetString(61382)) = CurrentWorksheet.Cells(R, 86).DisplayText.ToString()
                row(GetString(61423)) = Val(CurrentWorksheet.Cells(R, 87).DisplayText.ToString())
                row(GetString(61472)) = Val(CurrentWorksheet.Cells(R, 88).DisplayText.ToString())
                row(GetString(61503)) = Val(CurrentWorksheet.Cells(R, 89).DisplayText.ToString())
                row(GetString(61564)) = Val(CurrentWorksheet.Cells(R, 90).DisplayText.ToString())
                ' Column 91 is stored as displayed, without trimming or a case change.
                row(GetString(61849)) = CurrentWorksheet.Cells(R, 91).DisplayText.ToString()

                ' A value the column cannot accept or a constraint breach throws here; rows added
                ' before it stay in LedgerTable without AcceptChanges, because the outer Catch
                ' skips that step.
                LedgerTable.Rows.Add(row)

                ' Counts only rows that reached the table, so it matches the number of rows added
                ' in this run.
                ImportedRowCount += 1

            Next

            Finally
            ' Runs on success and on failure; after a failure the exception then moves on to the
            ' outer Catch.
            CurrentWorkbook.EndUpdate()
            End Try

            ' AcceptChanges marks the added rows as unchanged and is skipped when the first data
            ' row was already blank.
            If ImportedRowCount > 0 Then
                LedgerTable.AcceptChanges()
            End If

            ' Written only when every row was added without an exception.
            WriteLog(GetString(70047), GetString(33273), GetString(70661))


        Catch ex As Exception

            ' Handles failures from the financial-year read, the worksheet lookup and any row,
            ' after the workbook has already left update mode.
            ResetStatus()

            ' Logs the exception object with the form's name and the same third argument as the
            ' start and end entries.
            WriteLog(ex, Me.Name.ToString, GetString(70661))

            Dim message As String = ex.Message.ToString

            ' Shows only the exception's message text, after the status has been reset and the log
            ' written.
            MsgBox(message)

        End Try

    End Sub


End Class
End Namespace
