Imports ClosedXML.Excel

''' <summary>
''' Verify Data on a workbook of form key 17663 runs the salary checks of its year (26429!B31) when its
''' quarter (B32) is the key they run for, on salary sheets added to the sample.
''' </summary>
Public Class SalaryTests

    ''' <summary>The sample as a workbook of form key 17663 with the salary sheets: rows 3 and 4 are filled.</summary>
    Private Shared Function OpenWithSalarySheets(year As String, ByRef file As String) As ExcelTestVB.Frm_ExcelUtility
        file = AppStart.CopyOf(AppStart.SampleWorkbook,
            Sub(book)
                book.Worksheet("26429").Cell("B31").Value = year
                book.Worksheet("26429").Cell("B32").Value = "12059"
                For Each sheetName In {"29793", "1", "8"}
                    Dim salary = book.AddWorksheet(sheetName)
                    salary.Cell("B3").Value = "BADPAN"
                    salary.Cell("C3").Value = "E001"
                    salary.Cell("D3").Value = "First Employee"
                    salary.Cell("P3").Value = 160000
                    salary.Cell("A4").Value = "2"
                    salary.Cell("B4").Value = "abcde1234f"
                    salary.Cell("D4").Value = "Second Employee"
                    salary.Cell("P4").Value = 120000
                Next
                ' The 194P check runs only on a workbook of ten sheets or more.
                Do While book.Worksheets.Count < 10
                    book.AddWorksheet("Filler" & book.Worksheets.Count)
                Loop
            End Sub)
        Return AppStart.OpenWorkbook(file, "17663")
    End Function

    ''' <summary>Verify Data, answering No to its question; the error list's rows without their number.</summary>
    Private Shared Function Verify(form As ExcelTestVB.Frm_ExcelUtility) As List(Of String)
        Assert.Single(AppStart.AnswerDialogs(Sub() form.BtnVerifyData.PerformClick(), DialogResult.No))
        AppStart.Pump(500)
        Return form.LVErrorList.Items.Cast(Of ListViewItem)().Select(Function(item) String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Select(Function(s) s.Text))).ToList()
    End Function

    Private Shared ReadOnly Red As Integer = Drawing.Color.Red.ToArgb()

    <Fact>
    Public Sub From2018TheSalaryAnd194PChecksMarkBadCellsRedAndListThem()
        Dim file As String = Nothing
        Dim form = OpenWithSalarySheets("2019-20", file)
        Try
            Dim rows = Verify(form)
            Dim sheet = form.SpreadsheetControl1.Document.Worksheets("29793")
            Assert.Equal(Red, sheet.Cells(2, 0).FillColor.ToArgb())
            Assert.Equal(Red, sheet.Cells(2, 1).FillColor.ToArgb())
            Assert.NotEqual(Red, sheet.Cells(3, 1).FillColor.ToArgb())
            Assert.Equal("ABCDE1234F", sheet.Cells(3, 1).DisplayText)
            Assert.Contains("29793|3||44019|A3|17711", rows)
            Assert.Contains("29793|3|BADPAN|42070|B3|17711", rows)
            Assert.DoesNotContain(rows, Function(r) r.StartsWith("29793|4|") AndAlso r.Contains("|B4|"))

            Assert.Equal(Red, form.SpreadsheetControl1.Document.Worksheets("8").Cells(2, 1).FillColor.ToArgb())
            Assert.Contains("8|3|BADPAN|Invalid PAN Entry...|B3|", rows)
            Assert.DoesNotContain(rows, Function(r) r.StartsWith("8|4|") AndAlso r.Contains("|B4|"))
            ' The 2013-2017 check's sheet is left alone.
            Assert.DoesNotContain(rows, Function(r) r.StartsWith("1|"))
        Finally
            form.Dispose()
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub From2013To2017TheSalaryCheckJudgesDeductionsByTheYear()
        Dim file As String = Nothing
        Dim form = OpenWithSalarySheets("2016-17", file)
        Try
            Dim rows = Verify(form)
            ' Above 2013 the 80C limit is 150000: 160000 is flagged, 120000 is not.
            Dim sheet = form.SpreadsheetControl1.Document.Worksheets("1")
            Assert.Equal(Red, sheet.Cells(2, 15).FillColor.ToArgb())
            Assert.NotEqual(Red, sheet.Cells(3, 15).FillColor.ToArgb())
            Assert.Contains("1|3||C44019|A3|A", rows)
            Assert.Contains("1|3|160000|C43794|P3|A", rows)
            Assert.DoesNotContain(rows, Function(r) r.Contains("|P4|"))
            Assert.DoesNotContain(rows, Function(r) r.StartsWith("29793|") OrElse r.StartsWith("8|"))
        Finally
            form.Dispose()
            IO.File.Delete(file)
        End Try
    End Sub
End Class
