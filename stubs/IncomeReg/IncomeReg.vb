' Stands in for Income_Reg.exe, the return validator the main window's "Validate Text File" starts
' (btnReValidate_Click). It checks the return text file in the layout Generate Text File writes: the
' file and batch headers ("^" between fields), then each challan line followed by its deductee lines
' (Tab between fields). It writes its result as a CSV file into the verify folder it is given.

Module IncomeReg

    ' The deductee line (CreateTcsDetailsRegular): line, record type, batch, challan, serial, code, PAN,
    ' name, section, amount paid, tax, date of payment and two empty fields.
    Private Const DeducteeFieldCount As Integer = 14
    Private Const DeducteeTaxField As Integer = 10
    ' The challan line (CreateChallanDetails): its number of deductee lines, and its amount.
    Private Const ChallanDeducteeCountField As Integer = 4
    Private Const ChallanAmountField As Integer = 25
    ' The batch header (CreateBatchHeader): the total the challans deposited.
    Private Const BatchTotalField As Integer = 45

    ''' <summary>The caller joins its arguments with commas and quotes none: mode, year, 0, text file,
    ''' report folder, text file, verify folder, kind of file.</summary>
    Function Main(args As String()) As Integer
        Dim arguments As String() = String.Join(" ", args).Split(","c)
        If arguments.Length < 8 Then
            Console.Error.WriteLine("Income_Reg: expected 8 arguments separated by commas, got " & arguments.Length)
            Return 1
        End If
        Dim textFile As String = arguments(3).Trim()
        Dim verifyFolder As String = arguments(6).Trim()
        Directory.CreateDirectory(verifyFolder)
        If textFile = "" OrElse Not File.Exists(textFile) Then
            File.WriteAllText(Path.Combine(verifyFolder, "Income_Reg.err"), "Text file not found: " & textFile & Environment.NewLine)
            Return 2
        End If

        Dim errors As New List(Of String)
        Dim lines As String() = File.ReadAllLines(textFile).Where(Function(l) l.Trim() <> "").ToArray()
        Dim challans As Integer = 0, deductees As Integer = 0
        Dim challansTotal As Decimal = 0
        ' The challan line being read: its line, the deductee lines it declares, those that came and their tax.
        Dim challanLine As Integer = 0, declared As Integer = 0, came As Integer = 0
        Dim challanAmount As Decimal = 0, tax As Decimal = 0
        Dim closeChallan = Sub()
                               If challanLine = 0 Then Return
                               If came <> declared Then errors.Add(challanLine & ",Challan declares " & declared & " deductee lines; " & came & " follow")
                               If tax <> challanAmount Then errors.Add(challanLine & ",Challan amount " & challanAmount.ToString("0.00") & " is not the deductees' tax " & tax.ToString("0.00"))
                           End Sub

        For i As Integer = 0 To lines.Length - 1
            Dim lineNo As Integer = i + 1
            Dim isHeader As Boolean = lineNo <= 2
            Dim fields As String() = lines(i).Split(If(isHeader, "^"c, ControlChars.Tab))
            If fields(0) <> CStr(lineNo) Then errors.Add(lineNo & ",Line number is " & fields(0))
            If isHeader Then
                If fields.Length < 2 OrElse lines(i).Contains(ControlChars.Tab) Then errors.Add(lineNo & ",Not a header line")
            ElseIf fields.Length = DeducteeFieldCount Then
                deductees += 1
                If challanLine = 0 Then
                    errors.Add(lineNo & ",Deductee line before any challan line")
                Else
                    came += 1
                    tax += Amount(fields(DeducteeTaxField), lineNo, errors)
                End If
            ElseIf fields.Length > ChallanAmountField Then
                closeChallan()
                challans += 1
                challanLine = lineNo
                came = 0
                tax = 0
                If Not Integer.TryParse(fields(ChallanDeducteeCountField), declared) Then errors.Add(lineNo & ",Challan gives no count of deductee lines")
                challanAmount = Amount(fields(ChallanAmountField), lineNo, errors)
                challansTotal += challanAmount
            Else
                errors.Add(lineNo & ",Neither a challan nor a deductee line: " & fields.Length & " fields")
            End If
        Next
        closeChallan()
        If lines.Length < 2 Then
            errors.Add(lines.Length & ",No batch header")
        Else
            Dim batch As String() = lines(1).Split("^"c)
            Dim total As Decimal = If(batch.Length > BatchTotalField, Amount(batch(BatchTotalField), 2, errors), 0)
            If total <> challansTotal Then errors.Add("2,Batch total " & total.ToString("0.00") & " is not the challans' sum " & challansTotal.ToString("0.00"))
        End If

        Dim result As New List(Of String) From {
            "Result," & If(errors.Count = 0, "Valid", "Invalid"),
            "File," & textFile,
            "Records," & lines.Length,
            "Challans," & challans,
            "Deductees," & deductees}
        result.AddRange(errors.Select(Function(e) "Error," & e))
        File.WriteAllLines(Path.Combine(verifyFolder, Path.GetFileNameWithoutExtension(textFile) & ".csv"), result)
        Return If(errors.Count = 0, 0, 3)
    End Function

    ''' <summary>An amount as the writers format it ("1234.50"); an empty field is 0.</summary>
    Private Function Amount(text As String, lineNo As Integer, errors As List(Of String)) As Decimal
        Dim value As Decimal
        If text.Trim() = "" Then Return 0
        If Not Decimal.TryParse(text, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, value) Then errors.Add(lineNo & ",Not an amount: " & text)
        Return value
    End Function

End Module
