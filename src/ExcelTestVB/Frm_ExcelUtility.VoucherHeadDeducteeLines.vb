' Turns the rows of objData_Temp that belong to one voucher-head row into separator-delimited
' deductee lines and writes them to swOutFile. c1TimePad filters and orders those rows. For each
' row it fills either the udtDeductee structure or a set of class-level field strings, and it
' joins the field strings in a fixed order into one output line. The layout depends on gFinYear,
' with separate paths for years up to 2012, after 2012, and from 2023. Numbering and totals live
' in shared fields (gnDeducteeNo, nLastSrNo, gnTotalLineCnt, lTotalFound), and swOutFile must be
' open before the call because lines are written to it during and after the loop.
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "1TimePad"
    ''' <summary>
    ''' The lines reach the file through swOutFile.Write, and the return value is whatever is left
    ''' in sb after the final flush. nSno seeds the running line number, iC_Type and iC_Fvou are
    ''' copied into each output line, and bTotalMatch and bjustOne are passed on to cTotalLine. If
    ''' any step throws, the exception is logged and shown in a message box, and sResult is returned
    ''' unassigned, so the caller gets Nothing.
    ''' </summary>
    Private Function c1TimePad(ByVal ic_row As Integer, ByVal iC_Type As String, ByVal nSno As Integer, Optional ByVal iC_Fvou As String = "", Optional ByVal bTotalMatch As Boolean = False, Optional ByVal bjustOne As Boolean = False) As String
        Dim sResult As String
        Dim nFvou As Integer
        Dim dDeducteeSrNo As Double
        Dim bFirstDone As Boolean
        Dim sPanNo, sName, sPan As String
        Dim sb As System.Text.StringBuilder
        Dim nWriteCount As Double
        Dim aRows2 As IEnumerable(Of DataRow)
        Dim dAmt As Double
        Dim bjustOneChk As IEnumerable(Of DataRow)
        Dim aRows As DataRow
        Try
            ' Removing the prompt text means a voucher box that still shows its hint is treated as
            ' empty. The cleaned text is what later goes into the voucher field of every line.
            iC_Fvou = Replace(iC_Fvou, "Enter 'All' or Expenses Voucher head Number.", "")
            ' Val reads leading digits and yields 0 for empty or non-numeric text, so "12" gives
            ' 12 and "All" gives 0.
            nFvou = CInt(Val(iC_Fvou))
            sPanNo = ""
            sb = New System.Text.StringBuilder
            ' The serial restarts at 1 on every call, while gnDeducteeNo continues from nSno. With
            ' nSno = 10, the first line written carries line number 11 and serial 1, and the
            ' second carries 12 and 2.
            dDeducteeSrNo = 1
            ' nCountrecord is reset per call and only counts rows handled by the udtDeductee
            ' branch below.
            nCountrecord = 0
            gnDeducteeNo = nSno + 1
            Dim FileSysObj As New Scripting.FileSystemObject
            Dim rDataRange As DevExpress.Spreadsheet.Range = ActivWorkSheet.GetDataRange()

            ' Only rows whose tFilePath value is numerically equal to ic_row are taken. They are
            ' ordered by the numeric value of FromNRowNo, so "10" sorts after "9" rather than
            ' before it as text would.
            aRows2 = From aRow In objData_Temp
                     Where Val(aRow("tFilePath")) = ic_row
                     Order By CInt(Val(aRow("FromNRowNo")))
                     Select aRow

            ' dAmt is the sum of fr_nrate over objData_Rates, with a null result read as 0.
            ' Together with the year and lTotalFound conditions, it decides whether this call also
            ' produces the total line. For example, a sum of 3 means only the call with ic_row = 3
            ' counts total lines and appends one.
            dAmt = Val(NullCheckString(objData_Rates.Compute("Sum(fr_nrate)", "")))

            ' Rows with both FromNRowNo and FromNColNo equal to 0 are the candidates for raising
            ' lTotalFound before any detail row is read.
            bjustOneChk = From r In objData_Temp
                          Where Val(r("FromNRowNo")) = 0 And Val(r("FromNColNo")) = 0
                          Select r

            ' The loop stops at the first candidate that passes the inner check, since one match
            ' is enough to set the flag. This method only ever sets lTotalFound to True, so a True
            ' left from an earlier call stays in effect.
            For Each aRows In bjustOneChk
                If Val(aRows("")) = 0 And Val(aRows("")) = 0 Then
                    lTotalFound = True
                    Exit For
                End If
            Next

            Dim nCD As Integer = aRows2.Count

            ' Each row goes through two independent tests. A non-positive value routes it to
            ' udtDeductee, and a positive value equal to ic_row produces an output line. The Exit
            ' For checks in between can stop the whole scan.
            For Each dr As DataRow In aRows2
                Dim sDt As String

                ' With bjustOne True, bFirstDone starts False and is only set inside this block,
                ' so the block does not run during such a call. With bjustOne False, every row
                ' with a non-positive value enters it.
                If Val("" & dr("")) <= 0 AndAlso (Not bjustOne Or bFirstDone) Then
                    ' A blank cell here ends the scan for all remaining rows, not just this one.
                    If dr("").Trim = "" Then Exit For
                    lTotalFound = True
                    bFirstDone = True
                    ' These values stay in the shared udtDeductee structure and are counted in
                    ' nCountrecord. This method does not append them to sb, so each qualifying row
                    ' overwrites what the previous one stored.
                    With udtDeductee
                        .sLineNo = gnDeducteeNo & FieldSep()
                        .sRecordType = "" & FieldSep()
                        .sType = iC_Type
                        .sVoucher = iC_Fvou & FieldSep()
                        .sDeducteeSrNo = dDeducteeSrNo & FieldSep()
                        .sMode = "" & FieldSep()
                        .sBlank1 = FieldSep() & ""
                        .sDeducteeCode = Val(dr("")) & FieldSep()
                        .sBlank2 = FieldSep() & ""
                        .sPan = Trim(dr("")) & FieldSep()
                        .sBlank3 = FieldSep() & ""
                        .sRefNo = AddLeadZero(Trim(dr("")), 10) & FieldSep()
                        sPanNo = ""
                        sPanNo = ObjToString(dr(""))
                        sName = ""
                        sName = RemoveSpecialChars(Trim(dr("")))
                        .sPartyName = ReplaceString(ReplaceString(ReplaceString(Trim(sName), "", ""), "", ""), "", "") & FieldSep()
                        ' FormatNumber with two decimals, a leading digit, no parentheses and no
                        ' grouping turns "1234.5" into "1234.50" and ".5" into "0.50", with no
                        ' thousands separators.
                        .sTdsAmt = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        .sSurcharge = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        .sCess = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        .sTotalTax = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        .sBlank4 = FieldSep() & ""
                        .sTaxDeposited = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        .sBlank5 = FieldSep() & ""
                        ' An empty cell leaves the field empty but still followed by its
                        ' separator, so the number of columns in the line does not change.
                        If Trim(dr("")) = "" Then
                            .sTotalTaxDeposited = "" & FieldSep()
                        Else
                            .sTotalTaxDeposited = FormatNumber(Val(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        End If
                        .sAmountPaid = FormatNumber(Val(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        ' CDate throws on a cell that is not a date. Control then drops to the
                        ' Catch, and the remaining rows of this call are abandoned.
                        .sPaymentDate = ReplaceString(ReplaceString(ReplaceString(CDate(dr("")).ToString(""), "", ""), "", ""), "", "") & FieldSep()
                        If dr("").ToString <> "" Then
                            .sDeductionDate = ReplaceString(ReplaceString(ReplaceString(CDate(dr("")).ToString(""), "", ""), "", ""), "", "") & FieldSep()
                        Else
                            ' A missing deduction date yields only a separator, which keeps every
                            ' later field in its position.
                            .sDeductionDate = FieldSep() & ""
                        End If
                        .sBlank6 = FieldSep() & ""
                        ' The rate keeps four decimals, so "2" becomes "2.0000".
                        .sRate = FormatNumber(Trim(dr("")), 4, TriState.True, TriState.False, TriState.False) & FieldSep()
                        .sGrossingUp = FieldSep() & ""
                        ' For years after 2012 the book-entry field is an empty slot; only earlier
                        ' years copy the cell.
                        If CDbl(gFinYear) > 2012 Then
                            .sBookEntry = FieldSep() & ""
                        Else
                            .sBookEntry = Trim(dr("")) & FieldSep()
                        End If
                        .sBlank7 = FieldSep() & ""
                        .sRemark = Trim(dr("").ToUpper) & FieldSep()
                        .sFlag1 = FieldSep() & ""
                        .sFlag2 = FieldSep() & ""
                        sSection = ""
                        .sSectionCode = Trim(dr("")) & ""
                        .sSectionCode2 = Trim(dr("")) & ""
                        ' Years above 2012 fill the section, certificate and treaty fields from
                        ' the row. Years below 2013 are handled by the block further down, which
                        ' leaves all of these as empty slots.
                        If CDbl(gFinYear) > 2012 Then
                            .sSection = Trim(dr("").ToUpper) & FieldSep()
                            .sCertNo = Trim(dr("")) & FieldSep()
                            If Trim(dr("")).ToUpper = "" Or Trim(dr("")).ToUpper = "" Then
                                If Trim(dr("")).ToUpper = "" Then
                                    .sTreatyFlag = "" & FieldSep()
                                Else
                                    .sTreatyFlag = "" & FieldSep()
                                End If
                            Else
                                .sTreatyFlag = FieldSep() & ""
                            End If
                            ' The certificate serial and date are filled only when the tested cell
                            ' matches; otherwise both become empty slots.
                            If Trim(dr("")).ToUpper = "" Then
                                .sCertSrNo = PreAddZero(Trim(dr("")), 5) & FieldSep()
                                sDt = CDate(dr("")).ToString("")
                                .sCertDate = Replace(Replace(Replace(sDt, "", ""), "", ""), "", "") & FieldSep()
                            Else
                                .sCertSrNo = FieldSep() & ""
                                .sCertDate = FieldSep() & ""
                            End If
                            .sBlank8 = FieldSep() & ""
                            .sBlank9 = FieldSep() & ""
                            .sBlank10 = FieldSep() & ""
                            .sBlank11 = FieldSep() & ""
                            .sBlank12 = FieldSep() & ""
                            .sBlank13 = FieldSep() & ""
                            .sSectionCode = FieldSep() & ""
                            .sBlank14 = FieldSep() & ""
                            .sBlank15 = FieldSep() & ""
                            .sBlank16 = FieldSep() & ""
                            .sBlank17 = FieldSep() & ""
                            ' Only from 2023 does the extra field carry an upper-cased value from
                            ' the row; earlier years write just its separator.
                            If CDbl(gFinYear) >= 2023 Then
                                .sNewField = Trim(UCase(ObjToString(dr("")))) & FieldSep()
                            Else
                                .sNewField = FieldSep() & ""
                            End If
                            .sBlank18 = FieldSep() & ""
                            .sBlank19 = FieldSep() & ""
                            .sBlank20 = FieldSep() & ""
                            .sBlank21 = FieldSep() & ""
                        End If
                        If CDbl(gFinYear) < 2013 Then
                            .sSection = FieldSep() & ""
                            .sCertNo = FieldSep() & ""
                            .sTreatyFlag = FieldSep() & ""
                            .sCertSrNo = FieldSep() & ""
                            .sCertDate = FieldSep() & ""
                            .sBlank8 = FieldSep() & ""
                            .sBlank9 = FieldSep() & ""
                            .sBlank10 = FieldSep() & ""
                            .sBlank11 = FieldSep() & ""
                            .sBlank12 = FieldSep() & ""
                            .sBlank13 = FieldSep() & ""
                            .sSectionCode = FieldSep() & ""
                            .sBlank14 = FieldSep() & ""
                            .sBlank15 = FieldSep() & ""
                            .sBlank16 = FieldSep() & ""
                            .sBlank17 = FieldSep() & ""
                            If CDbl(gFinYear) >= 2023 Then
                                .sNewField = Trim(UCase(ObjToString(dr("")))) & FieldSep()
                            Else
                                .sNewField = FieldSep() & ""
                            End If
                            .sBlank18 = FieldSep() & ""
                            .sBlank19 = FieldSep() & ""
                            .sBlank20 = FieldSep() & ""
                            .sBlank21 = FieldSep() & ""
                        End If
                        ' nCountrecord grows only here, so it counts rows stored in udtDeductee,
                        ' not lines written to the file.
                        nCountrecord += 1
                    End With
                End If

                ' This method only ever raises bTotalMatch, never clears it, so one matching row
                ' anywhere in the scan sends True to cTotalLine.
                If Val("" & dr("")) = 0 And Val("" & dr("")) > 0 Then
                    bTotalMatch = True
                End If

                ' Two blank cells together stop the scan, so any rows after them are not read.
                If dr("").Trim = "" And dr("").Trim = "" Then Exit For

                ' A positive value marks a detail row. The line is produced only when the value
                ' checked next also equals ic_row, and a blank cell in between stops the scan.
                If Val("" & dr("")) > 0 Then
                    If Trim(dr("")) = "" Then Exit For
                    If Val("" & dr("")) = ic_row Then
                        ' These are class-level fields, so each one must be assigned on every
                        ' pass, or it would carry the previous row's text into this line. Each
                        ' field contains exactly one separator: value fields put it after the
                        ' value, and blank fields are the separator alone. Two adjacent blanks
                        ' therefore produce two consecutive separators, and the column positions
                        ' stay fixed.
                        sLineNo = gnDeducteeNo & FieldSep()
                        sRecordType = "" & FieldSep()
                        sType = iC_Type & FieldSep()
                        sVoucher = iC_Fvou & FieldSep()
                        sDeducteeSrNo = dDeducteeSrNo & FieldSep()
                        sMode = "" & FieldSep()
                        sBlank1 = FieldSep() & ""
                        sDeducteeCode = Val(dr("")) & FieldSep()
                        sBlank2 = FieldSep() & ""
                        sPan = Trim(dr("")) & FieldSep()
                        sBlank3 = FieldSep() & ""
                        sRefNo = PreAddZero(Trim(dr("")), 10) & FieldSep()
                        sPanNo = ""
                        sPanNo = ObjToString(dr(""))
                        sName = ""
                        ' Once gnDeducteeNo reaches 26, each of these checkpoints writes a log
                        ' entry carrying the current number. Lines numbered below 26 log nothing.
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        sName = RemoveSpecialChars(Trim(dr("")))
                        sPartyName = Replace(Replace(Replace(sName, "", ""), "", ""), "", "") & FieldSep()
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        sTdsAmt = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        sSurcharge = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        sCess = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        sTotalTax = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        sBlank4 = FieldSep() & ""
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        sTaxDeposited = FormatNumber(Trim(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        sBlank5 = FieldSep() & ""
                        ' Unlike the udtDeductee branch, an empty total-deposited cell gets no
                        ' special case here. Val turns it into 0, so it prints as "0.00".
                        sTotalTaxDeposited = FormatNumber(Val(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        sAmountPaid = FormatNumber(Val(dr("")), 2, TriState.True, TriState.False, TriState.False) & FieldSep()
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        sPaymentDate = ReplaceString(ReplaceString(ReplaceString(CDate(dr("")).ToString(""), "", ""), "", ""), "", "") & FieldSep()
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        If dr("").ToString <> "" Then
                            sDt = CDate(dr("")).ToString("")
                            sDeductionDate = Replace(Replace(Replace(sDt, "", ""), "", ""), "", "") & FieldSep()
                        Else
                            sDeductionDate = FieldSep() & ""
                        End If
                        sBlank6 = FieldSep() & ""
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        sRate = FormatNumber(Trim(dr("")), 4, TriState.True, TriState.False, TriState.False) & FieldSep()
                        ' The grossing-up field copies the cell as text here, whereas the
                        ' udtDeductee branch always leaves it empty.
                        sGrossingUp = ObjToString(dr("")) & FieldSep()
                        If CDbl(gFinYear) > 2012 Then
                            sBookEntry = FieldSep() & ""
                        Else
                            sBookEntry = Trim(dr("")) & FieldSep()
                        End If
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        sBlank7 = FieldSep() & ""
                        sRemark = Trim(dr("").ToUpper) & FieldSep()
                        ' From 2017, the two flag fields depend on the row only when sPanNo
                        ' matches one of the tested values. In every other case, and in every year
                        ' before 2017, both flags are written as empty slots.
                        If CDbl(gFinYear) >= 2017 Then
                            If Trim(sPanNo) = "" Or Trim(sPanNo) = "" Or Trim(sPanNo) = "" Then
                                If Trim(dr("")).ToUpper = "" Or Trim(dr("")).ToUpper = "" Then
                                    sFlag1 = "" & FieldSep()
                                ElseIf Trim(dr("")).ToUpper = "" Or Trim(dr("")).ToUpper = "" Then
                                    sFlag1 = "" & FieldSep()
                                Else
                                    sFlag1 = FieldSep() & ""
                                End If
                                If Trim(dr("")).ToUpper = "" Or Trim(dr("")).ToUpper = "" Then
                                    sFlag2 = "" & FieldSep()
                                ElseIf Trim(dr("")).ToUpper = "" Or Trim(dr("")).ToUpper = "" Then
                                    sFlag2 = "" & FieldSep()
                                Else
                                    sFlag2 = FieldSep() & ""
                                End If
                            Else
                                sFlag1 = FieldSep() & ""
                                sFlag2 = FieldSep() & ""
                            End If
                        Else
                            sFlag1 = FieldSep() & ""
                            sFlag2 = FieldSep() & ""
                        End If
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        sSection = ""
                        ' Before 2013 the section, certificate and treaty fields are all empty
                        ' slots. The same set of fields is still assigned, so the line keeps the
                        ' same number of separators as in later years.
                        If CDbl(gFinYear) < 2013 Then
                            sSection = FieldSep() & ""
                            sCertNo = FieldSep() & ""
                            sTreatyFlag = FieldSep() & ""
                            sCertSrNo = FieldSep() & ""
                            sCertDate = FieldSep() & ""
                            sBlank8 = FieldSep() & ""
                            sBlank9 = FieldSep() & ""
                            sBlank10 = FieldSep() & ""
                            sBlank11 = FieldSep() & ""
                            sBlank12 = FieldSep() & ""
                            sBlank13 = FieldSep() & ""
                            sSectionCode = FieldSep() & ""
                            sBlank14 = FieldSep() & ""
                            sBlank15 = FieldSep() & ""
                            sBlank16 = FieldSep() & ""
                            sBlank17 = FieldSep() & ""
                            If CDbl(gFinYear) >= 2023 Then
                                sNewField = Trim(UCase(ObjToString(dr("")))) & FieldSep()
                            Else
                                sNewField = FieldSep() & ""
                            End If
                            sBlank18 = FieldSep() & ""
                            sBlank19 = FieldSep() & ""
                            sBlank20 = FieldSep() & ""
                            sBlank21 = FieldSep() & ""
                        Else
                            sSection = Trim(dr("").ToUpper) & FieldSep()
                            sCertNo = Trim(dr("")) & FieldSep()
                            ' The treaty flag takes one of two values only when the first tested
                            ' cell matches; otherwise it is an empty slot.
                            If Trim(dr("")).ToUpper = "" Or Trim(dr("")).ToUpper = "" Then
                                If Trim(dr("")).ToUpper = "" Or Trim(dr("")).ToUpper = "" Then
                                    sTreatyFlag = "" & FieldSep()
                                Else
                                    sTreatyFlag = "" & FieldSep()
                                End If
                            Else
                                sTreatyFlag = FieldSep() & ""
                            End If
                            If gnDeducteeNo >= 26 Then
                                WriteErrorLog("", "" & gnDeducteeNo, "")
                            End If
                            If Trim(dr("")).ToUpper = "" Or Trim(dr("")).ToUpper = "" Then
                                sCertSrNo = PreAddZero(Trim(dr("")), 5) & FieldSep()
                                ' The certificate date is split into day, month and year, joined
                                ' with a literal, and parsed again by CDate before formatting.
                                ' That parse follows the current culture's date rules, and a cell
                                ' that is not a date throws into the Catch.
                                Dim oDay As Object = DateAndTime.Day(CDate(dr("").ToString))
                                Dim oMonth As Object = Month(CDate(dr("").ToString))
                                Dim oYear As Object = Year(CDate(dr("").ToString))
                                sDt = CDate(oDay & "" & oMonth & "" & oYear).ToString("")
                                sCertDate = Replace(Replace(Replace(sDt, "", ""), "", ""), "", "") & FieldSep()
                            Else
                                sCertSrNo = FieldSep() & ""
                                sCertDate = FieldSep() & ""
                            End If
                            sBlank8 = FieldSep() & ""
                            sBlank9 = FieldSep() & ""
                            sBlank10 = FieldSep() & ""
                            sBlank11 = FieldSep() & ""
                            sBlank12 = FieldSep() & ""
                            sBlank13 = FieldSep() & ""
                            sSectionCode = FieldSep() & ""
                            sBlank14 = FieldSep() & ""
                            sBlank15 = FieldSep() & ""
                            sBlank16 = FieldSep() & ""
                            sBlank17 = FieldSep() & ""
                            If CDbl(gFinYear) >= 2023 Then
                                sNewField = Trim(UCase(ObjToString(dr("")))) & FieldSep()
                            Else
                                sNewField = FieldSep() & ""
                            End If
                            sBlank18 = FieldSep() & ""
                            sBlank19 = FieldSep() & ""
                            sBlank20 = FieldSep() & ""
                            sBlank21 = FieldSep() & ""
                            If gnDeducteeNo >= 26 Then
                                WriteErrorLog("", "" & gnDeducteeNo, "")
                            End If
                        End If

                        ' The field strings are joined in this fixed order, which defines the
                        ' column layout of the output line. Inserting, removing or reordering a
                        ' term shifts every later column. The whole line then passes through three
                        ' replacements before a newline ends it.
                        sb.Append(ReplaceString(ReplaceString(ReplaceString(sLineNo & sRecordType & sType & sVoucher & sDeducteeSrNo & sMode & sBlank1 & sDeducteeCode & sBlank2 & sPan & sBlank3 & sRefNo & sPartyName & sTdsAmt & sSurcharge & sCess & sTotalTax & sBlank4 & sTaxDeposited & sBlank5 & sTotalTaxDeposited & sAmountPaid & sPaymentDate & sDeductionDate & sBlank6 & sRate & sGrossingUp & sBookEntry & sBlank7 & sRemark & sFlag1 & sFlag2 & sSection & sCertNo & sTreatyFlag & sCertSrNo & sCertDate & sBlank8 & sBlank9 & sBlank10 & sBlank11 & sBlank12 & sBlank13 & sSectionCode & sBlank14 & sBlank15 & sBlank16 & sBlank17 & sNewField & sBlank18 & sBlank19 & sBlank20 & sBlank21, "", ""), "", ""), "", "") & Environment.NewLine)

                        ' gnTotalLineCnt counts only lines written in the call whose ic_row equals
                        ' dAmt, and only for years after 2012. It is shared and is not reset in
                        ' this method.
                        If CDbl(gFinYear) > 2012 And ic_row = dAmt Then
                            gnTotalLineCnt += 1
                        End If
                        If gnDeducteeNo >= 26 Then
                            WriteErrorLog("", "" & gnDeducteeNo, "")
                        End If
                        ' The counters advance only after a line is appended, so nLastSrNo is the
                        ' next serial, not the last one used. For example, after 3 lines
                        ' dDeducteeSrNo and nLastSrNo are both 4.
                        gnDeducteeNo += 1
                        dDeducteeSrNo += 1
                        nLastSrNo = dDeducteeSrNo
                        ' The buffer is written to swOutFile and emptied in blocks, which bounds
                        ' the memory held by sb. The check runs before the increment, so the first
                        ' flush happens right after the 50001st line is appended, and each later
                        ' flush follows 50000 more lines.
                        If nWriteCount = 50000 Then
                            nWriteCount = 0
                            swOutFile.Write(sb)
                            sb.Clear()
                        End If
                        nWriteCount += 1
                    End If
                End If
            Next

            ' The total line is added only when lTotalFound is set, the year is after 2012, and
            ' ic_row equals dAmt.
            If lTotalFound And CDbl(gFinYear) > 2012 And ic_row = dAmt Then
                ' If no lines were counted toward the total, the serial passed on to cTotalLine is
                ' reset to 1.
                If gnTotalLineCnt = 0 Then
                    nLastSrNo = 1
                End If
                ' Pending detail lines are flushed first, so the total line from cTotalLine
                ' follows all of them in the file.
                If nWriteCount < 50000 Then
                    nWriteCount = 0
                    swOutFile.Write(sb)
                    sb.Clear()
                End If
                ' cTotalLine receives nLastSrNo, the next gnDeducteeNo and the flags gathered
                ' above. Its text stays in sb until the flush below.
                sb.Append(cTotalLine(nLastSrNo, 11111, iC_Type, iC_Fvou, gnDeducteeNo, bTotalMatch, bjustOne))
            End If

            ' The final flush writes whatever is still buffered, including any total line, and
            ' leaves sb empty when it runs.
            If nWriteCount < 50000 Then
                If sb.Length > 0 Then
                    swOutFile.Write(sb)
                    sb.Clear()
                End If
            End If

            ' sResult reads sb after the final flush, so it holds only text that was not written
            ' to swOutFile.
            sResult = sb.ToString
        Catch ex As Exception
            ' The log is started before the entry is written. The message carries gnDeducteeNo,
            ' the line number being built when the exception occurred.
            WriteErrorLog_Start()
            WriteErrorLog(ex, Me.Name, "Error with sub:" & gnDeducteeNo)
            MsgBox(ex.Message.ToString)
        End Try
        Return sResult
    End Function

#End Region
End Class

End Namespace
