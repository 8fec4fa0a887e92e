' Turns one challan's per-head amounts into text rows, one row for each tax head whose amount is
' above zero, and returns the rows joined with newlines. All of the work happens inside
' mFillChallanDtls26Q. It reads MyChallanDetail at ChallanIndex, CurrentFinancialYear and
' ColDeleimiterNFT from state outside the method. The caller passes in the last row number used so
' far, and the rows continue from it. The final number is written to mLastChallanSrNo so the next
' challan can start after it. From 2018 on, the ten heads Head1 to Head10 are checked; before
' that, only tax, education cess and interest are checked.
Imports System.Text
Imports CommonLib.Enumeration
Imports CommonLib.CommonFileExcelDownload
Imports BrasatiaDownload.Ext
Imports unvell.ReoGrid
Imports unvell.ReoGrid.IO.OpenXML.Schema
Imports unvell.ReoGrid.Editor
Imports RegistrationCommn.Web
Imports Excel = Microsoft.Office.Interop.Excel
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports unvell.ReoGrid.Actions
Imports CommonLib
Imports CommonLibPrint

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

#Region "Correct Import 26Q Receipt"
    ''' <summary>
    ''' Every row has the same layout: a running row number, "InvNo::NA", "InvDt::NA", the deductor
    ''' category, the head's position within this challan, the head label, and then up to three
    ''' amount fields. SrNo is passed by value, so the caller sees the advanced count only through
    ''' mLastChallanSrNo. Example: SrNo 4 with only HSC 100 and ECS 50 set gives rows 5 and 6 at
    ''' positions 1 and 2, and leaves mLastChallanSrNo at 6.
    ''' </summary>
    Private Function mFillChallanDtls26Q(ByVal SrNo As Double, ByVal InvNoAsPerExcel As String, ByVal DeductorCategory As String, ByVal strDescriptionName As String, Optional ByVal ChallanIndex As Double = 0) As String
        ' A runtime error, such as a ChallanIndex outside MyChallanDetail, skips only the failing
        ' statement and execution carries on, so the function can return partial text instead of
        ' raising.
        On Error Resume Next
        Dim objFS As New Scripting.FileSystemObject
        Dim DeductorCategoryStr As String, InvoiceNo As String, InvoiceDate As String, BankNameAsPerExcel As String, BSRCodeAsPerExcel As String
        Dim ChallanNoAsPerExcel As String, ChallanDateAsPerExcel As String, OtherDatails As String, BookEntry As String
        Dim SEQNumberStr As String
        ' SeqNo numbers the heads within this one challan and restarts at 1 on every call, while
        ' SrNo keeps counting across challans.
        Dim SeqNo As Double
        ' Collects every row written; its text becomes the return value.
        Dim TagScriptXML_2003 As New StringBuilder
        ' Starts at 1 so the first head written in this challan gets position 1, whichever head
        ' that is.
        SeqNo = 1 'Challan Seq No.
        ' CDbl of the year picks the layout: 2017 takes the three-head Else branch, and 2018 or
        ' later takes the ten-head branch.
        If CDbl(CurrentFinancialYear) >= 2018 Then
            ' Val reads only the leading number, so an empty or non-numeric amount counts as 0 and
            ' the head gets no row; a negative amount is skipped the same way.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_HSC) > 0 Then
                ' The row number advances before it is used, so the first row of this call is one
                ' more than the SrNo passed in.
                SrNo = SrNo + 1
                ' Each field ends with ColDeleimiterNFT, so the fields can be joined by plain
                ' concatenation.
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                ' Unlike the other fields, the category gets no delimiter here, so any separator
                ' that must follow it has to be part of the argument already.
                DeductorCategoryStr = DeductorCategory
                ' The column named for the bank name holds SeqNo, the head's position within this
                ' challan.
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                ' The "HeadN::" label marks which amount group the row carries; labels 1 to 10
                ' belong to the ten-head layout.
                BSRCodeAsPerExcel = "Head1::" & ColDeleimiterNFT
                ' For SBI, compared after trimming and upper-casing, from 2020 on, the amount
                ' columns get no figures; both conditions must hold, and And evaluates both sides.
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ' This head and the next fill the SBI case with the text "NA", whereas the
                    ' later heads leave those fields empty.
                    ChallanNoAsPerExcel = "NA" & ColDeleimiterNFT
                    ChallanDateAsPerExcel = "NA" & ColDeleimiterNFT
                    OtherDatails = "NA" & ColDeleimiterNFT
                Else
                    ' FormatNumber with two decimals, a leading zero, no parentheses and no
                    ' grouping turns 1234.5 into "1234.50" and 0.5 into "0.50" (shown with a point
                    ' as the decimal separator). The columns named for challan number, date and
                    ' other details here carry the base, amount and extra figures.
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_HSC), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_HSC), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ' Only this head, CGST and Cess fill the third amount column with a figure;
                    ' the other heads leave it empty.
                    OtherDatails = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanExtra_HSC), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                ' Row order is fixed: row number, the two invoice placeholders, category,
                ' position, label, the amounts, then a newline, so every head row keeps the same
                ' layout.
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                ' SeqNo advances only when a row is written, so positions stay gap-free even when
                ' heads are skipped.
                SeqNo = SeqNo + 1
            End If
            ' Same pattern as the first head for the next amount group, under label Head2.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_Inc) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head2::" & ColDeleimiterNFT
                ' Same SBI test as above; here it decides only the first two amount columns.
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ChallanNoAsPerExcel = "NA" & ColDeleimiterNFT
                    ChallanDateAsPerExcel = "NA" & ColDeleimiterNFT
                Else
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_Inc), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_Inc), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                ' The third amount column stays empty for this head in both the SBI case and the
                ' other case.
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' Head3; in the SBI case from 2020 on, its amount fields are empty strings rather than
            ' "NA".
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_ECS) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head3::" & ColDeleimiterNFT
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ChallanNoAsPerExcel = vbNullString & ColDeleimiterNFT
                    ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                Else
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_ECS), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_ECS), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' Head4 follows the Head3 pattern with its own base and amount.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_IT) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head4::" & ColDeleimiterNFT
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ChallanNoAsPerExcel = vbNullString & ColDeleimiterNFT
                    ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                Else
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_IT), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_IT), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' Head5 follows the same pattern.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_Oth) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head5::" & ColDeleimiterNFT
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ChallanNoAsPerExcel = vbNullString & ColDeleimiterNFT
                    ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                Else
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_Oth), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_Oth), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If

            ' Head6 has no bank check, so even SBI challans from 2020 on get a formatted base and
            ' amount here.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_IGST) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head6::" & ColDeleimiterNFT
                ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_IGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_IGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If

            ' Head7 returns to the SBI check and leaves the amount fields empty in that case.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_UTGST) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head7::" & ColDeleimiterNFT
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ChallanNoAsPerExcel = vbNullString & ColDeleimiterNFT
                    ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                Else
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_UTGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_UTGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' Head8 follows the Head7 pattern.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_SGST) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head8::" & ColDeleimiterNFT
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ChallanNoAsPerExcel = vbNullString & ColDeleimiterNFT
                    ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                Else
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_SGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_SGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' Head9 is one of the three heads whose third column carries an extra figure, except
            ' in the SBI case.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_CGST) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head9::" & ColDeleimiterNFT
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ChallanNoAsPerExcel = vbNullString & ColDeleimiterNFT
                    ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                    OtherDatails = vbNullString & ColDeleimiterNFT
                Else
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_CGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_CGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    OtherDatails = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanExtra_CGST), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' Head10 is the last head of this layout; like Head9, it fills the extra column when
            ' the bank is not SBI.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_Cess) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head10::" & ColDeleimiterNFT
                If MyChallanDetail(ChallanIndex).BankName.Trim.ToUpper = "SBI" And CDbl(CurrentFinancialYear) >= 2020 Then
                    ChallanNoAsPerExcel = vbNullString & ColDeleimiterNFT
                    ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                    OtherDatails = vbNullString & ColDeleimiterNFT
                Else
                    ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanBase_Cess), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    ChallanDateAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_Cess), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                    OtherDatails = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanExtra_Cess), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                End If
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' Records the last row number used so the caller can continue numbering from it for
            ' the next challan. It stays at the passed SrNo when no head had a positive amount.
            mLastChallanSrNo = SrNo
        Else
            ' Before 2018 each row carries a single amount: the figure goes in the first amount
            ' column and the other two stay empty.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_Tax) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                ' Labels 11 and 12 appear only in this layout.
                BSRCodeAsPerExcel = "Head11::" & ColDeleimiterNFT
                ' The amount itself is formatted here, with no separate base figure, e.g. 500
                ' becomes "500.00".
                ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_Tax), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' Head12 mirrors the tax row with its own amount.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_Edu_Cess) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head12::" & ColDeleimiterNFT
                ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_Edu_Cess), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
            ' The interest row carries the label "Head1::", the same text as the first head of the
            ' ten-head layout, so which layout a row belongs to follows from the year.
            If Val(MyChallanDetail(ChallanIndex).ChallanAmount_Int) > 0 Then
                SrNo = SrNo + 1
                SEQNumberStr = SrNo & ColDeleimiterNFT
                InvoiceNo = "InvNo::NA" & ColDeleimiterNFT
                InvoiceDate = "InvDt::NA" & ColDeleimiterNFT
                DeductorCategoryStr = DeductorCategory
                BankNameAsPerExcel = SeqNo & ColDeleimiterNFT
                BSRCodeAsPerExcel = "Head1::" & ColDeleimiterNFT
                ChallanNoAsPerExcel = FormatNumber(Val(MyChallanDetail(ChallanIndex).ChallanAmount_Int), 2, TriState.True, TriState.False, TriState.False) & ColDeleimiterNFT
                ChallanDateAsPerExcel = vbNullString & ColDeleimiterNFT
                OtherDatails = vbNullString & ColDeleimiterNFT
                TagScriptXML_2003.Append(SEQNumberStr & InvoiceNo & InvoiceDate & DeductorCategoryStr & BankNameAsPerExcel & BSRCodeAsPerExcel & ChallanNoAsPerExcel & ChallanDateAsPerExcel & OtherDatails & BookEntry & Environment.NewLine)
                SeqNo = SeqNo + 1
            End If
        End If
        ' Set here as well so the pre-2018 branch also reports its last row number; in the
        ' ten-head branch this writes the same value again.
        mLastChallanSrNo = SrNo

        ' Assigning to the function name sets the return value; when no amount is positive, the
        ' value is an empty string.
        mFillChallanDtls26Q = TagScriptXML_2003.ToString
    End Function
#End Region
End Class
End Namespace
