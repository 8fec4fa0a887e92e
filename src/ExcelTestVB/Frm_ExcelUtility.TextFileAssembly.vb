' Builds the export text from the workbook and writes part of it straight to the file at
' globalVar.pFullFilePath. GetTextdata deletes any old file and opens a shared appending writer on
' globalVar.W_file. It writes the file and batch headers, then gathers challan details. Depending
' on globalVar.ChallanFormat, varVatOption and the row counts of DT_OutChallan and
' globalVar.DT_OutDetails, it adds either CreateInterestDetails output or one interest line built
' from a deposit-sheet cell. For format "1009" it may add late fee sections. CountVar.CNoOfRows
' carries the current row from one builder to the next.
Imports System.IO
Imports System.Text
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    Function GetTextdata() As String
        Dim strBuilder As New StringBuilder
        Dim strDt As String
        Dim strRecord As String
        Dim varInterestAmt As String

        globalVar.WriteLog("", "", "")
        ' The writer below opens in append mode, so deleting first keeps content from an earlier
        ' run out of the new file.
        If File.Exists(globalVar.pFullFilePath) Then
            File.Delete(globalVar.pFullFilePath)
        End If
        globalVar.WriteLog("", "", "")

        ' The writer sits in shared state, so every exit path must close it; the early exit
        ' further down does this itself.
        globalVar.W_file = New StreamWriter(globalVar.pFullFilePath, True)

        globalVar.WriteLog("", "", "")

        strBuilder.Append(CreateFileheader)
        globalVar.WriteLog("", "", "")
        strBuilder.Append(CreateBatchHeader())
        globalVar.WriteLog("", "", "")
        ' The headers go only to the file. The builder is then replaced, so the returned text
        ' begins with the challan details.
        globalVar.W_file.Write(strBuilder)
        strBuilder.Clear()
        strBuilder = Nothing
        strBuilder = New StringBuilder
        strBuilder.Append(CreateChallanDetails)
        globalVar.WriteLog("", "", "")
        globalVar.FlushLog()
        ' For format "1009", when there are no challan rows but there are detail rows,
        ' ComparisonCall runs from row CountVar.CNoOfRows - 1. Setting varIsFirst to True
        ' afterwards routes the flow to CreateInterestDetails.
        If globalVar.ChallanFormat = "1009" Then
            varIsFirst = False
            If DT_OutChallan.Rows.Count = 0 And globalVar.DT_OutDetails.Rows.Count > 0 Then
                ComparisonCall(11111, "", CountVar.CNoOfRows - 1, varRecordCheck, varAllowRecord, varIsFirst)
                varIsFirst = True
                globalVar.FlushLog()
            End If
        ElseIf varVatOption = False Then
            ' And binds tighter than Or, so this reads as (no challan rows and some detail rows)
            ' or ChkQul(). Because Or does not short-circuit, ChkQul is always evaluated. For
            ' example, zero rows in both tables with ChkQul True still enters.
            If DT_OutChallan.Rows.Count < 1 And globalVar.DT_OutDetails.Rows.Count > 0 Or ChkQul() Then
                If globalVar.ChallanFormat = "1007" Then
                    varIsFirst = True
                ElseIf globalVar.ChallanFormat = "1008" Then
                    varIsFirst = True
                ElseIf globalVar.ChallanFormat = "1010" Then
                    varIsFirst = True
                End If

                ' On this path the function shows a message, closes the writer and returns
                ' Nothing, since no return value was assigned.
                If varAllowRecord = True Then
                    MsgBox("")
                    globalVar.W_file.Close()
                    Exit Function
                End If

            End If
        End If
        globalVar.FlushLog()

        globalVar.WriteLog("", "", "")
        If varIsFirst = True Then
            ' The interest details start at CountVar.CNoOfRows. The serial is globalVar.CNoOfRows
            ' after subtracting 2, plus CNoOfRowsFromQul. For example, 10 and 3 give 8 + 3 = "11".
            strBuilder.Append(CreateInterestDetails(CountVar.CNoOfRows, 1, "", globalVar.pFullFilePath))
            globalVar.CNoOfRows = globalVar.CNoOfRows - 2
            PVSerialNumber = CStr(Val(Trim(Str(globalVar.CNoOfRows))) + CNoOfRowsFromQul) & ""
        Else

            If DT_OutChallan.Rows.Count = 0 Then
                ' Cell (31, 1) of the deposit sheet picks the prefix for the interest line. If no
                ' text matches, varInterestAmt is never assigned.
                If UCase(Trim(globalVar.GrdDepositSheet.Cells(31, 1).Value.ToString)) = "INTEREST" Then
                    varInterestAmt = "INT." + globalVar.VarLateFeeAmt
                ElseIf UCase(Trim(globalVar.GrdDepositSheet.Cells(31, 1).Value.ToString)) = "INTEREST DEFAULT IN PAYMENT" Then
                    varInterestAmt = "INTDF." + globalVar.VarLateFeeAmt
                ElseIf UCase(Trim(globalVar.GrdDepositSheet.Cells(31, 1).Value.ToString)) = "INTEREST DEFAULT IN DEDUCTION" Then
                    varInterestAmt = "INTAD." + globalVar.VarLateFeeAmt
                ElseIf UCase(Trim(globalVar.GrdDepositSheet.Cells(31, 1).Value.ToString)) = "INTEREST LATE FEE IN BANK" Then
                    ' This case adds 1 to the amount, so "500" becomes "FEEINB.501". A non-numeric
                    ' amount makes CDbl throw.
                    varInterestAmt = "FEEINB." + CStr(CDbl(globalVar.VarLateFeeAmt) + 1)
                End If
                strDt = StrCheckDate + StrBatchNo + StrBatchSlNo + StrTDSDepositorSlNo + StrDeductorTan + StrSectionCode + StrMinorAssessYear + StrMajorAssessYear + StrAcknowledgementNo

                PVSerialNumber = "" + CommonConvertTextDate()

                strRecord = globalVar.ReplaceText(globalVar.ReplaceText(globalVar.ReplaceText(StrRecordField01 + StrRecordField02 + StrRecordField03 + PVSerialNumber +
                    StrRecordField05 + StrRecordField06 + StrRecordField07 + StrRecordField08 + StrRecordField09 + StrRecordField10 +
                    StrRecordField11 + StrRecordField12 + StrRecordField13 + StrRecordField14 + StrRecordField15 + StrRecordField16 +
                    StrRecordField17 + StrRecordField18 + StrRecordField19 + StrRecordField20 + StrRecordField21 + StrRecordField22 +
                    StrRecordField23 + StrRecordField24 + StrRecordField25 + StrRecordField26 + StrRecordField27 + StrRecordField28 +
                    StrRecordField29 + StrRecordField30 + StrRecordField31 + StrRecordField32 + StrRecordField33 + StrRecordField34 +
                    StrRecordField35 + StrRecordField36 + StrRecordField37 + StrRecordField38 + StrRecordField39 + StrRecordField40 +
                    StrRecordField41 + StrRecordField42 + StrRecordField43 + StrRecordField44 + StrRecordField45 + StrRecordField46 +
                    StrRecordField47 + StrRecordField48 + StrRecordField49 + StrRecordField50 + StrRecordField51 + StrRecordField52 +
                    StrRecordField53 + StrRecordField54 + StrRecordField55 + StrRecordField56 + StrRecordField57 + StrRecordField58 +
                    StrRecordField59 + StrRecordField60 + StrRecordField61 + StrRecordField62 + StrRecordField63 + StrRecordField64 +
                    StrRecordField65 + StrRecordField66 + StrRecordField67 + StrRecordField68, "", ""), "", ""), "", "")

                ' In both branches the line is added to the returned text and also written to the
                ' file right away.
                If CDbl(globalVar.VarLateFeeAmt) > 2012 Then
                    strBuilder.Append(globalVar.ReplaceText(globalVar.ReplaceText(globalVar.ReplaceText("" + varInterestAmt + "", "", ""), "", ""), "", "") & Environment.NewLine)
                    globalVar.W_file.Write(globalVar.ReplaceText(globalVar.ReplaceText(globalVar.ReplaceText("" + varInterestAmt + "", "", ""), "", ""), "", "") & Environment.NewLine)
                Else
                    strBuilder.Append(globalVar.ReplaceText(globalVar.ReplaceText(globalVar.ReplaceText("" + varInterestAmt + "", "", ""), "", ""), "", "") & Environment.NewLine)
                    globalVar.W_file.Write(globalVar.ReplaceText(globalVar.ReplaceText(globalVar.ReplaceText("" + varInterestAmt + "", "", ""), "", ""), "", "") & Environment.NewLine)
                End If
                ' The row counter is reset to 4 here so the late fee builders below start from a
                ' known row.
                CountVar.CNoOfRows = 4
            End If
        End If

        If globalVar.ChallanFormat = "1009" Then
            globalVar.WriteLog("", "", "")
            If globalVar.VarInterestType = "INTEREST LATE FEE IN BANK" Then
                ' An amount of at least 2018 selects CreateLateFeeDetails, otherwise
                ' CreateLateFeeDetailsOld. A workbook with more than nine sheets also gets the
                ' additional fee section, which starts at NextRowNo as read after
                ' CreateLateFeeDetails returns.
                If CDbl(globalVar.VarLateFeeAmt) >= 2018 Then
                    strBuilder.Append(CreateLateFeeDetails(CountVar.CNoOfRows, "", globalVar.pFullFilePath, CDbl(globalVar.VarLateFeeAmt)))
                    If globalVar.ExcelBook.Sheets.Count > 9 Then
                        CountVar.CNoOfRows = NextRowNo
                        strBuilder.Append(CreateAdditionalFeeDetails(CountVar.CNoOfRows, "", globalVar.pFullFilePath, CDbl(globalVar.VarLateFeeAmt)))
                    End If
                Else
                    strBuilder.Append(CreateLateFeeDetailsOld(CountVar.CNoOfRows, "", globalVar.pFullFilePath, CDbl(globalVar.VarLateFeeAmt)))
                End If
            End If
        End If

        globalVar.WriteLog("", "", "")
        ' The writer is closed before returning so the written content reaches the file. The
        ' builder text is copied to a string before the builder is released.
        globalVar.W_file.Close()
        globalVar.W_file.Dispose()
        globalVar.FlushLog()
        globalVar.WriteLog("", "", "")
        Dim strText As String = strBuilder.ToString()
        strBuilder.Clear()
        strBuilder = Nothing
        Return strText

    End Function
End Class
End Namespace
