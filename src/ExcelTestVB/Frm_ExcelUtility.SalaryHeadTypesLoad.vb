' Loads the salary-head worksheet of the spreadsheet control into an in-memory array of
' SalaryTypeTDS records, one record per data row. InitlizeSalaryTDS resets the shared count and
' array, selects the worksheet, and scans rows from the third row downward. For each row it copies
' the text of 26 cells into the next array slot. The count in lastRowSalary is also the array's
' upper bound, so loaded entries sit at indices 1 to lastRowSalary.
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Zero-based index of the bottom row in the salary sheet's data range, as read at load time.
    ''' </summary>
    Dim lastRowCurrentSalary As Double
    ''' <summary>
    ''' Number of salary types loaded, and also the array's upper bound.
    ''' </summary>
    Dim lastRowSalary As Double
    ''' <summary>
    ''' Slot 0 is never filled by the loader; entries start at index 1.
    ''' </summary>
    Dim arrListSalaryType() As SalaryTypeTDS
    Dim intRowIndex As Integer

    ''' <summary>
    ''' Each call starts from scratch, so running it again discards earlier entries rather than
    ''' appending to them.
    ''' </summary>
    Private Sub InitlizeSalaryTDS()
        lastRowSalary = 0
        ' Bound 0 creates one slot that stays empty, so with no qualifying rows the array holds
        ' only that slot.
        ReDim arrListSalaryType(lastRowSalary)
        InitiateSalaryType()
        CurrentWorksheet = SpreadsheetControl1.Document.Worksheets.Item(sheetSalaryHeadName)
        ' BottomRowIndex is zero-based, so a data range ending on sheet row 40 gives 39 here.
        Dim lastrow As Integer = CurrentWorksheet.GetDataRange.BottomRowIndex
        lastRowCurrentSalary = lastrow
        HideRowSpreadSheet("28", "31", "42")
        ' Starting at index 2 skips the first two sheet rows. The upper limit is only a ceiling,
        ' because the loop usually stops earlier.
        For i As Integer = 2 To lastrow
            ' A blank or whitespace-only Remark in column D ends the scan, and filled rows below
            ' that gap are ignored. Example: Remark filled at indices 2, 3 and 4 and blank at 5
            ' loads three entries and leaves lastRowSalary at 3.
            If Trim(CurrentWorksheet.Cells.Item(i, 3).DisplayText.ToString) = "" Then
                Exit For
            Else
                lastRowSalary = lastRowSalary + 1
                Dim msg As String = "Lastrow salary : " & lastrow & " last salary type: " & lastRowSalary
                TraceLogMessage(msg)
                ' Growing the array by one per row keeps its upper bound equal to the count, and
                ' Preserve keeps the entries already loaded.
                ReDim Preserve arrListSalaryType(lastRowSalary)
                ' Columns 0 through 25 map in order onto the record fields. DisplayText takes each
                ' value as formatted text, so the sheet's number formatting affects what is
                ' stored.
                arrListSalaryType(lastRowSalary).SalaryTypeName = CurrentWorksheet.Cells.Item(i, 0).DisplayText
                arrListSalaryType(lastRowSalary).GroupType = CurrentWorksheet.Cells.Item(i, 1).DisplayText
                arrListSalaryType(lastRowSalary).Description = CurrentWorksheet.Cells.Item(i, 2).DisplayText
                arrListSalaryType(lastRowSalary).Remark = CurrentWorksheet.Cells.Item(i, 3).DisplayText
                arrListSalaryType(lastRowSalary).RemarkTransl = CurrentWorksheet.Cells.Item(i, 4).DisplayText
                arrListSalaryType(lastRowSalary).OpeBal = CurrentWorksheet.Cells.Item(i, 5).DisplayText
                arrListSalaryType(lastRowSalary).Addition = CurrentWorksheet.Cells.Item(i, 6).DisplayText
                arrListSalaryType(lastRowSalary).Deduction = CurrentWorksheet.Cells.Item(i, 7).DisplayText
                arrListSalaryType(lastRowSalary).Abatments = CurrentWorksheet.Cells.Item(i, 8).DisplayText
                arrListSalaryType(lastRowSalary).ContEmployer = CurrentWorksheet.Cells.Item(i, 9).DisplayText
                arrListSalaryType(lastRowSalary).Pension = CurrentWorksheet.Cells.Item(i, 10).DisplayText
                arrListSalaryType(lastRowSalary).Baremee = CurrentWorksheet.Cells.Item(i, 11).DisplayText
                arrListSalaryType(lastRowSalary).InsuranceGroup = CurrentWorksheet.Cells.Item(i, 12).DisplayText
                arrListSalaryType(lastRowSalary).Cessie = CurrentWorksheet.Cells.Item(i, 13).DisplayText
                arrListSalaryType(lastRowSalary).Punishment = CurrentWorksheet.Cells.Item(i, 14).DisplayText
                arrListSalaryType(lastRowSalary).AdaptionBareme = CurrentWorksheet.Cells.Item(i, 15).DisplayText
                arrListSalaryType(lastRowSalary).ActualBareminFlag = CurrentWorksheet.Cells.Item(i, 16).DisplayText
                arrListSalaryType(lastRowSalary).Holidays = CurrentWorksheet.Cells.Item(i, 17).DisplayText
                arrListSalaryType(lastRowSalary).Bonus = CurrentWorksheet.Cells.Item(i, 18).DisplayText
                arrListSalaryType(lastRowSalary).NoBonus = CurrentWorksheet.Cells.Item(i, 19).DisplayText        'NO BONUS
                arrListSalaryType(lastRowSalary).AgeUnder = CurrentWorksheet.Cells.Item(i, 20).DisplayText        'Age under
                arrListSalaryType(lastRowSalary).AgeOver = CurrentWorksheet.Cells.Item(i, 21).DisplayText        'Age Over
                arrListSalaryType(lastRowSalary).AgeRange2263 = CurrentWorksheet.Cells.Item(i, 22).DisplayText        'Age range 22-63
                arrListSalaryType(lastRowSalary).AgeRange1821 = CurrentWorksheet.Cells.Item(i, 23).DisplayText        'Age range 18-21
                arrListSalaryType(lastRowSalary).Position = CurrentWorksheet.Cells.Item(i, 24).DisplayText        'Position
                arrListSalaryType(lastRowSalary).Bonus8PercentFlag = CurrentWorksheet.Cells.Item(i, 25).DisplayText
            End If
        Next
    End Sub

End Class
End Namespace
