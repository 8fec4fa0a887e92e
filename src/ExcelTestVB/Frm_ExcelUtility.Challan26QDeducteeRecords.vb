' Turns spreadsheet rows into delimited deductee lines, buffers them in a StringBuilder and writes
' them through the shared oWriter. The function first keeps only the rows of dtExcelData whose
' column 23 is positive. Each kept row then takes one of two paths. Rows with a zero or negative
' amount in column 3 fill the shared ObjClsRecord fields. Positive rows whose column 21 equals
' TDSSalary fill the form-level str1 to str53 fields. Both paths join their fields into one line,
' number it from TotalDeductee and ChallanAmt, and let strAssessmentYear decide which later fields
' take row data.
Imports ExcelTestVB.clsExcelHandler
Imports ExcelTestVB.FileHandler
Imports ExcelTestVB.clsActivityHandler
Imports System.Text
Imports RegistrationCommn
Imports ExcelTestVB.Frm_ExcelUtility


Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Builds and writes one line per qualifying row, numbering lines from the incoming
    ''' TotalDeductee and ChallanAmt. TotalDeductee is passed ByVal, so the caller never sees the
    ''' increments made here. blnShowAlert is ByRef and is only ever set to True, so whatever the
    ''' caller passed in survives unless a row triggers the alert.
    ''' </summary>
    Private Function ParseTDSFormat_26Q(ByVal ChallanAmt As Double, ByVal TDSSalary As Double, Optional ByVal DeductorPAN As String = "", Optional ByVal ChallanNumber As String = "", Optional ByVal TotalDeductee As Double = 0, Optional ByRef blnShowAlert As Boolean = Nothing, Optional ByVal ParseNo26 As Boolean = False) As String
        Try

            ' The year tests further down read the strAssessmentYear field, not this local.
            ' CInt(Val(...)) keeps only the leading number of the text, so "2014X" gives 2014.
            Dim AssessmentYear As Integer = CInt(Val(Replace(ChallanNumber, "", "")))
            Dim i As Integer = 0
            Dim ChallanDate As String = ""
            Dim sb As New StringBuilder
            ' j counts zero-amount lines since the last flush to oWriter. As a Double it starts at
            ' 0.
            Dim Counter As Double
            Dim j As Double
            Dim blnZeroRecord As Boolean
            Counter = 1
            ' The serial written into each line starts at ChallanAmt; the 1 assigned just above is
            ' replaced at once. With ChallanAmt 5, the first line carries 5, the next 6, and so
            ' on.
            Counter = ChallanAmt
            Dim fs As New Scripting.FileSystemObject
            ' Runs before the query below reads dtExcelData.
            ActiveDataTab.GetDataRange()
            ' Val reads leading digits and gives 0 for text that is not numeric. So a cell of
            ' "12abc" passes as 12, while a blank or "abc" cell drops the row. The query is
            ' deferred: Count below enumerates it once, and the For Each enumerates it again.
            Dim groupedRowsRefernces As IEnumerable(Of DataRow) = dtExcelData _
            .AsEnumerable() _
            .Where(Function(r) Val(r.Item(23)) > 0) _
               .Select(Function(r2) r2)
            Dim TotalRecord As Integer = groupedRowsRefernces.Count
            ' The progress counter is seeded from the incoming deductee count. It advances only in
            ' the zero-amount path.
            i = CInt(TotalDeductee)
            For Each row2 As DataRow In groupedRowsRefernces
                Dim dtTemp As Date
                ' Zero-amount path. blnZeroRecord starts False and is set only inside this block.
                ' So when ParseNo26 is True the condition is never met, and zero-amount rows are
                ' skipped. When ParseNo26 is False, every such row enters.
                If Val("" & row2.Item(3)) <= 0 AndAlso (Not ParseNo26 Or blnZeroRecord) Then
                    ' blnHasZeroRecord is a form-level flag. It stays True after this call
                    ' returns.
                    blnHasZeroRecord = True
                    blnZeroRecord = True
                    UpdateProgress("" & i)
                    i += 1
                    With ObjClsRecord
                        ' The line number is written before TotalDeductee is incremented at the
                        ' end of the block. With TotalDeductee 10, the first line reads 10 and the
                        ' next 11.
                        .str1 = CStr(TotalDeductee) & CRLF()
                        .str2 = "" & CRLF()
                        .str3 = DeductorPAN & CRLF()
                        ' No CRLF() follows the challan number, so str4 joins str5 directly,
                        ' without a separator.
                        .str4 = ChallanNumber
                        .str5 = CStr(Counter) & CRLF()
                        .str6 = "" & CRLF()
                        .str7 = "" & CRLF()
                        .str8 = CStr(Val(row2.Item(""))) & CRLF()
                        .str9 = "" & CRLF()
                        .str10 = Trim(row2.Item("")) & CRLF()
                        .str11 = "" & CRLF()
                        .str12 = GetPANWithValidation(Trim(row2.Item("")), 10) & CRLF()
                        Dim strArr() As String
                        strArr = Split(ReplaceChars(ReplaceChars(ReplaceChars(Trim(row2.Item("")), "", ""), "", ""), "", ""), "", -1, CompareMethod.Text)
                        ChallanDate = ""
                        ' ChallanDate is refreshed for every row. It feeds the test that chooses
                        ' the address fields for years 2016 and later.
                        ChallanDate = ConvertToString(row2.Item(""))
                        Dim strDeducteeName As String = ""
                        strDeducteeName = CleanText(Trim(row2.Item("")))
                        .str13 = ReplaceChars(ReplaceChars(ReplaceChars(Trim(strDeducteeName), "", ""), "", ""), "", "") & CRLF()
                        ' FormatNumber with 2 decimals, a leading zero, no parentheses for
                        ' negatives and no digit grouping. For example, 1234.5 becomes 1234.50 and
                        ' .5 becomes 0.50. A cell that is not numeric throws, and the Catch below
                        ' takes over.
                        .str14 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        .str15 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        .str16 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        .str17 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        .str18 = "" & CRLF()
                        .str19 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        .str20 = "" & CRLF()
                        .str21 = "" & CRLF()
                        .str22 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        ' CDate throws on a cell that is not a date. That ends the whole call
                        ' through the Catch, and lines still in sb are not written.
                        dtTemp = CDate(row2.Item(""))
                        .str23 = ReplaceChars(ReplaceChars(ReplaceChars(dtTemp.ToString(""), "", ""), "", ""), "", "") & CRLF()
                        ' The second date is optional on this path: a blank cell gives an empty
                        ' field instead of a CDate failure.
                        If row2.Item("").ToString <> "" Then
                            dtTemp = CDate(row2.Item(""))
                            .str24 = ReplaceChars(ReplaceChars(ReplaceChars(dtTemp.ToString(""), "", ""), "", ""), "", "") & CRLF()
                        Else
                            .str24 = "" & CRLF()
                        End If
                        .str25 = "" & CRLF()
                        ' The column 3 amount is written with 4 decimals, so 12.5 becomes 12.5000.
                        .str26 = FormatNumber(Trim(row2.Item(3)), 4, TriState.True, TriState.False, TriState.False) & CRLF()
                        .str27 = "" & CRLF()
                        ' For years after 2012 this field is blank; earlier years take it from the
                        ' row.
                        If strAssessmentYear > 2012 Then
                            .str28 = "" & CRLF()
                        Else
                            .str28 = Trim(row2.Item("")) & CRLF()
                        End If
                        .str29 = "" & CRLF()
                        .str30 = Trim(row2.Item("")) & CRLF()
                        .str31 = "" & CRLF()
                        .str32 = "" & CRLF()
                        ' Without a leading dot this sets the form's str33, not ObjClsRecord's.
                        ' The record's str33 is set by the year blocks below.
                        str33 = ""
                        ' Every year branch below overwrites str44 except 2013 to 2015. Only in
                        ' those years does this value reach the line.
                        .str44 = Trim(row2.Item("")) & CRLF()
                        .str54 = Trim(row2.Item("")) & ""
                        ' Years after 2012 fill fields 33 to 38 from the row. Years 2013 to 2015
                        ' stop there and assign none of fields 39 to 53 (str44 aside, set above).
                        ' Those fields keep what ObjClsRecord held from the previous row.
                        If strAssessmentYear > 2012 Then
                            .str33 = Trim(ConvertSection(row2.Item(""))) & CRLF()
                            .str34 = CleanText(Trim(row2.Item(""))).Replace("", "") & CRLF()
                            .str35 = Trim(row2.Item("")) & CRLF()
                            .str36 = ConvertFlag(Trim(row2.Item(""))) & CRLF()
                            .str37 = Trim(row2.Item("")) & CRLF()
                            .str38 = ConvertCode(Trim(row2.Item(""))) & CRLF()
                            If strAssessmentYear >= 2016 Then
                                Dim strAddress As String = ""
                                ' The address is built from seven row parts, each uppercased and
                                ' trimmed. Trimming the running text after every append means a
                                ' blank part adds no trailing spaces.
                                strAddress = Trim(UCase(ConvertToString(row2.Item("")))) & ""
                                strAddress = Trim(strAddress)
                                strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                                strAddress = Trim(strAddress)
                                strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                                strAddress = Trim(strAddress)
                                strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                                strAddress = Trim(strAddress)
                                strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                                strAddress = Trim(strAddress)
                                strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                                strAddress = Trim(strAddress)
                                strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                                strAddress = Trim(strAddress)
                                ' Amounts under 20 whose ChallanDate matches one of the listed
                                ' values fill the name and address fields 39 to 42. The amount
                                ' fields 43 to 48 are left blank.
                                If strAssessmentYear >= 2016 And Val(row2.Item(3)) < 20 And (Trim(ChallanDate) = "" Or Trim(ChallanDate) = "" Or Trim(ChallanDate) = "") Then
                                    .str39 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                    .str40 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                    .str41 = strAddress & CRLF()
                                    .str42 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                    .str43 = "" & CRLF()
                                    .str44 = "" & CRLF()
                                    .str45 = "" & CRLF()
                                    .str46 = "" & CRLF()
                                    .str47 = "" & CRLF()
                                    .str48 = "" & CRLF()
                                    ' Field 49 takes row data only from 2023 on; earlier years
                                    ' leave it blank.
                                    If strAssessmentYear >= 2023 Then
                                        .str49 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                    Else
                                        .str49 = "" & CRLF()
                                    End If
                                    .str50 = "" & CRLF()
                                    .str51 = "" & CRLF()
                                    .str52 = "" & CRLF()
                                    .str53 = "" & CRLF()
                                Else
                                    ' Otherwise the name and address fields stay blank. Each of
                                    ' fields 43 to 45 holds a 2-decimal amount only when the
                                    ' late-bound property test passes and the cell is not blank.
                                    .str39 = "" & CRLF()
                                    .str40 = "" & CRLF()
                                    .str41 = "" & CRLF()
                                    .str42 = "" & CRLF()
                                    ' CallByName reads a property of the cell value by name at run
                                    ' time. Any other result leaves the field blank.
                                    If CallByName(row2.Item(""), "", CallType.Get) = "" Then
                                        If row2.Item("") <> "" Then
                                            .str43 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                                        Else
                                            .str43 = "" & CRLF()
                                        End If
                                    Else
                                        .str43 = "" & CRLF()
                                    End If
                                    If CallByName(row2.Item(""), "", CallType.Get) = "" Then
                                        If row2.Item("") <> "" Then
                                            .str44 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                                        Else
                                            .str44 = "" & CRLF()
                                        End If
                                    Else
                                        .str44 = "" & CRLF()
                                    End If
                                    If CallByName(row2.Item(""), "", CallType.Get) = "" Then
                                        If row2.Item("") <> "" Then
                                            .str45 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                                        Else
                                            .str45 = "" & CRLF()
                                        End If
                                    Else
                                        .str45 = "" & CRLF()
                                    End If
                                    .str46 = "" & CRLF()
                                    .str47 = "" & CRLF()
                                    .str48 = "" & CRLF()
                                    If strAssessmentYear >= 2023 Then
                                        .str49 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                    Else
                                        .str49 = "" & CRLF()
                                    End If
                                    .str50 = "" & CRLF()
                                    .str51 = "" & CRLF()
                                    .str52 = "" & CRLF()
                                    .str53 = "" & CRLF()
                                End If
                            End If
                        End If
                        ' Years before 2013 blank fields 33 to 42. They fill amount fields 43 to
                        ' 45 under the same two tests used for 2016 and later.
                        If strAssessmentYear < 2013 Then
                            .str33 = "" & CRLF()
                            .str34 = "" & CRLF()
                            .str35 = "" & CRLF()
                            .str36 = "" & CRLF()
                            .str37 = "" & CRLF()
                            .str38 = "" & CRLF()
                            .str39 = "" & CRLF()
                            .str40 = "" & CRLF()
                            .str41 = "" & CRLF()
                            .str42 = "" & CRLF()
                            If CallByName(row2.Item(""), "", CallType.Get) = "" Then
                                If row2.Item("") <> "" Then
                                    .str43 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                                Else
                                    .str43 = "" & CRLF()
                                End If
                            Else
                                .str43 = "" & CRLF()
                            End If
                            If CallByName(row2.Item(""), "", CallType.Get) = "" Then
                                If row2.Item("") <> "" Then
                                    .str44 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                                Else
                                    .str44 = "" & CRLF()
                                End If
                            Else
                                .str44 = "" & CRLF()
                            End If
                            If CallByName(row2.Item(""), "", CallType.Get) = "" Then
                                If row2.Item("") <> "" Then
                                    .str45 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                                Else
                                    .str45 = "" & CRLF()
                                End If
                            Else
                                .str45 = "" & CRLF()
                            End If
                            .str46 = "" & CRLF()
                            .str47 = "" & CRLF()
                            .str48 = "" & CRLF()
                            If strAssessmentYear >= 2023 Then
                                .str49 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                            Else
                                .str49 = "" & CRLF()
                            End If
                            .str50 = "" & CRLF()
                            .str51 = "" & CRLF()
                            .str52 = "" & CRLF()
                            .str53 = "" & CRLF()
                        End If
                    End With
                    Dim strLine As String
                    ' The fields are joined in order str1 to str53; each CRLF() result marks a
                    ' field boundary. The line ends with Environment.NewLine.
                    strLine = ObjClsRecord.str1 & ObjClsRecord.str2 & ObjClsRecord.str3 & ObjClsRecord.str4 & _
                               ObjClsRecord.str5 & ObjClsRecord.str6 & ObjClsRecord.str7 & ObjClsRecord.str8 & ObjClsRecord.str9 & _
                               ObjClsRecord.str10 & ObjClsRecord.str11 & ObjClsRecord.str12 & ObjClsRecord.str13 & ObjClsRecord.str14 & _
                               ObjClsRecord.str15
                    strLine = strLine & ObjClsRecord.str16 & ObjClsRecord.str17 & ObjClsRecord.str18 & ObjClsRecord.str19 & _
                               ObjClsRecord.str20 & ObjClsRecord.str21 & ObjClsRecord.str22 & ObjClsRecord.str23 & ObjClsRecord.str24 & _
                               ObjClsRecord.str25 & ObjClsRecord.str26 & ObjClsRecord.str27 & ObjClsRecord.str28 & _
                               ObjClsRecord.str29 & ObjClsRecord.str30
                    strLine = strLine & ObjClsRecord.str31 & ObjClsRecord.str32 & ObjClsRecord.str33 & _
                               ObjClsRecord.str34 & ObjClsRecord.str35 & ObjClsRecord.str36 & ObjClsRecord.str37 & _
                               ObjClsRecord.str38 & ObjClsRecord.str39 & ObjClsRecord.str40 & ObjClsRecord.str41 & _
                               ObjClsRecord.str42 & ObjClsRecord.str43 & ObjClsRecord.str44 & ObjClsRecord.str45 & _
                               ObjClsRecord.str46 & ObjClsRecord.str47 & ObjClsRecord.str48 & ObjClsRecord.str49 & _
                               ObjClsRecord.str50 & ObjClsRecord.str51 & ObjClsRecord.str52 & ObjClsRecord.str53 & _
                               Environment.NewLine
                    sb.Append(strLine)

                    ' Line number, serial and the form-wide G_Record_Counter advance together.
                    ' Only this path touches G_Record_Counter.
                    TotalDeductee += 1
                    Counter += 1
                    G_Record_Counter += 1
                    ' The check runs before j is incremented, so the first flush comes on the
                    ' 10001st zero-amount line, with that line already in sb. j then restarts at 1
                    ' after the increment.
                    If j = 10000 Then
                        j = 0
                        oWriter.Write(sb)
                        sb.Clear()
                    End If
                    j += 1
                End If
                ' Runs for every row, whichever path it took. A positive amount with a zero in
                ' column 21 raises the caller's alert flag.
                If Val("" & row2.Item(21)) = 0 And Val("" & row2.Item(3)) > 0 Then
                    blnShowAlert = True
                End If
                ' When both late-bound reads match, processing stops for all remaining rows. Lines
                ' already in sb are still written after the loop.
                If CallByName(row2.Item(""), "", CallType.Get) = "" And CallByName(row2.Item(""), "", CallType.Get) = "" Then
                    Exit For
                End If
                ' Positive-amount path. A blank value in the checked cell ends the loop rather
                ' than skipping the row.
                If Val("" & row2.Item(3)) > 0 Then
                    If Trim(row2.Item("")) = "" Then
                        Exit For
                    End If
                    ' Only rows whose column 21 equals TDSSalary produce a line. Other positive
                    ' rows add nothing, apart from the alert check above.
                    If Val("" & row2.Item(21)) = TDSSalary Then
                        ' These are form-level fields, separate from ObjClsRecord. Fields not
                        ' assigned on a given row keep their values from the previous line built
                        ' here.
                        str1 = CStr(TotalDeductee) & CRLF()
                        str2 = "" & CRLF()
                        str3 = DeductorPAN & CRLF()
                        str4 = ChallanNumber
                        str5 = CStr(Counter) & CRLF()
                        str6 = "" & CRLF()
                        str7 = "" & CRLF()
                        str8 = CStr(Val(row2.Item(""))) & CRLF()
                        str9 = "" & CRLF()
                        str10 = Trim(row2.Item("")) & CRLF()
                        str11 = "" & CRLF()
                        str12 = GetPANWithValidation(Trim(row2.Item("")), 10) & CRLF()
                        Dim strArr() As String
                        strArr = Split(ReplaceChars(ReplaceChars(ReplaceChars(Trim(row2.Item("")), "", ""), "", ""), "", ""), "", -1, CompareMethod.Text)
                        ChallanDate = ""
                        ChallanDate = ConvertToString(row2.Item(""))
                        Dim strDeducteeName As String = ""
                        strDeducteeName = CleanText(Trim(row2.Item("")))
                        str13 = ReplaceChars(ReplaceChars(ReplaceChars(Trim(strDeducteeName), "", ""), "", ""), "", "") & CRLF()
                        str14 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        str15 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        str16 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        str17 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        str18 = "" & CRLF()
                        str19 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        str20 = "" & CRLF()
                        str21 = "" & CRLF()
                        str22 = FormatNumber(Trim(row2.Item("")), 2, TriState.True, TriState.False, TriState.False) & CRLF()
                        ' Both dates are converted unconditionally on this path, so a blank second
                        ' date throws and reaches the Catch.
                        dtTemp = CDate(row2.Item(""))
                        str23 = ReplaceChars(ReplaceChars(ReplaceChars(dtTemp.ToString(""), "", ""), "", ""), "", "") & CRLF()
                        dtTemp = CDate(row2.Item(""))
                        str24 = ReplaceChars(ReplaceChars(ReplaceChars(dtTemp.ToString(""), "", ""), "", ""), "", "") & CRLF()
                        str25 = "" & CRLF()
                        str26 = FormatNumber(Trim(row2.Item(3)), 4, TriState.True, TriState.False, TriState.False) & CRLF()
                        str27 = "" & CRLF()
                        If strAssessmentYear > 2012 Then
                            str28 = "" & CRLF()
                        Else
                            str28 = Trim(row2.Item("")) & CRLF()
                        End If
                        str29 = "" & CRLF()
                        str30 = Trim(row2.Item("")) & CRLF()
                        str31 = "" & CRLF()
                        str32 = "" & CRLF()
                        str33 = ""
                        ' Before 2013, fields 33 to 38 are blank; from 2013 on they come from the
                        ' row. For 2013 to 2015, fields 39 to 53 are not assigned and carry over
                        ' from earlier rows.
                        If strAssessmentYear < 2013 Then
                            str33 = "" & CRLF()
                            str34 = "" & CRLF()
                            str35 = "" & CRLF()
                            str36 = "" & CRLF()
                            str37 = "" & CRLF()
                            str38 = "" & CRLF()
                        Else
                            str33 = Trim(ConvertSection(row2.Item(""))) & CRLF()
                            str34 = Trim(row2.Item("")) & CRLF()
                            str35 = Trim(row2.Item("")) & CRLF()
                            str36 = ConvertFlag(Trim(row2.Item(""))) & CRLF()
                            str37 = Trim(row2.Item("")) & CRLF()
                            str38 = ConvertCode(Trim(row2.Item(""))) & CRLF()
                        End If
                        If strAssessmentYear >= 2016 Then
                            Dim strAddress As String = ""
                            strAddress = ""
                            strAddress = Trim(UCase(ConvertToString(row2.Item("")))) & ""
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                            strAddress = Trim(strAddress)
                            strAddress = strAddress & "" & Trim(UCase(ConvertToString(row2.Item(""))))
                            strAddress = Trim(strAddress)
                            ' Same rule as the zero-amount path: amounts under 20 with a matching
                            ' ChallanDate get the name and address fields.
                            If strAssessmentYear >= 2016 And Val(row2.Item(3)) < 20 And (Trim(ChallanDate) = "" Or Trim(ChallanDate) = "" Or Trim(ChallanDate) = "") Then
                                str39 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                str40 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                str41 = strAddress & CRLF()
                                str42 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                str43 = "" & CRLF()
                                str44 = "" & CRLF()
                                str45 = "" & CRLF()
                                str46 = "" & CRLF()
                                str47 = "" & CRLF()
                                str48 = "" & CRLF()
                                If strAssessmentYear >= 2023 Then
                                    str49 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                Else
                                    str49 = "" & CRLF()
                                End If
                                str50 = "" & CRLF()
                                str51 = "" & CRLF()
                                str52 = "" & CRLF()
                                str53 = "" & CRLF()
                            Else
                                str39 = "" & CRLF()
                                str40 = "" & CRLF()
                                str41 = "" & CRLF()
                                str42 = "" & CRLF()
                                str43 = "" & CRLF()
                                str44 = "" & CRLF()
                                str45 = "" & CRLF()
                                str46 = "" & CRLF()
                                str47 = "" & CRLF()
                                str48 = "" & CRLF()
                                If strAssessmentYear >= 2023 Then
                                    str49 = Trim(UCase(ConvertToString(row2.Item("")))) & CRLF()
                                Else
                                    str49 = "" & CRLF()
                                End If
                                str50 = "" & CRLF()
                                str51 = "" & CRLF()
                                str52 = "" & CRLF()
                                str53 = "" & CRLF()
                            End If
                        End If
                        ' The whole joined line passes through the ReplaceChars chain before it is
                        ' appended. The zero-amount path appends its line without that step.
                        sb.Append(ReplaceChars(ReplaceChars(ReplaceChars(str1 & str2 & str3 & str4 & str5 & str6 & str7 & str8 & str9 & str10 & _
                                   str11 & str12 & str13 & str14 & str15 & str16 & str17 & str18 & str19 & str20 & _
                                   str21 & str22 & str23 & str24 & str25 & str26 & str27 & str28 & str29 & str30 & _
                                   str31 & str32 & str33 & str34 & str35 & str36 & str37 & str38 & str39 & str40 & _
                                   str41 & str42 & str43 & str44 & str45 & str46 & str47 & str48 & str49 & str50 & _
                                   str51 & str52 & str53, "", ""), "", ""), "", "") & Environment.NewLine)

                        ' This counter advances only for years after 2012, and only when TDSSalary
                        ' is two less than TotalChallan. For example, TotalChallan 5 needs
                        ' TDSSalary 3.
                        If strAssessmentYear > 2012 And TDSSalary = TotalChallan - 2 Then
                            AssessmentYear_MoreThan_2012 += 1
                        End If
                        TotalDeductee += 1
                        Counter += 1
                        ' dblLastCounter holds the serial the next line would get. After writing a
                        ' line numbered 7, it holds 8.
                        dblLastCounter = Counter
                        ' j is not incremented on this path. This flush fires only if the
                        ' zero-amount count happens to stand at 10000.
                        If j = 10000 Then
                            j = 0
                            oWriter.Write(sb)
                            sb.Clear()
                        End If
                    End If
                End If
            Next

            ' j never exceeds 10000 here, because it resets on reaching that value. So whatever is
            ' left in sb is always written at the end.
            If j <= 10000 Then
                oWriter.Write(sb)
                sb.Clear()
            End If

            ' sb was just cleared, so the returned text holds none of the lines; they go out only
            ' through oWriter.
            ParseTDSFormat_26Q = sb.ToString

        Catch ex As Exception
            ' Any failure, such as a bad date or number, shows its message and ends the call. The
            ' function then returns Nothing, and lines flushed earlier stay in oWriter.
            MsgBox(ex.Message.ToString)
        End Try

    End Function

End Class
End Namespace
