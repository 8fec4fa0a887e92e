' Builds acknowledgement text records from the dtCreditData rows of the current period and passes
' them in batches to CreateFile. GenerateExcelContent walks the filtered rows once. A row whose
' PANSTATUS reads as zero or less gives a long record that is also kept in the acknofile array. A
' row with a positive RATE whose NEWSEQNO equals AckNoTo gives a shorter record, built in the
' form-level Ack fields. Both layouts share the running RecCount and StartAck numbers and the
' StringBuilder, which is flushed about every 10000 first-layout records and once more at the end;
' FinYear decides which columns get filled.
Imports System.Text
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' AckNoFrom seeds the acknowledgement number written into each record, and AckNoTo picks the
    ''' single NEWSEQNO that the second layout accepts. RecCount is the starting record count that
    ''' each written record carries before it is incremented. These are passed by value, so the
    ''' caller sees a change only through blnEndOfData and the shared form fields.
    ''' </summary>
    Private Function GenerateExcelContent(AckNoFrom As Double, AckNoTo As Double,
                                          Optional challanNo As String = "", Optional DeductorTAN As String = "",
                                          Optional RecCount As Double = 0, Optional ByRef blnEndOfData As Boolean = False,
                                          Optional isQ1 As Boolean = False) As String
        ' firstLayoutStarted becomes True on the first written first-layout record and stays True
        ' for the rest of the call. recCnt counts first-layout records since the last flush and
        ' starts at 0.
        Dim firstLayoutStarted As Boolean
        Dim recCnt As Double
        Try
            Dim strSection As String = ""
            Dim strName As String
            Dim strDump As String
            Dim strAddress As String
            Dim SBFile As New System.Text.StringBuilder
            Dim StartAck As Double = 1

            ' Numbering starts at AckNoFrom, replacing the default of 1, and rises by one for each
            ' record of either layout.
            StartAck = AckNoFrom

            Dim FSO As New Scripting.FileSystemObject

            Dim TotalRecordIn24Q As Integer = Sheet24Q.GetDataRange.BottomRowIndex

            ' The query is deferred, so the PERIODID comparison with GetPeriodID(finYr, qtr) runs
            ' while the For Each below enumerates dtCreditData; only rows of that period are
            ' visited, in table order.
            Dim qyCreditData As IEnumerable(Of DataRow) = From row In dtCreditData
                                                          Where row.Item("PERIODID") = GetPeriodID(finYr, qtr)
                                                          Select row

            Dim strTAN As String = DeductorTAN.Replace("#", "")

            ' One row can produce two records. The first-layout branch does not skip to the next
            ' row, so a row with PANSTATUS at or below 0, a positive RATE and a NEWSEQNO equal to
            ' AckNoTo passes through both branches and advances RecCount and StartAck twice.
            For Each row As DataRow In qyCreditData
                Dim strPaymentDate As String
                Dim strDateText As String
                Dim dt1 As Date

                ' Prefixing "" turns a DBNull into an empty string, so Val reads a missing
                ' PANSTATUS as 0 and the row enters this branch. When isQ1 is True this branch is
                ' never entered, because firstLayoutStarted only becomes True inside it.
                If Val("" & row.Item("PANSTATUS")) <= 0 AndAlso (Not isQ1 Or firstLayoutStarted) Then

                    ' A blank deductee name ends the whole loop instead of skipping the row, so no
                    ' later row of the period is written; the final flush after the loop still
                    ' runs.
                    If row.Item("DEDUCTEENAME").Trim = "" Then Exit For

                    If RecCount = 50937 Then
                        blnDataFound = True
                    End If

                    blnDataFound = True
                    firstLayoutStarted = True

                    ' The array grows by one slot for each written record and keeps every
                    ' first-layout record of this call at AckFileIndex, which is advanced after
                    ' the record is appended.
                    ReDim Preserve acknofile(AckFileIndex)

                    acknofile(AckFileIndex).ACKData = RecCount & Newline()
                    acknofile(AckFileIndex).Ack1 = "R" & Newline()
                    acknofile(AckFileIndex).Ack2 = challanNo & Newline()
                    ' Ack3 gets no Newline() suffix, so in the dumped record the TAN runs straight
                    ' into the acknowledgement number in Ack4.
                    acknofile(AckFileIndex).Ack3 = DeductorTAN
                    acknofile(AckFileIndex).Ack4 = StartAck & Newline()
                    acknofile(AckFileIndex).Ack5 = "N" & Newline()
                    acknofile(AckFileIndex).Ack6 = "" & Newline()
                    acknofile(AckFileIndex).Ack7 = Val(row.Item("DEDUCTEESERIALNO")) & Newline()
                    acknofile(AckFileIndex).Ack8 = "" & Newline()
                    acknofile(AckFileIndex).Ack9 = Trim(row.Item("SECTION")) & Newline()
                    acknofile(AckFileIndex).Ack10 = "" & Newline()
                    ' The invoice number is padded by PreAddZero to a width of 10; the second
                    ' layout uses PadZero for the same column.
                    acknofile(AckFileIndex).Ack11 = PreAddZero(Trim(row.Item("INVOICEBILLNO")), 10) & Newline()

                    strSection = ""
                    strSection = CheckNull(row.Item("SECTION"))
                    strName = ""
                    strName = CleanName(Trim(row.Item("DEDUCTEENAME")))
                    ' Whatever CleanName returns then loses its full stops, semicolons and
                    ' apostrophes; an input of O'Neil Ltd. to these Replace calls comes out as
                    ' ONeil Ltd.
                    acknofile(AckFileIndex).Ack12 = Replace(Replace(Replace(strName, ".", ""), ";", ""), "'", "") & Newline()

                    ' FormatNumber gives 2 decimals with a leading zero, no parentheses and no
                    ' digit grouping, so a GROSSAMOUNT of 1234.5 is written as 1234.50.
                    acknofile(AckFileIndex).Ack13 = FormatNumber(Trim(row.Item("GROSSAMOUNT")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                    acknofile(AckFileIndex).Ack14 = FormatNumber(Trim(row.Item("TAXDEDUCTED")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                    acknofile(AckFileIndex).Ack15 = FormatNumber(Trim(row.Item("TAXDEPOSITED")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                    acknofile(AckFileIndex).Ack16 = FormatNumber(Trim(row.Item("TAXDEPOSITEDDEDUCTEE")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                    acknofile(AckFileIndex).Ack17 = "" & Newline()
                    acknofile(AckFileIndex).Ack18 = FormatNumber(Trim(row.Item("TAXDEDUCTIONATLOWERRATEVALUE")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                    acknofile(AckFileIndex).Ack19 = "" & Newline()
                    ' These two columns go through Val instead of Trim, so a blank or non-numeric
                    ' string is written as 0.00 instead of being handed to FormatNumber as text.
                    acknofile(AckFileIndex).Ack20 = FormatNumber(Val(row.Item("POSSIBLETDSMATCH")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                    acknofile(AckFileIndex).Ack21 = FormatNumber(Val(row.Item("DEDUCTIONRATE")), 2, TriState.True, TriState.False, TriState.False) & Newline()

                    dt1 = CDate(row.Item("DATEPAYMENTCREDIT"))
                    ' The date is formatted as dd-MMM-yyyy and its dashes, slashes and spaces are
                    ' then removed, so a credit on 5 April 2023 becomes 05Apr2023 under an English
                    ' culture.
                    strPaymentDate = dt1.ToString("dd-MMM-yyyy")
                    acknofile(AckFileIndex).Ack22 = ReplaceCharactorsInLine(ReplaceCharactorsInLine(ReplaceCharactorsInLine(strPaymentDate, "-", ""), "/", ""), " ", "") & Newline()

                    ' When the remittance date's text is empty, Ack23 is left as a bare line
                    ' ending and CDate is never reached, because CDate raises an error on empty
                    ' text.
                    If Not row.Item("DATEREMITTANCEOFTDS").ToString = "" Then
                        strDateText = ""
                        dt1 = CDate(row.Item("DATEREMITTANCEOFTDS"))
                        strDateText = dt1.ToString("dd-MMM-yyyy")
                        acknofile(AckFileIndex).Ack23 = ReplaceCharactorsInLine(ReplaceCharactorsInLine(ReplaceCharactorsInLine(strDateText, "-", ""), "/", ""), " ", "") & Newline()
                    Else
                        acknofile(AckFileIndex).Ack23 = "" & Newline()
                    End If

                    acknofile(AckFileIndex).Ack24 = "" & Newline()
                    ' Four decimals, so a PANSTATUS of "0" is written as "0.0000". An empty
                    ' PANSTATUS is read by Val as 0 and is also written as "0.0000".
                    acknofile(AckFileIndex).Ack25 = FormatNumber(Val("" & row.Item("PANSTATUS")), 4, TriState.True, TriState.False, TriState.False) & Newline()
                    acknofile(AckFileIndex).Ack26 = "" & Newline()

                    ' The RATE column is filled only up to FinYear 2012; later years leave it
                    ' blank.
                    If FinYear > 2012 Then
                        acknofile(AckFileIndex).Ack27 = "" & Newline()
                    Else
                        acknofile(AckFileIndex).Ack27 = Trim(row.Item("RATE")) & Newline()
                    End If

                    acknofile(AckFileIndex).Ack28 = "" & Newline()
                    acknofile(AckFileIndex).Ack29 = Trim(row.Item("PAN").ToUpper) & Newline()
                    acknofile(AckFileIndex).Ack30 = "" & Newline()
                    acknofile(AckFileIndex).Ack31 = "" & Newline()

                    Ack32 = ""

                    ' Ack53 takes the branch value but is not part of the dumped record. Ack43 is
                    ' set here and then blanked again by the block for FinYear above 2012 and by
                    ' the block for FinYear below 2013.
                    acknofile(AckFileIndex).Ack43 = Trim(row.Item("BRANCHOFBANKSWHERETAXDEPOSITED")) & ""
                    acknofile(AckFileIndex).Ack53 = Trim(row.Item("BRANCHOFBANKSWHERETAXDEPOSITED")) & ""

                    If FinYear > 2012 Then
                        acknofile(AckFileIndex).Ack32 = Trim(row.Item("BRANCHOFBANKSWHERETAXDEPOSITED").ToUpper) & Newline()
                        acknofile(AckFileIndex).Ack33 = Trim(row.Item("BASISFORNODEDUCTIONLOWERDEDUCTION")) & Newline()

                        ' Ack34 is filled only when the PAN is PANAPPLIED or NA: it is B when the
                        ' reason for non-deduction is A or B, and C otherwise. A row with a
                        ' regular PAN and reason A gets an empty Ack34.
                        If Trim(row.Item("PAN")).ToUpper = "PANAPPLIED" Or Trim(row.Item("PAN")).ToUpper = "NA" Then
                            If Trim(row.Item("REASONFORNONDEDUCTION")).ToUpper = "A" Or Trim(row.Item("REASONFORNONDEDUCTION")).ToUpper = "B" Then
                                acknofile(AckFileIndex).Ack34 = "B" & Newline()
                            Else
                                acknofile(AckFileIndex).Ack34 = "C" & Newline()
                            End If
                        Else
                            acknofile(AckFileIndex).Ack34 = "" & Newline()
                        End If

                        ' Reason A or B adds the certificate number, padded by PreAddZero to width
                        ' 5, and the deduction date; any other reason leaves both fields blank.
                        If Trim(row.Item("REASONFORNONDEDUCTION")).ToUpper = "A" Or Trim(row.Item("REASONFORNONDEDUCTION")).ToUpper = "B" Then
                            strDateText = ""
                            acknofile(AckFileIndex).Ack35 = PreAddZero(Trim(row.Item("CERTIFICATENO")), 5) & Newline()

                            ' Splitting DATEDEDUCTION into day, month and year and rebuilding it
                            ' with DateSerial keeps the calendar date and drops any time part
                            ' before the date is formatted.
                            Dim dDay As Object = DateAndTime.Day(CDate(row.Item("DATEDEDUCTION").ToString))
                            Dim dMonth As Object = Month(CDate(row.Item("DATEDEDUCTION").ToString))
                            Dim dYear As Object = Year(CDate(row.Item("DATEDEDUCTION").ToString))

                            dt1 = DateSerial(dYear, dMonth, dDay)
                            strDateText = dt1.ToString("dd-MMM-yyyy")
                            acknofile(AckFileIndex).Ack36 = Replace(Replace(Replace(strDateText, "-", ""), "/", ""), " ", "") & Newline()
                        Else
                            acknofile(AckFileIndex).Ack35 = "" & Newline()
                            acknofile(AckFileIndex).Ack36 = "" & Newline()
                        End If

                        acknofile(AckFileIndex).Ack37 = "" & Newline()
                        acknofile(AckFileIndex).Ack38 = "" & Newline()
                        acknofile(AckFileIndex).Ack39 = "" & Newline()
                        acknofile(AckFileIndex).Ack40 = "" & Newline()
                        acknofile(AckFileIndex).Ack41 = "" & Newline()
                        acknofile(AckFileIndex).Ack42 = "" & Newline()
                        acknofile(AckFileIndex).Ack43 = "" & Newline()
                        acknofile(AckFileIndex).Ack44 = "" & Newline()
                        acknofile(AckFileIndex).Ack45 = "" & Newline()
                        acknofile(AckFileIndex).Ack46 = "" & Newline()
                        acknofile(AckFileIndex).Ack47 = "" & Newline()

                        ' ALLIANCE is written from FinYear 2023 on, upper-cased and trimmed after
                        ' CheckNull.
                        If FinYear >= 2023 Then
                            acknofile(AckFileIndex).Ack48 = Trim(UCase(CheckNull(row.Item("ALLIANCE")))) & Newline()
                        Else
                            acknofile(AckFileIndex).Ack48 = "" & Newline()
                        End If

                        acknofile(AckFileIndex).Ack49 = "" & Newline()
                        acknofile(AckFileIndex).Ack50 = "" & Newline()
                        acknofile(AckFileIndex).Ack51 = "" & Newline()
                        acknofile(AckFileIndex).Ack52 = "" & Newline()
                    End If

                    ' Years before 2013 get blank Ack32 to Ack52, so their records have the same
                    ' number of fields as later years.
                    If FinYear < 2013 Then
                        acknofile(AckFileIndex).Ack32 = "" & Newline()
                        acknofile(AckFileIndex).Ack33 = "" & Newline()
                        acknofile(AckFileIndex).Ack34 = "" & Newline()
                        acknofile(AckFileIndex).Ack35 = "" & Newline()
                        acknofile(AckFileIndex).Ack36 = "" & Newline()
                        acknofile(AckFileIndex).Ack37 = "" & Newline()
                        acknofile(AckFileIndex).Ack38 = "" & Newline()
                        acknofile(AckFileIndex).Ack39 = "" & Newline()
                        acknofile(AckFileIndex).Ack40 = "" & Newline()
                        acknofile(AckFileIndex).Ack41 = "" & Newline()
                        acknofile(AckFileIndex).Ack42 = "" & Newline()
                        acknofile(AckFileIndex).Ack43 = "" & Newline()
                        acknofile(AckFileIndex).Ack44 = "" & Newline()
                        acknofile(AckFileIndex).Ack45 = "" & Newline()
                        acknofile(AckFileIndex).Ack46 = "" & Newline()
                        acknofile(AckFileIndex).Ack47 = "" & Newline()

                        If FinYear >= 2023 Then
                            acknofile(AckFileIndex).Ack48 = Trim(UCase(CheckNull(row.Item("ALLIANCE")))) & Newline()
                        Else
                            acknofile(AckFileIndex).Ack48 = "" & Newline()
                        End If

                        acknofile(AckFileIndex).Ack49 = "" & Newline()
                        acknofile(AckFileIndex).Ack50 = "" & Newline()
                        acknofile(AckFileIndex).Ack51 = "" & Newline()
                        acknofile(AckFileIndex).Ack52 = "" & Newline()
                    End If

                    ' The record joins ACKData and Ack1 to Ack52 in order and ends with
                    ' Environment.NewLine. Each field supplies its own Newline() ending except
                    ' Ack3 and Ack43.
                    strDump = acknofile(AckFileIndex).ACKData + acknofile(AckFileIndex).Ack1 + acknofile(AckFileIndex).Ack2 + acknofile(AckFileIndex).Ack3 + acknofile(AckFileIndex).Ack4 + acknofile(AckFileIndex).Ack5 + acknofile(AckFileIndex).Ack6 + acknofile(AckFileIndex).Ack7 + acknofile(AckFileIndex).Ack8 + acknofile(AckFileIndex).Ack9 + acknofile(AckFileIndex).Ack10 + acknofile(AckFileIndex).Ack11 + acknofile(AckFileIndex).Ack12 + acknofile(AckFileIndex).Ack13 + acknofile(AckFileIndex).Ack14
                    strDump = strDump + acknofile(AckFileIndex).Ack15 + acknofile(AckFileIndex).Ack16 + acknofile(AckFileIndex).Ack17 + acknofile(AckFileIndex).Ack18 + acknofile(AckFileIndex).Ack19 + acknofile(AckFileIndex).Ack20 + acknofile(AckFileIndex).Ack21 + acknofile(AckFileIndex).Ack22 + acknofile(AckFileIndex).Ack23 + acknofile(AckFileIndex).Ack24 + acknofile(AckFileIndex).Ack25 + acknofile(AckFileIndex).Ack26 + acknofile(AckFileIndex).Ack27 + acknofile(AckFileIndex).Ack28 + acknofile(AckFileIndex).Ack29
                    strDump = strDump + acknofile(AckFileIndex).Ack30 + acknofile(AckFileIndex).Ack31 + acknofile(AckFileIndex).Ack32 + acknofile(AckFileIndex).Ack33 + acknofile(AckFileIndex).Ack34 + acknofile(AckFileIndex).Ack35 + acknofile(AckFileIndex).Ack36 + acknofile(AckFileIndex).Ack37 + acknofile(AckFileIndex).Ack38 + acknofile(AckFileIndex).Ack39 + acknofile(AckFileIndex).Ack40 + acknofile(AckFileIndex).Ack41 + acknofile(AckFileIndex).Ack42 + acknofile(AckFileIndex).Ack43 + acknofile(AckFileIndex).Ack44 + acknofile(AckFileIndex).Ack45 + acknofile(AckFileIndex).Ack46 + acknofile(AckFileIndex).Ack47 + acknofile(AckFileIndex).Ack48 + acknofile(AckFileIndex).Ack49 + acknofile(AckFileIndex).Ack50 + acknofile(AckFileIndex).Ack51 + acknofile(AckFileIndex).Ack52 + Environment.NewLine

                    SBFile.Append(strDump)

                    ' RecCount, StartAck and the shared AckFileIndex advance only after the record
                    ' is appended, so the record carries the numbers from before the increment.
                    RecCount += 1
                    StartAck += 1
                    AckFileIndex += 1

                    ' recCnt is checked before it is incremented. The first flush therefore
                    ' happens once the 10001st first-layout record has been appended, and each
                    ' later flush comes after a further 10000 records.
                    If recCnt = 10000 Then
                        recCnt = 0
                        CreateFile.Write(SBFile)
                        SBFile.Clear()
                    End If
                    recCnt += 1

                End If

                ' This test runs for every row, whichever branch was taken. Once blnEndOfData is
                ' set it stays True for the rest of the call, since nothing here resets it.
                If Val("" & row.Item("NEWSEQNO")) = 0 And Val("" & row.Item("RATE")) > 0 Then
                    blnEndOfData = True
                End If

                If row.Item("BRANCHOFBANKSWHERETAXDEPOSITED").Trim = "" And row.Item("DEDUCTEENAME").Trim = "" Then
                    Exit For
                End If

                ' The second layout handles only rows with a positive RATE, and among those only
                ' the row whose NEWSEQNO equals AckNoTo. For example, AckNoTo 5 matches a row with
                ' NEWSEQNO 5 and RATE 10. A blank branch on any positive-rate row ends the loop
                ' first.
                If Val("" & row.Item("RATE")) > 0 Then

                    If Trim(row.Item("BRANCHOFBANKSWHERETAXDEPOSITED")) = "" Then
                        Exit For
                    End If

                    If Val("" & row.Item("NEWSEQNO")) = AckNoTo Then

                        Dim strPayDate As String
                        Dim strDepositDate As String

                        ' This layout fills the form-level ACKData and Ack1 to Ack41 fields
                        ' instead of an acknofile slot, so none of it is kept in the array.
                        ACKData = RecCount & Newline()
                        Ack1 = "R" & Newline()
                        Ack2 = challanNo & Newline()
                        Ack3 = DeductorTAN
                        Ack4 = StartAck & Newline()
                        Ack5 = "N" & Newline()
                        Ack6 = "" & Newline()
                        Ack7 = Val(row.Item("DEDUCTEESERIALNO")) & Newline()
                        Ack8 = "" & Newline()
                        Ack9 = Trim(row.Item("SECTION")) & Newline()
                        Ack10 = "" & Newline()
                        Ack11 = PadZero(Trim(row.Item("INVOICEBILLNO")), 10) & Newline()

                        Dim strNameParts() As String = Split(ReplaceCharactorsInLine(ReplaceCharactorsInLine(ReplaceCharactorsInLine(Trim(row.Item("DEDUCTEENAME")), ".", ""), ";", ""), "'", ""), ",", -1, CompareMethod.Text)

                        strSection = ""
                        strSection = CheckNull(row.Item("SECTION"))
                        strName = ""
                        strName = CleanName(Trim(row.Item("DEDUCTEENAME")))
                        Ack12 = ReplaceCharactorsInLine(ReplaceCharactorsInLine(ReplaceCharactorsInLine(Trim(strName), ".", ""), ";", ""), "'", "") & Newline()

                        Ack13 = FormatNumber(Trim(row.Item("GROSSAMOUNT")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                        Ack14 = FormatNumber(Trim(row.Item("TAXDEDUCTED")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                        Ack15 = FormatNumber(Trim(row.Item("TAXDEPOSITED")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                        Ack16 = FormatNumber(Trim(row.Item("TAXDEPOSITEDDEDUCTEE")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                        Ack17 = "" & Newline()
                        Ack18 = FormatNumber(Trim(row.Item("TAXDEDUCTIONATLOWERRATEVALUE")), 2, TriState.True, TriState.False, TriState.False) & Newline()
                        Ack19 = "" & Newline()
                        Ack20 = "" & Newline()
                        Ack21 = FormatNumber(Trim(row.Item("DEDUCTIONRATE")), 2, TriState.True, TriState.False, TriState.False) & Newline()

                        dt1 = CDate(row.Item("DATEPAYMENTCREDIT"))
                        strPayDate = dt1.ToString("dd-MMM-yyyy")
                        Ack22 = ReplaceCharactorsInLine(ReplaceCharactorsInLine(ReplaceCharactorsInLine(strPayDate, "-", ""), "/", ""), " ", "") & Newline()

                        dt1 = CDate(row.Item("DATEREMITTANCEOFTDS"))
                        strDepositDate = dt1.ToString("dd-MMM-yyyy")
                        Ack23 = ReplaceCharactorsInLine(ReplaceCharactorsInLine(ReplaceCharactorsInLine(strDepositDate, "-", ""), "/", ""), " ", "") & Newline()

                        Ack24 = "" & Newline()
                        ' RATE is written with four decimals, so a RATE of 10 becomes 10.0000.
                        Ack25 = FormatNumber(Trim(row.Item("RATE")), 4, TriState.True, TriState.False, TriState.False) & Newline()
                        Ack26 = "" & Newline()

                        If FinYear > 2012 Then
                            Ack27 = "" & Newline()
                        Else
                            ' Up to FinYear 2012 this column repeats DATEPAYMENTCREDIT as trimmed
                            ' raw text, not as the formatted date used in Ack22.
                            Ack27 = Trim(row.Item("DATEPAYMENTCREDIT")) & Newline()
                        End If

                        Ack28 = "" & Newline()
                        Ack29 = Trim(row.Item("NEWSEQNO")) & Newline()
                        Ack30 = "" & Newline()
                        Ack31 = "" & Newline()

                        Ack32 = ""

                        ' The column order differs from the first layout, where the PAN sits in
                        ' Ack29 and the basis for no or lower deduction sits in Ack33.
                        If FinYear < 2013 Then
                            Ack32 = "" & Newline()
                            Ack33 = "" & Newline()
                            Ack34 = "" & Newline()
                            Ack35 = "" & Newline()
                            Ack36 = "" & Newline()
                            Ack37 = "" & Newline()
                        Else
                            Ack32 = Trim(FormatName(CStr(row.Item("BRANCHOFBANKSWHERETAXDEPOSITED")))) & Newline()
                            Ack33 = Trim(row.Item("PAN")) & Newline()
                            Ack34 = Trim(row.Item("BASISFORNODEDUCTIONLOWERDEDUCTION")) & Newline()
                            Ack35 = "" & Newline()
                            Ack36 = "" & Newline()
                            Ack37 = "" & Newline()
                        End If

                        ' Ack38 to Ack41 are assigned only from FinYear 2016. For earlier years
                        ' the record takes whatever those form-level fields already held.
                        If FinYear >= 2016 Then
                            strAddress = ""
                            strAddress = ""
                            ' The address reads columns 25 to 28 of Sheet24Q at the form-level
                            ' RowIndex, not at a position taken from this row, then appends
                            ' PERIOD24Q, CREDITDATE and REASONFORNONDEDUCTION from the row. The
                            ' parts are upper-cased and joined with commas, so blank cells leave
                            ' empty slots: A, blank, C, D gives A,,C,D followed by the three row
                            ' values.
                            strAddress = Trim(UCase(CheckNull(Sheet24Q.Cells(RowIndex, 25).DisplayText))) & ""
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "," & Trim(UCase(CheckNull(Sheet24Q.Cells(RowIndex, 26).DisplayText)))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "," & Trim(UCase(CheckNull(Sheet24Q.Cells(RowIndex, 27).DisplayText)))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "," & Trim(UCase(CheckNull(Sheet24Q.Cells(RowIndex, 28).DisplayText)))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "," & Trim(UCase(CheckNull(row.Item("PERIOD24Q"))))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "," & Trim(UCase(CheckNull(row.Item("CREDITDATE"))))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "," & Trim(UCase(CheckNull(row.Item("REASONFORNONDEDUCTION"))))
                            strAddress = Trim(strAddress)

                            ' Columns 34 to 36 and the address are written only when RATE is below
                            ' 20 and the trimmed section is 194A, 194C or 194H; any other row gets
                            ' four blank fields. The FinYear test here repeats the enclosing one.
                            If FinYear >= 2016 And Val(row.Item("RATE")) < 20 And (Trim(strSection) = "194A" Or Trim(strSection) = "194C" Or Trim(strSection) = "194H") Then
                                Ack38 = Trim(UCase(CheckNull(Sheet24Q.Cells(RowIndex, 34).DisplayText))) & Newline()
                                Ack39 = Trim(UCase(CheckNull(Sheet24Q.Cells(RowIndex, 35).DisplayText))) & Newline()
                                Ack40 = strAddress & Newline()
                                Ack41 = Trim(UCase(CheckNull(Sheet24Q.Cells(RowIndex, 36).DisplayText))) & Newline()
                            Else
                                Ack38 = "" & Newline()
                                Ack39 = "" & Newline()
                                Ack40 = "" & Newline()
                                Ack41 = "" & Newline()
                            End If
                        End If

                        ' The formatted amounts keep their decimal points, as in the first layout.
                        SBFile.Append(ReplaceCharactorsInLine(ReplaceCharactorsInLine(
                            ACKData + Ack1 + Ack2 + Ack3 + Ack4 + Ack5 + Ack6 + Ack7 + Ack8 + Ack9 + Ack10 + Ack11 + Ack12 + Ack13 + Ack14 +
                            Ack15 + Ack16 + Ack17 + Ack18 + Ack19 + Ack20 + Ack21 + Ack22 + Ack23 + Ack24 + Ack25 + Ack26 + Ack27 + Ack28 +
                            Ack29 + Ack30 + Ack31 + Ack32 + Ack33 + Ack34 + Ack35 + Ack36 + Ack37 + Ack38 + Ack39 + Ack40 + Ack41,
                            ";", ""), "'", "") & Environment.NewLine)

                        ' ExtraRecordCount counts the second-layout records written from FinYear
                        ' 2013 on when AckNoTo equals LastRowNo minus 2.
                        If FinYear > 2012 And AckNoTo = LastRowNo - 2 Then
                            ExtraRecordCount += 1
                        End If

                        RecCount += 1
                        StartAck += 1
                        ' LastAckNo holds the number the next record would receive, because
                        ' StartAck has already been advanced.
                        LastAckNo = StartAck

                        ' This check only reads recCnt, which only first-layout records increment,
                        ' so second-layout records go out with whichever batch is flushed next.
                        If recCnt = 10000 Then
                            recCnt = 0
                            CreateFile.Write(SBFile)
                            SBFile.Clear()
                        End If

                    End If
                End If

            Next

            ' recCnt never exceeds 10000 here, so this final flush runs after every finished loop,
            ' including one ended early by Exit For, and writes whatever is still buffered.
            If recCnt <= 10000 Then
                recCnt = 0
                CreateFile.Write(SBFile)
                SBFile.Clear()
            End If

            ' The builder has just been cleared, so the returned string holds only what was
            ' appended after the last flush, which is nothing on this path.
            GenerateExcelContent = SBFile.ToString
        Catch ex As Exception
            ' On any exception the form shows RowIndex and then the error text. No value is
            ' assigned on this path, so the function returns Nothing. Records already passed to
            ' CreateFile are not withdrawn, and the counters keep their advanced values.
            Dim MB1 As MsgBoxResult
            MB1 = MsgBox(RowIndex)
            MsgBox(ex.Message.ToString)
        End Try

    End Function

End Class
End Namespace
