' Builds one delimited batch-header text record from the deductor worksheet, the challan worksheet
' and form-level state, and returns it as a string. CreateBatchHeader writes its fields in a fixed
' positional order, appending M_VarConstChar after every field, so the position of each Append
' decides the meaning of its value. Many fields depend on shared form state: formtypell, FYTo,
' RGName, frm_23EQueryString and the challan DataTables. The function also changes shared state as
' it goes: it advances c_SrNo, may set gFlgdeutsch, and sets filetypeinputtreqd for later use.
Imports System
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports RegistrationCommn.ITNRegistration
Imports BrasatiaDownload.Ext
Imports ExtExpress
Imports System.Text

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Returns the header record as one line ending in Environment.NewLine. It advances c_SrNo, so
    ''' each call takes the next serial number, and calling it twice for one batch skips a number.
    ''' </summary>
    Function CreateBatchHeader() As String
        Dim str As New StringBuilder
        c_SrNo += 1

        ' Every field, including the last, is followed by M_VarConstChar, so an empty field is
        ' written as a bare separator.
        str.Append(c_SrNo & M_VarConstChar)
        str.Append(TAG_BATCH_HEADER & M_VarConstChar)
        str.Append("" & M_VarConstChar)
        Dim currentState = gCurrentState

        ' gFlgdeutsch is only raised here, from 0 to 1, when challan sheet row 2 cells 0, 2 and 4
        ' all hold non-blank text. Because And is not short-circuit, all three cells are read even
        ' when the first is blank. Once the flag is non-zero it is never reset here.
        If gFlgdeutsch = 0.0R Then
            If Trim(ws_ChallanSheet.Cells(2, 0).DisplayText.ToString) <> "" And Trim(ws_ChallanSheet.Cells(2, 4).DisplayText.ToString) <> "" _
                    And Trim(ws_ChallanSheet.Cells(2, 2).DisplayText.ToString) <> "" Then
                gFlgdeutsch = 1.0R
            End If
        End If
        GetSheetInfo(wb_ExcelWorkbook, PendingAmtLoc, ws_ExcelDataSheet)
        ' Leaves the pending-amount field empty when there is nothing to sum: the flag is clear
        ' and TotalNochallan returns 0, or the flag is set and dtChallanMatchData has no rows.
        If gFlgdeutsch = 0 And TotalNochallan() = 0 Then
            str.Append("" & M_VarConstChar)
        ElseIf gFlgdeutsch > 0 And dtChallanMatchData.Rows.Count = 0 Then
            str.Append("" & M_VarConstChar)
        Else
            ' Sums ActualPendingTdsAmount over all rows of dtChallanMatchData, then turns the
            ' result into a number with Val. Text that does not parse gives 0.
            Dim TotalPendingAmount As Double = Val(NullCheckString(dtChallanMatchData.Compute("Sum(ActualPendingTdsAmount)", "")))
            str.Append(TotalPendingAmount & M_VarConstChar)

        End If

        GetSheetInfo(wb_ExcelWorkbook, L3, ws_ExcelDataSheet)

        ' For any form type other than the four listed, nothing is appended, so every later field
        ' lands one position earlier.
        If (formtypell = "26Q") Then
            str.Append("26Q" & M_VarConstChar)
        ElseIf (formtypell = "27Q") Then
            str.Append("27Q" & M_VarConstChar)
        ElseIf (formtypell = "24Q") Then
            str.Append("24Q" & M_VarConstChar)
        ElseIf formtypell = "27EQ" Then
            str.Append("27EQ" & M_VarConstChar)
        End If

        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)

        ' The trimmed, upper-cased RGName "I" selects the voucher field: gVoucherNo is padded by
        ' PreAddZero to 15. Any other value writes an empty field.
        If Trim(UCase(RGName)) = "I" Then
            str.Append(ImportToDataTable(PreAddZero(gVoucherNo, 15)).Trim() & M_VarConstChar)
        Else
            str.Append("" & M_VarConstChar)
        End If

        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)

        str.Append(ImportToDataTable(ws_DeductorSheet.Cells(0, 1).DisplayText.ToString()) & M_VarConstChar)

        str.Append("" & M_VarConstChar)
        ' Uses the raw cell Value rather than DisplayText. A blank deductor row 1 is replaced with
        ' the fixed adjustment text.
        If (Trim(ws_DeductorSheet.Cells(1, 1).Value.ToString()) = "") Then
            str.Append("TEMPORARY BOOK ADJUSTMENT FOR CHALLAN:" & M_VarConstChar)
        Else
            str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(1, 1).Value.ToString())) & M_VarConstChar)
        End If

        Dim Fy As String()
        ' VB evaluates + before &, so for FYTo 2023 this splits "2023-2024" into Fy(0)="2023" and
        ' Fy(1)="2024".
        Fy = Split(FYTo & "-" & Val(FYTo) + 1, "-", -1, CompareMethod.Text)
        Dim f1 As String = Fy(0)
        Dim f2 As String = Fy(1)
        ' Continuing FYTo 2023, this writes 2024 followed by the last two digits of 2025, giving
        ' "202425". The next line writes "202324" from the unchanged pair.
        str.Append(Val(Fy(0)) + 1 & Microsoft.VisualBasic.Right(Val(Fy(1)) + 1, 2) & M_VarConstChar)  'Fy
        str.Append(Fy(0) & Microsoft.VisualBasic.Right(Fy(1), 2) & M_VarConstChar)

        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(31, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(2, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(3, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(4, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(5, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(6, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(7, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(8, 1).Value.ToString())) & M_VarConstChar)
        str.Append(TakeLeft(NormalizeText(Trim(Trim(ws_DeductorSheet.Cells(9, 1).Value.ToString()))), 2) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(10, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(13, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(11, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(12, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(14, 1).Value.ToString()).Trim()) & M_VarConstChar)
        ' The resolved code from deductor row 15 is written here, and the same resolution is
        ' repeated for the filetypeinputtreqd test below and again for the later address-field
        ' test.
        str.Append(ImportToDataTable(Trim(ResolveCode(Trim(ws_DeductorSheet.Cells(15, 1).Value.ToString())))) & M_VarConstChar)

        If Trim(ResolveCode(Trim(ws_DeductorSheet.Cells(15, 1).Value.ToString()))) = "AY" Or Trim(ResolveCode(Trim(ws_DeductorSheet.Cells(15, 1).Value.ToString()))) = TAG_Y_O_A Then

            ' filetypeinputtreqd is shared state set as a side effect of building the header. It
            ' is true only for the resolved codes "AY" or TAG_Y_O_A.
            filetypeinputtreqd = True
        Else
            filetypeinputtreqd = False
        End If

        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(16, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(17, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(18, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(19, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(20, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(21, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(22, 1).Value.ToString())) & M_VarConstChar)
        str.Append(TakeLeft(NormalizeText(Trim(ws_DeductorSheet.Cells(23, 1).Value.ToString())), 2) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(24, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(27, 1).Value.ToString())) & M_VarConstChar)

        ' Years after 2009 read row 26, earlier years read row 42. Row 42 is also written again
        ' further on, so for those earlier years its value appears twice in the record.
        If FYTo > 2009 Then
            str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(26, 1).Value.ToString())) & M_VarConstChar)
        Else
            str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(42, 1).Value.ToString())) & M_VarConstChar)
        End If

        ' This field is filled from row 25 column 1 only when both row 25 column 2 and row 25
        ' column 1 show text. Otherwise it is empty.
        If ws_DeductorSheet.Cells(25, 2).DisplayText <> "" Then
            If ws_DeductorSheet.Cells(25, 1).DisplayText = "" Then
                str.Append("" & M_VarConstChar)
            Else
                str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(25, 1).DisplayText.ToString())) & M_VarConstChar)
            End If
        Else
            str.Append("" & M_VarConstChar)
        End If

        If ws_DeductorSheet.Cells(25, 2).DisplayText = "" Then
            str.Append("" & M_VarConstChar)
        Else
            str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(25, 2).Value.ToString())) & M_VarConstChar)
        End If
        ' When row 13 column 2 equals TAG_NOT_PAID or "403", the value of row 14 column 1 is
        ' repeated here. Otherwise the literal "403" is written.
        If Trim(ws_DeductorSheet.Cells(13, 2).Value.ToString()) = TAG_NOT_PAID Or Trim(ws_DeductorSheet.Cells(13, 2).Value.ToString()) = "403" Then
            str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(14, 1).Value.ToString())) & M_VarConstChar)
        Else
            str.Append("403" & M_VarConstChar)
        End If

        ' The deposit total is rounded to a whole number first, then printed with two decimals, no
        ' grouping and no parentheses. Math.Round uses banker's rounding, so 1234.5 becomes
        ' "1234.00" and 1235.5 becomes "1236.00".
        str.Append(FormatNumber(Math.Round(TotalChallanDepositAmount(), 0), 2, True, False, False) & M_VarConstChar)

        str.Append("" & M_VarConstChar) 'Challan Amt
        ' Two fields follow in every branch. Only 26Q with the "UNDERCOLLECTION" query string
        ' fills both: a count or TAG_Challan_Amount, then the formatted interest total.
        If formtypell = "26Q" Then
            If frm_23EQueryString = "UNDERCOLLECTION" Then
                If dtChallan27EQSearchedData.Rows.Count = 0 Then
                    str.Append(TAG_Challan_Amount & M_VarConstChar)
                Else
                    str.Append(CountofGrossIncomeForC4() & M_VarConstChar)
                End If
                str.Append(FormatNumber(totalinterestDebitOnIndicator(), 2, True, False, False) & M_VarConstChar)
            Else
                str.Append(TAG_Challan_Amount & M_VarConstChar)
                str.Append("" & M_VarConstChar)
            End If
        Else
            str.Append("" & M_VarConstChar)
            str.Append("" & M_VarConstChar)
        End If


        str.Append("403" & M_VarConstChar)

        If UCase(Trim(RGName)) = "I" Then
            str.Append(TAG_NOT_PAID & M_VarConstChar)
        Else
            str.Append("403" & M_VarConstChar)
        End If

        str.Append("" & M_VarConstChar)
        ' Deductor types in this set get the row 9 value. For 26Q it is cut with TakeLeft to 2,
        ' and other forms get the full normalized text.
        If Trim(ResolveCode(Trim(ws_DeductorSheet.Cells(15, 1).Value.ToString()))) = TAG_Y_O_A Or _
            Trim(ResolveCode(Trim(ws_DeductorSheet.Cells(15, 1).Value.ToString()))) = TAG_P_O_A Or _
            Trim(ResolveCode(Trim(ws_DeductorSheet.Cells(15, 1).Value.ToString()))) = TAG_D_Through_P Or _
            Trim(ResolveCode(Trim(ws_DeductorSheet.Cells(15, 1).Value.ToString()))) = "403" Then
            If formtypell = "26Q" Then
                str.Append(TakeLeft(NormalizeText(Trim(Trim(ws_DeductorSheet.Cells(9, 1).Value.ToString()))), 2) & M_VarConstChar)
            Else
                str.Append(NormalizeText(Trim(Trim(ws_DeductorSheet.Cells(9, 1).Value.ToString()))) & M_VarConstChar)
            End If
        Else
            str.Append("" & M_VarConstChar)
        End If

        str.Append(ImportToDataTable(UCase(Trim(ws_DeductorSheet.Cells(38, 1).Value.ToString()))) & M_VarConstChar)
        str.Append(ImportToDataTable(UCase(Trim(ws_DeductorSheet.Cells(39, 1).Value.ToString()))) & M_VarConstChar)

        ' The month code from row 40 is written as is. Only when it equals TAG_DETAIL_REQUIRED is
        ' row 41 added as the next field; otherwise that field is empty.
        Dim c_MonthCode As String = GetCodeValue(UCase(Trim(ws_DeductorSheet.Cells(40, 1).Value.ToString())))
        str.Append(c_MonthCode & M_VarConstChar)
        If c_MonthCode = TAG_DETAIL_REQUIRED Then
            str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(41, 1).Value.ToString())) & M_VarConstChar)
        Else
            str.Append("" & M_VarConstChar)
        End If

        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(16, 2).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(42, 1).Value.ToString())) & M_VarConstChar)
        str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(43, 1).Value.ToString())) & M_VarConstChar)
        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)
        str.Append("" & M_VarConstChar)

        ' For whole-number years exactly one of these two blocks adds a field, so the field count
        ' stays the same on either side of 2012/2013.
        If FYTo < 2013 Then
            str.Append("" & M_VarConstChar)
        End If

        If FYTo > 2012 Then
            If formtypell = "26Q" Then
                ' For 26Q, row 51 is read; other forms read row 49. The cell is written as empty
                ' when it is blank, equals TAG_Challan_Amount, or parses to 0 with Val.
                If Trim(ws_DeductorSheet.Cells(51, 1).DisplayText) = "" Or Trim(ws_DeductorSheet.Cells(51, 1).DisplayText) = TAG_Challan_Amount Or _
                    Val(Trim(ws_DeductorSheet.Cells(51, 1).DisplayText)) = 0 Then
                    str.Append("" & M_VarConstChar)
                Else
                    str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(51, 1).DisplayText.ToString().Trim())) & M_VarConstChar)
                End If
            ElseIf Trim(ws_DeductorSheet.Cells(49, 1).DisplayText) = "" Or Trim(ws_DeductorSheet.Cells(49, 1).DisplayText) = TAG_Challan_Amount Or _
                Val(Trim(ws_DeductorSheet.Cells(49, 1).DisplayText)) = 0 Then
                str.Append("" & M_VarConstChar)
            Else
                str.Append(ImportToDataTable(Trim(ws_DeductorSheet.Cells(49, 1).DisplayText.ToString().Trim())) & M_VarConstChar)
            End If
        End If

        str.Append(Trim(ws_DeductorSheet.Cells(18, 2).Value.ToString()) & M_VarConstChar)
        ' A challan-row count is written only for 26Q, FYTo of 2021 or later, and
        ' "UNDERCOLLECTION". A missing or empty dtTDSchallandetailsData gives TAG_Challan_Amount
        ' instead.
        If formtypell = "26Q" Then
            If FYTo >= 2021 Then
                If frm_23EQueryString = "UNDERCOLLECTION" Then

                    If dtTDSchallandetailsData IsNot Nothing Then
                        If dtTDSchallandetailsData.Rows.Count > 0 Then
                            str.Append(dtTDSchallandetailsData.Rows.Count & M_VarConstChar)
                        Else
                            str.Append(TAG_Challan_Amount & M_VarConstChar)
                        End If

                    Else
                        str.Append(TAG_Challan_Amount & M_VarConstChar)
                    End If
                Else
                    str.Append("" & M_VarConstChar)
                End If

            Else
                str.Append("" & M_VarConstChar)

            End If

        Else
            str.Append("" & M_VarConstChar)
        End If
        ' grossTotal is only assigned and used inside the branch that sums rows. Every other
        ' branch writes a constant, so the default value is never printed.
        Dim grossTotal As Double
        If formtypell = "26Q" Then
            If frm_23EQueryString = "UNDERCOLLECTION" Then
                If FYTo >= 2021 Then
                    If dtTDSchallandetailsData IsNot Nothing Then
                        If dtTDSchallandetailsData.Rows.Count > 0 Then
                            grossTotal = 0
                            ' Adds each row's CONST_GrossAmount parsed with Val, so non-numeric
                            ' cells count as 0. For example, rows holding 1000 and 250.5 write
                            ' "1250.50".
                            For Each dr As DataRow In dtTDSchallandetailsData.Rows
                                grossTotal = grossTotal + Val(dr(CONST_GrossAmount))
                            Next
                            ' This last field carries the trailing separator plus
                            ' Environment.NewLine in every branch, which ends the record as a
                            ' single line.
                            str.Append(FormatNumber(grossTotal, 2, True, False, False) & M_VarConstChar & Environment.NewLine)
                        Else
                            str.Append(TAG_NA_NOT_APPLICABLE & M_VarConstChar & Environment.NewLine)
                        End If


                    Else
                        str.Append(TAG_NA_NOT_APPLICABLE & M_VarConstChar & Environment.NewLine)
                    End If
                Else
                    str.Append(TAG_NA_NOT_APPLICABLE & M_VarConstChar & Environment.NewLine)
                End If

            Else
                str.Append("" & M_VarConstChar & Environment.NewLine)
            End If

        Else
            str.Append("" & M_VarConstChar & Environment.NewLine)
        End If

        Return str.ToString()
    End Function


End Class
End Namespace
