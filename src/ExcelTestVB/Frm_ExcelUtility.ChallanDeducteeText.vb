' Turns rows of the form's data sheet into delimited deductee records for one challan: it returns
' the written lines and also fills the shared arrayTDS buffer. getTDSString scans from sheet row 2
' downward. Rows whose rate column (8) is zero, blank or negative become arrayTDS entries. Rows
' with a positive rate whose column 18 equals the given deductor number become one text line each.
' The record number starts at TASnumber + 1 in ModTDS.RowNumber and, with the deductee serial,
' moves on only when a line is written; oDataGrid.Financialyear decides which optional fields are
' filled, with cut-offs at 2013 and 2016.
Imports System.Text
Imports System.Data.SqlClient
Imports System.Web.Services
Imports WatiN.Core
Imports WatiN.Core.UtilityClasses
Imports WatiN.Core.Constraints
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports WebControlCS

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the written lines, each ending in Environment.NewLine, or an empty string when no
    ''' row qualifies. Besides the result, it changes class and module state: arrayTDS,
    ''' ITSectionCode, IsTDSArrayFilled, LastSerialNo, ModTDS.RowNumber, GlobalVars.outcount and the
    ''' field variables used to assemble each line.
    ''' </summary>
    Private Function getTDSString(ByVal DeductorNO As Integer,
                       ByVal Deductorname As String,
                       ByVal TASnumber As Integer,
                       Optional ByVal TIN As String = "",
                       Optional ByVal IsCheckdocomentNumber As Boolean = False,
                       Optional ByVal IsPayheadDetail As Boolean = False) As String
        ' Any exception, such as FormatNumber or CDate on a blank or non-numeric cell, ends the
        ' scan and shows its message. The function then returns Nothing, and lines built so far
        ' are dropped, but array entries and counters changed before the failure stay changed.
        Try
            Dim TransactionSectionCode As String = ""
            Dim payhead As String
            Dim TDSArrayStarted As Boolean
            Dim DeducteeNameWords
            Dim JoinedDeducteeName As String
            Dim ArrayPaymentDate As String
            Dim DeductedDate As String
            Dim LinePaymentDate As String
            Dim LineDeductedDate As String
            Dim date1 As Date
            Dim TDSString As New StringBuilder
            ' Deductee serial number for written lines, starting at 1; CStr of this Double gives
            ' "1", "2" and so on.
            Dim DeducteeSrNo As Double = 1
            ' Restarts the shared record counter for each call; with TASnumber 5 the first record
            ' gets 6.
            ModTDS.RowNumber = TASnumber + 1
            Dim FSObject As New Scripting.FileSystemObject
            Dim NameWordIndex As Double
            ' The loop counter is the shared GlobalVars.outcount, so it still holds the stopping
            ' row after the loop. Rows 0 and 1 are skipped, and the last row of the data range is
            ' never read.
            For GlobalVars.outcount = 2 To oDataGrid.DataSheet.GetDataRange().BottomRowIndex - 1
                ' Rows with no positive rate go to the array, but only in a call that begins with
                ' IsTDSArrayFilled false. Once a later call starts with it true, TDSArrayStarted
                ' stays false and this branch never runs. Within the filling call, the first
                ' qualifying row opens the branch for all later ones.
                If Val(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 8).DisplayText & "") <= 0 AndAlso (Not IsTDSArrayFilled Or TDSArrayStarted) Then
                    ' A row with both column 0 and column 4 blank marks the end of data. It is
                    ' checked before the array grows, so no empty entry is added.
                    If oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText.Trim = "" And oDataGrid.DataSheet.Cells(GlobalVars.outcount, 4).DisplayText.Trim = "" Then
                        Exit For
                    End If
                    IsTDSArrayFilled = True
                    TDSArrayStarted = True

                    ' Grows arrayTDS so that ITSectionCode is its last index while keeping earlier
                    ' entries; ITSectionCode is advanced once the entry is complete.
                    ReDim Preserve arrayTDS(ITSectionCode)
                    ' Array entries take the current record and serial numbers without advancing
                    ' them, so they match the number the next written line will receive.
                    arrayTDS(ITSectionCode).RecordIndicator = CStr(ModTDS.RowNumber) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).TypOfRec = "27" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).BatchNumber = Deductorname + ByWCF.Delimiter()
                    ' TIN is stored as passed, with no delimiter appended, unlike the fields
                    ' around it.
                    arrayTDS(ITSectionCode).ChallanRecordNo = TIN
                    arrayTDS(ITSectionCode).SequenceNo = CStr(DeducteeSrNo) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).RecordMode = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).EmployeeSrNo = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).DeducteeCode = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 1).DisplayText) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).LastDeducteePAN = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).DeducteePAN = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 2).DisplayText) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).LastPANRefNo = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).DedudateeRefNo = oDataGrid.PadText(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 3).DisplayText), 10) + ByWCF.Delimiter()

                    ' The name is split on single spaces and rebuilt with one space between words.
                    ' A run of spaces yields empty words and so survives: "A  B" gives "A", "",
                    ' "B" and rebuilds as "A  B".
                    DeducteeNameWords = Split(oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 4).DisplayText), "", ""), "", ""), "", ""), " ", -1, CompareMethod.Text)
                    TransactionSectionCode = ""
                    ' Kept aside for the 94I/94IA/94IB test further down, which decides whether
                    ' pay-head columns are used.
                    TransactionSectionCode = ModTDS.GetSectionCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText)
                    JoinedDeducteeName = ""
                    For NameWordIndex = 0 To UBound(DeducteeNameWords)
                        JoinedDeducteeName = JoinedDeducteeName & Space(1) & DeducteeNameWords(NameWordIndex)
                    Next
                    JoinedDeducteeName = Trim(JoinedDeducteeName)
                    arrayTDS(ITSectionCode).DeducteeName = oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(Trim(JoinedDeducteeName), "", ""), "", ""), "", "") & ByWCF.Delimiter()

                    ' Amounts are formatted to two decimals, with a leading zero, no parentheses
                    ' and no digit grouping: "1234.5" becomes "1234.50" and ".5" becomes "0.50". A
                    ' blank amount cell throws and aborts the whole call.
                    arrayTDS(ITSectionCode).TDSAmount = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 10).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).Surcharge = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 11).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).EducationCess = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 12).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).TotalTaxDeducted = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 13).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).LastTotalTaxDeducted = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).TotalTaxDeposited = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 15).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).LastTotalTaxDeposited = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).TotalPurchaseValue = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).AmountPaid = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 5).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()

                    ' The payment date in column 6 is required; a blank or unparsable value
                    ' throws.
                    date1 = CDate(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 6).DisplayText)
                    ArrayPaymentDate = date1.ToString("")
                    arrayTDS(ITSectionCode).PaymentDate = oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(ArrayPaymentDate, "", ""), "", ""), "", "") & ByWCF.Delimiter()

                    ' The deduction date in column 14 is optional for array entries; a blank value
                    ' leaves just the delimiter.
                    If oDataGrid.DataSheet.Cells(GlobalVars.outcount, 14).DisplayText.ToString <> "" Then
                        date1 = CDate(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 14).DisplayText)
                        DeductedDate = date1.ToString("")
                        arrayTDS(ITSectionCode).DateOfDeduction = oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(DeductedDate, "", ""), "", ""), "", "") & ByWCF.Delimiter()
                    Else
                        arrayTDS(ITSectionCode).DateOfDeduction = "" + ByWCF.Delimiter()
                    End If

                    arrayTDS(ITSectionCode).DepositDate = "" + ByWCF.Delimiter()
                    ' The rate uses four decimals, so "2" becomes "2.0000".
                    arrayTDS(ITSectionCode).DeductionRatePercent = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 8).DisplayText), 4, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).GrossingUpIndicator = "" + ByWCF.Delimiter()
                    ' The book-entry flag is read from column 7 only for years up to 2012; later
                    ' years leave it blank.
                    If CDbl(oDataGrid.Financialyear) > 2012 Then
                        arrayTDS(ITSectionCode).BookEntryFlag = "" + ByWCF.Delimiter()
                    Else
                        arrayTDS(ITSectionCode).BookEntryFlag = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 7).DisplayText) + ByWCF.Delimiter()
                    End If
                    arrayTDS(ITSectionCode).FurnishingDate = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).Reason = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 19).DisplayText) + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).Remarks2 = "" + ByWCF.Delimiter()
                    arrayTDS(ITSectionCode).Remarks3 = "" + ByWCF.Delimiter()
                    ' This clears the class-level SectionCode field, not the array entry.
                    SectionCode = ""
                    ' This is the raw column 0 text without a delimiter. The blank-plus-delimiter
                    ' assignments below replace it in the pre-2013 and non-94I 2016+ cases, so it
                    ' survives only for 2013 to 2015 and for the 94I group.
                    arrayTDS(ITSectionCode).SectionName = "" & Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText)

                    ' From 2013 the array entry gets the section code from ModTDS.GetSectionCode
                    ' and reads columns 20 to 24. Remittance nature and country go through their
                    ' lookup functions; the other three are used as typed.
                    If CDbl(oDataGrid.Financialyear) > 2012 Then
                        arrayTDS(ITSectionCode).SectionCode = Trim(ModTDS.GetSectionCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText)) + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).CertificateNo = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 20).DisplayText) + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).RemittanceRate = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 21).DisplayText) + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).RemittanceNature = ModTDS.GetRemittanceCode(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 22).DisplayText)) + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).AcknowledgementNo = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 23).DisplayText) + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).CountryCode = ModTDS.GetCountryCode(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 24).DisplayText)) + ByWCF.Delimiter()
                        ' Only years from 2016 fill pay-head, other-amount and reserved fields
                        ' here. Years 2013 to 2015 leave them unassigned in this call.
                        If CDbl(oDataGrid.Financialyear) >= 2016 Then
                            payhead = ""
                            ' Builds a space-separated list of the pay-head codes from columns 25
                            ' to 31. Trimming after each step keeps blank codes from adding
                            ' spaces, so codes "A", "", "B" give "A B".
                            payhead = "" & Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 25).DisplayText)))
                            payhead = Trim(payhead)
                            payhead = payhead & " " & Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 26).DisplayText)))
                            payhead = Trim(payhead)
                            payhead = payhead & " " & Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 27).DisplayText)))
                            payhead = Trim(payhead)
                            payhead = payhead & " " & Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 28).DisplayText)))
                            payhead = Trim(payhead)
                            payhead = payhead & " " & Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 29).DisplayText)))
                            payhead = Trim(payhead)
                            payhead = payhead & " " & Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 30).DisplayText)))
                            payhead = Trim(payhead)
                            payhead = payhead & " " & Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 31).DisplayText)))
                            payhead = Trim(payhead)

                            ' Pay-head columns apply only when the rate is under 20 and the
                            ' section code is 94I, 94IA or 94IB. For example, a rate of 10 under
                            ' 94IA uses columns 34 to 36 plus the built list; a rate of 20 falls
                            ' to the blank branch.
                            If CDbl(oDataGrid.Financialyear) >= 2016 And Val(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 8).DisplayText) < 20 And (Trim(TransactionSectionCode) = "94I" Or Trim(TransactionSectionCode) = "94IA" Or Trim(TransactionSectionCode) = "94IB") Then
                                arrayTDS(ITSectionCode).PayHeadCode1 = Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 34).DisplayText))) + ByWCF.Delimiter()
                                arrayTDS(ITSectionCode).PayHeadCode2 = Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 35).DisplayText))) + ByWCF.Delimiter()
                                ' PayHeadDetail sits between codes 2 and 3 in the record.
                                arrayTDS(ITSectionCode).PayHeadDetail = payhead + ByWCF.Delimiter()
                                arrayTDS(ITSectionCode).PayHeadCode3 = Trim(UCase(GetPayHeadCode(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 36).DisplayText))) + ByWCF.Delimiter()
                            Else
                                arrayTDS(ITSectionCode).PayHeadCode1 = "" + ByWCF.Delimiter()
                                arrayTDS(ITSectionCode).PayHeadCode2 = "" + ByWCF.Delimiter()
                                arrayTDS(ITSectionCode).PayHeadDetail = "" + ByWCF.Delimiter()
                                arrayTDS(ITSectionCode).PayHeadCode3 = "" + ByWCF.Delimiter()
                                ' The other amount from column 37 is taken only when the section
                                ' cell is blank. Such a row reaches this point only if its name
                                ' column is filled, because of the end-of-data check above.
                                If oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText.Trim = "" Then
                                    If oDataGrid.DataSheet.Cells(GlobalVars.outcount, 37).DisplayText <> "" Then
                                        arrayTDS(ITSectionCode).OtherAmount = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 37).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                                    Else
                                        arrayTDS(ITSectionCode).OtherAmount = "" + ByWCF.Delimiter()
                                    End If
                                Else
                                    arrayTDS(ITSectionCode).OtherAmount = "" + ByWCF.Delimiter()
                                End If
                                arrayTDS(ITSectionCode).SectionName = "" + ByWCF.Delimiter()
                                arrayTDS(ITSectionCode).Reserved1 = "" + ByWCF.Delimiter()
                                arrayTDS(ITSectionCode).Reserved2 = "" + ByWCF.Delimiter()
                                arrayTDS(ITSectionCode).Reserved3 = "" + ByWCF.Delimiter()
                            End If
                        End If
                    End If
                    ' For years before 2013, every extended field is blank except OtherAmount,
                    ' which follows the same column 37 rule as the 2016 branch.
                    If CDbl(oDataGrid.Financialyear) < 2013 Then
                        arrayTDS(ITSectionCode).SectionCode = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).CertificateNo = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).RemittanceRate = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).RemittanceNature = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).AcknowledgementNo = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).CountryCode = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).PayHeadCode1 = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).PayHeadCode2 = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).PayHeadDetail = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).PayHeadCode3 = "" + ByWCF.Delimiter()
                        If oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText.Trim = "" Then
                            If oDataGrid.DataSheet.Cells(GlobalVars.outcount, 37).DisplayText <> "" Then
                                arrayTDS(ITSectionCode).OtherAmount = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 37).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                            Else
                                arrayTDS(ITSectionCode).OtherAmount = "" + ByWCF.Delimiter()
                            End If
                        Else
                            arrayTDS(ITSectionCode).OtherAmount = "" + ByWCF.Delimiter()
                        End If
                        arrayTDS(ITSectionCode).SectionName = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).Reserved1 = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).Reserved2 = "" + ByWCF.Delimiter()
                        arrayTDS(ITSectionCode).Reserved3 = "" + ByWCF.Delimiter()
                    End If
                    ' Moves to the next array slot, so after the loop ITSectionCode equals the
                    ' number of entries.
                    ITSectionCode += 1
                End If

                ' A positive-rate row with zero or blank column 18 sets the flag.
                If Val(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 18).DisplayText & "") = 0 And Val(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 8).DisplayText & "") > 0 Then
                    IsCheckdocomentNumber = True
                End If
                ' Same end-of-data test as above. It also stops rows that skipped the array branch
                ' because the array was already filled.
                If oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText.Trim = "" And oDataGrid.DataSheet.Cells(GlobalVars.outcount, 4).DisplayText.Trim = "" Then
                    Exit For
                End If
                ' Positive-rate rows are candidates for written lines; one with a blank section
                ' cell ends the scan.
                If Val(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 8).DisplayText & "") > 0 Then
                    If Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText) = "" Then
                        Exit For
                    End If
                    ' Only rows whose column 18 equals DeductorNO are written. Other positive-rate
                    ' rows are passed over without stopping.
                    If Val(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 18).DisplayText & "") = DeductorNO Then
                        RecordIndicator = CStr(ModTDS.RowNumber) + ByWCF.Delimiter()
                        TypOfRec = "27" + ByWCF.Delimiter()
                        BatchNumber = Deductorname + ByWCF.Delimiter()
                        ChallanRecordNo = TIN
                        SequenceNo = CStr(DeducteeSrNo) + ByWCF.Delimiter()
                        RecordMode = "" + ByWCF.Delimiter()
                        EmployeeSrNo = "" + ByWCF.Delimiter()
                        ' The line fields are class-level variables, filled the same way as the
                        ' array fields above, and they keep their values after the call.
                        DeducteeCode = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 1).DisplayText) + ByWCF.Delimiter()
                        LastDeducteePAN = "" + ByWCF.Delimiter()
                        DeducteePAN = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 2).DisplayText) + ByWCF.Delimiter()
                        LastPANRefNo = "" + ByWCF.Delimiter()
                        DedudateeRefNo = oDataGrid.PadText(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 3).DisplayText), 10) + ByWCF.Delimiter()

                        DeducteeNameWords = Split(oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 4).DisplayText), "", ""), "", ""), "", ""), " ", -1, CompareMethod.Text)
                        JoinedDeducteeName = ""
                        For NameWordIndex = 0 To UBound(DeducteeNameWords)
                            JoinedDeducteeName = JoinedDeducteeName & Space(1) & DeducteeNameWords(NameWordIndex)
                        Next
                        JoinedDeducteeName = Trim(JoinedDeducteeName)
                        DeducteeName = oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(Trim(JoinedDeducteeName), "", ""), "", ""), "", "") & ByWCF.Delimiter()

                        TDSAmount = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 10).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                        Surcharge = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 11).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                        EducationCess = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 12).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                        TotalTaxDeducted = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 13).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                        LastTotalTaxDeducted = "" + ByWCF.Delimiter()
                        TotalTaxDeposited = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 15).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                        LastTotalTaxDeposited = "" + ByWCF.Delimiter()
                        TotalPurchaseValue = "" + ByWCF.Delimiter()
                        AmountPaid = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 5).DisplayText), 2, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()

                        date1 = CDate(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 6).DisplayText)
                        LinePaymentDate = date1.ToString("")
                        PaymentDate = oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(LinePaymentDate, "", ""), "", ""), "", "") & ByWCF.Delimiter()
                        ' Unlike array entries, a written line needs column 14 as well; a blank
                        ' deduction date throws.
                        date1 = CDate(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 14).DisplayText)
                        LineDeductedDate = date1.ToString("")
                        DateOfDeduction = oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(LineDeductedDate, "", ""), "", ""), "", "") & ByWCF.Delimiter()

                        DepositDate = "" + ByWCF.Delimiter()
                        DeductionRatePercent = FormatNumber(Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 8).DisplayText), 4, TriState.True, TriState.False, TriState.False) + ByWCF.Delimiter()
                        GrossingUpIndicator = "" + ByWCF.Delimiter()
                        ' Same year rule for the book-entry flag as for array entries.
                        If CDbl(oDataGrid.Financialyear) > 2012 Then
                            BookEntryFlag = "" + ByWCF.Delimiter()
                        Else
                            BookEntryFlag = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 7).DisplayText) + ByWCF.Delimiter()
                        End If
                        FurnishingDate = "" + ByWCF.Delimiter()
                        Reason = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 19).DisplayText) + ByWCF.Delimiter()
                        Remarks2 = "" + ByWCF.Delimiter()
                        Remarks3 = "" + ByWCF.Delimiter()
                        SectionCode = ""
                        ' For 2013 on, written lines take the section code from
                        ' getSectionCodeFY2013 and only the certificate number from column 20. The
                        ' remittance and country fields stay blank, unlike array entries.
                        If CDbl(oDataGrid.Financialyear) < 2013 Then
                            SectionCode = "" + ByWCF.Delimiter()
                            CertificateNo = "" + ByWCF.Delimiter()
                            RemittanceRate = "" + ByWCF.Delimiter()
                            RemittanceNature = "" + ByWCF.Delimiter()
                            AcknowledgementNo = "" + ByWCF.Delimiter()
                            CountryCode = "" + ByWCF.Delimiter()
                        Else
                            SectionCode = Trim(getSectionCodeFY2013(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 0).DisplayText)) + ByWCF.Delimiter()
                            CertificateNo = Trim(oDataGrid.DataSheet.Cells(GlobalVars.outcount, 20).DisplayText) + ByWCF.Delimiter()
                            RemittanceRate = "" + ByWCF.Delimiter()
                            RemittanceNature = "" + ByWCF.Delimiter()
                            AcknowledgementNo = "" + ByWCF.Delimiter()
                            CountryCode = "" + ByWCF.Delimiter()
                        End If
                        ' Pay-head fields are always blank on written lines, whatever the year.
                        PayHeadCode1 = "" + ByWCF.Delimiter()
                        PayHeadCode2 = "" + ByWCF.Delimiter()
                        PayHeadDetail = "" + ByWCF.Delimiter()
                        PayHeadCode3 = "" + ByWCF.Delimiter()

                        ' The order of this concatenation is the field order of each output
                        ' record, so moving a term moves that field in every line. The joined
                        ' record goes through ReplaceText three times before the newline is added.
                        TDSString.Append(oDataGrid.ReplaceText(oDataGrid.ReplaceText(oDataGrid.ReplaceText(RecordIndicator + TypOfRec + BatchNumber + ChallanRecordNo + SequenceNo + RecordMode + EmployeeSrNo + DeducteeCode + LastDeducteePAN + DeducteePAN + LastPANRefNo + DedudateeRefNo + DeducteeName + TDSAmount + Surcharge + EducationCess + TotalTaxDeducted + LastTotalTaxDeducted + TotalTaxDeposited + LastTotalTaxDeposited + TotalPurchaseValue + AmountPaid + PaymentDate + DateOfDeduction + DepositDate + DeductionRatePercent + GrossingUpIndicator + BookEntryFlag + FurnishingDate + Reason + Remarks2 + Remarks3 + SectionCode + CertificateNo + RemittanceRate + RemittanceNature + AcknowledgementNo + CountryCode + PayHeadCode1 + PayHeadCode2 + PayHeadDetail + PayHeadCode3, "", ""), "", ""), "", "") & Environment.NewLine)
                        ' Only written lines advance the counters. With TASnumber 5 and two lines
                        ' written, RowNumber ends at 8 and the serial at 3.
                        ModTDS.RowNumber += 1
                        DeducteeSrNo += 1
                        ' This holds the serial the next line would get, one past the last one
                        ' written.
                        LastSerialNo = DeducteeSrNo
                    End If
                End If
            Next
            ' Rows that went to the array add nothing to this string.
            Return TDSString.ToString
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Function

End Class
End Namespace
