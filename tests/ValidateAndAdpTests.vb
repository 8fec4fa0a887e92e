Imports System.IO

''' <summary>Validate Text File and ADP, from the main window's buttons, with the host programs' stand-ins.</summary>
Public Class ValidateAndAdpTests

    ' The validator's folder, where it writes its results: the one the shipped FilePath.ini names.
    Private Shared ReadOnly ValidatorFolder As String = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Programfiles", "ZENLELIX", "CCREMAINDER", "IncomeReg", "FilePath.ini"))(0)
    ' The shipped company folder: the ADP generator and TDSSalary.TXT in it, the workbooks in its XLS folder.
    Private Shared ReadOnly CompanyFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PAY")

    <Fact>
    Public Sub ValidateTextFileFindsTheGeneratedFileValidAndAFileWithADeducteeLineRemovedInvalid()
        Dim workbook = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsm")
        Dim textFile = Path.ChangeExtension(workbook, ".txt")
        Dim result = Path.Combine(ValidatorFolder, Path.GetFileNameWithoutExtension(textFile) & ".csv")
        Dim form = OpenReturn(workbook, "Sheet2714QC", "B30", "2024-25", AppStart.CleanWorkbook)
        Try
            AppStart.AnswerDialogs(Sub() form.btn_GenerateText.PerformClick(), DialogResult.Yes)
            Assert.Equal("Text Files", AnswerFileDialog(Sub() form.btnReValidate.PerformClick(), textFile))
            AppStart.Pump(Function() ResultLines(result).Length >= 5)
            Assert.Equal({"Result,Valid", "File," & textFile, "Records,7", "Challans,2", "Deductees,3"}, ResultLines(result))

            ' The first challan's second deductee line (line 5) taken out.
            File.WriteAllLines(textFile, File.ReadAllLines(textFile).Where(Function(l, i) i <> 4))
            File.Delete(result)
            AnswerFileDialog(Sub() form.btnReValidate.PerformClick(), textFile)
            AppStart.Pump(Function() ResultLines(result).Length >= 5)
            Dim lines = ResultLines(result)
            Assert.Equal("Result,Invalid", lines(0))
            Assert.Contains("Error,5,Line number is 6", lines)
            Assert.Contains("Error,3,Challan declares 2 deductee lines; 1 follow", lines)
            Assert.Contains("Error,3,Challan amount 8500.00 is not the deductees' tax 500.00", lines)

            ' Cancel in the file dialog starts no validator; a blank year stops before the dialog.
            Dim notFound = Path.Combine(ValidatorFolder, "Income_Reg.err")
            File.Delete(notFound)
            AppStart.AnswerDialogs(Sub() form.btnReValidate.PerformClick(), DialogResult.Cancel)
            AppStart.Pump(3000)
            Assert.False(File.Exists(notFound))
            form.SpreadsheetControl1.Document.Worksheets("Sheet2714QC").Cells("B30").Value = ""
            Assert.Equal({"PLEASE CHECK FINANCIAL YEAR"}, AppStart.AnswerDialogs(Sub() form.btnReValidate.PerformClick(), DialogResult.OK))
        Finally
            form.Dispose()
            File.Delete(workbook)
            File.Delete(textFile)
            File.Delete(result)
        End Try
    End Sub

    <Fact>
    Public Sub AdpHandsTheSalaryFileAndQuarterToTheGenerator()
        Dim salary = Path.Combine(CompanyFolder, "TDSSalary.TXT")
        Dim output = Path.Combine(CompanyFolder, "ADPQ2.TXT")
        Dim records = {"E01^Anil Kumar^ABCPK1234F^600000^5000", "E02^Bela Sharma^BCDPS2345G^900000^20000"}
        File.WriteAllLines(salary, records)
        File.Delete(output)
        Dim workbook = Path.Combine(CompanyFolder, "XLS", Guid.NewGuid().ToString("N") & ".xlsm")
        Dim form = OpenReturn(workbook, "Form 26 Q Deductee", "B29", "2024-25")
        Try
            Dim dialogs = AppStart.AnswerDialogs(Sub() form.btnADP.PerformClick(), DialogResult.OK)
            Assert.Empty(dialogs)
            AppStart.Pump(Function() File.Exists(output))
            Assert.Equal({"Q2^2017^2", "1^" & records(0), "2^" & records(1)}, File.ReadAllLines(output))
        Finally
            form.Dispose()
            File.Delete(workbook)
            File.Delete(salary)
            File.Delete(output)
        End Try
    End Sub

    ' Refusal: nothing is started.

    <Fact>
    Public Sub AdpRefusesAYearBefore2013OrAShortYearOnTheDeducteeSheet()
        Dim salary = Path.Combine(CompanyFolder, "TDSSalary.TXT")
        File.WriteAllLines(salary, {"E01^Anil Kumar^ABCPK1234F^600000^5000"})
        ' The open financial year, read from the parameters sheet when the workbook is loaded, and the
        ' year the ADP output is for, read from the deductee sheet.
        Try
            For Each yearCell In {({"26429", "B30", "2012-13"}), ({"Form 26 Q Deductee", "B29", "20"})}
                Dim workbook = Path.Combine(CompanyFolder, "XLS", Guid.NewGuid().ToString("N") & ".xlsm")
                Dim form = OpenReturn(workbook, yearCell(0), yearCell(1), yearCell(2))
                Try
                    Dim dialogs = AppStart.AnswerDialogs(Sub() form.btnADP.PerformClick(), DialogResult.OK)
                    Assert.Single(dialogs)
                    AppStart.Pump(1000)
                    Assert.Empty(Directory.GetFiles(CompanyFolder, "ADP*.TXT"))
                Finally
                    form.Dispose()
                    File.Delete(workbook)
                End Try
            Next
        Finally
            File.Delete(salary)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the main window on a copy of the sample workbook, written at that path with the financial
    ''' year in one cell of a sheet the job reads by its literal name.
    ''' </summary>
    Private Shared Function OpenReturn(copy As String, sheet As String, cell As String, year As String, Optional workbook As String = Nothing) As ExcelTestVB.Frm_ExcelUtility
        Directory.CreateDirectory(Path.GetDirectoryName(copy))
        File.Copy(AppStart.CopyOf(If(workbook, AppStart.SampleWorkbook), Sub(book) book.Worksheet(sheet).Cell(cell).Value = year), copy, True)
        Return AppStart.OpenWorkbook(copy)
    End Function

    ''' <summary>The validator's result file, once it is there and written.</summary>
    Private Shared Function ResultLines(result As String) As String()
        Try
            Return If(File.Exists(result), File.ReadAllLines(result), {})
        Catch ex As IOException
            Return {}
        End Try
    End Function

    ''' <summary>Answers the open-file dialog the action shows by typing the path into its name box and
    ''' pressing Open, as a user would; returns the name the box showed first.</summary>
    Private Shared Function AnswerFileDialog(action As Action, fileName As String) As String
        Dim shown As String = Nothing
        Dim timer As New Timer() With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing OrElse shown IsNot Nothing Then Return
                                   Dim nameBox = dialog.Controls.OfType(Of ComboBox)().Single(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                                   shown = nameBox.Text
                                   nameBox.Text = fileName
                                   dialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Open").PerformClick()
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return shown
    End Function
End Class
