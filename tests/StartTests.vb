''' <summary>
''' Builds the main window, first on its own and then on the sample workbook, and checks what it
''' shows before any click. The bare window is checked for its menus and buttons; the loaded one for
''' its labels, caption and search lists filled from the workbook.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowIsCreatedByTheProgramAndShows()
        Dim form = AppStart.CreateMainForm()
        Try
            ' These counts fix the menu bar at three top items and the File menu at eight, so
            ' adding or removing a menu item breaks them.
            Assert.Equal(3, form.MenuStrip1.Items.Count)
            Assert.Equal(8, form.FileToolStripMenuItem.DropDownItems.Count)
            ' A non-null Parent only shows that each button was placed in some container, not that
            ' it can be seen.
            For Each button In {form.BtnVerifyData, form.btn_GenerateText, form.btnReValidate, form.btnADP, form.btn_Save, form.btn_close, form.BtnCertificateDetail}
                Assert.NotNull(button.Parent)
            Next
            form.Show()
            AppStart.Pump(300)
            Assert.True(form.Visible)
            Assert.True(form.SpreadsheetControl1.Visible)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub StartWithWorkbookShowsItsTitleLabelsAndSearchLists()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            Assert.Equal("Sample Traders Pvt Ltd", form.lblAssessName.Text)
            Assert.Equal("2019-20", form.lblFinYear.Text)
            Assert.Equal("JULY-SEPT", form.Label5.Text)
            Assert.Contains("Sample Traders Pvt Ltd - 2019-20 - 17675 - JULY-SEPT", form.Text)
            ' Both lists are sorted before the comparison, so only their contents are checked, not
            ' the order the window fills them in.
            Assert.Equal({"Anil Kumar", "Bela Sharma", "Chetan Builders"}, form.cboDeductee.Items.Cast(Of Object)().Select(Function(i) CStr(i)).OrderBy(Function(s) s).ToArray())
            Assert.Equal({1, 2}, form.cboChallanNo.Items.Cast(Of Object)().Select(Function(i) CInt(i)).OrderBy(Function(n) n).ToArray())
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
