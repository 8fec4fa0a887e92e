' Turns rows of the shared deductee table into delimited text lines, one line per written row, and
' sends them to the shared output writer. A date filter over Core.ModMain.DeducteeTable feeds a
' single loop. The loop stops at the first row whose two key cells both read empty. Rows with a
' zero or blank amount are built through the shared DedRow object. Rows with a positive amount and
' the requested challan number are built through the form's own Col01–Col53 fields, and both kinds
' collect in one StringBuilder. The method reads and changes form-level state: SlNo, LastRefSlNo,
' blnStopRead, DedRow and the Col fields, plus Core.ModMain's table, writer and FinYear.
Imports System.Text

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Builds the lines for the challan numbered dChallanSLNo. dSlNo and dRefSLNo, the latter
    ''' seeded from dStartRefSLNo, number the lines and rise by one per line written. dSlNo is
    ''' passed ByVal, so the caller learns the final numbering only through LastRefSlNo, which only
    ''' the positive-amount path updates. AmntNotFilled is only ever set to True here, so the caller
    ''' must pass it in as False.
    ''' </summary>
    Private Function BuildDeducteeDetail(ByVal dStartRefSLNo As Double, ByVal dChallanSLNo As Double, Optional ByVal Section As String = "", Optional ByVal asesscode As String = "", Optional ByVal dSlNo As Double = 0, Optional ByRef AmntNotFilled As Boolean = False, Optional ByVal RsolveOnSL As Boolean = False) As String
        Try
            Dim CtraSL As Integer
            CtraSL = Val(Replace(asesscode, Core.StrRes.GetText(6871), ""))
            Dim sbRows As New StringBuilder
            Dim dRefSLNo As Double = 1
            ' SlNo restarts at zero on each call and is raised only for zero-amount lines, so
            ' afterwards it counts how many of those were written.
            Me.SlNo = 0
            ' Starts False and is set only inside the zero-amount branch, whose test needs Not
            ' RsolveOnSL Or blnZeroAmount. So with RsolveOnSL True it can never become True and
            ' zero-amount rows are never written. With RsolveOnSL False it has no effect on that
            ' test.
            Dim blnZeroAmount As Boolean
            ' writeCount is never increased in this method and stays 0. The in-loop flush test at
            ' 10000 therefore fails, and the flush after the loop always runs.
            Dim writeCount As Double
            dRefSLNo = dStartRefSLNo
            Dim FSO As New Scripting.FileSystemObject
            Core.ModMain.DataSheet.GetDataRange()
            ' The query is deferred: Count enumerates it once and For Each enumerates it again, so
            ' the date filter runs twice per row. A conversion error in either pass jumps to the
            ' Catch.
            Dim deducteeRowsUpToDate = (From infor000 In Core.ModMain.DeducteeTable).Where(Function(infor000 As DataRow)
                                                                                 ' A row is kept when either of two date columns is
                                                                                 ' on or before UptoDate. Each date becomes three
                                                                                 ' formatted parts joined as text, with month and
                                                                                 ' day kept at two digits: a month of "04" and a day
                                                                                 ' of "05" add "0405" after the first part. Because Or
                                                                                 ' evaluates both sides, both columns must convert to
                                                                                 ' Date. A blank in either throws, and the Catch ends
                                                                                 ' the whole build.
                                                                                 Return Val(CType(infor000(Core.StrRes.GetText(13981)), Date).ToString(Core.StrRes.GetText(7009))).ToString & CType(infor000(Core.StrRes.GetText(13981)), Date).ToString("MM") & CType(infor000(Core.StrRes.GetText(13981)), Date).ToString("dd") <= Core.ModMain.UptoDate Or
                                                                                        Val(CType(infor000(Core.StrRes.GetText(13983)), Date).ToString(Core.StrRes.GetText(7009))).ToString & CType(infor000(Core.StrRes.GetText(13983)), Date).ToString("MM") & CType(infor000(Core.StrRes.GetText(13983)), Date).ToString("dd") <= Core.ModMain.UptoDate
                                                                             End Function).Select(Function(infor000 As DataRow)
                                                                                                      ' Returns each kept row unchanged, so rows keep
                                                                                                      ' their DeducteeTable order.
                                                                                                      Return infor000
                                                                                                  End Function)
            Dim tcnt As Integer = deducteeRowsUpToDate.Count()
            ' Each row meets the zero-amount test first and the challan test after it. The two
            ' writing paths need an amount of at most 0 and above 0 respectively, so a row is
            ' written by at most one of them.
            For Each infor00 As DataRow In deducteeRowsUpToDate
                ' blnStopRead is a form-level flag that this method sets but never reads.
                If Core.AppState.ProcessCode = 5376 Then
                    blnStopRead = True
                End If
                ' Concatenating with "" turns a DBNull cell into text, so Val returns 0 instead of
                ' throwing. Thus "", "0" and "-5" all count as not positive and reach this branch.
                If Val("" & infor00(Core.StrRes.GetText(21003))) <= 0 AndAlso (Not RsolveOnSL Or blnZeroAmount) Then
                    ' CallByName reads, by late binding, the property named by resource text 32782
                    ' from each cell value. When both return empty text, the row is taken as the
                    ' end of the data and the loop stops, so later rows, even filled ones, are
                    ' never read.
                    If CallByName(infor00(Core.StrRes.GetText(22734)), Core.StrRes.GetText(32782), CallType.Get) = "" And CallByName(infor00(Core.StrRes.GetText(20822)), Core.StrRes.GetText(32782), CallType.Get) = "" Then
                        Exit For
                    Else
                        blnStopRead = True
                        blnZeroAmount = True
                        ' Each field carries its own trailing Separator(), so the fields join
                        ' below by plain concatenation and an empty field becomes a bare
                        ' separator.
                        DedRow.Col01 = dSlNo & Core.TextUtil.Separator()
                        DedRow.Col02 = Core.StrRes.GetText(64703) & Core.TextUtil.Separator()
                        DedRow.Col03 = Section & Core.TextUtil.Separator()
                        ' Col04 is the only field with no separator appended, so asesscode runs
                        ' straight into the reference number unless it already ends with one.
                        DedRow.Col04 = asesscode
                        DedRow.Col05 = dRefSLNo & Core.TextUtil.Separator()
                        If dRefSLNo = 196 Then
                            DedRow.Col05 = dRefSLNo & Core.TextUtil.Separator()
                        End If
                        DedRow.Col06 = Core.StrRes.GetText(44079) & Core.TextUtil.Separator()
                        DedRow.Col07 = Core.TextUtil.Separator() & ""
                        DedRow.Col08 = Trim(infor00(Core.StrRes.GetText(64708))) & Core.TextUtil.Separator()
                        DedRow.Col09 = Core.TextUtil.Separator() & ""
                        DedRow.Col10 = Core.ModMain.CleanText(Trim(infor00(Core.StrRes.GetText(20851)))) & Core.TextUtil.Separator()
                        DedRow.Col11 = Core.TextUtil.Separator() & ""
                        ' The zero-amount path pads to width 10 with PreAddZero, while the challan
                        ' path uses Core.ModMain.PadZero for the same cell.
                        DedRow.Col12 = PreAddZero(Trim(infor00(Core.StrRes.GetText(64733))), 10) + Core.TextUtil.Separator()
                        DedRow.Col13 = Core.ModMain.CleanText(Trim(infor00(Core.StrRes.GetText(20822)))) & Core.TextUtil.Separator()
                        ' FormatNumber uses 2 decimals, a leading zero, no parentheses and no
                        ' digit grouping, so "1234.5" becomes "1234.50" and ".5" becomes "0.50".
                        ' The cell is passed as trimmed text, so a blank cell cannot convert and
                        ' throws into the Catch. Col22 below wraps its cell in Val instead and
                        ' writes "0.00".
                        DedRow.Col14 = FormatNumber(Trim(infor00(Core.StrRes.GetText(14266))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                        DedRow.Col15 = FormatNumber(Trim(infor00(Core.StrRes.GetText(23944))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                        DedRow.Col16 = FormatNumber(Trim(infor00(Core.StrRes.GetText(32454))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                        DedRow.Col17 = FormatNumber(Trim(infor00(Core.StrRes.GetText(64750))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                        DedRow.Col18 = Core.TextUtil.Separator() & ""
                        DedRow.Col19 = FormatNumber(Trim(infor00(Core.StrRes.GetText(24022))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                        DedRow.Col20 = Core.TextUtil.Separator() & ""
                        DedRow.Col21 = Core.TextUtil.Separator() & ""
                        DedRow.Col22 = FormatNumber(Val(infor00(Core.StrRes.GetText(20960))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                        ' The date cell converts implicitly, so a DBNull or non-date value throws.
                        ' The three ReplaceText calls then strip three resource texts from the
                        ' formatted date.
                        Dim ctf As Date = infor00(Core.StrRes.GetText(23172))
                        Dim strFinyear = ctf.ToString(Core.StrRes.GetText(59999))
                        DedRow.Col23 = Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(strFinyear, Core.StrRes.GetText(4989), ""), Core.StrRes.GetText(35656), ""), Core.StrRes.GetText(17708), "") & Core.TextUtil.Separator()
                        ' Unlike the date above, the payment date is checked for blank first, so
                        ' an empty cell gives an empty field instead of an error. This branch
                        ' strips with the built-in Replace rather than Core.ModMain.ReplaceText.
                        If infor00(Core.StrRes.GetText(20913)).ToString <> "" Then
                            Dim cftr10 As Date = infor00(Core.StrRes.GetText(20913))
                            Dim strPaymntYear = cftr10.ToString(Core.StrRes.GetText(59999))
                            DedRow.Col24 = Replace(Replace(Replace(strPaymntYear, Core.StrRes.GetText(4989), ""), Core.StrRes.GetText(35656), ""), Core.StrRes.GetText(17708), "") & Core.TextUtil.Separator()
                        Else
                            DedRow.Col24 = Core.TextUtil.Separator() & ""
                        End If
                        DedRow.Col25 = Core.TextUtil.Separator() & ""
                        ' This field takes four decimals, so a zero amount becomes "0.0000" and -3
                        ' becomes "-3.0000".
                        DedRow.Col26 = FormatNumber(Val(infor00(Core.StrRes.GetText(21003))), 4, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                        DedRow.Col27 = Core.TextUtil.Separator() & ""
                        ' A FinYear above 2012 leaves this field empty, while 2012 or below copies
                        ' the cell. For whole-number years, the FinYear < 2013 test below splits
                        ' the years the same way.
                        If Core.ModMain.FinYear > 2012 Then
                            DedRow.Col28 = Core.TextUtil.Separator() & ""
                        Else
                            DedRow.Col28 = Trim(infor00(Core.StrRes.GetText(64799))) & Core.TextUtil.Separator()
                        End If
                        DedRow.Col29 = Core.TextUtil.Separator() & ""
                        DedRow.Col30 = Trim(infor00(Core.StrRes.GetText(64832))) & Core.TextUtil.Separator()
                        DedRow.Col31 = Core.TextUtil.Separator() & ""
                        DedRow.Col32 = Core.TextUtil.Separator() & ""
                        Col33 = ""
                        DedRow.Col44 = Trim(infor00(Core.StrRes.GetText(22734))) & ""
                        ' SectionValue keeps the trimmed cell on DedRow after the line is built;
                        ' getSectionCodeFY2013 and the CallByName tests read this same cell.
                        DedRow.SectionValue = Trim(infor00(Core.StrRes.GetText(22734))) & ""
                        ' Before 2013, every field from Col33 to Col53 is empty. From 2013 on, the
                        ' mapped code, a cleaned cell and up to three amounts are filled.
                        If Core.ModMain.FinYear < 2013 Then
                            DedRow.Col33 = Core.TextUtil.Separator() & ""
                            DedRow.Col34 = Core.TextUtil.Separator() & ""
                            DedRow.Col35 = Core.TextUtil.Separator() & ""
                            DedRow.Col36 = Core.TextUtil.Separator() & ""
                            DedRow.Col37 = Core.TextUtil.Separator() & ""
                            DedRow.Col38 = Core.TextUtil.Separator() & ""
                            DedRow.Col39 = Core.TextUtil.Separator() & ""
                            DedRow.Col40 = Core.TextUtil.Separator() & ""
                            DedRow.Col41 = Core.TextUtil.Separator() & ""
                            DedRow.Col42 = Core.TextUtil.Separator() & ""
                            DedRow.Col43 = Core.TextUtil.Separator() & ""
                            DedRow.Col44 = Core.TextUtil.Separator() & ""
                            DedRow.Col45 = Core.TextUtil.Separator() & ""
                            DedRow.Col46 = Core.TextUtil.Separator() & ""
                            DedRow.Col47 = Core.TextUtil.Separator() & ""
                            DedRow.Col48 = Core.TextUtil.Separator() & ""
                            DedRow.Col49 = Core.TextUtil.Separator() & ""
                            DedRow.Col50 = Core.TextUtil.Separator() & ""
                            DedRow.Col51 = Core.TextUtil.Separator() & ""
                            DedRow.Col52 = Core.TextUtil.Separator() & ""
                            DedRow.Col53 = Core.TextUtil.Separator() & ""
                        Else
                            DedRow.Col33 = Trim(getSectionCodeFY2013(infor00(Core.StrRes.GetText(22734)))) & Core.TextUtil.Separator()
                            ' The cell is cleaned and then has resource text 21415 removed; the
                            ' challan path writes the same cell without either step.
                            DedRow.Col34 = Core.ModMain.CleanText(Trim(infor00(Core.StrRes.GetText(21048)))).Replace(Core.StrRes.GetText(21415), "") & Core.TextUtil.Separator()
                            DedRow.Col35 = Core.TextUtil.Separator() & ""
                            DedRow.Col36 = Core.TextUtil.Separator() & ""
                            DedRow.Col37 = Core.TextUtil.Separator() & ""
                            DedRow.Col38 = Core.TextUtil.Separator() & ""
                            DedRow.Col39 = Core.TextUtil.Separator() & ""
                            DedRow.Col40 = Core.TextUtil.Separator() & ""
                            DedRow.Col41 = Core.TextUtil.Separator() & ""
                            DedRow.Col42 = Core.TextUtil.Separator() & ""
                            ' Col43 is filled only when the cell's named property equals resource
                            ' text 32041. A positive amount is formatted to 2 decimals (1500
                            ' becomes "1500.00"), while a zero, negative or blank one writes the
                            ' fixed resource text 32019. Any other property value leaves the field
                            ' empty.
                            If CallByName(infor00(Core.StrRes.GetText(22734)), Core.StrRes.GetText(32782), CallType.Get) = Core.StrRes.GetText(32041) Then
                                If Val(infor00(Core.StrRes.GetText(64875))) > 0 Then
                                    DedRow.Col43 = FormatNumber(Val(infor00(Core.StrRes.GetText(64875))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Else
                                    DedRow.Col43 = Core.StrRes.GetText(32019) & Core.TextUtil.Separator()
                                End If
                            Else
                                DedRow.Col43 = Core.TextUtil.Separator() & ""
                            End If
                            ' Col44 and Col45 follow the same rule, each from its own cell, but
                            ' are tied to resource text 49914.
                            If CallByName(infor00(Core.StrRes.GetText(22734)), Core.StrRes.GetText(32782), CallType.Get) = Core.StrRes.GetText(49914) Then
                                If Val(infor00(Core.StrRes.GetText(66215))) > 0 Then
                                    DedRow.Col44 = FormatNumber(Val(infor00(Core.StrRes.GetText(66215))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Else
                                    DedRow.Col44 = Core.StrRes.GetText(32019) & Core.TextUtil.Separator()
                                End If
                            Else
                                DedRow.Col44 = Core.TextUtil.Separator() & ""
                            End If
                            If CallByName(infor00(Core.StrRes.GetText(22734)), Core.StrRes.GetText(32782), CallType.Get) = Core.StrRes.GetText(49914) Then
                                If Val(infor00(Core.StrRes.GetText(66270))) > 0 Then
                                    DedRow.Col45 = FormatNumber(Val(infor00(Core.StrRes.GetText(66270))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Else
                                    DedRow.Col45 = Core.StrRes.GetText(32019) & Core.TextUtil.Separator()
                                End If
                            Else
                                DedRow.Col45 = Core.TextUtil.Separator() & ""
                            End If
                            DedRow.Col46 = Core.TextUtil.Separator() & ""
                            DedRow.Col47 = Core.TextUtil.Separator() & ""
                            DedRow.Col48 = Core.TextUtil.Separator() & ""
                            DedRow.Col49 = Core.TextUtil.Separator() & ""
                            DedRow.Col50 = Core.TextUtil.Separator() & ""
                            DedRow.Col51 = Core.TextUtil.Separator() & ""
                            DedRow.Col52 = Core.TextUtil.Separator() & ""
                            DedRow.Col53 = Core.TextUtil.Separator() & ""
                        End If
                        ' Joins Col01 through Col53 in order and ends with a newline. Col53 also
                        ' carries a separator, so the text ends with one just before the newline.
                        Dim rowLine = DedRow.Col01 & DedRow.Col02 & DedRow.Col03 & DedRow.Col04 & DedRow.Col05 & DedRow.Col06 & DedRow.Col07 & DedRow.Col08 & DedRow.Col09 & DedRow.Col10 & DedRow.Col11 & DedRow.Col12 & DedRow.Col13 & DedRow.Col14 & DedRow.Col15
                        rowLine = rowLine & DedRow.Col16 & DedRow.Col17 & DedRow.Col18 & DedRow.Col19 & DedRow.Col20 & DedRow.Col21 & DedRow.Col22 & DedRow.Col23 & DedRow.Col24 & DedRow.Col25 & DedRow.Col26 & DedRow.Col27 & DedRow.Col28 & DedRow.Col29 & DedRow.Col30
                        rowLine = rowLine & DedRow.Col31 & DedRow.Col32 & DedRow.Col33 & DedRow.Col34 & DedRow.Col35 & DedRow.Col36 & DedRow.Col37 & DedRow.Col38 & DedRow.Col39 & DedRow.Col40 & DedRow.Col41 & DedRow.Col42 & DedRow.Col43 & DedRow.Col44 & DedRow.Col45 & DedRow.Col46 & DedRow.Col47 & DedRow.Col48 & DedRow.Col49 & DedRow.Col50 & DedRow.Col51 & DedRow.Col52 & DedRow.Col53 & System.Environment.NewLine
                        sbRows.Append(rowLine)
                        ' The counters advance so that the next line of either kind continues the
                        ' numbering. This path does not update LastRefSlNo.
                        dSlNo += 1
                        dRefSLNo += 1
                        Me.SlNo += 1
                        If writeCount = 10000 Then
                            writeCount = 0
                            Core.ModMain.OutWriter.Write(sbRows)
                            sbRows.Clear()
                        End If
                    End If
                End If
                ' Flags a positive-amount row whose challan number is blank or zero. It runs
                ' before the end-of-data test, so even the row that ends the loop can set it.
                If Val("" & infor00(Core.StrRes.GetText(65267))) = 0 And Val("" & infor00(Core.StrRes.GetText(21003))) > 0 Then
                    AmntNotFilled = True
                End If
                ' This repeats the end-of-data test for rows the zero-amount test skipped:
                ' positive amounts, and every row when RsolveOnSL is True.
                If CallByName(infor00(Core.StrRes.GetText(22734)), Core.StrRes.GetText(32782), CallType.Get) = "" And CallByName(infor00(Core.StrRes.GetText(20822)), Core.StrRes.GetText(32782), CallType.Get) = "" Then
                    Exit For
                Else
                    If Val("" & infor00(Core.StrRes.GetText(21003))) > 0 Then
                        ' A positive-amount row with this cell blank ends the whole loop, not just
                        ' the row.
                        If Trim(infor00(Core.StrRes.GetText(22734))) = "" Then
                            Exit For
                        Else
                            ' Only rows whose challan number equals dChallanSLNo are written;
                            ' because of Val, "3", " 3" and "3.0" all match 3. Rows of other
                            ' challans are skipped without stopping the loop.
                            If Val("" & infor00(Core.StrRes.GetText(65267))) = dChallanSLNo Then
                                ' This path fills the form's own Col fields, not DedRow, and
                                ' differs from the zero-amount path. Col10 is not cleaned, padding
                                ' uses PadZero, the first date comes from another cell, and Col39
                                ' to Col53 are always empty.
                                Col01 = dSlNo & Core.TextUtil.Separator()
                                Col02 = Core.StrRes.GetText(64703) & Core.TextUtil.Separator()
                                Col03 = Section & Core.TextUtil.Separator()
                                Col04 = asesscode
                                Col05 = dRefSLNo & Core.TextUtil.Separator()
                                Col06 = Core.StrRes.GetText(44079) & Core.TextUtil.Separator()
                                Col07 = Core.TextUtil.Separator() & ""
                                Col08 = Trim(infor00(Core.StrRes.GetText(64708))) & Core.TextUtil.Separator()
                                Col09 = Core.TextUtil.Separator() & ""
                                Col10 = Trim(infor00(Core.StrRes.GetText(20851))) & Core.TextUtil.Separator()
                                Col11 = Core.TextUtil.Separator() & ""
                                Col12 = Core.ModMain.PadZero(Trim(infor00(Core.StrRes.GetText(64733))), 10) + Core.TextUtil.Separator()
                                Dim pan As String = ""
                                pan = Core.ModMain.CleanText(Trim(infor00(Core.StrRes.GetText(20822))))
                                ' The value is cleaned, stripped of three resource texts, and
                                ' cleaned again. The whole joined line is later stripped of the
                                ' same three texts once more.
                                Col13 = Core.ModMain.CleanText(Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(Trim(pan), Core.StrRes.GetText(49181), ""), Core.StrRes.GetText(49184), ""), Core.StrRes.GetText(49187), "")) & Core.TextUtil.Separator()
                                Col14 = FormatNumber(Trim(infor00(Core.StrRes.GetText(14266))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Col15 = FormatNumber(Trim(infor00(Core.StrRes.GetText(23944))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Col16 = FormatNumber(Trim(infor00(Core.StrRes.GetText(32454))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Col17 = FormatNumber(Trim(infor00(Core.StrRes.GetText(64750))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Col18 = Core.TextUtil.Separator() & ""
                                Col19 = FormatNumber(Trim(infor00(Core.StrRes.GetText(24022))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Col20 = Core.TextUtil.Separator() & ""
                                Col21 = Core.TextUtil.Separator() & ""
                                ' Trimmed text is passed here, so a blank cell throws, whereas the
                                ' zero-amount path uses Val and writes "0.00".
                                Col22 = FormatNumber(Trim(infor00(Core.StrRes.GetText(20960))), 2, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Dim ctf As Date = infor00(Core.StrRes.GetText(66559))
                                Dim strFinyear = ctf.ToString(Core.StrRes.GetText(59999))
                                Col23 = Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(strFinyear, Core.StrRes.GetText(4989), ""), Core.StrRes.GetText(35656), ""), Core.StrRes.GetText(17708), "") & Core.TextUtil.Separator()
                                ' This date has no blank check like the zero-amount path has, so
                                ' an empty cell throws and the Catch ends the build.
                                Dim cftr10 As Date = infor00(Core.StrRes.GetText(20913))
                                Dim strPaymntYear = cftr10.ToString(Core.StrRes.GetText(59999))
                                Col24 = Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(strPaymntYear, Core.StrRes.GetText(4989), ""), Core.StrRes.GetText(35656), ""), Core.StrRes.GetText(17708), "") & Core.TextUtil.Separator()
                                Col25 = Core.TextUtil.Separator() & ""
                                ' Four decimals, so 2500 becomes "2500.0000".
                                Col26 = FormatNumber(Trim(infor00(Core.StrRes.GetText(21003))), 4, TriState.True, TriState.False, TriState.False) & Core.TextUtil.Separator()
                                Col27 = Core.TextUtil.Separator() & ""
                                If Core.ModMain.FinYear > 2012 Then
                                    Col28 = Core.TextUtil.Separator() & ""
                                Else
                                    Col28 = Trim(infor00(Core.StrRes.GetText(64799))) & Core.TextUtil.Separator()
                                End If
                                Col29 = Core.TextUtil.Separator() & ""
                                Col30 = Trim(infor00(Core.StrRes.GetText(64832))) & Core.TextUtil.Separator()
                                Col31 = Core.TextUtil.Separator() & ""
                                Col32 = Core.TextUtil.Separator() & ""
                                Col33 = ""
                                If Core.ModMain.FinYear < 2013 Then
                                    Col33 = Core.TextUtil.Separator() & ""
                                    Col34 = Core.TextUtil.Separator() & ""
                                    Col35 = Core.TextUtil.Separator() & ""
                                    Col36 = Core.TextUtil.Separator() & ""
                                    Col37 = Core.TextUtil.Separator() & ""
                                    Col38 = Core.TextUtil.Separator() & ""
                                Else
                                    Col33 = Trim(getSectionCodeFY2013(infor00(Core.StrRes.GetText(22734)))) & Core.TextUtil.Separator()
                                    Col34 = Trim(infor00(Core.StrRes.GetText(21048))) & Core.TextUtil.Separator()
                                    Col35 = Core.TextUtil.Separator() & ""
                                    Col36 = Core.TextUtil.Separator() & ""
                                    Col37 = Core.TextUtil.Separator() & ""
                                    Col38 = Core.TextUtil.Separator() & ""
                                End If
                                Col39 = Core.TextUtil.Separator() & ""
                                Col40 = Core.TextUtil.Separator() & ""
                                Col41 = Core.TextUtil.Separator() & ""
                                Col42 = Core.TextUtil.Separator() & ""
                                Col43 = Core.TextUtil.Separator() & ""
                                Col44 = Core.TextUtil.Separator() & ""
                                Col45 = Core.TextUtil.Separator() & ""
                                Col46 = Core.TextUtil.Separator() & ""
                                Col47 = Core.TextUtil.Separator() & ""
                                Col48 = Core.TextUtil.Separator() & ""
                                Col49 = Core.TextUtil.Separator() & ""
                                Col50 = Core.TextUtil.Separator() & ""
                                Col51 = Core.TextUtil.Separator() & ""
                                Col52 = Core.TextUtil.Separator() & ""
                                Col53 = Core.TextUtil.Separator() & ""
                                ' The three texts are removed from the whole joined line, so they
                                ' vanish from every field, not only the one above.
                                sbRows.Append(Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(Core.ModMain.ReplaceText(Col01 & Col02 & Col03 & Col04 & Col05 & Col06 & Col07 & Col08 & Col09 & Col10 & Col11 & Col12 & Col13 & Col14 & Col15 & Col16 & Col17 & Col18 & Col19 & Col20 & Col21 & Col22 & Col23 & Col24 & Col25 & Col26 & Col27 & Col28 & Col29 & Col30 & Col31 & Col32 & Col33 & Col34 & Col35 & Col36 & Col37 & Col38 & Col39 & Col40 & Col41 & Col42 & Col43 & Col44 & Col45 & Col46 & Col47 & Col48 & Col49 & Col50 & Col51 & Col52 & Col53, Core.StrRes.GetText(49181), ""), Core.StrRes.GetText(49184), ""), Core.StrRes.GetText(49187), "") & System.Environment.NewLine)
                                dSlNo += 1
                                dRefSLNo += 1
                                ' LastRefSlNo takes the value after the increment. Starting at 1
                                ' with two challan lines and no zero-amount lines, it ends at 3.
                                LastRefSlNo = dRefSLNo
                            End If
                        End If
                    End If
                End If
            Next
            ' Always true because writeCount stays 0, so every normal exit writes the collected
            ' lines to Core.ModMain.OutWriter and clears the builder.
            If writeCount < 10000 Then
                writeCount = 0
                Core.ModMain.OutWriter.Write(sbRows)
                sbRows.Clear()
            End If
            ' Assigns the function's return variable after the clear above, so the returned text
            ' is the cleared builder's contents. The lines reach the output through OutWriter.
            BuildDeducteeDetail = sbRows.ToString
        Catch ex As Exception
            ' Any exception, such as a blank numeric or date cell, shows its message and skips the
            ' flush, so lines still in sbRows are not written. The return variable was never
            ' assigned on that path, so the method returns Nothing.
            MsgBox(ex.Message.ToString)
        End Try
        Return BuildDeducteeDetail
    End Function

End Class
End Namespace
