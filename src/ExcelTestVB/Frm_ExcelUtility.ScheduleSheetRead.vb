' Reads the schedule worksheet of the loaded spreadsheet into the shared _dtReturn table, one
' DataRow per sheet row. It first chooses an EIC value from a form code held in the TSA sheet,
' then walks the schedule rows and copies columns 0 to 23 into named fields, turning the amount
' and rate columns into numbers with Val. Reading stops at the first row whose first column is
' blank, or at the last row of the data range. _dtReturn must already be created with every column
' named here before FillC_R_24_AAR is called.
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set once per fill from the TSA sheet and written unchanged into every row read.
    ''' </summary>
    Private EIC As String
    Dim _dtReturn As DataTable
    ''' <summary>
    ''' Both Double fields are reset to zero at the start of each fill; scheduleRowsRead counts the
    ''' rows added and decides whether changes are accepted.
    ''' </summary>
    Dim scheduleRowsRead As Double, fromPeriodNum As Double, loopCount As Integer

    Private Sub FillC_R_24_AAR()
        Dim sCondition As New System.Text.StringBuilder
        Call LogRequestPanPcBsepwise()

        ' Declared outside the Try so the error message can report the row that was being read
        ' when the failure happened.
        Dim _tmpRow As Double = 2
        fromPeriodNum = 0
        scheduleRowsRead = 0
        Dim RangeOfCells As Range

        With SAppMngr_ExcelUtility
            .CurrentWorkbook = SpreadsheetControl1.Document
            .CurrentWorksheet = .CurrentWorkbook.Worksheets(SheetNames.C_R_24_AAR)

            RangeOfCells = .CurrentWorksheet.GetDataRange
            .CurrentTSASheet = .CurrentWorkbook.Worksheets(SheetNames.TSA)

            ' Cells.Item takes zero-based row and column, so this is the sixteenth row, second
            ' column of the TSA sheet; FirstFormCode selects one EIC, the six other codes or
            ' NACode select another, and any other text falls back to EICDefault.
            If Trim(.The_String_Value_of_first_Row(Trim(.CurrentTSASheet.Cells.Item(15, 1).DisplayText))) = FirstFormCode Then
                EIC = EICForFirstForm
            ElseIf Trim(.The_String_Value_of_first_Row(Trim(.CurrentTSASheet.Cells.Item(15, 1).DisplayText))) = OtherFormCode1 Or
                   Trim(.The_String_Value_of_first_Row(Trim(.CurrentTSASheet.Cells.Item(15, 1).DisplayText))) = OtherFormCode2 Or
                   Trim(.The_String_Value_of_first_Row(Trim(.CurrentTSASheet.Cells.Item(15, 1).DisplayText.ToString))) = OtherFormCode3 Or
                   Trim(.The_String_Value_of_first_Row(Trim(.CurrentTSASheet.Cells.Item(15, 1).DisplayText.ToString))) = OtherFormCode4 Or
                   Trim(.The_String_Value_of_first_Row(Trim(.CurrentTSASheet.Cells.Item(15, 1).DisplayText.ToString))) = OtherFormCode5 Or
                   Trim(.The_String_Value_of_first_Row(Trim(.CurrentTSASheet.Cells.Item(15, 1).DisplayText.ToString))) = OtherFormCode6 Or
                   Trim(.The_String_Value_of_first_Row(Trim(.CurrentTSASheet.Cells.Item(15, 1).DisplayText.ToString))) = NACode Then
                EIC = EICForOtherForms
            Else
                EIC = EICDefault
            End If

            ' BottomRowIndex is zero-based and the loop includes it, so the last used row is read;
            ' if it is below 3, no rows are read.
            Dim lastRow As Integer = RangeOfCells.BottomRowIndex
            .CurrentWorkbook.BeginUpdate()  ' This will avoide update of that specific range until it is ended
            Try
                .UpdateStatus(LogFillStarted, LogSource, LogDetail)

                Dim drow As DataRow
                ' Rows 0 to 2 are skipped and reading starts at the fourth sheet row.
                For _tmpRow = 3 To lastRow
                    ' A blank first column ends the read, so any rows after the first gap are
                    ' ignored.
                    If (Trim(.CurrentWorksheet.Cells.Item(_tmpRow, 0).DisplayText.ToString) = "") Then Exit For
                    drow = _dtReturn.NewRow()
                    ' Val keeps only the leading numeric part, so "123AB" gives 123 and text with
                    ' no leading digits gives 0.
                    drow(PANNumber) = Val(.CurrentWorksheet.Cells.Item(_tmpRow, 0).DisplayText)
                    drow(EICPersonal) = EIC

                    drow(ASSESSEE_NAME) = .CurrentWorksheet.Cells.Item(_tmpRow, 1).DisplayText
                    drow(FATHER_NAME) = .CurrentWorksheet.Cells.Item(_tmpRow, 2).DisplayText

                    drow(FlatDoorBuilding) = .CurrentWorksheet.Cells.Item(_tmpRow, 3).DisplayText
                    drow(TowmRoadStreet) = .CurrentWorksheet.Cells.Item(_tmpRow, 4).DisplayText
                    drow(AreaLocality) = .CurrentWorksheet.Cells.Item(_tmpRow, 5).DisplayText
                    drow(CITY) = .CurrentWorksheet.Cells.Item(_tmpRow, 6).DisplayText
                    drow(STATE) = .CurrentWorksheet.Cells.Item(_tmpRow, 7).DisplayText
                    drow(PINCode) = .CurrentWorksheet.Cells.Item(_tmpRow, 8).DisplayText
                    drow(TELEPHONE_NUM) = .CurrentWorksheet.Cells.Item(_tmpRow, 9).DisplayText
                    drow(MOBIL_NUM) = .CurrentWorksheet.Cells.Item(_tmpRow, 10).DisplayText
                    drow(EMAIL_ID) = .CurrentWorksheet.Cells.Item(_tmpRow, 11).DisplayText

                    ' The email is upper-cased before it is compared, so a lower-case NA code also
                    ' triggers the default PIN, but only when the PIN cell is blank.
                    If UCase(drow(EMAIL_ID).ToString) = NACode Then
                        If Trim(drow(PINCode).ToString) = "" Then
                            drow(PINCode) = DefaultPINCode
                        End If
                    End If

                    drow(GSTN) = .CurrentWorksheet.Cells.Item(_tmpRow, 12).DisplayText
                    ' The fallback to "" applies only when DisplayText is Nothing; an empty string
                    ' is stored as it is.
                    drow(DDOREGNo) = If(.CurrentWorksheet.Cells.Item(_tmpRow, 13).DisplayText, "")
                    drow(RuleNO) = If(.CurrentWorksheet.Cells.Item(_tmpRow, 14).DisplayText, "")
                    drow(TDS_CIRCLE_WARDNUM) = If(.CurrentWorksheet.Cells.Item(_tmpRow, 15).DisplayText, "")

                    ' An empty cell becomes Val("") = 0, and "12.5%" becomes 12.5.
                    drow(NATURE_OF_PAYMENT) = Val(If(.CurrentWorksheet.Cells.Item(_tmpRow, 16).DisplayText, ""))   ' COLUMN Q
                    drow(AMOUNTPAID) = Val(If(.CurrentWorksheet.Cells.Item(_tmpRow, 17).DisplayText, ""))   ' COLUMN R
                    drow(RateAsAttrct_NO_PAN_HLDR) = Val(If(.CurrentWorksheet.Cells.Item(_tmpRow, 18).DisplayText, "")) ' COLUMN S
                    drow(RateAsAttrctOTH_THAN_NO_PAN_HLDR) = Val(If(.CurrentWorksheet.Cells.Item(_tmpRow, 19).DisplayText, "")) ' COLUMN T
                    drow(RateAsPer_DTAA_NO_PAN_HLDR) = Val(If(.CurrentWorksheet.Cells.Item(_tmpRow, 20).DisplayText, "")) ' COLUMN U
                    drow(RateAsPer_DTAA_OTH_THAN_NO_PAN_HLDR) = Val(If(.CurrentWorksheet.Cells.Item(_tmpRow, 21).DisplayText, "")) ' COLUMN V
                    drow(AMTTDSDEPFORPrd) = Val(If(.CurrentWorksheet.Cells.Item(_tmpRow, 22).DisplayText, "")) ' COLUMN W
                    drow(TAXDEDUCTEDAT_ISSPANHOLDEROTHR) = Val(If(.CurrentWorksheet.Cells.Item(_tmpRow, 23).DisplayText, "")) ' COLUMN X

                    _dtReturn.Rows.Add(drow)
                    scheduleRowsRead += 1
                Next _tmpRow
                .CurrentWorkbook.EndUpdate()
                ' AcceptChanges marks every row in the table as unchanged, including rows that
                ' were there before this fill.
                If scheduleRowsRead > 0 Then _dtReturn.AcceptChanges()

                .UpdateStatus(LogFillFinished, LogSource, LogDetail)
            Catch ex As Exception
                ' The index shown is zero-based, so a failure on sheet row 5 is reported as 4.
                MsgBox(RowErrorMessage & CStr(_tmpRow))
                MsgBox(ex.Message.ToString)
                .ResetAfterError()
            End Try

        End With

    End Sub

End Class
End Namespace
