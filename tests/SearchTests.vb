''' <summary>
''' Drives the search panel of the main window on the sample workbook. A radio button picks name,
''' PAN or challan number, BtnSearch filters the deductee sheet, and BtnClearSearch shows every row
''' again. After each click the test calls Pump before VisibleDeductees reads which grid rows are
''' left showing.
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' Takes the spreadsheet's only DataGridView (Single throws if there are none or several) and
    ''' returns the column G (index 6) text of each visible row from index 5 on, so the first five
    ''' rows never count.
    ''' </summary>
    Private Shared Function VisibleDeductees(form As ExcelTestVB.Frm_ExcelUtility) As String()
        Dim grid = form.SpreadsheetControl1.Controls.OfType(Of DataGridView)().Single()
        Return Enumerable.Range(5, grid.RowCount - 5).Where(Function(r) grid.Rows(r).Visible).Select(Function(r) form.SpreadsheetControl1.ActiveWorksheet.Cells(r, 6).DisplayText).ToArray()
    End Function

    <Fact>
    Public Sub SearchByNameShowsTheDeducteeAndClearShowsAll()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            ' The first name of the list, picked right after the start.
            form.rdoNameofParty.Checked = True
            form.cboDeductee.SelectedIndex = 0
            form.BtnSearch.PerformClick()
            AppStart.Pump(200)
            ' The search is expected to switch to the deductee sheet, show only the match and
            ' empty the name box.
            Assert.Equal("29760", form.SpreadsheetControl1.ActiveWorksheet.Name)
            Assert.Equal({"Anil Kumar"}, VisibleDeductees(form))
            Assert.Equal("", form.cboDeductee.Text)

            ' After the search has gone to its cell, a click on another cell makes that one the current cell.
            Dim grid = form.SpreadsheetControl1.Controls.OfType(Of DataGridView)().Single()
            ' OnCellClick is not public, so it is called through reflection to raise a click on
            ' column 9 of row 5; CurrentCellAddress then reads back as (column, row).
            GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(9, 5)})
            Assert.Equal(New Drawing.Point(9, 5), grid.CurrentCellAddress)

            form.BtnClearSearch.PerformClick()
            AppStart.Pump(200)
            Assert.Equal({"Anil Kumar", "Bela Sharma", "Chetan Builders"}, VisibleDeductees(form))
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SearchByPanAndChallanAndTheirMistakes()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            form.rdoPAN.Checked = True
            ' The typed PAN agrees with Chetan Builders' PAN in the sample only in its first five
            ' characters, ignoring case, and that is enough to find the row.
            form.txtPan.Text = "cdefc9999z"
            form.BtnSearch.PerformClick()
            AppStart.Pump(200)
            Assert.Equal({"Chetan Builders"}, VisibleDeductees(form))

            form.rbochallanno.Checked = True
            ' Index 0 is expected to be challan 1, whose deductees are Anil Kumar and Bela Sharma.
            form.cboChallanNo.SelectedIndex = 0
            form.BtnSearch.PerformClick()
            AppStart.Pump(200)
            Assert.Equal({"Anil Kumar", "Bela Sharma"}, VisibleDeductees(form))

            ' A value that matches no deductee leaves none shown; a PAN of under five characters is searched as typed.
            form.rdoNameofParty.Checked = True
            form.cboDeductee.Text = "Nobody"
            form.BtnSearch.PerformClick()
            AppStart.Pump(200)
            Assert.Empty(VisibleDeductees(form))
            form.rdoPAN.Checked = True
            form.txtPan.Text = "AB"
            form.BtnSearch.PerformClick()
            AppStart.Pump(200)
            ' "AB" is the start of Anil Kumar's PAN only, so a short prefix still narrows the rows
            ' to one.
            Assert.Equal({"Anil Kumar"}, VisibleDeductees(form))
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
