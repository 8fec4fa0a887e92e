Public Class StartTests

    <Fact>
    Public Sub MainWindowIsCreatedByTheProgramAndShows()
        Dim form = AppStart.CreateMainForm()
        Try
            Assert.NotNull(form.SpreadsheetControl1)
            Assert.Equal(3, form.MenuStrip1.Items.Count)
            Assert.Equal(8, form.FileToolStripMenuItem.DropDownItems.Count)
            For Each button In {form.BtnVerifyData, form.btn_GenerateText, form.btnReValidate, form.btnADP, form.btn_Save, form.btn_close, form.BtnCertificateDetail}
                Assert.NotNull(button.Parent)
            Next
            form.Show()
            AppStart.Pump(300)
            Assert.True(form.Visible)
            Assert.True(form.SpreadsheetControl1.Visible)
            Assert.True(form.BtnCertificateDetail.Visible)
        Finally
            form.Close()
            form.Dispose()
        End Try
    End Sub
End Class
