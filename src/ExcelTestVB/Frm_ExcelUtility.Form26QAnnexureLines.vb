' Builds a block of tab-separated text lines, one for each row of dtExcel_26QForm whose deduction
' amount is above zero. Each line is first written field by field into the shared tempRow record
' (c1 to c53), then joined in that order and ended with a newline. The line number starts at
' colIndex + 1 and is carried in the shared annexurecount field, which the caller sees advanced
' after the call, as is lineCounter. The serial number srno restarts at 1 on every call. The
' financial year in tdsConfig decides which later fields hold data and which stay blank.
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    Private Function getCSV3A(tan As Integer, deductorName As String, colIndex As Integer, Optional tanName As String = "", Optional flgDTA As Boolean = False, Optional FromDTA As Boolean = False) As String
        Try
            ' Strips "3A" from tanName and reads the number that is left. For example, "3A5" gives
            ' 5, and the default empty tanName gives 0. The value only appears in the log message
            ' below.
            Dim tempLineNo As Int32 = Val(Replace(tanName, "3A", ""))
            Dim lineNo As Int32 = 0

            Dim csv As New System.Text.StringBuilder
            Dim srno As Double = 1
            annexurecount = colIndex + 1
            lineNo = annexurecount
            Dim FSO As New Scripting.FileSystemObject

            Dim maxRow As Integer = sheetExcel_26QForm.GetDataRange.BottomRowIndex
            ' Prefixing with "" and using Val turns blank or non-numeric amounts into 0. Such rows
            ' are filtered out here and produce no line at all.
            Dim collRow As IEnumerable(Of DataRow) = (From Rec In dtExcel_26QForm _
                                                                 Where Val("" & Rec(excelcoldeducamt)) > 0 _
                                                                 Select Rec)
            For Each dr As DataRow In collRow
                If Val("" & dr(excelcoldeducamt)) <= 0 Then
                    flgErrExcelData = True
                    Call WriteLog("Deduction Amount is blank For Line No " & tempLineNo & " Cell No " & lineNo)
                End If

                    lineNo = lineNo + 1

                    ' Every field carries its own trailing separator from excelTabString. Joining
                    ' the fields therefore needs no extra delimiter, and empty fields still hold
                    ' their column position.
                    tempRow.c1 = annexurecount & excelTabString()
                    tempRow.c2 = excelRecordType & excelTabString()
                    tempRow.c3 = deductorName & excelTabString()
                    tempRow.c4 = tanName & excelTabString()
                    tempRow.c5 = srno & excelTabString()
                    tempRow.c6 = excelModeString & excelTabString()
                    tempRow.c7 = "" & excelTabString()
                    tempRow.c8 = Trim(dr(excelcolsoe)) & excelTabString()
                    tempRow.c9 = "" & excelTabString()
                    tempRow.c10 = RemoveSpecialChars(Trim(dr(excelcolpan))) & excelTabString()
                    tempRow.c11 = "" & excelTabString()
                    tempRow.c12 = PreAddZero(Trim(dr(excelcolpanrefno)), 10) & excelTabString()
                    RemoveSpecialChars(Trim(dr(excelcolname)))
                    tempRow.c13 = RemoveSpecialChars(Trim(dr(excelcolname))) & excelTabString()
                    ' FormatNumber with 2 decimals, a leading zero, no parentheses and no digit
                    ' grouping. For example, "1234.5" becomes "1234.50" and ".5" becomes "0.50".
                    tempRow.c14 = FormatNumber(Trim(dr(excelcolcpnamt)), 2, TriState.True, TriState.False, TriState.False) & excelTabString()
                    tempRow.c15 = FormatNumber(Trim(dr(excelcolderudedcp)), 2, TriState.True, TriState.False, TriState.False) & excelTabString()
                    tempRow.c16 = FormatNumber(Trim(dr(excelcolsurchargecp)), 2, TriState.True, TriState.False, TriState.False) & excelTabString()
                    tempRow.c17 = FormatNumber(Trim(dr(excelcolhecpcp)), 2, TriState.True, TriState.False, TriState.False) & excelTabString()
                    tempRow.c18 = "" & excelTabString()
                    tempRow.c19 = FormatNumber(Trim(dr(excelcoldrgrosscp)), 2, TriState.True, TriState.False, TriState.False) & excelTabString()
                    tempRow.c20 = "" & excelTabString()
                    tempRow.c21 = "" & excelTabString()
                    tempRow.c22 = FormatNumber(Trim(dr(excelcolcpnrat)), 2, TriState.True, TriState.False, TriState.False) & excelTabString()
                    ' The credit date is formatted with excelDateFormat, then the three strip
                    ' strings are removed in turn. Unlike the payment date below, a blank or
                    ' non-date cell here makes CDate throw, which ends the whole call in the
                    ' handler.
                    tempRow.c23 = ReplaceText(ReplaceText(ReplaceText(CDate(dr(excelcoldtoc)).ToString(excelDateFormat), excelDateStrip1, ""), excelDateStrip2, ""), excelDateStrip3, "") & excelTabString()
                    ' The payment date is optional. An empty cell yields an empty field instead of
                    ' a conversion error.
                    If dr(excelcolpayday).ToString() <> "" Then
                        tempRow.c24 = ReplaceText(ReplaceText(ReplaceText(CDate(dr(excelcolpayday)).ToString(excelDateFormat), excelDateStrip1, ""), excelDateStrip2, ""), excelDateStrip3, "") & excelTabString()
                    Else
                        tempRow.c24 = "" & excelTabString()
                    End If
                    tempRow.c25 = "" & excelTabString()
                    ' The deduction amount uses 4 decimals rather than 2. For example, 1500 is
                    ' written as "1500.0000".
                    tempRow.c26 = FormatNumber(Val(dr(excelcoldeducamt)), 4, TriState.True, TriState.False, TriState.False) & excelTabString()
                    tempRow.c27 = "" & excelTabString()

                    ' From financial year 2013 the certificate field is always written blank.
                    ' Earlier years copy the certificate number from the sheet.
                    If tdsConfig.gv_financialYear > 2012 Then
                        tempRow.c28 = "" & excelTabString()
                    Else
                        tempRow.c28 = Trim(dr(excelcolcertno)) & excelTabString() ''Enter certificate number in case of furnishing of certificate otherwise blank
                    End If

                    tempRow.c29 = "" & excelTabString()
                    tempRow.c30 = Trim(dr(excelcoldednum_3A)) & excelTabString()
                    tempRow.c31 = "" & excelTabString()
                    tempRow.c32 = "" & excelTabString()

                    tempexcelcoldednum = ""

                    tempRow.c44 = Trim(dr(excelcolremarkcode_3A)) & ""
                    tempRow.c54 = Trim(dr(excelcolremarkcode_3A)) & ""

                    ' Before 2013, fields c33 to c42 are blank and no section or challan data is
                    ' written.
                    If tdsConfig.gv_financialYear < 2013 Then
                        tempRow.c33 = "" & excelTabString()
                        tempRow.c34 = "" & excelTabString()
                        tempRow.c35 = "" & excelTabString()
                        tempRow.c36 = "" & excelTabString()
                        tempRow.c37 = "" & excelTabString()
                        tempRow.c38 = "" & excelTabString()
                        tempRow.c39 = "" & excelTabString()
                        tempRow.c40 = "" & excelTabString()
                        tempRow.c41 = "" & excelTabString()
                        tempRow.c42 = "" & excelTabString()

                        ' Only a remark code equal to excelRemarkMatch fills c43. A positive
                        ' amount in the 3A amount column is formatted to 2 decimals, and anything
                        ' else falls back to excelDefaultAmount.
                        If dr(excelcolremarkcode_3A).Trim = excelRemarkMatch Then
                            If Val(dr(excelcoldeducamt_3A)) > 0 Then
                                tempRow.c43 = FormatNumber(Val(dr(excelcoldeducamt_3A)), 2, TriState.True, TriState.False, TriState.False) & excelTabString()
                            Else
                                tempRow.c43 = excelDefaultAmount & excelTabString()
                            End If
                        Else
                            tempRow.c43 = "" & excelTabString()
                        End If
                        tempRow.c44 = "" & excelTabString()
                        tempRow.c45 = "" & excelTabString()
                        tempRow.c46 = "" & excelTabString()
                        tempRow.c47 = "" & excelTabString()
                        ' Fields c48 to c53 are reset only for years 2010 to 2012. For earlier
                        ' years they keep whatever tempRow last held and are still concatenated
                        ' below.
                        If tdsConfig.gv_financialYear >= 2010 Then
                            tempRow.c48 = "" & excelTabString()
                            tempRow.c49 = "" & excelTabString()
                            tempRow.c50 = "" & excelTabString()
                            tempRow.c51 = "" & excelTabString()
                            tempRow.c52 = "" & excelTabString()
                            tempRow.c53 = "" & excelTabString()
                        End If
                    Else
                        ' From 2013 the remark code is mapped to a section code through
                        ' getSectionCodeFY2013, and the challan number goes into c34.
                        tempRow.c33 = Trim(getSectionCodeFY2013(Trim(dr(excelcolremarkcode_3A)) & "")) & excelTabString()
                        tempRow.c34 = Trim(dr(excelcolchalnum)) & excelTabString()
                        tempRow.c35 = "" & excelTabString()
                        tempRow.c36 = "" & excelTabString()
                        tempRow.c37 = "" & excelTabString()
                        tempRow.c38 = "" & excelTabString()
                        tempRow.c39 = "" & excelTabString()
                        tempRow.c40 = "" & excelTabString()
                        tempRow.c41 = "" & excelTabString()
                        tempRow.c42 = "" & excelTabString()

                        ' Same rule for c43 as in the pre-2013 branch: a positive 3A amount is
                        ' formatted, a non-positive one falls back to excelDefaultAmount, and a
                        ' non-matching remark code leaves the field blank.
                        If dr(excelcolremarkcode_3A).Trim = excelRemarkMatch Then
                            If Val(dr(excelcoldeducamt_3A)) > 0 Then
                                tempRow.c43 = FormatNumber(Val(dr(excelcoldeducamt_3A)), 2, TriState.True, TriState.False, TriState.False) & excelTabString()
                            Else
                                tempRow.c43 = excelDefaultAmount & excelTabString()
                            End If
                        Else
                            tempRow.c43 = "" & excelTabString()
                        End If
                        ' Both branches write c44 as an empty field. The remark code assigned to
                        ' c44 above therefore never reaches the output line.
                        tempRow.c44 = "" & excelTabString()
                        tempRow.c45 = "" & excelTabString()
                        tempRow.c46 = "" & excelTabString()
                        tempRow.c47 = "" & excelTabString()
                        tempRow.c48 = "" & excelTabString()
                        tempRow.c49 = "" & excelTabString()
                        tempRow.c50 = "" & excelTabString()
                        tempRow.c51 = "" & excelTabString()
                        tempRow.c52 = "" & excelTabString()
                        tempRow.c53 = "" & excelTabString()
                    End If

                    ' Fields are joined strictly in c1 to c53 order. Adding or moving a column
                    ' means changing both its assignment and its place in this concatenation.
                    Dim strCSV As String = tempRow.c1 & tempRow.c2 & tempRow.c3 & tempRow.c4 & tempRow.c5 & tempRow.c6 & tempRow.c7 & tempRow.c8 & tempRow.c9 _
                        & tempRow.c10 & tempRow.c11 & tempRow.c12 & tempRow.c13 & tempRow.c14 & tempRow.c15
                    strCSV = strCSV & tempRow.c16 & tempRow.c17 & tempRow.c18 & tempRow.c19 & tempRow.c20 & tempRow.c21 & tempRow.c22 & tempRow.c23 _
                        & tempRow.c24 & tempRow.c25 & tempRow.c26 & tempRow.c27 & tempRow.c28 & tempRow.c29 & tempRow.c30
                    strCSV = strCSV & tempRow.c31 & tempRow.c32 & tempRow.c33 & tempRow.c34 & tempRow.c35 & tempRow.c36 & tempRow.c37 _
                        & tempRow.c38 & tempRow.c39 & tempRow.c40 & tempRow.c41 & tempRow.c42 & tempRow.c43 & tempRow.c44 & tempRow.c45 & tempRow.c46 _
                        & tempRow.c47 & tempRow.c48 & tempRow.c49 & tempRow.c50 & tempRow.c51 & tempRow.c52 & tempRow.c53 & Environment.NewLine

                    csv.Append(strCSV)
                    ' All three counters advance only after the line is appended. A row that
                    ' throws midway adds nothing and leaves the counters at their last values.
                    annexurecount = annexurecount + 1
                    lineCounter = lineCounter + 1
                    srno = srno + 1
            Next
            Return csv.ToString

        Catch ex As Exception
            ' On any exception the message is shown and the function returns Nothing. Lines
            ' already built in this call are discarded, but annexurecount and lineCounter keep the
            ' increments made so far.
            MsgBox(ex.Message.ToString)
        End Try
    End Function
End Class
End Namespace
