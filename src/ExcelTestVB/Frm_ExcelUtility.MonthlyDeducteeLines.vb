' Builds a block of text lines from the rows of DtExcel, one line per qualifying row, each line a
' fixed sequence of fields that are each followed by BN(). Rows with a negative "Invoice No." are
' laid out from the DataRow's own columns into qRecord. Rows with a positive value are laid out
' from cells of xlSheet at row DCTDS.index into the form-level q-fields, and are written only when
' their "Month" column equals pCompanyId. Both paths share the counters sBatchNo and gBatchNo,
' which number the lines, and both update form-level totals such as gCountRecordNumber,
' gChallanCount and gLastRowNumber. The lines are gathered in a StringBuilder and returned as one
' string; an exception shows its message instead.
Imports System.Data.OleDb
Imports System.IO.File
Imports System.Text
Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data
Imports System.Runtime.InteropServices.Marshal
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Actions
Imports unvell.ReoGrid.Data
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Events
Imports unvell.ReoGrid.Formula
Imports unvell.ReoGrid.Interaction
Imports unvell.ReoGrid.Main
Imports unvell.ReoGrid.Office
Imports unvell.ReoGrid.Print
Imports unvell.ReoGrid.Rendering
Imports unvell.ReoGrid.Utility
Imports System.ComponentModel

