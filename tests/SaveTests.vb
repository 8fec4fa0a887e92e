Public Class SaveTests

    <Fact>
    Public Sub SaveWritesTheEditedWorkbookBackToItsFile()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            form.SpreadsheetControl1.Document.Worksheets("29760").Cells(6, 6).SetValue("Anil K. Verma")
            Dim dialogs = AppStart.AnswerDialogs(Sub() form.btn_Save.PerformClick(), DialogResult.Yes, DialogResult.OK)
            Assert.Equal(2, dialogs.Count)

            Dim saved As New DevExpress.Spreadsheet.Workbook()
            saved.LoadDocument(file, DevExpress.Spreadsheet.DocumentFormat.Xlsm)
            Assert.Equal("Anil K. Verma", saved.Worksheets("29760").Cells(6, 6).DisplayText)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
