Imports System.Reflection

''' <summary>The main window's filter, error list and About.</summary>
Public Class WindowTests

    ''' <summary>
    ''' Calls a protected On* handler by reflection, since those handlers cannot be called from
    ''' outside the control. The lookup is on Control itself, so the name must be a handler that
    ''' Control declares, such as OnClick or OnDoubleClick.
    ''' </summary>
    Private Shared Sub Raise(control As Control, handler As String)
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub FilterPutsAutoFiltersOnTheDeducteeSheetsAndClearFilterTakesThemOff()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            Dim book = form.SpreadsheetControl1.Document
            form.FilterMenuItem1.PerformClick()
            ' Filtering makes sheet 29760 active and also enables AutoFilter on VendorMaster.
            Assert.Equal("29760", form.SpreadsheetControl1.ActiveWorksheet.Name)
            Assert.True(book.Worksheets("29760").AutoFilter.Enabled)
            Assert.True(book.Worksheets("VendorMaster").AutoFilter.Enabled)

            form.ClearFilterMenuItem.PerformClick()
            Assert.False(book.Worksheets("29760").AutoFilter.Enabled)
            Assert.False(book.Worksheets("VendorMaster").AutoFilter.Enabled)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickOnAnErrorGoesToItsCellAndCloseHidesTheList()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            form.BtnVerifyData.PerformClick()
            AppStart.Pump(300)
            ' Sheet 26429 is made active first, so the later check on 29760 shows that the
            ' double-click moved the sheet rather than finding it already active.
            form.SpreadsheetControl1.Document.Worksheets.ActiveWorksheet = form.SpreadsheetControl1.Document.Worksheets("26429")
            ' The first error item is marked focused before the double-click is raised, and the
            ' test expects the jump to go to that item's cell.
            form.LVErrorList.Items(0).Focused = True
            Raise(form.LVErrorList, "OnDoubleClick")
            AppStart.Pump(200)
            Assert.Equal("29760", form.SpreadsheetControl1.ActiveWorksheet.Name)
            Assert.Equal("H8", form.SpreadsheetControl1.ActiveWorksheet.SelectedCell.GetReferenceA1())

            Raise(form.LblClose, "OnClick")
            Assert.False(form.pnlErrorList.Visible)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ClickingTheWindowShowsAbout()
        Dim form = AppStart.CreateMainForm()
        Try
            form.Show()
            ' Raises a click on the form and answers each dialog it opens with OK; one string per
            ' dialog is collected for the checks that follow.
            Dim dialogs = AppStart.AnswerDialogs(Sub() Raise(form, "OnClick"), DialogResult.OK)
            Assert.Single(dialogs)
            Assert.StartsWith("About: ", dialogs(0))
            Assert.IsType(Of ExcelTestVB.FormAbout)(ExcelTestVB.GlobalVariables.frmObjAbout)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
