' Builds the text lines for one deductee from a single DataRow, adding one line for each checked
' amount that is greater than zero. Create_ChallanDetails_Rule_Multi_Section_NEW walks a fixed
' sequence of column checks, and which sequence it uses depends on whether BU.ITR_AY is at least
' 2018. Each line carries the next number after pStartID, a per-call sequence starting at 1, the
' caller's pDeducteeID and pDeducteeName, and amounts formatted to two decimals, joined with
' FieldSeparator(). The last number used is left in LastDeducteeID so the caller can continue
' numbering from it, and the joined lines are returned as one string.
Imports System.Text
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Returns every emitted line, each ended by Environment.NewLine, or an empty string when no
    ''' checked amount exceeds zero. pStartID is passed ByVal, so the increments made here never
    ''' reach the caller; the caller learns the last number used through LastDeducteeID instead.
    ''' pDrCr_Row is only read, never reassigned. The output positions do not match the local names:
    ''' pDeducteeID is written where vDeducteePAN sits and pDeducteeName where vBSRCode sits.
    ''' </summary>
    Private Function Create_ChallanDetails_Rule_Multi_Section_NEW(ByVal pStartID As Double, ByVal pDeducteeID As String, ByVal pDeducteeName As String, ByVal pDeducteePAN As String, ByRef pDrCr_Row As DataRow) As String
        Dim FSO As New Scripting.FileSystemObject
        Dim c As String

        Dim i_ChallanID As Double

        Dim vDeducteeID As String
        Dim vDeducteeName As String
        Dim vDeducteePAN As String
        Dim vBSRCode As String
        Dim vChallanDate As String
        Dim vChallanNo As String
        Dim vTaxDeposited As String
        Dim vSurcharge As String
        Dim vEducationCess As String
        Dim vMonth As String
        ' Collects every emitted line. Its text is copied into c only after all blocks have run.
        Dim vRecord As New StringBuilder()

        ' Set on every call before the Try, so each deductee's lines are numbered from 1 no matter
        ' how many lines earlier calls produced.
        i_ChallanID = 1
        Try
            ' Chooses between two layouts. When BU.ITR_AY is 2018 or later, up to ten column
            ' checks can each add a line, mostly with two or three amounts. For earlier values
            ' only three checks run, and each of their lines carries a single amount.
            If BU.ITR_AY >= 2018 Then
                ' Each block runs only when its amount is positive. Prefixing an empty string
                ' turns the field into text for Val, which reads the leading number and gives 0
                ' for text that does not start with one. A zero, negative or non-numeric value
                ' therefore skips the block without adding a line or using up a number.
                If Val("" & pDrCr_Row("oldVal429rule94i1")) > 0 Then
                    ' The number is advanced before it is used, so with pStartID = 10 the first
                    ' line added is numbered 11 and the second is numbered 12.
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    ' The same pDeducteeID and pDeducteeName go into every line of a call; only
                    ' the two counters and the amounts change from line to line.
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    ' The per-call sequence goes in this position. For example, if only the first
                    ' and third blocks fire, their lines carry 1 and 2, not 1 and 3.
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    ' This block and the last block of the earlier-year layout write the literal
                    ' 0030 here. Every other block leaves this position empty but still writes the
                    ' separator.
                    vChallanNo = "0030" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        ' Both zero branches require the looked-up field to be blank after
                        ' trimming, and they differ only in year range: 2023 and later, or 2020
                        ' through 2022. Each puts the same space-padded zero into all three amount
                        ' positions. For 2018 or 2019, or when the field is not blank, the Else
                        ' branch reads the real amounts instead.
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                        vEducationCess = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                        vEducationCess = "       0" & FieldSeparator()
                    Else
                        ' With these arguments FormatNumber gives two decimals, a leading zero
                        ' before the point, no parentheses for negatives and no digit grouping. So
                        ' 1234.5 becomes 1234.50 and 0.5 becomes 0.50. This block fills all three
                        ' amount positions from the row, and the column that let the block run
                        ' supplies the second amount.
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("bsrRule94i1")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("oldVal429rule94i1")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vEducationCess = FormatNumber(Val("" & pDrCr_Row("secChalnoRule94i1")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If

                    ' Fields are joined in a fixed order and ended with Environment.NewLine, so
                    ' each block that passes its gate adds exactly one line.
                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    ' Advanced only after a line is appended, so the sequence has no gaps when
                    ' blocks are skipped.
                    i_ChallanID = i_ChallanID + 1
                End If

                ' From here the blocks fill only two amounts. The column that lets the block run
                ' is also read as the second amount, and the third amount position is written as
                ' an empty field after the If, whichever branch was taken.
                If Val("" & pDrCr_Row("oldVal429non194ka")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    Else
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("bsr194ka")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("oldVal429non194ka")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                ' Same two-amount pattern with a different pair of columns. Again, the zero
                ' substitution applies only when the field is blank and the year falls in one of
                ' the two ranges.
                If Val("" & pDrCr_Row("oldVal429non194c")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    Else
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("bsr194")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("oldVal429non194c")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                ' Same two-amount pattern. The gating column is also formatted as the second
                ' amount.
                If Val("" & pDrCr_Row("oldVal429non1941")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    Else
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("bsrNon194")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("oldVal429non1941")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                ' Same two-amount pattern with its own pair of columns. It continues both counters
                ' from wherever the earlier blocks left them.
                If Val("" & pDrCr_Row("oldVal429Pmv194r")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    Else
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("bsrPmv194r")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("oldVal429Pmv194r")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                If Val("" & pDrCr_Row("oldVal429Pmv1941")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    ' Unlike the blocks around it, this block has no blank-field test. Both
                    ' amounts are always read from the row, so no year range produces the padded
                    ' zero here.
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("bsrPmv1941")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    vSurcharge = FormatNumber(Val("" & pDrCr_Row("oldVal429Pmv1941")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                ' The next two blocks repeat the two-amount pattern, with the gate and both
                ' amounts read through the column lookups exactly as written.
                If Val("" & pDrCr_Row("")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    Else
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                If Val("" & pDrCr_Row("")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                    Else
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                ' The last two blocks of this layout go back to three amounts, as the first block
                ' does. So both zero branches pad all three positions, and the Else branch formats
                ' all three from the row.
                If Val("" & pDrCr_Row("")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                        vEducationCess = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                        vEducationCess = "       0" & FieldSeparator()
                    Else
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vEducationCess = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                ' Final three-amount block of the later layout. If it is skipped, numbering simply
                ' ends at the last line added above.
                If Val("" & pDrCr_Row("")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()

                    '-----------------------------------BSR Code-------------------------------------

                    If ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2023 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                        vEducationCess = "       0" & FieldSeparator()
                    ElseIf ("" & pDrCr_Row("")).Trim.ToUpper = "" And BU.ITR_AY >= 2020 And BU.ITR_AY <= 2022 Then
                        vTaxDeposited = "       0" & FieldSeparator()
                        vSurcharge = "       0" & FieldSeparator()
                        vEducationCess = "       0" & FieldSeparator()
                    Else
                        vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vSurcharge = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        vEducationCess = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    End If

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                ' Records the number reached so the caller can continue from it. The same
                ' assignment runs again after the If, so both layouts leave LastDeducteeID set.
                ' When no line is added it equals the pStartID passed in; with pStartID = 10 and
                ' three lines it becomes 13.
                LastDeducteeID = pStartID
            Else
                ' Earlier-year layout, with up to three lines. Each line carries one formatted
                ' amount in the first amount position and leaves the other two as empty fields. No
                ' blank-field zero substitution happens here.
                If Val("" & pDrCr_Row("")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()
                    ' Formatted like the later layout: two decimals and no grouping, so 2500
                    ' becomes 2500.00.
                    vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    vSurcharge = "" & FieldSeparator()
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                If Val("" & pDrCr_Row("")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "" & FieldSeparator()
                    vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    vSurcharge = "" & FieldSeparator()
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If

                ' Only this block of the earlier layout writes 0030 into the position after the
                ' sequence number, as the first block of the later layout does.
                If Val("" & pDrCr_Row("")) > 0 Then
                    pStartID = pStartID + 1
                    vDeducteeID = CStr(pStartID) & FieldSeparator()
                    vDeducteeName = "" & FieldSeparator()
                    vDeducteePAN = pDeducteeID & FieldSeparator()
                    vBSRCode = pDeducteeName
                    vChallanDate = CStr(i_ChallanID) & FieldSeparator()
                    vChallanNo = "0030" & FieldSeparator()
                    vTaxDeposited = FormatNumber(Val("" & pDrCr_Row("")), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                    vSurcharge = "" & FieldSeparator()
                    vEducationCess = "" & FieldSeparator()

                    vRecord.Append(vDeducteeID + vDeducteeName + vDeducteePAN + vBSRCode + vChallanDate + vChallanNo + vTaxDeposited + vSurcharge + vEducationCess + vMonth + Environment.NewLine)
                    i_ChallanID = i_ChallanID + 1
                End If
            End If


            '---------------------------------------------------------------
            LastDeducteeID = pStartID
            ' Reached only when every block has finished. Because the text is copied out here, an
            ' exception part-way through means the lines already built are not returned.
            c = vRecord.ToString
        Catch ex As Exception
            ' Any exception is shown in a message box instead of being passed to the caller. That
            ' includes a lookup of a column the row does not contain, for which DataRow throws
            ' ArgumentException. Both LastDeducteeID assignments come after all blocks, so a
            ' failure leaves LastDeducteeID unchanged.
            MsgBox(ex.Message.ToString())
        End Try

        ' c is assigned only after all blocks finish, so after a caught exception this returns
        ' Nothing rather than partial text. The caller gets no exception to tell a failure from
        ' success.
        Return c
    End Function

End Class
End Namespace
