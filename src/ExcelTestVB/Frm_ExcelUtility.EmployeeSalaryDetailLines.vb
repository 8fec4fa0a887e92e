' Builds a text block for each row of the form's gData table and sends the combined text to
' tw_OutputLogger's writer. For each DataRow, one field value after another goes into form-level
' string fields, each ending in a CRLF; numeric fields are formatted to two decimals. The joined
' fields are followed by the output of SaveSalaryRecords and SaveSalaryRecordsNext. The running
' counter Y is passed to those helpers and read back from the shared field ttc1, so gData must be
' filled before the call.
Imports System.Text
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' After each salary helper call, the method reads this into Y, so its value then sets the
    ''' counter used for the next call or row.
    ''' </summary>
    Dim ttc1 As Double
    ''' <summary>
    ''' Source rows for the export; when Nothing, the method exits at once and returns Nothing.
    ''' </summary>
    Dim gData As DataTable
    Dim toBeSaveData As String
    ''' <summary>
    ''' These fields hold one row's pieces and are overwritten on each pass of the loop.
    ''' </summary>
    Dim lineOfSaveData As String
    Dim valueOnScreenForReadFromFile As String
    Dim filterData As String
    Dim whole_data As String
    Dim temp_str As String
    Dim [let] As String
    Dim strIncome As String
    Dim Lc As String
    Dim Emp_Name As String
    Dim grossAmt As String
    Dim cutDeduction As String
    Dim taxableAmt As String
    Dim actTaxable As String
    Dim actTaxableAmt As String
    Dim grandTTL As String
    Dim Dob As String
    Dim totalIncome As String
    Dim deductionAmt As String
    Dim taxableIncome As String
    Dim TAN As String
    Dim OldpysTds As String
    Dim NewpysTds As String
    Dim extDeduction As String
    Dim note As String
    Dim bsicbonsarrear As String
    Dim DAhra As String
    Dim medicalAtt As String
    Dim rowIndex As Integer

    ''' <summary>
    ''' EndYear only affects which Emp_Name branch is taken (2020 or later). dv1 and chr are passed
    ''' unchanged to both salary helpers.
    ''' </summary>
    Private Function SaveTaxdivcutdw_17(ByVal Y As Double, ByVal dv1 As String, ByVal chr As String, ByVal EndYear As Double) As String
        Dim row As Double = 0
        Dim stbTaxded As New StringBuilder
        Dim ObjtaxDedu As New Scripting.FileSystemObject()
        Try
            If gData Is Nothing Then
                Exit Function
            End If
            For Each drs As DataRow In gData.Rows
                ' One-based row count, used for the progress log and written into the block as
                ' whole_data.
                row = row + 1
                tw_OutputLogger.Write("done data : " & row)
                lineOfSaveData = Y & dil.vbCrLf
                valueOnScreenForReadFromFile = "" & dil.vbCrLf
                filterData = "" & dil.vbCrLf
                whole_data = row & dil.vbCrLf
                temp_str = "" & dil.vbCrLf
                ' A blank or whitespace-only cell gives an empty line. Otherwise the value is
                ' passed through XML_Invalidchar_replace first.
                If UCase(Trim(CStr(drs("")))) = "" Then
                    [let] = "" & dil.vbCrLf
                Else
                    [let] = XML_Invalidchar_replace(CStr(CallByName(drs(""), "", CallType.Get))) & dil.vbCrLf
                End If
                Dim rowValue As String = CStr(drs(""))
                strIncome = XML_Invalidchar_replace(CStr(drs(""))) & dil.vbCrLf
                Lc = CStr(drs("") & dil.vbCrLf)
                If (CallByName(CallByName(drs(""), "", CallType.Get), "", CallType.Get) = "" Or CallByName(CallByName(drs(""), "", CallType.Get), "", CallType.Get) = "") And EndYear >= 2020 Then
                    Emp_Name = "" & dil.vbCrLf
                ElseIf (CallByName(CallByName(drs(""), "", CallType.Get), "", CallType.Get) = "" Or CallByName(CallByName(drs(""), "", CallType.Get), "", CallType.Get) = "") And EndYear >= 2020 Then
                    Emp_Name = "" & dil.vbCrLf
                Else
                    Emp_Name = "" & dil.vbCrLf
                End If
                ' Two decimals, leading zero kept, minus sign instead of parentheses, no digit
                ' grouping: 1234.5 becomes "1234.50" and -3 becomes "-3.00".
                grossAmt = FormatNumber("" & drs(""), 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                ' Counts how many of the two checked columns are positive (0 to 2). Val turns
                ' blank or non-numeric text into 0, so values "500" and "" give 1.
                Dim cnt As Integer = 0
                If Val("" & drs("")) > 0 Then
                    cnt = cnt + 1
                End If
                If Val("" & drs("")) > 0 Then
                    cnt = cnt + 1
                End If
                cutDeduction = cnt & dil.vbCrLf
                taxableAmt = FormatNumber(Val(drs("")), 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                actTaxable = FormatNumber(Val(drs("")), 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                actTaxableAmt = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                grandTTL = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                Dob = "" & dil.vbCrLf
                ' Val on the helper results turns a non-numeric result into 0.00. deductionAmt is
                ' left as the helper returns it.
                totalIncome = FormatNumber(Val(GetTotalIncome(drs)), 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                deductionAmt = GetDeductionAmt(drs) & dil.vbCrLf
                taxableIncome = FormatNumber(Val(GetTaxableIncome(drs)) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                TAN = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                OldpysTds = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                NewpysTds = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                extDeduction = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                note = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                bsicbonsarrear = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                DAhra = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                medicalAtt = FormatNumber(Val(drs("")) & "", 2, TriState.True, TriState.False, TriState.False) & dil.vbCrLf
                ' The join order sets the layout of each block: one field per line, then
                ' Environment.NewLine after the last field.
                stbTaxded.Append(ReplaceText(ReplaceText(lineOfSaveData & valueOnScreenForReadFromFile & filterData & whole_data & temp_str & [let] &
                    strIncome & Lc & Emp_Name & grossAmt & cutDeduction & taxableAmt & actTaxable & actTaxableAmt & grandTTL & Dob &
                    totalIncome & deductionAmt & taxableIncome & TAN & OldpysTds & NewpysTds & extDeduction & note & bsicbonsarrear & DAhra & medicalAtt, "", ""), "", "") & Environment.NewLine)
                ' Both helpers get the same row and whole_data. Y is replaced with ttc1 between
                ' the calls so the second call continues from where the first left the counter.
                stbTaxded.Append(SaveSalaryRecords(Y, dv1, whole_data, chr, drs))
                Y = ttc1
                stbTaxded.Append(SaveSalaryRecordsNext(Y, dv1, whole_data, chr, drs))
                Y = ttc1
                ' The next row starts one past ttc1; if ttc1 is 7 here, the next row's Y is 8.
                Y = Y + 1
            Next
            ' Every row's text is written at once after the loop, not row by row.
            tw_OutputLogger.Writer.Write(stbTaxded)
            Dim data1 As StringBuilder = stbTaxded.Clear()
            Return stbTaxded.ToString
        Catch inerr As Exception
            ' Any exception closes the logger and reports the error with the form and method
            ' names; the method then returns Nothing.
            tw_OutputLogger.Close()
            ErrorForm(inerr, Me.Name, "SaveTaxdivcutdw_17()")
        End Try
    End Function
End Class
End Namespace
