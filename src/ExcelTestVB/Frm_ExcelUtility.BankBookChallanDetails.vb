' Builds the tab-separated challan lines of a bank-book return and writes each one to fwCBC, then
' hands that challan to a detail routine for its detail lines. Rows come from dtBankBookReport,
' made distinct and sorted by csr. Deductee totals, section codes and amounts come from helper
' methods, from dtDepositorDetails and from one cell of the deductor sheet. flagCreateFileCBC
' picks the path: "NoBookEntered" numbers challans by their own CHLN_SR_NO, while any other value
' numbers them 1, 2, 3 and stops at TotalNochallan(). fwCBC, deductorsheet_c and both tables must
' be ready before the call, and VouSrNo_cbc carries the running line number across calls.
Imports System.Text
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

#Region "Function To Create Challan Details"
    ''' <summary>
    ''' Returns Nothing when it stops early or on an exception. Otherwise it returns the builder's
    ''' text, which is empty because the builder is cleared after each challan; the real output goes
    ''' to fwCBC.
    ''' </summary>
    Public Function CreateChallanDetails() As String
        Dim tallyLine As String = Nothing
        Try
            Dim totalChallans As Integer = 0
            Dim StrLine As StringBuilder = New StringBuilder
            Dim ChallanSrNo As Double
            Dim inti As Integer = 0
            Dim totalDeductee As Double = 0
            ' MaxLineInTcs and the TCS counters start from zero on every call, and the Catch
            ' resets the counters again so a failed run leaves no partial counts.
            MaxLineInTcs = 0
            ' ChallanSrNo stays 2 for the whole call; it is only used as the row index when a
            ' voucher-sheet cell is cleared further down.
            ChallanSrNo = 2
            ResetTcsCounters()
            Dim isAccNoEnter As Boolean = False
            Dim challanCountCBC As Integer = 0
            '************find details in depositr_details*********************
            vouchersheet_c = SpreadsheetControl1.Document.Worksheets(sheetArray(3))
            Dim dataRangeIntermediateData As Range = vouchersheet_c.GetDataRange()
            ' After sorting by SECTION_CODE and taking distinct values, the last row of dtData
            ' holds the highest section code in the view's sort order. The NoBookEntered path
            ' compares each challan number against it.
            Dim dvData As New DataView(dtDepositorDetails)
            Dim dvChallanDtl As New DataView(dtBankBookReport)
            dvData.Sort = "SECTION_CODE"
            ' ToTable(True) drops rows that are identical in every column, so two equal bank-book
            ' rows give one challan line; the remaining rows come out in csr order.
            dvChallanDtl.Sort = "csr"
            Dim dtData As DataTable = dvData.ToTable(True, "SECTION_CODE")
            ' Incremented once per call, not per row; each detail routine leaves it at the number of
            ' the line after its own.
            VouSrNo_cbc += 1
            If flagCreateFileCBC = "NoBookEntered" Then
                For Each dr As DataRow In dvChallanDtl.ToTable(True).Rows
                    ' On this path the challan number is the row's own CHLN_SR_NO through Val, so
                    ' "3" gives 3 and a blank or non-numeric value gives 0.
                    challanCountCBC = Val(dr("CHLN_SR_NO"))
                    StrLine.Append(VouSrNo_cbc & vbTab)
                    StrLine.Append("" & vbTab)
                    ' Each line starts with the running line number, an empty field, the fixed
                    ' value 175 and then the challan number.
                    StrLine.Append("175" & vbTab)
                    challanSrNoText = challanCountCBC & vbTab
                    StrLine.Append(challanCountCBC & vbTab)
                    If challanCountCBC = 3 And VouSrNo_cbc = 1434 Then
                        challanSrNoText = challanCountCBC & vbTab
                    End If

                    If dtData.Rows.Count > 0 Then
                        ' Only from 2013 on, and only for the challan whose number equals Val of
                        ' the last SECTION_CODE, is the count taken with nil records. For example,
                        ' with section codes 1 and 2, challan 2 uses GetTotalDeducteeWithNilRecord
                        ' and challan 1 uses getTotalDeducteeSpace.
                        If yearOfDeductionCBC > 2012 And challanCountCBC = Val(dtData.Rows(dtData.Rows.Count - 1).Item("SECTION_CODE")) Then
                            totalDeductee = GetTotalDeducteeWithNilRecord(challanCountCBC)
                            StrLine.Append(totalDeductee & vbTab)
                            Dim deducteeCounter As Double = Val(Replace(totalDeductee, "", ""))
                        Else
                            StrLine.Append(getTotalDeducteeSpace(challanCountCBC) & vbTab)
                        End If
                    Else
                        ' With no depositor sections at all, the deductee field is left empty.
                        StrLine.Append("" & vbTab)
                    End If
                    StrLine.Append("07" & vbTab) 'Field Option
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    ' The document number and branch code are zero-padded to five characters when
                    ' present; a blank value leaves the field empty.
                    If Len(Trim(dr("CHLN_CUM_TDS_DOC_NO"))) > 0 Then
                        StrLine.Append(PadWithZeros(Trim(dr("CHLN_CUM_TDS_DOC_NO")), 5) & vbTab)
                    Else
                        StrLine.Append("" & vbTab)
                    End If
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & IIf(Len(Trim(dr("BANK_BRN_CODE"))) > 0, PadWithZeros(Trim(dr("BANK_BRN_CODE")), 5), "") & vbTab)
                    StrLine.Append("" & vbTab)
                    ' For deductee type P the account number, padded to seven, is written only
                    ' when the year is after 2009; every other type writes it whenever it is
                    ' non-blank.
                    If Len(dr("BANK_ACC_NO").ToString.Trim) > 0 Then
                        If dr("DEDUCTEE_TYPE").Trim = "P" Then
                            If yearOfDeductionCBC > 2009 Then
                                StrLine.Append(PadWithZeros(dr("BANK_ACC_NO").ToString.Trim, 7) & vbTab)
                            Else
                                StrLine.Append("" & vbTab)
                            End If
                        Else
                            StrLine.Append(PadWithZeros(dr("BANK_ACC_NO").ToString.Trim, 7) & vbTab)
                        End If
                    Else
                        StrLine.Append("" & vbTab)
                    End If
                    ' inti latches to 1 at the first row that is not type P and is never reset
                    ' during this call. So AccNoEntered is True only for P rows that come before
                    ' any other type; types P, X, P give True, False, False.
                    If dr("DEDUCTEE_TYPE").Trim = "P" Then
                        If inti = 1 Then
                            AccNoEntered = False
                        Else
                            AccNoEntered = True
                        End If
                    Else
                        inti = 1
                        AccNoEntered = False
                    End If
                    StrLine.Append("" & vbTab)
                    Dim challanDepositDate As Date = dr("CHLN_DP_DATE")
                    ' The custom format gives six digits, e.g. 5 March 2014 becomes 050314. A null
                    ' deposit date cannot convert to Date and throws, which the Catch turns into a
                    ' Nothing result.
                    Dim challanDepositDateText As String = challanDepositDate.ToString("ddMMyy")
                    StrLine.Append(ReplaceText(ReplaceText(ReplaceText(challanDepositDateText, ".", ""), "/", ""), "-", "") & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    ' Before 2013 this field is 20b when the section text of deductor cell (15, 1)
                    ' is one of 20b, 20B, 20BA to 20BE or 07, and 20a otherwise; from 2013 on it
                    ' is empty.
                    If yearOfDeductionCBC > 2012 Then
                        StrLine.Append("" & vbTab)
                    Else
                        If Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20b" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20B" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BA" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BB" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BC" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BD" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BE" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "07" Then
                            StrLine.Append("20b" & vbTab)
                        Else
                            StrLine.Append("20a" & vbTab)
                        End If
                    End If
                    ' These FormatNumber arguments give two decimals, a leading zero and no
                    ' grouping, so 1234.5 becomes 1234.50 and 0.5 becomes 0.50; Val turns blanks
                    ' into 0.00.
                    StrLine.Append(FormatNumber(Val(dr("inttax")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(dr("other")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(dr("tax_due_dater")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(dr("fee_sec271H")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(dr("tds_depo_tot")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(dr("surcharge")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append("" & vbTab)
                    ' From here, zero is handled per field: surcharge, tot_tds_depo and sr271dc
                    ' leave the field empty at zero, while edu_cess, heredu_cess and penalty still
                    ' print 0.00.
                    StrLine.Append(IIf(Val(dr("surcharge")) = 0, "", FormatNumber(Val(dr("surcharge")), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(FormatNumber(IIf(Val(dr("edu_cess")) = 0, 0, Val(dr("edu_cess"))), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(IIf(Val(dr("heredu_cess")) = 0, 0, Val(dr("heredu_cess"))), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(IIf(Val(dr("tot_tds_depo")) = 0, "", FormatNumber(Val(dr("tot_tds_depo")), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(IIf(Val(dr("tot_tds_depo")) = 0, "", FormatNumber(Val(dr("tot_tds_depo")), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(IIf(Val(dr("sr271dc")) = 0, "", FormatNumber(Val(dr("sr271dc")), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(FormatNumber(IIf(Val(dr("penalty")) = 0, 0, Val(dr("penalty"))), 2, TriState.True, TriState.False, TriState.False) & vbTab)

                    ' For type 07 with a blank section code, column 8 of row ChallanSrNo on the
                    ' voucher sheet is cleared; this changes the spreadsheet, not the output line.
                    If UCase(dr("DEDUCTEE_TYPE").Trim) = "07" Then
                        If Trim(dr("SECTION_CODE").Trim) = "" Then
                            vouchersheet_c.Cells(ChallanSrNo, 8).SetValue("")
                        End If
                    End If

                    ' This uses the same section list as above. For those sections the field is
                    ' empty for type P and from 2013 on; for other sections it is filled only
                    ' before 2013.
                    If Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20b" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20B" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BA" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BB" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BC" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BD" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BE" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "07" Then
                        If UCase(dr("DEDUCTEE_TYPE").Trim) = "P" Then
                            StrLine.Append("" & vbTab)
                        ElseIf yearOfDeductionCBC > 2012 Then
                            StrLine.Append("" & vbTab)
                        Else
                            ' When the branch code is longer than one character, the section code
                            ' is written as trimmed text; otherwise it is written as a number, so
                            ' "007" becomes 7. IIf evaluates both forms either way.
                            StrLine.Append(IIf((Len(Trim(dr("BANK_BRN_CODE"))) > 1), Trim(dr("SECTION_CODE")), CStr(Val(Trim(dr("SECTION_CODE"))))) & vbTab)
                        End If
                    ElseIf yearOfDeductionCBC < 2013 Then
                        StrLine.Append(IIf((Len(Trim(dr("BANK_BRN_CODE"))) > 1), Trim(dr("SECTION_CODE")), CStr(Val(Trim(dr("SECTION_CODE"))))) & vbTab)
                    Else
                        StrLine.Append("" & vbTab)
                    End If

                    StrLine.Append(UCase(dr("DEDUCTEE_TYPE").Trim) & vbTab)
                    StrLine.Append(UCase(dr("DEDUCTEE_TYPE")).Trim & vbTab)
                    ' The end of the line depends on the year: before 2012 it has empty fields, in
                    ' 2012 it has interest_late_compare, and after 2012 it has
                    ' interest_late_compare followed by consol_tax for types other than P. Every
                    ' branch ends the record with a newline.
                    If yearOfDeductionCBC < 2012 Then
                        StrLine.Append("" & vbTab)
                        StrLine.Append(vbTab & Environment.NewLine)
                    ElseIf yearOfDeductionCBC = 2012 Then
                        StrLine.Append(FormatNumber(Val(dr("interest_late_compare")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                        StrLine.Append(vbTab & Environment.NewLine)
                    ElseIf yearOfDeductionCBC > 2012 Then
                        StrLine.Append(FormatNumber(Val(dr("interest_late_compare")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                        If UCase(dr("DEDUCTEE_TYPE").Trim) = "P" Then
                            StrLine.Append(vbTab & Environment.NewLine)
                        Else
                            StrLine.Append(dr("consol_tax") & vbTab & Environment.NewLine)
                        End If
                    End If
                    ' The challan line is written before its detail routine runs, so the details
                    ' follow their challan in the file.
                    fwCBC.Write(StrLine)
                    ' The detail routine receives the raw CHLN_SR_NO, the current line number and
                    ' the deposit date text; whatever string it returns is appended and then
                    ' removed by the Clear below.
                    StrLine.Append(CreateTcsDetailsSeriof264(dr("CHLN_SR_NO"), "175", VouSrNo_cbc, challanCountCBC & vbTab, isAccNoEnter, DrTemp, challanDepositDateText))
                    StrLine.Clear()
                    VouSrNo_cbc = VouSrNo_cbc
                    ' If isAccNoEnter is True here, the user is warned and the method returns
                    ' Nothing at once, leaving the remaining challans unwritten.
                    If isAccNoEnter Then
                        MsgBox("Total 26qc details not found.", MsgBoxStyle.OkOnly)
                        Return tallyLine
                    End If
                Next
            Else
                '*********For Body Details********
                totalChallans = TotalNochallan()
                ' Challans are numbered 1, 2, 3 by position in csr order rather than by
                ' CHLN_SR_NO, and only the first TotalNochallan() rows are written. With a count
                ' of 3 and five rows, rows 4 and 5 are skipped; a count of 0 writes nothing.
                For Each DR As DataRow In dvChallanDtl.ToTable(True).Rows
                    challanCountCBC = challanCountCBC + 1
                    If challanCountCBC > totalChallans Then
                        Exit For
                    End If
                    StrLine.Append(VouSrNo_cbc & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("175" & vbTab)
                    challanSrNoText = challanCountCBC & vbTab
                    StrLine.Append(challanCountCBC & vbTab)
                    ' From 2013 on, only the last counted challan (count = totalChallans) includes nil
                    ' records in its deductee total.
                    If yearOfDeductionCBC > 2012 And challanCountCBC = totalChallans Then
                        totalDeductee = GetTotalDeducteeWithNilRecord(challanCountCBC)
                        StrLine.Append(totalDeductee & vbTab)
                        Dim deducteeCounter As Double = Val(Replace(totalDeductee, "", ""))
                    Else
                        StrLine.Append(getTotalDeducteeSpace(challanCountCBC) & vbTab)
                    End If
                    StrLine.Append("07" & vbTab) 'Field Option
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    If Len(DR("CHLN_CUM_TDS_DOC_NO").ToString.Trim) > 0 Then
                        ' This path pads the document and account numbers with PreAddZero instead
                        ' of PadWithZeros; the branch code still uses PadWithZeros.
                        StrLine.Append(PreAddZero(DR("CHLN_CUM_TDS_DOC_NO"), 5) & vbTab) ' Voucher no.(ChallanCount)
                    Else
                        StrLine.Append("" & vbTab) ' Voucher no.(ChallanCount)
                    End If
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & IIf(Len(Trim(DR("BANK_BRN_CODE"))) > 0, PadWithZeros(Trim(DR("BANK_BRN_CODE")), 5), "") & vbTab)
                    StrLine.Append("" & vbTab)

                    If Len(DR("BANK_ACC_NO").ToString.Trim) > 0 Then
                        If DR("DEDUCTEE_TYPE").ToString.Trim = "P" Then
                            If yearOfDeductionCBC > 2009 Then
                                StrLine.Append(PreAddZero(DR("BANK_ACC_NO").ToString.Trim, 7) & vbTab)
                            Else
                                StrLine.Append("" & vbTab)
                            End If
                        Else
                            StrLine.Append(PreAddZero(DR("BANK_ACC_NO").ToString.Trim, 7) & vbTab)
                        End If
                    Else
                        StrLine.Append("" & vbTab)
                    End If
                    ' This is the same latch as on the other path: AccNoEntered is True only for P
                    ' rows that come before the first row of another type.
                    If DR("DEDUCTEE_TYPE").ToString.Trim = "P" Then
                        If inti = 1 Then
                            AccNoEntered = False
                        Else
                            AccNoEntered = True
                        End If
                    Else
                        inti = 1
                        AccNoEntered = False
                    End If

                    StrLine.Append("" & vbTab)
                    Dim challanDepositDate As Date = DR("CHLN_DP_DATE")
                    Dim challanDepositDateText As String = challanDepositDate.ToString("ddMMyy")

                    StrLine.Append(ReplaceText(ReplaceText(ReplaceText(challanDepositDateText, ".", ""), "/", ""), "-", "") & vbTab)
                    StrLine.Append("" & vbTab)
                    StrLine.Append("" & vbTab)
                    If yearOfDeductionCBC > 2012 Then
                        StrLine.Append("" & vbTab)
                    Else
                        ' Before 2013 the field comes from getSectionCode, not from the 20a/20b
                        ' choice used on the other path.
                        StrLine.Append(Trim(getSectionCode(DR("SECTION_CODE"))) & vbTab) 'Section Code
                    End If
                    StrLine.Append(FormatNumber(Val(DR("inttax")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(DR("other")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(DR("tax_due_dater")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(DR("fee_sec271H")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(DR("tds_depo_tot")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append(FormatNumber(Val(DR("surcharge")), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                    StrLine.Append("" & vbTab)
                    ' These five amounts are looked up by column name and challan count through
                    ' GetChallanValue instead of read from the row. Any value at or below zero
                    ' leaves the field empty, so both -10 and 0 give an empty field.
                    StrLine.Append(IIf((Val(GetChallanValue("interest_late_compare", challanCountCBC)) <= 0), "", FormatNumber(Val(GetChallanValue("interest_late_compare", challanCountCBC)), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(IIf((Val(GetChallanValue("penalty", challanCountCBC)) <= 0), "", FormatNumber(Val(GetChallanValue("penalty", challanCountCBC)), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(IIf((Val(GetChallanValue("other", challanCountCBC)) <= 0), "", FormatNumber(Val(GetChallanValue("other", challanCountCBC)), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(IIf((Val(GetChallanValue("tax_due_dater", challanCountCBC)) <= 0), "", FormatNumber(Val(GetChallanValue("tax_due_dater", challanCountCBC)), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(IIf((Val(GetChallanValue("interest_late", challanCountCBC)) <= 0), "", FormatNumber(Val(GetChallanValue("interest_late", challanCountCBC)), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    StrLine.Append(IIf((Val(DR("sr271dc")) <= 0), "", FormatNumber(Val(DR("sr271dc")), 2, TriState.True, TriState.False, TriState.False)) & vbTab)
                    ' Penalty, like interest_late_compare at the end of the line, is clamped: zero
                    ' or a negative value prints 0.00.
                    StrLine.Append(FormatNumber(IIf((Val(DR("penalty")) <= 0), 0, Val(DR("penalty"))), 2, TriState.True, TriState.False, TriState.False) & vbTab)

                    ' From 2013 on this field is empty. Before that, it is empty only for type P
                    ' under the listed sections, and otherwise holds the same text-or-number
                    ' section code as the other path.
                    If yearOfDeductionCBC < 2013 Then
                        If Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20b" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20B" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BA" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BB" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BC" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BD" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "20BE" Or Trim(GetSectionText(Trim(deductorsheet_c.Cells(15, 1).Value.ToString))) = "07" Then
                            If DR("DEDUCTEE_TYPE").ToUpper = "P" Then
                                StrLine.Append("" & vbTab)
                            Else
                                StrLine.Append(IIf((Len(Trim(DR("BANK_BRN_CODE"))) > 1), Trim(DR("SECTION_CODE")), CStr(Val(Trim(DR("SECTION_CODE"))))) & vbTab)
                            End If
                        Else
                            StrLine.Append(IIf((Len(Trim(DR("BANK_BRN_CODE"))) > 1), Trim(DR("SECTION_CODE")), CStr(Val(Trim(DR("SECTION_CODE"))))) & vbTab)
                        End If
                    Else
                        StrLine.Append("" & vbTab)
                    End If

                    ' Here the type is written once, trimmed but not upper-cased, and is followed
                    ' by an empty field.
                    StrLine.Append(DR("DEDUCTEE_TYPE").Trim & vbTab)
                    StrLine.Append("" & vbTab)
                    If yearOfDeductionCBC < 2012 Then
                        StrLine.Append("" & vbTab)
                        StrLine.Append(vbTab & Environment.NewLine)
                    ElseIf yearOfDeductionCBC = 2012 Then
                        StrLine.Append(FormatNumber(IIf((Val(DR("interest_late_compare")) <= 0), 0, Val(DR("interest_late_compare"))), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                        StrLine.Append(vbTab & Environment.NewLine)
                    ElseIf yearOfDeductionCBC > 2012 Then
                        StrLine.Append(FormatNumber(IIf((Val(DR("interest_late_compare")) <= 0), 0, Val(DR("interest_late_compare"))), 2, TriState.True, TriState.False, TriState.False) & vbTab)
                        If UCase(DR("DEDUCTEE_TYPE").Trim) = "P" Then
                            StrLine.Append(vbTab & Environment.NewLine)
                        Else
                            StrLine.Append(DR("consol_tax") & vbTab & Environment.NewLine)
                        End If
                    End If
                    fwCBC.Write(StrLine)

                    ' Only ctd, 26QC and 64a produce detail lines; any other flag writes challan
                    ' lines alone. The text each routine returns is dropped by the Clear below.
                    If flagCreateFileCBC = "ctd" Then
                        StrLine.Append(CreateTcsDetailsRegular(DR("CHLN_SR_NO"), "175", VouSrNo_cbc, challanCountCBC & vbTab, isAccNoEnter, DrTemp))
                    ElseIf flagCreateFileCBC = "26QC" Then
                        StrLine.Append(CreateTcsDetailsSeriof26QC(DR("CHLN_SR_NO"), "175", VouSrNo_cbc, challanCountCBC & vbTab, isAccNoEnter, DrTemp))
                    ElseIf flagCreateFileCBC = "64a" Then
                        StrLine.Append(CreateTcsDetailsSeriof26qc_64a(DR("CHLN_SR_NO"), "175", VouSrNo_cbc, challanCountCBC & vbTab, isAccNoEnter, DrTemp))
                    End If
                    StrLine.Clear()
                    VouSrNo_cbc = VouSrNo_cbc
                    ' This is the same early exit as above: a warning and a Nothing result, with
                    ' earlier lines already in fwCBC.
                    If isAccNoEnter Then
                        MsgBox("Total 26qc details not found.", MsgBoxStyle.OkOnly)
                        Return tallyLine
                    End If
                Next
            End If

            ' StrLine was cleared after every challan, so a full run or a run with no rows yields
            ' an empty string, unlike the Nothing returned by the early exits.
            tallyLine = StrLine.ToString
        Catch ex As Exception
            ' On any exception the counters are reset, the error is logged and shown, and Nothing
            ' is returned; lines already written to fwCBC stay written.
            ResetTcsCounters()
            WriteErrorLog(ex, Me.Name, "CreateChallanDetails")
            MsgBox(ex.Message.ToString)
        End Try
        Return tallyLine
    End Function
#End Region
End Class
End Namespace