Imports BrasatiaDownload.LIB
Imports System.Security.Cryptography
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the newline-terminated lines, or an empty string when no row qualifies. pYear is
    ''' copied into every line as it stands, while pMonth only seeds the header counter.
    ''' </summary>
    Private Function ConvertToExcelDataAnotherCopy7(ByVal pCompanyId As Integer, ByVal pTan As String, ByVal pMonth As Integer, Optional ByVal pYear As String = "", Optional ByVal pResend As Boolean = False, Optional ByVal pNew As Boolean = False) As String

        Dim sRecords As String
        Dim sBatchNo As Double
        Dim sParts As Object
        Dim sName As String
        Dim sBuff As StringBuilder
        Dim nPart As Double
        Dim datarows As IEnumerable(Of DataRow)

        Try
            Dim objFSO As Scripting.FileSystemObject
            sRecords = ""
            sBuff = New StringBuilder

            ' sBatchNo numbers the lines within this output from 1. gBatchNo starts at pMonth + 1,
            ' so pMonth 3 gives a first header of 4, then 5 and so on. Both counters advance
            ' together for every emitted line, so they stay pMonth apart.
            sBatchNo = 1
            gBatchNo = pMonth + 1
            objFSO = New Scripting.FileSystemObject


            Dim TotalRows As Integer
            TotalRows = xlSheet.GetDataRange.BottomRowIndex

            ' Each row's "Invoice No." is read with Val here, so rows whose value reads as zero,
            ' such as zero, blank or non-numeric text, never reach the loop.
            datarows = From dw In DtExcel.AsEnumerable() Where Val("" & dw.Item("Invoice No.")) <> 0 Select dw
            For Each dr As DataRow In datarows
                ' Zero values were filtered out above, so only negative invoice numbers such as
                ' -12 take this branch.
                If Val(dr("Invoice No.")) <= 0 Then
                    ' The flag is set once any negative row is seen, and this method never clears
                    ' it.
                    gCountInvoiceNumber = True
                    qRecord.qtHeader = gBatchNo & BN()
                    qRecord.qtDeductee = "DN" & BN()
                    qRecord.qtInvoice = pTan & BN()
                    ' Unlike its neighbours, this field gets no BN() suffix.
                    qRecord.qsTdsType = pYear
                    qRecord.qsRowNumber = sBatchNo & BN()
                    qRecord.qsPaymentType = "194C" & BN()
                    qRecord.qsSection = BN() & ""
                    qRecord.qsHsn = BN() & ""
                    qRecord.qsReverseChargeYN = BN() & ""
                    qRecord.qsTdsYn = Trim(UCase(dr("Transaction Type"))) & BN()
                    qRecord.qsValueExTaxInr = BN() & ""
                    qRecord.qsTdsExchangeRate = FixedText(Trim(UCase(dr("Description"))), 10) & BN()
                    sName = ""
                    sName = Trim(UCase(dr("Transaction Type")))
                    sName = CleanText(Trim(dr("")))
                    qRecord.qsTdsDeductedInInr = ReplaceAll(ReplaceAll(ReplaceAll(Trim(sName), "", ""), "", ""), "", "") & BN()
                    ' Wrapping the cell in Val turns blank or non-numeric text into 0.00 instead
                    ' of throwing. The FormatNumber arguments give two decimals, a leading zero, a
                    ' plain minus sign and no digit grouping, so 1234.5 becomes "1234.50" and -0.5
                    ' becomes "-0.50".
                    qRecord.qsValueExTaxInForeign = FormatNumber(Val(dr("Invoice No.")), 2, TriState.True, TriState.False, TriState.False) & BN()
                    qRecord.qsActualDeductionInForeign = FormatNumber(Val(dr("Exchange Rate")), 2, TriState.True, TriState.False, TriState.False) & BN()
                    qRecord.qsTdsDeductibleInForeign = FormatNumber(Val(dr("Rounding Off")), 2, TriState.True, TriState.False, TriState.False) & BN()
                    qRecord.qsRateOfTax = FormatNumber(Val(dr("ECS & Higher Education CESS")), 2, TriState.True, TriState.False, TriState.False) & BN()
                    qRecord.qsTaxDeductedAtSource = BN() & ""
                    qRecord.qsTaxDeposited = FormatNumber(Val(dr("PAN")), 2, TriState.True, TriState.False, TriState.False) & BN()
                    qRecord.qsDateCr = BN() & ""
                    qRecord.qsDateDeduction = BN() & ""
                    qRecord.qsTypeOfPaymentEcf = FormatNumber(Val(dr("Rate")), 2, TriState.True, TriState.False, TriState.False) & BN()
                    ' CDate must parse this column as a date. A blank or unparseable value throws,
                    ' and the Catch then abandons the whole conversion. The certificate date below
                    ' is optional and is guarded by a blank check.
                    qRecord.qsLinkType = getDateFormat(CDate("" & dr("Issueing/receiving Status"))) & BN()
                    If "" & dr("Certificate Number") <> "" Then
                        qRecord.qsCertificateNo = getDateFormat(CDate("" & dr("Certificate Number"))) & BN()
                    Else
                        qRecord.qsCertificateNo = BN() & ""
                    End If
                    qRecord.qsDateOfIssue = BN() & ""
                    qRecord.qsTypeOfPayment = BN() & ""
                    qRecord.qsCertificateNoEcf = BN() & ""
                    If CDbl(gYear) > 2012 Then
                        qRecord.qsRefrenceNumberEcf = BN() & ""
                    Else
                        qRecord.qsRefrenceNumberEcf = BN() & ""
                    End If
                    qRecord.qsBsrCode = BN() & ""
                    qRecord.qsFeeDeductedPayable = Trim("" & dr("")) & BN()
                    qRecord.qsSurcharge = BN() & ""
                    qRecord.qsCessAdd = BN() & ""
                    qsHighEduCess = ""
                    ' The "BSR Code" value only survives into the line for years before 2013,
                    ' because the later-year branch overwrites qsFiller7.
                    qRecord.qsFiller7 = Trim("" & dr("BSR Code"))
                    ' Before 2013, qsFiller6 and qsFiller8 to qsFiller10 are not assigned on this
                    ' path. They therefore carry whatever qRecord already holds into the
                    ' concatenation below.
                    If CDbl(gYear) < 2013 Then
                        qRecord.qsHighEduCess = BN() & ""
                        qRecord.qsTotalTaxesDeposit = BN() & ""
                        qRecord.qsDateDeductionDftc = BN() & ""
                        qRecord.qsPanDeductee = BN() & ""
                        qRecord.qsPanStatus = BN() & ""
                        qRecord.qsFiller1 = BN() & ""
                        qRecord.qsFiller2 = BN() & ""
                        qRecord.qsFiller3 = BN() & ""
                        qRecord.qsFiller4 = BN() & ""
                        qRecord.qsFiller5 = BN() & ""
                    Else
                        ' The cess field for 2013 onward depends on the normalised text of
                        ' info-sheet cell (15, 1), which is re-read for every row.
                        If Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Then
                            qRecord.qsHighEduCess = "" & BN()
                        ElseIf Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Then
                            qRecord.qsHighEduCess = "" & BN()
                        Else
                            qRecord.qsHighEduCess = "" & BN()
                        End If
                        qRecord.qsTotalTaxesDeposit = Trim("" & dr("")) & BN()
                        qRecord.qsDateDeductionDftc = BN() & ""
                        qRecord.qsPanDeductee = BN() & ""
                        qRecord.qsPanStatus = BN() & ""
                        qRecord.qsFiller1 = BN() & ""
                        qRecord.qsFiller2 = BN() & ""
                        qRecord.qsFiller3 = BN() & ""
                        qRecord.qsFiller4 = BN() & ""
                        qRecord.qsFiller5 = BN() & ""
                        qRecord.qsFiller6 = BN() & ""
                        qRecord.qsFiller7 = BN() & ""
                        qRecord.qsFiller8 = BN() & ""
                        qRecord.qsFiller9 = BN() & ""
                        qRecord.qsFiller10 = BN() & ""
                    End If
                    ' The order of this concatenation is the line layout, so a new field must be
                    ' placed at its exact position. This line also carries filler fields 6 to 10,
                    ' which the positive-invoice line does not.
                    sRecords = qRecord.qtHeader & qRecord.qtDeductee & qRecord.qtInvoice & qRecord.qsTdsType & qRecord.qsRowNumber & qRecord.qsPaymentType & qRecord.qsSection & qRecord.qsHsn & qRecord.qsReverseChargeYN & qRecord.qsTdsYn & qRecord.qsValueExTaxInr & qRecord.qsTdsExchangeRate & qRecord.qsTdsDeductedInInr & qRecord.qsValueExTaxInForeign & qRecord.qsActualDeductionInForeign
                    sRecords = sRecords & qRecord.qsTdsDeductibleInForeign & qRecord.qsRateOfTax & qRecord.qsTaxDeductedAtSource & qRecord.qsTaxDeposited & qRecord.qsDateCr & qRecord.qsDateDeduction & qRecord.qsTypeOfPaymentEcf & qRecord.qsLinkType & qRecord.qsCertificateNo & qRecord.qsDateOfIssue & qRecord.qsTypeOfPayment & qRecord.qsCertificateNoEcf & qRecord.qsRefrenceNumberEcf & qRecord.qsBsrCode & qRecord.qsFeeDeductedPayable
                    sRecords = sRecords & qRecord.qsSurcharge & qRecord.qsCessAdd & qRecord.qsHighEduCess & qRecord.qsTotalTaxesDeposit & qRecord.qsDateDeductionDftc & qRecord.qsPanDeductee & qRecord.qsPanStatus & qRecord.qsFiller1 & qRecord.qsFiller2 & qRecord.qsFiller3 & qRecord.qsFiller4 & qRecord.qsFiller5 & qRecord.qsFiller6 & qRecord.qsFiller7 & qRecord.qsFiller8 & qRecord.qsFiller9 & qRecord.qsFiller10 & Environment.NewLine
                    sBuff.Append(sRecords)
                    ' gCountRecordNumber counts only the lines built from negative invoice
                    ' numbers.
                    gBatchNo += 1
                    sBatchNo += 1
                    gCountRecordNumber += 1
                End If

                ' Uses sheet row DCTDS.index rather than dr. Column 11 reading zero while column
                ' 10 is positive, for example 0 and 250, sets pResend.
                If Val(xlSheet.Cells(DCTDS.index, 11).DisplayText & "") = 0 And Val(xlSheet.Cells(DCTDS.index, 10).DisplayText & "") > 0 Then
                    pResend = True
                End If

                ' This check runs after any negative-invoice line has already been appended. The
                ' loop ends at the first pass where columns 0 and 4 of the sheet row are both
                ' blank.
                If xlSheet.Cells(DCTDS.index, 0).DisplayText.Trim = "" And xlSheet.Cells(DCTDS.index, 4).DisplayText.Trim = "" Then
                    Exit For
                End If

                If Val(dr("Invoice No.")) > 0 Then

                    ' Positive rows also stop the whole loop when sheet column 0 alone is blank.
                    If Trim(xlSheet.Cells(DCTDS.index, 0).DisplayText) = "" Then
                        Exit For
                    End If

                    ' Only rows whose "Month" reads the same as pCompanyId are emitted. With
                    ' pCompanyId 4, a row with Month "4" is written and a row with "5" is skipped,
                    ' and a skipped row does not advance any counter.
                    If Val(dr("Month")) = pCompanyId Then
                        qtHeader = gBatchNo & BN()
                        qtDeductee = "DN" & BN()
                        qtInvoice = pTan & BN()
                        qsTdsType = pYear
                        qsRowNumber = sBatchNo & BN()
                        qsPaymentType = "194C" & BN()
                        ' An empty gFormNo selects section and rate lookups from sheet column 3,
                        ' falling back to party lookups on column 4. A year after 2009 takes the
                        ' section text from column 2, and any other case leaves the section field
                        ' as BN() alone.
                        If gFormNo = "" Then
                            If UCase(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText)) <> "" And UCase(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText)) <> "" And UCase(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText)) <> "" Then
                                qsSection = CStr(getSectionCode(UCase(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText)))) & BN()
                                qsTdsExchangeRate = GetRateCode(Trim(GetSectionName(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText)))) & BN()
                            Else
                                qsSection = ReplaceAll(ReplaceAll(ReplaceAll(GetPartyName(Trim(xlSheet.Cells(DCTDS.index, 4).DisplayText)), "", ""), "", ""), "", "") & BN()
                                qsTdsExchangeRate = ReplaceAll(ReplaceAll(ReplaceAll(GetPartyCode(Trim(xlSheet.Cells(DCTDS.index, 4).DisplayText)), "", ""), "", ""), "", "") & BN()
                            End If
                        ElseIf CDbl(gYear) > 2009 Then
                            If UCase(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText)) = "" Or UCase(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText)) = "" Or UCase(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText)) = "" Then
                                qsSection = Trim(xlSheet.Cells(DCTDS.index, 2).DisplayText) & BN()
                            Else
                                qsSection = Trim(xlSheet.Cells(DCTDS.index, 2).DisplayText) & BN()
                            End If
                        Else
                            qsSection = BN() & ""
                        End If

                        qsHsn = BN() & ""
                        qsReverseChargeYN = BN() & ""
                        qsTdsYn = Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText) & BN()
                        qsValueExTaxInr = BN() & ""
                        qsTdsExchangeRate = FixedText(Trim(xlSheet.Cells(DCTDS.index, 3).DisplayText), 10) & BN()

                        ' The party text in column 4 is split and its pieces are rejoined with
                        ' single spaces. The Trim below removes the space that the loop puts
                        ' before the first piece.
                        sParts = Split(ReplaceAll(ReplaceAll(ReplaceAll(Trim(xlSheet.Cells(DCTDS.index, 4).DisplayText), "", ""), "", ""), "", ""), "", -1, CompareMethod.Text)
                        sName = ""
                        For nPart = 0 To UBound(sParts, 1)
                            sName = sName & Space(1) & sParts(nPart)
                        Next
                        sName = Trim(sName)
                        qsTdsDeductedInInr = ReplaceAll(ReplaceAll(ReplaceAll(Trim(sName), "", ""), "", ""), "", "") & BN()

                        ' These FormatNumber calls receive the raw display text without Val. A
                        ' blank or non-numeric cell therefore raises InvalidCastException, and
                        ' everything built so far is lost in the Catch.
                        qsValueExTaxInForeign = FormatNumber(Trim(xlSheet.Cells(DCTDS.index, 7).DisplayText), 2, TriState.True, TriState.False, TriState.False) & BN()
                        qsActualDeductionInForeign = FormatNumber(Trim(xlSheet.Cells(DCTDS.index, 8).DisplayText), 2, TriState.True, TriState.False, TriState.False) & BN()
                        qsTdsDeductibleInForeign = FormatNumber(Trim(xlSheet.Cells(DCTDS.index, 9).DisplayText), 2, TriState.True, TriState.False, TriState.False) & BN()
                        qsRateOfTax = FormatNumber(Trim(xlSheet.Cells(DCTDS.index, 10).DisplayText), 2, TriState.True, TriState.False, TriState.False) & BN()
                        qsTaxDeductedAtSource = BN() & ""
                        qsTaxDeposited = FormatNumber(Trim(xlSheet.Cells(DCTDS.index, 12).DisplayText), 2, TriState.True, TriState.False, TriState.False) & BN()
                        qsDateCr = BN() & ""
                        qsDateDeduction = BN() & ""
                        qsTypeOfPaymentEcf = FormatNumber(Trim(xlSheet.Cells(DCTDS.index, 6).DisplayText), 2, TriState.True, TriState.False, TriState.False) & BN()

                        ' Column 5 must hold a parseable date, which is written as yyyy-MM-dd with
                        ' the four-digit year first. Column 13 is optional and becomes BN() alone
                        ' when it is blank.
                        qsLinkType = ReplaceAll(ReplaceAll(ReplaceAll(CDate(xlSheet.Cells(DCTDS.index, 5).DisplayText).ToString("yyyy-MM-dd"), "", ""), "", ""), "", "") & BN()
                        If Trim(xlSheet.Cells(DCTDS.index, 13).DisplayText) <> "" Then
                            qsCertificateNo = ReplaceAll(ReplaceAll(ReplaceAll(CDate(xlSheet.Cells(DCTDS.index, 13).DisplayText).ToString("yyyy-MM-dd"), "", ""), "", ""), "", "") & BN()
                        Else
                            qsCertificateNo = BN() & ""
                        End If
                        qsDateOfIssue = BN() & ""
                        qsTypeOfPayment = BN() & ""
                        qsCertificateNoEcf = BN() & ""
                        If CDbl(gYear) > 2012 Then
                            qsRefrenceNumberEcf = BN() & ""
                        Else
                            qsRefrenceNumberEcf = BN() & ""
                        End If

                        qsBsrCode = BN() & ""
                        qsFeeDeductedPayable = Trim(xlSheet.Cells(DCTDS.index, 15).DisplayText) & BN()
                        qsSurcharge = BN() & ""
                        qsCessAdd = BN() & ""
                        qsHighEduCess = ""
                        ' Both year branches assign the fields up to qsFiller1. Fillers 2 to 5 are
                        ' set after the branch, so every positive-invoice line has the same field
                        ' count.
                        If CDbl(gYear) < 2013 Then
                            qsHighEduCess = BN() & ""
                            qsTotalTaxesDeposit = BN() & ""
                            qsDateDeductionDftc = BN() & ""
                            qsPanDeductee = BN() & ""
                            qsPanStatus = BN() & ""
                            qsFiller1 = BN() & ""
                        Else
                            If Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Then
                                qsHighEduCess = "" & BN()
                            ElseIf Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Or Trim(NormalizeText(Trim(xlInfoSheet.Cells(15, 1).Value.ToString()))) = "" Then
                                qsHighEduCess = "" & BN()
                            Else
                                qsHighEduCess = "" & BN()
                            End If
                            qsTotalTaxesDeposit = Trim(xlSheet.Cells(DCTDS.index, 16).DisplayText) & BN()
                            qsDateDeductionDftc = BN() & ""
                            qsPanDeductee = BN() & ""
                            qsPanStatus = BN() & ""
                            qsFiller1 = BN() & ""
                        End If
                        qsFiller2 = BN() & ""
                        qsFiller3 = BN() & ""
                        qsFiller4 = BN() & ""
                        qsFiller5 = BN() & ""

                        ' This line ends at qsFiller5, and the whole line, not individual fields,
                        ' goes through the ReplaceAll chain before the newline is added.
                        sBuff.Append(ReplaceAll(ReplaceAll(ReplaceAll(qtHeader & qtDeductee & qtInvoice & qsTdsType & qsRowNumber & qsPaymentType & qsSection & qsHsn & qsReverseChargeYN & qsTdsYn & qsValueExTaxInr & qsTdsExchangeRate & qsTdsDeductedInInr & qsValueExTaxInForeign & qsActualDeductionInForeign & qsTdsDeductibleInForeign & qsRateOfTax & qsTaxDeductedAtSource & qsTaxDeposited & qsDateCr & qsDateDeduction & qsTypeOfPaymentEcf & qsLinkType & qsCertificateNo & qsDateOfIssue & qsTypeOfPayment & qsCertificateNoEcf & qsRefrenceNumberEcf & qsBsrCode & qsFeeDeductedPayable & qsSurcharge & qsCessAdd & qsHighEduCess & qsTotalTaxesDeposit & qsDateDeductionDftc & qsPanDeductee & qsPanStatus & qsFiller1 & qsFiller2 & qsFiller3 & qsFiller4 & qsFiller5, "", ""), "", ""), "", "") & Environment.NewLine)

                        ' Counts each emitted line only when the year is after 2012 and pCompanyId
                        ' equals gLastMonth - 2. For example, gLastMonth 6 counts rows for
                        ' pCompanyId 4.
                        If CDbl(gYear) > 2012 And pCompanyId = gLastMonth - 2 Then
                            gChallanCount += 1
                        End If
                        gBatchNo += 1
                        sBatchNo += 1
                        ' This assignment follows the increment, so gLastRowNumber holds the next
                        ' row number. After three lines starting from 1 it holds 4.
                        ' Negative-invoice lines advance sBatchNo without updating it.
                        gLastRowNumber = sBatchNo
                    End If

                End If
            Next

            ' An empty result means no row passed the filters before the loop ended.
            ConvertToExcelDataAnotherCopy7 = sBuff.ToString

        Catch ex As Exception
            ' The result is never assigned on this path, so the caller gets Nothing and any
            ' partially built lines are discarded.
            MsgBox(ex.Message.ToString())
        End Try
    End Function
End Class
End Namespace
