' Builds a block of delimited text lines, one per deductee row, from GeneralFunc.DtDeductee for
' one deductor and returns them joined. Only rows whose ChallanNumber reads above zero are used.
' Rows with no tax deposited become 53-field lines assembled in DDRec, and the fields after the
' 32nd depend on the year from GetTDS_FYYear. Rows with tax deposited whose DeductorId equals DMId
' become 42-field lines built in the class-level g_ fields. Both kinds share
' TdsGlobals.SalesTaxDNo, seeded from CntCall + 1, and a local record counter, so numbering runs
' on across them. The method also changes the class state IsDummyFound, DummyDeductCnt and
' LastRcNo.
Imports System.Data.OleDb
Imports ExcelTestVB.Frm_ExcelUtility.SitManegement
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports unvell.ReoGrid
Imports System.Text
Imports BrasatiaPostActivity
Imports BrasatiaDownload.Ext
Imports MySql.Data.MySqlClient
Imports WebControlCS
Imports Utility

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns one line per qualifying row, each ended by Environment.NewLine. It returns an empty
    ''' string when no row is written. If any step throws, it returns Nothing. CntCall must be the
    ''' number of lines already written before this call, because the first line gets number CntCall
    ''' + 1.
    ''' </summary>
    Private Function GetScreenDetailsVat_PerDummyWithAddresNewTest(ByVal DMId As Int32, ByVal MastId As String, ByVal CntCall As Integer, Optional ByVal LastDeductorCode As String = "", Optional ByVal IfNewDeductor As Boolean = False, Optional ByVal DummyY1 As Boolean = False) As String
        Try
            Dim DString As String = ""
            Dim StrPan As String = ""
            ' Sequence number within this call, written into the fifth field of every line of
            ' either kind; it starts at 1 on each call.
            Dim RcNo As Double = 1
            Dim StrAdd As String
            Dim StrName As String
            Dim ArrName As Object
            Dim LoopCnt As Double

            Dim StrBld As New System.Text.StringBuilder

            ' Shared line number for both branches; with CntCall = 10 the first line gets 11, the
            ' next 12, and so on. It is incremented only after a line has been appended.
            TdsGlobals.SalesTaxDNo = CntCall + 1
            Dim objfs As New Scripting.FileSystemObject

            Dim curWrk As DevExpress.Spreadsheet.Range = GeneralFunc.WrkSheet.GetDataRange()
            ' Concatenating with "" turns a DBNull cell into "", which Val reads as 0, so rows
            ' with a blank challan number are dropped. Val reads only the leading number, e.g.
            ' "12AB" counts as 12 and keeps the row.
            Dim result = From desp In GeneralFunc.DtDeductee Where Val("" & desp("ChallanNumber")) > 0 Select desp
            Dim TotRows As Integer = result.Count()

            For Each ogg1 In result

                ' Rows with nothing deposited take this branch; rows above zero skip it and are
                ' handled at the deposited branch below, so each row gives at most one line.
                If Val("" & ogg1("TotalTaxDeposited")) <= 0 Then
                    ' A row with both section code and name blank marks the end of the data: Exit
                    ' For stops the loop, and no later row is read, even a filled one.
                    If ogg1("SectionCode").Trim = "" And ogg1("DeducteeName").Trim = "" Then
                        Exit For
                    End If

                    IsDummyFound = True
                    ' Every DDRec field ends with TextFunc.Delimiter(), so plain concatenation of
                    ' g_01 to g_53 yields the delimited record with no separator handling later.
                    DDRec.g_01 = CStr(TdsGlobals.SalesTaxDNo) & TextFunc.Delimiter()
                    DDRec.g_02 = "DD" & TextFunc.Delimiter()
                    DDRec.g_03 = MastId & TextFunc.Delimiter()
                    DDRec.g_04 = LastDeductorCode & TextFunc.Delimiter()
                    DDRec.g_05 = CStr(RcNo) & TextFunc.Delimiter()
                    DDRec.g_06 = "34B3" & TextFunc.Delimiter()
                    DDRec.g_07 = "" & TextFunc.Delimiter()
                    DDRec.g_08 = Trim(ogg1("DeductorTANNo")) & TextFunc.Delimiter()
                    DDRec.g_09 = "" & TextFunc.Delimiter()
                    DDRec.g_10 = Trim(ogg1("DeducteePAN")) & TextFunc.Delimiter()
                    DDRec.g_11 = "" & TextFunc.Delimiter()
                    DDRec.g_12 = Utility.GeneralFunc.RemoveUnderScore(Trim(ogg1("DeductorBranchStCode")), 10) & TextFunc.Delimiter()
                    StrPan = ""
                    ' The raw PAN is kept in StrPan for the status test on the address fields
                    ' further down; NullToStr lets a null PAN compare as text.
                    StrPan = TextFunc.NullToStr(ogg1("DeducteePAN"))
                    StrName = ""
                    StrName = GeneralFunc.CleanName(Trim(ogg1("DeducteeName")))
                    ' CR, LF and tab are removed from the name so a multi-line cell cannot split
                    ' this record across lines in the output.
                    DDRec.g_13 = GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(Trim(StrName), vbCr, ""), vbLf, ""), vbTab, "") & TextFunc.Delimiter()

                    ' FormatNumber here gives two decimals, a leading zero, no parentheses for
                    ' negatives and no digit grouping: "1234.5" becomes "1234.50" and ".5" becomes
                    ' "0.50".
                    DDRec.g_14 = FormatNumber(Trim(ogg1("TotalAmountPaid")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                    DDRec.g_15 = FormatNumber(Trim(ogg1("TotalTaxDeducted")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                    DDRec.g_16 = FormatNumber(Trim(ogg1("SurchargeDeducted")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                    DDRec.g_17 = FormatNumber(Trim(ogg1("CessDeducted")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                    DDRec.g_18 = "" & TextFunc.Delimiter()
                    DDRec.g_19 = FormatNumber(Trim(ogg1("TDSDepositedOnCallDeduction")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                    DDRec.g_20 = "" & TextFunc.Delimiter()
                    DDRec.g_21 = "" & TextFunc.Delimiter()
                    DDRec.g_22 = FormatNumber(Trim(ogg1("TotalInterest")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                    ' The date is written as dd/MM/yyyy and the separators are then removed,
                    ' giving 5 March 2021 as "05032021". In a .NET custom format "/" is replaced
                    ' by the culture's date separator, so "-" and "." are stripped too.
                    DDRec.g_23 = GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(CDate(ogg1("DateOfDeduction")).ToString("dd/MM/yyyy"), "/", ""), "-", ""), ".", "") & TextFunc.Delimiter()
                    ' An empty deposit date leaves the field empty instead of passing "" to CDate.
                    If ogg1("DateOfDeposit").ToString <> "" Then
                        DDRec.g_24 = GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(CDate(ogg1("DateOfDeposit")).ToString("dd/MM/yyyy"), "/", ""), "-", ""), ".", "") & TextFunc.Delimiter()
                    Else
                        DDRec.g_24 = "" & TextFunc.Delimiter()
                    End If
                    DDRec.g_25 = "" & TextFunc.Delimiter()
                    ' The deposited amount uses four decimals, unlike the two used elsewhere: "15"
                    ' becomes "15.0000".
                    DDRec.g_26 = FormatNumber(Trim(ogg1("TotalTaxDeposited")), 4, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                    DDRec.g_27 = "" & TextFunc.Delimiter()
                    ' From year 2013 on the field after the deposited amount's neighbours is left
                    ' empty. Before that it carries IncomeTaxChallanNumber.
                    If CDbl(GetTDS_FYYear) > 2012 Then
                        DDRec.g_28 = "" & TextFunc.Delimiter()
                    Else
                        DDRec.g_28 = Trim(ogg1("IncomeTaxChallanNumber")) & TextFunc.Delimiter()
                    End If
                    DDRec.g_29 = "" & TextFunc.Delimiter()

                    DDRec.g_30 = Trim(ogg1("DeducteeCheque")) & TextFunc.Delimiter()
                    DDRec.g_31 = "" & TextFunc.Delimiter()
                    DDRec.g_32 = "" & TextFunc.Delimiter()
                    g_33 = ""
                    ' Whatever the year, g_44 is assigned again in one of the year branches below
                    ' before the line is built, so only SecCode keeps the plain section code.
                    DDRec.g_44 = Trim(ogg1("SectionCode")) & ""
                    DDRec.SecCode = Trim(ogg1("SectionCode")) & ""
                    ' For years after 2012 fields 33 to 38 come from the row; the section code is
                    ' first passed through TdsGlobals.GetSectionCode, and the acknowledgement and
                    ' grossing-up values go through their TdsGlobals formatters.
                    If CDbl(GetTDS_FYYear) > 2012 Then
                        DDRec.g_33 = Trim(TdsGlobals.GetSectionCode(ogg1("SectionCode"))) & TextFunc.Delimiter()
                        DDRec.g_34 = Trim(ogg1("CertificateNo")) & TextFunc.Delimiter()
                        DDRec.g_35 = Trim(ogg1("RemittanceNature")) & TextFunc.Delimiter()
                        DDRec.g_36 = TdsGlobals.FormatAckNo(Trim(ogg1("AckNo"))) & TextFunc.Delimiter()
                        DDRec.g_37 = Trim(ogg1("CountryCode")) & TextFunc.Delimiter()
                        DDRec.g_38 = TdsGlobals.FormatFlag(Trim(ogg1("GrossingUp"))) & TextFunc.Delimiter()
                        ' The seven address parts are upper-cased and joined with one
                        ' space. Trimming after each join keeps empty parts from adding spaces:
                        ' "12 MAIN RD", "", "PUNE" gives "12 MAIN RD PUNE".
                        If CDbl(GetTDS_FYYear) > 2012 Then
                            StrAdd = ""
                            StrAdd = Trim(UCase(TextFunc.NullToStr(ogg1("Address1")))) & ""
                            StrAdd = Trim(StrAdd)
                            StrAdd = StrAdd & " " & Trim(UCase(TextFunc.NullToStr(ogg1("Address2"))))
                            StrAdd = Trim(StrAdd)
                            StrAdd = StrAdd & " " & Trim(UCase(TextFunc.NullToStr(ogg1("Address3"))))
                            StrAdd = Trim(StrAdd)
                            StrAdd = StrAdd & " " & Trim(UCase(TextFunc.NullToStr(ogg1("Address4"))))
                            StrAdd = Trim(StrAdd)
                            StrAdd = StrAdd & " " & Trim(UCase(TextFunc.NullToStr(ogg1("Address5"))))
                            StrAdd = Trim(StrAdd)
                            StrAdd = StrAdd & " " & Trim(UCase(TextFunc.NullToStr(ogg1("Address6"))))
                            StrAdd = Trim(StrAdd)
                            StrAdd = StrAdd & " " & Trim(UCase(TextFunc.NullToStr(ogg1("Address7"))))
                            StrAdd = Trim(StrAdd)
                            ' Contact and address fields are filled only when all three tests
                            ' hold. The year must be 2016 or later. The deposited amount must read
                            ' below 20. StrPan must be exactly one of the three listed values. In
                            ' that case fields 43 to 47 stay empty. Otherwise 39 to 42 are empty
                            ' and the section-specific amounts are written.
                            If CDbl(GetTDS_FYYear) >= 2016 And Val(ogg1("TotalTaxDeposited")) < 20 And (Trim(StrPan) = "PanStatus1" Or Trim(StrPan) = "PanStatus2" Or Trim(StrPan) = "PanStatus3") Then
                                DDRec.g_39 = Trim(UCase(TextFunc.NullToStr(ogg1("Email")))) & TextFunc.Delimiter()
                                DDRec.g_40 = Trim(UCase(TextFunc.NullToStr(ogg1("ContactNo")))) & TextFunc.Delimiter()
                                DDRec.g_41 = StrAdd & TextFunc.Delimiter()
                                DDRec.g_42 = Trim(UCase(TextFunc.NullToStr(ogg1("TaxIdNo")))) & TextFunc.Delimiter()
                                DDRec.g_43 = "" & TextFunc.Delimiter()
                                DDRec.g_44 = "" & TextFunc.Delimiter()
                                DDRec.g_45 = "" & TextFunc.Delimiter()
                                DDRec.g_46 = "" & TextFunc.Delimiter()
                                DDRec.g_47 = "" & TextFunc.Delimiter()
                            Else
                                DDRec.g_39 = "" & TextFunc.Delimiter()
                                DDRec.g_40 = "" & TextFunc.Delimiter()
                                DDRec.g_41 = "" & TextFunc.Delimiter()
                                DDRec.g_42 = "" & TextFunc.Delimiter()
                                ' Only a SectionA row carries OtherAmount1, in field 43; an empty
                                ' amount is written as "0.00". For other sections the field stays
                                ' empty.
                                If ogg1("SectionCode").Trim = "SectionA" Then
                                    If ogg1("OtherAmount1") <> "" Then
                                        DDRec.g_43 = FormatNumber(Trim(ogg1("OtherAmount1")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                                    Else
                                        DDRec.g_43 = "0.00" & TextFunc.Delimiter()
                                    End If
                                Else
                                    DDRec.g_43 = "" & TextFunc.Delimiter()
                                End If
                                ' A SectionB row carries two amounts, OtherAmount2 in field 44 and
                                ' OtherAmount3 in field 45, each defaulting to "0.00" when empty.
                                If ogg1("SectionCode").Trim = "SectionB" Then
                                    If ogg1("OtherAmount2") <> "" Then
                                        DDRec.g_44 = FormatNumber(Trim(ogg1("OtherAmount2")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                                    Else
                                        DDRec.g_44 = "0.00" & TextFunc.Delimiter()
                                    End If
                                Else
                                    DDRec.g_44 = "" & TextFunc.Delimiter()
                                End If
                                If ogg1("SectionCode").Trim = "SectionB" Then
                                    If ogg1("OtherAmount3") <> "" Then
                                        DDRec.g_45 = FormatNumber(Trim(ogg1("OtherAmount3")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                                    Else
                                        DDRec.g_45 = "0.00" & TextFunc.Delimiter()
                                    End If
                                Else
                                    DDRec.g_45 = "" & TextFunc.Delimiter()
                                End If
                                DDRec.g_46 = "" & TextFunc.Delimiter()
                                DDRec.g_47 = "" & TextFunc.Delimiter()
                            End If
                        End If
                    End If
                    ' Years before 2013 get fields 33 to 42 empty. The same section-specific
                    ' amount rules as above then apply. Fields 46 to 53 are empty.
                    If CDbl(GetTDS_FYYear) < 2013 Then
                        DDRec.g_33 = "" & TextFunc.Delimiter()
                        DDRec.g_34 = "" & TextFunc.Delimiter()
                        DDRec.g_35 = "" & TextFunc.Delimiter()
                        DDRec.g_36 = "" & TextFunc.Delimiter()
                        DDRec.g_37 = "" & TextFunc.Delimiter()
                        DDRec.g_38 = "" & TextFunc.Delimiter()
                        DDRec.g_39 = "" & TextFunc.Delimiter()
                        DDRec.g_40 = "" & TextFunc.Delimiter()
                        DDRec.g_41 = "" & TextFunc.Delimiter()
                        DDRec.g_42 = "" & TextFunc.Delimiter()
                        If ogg1("SectionCode").Trim = "SectionA" Then
                            If ogg1("OtherAmount1") <> "" Then
                                DDRec.g_43 = FormatNumber(Trim(ogg1("OtherAmount1")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                            Else
                                DDRec.g_43 = "0.00" & TextFunc.Delimiter()
                            End If
                        Else
                            DDRec.g_43 = "" & TextFunc.Delimiter()
                        End If
                        If ogg1("SectionCode").Trim = "SectionB" Then
                            If ogg1("OtherAmount2") <> "" Then
                                DDRec.g_44 = FormatNumber(Trim(ogg1("OtherAmount2")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                            Else
                                DDRec.g_44 = "0.00" & TextFunc.Delimiter()
                            End If
                        Else
                            DDRec.g_44 = "" & TextFunc.Delimiter()
                        End If
                        If ogg1("SectionCode").Trim = "SectionB" Then
                            If ogg1("OtherAmount3") <> "" Then
                                DDRec.g_45 = FormatNumber(Trim(ogg1("OtherAmount3")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                            Else
                                DDRec.g_45 = "0.00" & TextFunc.Delimiter()
                            End If
                        Else
                            DDRec.g_45 = "" & TextFunc.Delimiter()
                        End If
                        DDRec.g_46 = "" & TextFunc.Delimiter()
                        DDRec.g_47 = "" & TextFunc.Delimiter()
                        DDRec.g_48 = "" & TextFunc.Delimiter()
                        If CDbl(GetTDS_FYYear) >= 2023 Then
                            DDRec.g_49 = Trim(UCase(TextFunc.NullToStr(ogg1("RegimeCode")))) & TextFunc.Delimiter()
                        Else
                            DDRec.g_49 = "" & TextFunc.Delimiter()
                        End If
                        DDRec.g_50 = "" & TextFunc.Delimiter()
                        DDRec.g_51 = "" & TextFunc.Delimiter()
                        DDRec.g_52 = "" & TextFunc.Delimiter()
                        DDRec.g_53 = "" & TextFunc.Delimiter()
                    Else
                        DDRec.g_48 = "" & TextFunc.Delimiter()
                        If CDbl(GetTDS_FYYear) >= 2023 Then
                            DDRec.g_49 = Trim(UCase(TextFunc.NullToStr(ogg1("RegimeCode")))) & TextFunc.Delimiter()
                        Else
                            DDRec.g_49 = "" & TextFunc.Delimiter()
                        End If
                        DDRec.g_50 = "" & TextFunc.Delimiter()
                        DDRec.g_51 = "" & TextFunc.Delimiter()
                        DDRec.g_52 = "" & TextFunc.Delimiter()
                        DDRec.g_53 = "" & TextFunc.Delimiter()
                    End If

                    ' The 53 fields are joined in fixed order; their position in the line is what
                    ' identifies each value, so no field may be dropped or reordered.
                    DString = DDRec.g_01 & DDRec.g_02 & DDRec.g_03 & DDRec.g_04 & DDRec.g_05 & DDRec.g_06 & DDRec.g_07 & DDRec.g_08 & DDRec.g_09 & DDRec.g_10 & DDRec.g_11 & DDRec.g_12 & DDRec.g_13 & DDRec.g_14 & DDRec.g_15
                    DString = DString & DDRec.g_16 & DDRec.g_17 & DDRec.g_18 & DDRec.g_19 & DDRec.g_20 & DDRec.g_21 & DDRec.g_22 & DDRec.g_23 & DDRec.g_24 & DDRec.g_25 & DDRec.g_26 & DDRec.g_27 & DDRec.g_28 & DDRec.g_29 & DDRec.g_30
                    DString = DString & DDRec.g_31 & DDRec.g_32 & DDRec.g_33 & DDRec.g_34 & DDRec.g_35 & DDRec.g_36 & DDRec.g_37 & DDRec.g_38 & DDRec.g_39 & DDRec.g_40 & DDRec.g_41 & DDRec.g_42 & DDRec.g_43 & DDRec.g_44 & DDRec.g_45 & DDRec.g_46 & DDRec.g_47 & DDRec.g_48 & DDRec.g_49 & DDRec.g_50 & DDRec.g_51 & DDRec.g_52 & DDRec.g_53 & Environment.NewLine
                    StrBld.Append(DString)
                    ' Both counters advance only for rows that were written, so a skipped row
                    ' leaves no gap in the numbering.
                    TdsGlobals.SalesTaxDNo += 1
                    RcNo = RcNo + 1
                    ' DummyDeductCnt is a class member and is not reset here, so it accumulates
                    ' across calls.
                    DummyDeductCnt += 1
                End If

                ' IfNewDeductor is passed ByVal, so this assignment changes only the local copy
                ' and is not seen by the caller.
                If Val("" & ogg1("DeductorId")) = 0 And Val("" & ogg1("TotalTaxDeposited")) > 0 Then
                    IfNewDeductor = True
                End If

                ' This is the same end-of-data test as at the top. It also covers rows with tax
                ' deposited, which skipped the first branch.
                If ogg1("SectionCode").Trim = "" And ogg1("DeducteeName").Trim = "" Then
                    Exit For
                End If

                If Val("" & ogg1("TotalTaxDeposited")) > 0 Then
                    ' A row with tax deposited but no section code also ends the loop, not just
                    ' that row.
                    If Trim(ogg1("SectionCode")) = "" Then
                        Exit For
                    End If
                    ' Rows with tax deposited that belong to another deductor are skipped without
                    ' a line, and the loop moves on.
                    If Val("" & ogg1("DeductorId")) = DMId Then
                        ' This branch writes the class-level g_ fields, not DDRec. Fields 1 to 32
                        ' use the same formats as the first branch. It stops at field 42.
                        g_01 = CStr(TdsGlobals.SalesTaxDNo) & TextFunc.Delimiter()
                        g_02 = "DD" & TextFunc.Delimiter()
                        g_03 = MastId & TextFunc.Delimiter()
                        g_04 = LastDeductorCode & TextFunc.Delimiter()
                        g_05 = CStr(RcNo) & TextFunc.Delimiter()
                        g_06 = "34B3" & TextFunc.Delimiter()
                        g_07 = "" & TextFunc.Delimiter()
                        g_08 = Trim(ogg1("DeductorTANNo")) & TextFunc.Delimiter()
                        g_09 = "" & TextFunc.Delimiter()
                        g_10 = Trim(ogg1("DeducteePAN")) & TextFunc.Delimiter()
                        g_11 = "" & TextFunc.Delimiter()
                        g_12 = Utility.GeneralFunc.RemoveUnderScore(Trim(ogg1("DeductorBranchStCode")), 10) & TextFunc.Delimiter()
                        ' Splitting on single spaces and rejoining with one space gives back the
                        ' trimmed, cleaned name: a run of spaces yields empty parts, which rejoin
                        ' to the same run, so "RAM  LAL" stays "RAM  LAL".
                        ArrName = Split(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(Trim(ogg1("DeducteeName")), vbCr, ""), vbLf, ""), vbTab, ""), " ", -1, CompareMethod.Text)
                        StrName = ""
                        For LoopCnt = 0 To UBound(ArrName)
                            StrName = StrName & Space(1) & ArrName(LoopCnt)
                        Next
                        StrName = Trim(StrName)
                        g_13 = GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(Trim(StrName), vbCr, ""), vbLf, ""), vbTab, "") & TextFunc.Delimiter()
                        g_14 = FormatNumber(Trim(ogg1("TotalAmountPaid")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                        g_15 = FormatNumber(Trim(ogg1("TotalTaxDeducted")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                        g_16 = FormatNumber(Trim(ogg1("SurchargeDeducted")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                        g_17 = FormatNumber(Trim(ogg1("CessDeducted")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                        g_18 = "" & TextFunc.Delimiter()
                        g_19 = FormatNumber(Trim(ogg1("TDSDepositedOnCallDeduction")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                        g_20 = "" & TextFunc.Delimiter()
                        g_21 = "" & TextFunc.Delimiter()
                        g_22 = FormatNumber(Trim(ogg1("TotalInterest")), 2, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                        g_23 = GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(CDate(ogg1("DateOfDeduction")).ToString("dd/MM/yyyy"), "/", ""), "-", ""), ".", "") & TextFunc.Delimiter()
                        g_24 = GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(CDate(ogg1("DateOfDeposit")).ToString("dd/MM/yyyy"), "/", ""), "-", ""), ".", "") & TextFunc.Delimiter()
                        g_25 = "" & TextFunc.Delimiter()
                        g_26 = FormatNumber(Trim(ogg1("TotalTaxDeposited")), 4, TriState.True, TriState.False, TriState.False) & TextFunc.Delimiter()
                        g_27 = "" & TextFunc.Delimiter()
                        ' The year rule for this field matches the first branch. The challan
                        ' number is written only before 2013.
                        If CDbl(GetTDS_FYYear) > 2012 Then
                            g_28 = "" & TextFunc.Delimiter()
                        Else
                            g_28 = Trim(ogg1("IncomeTaxChallanNumber")) & TextFunc.Delimiter()
                        End If
                        g_29 = "" & TextFunc.Delimiter()
                        g_30 = Trim(ogg1("DeducteeCheque")) & TextFunc.Delimiter()
                        g_31 = "" & TextFunc.Delimiter()
                        g_32 = "" & TextFunc.Delimiter()
                        g_33 = ""
                        ' Before 2013 fields 33 to 38 are empty. Later years get the section code
                        ' through getSectionCodeFY2013 and CertificateNo, with 35 to 38 left
                        ' empty. This differs from the first branch, which fills them.
                        If CDbl(GetTDS_FYYear) < 2013 Then
                            g_33 = "" & TextFunc.Delimiter()
                            g_34 = "" & TextFunc.Delimiter()
                            g_35 = "" & TextFunc.Delimiter()
                            g_36 = "" & TextFunc.Delimiter()
                            g_37 = "" & TextFunc.Delimiter()
                            g_38 = "" & TextFunc.Delimiter()
                        Else
                            g_33 = Trim(getSectionCodeFY2013(ogg1("SectionCode"))) & TextFunc.Delimiter()
                            g_34 = Trim(ogg1("CertificateNo")) & TextFunc.Delimiter()
                            g_35 = "" & TextFunc.Delimiter()
                            g_36 = "" & TextFunc.Delimiter()
                            g_37 = "" & TextFunc.Delimiter()
                            g_38 = "" & TextFunc.Delimiter()
                        End If
                        g_39 = "" & TextFunc.Delimiter()
                        g_40 = "" & TextFunc.Delimiter()
                        g_41 = "" & TextFunc.Delimiter()
                        g_42 = "" & TextFunc.Delimiter()

                        ' CR, LF and tab are removed from the whole joined line, so no field value
                        ' can break the one-line-per-record layout.
                        StrBld.Append(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(GeneralFunc.ReplaceStr(g_01 & g_02 & g_03 & g_04 & g_05 & g_06 & g_07 & g_08 & g_09 & g_10 & g_11 & g_12 & g_13 & g_14 & g_15 & g_16 & g_17 & g_18 & g_19 & g_20 & g_21 & g_22 & g_23 & g_24 & g_25 & g_26 & g_27 & g_28 & g_29 & g_30 & g_31 & g_32 & g_33 & g_34 & g_35 & g_36 & g_37 & g_38 & g_39 & g_40 & g_41 & g_42, vbCr, ""), vbLf, ""), vbTab, "") & Environment.NewLine)
                        TdsGlobals.SalesTaxDNo += 1
                        RcNo = RcNo + 1
                        ' LastRcNo is set after the increment, so it holds the next free number:
                        ' after records 1 and 2 it is 3. Only this branch updates it.
                        LastRcNo = RcNo
                    End If
                End If

            Next

            ' All appended lines are returned as one string; no trailing delimiter follows the
            ' final field other than each field's own.
            GetScreenDetailsVat_PerDummyWithAddresNewTest = StrBld.ToString
        Catch ex As Exception
            ' The message is shown and the function returns Nothing, so lines already built are
            ' lost. Counters and flags already changed keep their new values.
            MsgBox(ex.Message.ToString)
        End Try

    End Function

End Class
End Namespace
