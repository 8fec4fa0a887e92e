''' <summary>
''' Presses Verify Data on opened workbooks and reads the error list back, with the fill colour of
''' each flagged cell. In the sample the mistake is a payment date in H8. The clean workbook is
''' either changed to carry two mistakes on the challan sheet or left as it is, to check that a
''' correct workbook passes and is saved. A year of 2020 or later in the sample must stop the
''' checks.
''' </summary>
Public Class VerifyTests

    <Fact>
    Public Sub VerifyListsTheMistakeAndTurnsItsCellRed()
        Dim file As String = Nothing
        Dim form = AppStart.OpenSample(file)
        Try
            ' Clicked without AnswerDialogs, unlike the other tests, so no modal question is
            ' expected on this path.
            form.BtnVerifyData.PerformClick()
            AppStart.Pump(300)
            ' Every sub-item is joined so that a failure message lists each row in full; from the
            ' rows below, sub-item 1 is the sheet, 4 the message and 5 the cell address.
            Dim rows = form.LVErrorList.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToList()
            Assert.True(rows.Count = 1, String.Join(vbLf, rows))
            Dim item = form.LVErrorList.Items(0)
            Assert.Equal("29760", item.SubItems(1).Text)
            Assert.Equal("*Invalid Date", item.SubItems(4).Text)
            Assert.Equal("H8", item.SubItems(5).Text)
            Assert.Equal(Drawing.Color.Red.ToArgb(), form.SpreadsheetControl1.Document.Worksheets("29760").Cells("H8").FillColor.ToArgb())
            Assert.True(form.pnlErrorList.Visible)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class

Public Class VerifyRulesTests

    <Fact>
    Public Sub ABsrCodeOfSixDigitsAndAnAmountInWordsInTheChallanSheetAreListedAndTurnRed()
        ' CopyOf applies these edits before the workbook is opened: a six-digit BSR code in K4 and
        ' a word in D4, which must be numeric.
        Dim form = AppStart.OpenWorkbook(AppStart.CopyOf(AppStart.CleanWorkbook, Sub(book)
                                                                                     book.Worksheet("29630").Cell("K4").Value = "051003"
                                                                                     book.Worksheet("29630").Cell("D4").Value = "ten"
                                                                                 End Sub))
        Try
            form.BtnVerifyData.PerformClick()
            AppStart.Pump(300)
            Dim rows = form.LVErrorList.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToList()
            ' Row numbers, order and every field, including the trailing - on one row and the
            ' blank on the other, are compared exactly, so any change to a message or to the order
            ' of the checks breaks this line.
            Assert.Equal({"1|29630|4|ten|Reason: Values for this field should be numeric.|D4|-", "2|29630|4|051003|BSR code must be 7 digits|K4|"}, rows)
            Assert.Equal(Drawing.Color.Red.ToArgb(), form.SpreadsheetControl1.Document.Worksheets("29630").Cells("K4").FillColor.ToArgb())
            Assert.Equal(Drawing.Color.Red.ToArgb(), form.SpreadsheetControl1.Document.Worksheets("29630").Cells("D4").FillColor.ToArgb())
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub WithNoMistakeContinueSavesAndFromYear2020TheSubscriptionGateStops()
        Dim form = AppStart.OpenWorkbook(AppStart.CopyOf(AppStart.CleanWorkbook))
        Try
            ' CommonClass.Filename is taken as the path of the open workbook, and its write time
            ' is read before the click so that a save made by the Yes answer shows as a later
            ' time.
            Dim file = ExcelTestVB.CommonClass.Filename
            Dim written = IO.File.GetLastWriteTimeUtc(file)
            Dim dialogs = AppStart.AnswerDialogs(Sub() form.BtnVerifyData.PerformClick(), DialogResult.Yes)
            Assert.Single(dialogs)
            Assert.Empty(form.LVErrorList.Items)
            Assert.True(IO.File.GetLastWriteTimeUtc(file) > written)
        Finally
            form.Dispose()
        End Try

        ' A return of 2020 or later needs the e-TDS subscription, which nothing here confirms: no verification.
        form = AppStart.OpenWorkbook(AppStart.CopyOf(AppStart.SampleWorkbook, Sub(book) book.Worksheet("Buttons").Cell("B29").Value = "2020-21"))
        Try
            ' The year goes into B29 of the Buttons sheet. Two dialogs are answered, OK then No,
            ' and the error list must stay empty even though the sample has a mistake, which shows
            ' that no checks ran.
            Dim dialogs = AppStart.AnswerDialogs(Sub() form.BtnVerifyData.PerformClick(), DialogResult.OK, DialogResult.No)
            Assert.Equal(2, dialogs.Count)
            Assert.Empty(form.LVErrorList.Items)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
