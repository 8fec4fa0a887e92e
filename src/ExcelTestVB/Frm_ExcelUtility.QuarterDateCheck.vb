' Checks one spreadsheet cell as a date for a reporting quarter, colouring it red and reporting it
' through INVOKE_CELL_TEXT with "*Invalid Date" when it fails. A cell fails if its text is not a
' date, if it lies in the future, or if it falls outside the quarter named on the parameters sheet
' for BOOK_YEAR. FORMNAME picks the tag passed on. "ChalNo" also shows groupBox2 and enforces only
' the quarter start. Each failing branch ends with Exit Sub.
Imports System.Data.SqlClient
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the trimmed, uppercased display text of the cell last checked. Each call overwrites
    ''' it, and the comparisons below convert it with CDate.
    ''' </summary>
    Private DateToCheck As String

    ''' <summary>
    ''' r and c are the zero-based row and column used with MasterSheet.Cells, so r + 1 is the row
    ''' number as the sheet shows it.
    ''' </summary>
    Sub CheckQuarterDate(ByVal r As Double, ByVal c As Double)
        ' Any runtime error is ignored and execution resumes at the next statement, so a failure
        ' never leaves this method as an exception.
        On Error Resume Next
        DateToCheck = UCase(Trim(MasterSheet.Cells(r, c).DisplayText.ToString))
        ' Text that IsDate rejects, including an empty cell, is reported before any range check
        ' runs.
        If IsDate(DateToCheck) = False Then


            MasterSheet.Cells(r, c).FillColor = Color.Red
            If FORMNAME = "ChalNo" Then
                Me.groupBox2.Visible = True
                MasterSheet.Cells(r, c).FillColor = Color.Red
                INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "~BackColorGreen~MasterSheetRow#", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                Exit Sub

            ElseIf FORMNAME = "Ledger Vouchering" Then
                MasterSheet.Cells(r, c).FillColor = Color.Red
                INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "~BackColorGreen~MasterSheetRow#", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                Exit Sub

            Else
                MasterSheet.Cells(r, c).FillColor = Color.Red
                ' Column index 6 gets the "~BackColorRed~RowNo" tag, and every other column gets
                ' "FillRed~RowNo".
                If c = 6 Then
                    INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "~BackColorRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                Else
                    INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "FillRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                End If
                Exit Sub
            End If
        ElseIf DateDiff(DateInterval.Day, Date.Now, CDate(DateToCheck)) > 0 Then
            MasterSheet.Cells(r, c).FillColor = Color.Red

            If FORMNAME = "ChalNo" Then
                Me.groupBox2.Visible = True
                MasterSheet.Cells(r, c).FillColor = Color.Red
                INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "~BackColorGreen~MasterSheetRow#", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                Exit Sub

            ElseIf FORMNAME = "Ledger Vouchering" Then
                MasterSheet.Cells(r, c).FillColor = Color.Red
                ' Unlike the invalid-text branch above, a future date under Ledger Vouchering is
                ' tagged "FillRed~RowNo".
                INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "FillRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                Exit Sub

            Else
                MasterSheet.Cells(r, c).FillColor = Color.Red
                If c = 6 Then
                    INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "~BackColorRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                Else
                    INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "FillRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                End If
                Exit Sub
            End If
        Else
            Dim QuarterStart As String
            Dim QuarterEnd As String
            ' The quarter name comes from the parameters sheet, not MasterSheet. Any other text,
            ' including an empty cell, selects January to March.
            If UCase(Trim(Parameters_Sheet.Cells(31, 1).DisplayText.ToString)) = "APRIL-JUNE" Then
                ' With BOOK_YEAR "2023" this quarter runs from 01-APR-2023 to 30-JUN-2023, and the
                ' next two quarters follow the same pattern.
                QuarterStart = "01-APR-" & BOOK_YEAR
                QuarterEnd = "30-JUN-" & BOOK_YEAR
            ElseIf UCase(Trim(Parameters_Sheet.Cells(31, 1).DisplayText.ToString)) = "JULY-SEPT" Then
                QuarterStart = "01-JUL-" & BOOK_YEAR
                QuarterEnd = "30-SEP-" & BOOK_YEAR
            ElseIf UCase(Trim(Parameters_Sheet.Cells(31, 1).DisplayText.ToString)) = "OCT-DEC" Then
                QuarterStart = "01-OCT-" & BOOK_YEAR
                QuarterEnd = "31-DEC-" & BOOK_YEAR
            Else
                ' January to March belongs to the following calendar year. Because & binds after
                ' +, a BOOK_YEAR of "2023" gives "01-JAN-2024" and "31-MAR-2024".
                QuarterStart = "01-JAN-" & Val(BOOK_YEAR) + 1
                QuarterEnd = "31-MAR-" & Val(BOOK_YEAR) + 1
            End If
            ' Outside ChalNo, a date before the quarter start is reported here, where column 6 can
            ' still get its own tag. A date after the quarter end falls through to the full range
            ' test below and is always tagged "FillRed~RowNo".
            If FORMNAME <> "ChalNo" Then
                If DateDiff(DateInterval.Day, CDate(QuarterStart), CDate(DateToCheck)) < 0 Then
                    MasterSheet.Cells(r, c).FillColor = Color.Red
                    If FORMNAME = "Ledger Vouchering" Then
                        MasterSheet.Cells(r, c).FillColor = Color.Red
                        INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "FillRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                        Exit Sub

                    Else
                        MasterSheet.Cells(r, c).FillColor = Color.Red
                        If c = 6 Then
                            INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "~BackColorRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                        Else
                            INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "FillRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                        End If
                        Exit Sub
                    End If
                End If
            End If
            ' ChalNo tests only the lower bound, so any date from the quarter start up to today
            ' passes, even one past the quarter end.
            If FORMNAME = "ChalNo" Then
                If DateDiff(DateInterval.Day, CDate(QuarterStart), CDate(DateToCheck)) >= 0 Then
                    Exit Sub
                Else
                    MasterSheet.Cells(r, c).FillColor = Color.Red
                    INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "FillRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                    Exit Sub
                End If
            Else

                ' Both bounds are inclusive. With JULY-SEPT and BOOK_YEAR 2023, 30-SEP-2023 passes
                ' and 01-OCT-2023 fails.
                If ((DateDiff(DateInterval.Day, CDate(QuarterStart), CDate(DateToCheck)) >= 0) And (DateDiff(DateInterval.Day, CDate(QuarterEnd), CDate(DateToCheck)) <= 0)) Then
                    Exit Sub
                Else
                    MasterSheet.Cells(r, c).FillColor = Color.Red
                    INVOKE_CELL_TEXT(_SHEET, (r + 1), MasterSheet.Cells(r, c).DisplayText.ToString, "FillRed~RowNo", MasterSheet.Cells(r, c).GetReferenceA1.ToString(), "*Invalid Date")
                    Exit Sub
                End If
            End If
        End If
    End Sub
End Class
End Namespace
