' Builds the text lines of deduction detail for one DataRow, writing one line for each deduction
' column that holds a positive amount, and returns them joined by newlines. Amounts are read from
' dr and formatted to two decimals. Each line is numbered twice: once by a running serial that
' continues from the sr value the caller passes in, and once by TotalCount, which restarts at 1 on
' every call. The last serial used is left in LastSupplementrySrNo so the caller can continue
' numbering from it. clsVersion.GetVersion selects the columns and the value placed in the second
' field: from 2018 on, the newer column set with SIDValue24Q; below 2018, three older columns with
' SIDValue24QOld.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Text
Imports DevExpress.Office.Utils

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility

    ''' <summary>
    ''' sr is passed ByVal, so the increments below never reach the caller's variable, and the
    ''' caller sees the last serial only through LastSupplementrySrNo. dr is only read here, even
    ''' though it is ByRef. DeductorNameWord and TanWord are copied into every emitted line exactly
    ''' as passed.
    ''' </summary>
    Private Function GetSupplementryEntryString(ByVal sr As Double, ByVal DeductorNameWord As String, ByVal TanWord As String, AddressWord As String, ByRef dr As DataRow) As String
        Dim objFSO As Scripting.FileSystemObject = New Scripting.FileSystemObject()
        ' myStr collects every emitted line, each ended by Environment.NewLine. When no gating
        ' column is positive, nothing is appended and the method returns an empty string.
        Dim myStr As StringBuilder = New StringBuilder()
        ' g through o each hold one field, in output order: serial, 24Q value, deductor name,
        ' TanWord, per-call count, identifier, then three amount fields. Every block overwrites
        ' them before appending, so no value carries over from one line to the next.
        Dim g As String
        Dim h As String
        Dim i As String
        Dim j As String
        Dim k As String
        Dim l As String
        Dim m As String
        Dim n As String
        Dim o As String
        Dim p As String
        ' TotalCount numbers only the lines produced by this call, starting at 1, whereas sr
        ' carries on from the caller's numbering. It is a Double, but whole values concatenate
        ' without decimals, as 1, 2, 3.
        Dim TotalCount As Double = 1
        Try
            ' The version gate sends 2018 and later through up to fifteen blocks, each gated on
            ' its own deduction column and labelled with its own clsTDSReturnZip identifier.
            ' Earlier versions take the Else branch, which has three blocks. The fixed block order
            ' sets the line order, and so the serial each line receives.
            If clsVersion.GetVersion >= 2018 Then
                ' Every block uses this test. "" & dr(...) turns a DBNull cell into an empty
                ' string, and Val returns 0 for empty or non-numeric text, so such cells, like
                ' zero or negative amounts, produce no line. A column name missing from the row's
                ' table makes dr(...) throw, which ends the whole method in the Catch.
                If (Val("" & dr(clsTDSReturnZip.csDeductionsAmount)) > 0) Then
                    ' The serial is increased before it is used, so the first line gets the
                    ' caller's sr plus one. Example: with sr = 4 on entry and only this amount and
                    ' csDeductionsCurrent positive, the lines get serials 5 and 6, TotalCount
                    ' values 1 and 2, and LastSupplementrySrNo ends as 6.
                    sr = sr + 1
                    ' Every field except j is built as its value followed by clsDat.seprator, so
                    ' the separator closes each field, including the last amount field.
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    ' Unlike the other fields, TanWord gets no clsDat.seprator appended, so the
                    ' count field k follows directly after TanWord's own text.
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csUnmatchedIdentifier & clsDat.seprator
                    ' This parses as ("" & dr(...).ToString.Trim) = gCheck; because And evaluates
                    ' both sides, GetVersion is called here as well. When the test holds on
                    ' version 2020 or later, all three amount fields become 0.00 whatever the row
                    ' holds. The line is still emitted, since the amount gate above has already
                    ' passed.
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        ' FormatNumber is called with 2 decimals, a leading zero kept
                        ' (TriState.True), and no parentheses or digit grouping (False, False). So
                        ' 12345.6 becomes 12345.60 and 0.5 becomes 0.50, with the decimal mark
                        ' taken from the current culture. This first block writes the amount
                        ' itself, then the csTaxAddSur and csSurchargeAddSur columns.
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsAmount)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxAddSur)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csSurchargeAddSur)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    ' A line is the fields concatenated in order and ended with
                    ' Environment.NewLine. Reordering these operands changes the field layout of
                    ' every line.
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    ' TotalCount advances only after a line is actually written, so skipped
                    ' columns leave no gaps in its numbering.
                    TotalCount += 1
                End If
                ' The schedule line is gated on csDeductionsSched alone; its rate and tax columns
                ' are printed but never tested, so a zero deduction hides the line even if rate or
                ' tax hold values.
                If Val("" & dr(clsTDSReturnZip.csDeductionsSched)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csDeductionsIdentifier & clsDat.seprator
                    ' The concessional zeroing works the same way in every block of this branch,
                    ' re-reading the same column each time; one concessional row zeroes the
                    ' amounts of every line it produces.
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        ' Here, as in most later blocks, m, n and o take the rate, the tax and
                        ' then the deduction column of the same group, whereas the first block led
                        ' with the amount.
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateSchedule)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxSchedule)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsSched)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If

                'Added on 02-02-2019, these two rows of deduction are wanted as well
                If Val("" & dr(clsTDSReturnZip.csDeductionsCurrent)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    ' The current and non-current lines use csDeductionsIdentifier2 and
                    ' csDeductionsIdentifier3, while the schedule line uses
                    ' csDeductionsIdentifier, so each line carries its own label in the identifier
                    ' field.
                    l = clsTDSReturnZip.csDeductionsIdentifier2 & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateCurrent)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxCurrent)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsCurrent)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The non-current line is gated on csDeductionsNonCurrent, and that same column
                ' also supplies its first amount field below.
                If Val("" & dr(clsTDSReturnZip.csDeductionsNonCurrent)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csDeductionsIdentifier3 & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        ' The non-current block follows the first block's shape: deduction amount,
                        ' then tax, then surcharge, instead of rate, tax and amount.
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsNonCurrent)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxNonCurrent)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csSurchargeNonCurrent)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If

                ' The interest, penalty and other blocks each follow the rate, tax, amount layout,
                ' and each is written only when its own deduction column is positive.
                If Val("" & dr(clsTDSReturnZip.csDeductionsInterest)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csInterestIdentifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateInterest)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxInterest)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsInterest)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The penalty line sits after the interest line and before the other line, so when
                ' all three are present they take consecutive serials in that order.
                If Val("" & dr(clsTDSReturnZip.csDeductionsPenalty)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csPenaltyIdentifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRatePenalty)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxPenalty)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsPenalty)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The other-deductions line is gated on csDeductionsOther, which is also printed
                ' as its last amount field.
                If Val("" & dr(clsTDSReturnZip.csDeductionsOther)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csOtherIdentifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateOther)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxOther)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsOther)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The blocks for rows 8 to 15 repeat the same pattern, each with its own
                ' identifier and gated only by its own deduction column. Any subset of them may
                ' appear, and serials close up over the skipped ones.
                If Val("" & dr(clsTDSReturnZip.csDeductionsRow8)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csRow8Identifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateRow8)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxRow8)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsRow8)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The row 9 block reads csRateRow9, csTaxRow9 and csDeductionsRow9 into m, n and
                ' o.
                If Val("" & dr(clsTDSReturnZip.csDeductionsRow9)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csRow9Identifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateRow9)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxRow9)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsRow9)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                If Val("" & dr(clsTDSReturnZip.csDeductionsRow10)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csRow10Identifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateRow10)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxRow10)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsRow10)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The row 11 block uses csRow11Identifier and the matching rate, tax and deduction
                ' columns.
                If Val("" & dr(clsTDSReturnZip.csDeductionsRow11)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csRow11Identifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateRow11)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxRow11)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsRow11)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                If Val("" & dr(clsTDSReturnZip.csDeductionsRow12)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csRow12Identifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateRow12)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxRow12)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsRow12)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The row 13 block is gated on csDeductionsRow13 and labelled with
                ' csRow13Identifier.
                If Val("" & dr(clsTDSReturnZip.csDeductionsRow13)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csRow13Identifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateRow13)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxRow13)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsRow13)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                If Val("" & dr(clsTDSReturnZip.csDeductionsRow14)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csRow14Identifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateRow14)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csTaxRow14)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsRow14)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The row 15 block is the last in this branch. Its line, when present, gets the
                ' highest serial written by this call.
                If Val("" & dr(clsTDSReturnZip.csDeductionsRow15)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24Q & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csRow15Identifier & clsDat.seprator
                    If "" & dr(clsTDSReturnScope.csConcessional).ToString.Trim = gCheck And clsVersion.GetVersion >= 2020 Then
                        m = "0.00" & clsDat.seprator
                        n = "0.00" & clsDat.seprator
                        o = "0.00" & clsDat.seprator
                    Else
                        m = FormatNumber(Val("" & dr(clsTDSReturnZip.csRateRow15)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        n = FormatNumber(Val("" & dr(clsTDSReturnZip.csDeductionsRow15)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                        o = FormatNumber(Val("" & dr(clsTDSReturnZip.csSurchargeRow15)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    End If
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If

                ' Records the serial reached by this branch. It equals the entry sr if none of the
                ' fifteen gates passed.
                LastSupplementrySrNo = sr
            Else
                ' Before 2018, only three old columns are considered, each labelled with
                ' SIDValue24QOld and its own old identifier. This branch has no concessional
                ' zeroing.
                If Val("" & dr(clsTDSReturnZip.csOldDeductions1)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24QOld & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csOldIdentifier1 & clsDat.seprator
                    ' m carries the single amount. n and o below are just clsDat.seprator, so the
                    ' line keeps the same number of separators as the newer layout, with two empty
                    ' amount fields.
                    m = FormatNumber(Val("" & dr(clsTDSReturnZip.csOldDeductions1)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    n = "" & clsDat.seprator
                    o = "" & clsDat.seprator
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The second old column follows the first, taking the next serial and TotalCount
                ' value when both are positive.
                If Val("" & dr(clsTDSReturnZip.csOldDeductions2)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24QOld & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csOldIdentifier2 & clsDat.seprator
                    m = FormatNumber(Val("" & dr(clsTDSReturnZip.csOldDeductions2)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    n = "" & clsDat.seprator
                    o = "" & clsDat.seprator
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
                ' The third old column is the last line this branch can produce.
                If Val("" & dr(clsTDSReturnZip.csOldDeductions3)) > 0 Then
                    sr = sr + 1
                    g = sr & clsDat.seprator
                    h = clsTDSReturn.SIDValue24QOld & clsDat.seprator
                    i = DeductorNameWord & clsDat.seprator
                    j = TanWord
                    k = TotalCount & clsDat.seprator
                    l = clsTDSReturnZip.csOldIdentifier3 & clsDat.seprator
                    m = FormatNumber(Val("" & dr(clsTDSReturnZip.csOldDeductions3)), 2, TriState.True, TriState.False, TriState.False) & clsDat.seprator
                    n = "" & clsDat.seprator
                    o = "" & clsDat.seprator
                    myStr.Append(g & h & i & j & k & l & m & n & o & p & Environment.NewLine)
                    TotalCount += 1
                End If
            End If
            ' Sets the field for both branches, so it ends at the last serial used, or at the
            ' entry sr when no line was written.
            LastSupplementrySrNo = sr
            GetSupplementryEntryString = myStr.ToString
        Catch ex As Exception
        End Try
    End Function

End Class
End Namespace
