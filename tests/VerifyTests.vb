Public Class VerifyTests

    <Fact>
    Public Sub VerifyListsTheMistakeAndTurnsItsCellRed()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            form.BtnVerifyData.PerformClick()
            AppStart.Pump(300)
            Dim rows = form.LVErrorList.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToList()
            Assert.True(rows.Count = 1, String.Join(vbLf, rows))
            Dim item = form.LVErrorList.Items(0)
            Assert.Equal("29760", item.SubItems(1).Text)
            Assert.Equal("H8", item.SubItems(5).Text)
            Assert.Equal(Drawing.Color.Red.ToArgb(), form.SpreadsheetControl1.Document.Worksheets("29760").Cells("H8").FillColor.ToArgb())
            Assert.True(form.pnlErrorList.Visible)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
