' Validates a purpose code in one cell of the active spreadsheet by comparing it with either the
' date in the same row or the year entered on the form. A code that fails its rule, or that is not
' recognised at all, gets a red cell fill and a message passed to ShowFailMessageNew. A code that
' passes its rule is left unchanged. The caller chooses the cell by passing its row and column
' indices, and this method reads the rest of the row itself.
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports SpreadsheetApp = DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Select Case runs only the first Case that matches, so a code's rule is set by the earliest
    ''' Case that lists it. Date rules parse the display text of column index 6 of the same row with
    ''' CDate. Text that CDate cannot parse throws instead of flagging the cell.
    ''' </summary>
    Private Sub ApplyConditionalFormatting(excelRowIt As Double, excelColIt As Double)

        ' Uppercasing and trimming let " mvat207 " match the "MVAT207" case. Codes must still
        ' match exactly, so "MVAT 207" falls through to Case Else.
        Select Case UCase(CType(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText, String)).Trim()

            Case "MVAT/26-SERVICES", "MCST/26-SERVICES"
                ' VB date literals are month/day/year, so the limit is 1 May 2015. The comparison
                ' is strict: a row dated exactly 1 May 2015 passes, and 30 April 2015 is flagged.
                If CDate(Trim(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, 6).DisplayText.ToString())) < #5/1/2015# Then
                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ' Row indices start at zero, so excelRowIt + 1 gives the row number a user
                    ' sees. For example, index 4 is reported as row 5, together with the cell's
                    ' text, the localized message and its A1 address.
                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_DATE_LESS_MAY_2015), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "MVAT101-REG.", "MVAT101-REND", "MVAT101-DEALR", "MCST101-REG", "MCST101-REND", "MCST101-DEALER"
                ' Val reads the leading number from the year box. "2019-20" gives 2019 and is
                ' flagged, while "2020-21" gives 2020 and passes. An empty or non-numeric year
                ' gives 0, which is always flagged here.
                If Val(Me.txtYear.EditValue) < 2020 Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If
            Case "MVAT101-HOSP."
                ' This rule is the reverse of the others: the code is accepted up to 2022 and
                ' rejected from 2023 onward.
                If Val(Me.txtYear.EditValue) > 2022 Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "MVAT203", "MVAT203-AR"
                ' These codes are accepted only from 2023 onward, so they do not overlap with the
                ' 101 codes that are valid only from 2020.
                If Val(Me.txtYear.EditValue) < 2023 Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "CESS"
                ' This is the only date rule that uses the arrears message, and its limit is 30
                ' September 2016.
                If CDate(Trim(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, 6).DisplayText.ToString())) < #9/30/2016# Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_DATE_ARRERS_SEP_2016), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "MVAT201-AR"
                ' The two 201-AR codes share an 1 August 2019 limit. UCase on the date text only
                ' changes letters and has no effect on the comparison.
                If CDate(UCase(CType(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, 6).DisplayText, String))) < #8/1/2019# Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "MCST201-AR"
                If CDate(UCase(CType(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, 6).DisplayText, String))) < #8/1/2019# Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "MCST207"
                ' MCST207 and MCST-207 both use a 30 September 2019 limit. The MVAT 207 and 230
                ' rules below use 1 September 2019 instead.
                If CDate(UCase(CType(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, 6).DisplayText, String))) < #9/30/2019# Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "MVAT207"
                If CDate(UCase(CType(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, 6).DisplayText, String))) < #9/1/2019# Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "MCST-207"
                If CDate(UCase(CType(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, 6).DisplayText, String))) < #9/30/2019# Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            Case "MVAT230-NT"
                If CDate(UCase(CType(Spreadsheet.ActiveWorksheet.Cells(excelRowIt, 6).DisplayText, String))) < #9/1/2019# Then

                    Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                    ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")
                    Exit Sub
                End If

            ' These codes are accepted with no date or year check. MVAT/26-SERVICES, MVAT101-HOSP.
            ' and MCST207 also appear in earlier Cases, so for them the earlier rule decides.
            Case "MVAT/26-SERVICES", "MVAT101-HOSP.", "MVAT207-AR-COMM", "MCST207", "MVAT-207-AR", "MVAT207-AR", "MVAT207-AR-TR", "MVAT-207-AR-TR", "MVAT211-AR", "MVAT201", "MVAT103-REG."

            Case Else

                ' Any code not listed in a Case above is flagged unconditionally, and this
                ' includes an empty cell.
                Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).FillColor = System.Drawing.Color.Red

                ShowFailMessageNew("", ((excelRowIt) + 1), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).DisplayText.ToString(), LanguageHelper.LangVal(E_LanguageEntryName.MSG_GRID_USE_PURPOSE), Spreadsheet.ActiveWorksheet.Cells(excelRowIt, excelColIt).GetReferenceA1().ToString(), "")

        End Select


    End Sub


End Class
End Namespace
