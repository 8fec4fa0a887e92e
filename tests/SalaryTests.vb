Imports ClosedXML.Excel

''' <summary>The salary checks the verify job runs, on a salary sheet added to the sample.</summary>
Public Class SalaryTests

    ''' <summary>The sample with the year put in the main sheet and a salary sheet: rows 3 and 4 are checked;
    ''' the last used row (5) bounds the loop and is not.</summary>
    Private Shared Function OpenWithSalarySheet(year As String, sheetName As String, ByRef file As String) As ExcelTestVB.Frm_ExcelUtility
        file = AppStart.CopyOf(AppStart.SampleWorkbook,
            Sub(book)
                book.Worksheet("26429").Cell("B31").Value = year
                Dim salary = book.AddWorksheet(sheetName)
                salary.Cell("B3").Value = "BADPAN"
                salary.Cell("C3").Value = "E001"
                salary.Cell("D3").Value = "First Employee"
                salary.Cell("P3").Value = 160000
                salary.Cell("A4").Value = "2"
                salary.Cell("B4").Value = "abcde1234f"
                salary.Cell("D4").Value = "Second Employee"
                salary.Cell("P4").Value = 120000
                salary.Cell("A5").Value = "3"
                ' The 194P check runs only on a workbook of ten sheets or more.
                Do While book.Worksheets.Count < 10
                    book.AddWorksheet("Filler" & book.Worksheets.Count)
                Loop
            End Sub)
        Dim form = AppStart.OpenWorkbook(file)
        ' The verify job sets its main sheet and the year read from it before it calls the salary checks.
        ModGlobal.wsMain = form.SpreadsheetControl1.Document.Worksheets("26429")
        ModGlobal.financialYear = Left(year, 4)
        Return form
    End Function

    ''' <summary>The error list's rows without their number: sheet, row, cell text, message key, cell, extra.</summary>
    Private Shared Function ErrorRows(form As ExcelTestVB.Frm_ExcelUtility) As List(Of String)
        Return form.LVErrorList.Items.Cast(Of ListViewItem)().Select(Function(item) String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Select(Function(s) s.Text))).ToList()
    End Function

    Private Shared ReadOnly Red As Integer = Drawing.Color.Red.ToArgb()

    <Fact>
    Public Sub SalaryCheckFrom2018MarksBadCellsRedAndListsThem()
        Dim file As String = Nothing
        Dim form = OpenWithSalarySheet("2019-20", "29793", file)
        Try
            Assert.Empty(AppStart.AnswerDialogs(Sub() form.verifySalaryNew_2018(), DialogResult.OK))

            Dim sheet = form.SpreadsheetControl1.Document.Worksheets("29793")
            Assert.Equal(Red, sheet.Cells(2, 0).FillColor.ToArgb())
            Assert.Equal(Red, sheet.Cells(2, 1).FillColor.ToArgb())
            Assert.NotEqual(Red, sheet.Cells(3, 0).FillColor.ToArgb())
            Assert.NotEqual(Red, sheet.Cells(3, 1).FillColor.ToArgb())
            Assert.Equal("ABCDE1234F", sheet.Cells(3, 1).DisplayText)

            Dim rows = ErrorRows(form)
            Assert.Contains("29793|3||44019|A3|17711", rows)
            Assert.Contains("29793|3|BADPAN|42070|B3|17711", rows)
            Assert.DoesNotContain(rows, Function(r) r.Contains("|B4|"))
        Finally
            form.Dispose()
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub SalaryCheck2013To2017JudgesDeductionsByTheYearOfTheMainSheet()
        Dim file As String = Nothing
        Dim form = OpenWithSalarySheet("2016-17", "1", file)
        Try
            Assert.Empty(AppStart.AnswerDialogs(Sub() form.verifySalaryNew(), DialogResult.OK))

            ' Above 2013 the 80C limit is 150000: 160000 is flagged, 120000 is not.
            Dim sheet = form.SpreadsheetControl1.Document.Worksheets("1")
            Assert.Equal(Red, sheet.Cells(2, 15).FillColor.ToArgb())
            Assert.NotEqual(Red, sheet.Cells(3, 15).FillColor.ToArgb())
            Dim rows = ErrorRows(form)
            Assert.Contains("1|3||C44019|A3|A", rows)
            Assert.Contains("1|3|160000|C43794|P3|A", rows)
            Assert.DoesNotContain(rows, Function(r) r.Contains("|P4|"))
        Finally
            form.Dispose()
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub Section194PCheckReadsTheYearFromTheMainSheetAndChecksThePans()
        Dim file As String = Nothing
        Dim form = OpenWithSalarySheet("2021-22", "8", file)
        Try
            Assert.Empty(AppStart.AnswerDialogs(Sub() form.verifySection194P_Details(), DialogResult.OK))

            Dim sheet = form.SpreadsheetControl1.Document.Worksheets("8")
            Assert.Equal(Red, sheet.Cells(2, 1).FillColor.ToArgb())
            Assert.NotEqual(Red, sheet.Cells(3, 1).FillColor.ToArgb())
            Dim rows = ErrorRows(form)
            Assert.Contains("8|3|BADPAN|Invalid PAN Entry...|B3|", rows)
            Assert.DoesNotContain(rows, Function(r) r.Contains("|B4|"))
        Finally
            form.Dispose()
            IO.File.Delete(file)
        End Try
    End Sub
End Class
