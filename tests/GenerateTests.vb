Imports System.IO

''' <summary>Generate Text File, from the main window's button: it verifies, then writes the return text file.</summary>
Public Class GenerateTests

    Private Const VerifyFirst As String = "Please Verify the Data First"

    <Fact>
    Public Sub GenerateTextFileWritesTheHeadersChallansAndDeducteesOfTheWorkbook()
        ' The deductor's type (26429!B16) is written as its code converts (A/ModuleGeneral ConvertCode).
        Dim workbook = AppStart.CopyOf(AppStart.CleanWorkbook, Sub(book) book.Worksheet("26429").Cell("B16").Value = "79456")
        Dim textFile = Path.ChangeExtension(workbook, ".txt")
        Dim form = AppStart.OpenWorkbook(workbook)
        Try
            Dim messages = AppStart.AnswerDialogs(Sub() form.btn_GenerateText.PerformClick(), DialogResult.Yes)
            Assert.Single(messages)
            Assert.True(File.Exists(textFile), String.Join(vbLf, messages))
            Dim lines = File.ReadAllLines(textFile)
            Dim fields = lines.Select(Function(l) l.Split("^"c, ControlChars.Tab)).ToList()

            ' Every record starts with its line number.
            Assert.Equal(Enumerable.Range(1, lines.Length).Select(Function(n) CStr(n)), fields.Select(Function(f) f(0)))
            ' The batch header: assessment and financial year, quarter and deductor name of the
            ' parameters sheet (26429), and the total deposited by the challans (I4 + I5). The form
            ' type has no field, as no form name is known to the writer.
            Dim batch = fields(1)
            Assert.Equal({"202021", "201920", "JULY-SEPT", "Sample Traders Pvt Ltd"}, {batch(14), batch(15), batch(16), batch(17)})
            Assert.Equal("10900.00", batch(45))
            Assert.Equal("17711", batch(30))

            ' Each challan line gives its number of deductee lines, which follow it.
            Dim challans As New List(Of String), deductees As New List(Of String)
            Dim i As Integer = 2
            While i < fields.Count
                Dim challan = fields(i)
                Dim count = CInt(challan(4))
                challans.Add(String.Join("|", challan(3), count, challan(11), challan(13), challan(17), challan(25)))
                Dim tax As Double = 0
                For Each deductee In fields.Skip(i + 1).Take(count)
                    Assert.Equal(challan(3), deductee(3))
                    deductees.Add(String.Join("|", deductee(4), deductee(5), deductee(6), deductee(7), deductee(8), deductee(9), deductee(10), deductee(11)))
                    tax += Val(deductee(10))
                Next
                Assert.Equal(Val(challan(25)), tax)
                i += count + 1
            End While
            ' The challan sheet's rows: serial, deductees, challan no (L), BSR code (K), date of deposit (J), total (I).
            Assert.Equal({"1|2|00123|0510032|071019|8500.00", "2|1|00124|0510032|051119|2400.00"}, challans)
            ' The deductee sheet's (29760) rows: serial in the challan, code (F), PAN (V), name (G), section (D),
            ' amount paid (I), tax (J), date of payment (H).
            Assert.Equal({"1|02|ABCPK1234F|Anil Kumar|194C|50000.00|500.00|100719",
                          "2|02|BCDPS2345G|Bela Sharma|194J|80000.00|8000.00|050819",
                          "1|01|CDEFC3456H|Chetan Builders|194C|120000.00|2400.00|120919"}, deductees)
        Finally
            form.Dispose()
            File.Delete(workbook)
            File.Delete(textFile)
        End Try
    End Sub

    ' Refusals: without a verification that ends in CONTINUE, the code's own message and no file.

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub GenerateTextFileWritesNothingUnlessTheVerificationContinues(withMistake As Boolean)
        ' The sample's payment date out of the quarter (29760!H8) stops the verification; on the clean
        ' workbook the user declines CONTINUE.
        Dim workbook = AppStart.CopyOf(If(withMistake, AppStart.SampleWorkbook, AppStart.CleanWorkbook))
        Dim textFile = Path.ChangeExtension(workbook, ".txt")
        Dim form = AppStart.OpenWorkbook(workbook)
        Try
            Dim answers = If(withMistake, {DialogResult.OK}, {DialogResult.No, DialogResult.OK})
            Dim messages = AppStart.AnswerDialogs(Sub() form.btn_GenerateText.PerformClick(), answers)
            Assert.Equal(VerifyFirst, messages.Last())
            Assert.Equal(answers.Length, messages.Count)
            Assert.False(File.Exists(textFile))
        Finally
            form.Dispose()
            File.Delete(workbook)
            File.Delete(textFile)
        End Try
    End Sub

    ' The rules the records rest on.

    <Fact>
    Public Sub GeneratingAgainReplacesTheTextFile()
        Dim workbook = AppStart.CopyOf(AppStart.CleanWorkbook)
        Dim textFile = Path.ChangeExtension(workbook, ".txt")
        Dim form = AppStart.OpenWorkbook(workbook)
        Try
            AppStart.AnswerDialogs(Sub() form.btn_GenerateText.PerformClick(), DialogResult.Yes)
            Dim first = File.ReadAllLines(textFile)
            AppStart.AnswerDialogs(Sub() form.btn_GenerateText.PerformClick(), DialogResult.Yes)
            Assert.Equal(first.Skip(1), File.ReadAllLines(textFile).Skip(1))
        Finally
            form.Dispose()
            File.Delete(workbook)
            File.Delete(textFile)
        End Try
    End Sub

    <Fact>
    Public Sub AChallanWithoutADateOfDepositStopsTheChallanLinesWithTheBuildersMessage()
        ' The challan sheet's (29630) dates of deposit, in its column J, taken out.
        Dim workbook = AppStart.CopyOf(AppStart.CleanWorkbook, Sub(book) book.Worksheet("29630").Range("J4:J5").Clear())
        Dim textFile = Path.ChangeExtension(workbook, ".txt")
        Dim form = AppStart.OpenWorkbook(workbook)
        Try
            Dim messages = AppStart.AnswerDialogs(Sub() form.btn_GenerateText.PerformClick(), DialogResult.Yes, DialogResult.OK)
            Assert.Equal(2, messages.Count)
            Assert.Contains("Date", messages(1))
            ' The headers were written before the challan lines; they stay.
            Assert.Equal({"1", "2"}, File.ReadAllLines(textFile).Select(Function(l) l.Split("^"c)(0)))
        Finally
            form.Dispose()
            File.Delete(workbook)
            File.Delete(textFile)
        End Try
    End Sub

    <Theory>
    <InlineData("194C", "194C")>
    <InlineData(" 194j(a) ", "194J(A)")>
    <InlineData("194H", "194H")>
    <InlineData("194IA", "194I(A)")>
    <InlineData("195IA", "195 IA")>
    <InlineData("26QE", "26QE")>
    Public Sub TheDeducteeLinesWriteTheSectionCode(section As String, code As String)
        Dim form = AppStart.CreateMainForm()
        Try
            Assert.Equal(code, form.getSectionCode(section))
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
