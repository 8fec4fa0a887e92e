''' <summary>
''' Edits a cell of the deductee sheet (29760) in the opened sample, presses Save and answers its
''' two dialogs with Yes, then OK. The saved file is then read back from disk by a separate reader
''' to check that the edit reached it. The second test also turns the filter on before one save and
''' clears it before the next, so the file is expected to carry the filter range only while the
''' filter is on.
''' </summary>
Public Class SaveTests

    <Fact>
    Public Sub SaveWritesTheEditedWorkbookBackToItsFile()
        Dim file As String = Nothing
        ' OpenSample returns the workbook's path through file, and every read-back below loads
        ' that path after a save.
        Dim form = AppStart.OpenSample(file)
        Try
            form.SpreadsheetControl1.Document.Worksheets("29760").Cells(6, 6).SetValue("Anil K. Verma")
            ' Save is expected to ask exactly two things, Yes to the question and OK to the
            ' notice; the count check fails if it shows more dialogs or fewer.
            Dim dialogs = AppStart.AnswerDialogs(Sub() form.btn_Save.PerformClick(), DialogResult.Yes, DialogResult.OK)
            Assert.Equal(2, dialogs.Count)

            Dim saved As New DevExpress.Spreadsheet.Workbook()
            saved.LoadDocument(file, DevExpress.Spreadsheet.DocumentFormat.Xlsm)
            Assert.Equal("Anil K. Verma", saved.Worksheets("29760").Cells(6, 6).DisplayText)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SaveAfterFilterKeepsTheEditAndTheFilterAndAfterClearFilterTheEditAlone()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            Dim deductees = form.SpreadsheetControl1.Document.Worksheets("29760")
            deductees.Cells(6, 6).SetValue("Anil K. Verma")
            form.FilterMenuItem1.PerformClick()
            Assert.Equal(2, AppStart.AnswerDialogs(Sub() form.btn_Save.PerformClick(), DialogResult.Yes, DialogResult.OK).Count)
            Using saved As New ClosedXML.Excel.XLWorkbook(file)
                ' Cells(6, 6) is zero-based, so the edit made there is read back as G7 in the A1
                ' address ClosedXML uses; row 7 likewise becomes G8 below.
                Assert.Equal("Anil K. Verma", saved.Worksheet("29760").Cell("G7").GetString())
                ' The filter on the sheet must still be there in the file, and over C1:U8, after a
                ' save made while it was applied.
                Assert.Equal("C1:U8", saved.Worksheet("29760").AutoFilter.Range.RangeAddress.ToStringRelative())
            End Using

            form.ClearFilterMenuItem.PerformClick()
            deductees.Cells(7, 6).SetValue("Chetan Builders Ltd")
            Assert.Equal(2, AppStart.AnswerDialogs(Sub() form.btn_Save.PerformClick(), DialogResult.Yes, DialogResult.OK).Count)
            Using saved As New ClosedXML.Excel.XLWorkbook(file)
                Assert.Equal("Chetan Builders Ltd", saved.Worksheet("29760").Cell("G8").GetString())
                ' After ClearFilter, the next save must drop the filter from the file but keep the
                ' new edit.
                Assert.False(saved.Worksheet("29760").AutoFilter.IsEnabled)
            End Using
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
