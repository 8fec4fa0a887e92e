' Builds a delimited text export, one line per record, from two sources read in step with each
' other. The first source is the rows of the INDT table whose column 2 value is zero or less; the
' second is the active DevExpress spreadsheet. For each filtered table row, the method fills the
' TCSRec fields and appends a 53-field line. It then checks the sheet row at the same position
' and, when that row qualifies for RevisionNo, appends a shorter 42-field line built from
' form-level fields. Both kinds of line share the SrNo and CountEntry counters, so their numbering
' runs on across them, and CurrentFY decides which optional fields carry data.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.Commands
Imports DevExpress.Utils.CommonDialogs.Internal
Imports DevExpress.XtraSpreadsheet
Imports ExcelTestVB.Frm_ExcelUtility
Imports unvell.ReoGrid.DataFormat

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the whole export as one string, with a line break after every line. StartSrNo seeds
    ''' the batch numbers, and SheetCode and strAY fill the third and fourth fields of every line.
    ''' RevisionNo selects which sheet rows yield the shorter line. The record fields and counters
    ''' this method fills live on the form, not in this method.
    ''' </summary>
    Private Function Fn_CreateALLTextFile_FY2020(RevisionNo As Integer, SheetCode As String, StartSrNo As Integer, Optional strAY As String = "", Optional HasChallan As Boolean = False, Optional FYS As Boolean = False) As String
        Dim arrWords As Object
        Dim strHead As String
        ' k indexes the words split from the sheet's head text in the second branch.
        Dim k As Double
        Try
            Dim TextLine = ""
            Dim sb As New Text.StringBuilder
            ' CountEntry is the 1-based entry number written as the fifth field. SrNo, set next,
            ' stays equal to StartSrNo plus CountEntry. For example, StartSrNo 2 gives batch 3
            ' with entry 1 on the first line.
            Dim CountEntry As Double = 1
            ' RowNo starts at 0 and advances once per filtered DataRow. The sheet row read in each
            ' pass is therefore the position in the filtered sequence, not the DataRow's own index
            ' in INDT.
            Dim RowNo As Integer
            SrNo = StartSrNo + 1
            Dim fs As New Scripting.FileSystemObject
            Dim LastRowCount = ActiveSheet.GetDataRange.BottomRowIndex - 1
            ' Only rows whose column 2 parses to zero or less are visited. Prefixing an empty
            ' string makes a DBNull read as empty text, which Val turns into 0, so rows with
            ' nothing in column 2 are included.
            For Each dr As DataRow In INDT.AsEnumerable().Where(Function(r) Val("" & r(2)) <= 0).Select(Function(r) r)
                If Val("" & dr.Item(2)) <= 0 Then
                    ' Ends the export at the first sheet row whose columns 0 and 4 are both blank,
                    ' before that pass writes either line.
                    If ActiveSheet.Cells(RowNo, 0).DisplayText.Trim = "" And ActiveSheet.Cells(RowNo, 4).DisplayText.Trim = "" Then Exit For
                    ' HasRows is a form-level flag recording that at least one table line was
                    ' produced.
                    HasRows = True

                    ' Every field is stored with GetDelimiter() appended, so joining the fields
                    ' later needs no separators. Empty fields still add a delimiter, which keeps
                    ' later fields in their positions.
                    TCSRec.cBatch = SrNo & GetDelimiter()
                    TCSRec.cRecordHeader = "BH" & GetDelimiter()
                    TCSRec.cFileName = SheetCode & GetDelimiter()
                    TCSRec.cCollectorAIN = strAY & GetDelimiter()
                    TCSRec.strRow = CountEntry & GetDelimiter()

                    TCSRec.cCollectionTotal = "CT" & GetDelimiter()
                    TCSRec.strBlank = "" & GetDelimiter()
                    TCSRec.strAllIn = Trim(dr.Item(3)) & GetDelimiter()
                    TCSRec.strMID = "" & GetDelimiter()
                    TCSRec.strPName = Trim(dr.Item(19)) & GetDelimiter()
                    TCSRec.strAIN = "" & GetDelimiter()
                    TCSRec.strPan = PreAddZero(Trim(dr.Item(5)), 10) & GetDelimiter()

                    Dim strYear As String = ToStringValue(dr.Item(19))

                    '********************************
                    strHead = ""
                    ' HeadCode is read by column name, unlike most fields here, which are read by
                    ' position.
                    strHead = Set_HOA_BOT_CT_MID(Trim(dr.Item("HeadCode")))

                    ' Every "00021", then every "200", then every "03" substring is deleted from
                    ' the head text, in that order. For example, "12003" loses "200" and becomes
                    ' "13". Each pass sees the result of the earlier ones, so reordering them can
                    ' change the output.
                    TCSRec.strMinorHead = Replace(Replace(Replace(strHead, "00021", ""), "200", ""), "03", "") & GetDelimiter()

                    ' FormatNumber here gives two decimals, a leading zero below one, a minus sign
                    ' rather than parentheses, and no digit grouping: ".5" becomes "0.50" and
                    ' "1234" becomes "1234.00". Trim needs a string, so a DBNull or non-numeric
                    ' value throws and ends the export in the Catch.
                    TCSRec.cAmt = FormatNumber(Trim(dr.Item(23)), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    TCSRec.cSProvAmt = FormatNumber(Trim(dr.Item(36343)), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    TCSRec.cTCSAmt = FormatNumber(Trim(dr.Item(64926)), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    TCSRec.cInterestAmt = FormatNumber(Trim(dr.Item(24954)), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    TCSRec.cTSChallanTransferred = "" & GetDelimiter()
                    TCSRec.cOtherAmt = FormatNumber(Trim(dr.Item("OtherAmt")), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    TCSRec.cDateChallanTransferred = "" & GetDelimiter()
                    ' TotalAmt and TotalDeposit go through Val instead. Val reads leading digits
                    ' and returns 0 for non-numeric text, so "abc" prints as "0.00" rather than
                    ' throwing.
                    TCSRec.cTotalAmt = FormatNumber(Val(dr.Item("TotalAmt")), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    TCSRec.cTotalDeposit = FormatNumber(Val(dr.Item("TotalDeposit")), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()

                    ' The receipt date from column 16 is written as day, month abbreviation and
                    ' year, with any "-", "/" or "." removed. For example, 05-Mar-2021 becomes
                    ' 05Mar2021 under an English culture. CDate throws on a blank or unparsable
                    ' value.
                    TCSRec.cDateReceipt = ReplaceStr(ReplaceStr(ReplaceStr(CDate(dr.Item(16)).ToString("dd-MMM-yyyy"), "-", ""), "/", ""), ".", "") & GetDelimiter()
                    ' A DBNull deposit date converts to an empty string, so a missing date leaves
                    ' an empty field instead of reaching CDate.
                    If dr.Item(20913).ToString <> "" Then
                        TCSRec.cDateDeposit = ReplaceStr(ReplaceStr(ReplaceStr(CDate(dr.Item(20913)).ToString("dd-MMM-yyyy"), "-", ""), "/", ""), ".", "") & GetDelimiter()
                    Else
                        TCSRec.cDateDeposit = "" & GetDelimiter()
                    End If
                    TCSRec.cTSRefNo = "" & GetDelimiter()
                    ' The rate field reuses column 2 with four decimals. Since the filter admits
                    ' only values of zero or less, a blank cell here prints as "0.0000".
                    TCSRec.cRate = FormatNumber(Val("" & dr.Item(2)), 4, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    TCSRec.cMisc = "" & GetDelimiter()
                    ' Years above 2012 leave the serial number empty; earlier years copy it from
                    ' column 82912.
                    If CurrentFY > 2012 Then
                        TCSRec.cSerialNo = "" & GetDelimiter()
                    Else
                        TCSRec.cSerialNo = Trim(dr.Item(82912)) & GetDelimiter()
                    End If
                    TCSRec.cSpace = "" & GetDelimiter()
                    TCSRec.cTransCode = Trim(dr.Item("TransCode").Trim) & GetDelimiter()
                    TCSRec.cFiller1 = "" & GetDelimiter()
                    TCSRec.cFiller2 = "" & GetDelimiter()
                    cSectionCode = ""
                    TCSRec.cDefaultStatus = Trim(dr.Item(22734)) & ""
                    TCSRec.cInterestClass = Trim(dr.Item(22734)) & ""
                    ' Above 2012, section code, late-fee class, status and deductee details come
                    ' from the row. The block under CurrentFY < 2013 further down blanks the same
                    ' fields instead.
                    If CurrentFY > 2012 Then
                        TCSRec.cSectionCode = Trim(dr.Item(22734).Trim) & GetDelimiter()
                        TCSRec.cLateFeeClass = Trim(dr.Item("Remarks")) & GetDelimiter()
                        ' Status is filled only for TransCode CH1 or CH2, compared after Trim and
                        ' upper-casing. "NEWLY ADDED" and "EXISTING   " are both 11 characters, so
                        ' the field width stays the same either way.
                        If Trim(dr.Item("TransCode")).ToUpper = "CH1" Or Trim(dr.Item("TransCode")).ToUpper = "CH2" Then
                            If Trim(dr.Item(23915)).ToUpper = "NEW" Then
                                TCSRec.cStatus = "NEWLY ADDED" & GetDelimiter()
                            Else
                                TCSRec.cStatus = "EXISTING   " & GetDelimiter()
                            End If
                        Else
                            TCSRec.cStatus = "" & GetDelimiter()
                        End If
                        ' Rows marked NEW in column 23915 also get a deductee code from column
                        ' 23952, run through PreAddZero with width 5, and the column 23989 date in
                        ' the compact day-month-year form. All other rows leave both fields empty.
                        If Trim(dr.Item(23915)).ToUpper = "NEW" Then
                            TCSRec.cDeducteeCode = PreAddZero(Trim(dr.Item(23952)), 5) & GetDelimiter()
                            TCSRec.cDeducteeMasterDateAdded = Replace(Replace(Replace(CDate(dr.Item(23989)).ToString("dd-MMM-yyyy"), "-", ""), "/", ""), ".", "") & GetDelimiter()
                        Else
                            TCSRec.cDeducteeCode = "" & GetDelimiter()
                            TCSRec.cDeducteeMasterDateAdded = "" & GetDelimiter()
                        End If
                        TCSRec.cPanChnalResubmit = "" & GetDelimiter()
                        TCSRec.cDeducteeName = "" & GetDelimiter()
                        TCSRec.CNeddNewD = "" & GetDelimiter()
                        TCSRec.cNeddAckNo = "" & GetDelimiter()
                        TCSRec.cNeddDateAdded = "" & GetDelimiter()
                        TCSRec.cNeddTransferred = "" & GetDelimiter()
                        ' Setting cDefaultStatus here replaces the undelimited column 22734 value
                        ' assigned above, so the line carries an empty field in that position.
                        TCSRec.cDefaultStatus = "" & GetDelimiter()
                        TCSRec.cFiller3 = "" & GetDelimiter()
                        TCSRec.cFiller4 = "" & GetDelimiter()
                        TCSRec.cFiller5 = "" & GetDelimiter()
                    End If
                    If CurrentFY < 2013 Then
                        TCSRec.cSectionCode = "" & GetDelimiter()
                        TCSRec.cLateFeeClass = "" & GetDelimiter()
                        TCSRec.cStatus = "" & GetDelimiter()
                        TCSRec.cDeducteeCode = "" & GetDelimiter()
                        TCSRec.cDeducteeMasterDateAdded = "" & GetDelimiter()
                        TCSRec.cPanChnalResubmit = "" & GetDelimiter()
                        TCSRec.cDeducteeName = "" & GetDelimiter()
                        TCSRec.CNeddNewD = "" & GetDelimiter()
                        TCSRec.cNeddAckNo = "" & GetDelimiter()
                        TCSRec.cNeddDateAdded = "" & GetDelimiter()
                        TCSRec.cNeddTransferred = "" & GetDelimiter()
                        TCSRec.cDefaultStatus = "" & GetDelimiter()
                        TCSRec.cFiller3 = "" & GetDelimiter()
                        TCSRec.cFiller4 = "" & GetDelimiter()
                        TCSRec.cFiller5 = "" & GetDelimiter()
                        TCSRec.cFiller6 = "" & GetDelimiter()
                        If CurrentFY >= 2023 Then
                            TCSRec.cNewcImp = Trim(UCase(ToStringValue(dr.Item(23260)))) & GetDelimiter()
                        Else
                            TCSRec.cNewcImp = "" & GetDelimiter()
                        End If
                        TCSRec.cFiller8 = "" & GetDelimiter()
                        TCSRec.cFiller9 = "" & GetDelimiter()
                        TCSRec.cFiller10 = "" & GetDelimiter()
                        TCSRec.cFiller11 = "" & GetDelimiter()
                    Else
                        ' For these years, only fillers 6 to 11 and cNewcImp remain to be set.
                        ' From 2023, cNewcImp takes the trimmed upper-case text of column 23260;
                        ' before that it is empty.
                        TCSRec.cFiller6 = "" & GetDelimiter()
                        If CurrentFY >= 2023 Then
                            TCSRec.cNewcImp = Trim(UCase(ToStringValue(dr.Item(23260)))) & GetDelimiter()
                        Else
                            TCSRec.cNewcImp = "" & GetDelimiter()
                        End If
                        TCSRec.cFiller8 = "" & GetDelimiter()
                        TCSRec.cFiller9 = "" & GetDelimiter()
                        TCSRec.cFiller10 = "" & GetDelimiter()
                        TCSRec.cFiller11 = "" & GetDelimiter()
                    End If

                    ' The line is assembled in three statements in a fixed field order. All 53
                    ' fields end with a delimiter, so a delimiter sits just before the line break.
                    ' Adding or removing a field shifts every later field's position.
                    TextLine = TCSRec.cBatch _
                            & TCSRec.cRecordHeader _
                            & TCSRec.cFileName _
                            & TCSRec.cCollectorAIN _
                            & TCSRec.strRow _
                            & TCSRec.cCollectionTotal _
                            & TCSRec.strBlank _
                            & TCSRec.strAllIn _
                            & TCSRec.strMID _
                            & TCSRec.strPName _
                            & TCSRec.strAIN _
                            & TCSRec.strPan _
                            & TCSRec.strMinorHead _
                            & TCSRec.cAmt _
                            & TCSRec.cSProvAmt
                    TextLine = TextLine _
                            & TCSRec.cTCSAmt _
                            & TCSRec.cInterestAmt _
                            & TCSRec.cTSChallanTransferred _
                            & TCSRec.cOtherAmt _
                            & TCSRec.cDateChallanTransferred _
                            & TCSRec.cTotalAmt _
                            & TCSRec.cTotalDeposit _
                            & TCSRec.cDateReceipt _
                            & TCSRec.cDateDeposit _
                            & TCSRec.cTSRefNo _
                            & TCSRec.cRate _
                            & TCSRec.cMisc _
                            & TCSRec.cSerialNo _
                            & TCSRec.cSpace _
                            & TCSRec.cTransCode
                    TextLine = TextLine _
                            & TCSRec.cFiller1 _
                            & TCSRec.cFiller2 _
                            & TCSRec.cSectionCode _
                            & TCSRec.cLateFeeClass _
                            & TCSRec.cStatus _
                            & TCSRec.cDeducteeCode _
                            & TCSRec.cDeducteeMasterDateAdded _
                            & TCSRec.cPanChnalResubmit _
                            & TCSRec.cDeducteeName _
                            & TCSRec.CNeddNewD _
                            & TCSRec.cNeddAckNo _
                            & TCSRec.cNeddDateAdded _
                            & TCSRec.cNeddTransferred _
                            & TCSRec.cDefaultStatus _
                            & TCSRec.cFiller3 _
                            & TCSRec.cFiller4 _
                            & TCSRec.cFiller5 _
                            & TCSRec.cFiller6 _
                            & TCSRec.cNewcImp _
                            & TCSRec.cFiller8 _
                            & TCSRec.cFiller9 _
                            & TCSRec.cFiller10 _
                            & TCSRec.cFiller11 _
                            & Environment.NewLine

                    ' SrNo and CountEntry advance together for each line written. DeducteeCount
                    ' counts only lines built from table rows.
                    sb.Append(TextLine)
                    SrNo += 1
                    CountEntry += 1
                    DeducteeCount += 1
                End If

                ' A sheet row with a positive column 8 and a column 18 of zero sets HasChallan,
                ' whatever RevisionNo is.
                If Val(ActiveSheet.Cells(RowNo, 18).DisplayText & "") = 0 And Val(ActiveSheet.Cells(RowNo, 8).DisplayText & "") > 0 Then
                    HasChallan = True
                End If

                If ActiveSheet.Cells(RowNo, 0).DisplayText.Trim = "" And ActiveSheet.Cells(RowNo, 4).DisplayText.Trim = "" Then Exit For

                ' Only sheet rows with a positive column 8, a non-blank column 0, and a column 18
                ' equal to RevisionNo produce the shorter line. Val reads a blank column 18 as 0,
                ' so RevisionNo 0 matches rows left empty there.
                If Val(ActiveSheet.Cells(RowNo, 8).DisplayText & "") > 0 Then
                    If Trim(ActiveSheet.Cells(RowNo, 0).DisplayText) = "" Then Exit For
                    If Val(ActiveSheet.Cells(RowNo, 18).DisplayText & "") = RevisionNo Then
                        ' This branch writes into form-level fields rather than TCSRec, and it
                        ' reads the sheet row at RowNo throughout.
                        cBatch = SrNo & GetDelimiter()
                        cRecordHeader = "BH" & GetDelimiter()
                        cFileName = SheetCode & GetDelimiter()
                        cCollectorAIN = strAY & GetDelimiter()
                        strRow = CountEntry & GetDelimiter()

                        cCollectionTotal = "CT" & GetDelimiter()
                        strBlank = "" & GetDelimiter()
                        strAllIn = Trim(ActiveSheet.Cells(RowNo, 1).DisplayText) & GetDelimiter()
                        strMID = "" & GetDelimiter()
                        strPName = Trim(ActiveSheet.Cells(RowNo, 2).DisplayText) & GetDelimiter()
                        strAIN = "" & GetDelimiter()
                        strPan = AddLeadingZero(Trim(ActiveSheet.Cells(RowNo, 3).DisplayText), 10) & GetDelimiter()

                        ' Column 4 text is trimmed, stripped of the same three substrings, split
                        ' on single spaces, and rejoined with one space per gap. Split yields an
                        ' empty entry for each extra space, so runs of spaces survive. The result
                        ' equals the stripped text trimmed again.
                        arrWords = Split(ReplaceStr(ReplaceStr(ReplaceStr(Trim(ActiveSheet.Cells(RowNo, 4).DisplayText), "00021", ""), "200", ""), "03", ""), " ", -1, CompareMethod.Text)
                        strHead = ""
                        For k = 0 To UBound(arrWords)
                            strHead = strHead & Space(1) & arrWords(k)
                        Next
                        strHead = Trim(strHead)

                        '********************************

                        strMinorHead = ReplaceStr(ReplaceStr(ReplaceStr(Trim(strHead), "00021", ""), "200", ""), "03", "") & GetDelimiter()

                        ' Amounts come from the displayed text of columns 10 to 13 and 15, using
                        ' the same two-decimal formatting. In this line cTotalAmt stays empty, and
                        ' the total deposit comes from column 5.
                        cAmt = FormatNumber(Trim(ActiveSheet.Cells(RowNo, 10).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                        cSProvAmt = FormatNumber(Trim(ActiveSheet.Cells(RowNo, 11).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                        cTCSAmt = FormatNumber(Trim(ActiveSheet.Cells(RowNo, 12).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                        cInterestAmt = FormatNumber(Trim(ActiveSheet.Cells(RowNo, 13).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                        cTSChallanTransferred = "" & GetDelimiter()
                        cOtherAmt = FormatNumber(Trim(ActiveSheet.Cells(RowNo, 15).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                        cDateChallanTransferred = "" & GetDelimiter()
                        cTotalAmt = "" & GetDelimiter()
                        cTotalDeposit = FormatNumber(Trim(ActiveSheet.Cells(RowNo, 5).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                        ' Both dates pass through CDate with no blank check. A blank receipt cell
                        ' (column 6) or deposit cell (column 14) throws and ends the export in the
                        ' Catch.
                        cDateReceipt = ReplaceStr(ReplaceStr(ReplaceStr(CDate(ActiveSheet.Cells(RowNo, 6).DisplayText).ToString("dd-MMM-yyyy"), "-", ""), "/", ""), ".", "") & GetDelimiter()
                        cDateDeposit = ReplaceStr(ReplaceStr(ReplaceStr(CDate(ActiveSheet.Cells(RowNo, 14).DisplayText).ToString("dd-MMM-yyyy"), "-", ""), "/", ""), ".", "") & GetDelimiter()
                        cTSRefNo = "" & GetDelimiter()
                        ' The rate is the column 8 value that selected this row, formatted with
                        ' four decimals.
                        cRate = FormatNumber(Trim(ActiveSheet.Cells(RowNo, 8).DisplayText), 4, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                        cMisc = "" & GetDelimiter()
                        If CurrentFY > 2012 Then
                            cSerialNo = "" & GetDelimiter()
                        Else
                            cSerialNo = Trim(ActiveSheet.Cells(RowNo, 7).DisplayText) & GetDelimiter()
                        End If
                        cSpace = "" & GetDelimiter()
                        cTransCode = Trim(ActiveSheet.Cells(RowNo, 19).DisplayText) & GetDelimiter()
                        cFiller1 = "" & GetDelimiter()
                        cFiller2 = "" & GetDelimiter()
                        cSectionCode = ""
                        ' Before 2013 the section and status fields are empty. From 2013,
                        ' getSectionCodeFY2013 derives the section code from the column 0 text,
                        ' and the late-fee class comes from column 20.
                        If CurrentFY < 2013 Then
                            cSectionCode = "" & GetDelimiter()
                            cLateFeeClass = "" & GetDelimiter()
                            cStatus = "" & GetDelimiter()
                            cDeducteeCode = "" & GetDelimiter()
                            cDeducteeMasterDateAdded = "" & GetDelimiter()
                            cPanChnalResubmit = "" & GetDelimiter()
                        Else
                            cSectionCode = Trim(getSectionCodeFY2013(ActiveSheet.Cells(RowNo, 0).DisplayText)) & GetDelimiter()
                            cLateFeeClass = Trim(ActiveSheet.Cells(RowNo, 20).DisplayText) & GetDelimiter()
                            cStatus = "" & GetDelimiter()
                            cDeducteeCode = "" & GetDelimiter()
                            cDeducteeMasterDateAdded = "" & GetDelimiter()
                            cPanChnalResubmit = "" & GetDelimiter()
                        End If
                        cDeducteeName = "" & GetDelimiter()
                        CNeddNewD = "" & GetDelimiter()
                        cNeddAckNo = "" & GetDelimiter()
                        cNeddDateAdded = "" & GetDelimiter()

                        ' The shorter line has 42 delimited fields, ending at cNeddDateAdded. The
                        ' three-substring removal runs over the whole joined line, so it applies
                        ' to the text of every field, not only the head.
                        sb.Append(ReplaceStr(ReplaceStr(ReplaceStr(cBatch _
                                & cRecordHeader _
                                & cFileName _
                                & cCollectorAIN _
                                & strRow _
                                & cCollectionTotal _
                                & strBlank _
                                & strAllIn _
                                & strMID _
                                & strPName _
                                & strAIN _
                                & strPan _
                                & strMinorHead _
                                & cAmt _
                                & cSProvAmt _
                                & cTCSAmt _
                                & cInterestAmt _
                                & cTSChallanTransferred _
                                & cOtherAmt _
                                & cDateChallanTransferred _
                                & cTotalAmt _
                                & cTotalDeposit _
                                & cDateReceipt _
                                & cDateDeposit _
                                & cTSRefNo _
                                & cRate _
                                & cMisc _
                                & cSerialNo _
                                & cSpace _
                                & cTransCode _
                                & cFiller1 _
                                & cFiller2 _
                                & cSectionCode _
                                & cLateFeeClass _
                                & cStatus _
                                & cDeducteeCode _
                                & cDeducteeMasterDateAdded _
                                & cPanChnalResubmit _
                                & cDeducteeName _
                                & CNeddNewD _
                                & cNeddAckNo _
                                & cNeddDateAdded, "00021", ""), "200", ""), "03", "") & Environment.NewLine)
                        ' LastEntryNo takes CountEntry after the increment, so it holds the number
                        ' the next entry would get. For example, it is 4 after entry 3 is written.
                        ' Only this branch updates it.
                        SrNo += 1
                        CountEntry += 1
                        LastEntryNo = CountEntry
                    End If
                End If
                ' RowNo advances on every pass, whether or not a line was written, which keeps the
                ' sheet row aligned with the filtered table rows.
                RowNo += 1
            Next
            ' If no table row passes the filter, an empty string comes back.
            Return sb.ToString
        Catch ex As Exception
            ' On any exception the message is shown and the function ends without reaching the
            ' Return. It then yields Nothing, and the lines already built are dropped.
            MsgBox(ex.Message.ToString)
        End Try
    End Function

End Class
End Namespace
