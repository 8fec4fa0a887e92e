' Builds a newline-separated block of assessee detail records by walking the master DataTable and
' the TDS worksheet side by side, one output line for each worksheet row that belongs to the
' requested part. Master rows whose StringTable column 21003 value is not positive are instead
' copied field by field into the class-level arrDXC array and logged as not exported. Each master
' row with a positive value uses up one worksheet row, tracked by the class-level ExcelRowIndex,
' so table order must match sheet order and the caller must set ExcelRowIndex before the call.
' ItemIndex, DXCIndex, LastRowCount and the per-field members are class-level state that stays
' updated after the call returns.
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Text
Imports System.Security.Cryptography
Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.Forms
Imports DevExpress.XtraSpreadsheet.Commands
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Runtime.InteropServices
Imports WebControlCS
Imports WatiN.Core
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each emitted line is a fixed sequence of fields, and every field but TLSerial ends with
    ''' GetSeparator(). ItemIndex numbers lines from InitialItrPart + 1. On any exception the
    ''' message is shown and the function returns Nothing, so text already built is lost.
    ''' </summary>
    Private Function GenerateAsesseeInfoXMLFromExcel(ByVal myItrPart As Integer, ByVal TypeReconcile As String, ByVal InitialItrPart As Integer, Optional ByVal AlertText As String = "", Optional boolLastRow As Boolean = False, Optional ByVal AccountBanksNotExported As Boolean = False) As String
        Try
            ' Strips the fixed prompt phrase and reads the number that follows, e.g. ". Assessee
            ' details will be downloaded from row 12" gives 12. An empty AlertText gives Val("") =
            ' 0.
            Dim assesseeRowNo As Integer = Val(Replace(AlertText, ". Assessee details will be downloaded from row ", ""))
            Dim exptRowNumber As Integer = 0
            Dim stwXMLAsseeDtlFromExcel As New System.Text.StringBuilder
            Dim countrw As Double = 1
            ' For example, InitialItrPart = 4 makes the first emitted AssNo 5 and the first logged
            ' row number 5.
            ItemIndex = InitialItrPart + 1
            exptRowNumber = ItemIndex
            Dim deducteeNameParts As Object
            Dim deducteeFullName As String
            Dim boolNotExported As Boolean
            Dim iCount As Double
            Dim Year, Month As String
            Dim fso As New Scripting.FileSystemObject
            ' Bottom row index of the sheet's used data range.
            Dim myLastRowTDSSheet As Integer = MyTDSSheet.GetDataRange().BottomRowIndex

            ' Visits, in table order, only master rows whose CalculatedAmount compares greater
            ' than zero. The worksheet is not filtered the same way, so the two stay aligned only
            ' while the master rows line up with the sheet rows.
            For Each row As DataRow In dtMaster.AsEnumerable().Where(Function(r) r.Field(Of String)("CalculatedAmount") > 0).Select(Function(r) r)

                ' The flags gate this block. In the call that first meets a non-positive row, both
                ' flags become true, so every later non-positive row in that call is recorded too.
                ' A call that starts with the class-level flag already true has the local flag
                ' false, so the block is skipped.
                If Val("" & row(StringTable.GetString(21003))) <= 0 AndAlso (Not boolAccountBanksAedNotExported Or boolNotExported) Then
                    boolAccountBanksAedNotExported = True
                    boolNotExported = True
                    SaveDetails("Account Banks data has not been exported for Assessee No " & assesseeRowNo & " Row " & exptRowNumber)
                    exptRowNumber += 1
                    ' Grows the array to DXCIndex + 1 slots and keeps the earlier entries.
                    ' DXCIndex is raised at the end of the block, so each recorded row gets its
                    ' own slot.
                    ReDim Preserve arrDXC(DXCIndex)
                    arrDXC(DXCIndex).AssNo = ItemIndex & GetSeparator()
                    arrDXC(DXCIndex).TLNo = "321" & GetSeparator()
                    arrDXC(DXCIndex).RuleName = TypeReconcile & GetSeparator()
                    ' AlertText is stored as given, with no separator appended.
                    arrDXC(DXCIndex).TLSerial = AlertText
                    arrDXC(DXCIndex).MyRowNo = countrw & GetSeparator()
                    arrDXC(DXCIndex).IsCalc = "1" & GetSeparator()
                    arrDXC(DXCIndex).BilNo = "" & GetSeparator()
                    arrDXC(DXCIndex).TAN = Trim(row(StringTable.GetString(64708))) & GetSeparator()
                    arrDXC(DXCIndex).BillPeriod = "" & GetSeparator()
                    arrDXC(DXCIndex).CompanyAddress = Trim(row(StringTable.GetString(20851))) & GetSeparator()
                    arrDXC(DXCIndex).Reference = "" & GetSeparator()
                    ' Passes width 10 for the deductee code.
                    arrDXC(DXCIndex).DeducteeCode = PreAddZero(Trim(row(StringTable.GetString(64733))), 10) & GetSeparator()
                    deducteeFullName = Trim(row(StringTable.GetString(20822)))
                    arrDXC(DXCIndex).DeducteeName = FormatXMLStr(Trim(row(StringTable.GetString(20822)))) & GetSeparator()
                    ' FormatNumber with 2 decimals, a leading zero, no parentheses and no digit
                    ' grouping, e.g. "1234.5" becomes "1234.50" and ".5" becomes "0.50".
                    arrDXC(DXCIndex).AmountPaid = FormatNumber(Trim(row(StringTable.GetString(14266))), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                    arrDXC(DXCIndex).BookedExpenses = FormatNumber(Trim(row(StringTable.GetString(23944))), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                    arrDXC(DXCIndex).TdsDeducted = FormatNumber(Trim(row(StringTable.GetString(32454))), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                    arrDXC(DXCIndex).RateOfTds = FormatNumber(Trim(row(StringTable.GetString(64750))), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                    arrDXC(DXCIndex).PartNoOfChallan = "" & GetSeparator()
                    arrDXC(DXCIndex).TdsDeposited = FormatNumber(Trim(row(StringTable.GetString(24022))), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                    arrDXC(DXCIndex).ChallanNo = "" & GetSeparator()
                    arrDXC(DXCIndex).StorDate = "" & GetSeparator()
                    arrDXC(DXCIndex).AmountCredited = FormatNumber(Trim(row(StringTable.GetString(20960))), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                    ' The date is parsed with CDate, which throws on a value it cannot read and
                    ' sends control to the Catch. It is then formatted with StringTable entry
                    ' 59999 and has three StringTable substrings removed.
                    arrDXC(DXCIndex).BankDate = ReplaceString(ReplaceString(ReplaceString(CDate(row(StringTable.GetString(23172))).ToString(StringTable.GetString(59999)), StringTable.GetString(4989), ""), StringTable.GetString(35656), ""), StringTable.GetString(17708), "") & GetSeparator()
                    ' The transaction date is optional here. An empty cell gives an empty field
                    ' instead of a CDate failure.
                    If row(StringTable.GetString(20913)).ToString <> "" Then
                        arrDXC(DXCIndex).DateTrans = ReplaceString(ReplaceString(ReplaceString(CDate(row(StringTable.GetString(20913))).ToString(StringTable.GetString(59999)), StringTable.GetString(4989), ""), StringTable.GetString(35656), ""), StringTable.GetString(17708), "") & GetSeparator()
                    Else
                        arrDXC(DXCIndex).DateTrans = "" & GetSeparator()
                    End If
                    arrDXC(DXCIndex).Year = "" & GetSeparator()
                    ' The column 21003 value is written with 4 decimals, e.g. 0 becomes "0.0000".
                    arrDXC(DXCIndex).RateActApp = FormatNumber(Val(row(StringTable.GetString(21003))), 4, TriState.True, TriState.False, TriState.False) & GetSeparator()
                    arrDXC(DXCIndex).Month = "" & GetSeparator()
                    ' Certificate numbers are kept only when FinancialYearStart is 2012 or
                    ' earlier. From 2013 on the field is empty.
                    If CDbl(FinancialYearStart) > 2012 Then
                        arrDXC(DXCIndex).CertificateNumber = "" & GetSeparator()
                    Else
                        arrDXC(DXCIndex).CertificateNumber = Trim(row(StringTable.GetString(64799))) & GetSeparator()
                    End If
                    arrDXC(DXCIndex).RemitNoChnNo = "" & GetSeparator()
                    arrDXC(DXCIndex).BranchCode = Trim(row(StringTable.GetString(64832))) & GetSeparator()
                    arrDXC(DXCIndex).remark1 = "" & GetSeparator()
                    arrDXC(DXCIndex).remark2 = "" & GetSeparator()
                    SectionCode = ""
                    ' Both section fields take the raw section text without a separator.
                    ' DeductionSection is overwritten further down with an empty, separated value
                    ' in both year branches, so only OriginalSection keeps this text.
                    arrDXC(DXCIndex).DeductionSection = Trim(row(StringTable.GetString(22734))) & ""
                    arrDXC(DXCIndex).OriginalSection = Trim(row(StringTable.GetString(22734))) & ""
                    If CDbl(FinancialYearStart) < 2013 Then
                        arrDXC(DXCIndex).SectionCode = "" & GetSeparator()
                        arrDXC(DXCIndex).NatureOfPayment = "" & GetSeparator()
                        arrDXC(DXCIndex).AmtTransferedDedDate = "" & GetSeparator()
                        arrDXC(DXCIndex).BankName = "" & GetSeparator()
                        arrDXC(DXCIndex).MyMasterSheetDate = "" & GetSeparator()
                        arrDXC(DXCIndex).MyAssesseeNo = "" & GetSeparator()
                        arrDXC(DXCIndex).DedType = "" & GetSeparator()
                        arrDXC(DXCIndex).CompanyPan = "" & GetSeparator()
                        arrDXC(DXCIndex).Tds = "" & GetSeparator()
                        arrDXC(DXCIndex).RuleTds = "" & GetSeparator()
                        ' Reads a property, named by StringTable entry 32782, from the section
                        ' cell value by late binding and compares the result with entry 32041. A
                        ' positive exemption amount is formatted to 2 decimals; otherwise
                        ' StringTable entry 32019 is used.
                        If CallByName(row(StringTable.GetString(22734)), StringTable.GetString(32782), CallType.Get) = StringTable.GetString(32041) Then
                            If Val(row(StringTable.GetString(64875))) > 0 Then
                                arrDXC(DXCIndex).ExemptionAmount = FormatNumber(Val(row(StringTable.GetString(64875))), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                            Else
                                arrDXC(DXCIndex).ExemptionAmount = StringTable.GetString(32019) & GetSeparator()
                            End If
                        Else
                            arrDXC(DXCIndex).ExemptionAmount = "" & GetSeparator()
                        End If
                        arrDXC(DXCIndex).DeductionSection = "" & GetSeparator()
                        arrDXC(DXCIndex).Remark3 = "" & GetSeparator()
                        arrDXC(DXCIndex).Remark4 = "" & GetSeparator()
                        arrDXC(DXCIndex).Remark5 = "" & GetSeparator()
                    Else
                        ' From 2013 on, the section code is derived from the trimmed section text,
                        ' and the nature of payment comes from the row.
                        arrDXC(DXCIndex).SectionCode = Trim(getSectionCodeFY2013(Trim(row(StringTable.GetString(22734))) & "")) & GetSeparator()
                        arrDXC(DXCIndex).NatureOfPayment = Trim(row(StringTable.GetString(21048))) & GetSeparator()
                        arrDXC(DXCIndex).AmtTransferedDedDate = "" & GetSeparator()
                        arrDXC(DXCIndex).BankName = "" & GetSeparator()
                        arrDXC(DXCIndex).MyMasterSheetDate = "" & GetSeparator()
                        arrDXC(DXCIndex).MyAssesseeNo = "" & GetSeparator()
                        arrDXC(DXCIndex).DedType = "" & GetSeparator()
                        arrDXC(DXCIndex).CompanyPan = "" & GetSeparator()
                        arrDXC(DXCIndex).Tds = "" & GetSeparator()
                        arrDXC(DXCIndex).RuleTds = "" & GetSeparator()
                        If CallByName(row(StringTable.GetString(22734)), StringTable.GetString(32782), CallType.Get) = StringTable.GetString(32041) Then
                            If Val(row(StringTable.GetString(64875))) > 0 Then
                                arrDXC(DXCIndex).ExemptionAmount = FormatNumber(Val(row(StringTable.GetString(64875))), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                            Else
                                arrDXC(DXCIndex).ExemptionAmount = StringTable.GetString(32019) & GetSeparator()
                            End If
                        Else
                            arrDXC(DXCIndex).ExemptionAmount = "" & GetSeparator()
                        End If
                        arrDXC(DXCIndex).DeductionSection = "" & GetSeparator()
                        arrDXC(DXCIndex).Remark3 = "" & GetSeparator()
                        arrDXC(DXCIndex).Remark4 = "" & GetSeparator()
                        arrDXC(DXCIndex).Remark5 = "" & GetSeparator()
                    End If
                    ' Moves to the next free slot, which the next ReDim Preserve creates.
                    DXCIndex += 1
                End If

                ' A zero in column 18 together with a positive column 8 marks the row as last. The
                ' flag is set on the local ByVal copy of boolLastRow.
                If Val(MyTDSSheet.Cells(ExcelRowIndex, 18).DisplayText & "") = 0 And Val(MyTDSSheet.Cells(ExcelRowIndex, 8).DisplayText & "") > 0 Then
                    boolLastRow = True
                End If

                ' Stops the whole loop at the first worksheet row where both column 0 and column 4
                ' are blank, even if master rows remain.
                If MyTDSSheet.Cells(ExcelRowIndex, 0).DisplayText.Trim = "" And MyTDSSheet.Cells(ExcelRowIndex, 4).DisplayText.Trim = "" Then
                    Exit For
                End If
                ' Only rows with a positive column 21003 value consume a worksheet row, because
                ' ExcelRowIndex advances inside this block and nowhere else.
                If Val("" & row(StringTable.GetString(21003))) > 0 Then

                    If Trim(MyTDSSheet.Cells(ExcelRowIndex, 0).DisplayText) = "" Then
                        Exit For
                    End If
                    ' Only rows whose column 18 equals myItrPart are emitted. Rows of other parts
                    ' still advance ExcelRowIndex below, so they are skipped without shifting the
                    ' alignment.
                    If Val(MyTDSSheet.Cells(ExcelRowIndex, 18).DisplayText & "") = myItrPart Then

                        AssNo = ItemIndex & GetSeparator()
                        TLNo = "321" & GetSeparator()
                        RuleName = TypeReconcile & GetSeparator()
                        TLSerial = AlertText
                        MyRowNo = countrw & GetSeparator()
                        IsCalc = "1" & GetSeparator()
                        BilNo = "" & GetSeparator()
                        ' Worksheet columns are zero-based: 1 TAN, 2 address, 3 deductee code, 4
                        ' name, 5 amount credited, 6 bank date, 7 certificate, 8 rate, 10 to 15
                        ' amounts and transaction date, 19 branch, 20 nature of payment.
                        TAN = Trim(MyTDSSheet.Cells(ExcelRowIndex, 1).DisplayText) & GetSeparator()
                        BillPeriod = "" & GetSeparator()
                        CompanyAddress = Trim(MyTDSSheet.Cells(ExcelRowIndex, 2).DisplayText) & GetSeparator()
                        Reference = "" & GetSeparator()
                        DeducteeCode = AddPreZero(Trim(MyTDSSheet.Cells(ExcelRowIndex, 3).DisplayText), 10) & GetSeparator()

                        ' Removes three StringTable substrings, then splits on entry 21415 with no
                        ' limit and text (case-insensitive) comparison. Split always returns at
                        ' least one element, so the loop below runs for an empty name too.
                        deducteeNameParts = Split(ReplaceString(ReplaceString(ReplaceString(Trim(MyTDSSheet.Cells(ExcelRowIndex, 4).DisplayText), StringTable.GetString(49181), ""), StringTable.GetString(49184), ""), StringTable.GetString(49187), ""), StringTable.GetString(21415), -1, CompareMethod.Text)
                        deducteeFullName = ""
                        ' Each part gets one leading space, so every delimiter becomes a single
                        ' space. For example, "X<d>Y" builds " X Y", which trims to "X Y". Two
                        ' delimiters in a row leave an empty part and a double space.
                        For iCount = 0 To UBound(deducteeNameParts)
                            deducteeFullName = deducteeFullName & Space(1) & deducteeNameParts(iCount)
                        Next
                        deducteeFullName = Trim(deducteeFullName)
                        DeducteeName = ReplaceString(ReplaceString(ReplaceString(Trim(deducteeFullName), StringTable.GetString(49181), ""), StringTable.GetString(49184), ""), StringTable.GetString(49187), "") & GetSeparator()

                        AmountPaid = FormatNumber(Trim(MyTDSSheet.Cells(ExcelRowIndex, 10).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        BookedExpenses = FormatNumber(Trim(MyTDSSheet.Cells(ExcelRowIndex, 11).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        TdsDeducted = FormatNumber(Trim(MyTDSSheet.Cells(ExcelRowIndex, 12).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        RateOfTds = FormatNumber(Trim(MyTDSSheet.Cells(ExcelRowIndex, 13).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        PartNoOfChallan = "" & GetSeparator()
                        TdsDeposited = FormatNumber(Trim(MyTDSSheet.Cells(ExcelRowIndex, 15).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        ChallanNo = "" & GetSeparator()
                        StorDate = "" & GetSeparator()
                        AmountCredited = FormatNumber(Trim(MyTDSSheet.Cells(ExcelRowIndex, 5).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        ' Unlike the master-row path, both dates are converted unconditionally. A
                        ' blank or unreadable column 6 or 14 cell therefore throws and ends the
                        ' whole run through the Catch.
                        BankDate = ReplaceString(ReplaceString(ReplaceString(CDate(MyTDSSheet.Cells(ExcelRowIndex, 6).DisplayText).ToString(StringTable.GetString(59999)), StringTable.GetString(4989), ""), StringTable.GetString(35656), ""), StringTable.GetString(17708), "") & GetSeparator()
                        DateTrans = ReplaceString(ReplaceString(ReplaceString(CDate(MyTDSSheet.Cells(ExcelRowIndex, 14).DisplayText).ToString(StringTable.GetString(59999)), StringTable.GetString(4989), ""), StringTable.GetString(35656), ""), StringTable.GetString(17708), "") & GetSeparator()
                        Year = "" & GetSeparator()
                        RateActApp = FormatNumber(Trim(MyTDSSheet.Cells(ExcelRowIndex, 8).DisplayText), 4, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        Month = "" & GetSeparator()
                        ' This pair of checks splits on the same boundary as the master-row path:
                        ' up to 2012 keeps the certificate, and 2013 and later use the derived
                        ' section code and nature of payment.
                        If CDbl(FinancialYearStart) > 2012 Then
                            CertificateNumber = "" & GetSeparator()
                        Else
                            CertificateNumber = Trim(MyTDSSheet.Cells(ExcelRowIndex, 7).DisplayText) & GetSeparator()
                        End If
                        RemitNoChnNo = "" & GetSeparator()
                        BranchCode = Trim(MyTDSSheet.Cells(ExcelRowIndex, 19).DisplayText) & GetSeparator()
                        remark1 = "" & GetSeparator()
                        remark2 = "" & GetSeparator()
                        SectionCode = ""
                        If CDbl(FinancialYearStart) < 2013 Then
                            SectionCode = "" & GetSeparator()
                            NatureOfPayment = "" & GetSeparator()
                            AmtTransferedDedDate = "" & GetSeparator()
                            BankName = "" & GetSeparator()
                            MyMasterSheetDate = "" & GetSeparator()
                            MyAssesseeNo = "" & GetSeparator()
                        Else
                            ' From 2013 on, the section code is derived from the column 0 text.
                            SectionCode = Trim(getSectionCodeFY2013(MyTDSSheet.Cells(ExcelRowIndex, 0).DisplayText)) & GetSeparator()
                            NatureOfPayment = Trim(MyTDSSheet.Cells(ExcelRowIndex, 20).DisplayText) & GetSeparator()
                            AmtTransferedDedDate = "" & GetSeparator()
                            BankName = "" & GetSeparator()
                            MyMasterSheetDate = "" & GetSeparator()
                            MyAssesseeNo = "" & GetSeparator()
                        End If
                        DedType = "" & GetSeparator()
                        CompanyPan = "" & GetSeparator()
                        Tds = "" & GetSeparator()
                        RuleTds = "" & GetSeparator()

                        ' The concatenation order defines the field position of every line, so
                        ' inserting or moving a field shifts all the fields after it. TLSerial has
                        ' no separator of its own and runs into MyRowNo unless AlertText ends with
                        ' one. The three StringTable substrings are stripped again from the whole
                        ' line before the newline is added.
                        stwXMLAsseeDtlFromExcel.Append(ReplaceString(ReplaceString(ReplaceString(AssNo & TLNo & RuleName & TLSerial & MyRowNo & IsCalc & BilNo & TAN & BillPeriod & CompanyAddress &
                            Reference & DeducteeCode & DeducteeName & AmountPaid & BookedExpenses & TdsDeducted & RateOfTds & PartNoOfChallan & TdsDeposited & ChallanNo &
                            StorDate & AmountCredited & BankDate & DateTrans & Year & RateActApp & Month & CertificateNumber & RemitNoChnNo & BranchCode &
                            remark1 & remark2 & SectionCode & NatureOfPayment & AmtTransferedDedDate & BankName & MyMasterSheetDate & MyAssesseeNo & DedType & CompanyPan &
                            Tds & RuleTds, StringTable.GetString(49181), ""), StringTable.GetString(49184), ""), StringTable.GetString(49187), "") & Environment.NewLine)
                        ' ItemIndex and countrw advance only for emitted lines, so MyRowNo counts
                        ' 1, 2, 3 across this call. LastRowCount ends one past the last emitted
                        ' row number.
                        ItemIndex += 1
                        countrw += 1
                        LastRowCount = countrw
                    End If
                    ' ExcelRowIndex advances for every positive row, whether or not it was
                    ' emitted, which keeps it aligned with the master rows of all parts.
                    ExcelRowIndex += 1
                End If
            Next

            ' An empty string is returned when no row matched, for example when the first
            ' worksheet row is blank.
            GenerateAsesseeInfoXMLFromExcel = stwXMLAsseeDtlFromExcel.ToString
        Catch ex As Exception

            ' The exception is only shown to the user and is not rethrown. The caller receives
            ' Nothing and must handle it.
            MsgBox(ex.Message.ToString)
        End Try
    End Function

End Class
End Namespace
