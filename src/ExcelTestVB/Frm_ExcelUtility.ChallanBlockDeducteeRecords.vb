' Builds a fixed-layout text block with one challan line for each block name in a_arrStrBlkNm,
' each followed by the deductee lines taken from the form's ccdd array. Every field is a value
' joined to BlankString, and the fields are concatenated in a fixed order. ComVar.strFormName
' decides whether every ccdd entry is written under each block or only the entries whose nature of
' deduction matches. ComVar.ddtTDSREgYEAR decides which trailing fields appear. The running serial
' number and challan number start from the optional arguments, are advanced as lines are written,
' and are also stored back into the ccdd entries.
Imports DevExpress.Spreadsheet
Imports System.Text

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form


    ''' <summary>
    ''' Returns the accumulated text, or an empty string when cr is zero or less. sradmPayIndNo and
    ''' sradmTDSChnumber are passed ByVal, so the increments made here are not seen by the caller.
    ''' </summary>
    Private Function FunDeduction(ByVal cr As Double, ByRef a_arrStrBlkNm() As String, Optional ByVal sradmPayIndNo As Double = 0, Optional ByVal sradmTDSChnumber As Double = 0, Optional ByVal sratmCallFrom As String = "", Optional ByVal sratmcustomerType As String = "") As String
        ' A failing statement stops the method and its error is passed to the caller.
        On Error GoTo 0
        Dim SrcFileName As New Scripting.FileSystemObject

        Dim aSRNo As Object
        Dim aNatureDeduct As Object
        Dim aCustomerType As Object
        Dim aChallanNumber As Object
        Dim aSectionNo As Object
        Dim aSurcharge As Object
        Dim aEduCess As Object
        Dim aHSCess As Object
        Dim aIntCh As Object
        Dim aOthCh As Object
        Dim aTDSDeposit As Object
        Dim aBSRCode As Object
        Dim aChallanNo As Object
        Dim aDateDeposit As Object
        Dim aModeDeposit As Object
        Dim aPayInd As Object
        Dim aDeptCol1 As Object
        Dim aDeptDate As Object
        Dim aDeptCol2 As Object
        Dim aDeptCol3 As Object
        Dim aprcAddPayInd As Object
        Dim aHeadCol1 As Object
        Dim aHeadCol2 As Object
        Dim aHeadCol3 As Object
        Dim aHeadCol4 As Object
        Dim aHeadCol5 As Object
        Dim aHeadCol6 As Object
        Dim aHeadCol7 As Object
        Dim aHeadCol8 As Object
        Dim aHeadCol9 As Object
        Dim aHeadCol10 As Object
        Dim aHeadCol11 As Object
        Dim aHeadCol12 As Object
        Dim aHeadCol13 As Object
        Dim aHeadCol14 As Object


        Dim str As New StringBuilder()
        ' The loop index runs from 1, and the block name is read at i - 1, so a_arrStrBlkNm must
        ' hold at least cr entries. For example, with sradmPayIndNo = 0, sradmTDSChnumber = 1 and
        ' two matching deductees in the first block, that block's challan line has serial 0. Its
        ' deductees get serials 1 and 2 with challan 1. The second block then starts at serial 3
        ' and challan 2.
        For i As Double = 1 To cr
            ' The challan line's serial is the counter's value before this block's deductees
            ' advance it.
            aSRNo = sradmPayIndNo & BlankString
            aNatureDeduct = "" & BlankString
            aCustomerType = sratmcustomerType & BlankString
            aChallanNumber = sradmTDSChnumber & BlankString
            ' The section number is derived from the block name, while the nature-of-deduction
            ' field stays empty.
            aSectionNo = getSectionNo(a_arrStrBlkNm(i - 1)) & BlankString
            aSurcharge = "0.00" & BlankString
            aEduCess = "" & BlankString
            aHSCess = "" & BlankString
            aIntCh = "" & BlankString
            aOthCh = "" & BlankString
            aTDSDeposit = "" & BlankString
            aBSRCode = "" & BlankString
            aChallanNo = "" & BlankString
            aDateDeposit = "" & BlankString
            aModeDeposit = "" & BlankString
            aPayInd = "" & BlankString
            aDeptCol1 = "" & BlankString

            Dim strRefund As String
            If ComVar.strFormName = "Form_27A" Then

                ' The department date comes from ComVar.strDeptDate through getSerialNumForDA and
                ' is then formatted with FormatPattern.
                Dim txtDeptDateRefund As String = Format(Trim(getSerialNumForDA(ComVar.strDeptDate)), FormatPattern)
                ' The value is passed through getDeptDateRefund five times, and each result feeds
                ' the next call. The branch below uses three passes.
                aDeptDate = getDeptDateRefund(getDeptDateRefund(getDeptDateRefund(getDeptDateRefund(getDeptDateRefund(txtDeptDateRefund, "", ""), "", ""), "", ""), "", ""), "", "") & BlankString
                aDeptCol2 = "" & BlankString
                aDeptCol3 = "" & BlankString

                If CDbl(ComVar.ddtTDSREgYEAR) < 2013 Then
                    ' Worksheet cell (15, 1) is trimmed and cleaned, then compared with eight
                    ' codes. On any match, the field is 5(Others) wrapped in double-quote
                    ' characters. Otherwise it is just a pair of double quotes.
                    aprcAddPayInd = IIf(Trim(cleanString(Trim(xlSheet.Cells(15, 1).Value.ToString))) = "5(b)" Or Trim(cleanString(Trim(xlSheet.Cells(15, 1).Value.ToString))) = "5(b.204)" Or Trim(cleanString(Trim(xlSheet.Cells(15, 1).Value.ToString))) = "5(b.447)" Or Trim(cleanString(Trim(xlSheet.Cells(15, 1).Value.ToString))) = "5(b.407)" Or Trim(cleanString(Trim(xlSheet.Cells(15, 1).Value.ToString))) = "5(c)" Or Trim(cleanString(Trim(xlSheet.Cells(15, 1).Value.ToString))) = "5(c.473)" Or Trim(cleanString(Trim(xlSheet.Cells(15, 1).Value.ToString))) = "5(c.548)" Or Trim(cleanString(Trim(xlSheet.Cells(15, 1).Value.ToString))) = "5(c.591)", Chr(34) & "5(Others)" & Chr(34), Chr(34) & Chr(34)) & BlankString
                Else
                    aprcAddPayInd = "" & BlankString
                End If
            Else

                ' CDate parses the displayed text of worksheet cell (30, 1). Text that is not a
                ' date raises an error, which ends the method under On Error GoTo 0.
                Dim DateDeduct As String = CDate(xlSheet.Cells(30, 1).DisplayText).ToString(FormatPattern)
                aDeptDate = getDeptDateRefund(getDeptDateRefund(getDeptDateRefund(DateDeduct, "", ""), "", ""), "", "") & BlankString
                aDeptCol2 = "" & BlankString
                aDeptCol3 = "" & BlankString

                If ComVar.ddtTDSREgYEAR > 2012 Then
                    aprcAddPayInd = "" & BlankString
                Else
                    ' For years up to 2012, this field carries the section code of the current
                    ' block name.
                    aprcAddPayInd = Trim(getSectionCode(a_arrStrBlkNm(i - 1))) & BlankString
                End If

            End If

            aHeadCol1 = Trim("0.00") & BlankString
            aHeadCol2 = Trim("0.00") & BlankString
            aHeadCol3 = Trim("0.00") & BlankString
            aHeadCol4 = Trim("0.00") & BlankString
            aHeadCol5 = Trim("0.00") & BlankString
            aHeadCol6 = Trim("0.00") & BlankString
            aHeadCol7 = "" & BlankString
            aHeadCol8 = Trim("0.00") & BlankString
            aHeadCol9 = Trim("0.00") & BlankString
            aHeadCol10 = Trim("0.00") & BlankString
            aHeadCol11 = Trim("0.00") & BlankString
            aHeadCol12 = Trim("0.00") & BlankString
            aHeadCol13 = Trim("0.00") & BlankString
            aHeadCol14 = Trim("0.00") & BlankString

            ' These trailing fields are members outside this method, so the values set here stay
            ' visible to other code after the call.
            prcAddNextLine22 = "" & BlankString
            prcAddNextLine23 = "" & BlankString
            prcAddNextLine24 = "" & BlankString
            ' Both branches below overwrite this value, so the empty assignment has no effect on
            ' the output.
            prcAddNextLine25 = ""

            ' Years after 2011 set field 25 to 0.00. Field 26 is empty in both branches, but it is
            ' written only by the first Append below.
            If ComVar.ddtTDSREgYEAR > 2011 Then
                prcAddNextLine25 = Trim("0.00") & BlankString
                prcAddNextLine26 = "" & BlankString
            Else
                prcAddNextLine25 = "" & BlankString
                prcAddNextLine26 = "" & BlankString
            End If

            ' Years above 2011 include field 26. The ElseIf only catches years above 2010 that the
            ' first test did not, and it omits field 26. For years of 2010 or earlier, no challan
            ' line is written, but the deductee lines below are still appended.
            If CDbl(ComVar.ddtTDSREgYEAR) > 2011 Then
                str.Append(aSRNo & aNatureDeduct & aCustomerType & aChallanNumber & aSectionNo & aSurcharge & aEduCess & aHSCess & aIntCh & aOthCh & aTDSDeposit & aBSRCode & aChallanNo & aDateDeposit & aModeDeposit & aPayInd & aDeptCol1 & aDeptDate & aDeptCol2 & aDeptCol3 & aprcAddPayInd & aHeadCol1 & aHeadCol2 & aHeadCol3 & aHeadCol4 & aHeadCol5 & aHeadCol6 & aHeadCol7 & aHeadCol8 & aHeadCol9 & aHeadCol10 & aHeadCol11 & aHeadCol12 & aHeadCol13 & aHeadCol14 & prcAddNextLine22 & prcAddNextLine23 & prcAddNextLine24 & prcAddNextLine25 & prcAddNextLine26 & Environment.NewLine)
            ElseIf CDbl(ComVar.ddtTDSREgYEAR) > 2010 And CDbl(ComVar.ddtTDSREgYEAR) < 2013 Then
                str.Append(aSRNo & aNatureDeduct & aCustomerType & aChallanNumber & aSectionNo & aSurcharge & aEduCess & aHSCess & aIntCh & aOthCh & aTDSDeposit & aBSRCode & aChallanNo & aDateDeposit & aModeDeposit & aPayInd & aDeptCol1 & aDeptDate & aDeptCol2 & aDeptCol3 & aprcAddPayInd & aHeadCol1 & aHeadCol2 & aHeadCol3 & aHeadCol4 & aHeadCol5 & aHeadCol6 & aHeadCol7 & aHeadCol8 & aHeadCol9 & aHeadCol10 & aHeadCol11 & aHeadCol12 & aHeadCol13 & aHeadCol14 & prcAddNextLine22 & prcAddNextLine23 & prcAddNextLine24 & prcAddNextLine25 & Environment.NewLine)
            End If

            ' The deductee sequence number j restarts at zero for each block, while sradmPayIndNo
            ' keeps counting across all blocks.
            Dim j As Double = 0

            If ComVar.strFormName = "Form_27A" Then
                ' For Form_27A, every ccdd entry is written under every block without filtering.
                ' Each pass renumbers the entries and overwrites the stored serial and challan
                ' fields.
                For ij As Double = 0 To UBound(ccdd, 1)
                    j = j + 1
                    sradmPayIndNo = sradmPayIndNo + 1
                    ccdd(ij).aSRNo = sradmPayIndNo & BlankString
                    ccdd(ij).aChallanNo = sradmTDSChnumber & BlankString
                    ccdd(ij).dcSrNo = j & BlankString
                    ' The deductee line is built in three statements from the entry's fields in
                    ' fixed order. The newly assigned serial, challan number and sequence number
                    ' replace whatever those fields held before.
                    strRefund = ccdd(ij).aSRNo & ccdd(ij).aNo & ccdd(ij).cch & ccdd(ij).aChallanNo & ccdd(ij).dcSrNo & ccdd(ij).aDeductee & ccdd(ij).aPan & ccdd(ij).aAddress & ccdd(ij).aPin & ccdd(ij).aEmail & ccdd(ij).aTelCode & ccdd(ij).aTelNo & ccdd(ij).aTelExt & ccdd(ij).aAreaCode & ccdd(ij).aTelCode1
                    strRefund = strRefund & ccdd(ij).aTelNo1 & ccdd(ij).aTelExt1 & ccdd(ij).aEmail1 & ccdd(ij).aBnkAccNo & ccdd(ij).aBnkCol & ccdd(ij).aRmarks & ccdd(ij).aTranDate & ccdd(ij).aAmtPaid & ccdd(ij).aTDSDeducted & ccdd(ij).aSurcharge & ccdd(ij).aEduCess & ccdd(ij).aHSCess & ccdd(ij).aIntCh & ccdd(ij).aOthCh & ccdd(ij).aTDSDeposit
                    strRefund = strRefund & ccdd(ij).aBSRCode & ccdd(ij).aDateDeposit & ccdd(ij).aModeDeposit & ccdd(ij).aPayInd & ccdd(ij).aAreaCode1 & ccdd(ij).aCol36 & ccdd(ij).aCol37 & ccdd(ij).aCol38 & ccdd(ij).aCol39 & ccdd(ij).aCol40 & ccdd(ij).aCol41 & ccdd(ij).aCol42 & ccdd(ij).aCol43 & ccdd(ij).aCol44 & ccdd(ij).aCol45 & ccdd(ij).aCol46 & ccdd(ij).aCol47 & Environment.NewLine
                    str.Append(strRefund)
                Next ij
            Else
                For ii As Double = 0 To UBound(ccdd, 1)

                    ' Only deductees whose nature of deduction equals the current block name are
                    ' written, compared after trimming and ignoring case. If no deductee matches,
                    ' the block has only its challan line.
                    If UCase(Trim(a_arrStrBlkNm(i - 1))) = UCase(Trim(ccdd(ii).aNatureDeduct)) Then
                        j = j + 1
                        sradmPayIndNo = sradmPayIndNo + 1
                        ccdd(ii).aSRNo = sradmPayIndNo & BlankString
                        ccdd(ii).aChallanNo = sradmTDSChnumber & BlankString
                        ccdd(ii).dcSrNo = j & BlankString
                        strRefund = ccdd(ii).aSRNo & ccdd(ii).aNo & ccdd(ii).cch & ccdd(ii).aChallanNo & ccdd(ii).dcSrNo & ccdd(ii).aDeductee & ccdd(ii).aPan & ccdd(ii).aAddress & ccdd(ii).aPin & ccdd(ii).aEmail & ccdd(ii).aTelCode & ccdd(ii).aTelNo & ccdd(ii).aTelExt & ccdd(ii).aAreaCode & ccdd(ii).aTelCode1
                        strRefund = strRefund & ccdd(ii).aTelNo1 & ccdd(ii).aTelExt1 & ccdd(ii).aEmail1 & ccdd(ii).aBnkAccNo & ccdd(ii).aBnkCol & ccdd(ii).aRmarks & ccdd(ii).aTranDate & ccdd(ii).aAmtPaid & ccdd(ii).aTDSDeducted & ccdd(ii).aSurcharge & ccdd(ii).aEduCess & ccdd(ii).aHSCess & ccdd(ii).aIntCh & ccdd(ii).aOthCh & ccdd(ii).aTDSDeposit
                        strRefund = strRefund & ccdd(ii).aBSRCode & ccdd(ii).aDateDeposit & ccdd(ii).aModeDeposit & ccdd(ii).aPayInd & ccdd(ii).aAreaCode1 & ccdd(ii).aCol36 & ccdd(ii).aCol37 & ccdd(ii).aCol38 & ccdd(ii).aCol39 & ccdd(ii).aCol40 & ccdd(ii).aCol41 & ccdd(ii).aCol42 & ccdd(ii).aCol43 & ccdd(ii).aCol44 & ccdd(ii).aCol45 & ccdd(ii).aCol46 & ccdd(ii).aCol47 & Environment.NewLine
                        str.Append(strRefund)
                    End If
                Next ii
            End If
            ' The serial is advanced once more after the deductees, so the next challan line takes
            ' its own number. The challan number advances by one per block.
            sradmPayIndNo = sradmPayIndNo + 1
            sradmTDSChnumber = sradmTDSChnumber + 1
        Next i
        FunDeduction = str.ToString

    End Function

End Class
End Namespace
