' Stands in for Income_Reg.exe, the return validator the main window's "Validate Text File" starts
' (btnReValidate_Click). It checks the return text file at the level of its records: their line
' numbers and types, their field counts, and the counts the headers give of the records below them.
' It writes its result as a CSV file into the verify folder it is given.

Module IncomeReg

    ''' <summary>The caller joins its arguments with commas and quotes none: mode, year, 0, text file,
    ''' report folder, text file, verify folder, kind of file.</summary>
    Function Main(args As String()) As Integer
        Dim parts As String() = String.Join(" ", args).Split(","c)
        If parts.Length < 8 Then
            Console.Error.WriteLine("Income_Reg: expected 8 arguments separated by commas, got " & parts.Length)
            Return 1
        End If
        Dim textFile As String = parts(3).Trim()
        Dim verifyFolder As String = parts(6).Trim()
        Directory.CreateDirectory(verifyFolder)
        If textFile = "" OrElse Not File.Exists(textFile) Then
            File.WriteAllText(Path.Combine(verifyFolder, "Income_Reg.err"), "Text file not found: " & textFile & Environment.NewLine)
            Return 2
        End If

        Dim result As New List(Of String)
        Dim errors As New List(Of String)
        Dim counts As New Dictionary(Of String, Integer) From {{"FH", 0}, {"BH", 0}, {"CD", 0}, {"DD", 0}}
        Dim fieldCounts As New Dictionary(Of String, Integer)
        Dim lines As String() = File.ReadAllLines(textFile).Where(Function(l) l.Trim() <> "").ToArray()
        ' The count the last header gave of the records below it, and how many came.
        Dim expected As New Dictionary(Of String, Integer)
        Dim found As New Dictionary(Of String, Integer)
        Dim closeCount = Sub(kind As String, lineNo As Integer)
                             If expected.ContainsKey(kind) AndAlso expected(kind) <> found(kind) Then
                                 errors.Add(lineNo & ",Header gives " & expected(kind) & " " & kind & " records; " & found(kind) & " follow")
                             End If
                             expected.Remove(kind)
                         End Sub

        For i As Integer = 0 To lines.Length - 1
            Dim fields As String() = lines(i).Split("^"c)
            Dim lineNo As Integer = i + 1
            Dim kind As String = If(fields.Length > 1, fields(1), "")
            If fields(0) <> CStr(lineNo) Then errors.Add(lineNo & ",Line number is " & fields(0))
            If Not counts.ContainsKey(kind) Then
                errors.Add(lineNo & ",Unknown record type " & kind)
                Continue For
            End If
            If (lineNo = 1) <> (kind = "FH") Then errors.Add(lineNo & ",The file header must be the first record and only it")
            counts(kind) += 1
            If Not fieldCounts.ContainsKey(kind) Then fieldCounts(kind) = fields.Length
            If fields.Length <> fieldCounts(kind) Then errors.Add(lineNo & "," & kind & " record has " & fields.Length & " fields; the first had " & fieldCounts(kind))

            ' Which record type each header counts, and the field that holds the count.
            Dim counted As String = Nothing, countField As Integer
            Select Case kind
                Case "FH" : counted = "BH" : countField = 8
                Case "BH" : counted = "CD" : countField = 3
                Case "CD" : counted = "DD" : countField = 4
            End Select
            If found.ContainsKey(kind) Then found(kind) += 1
            If counted IsNot Nothing Then
                For Each below In {"DD", "CD"}
                    closeCount(below, lineNo)
                    If below = counted Then Exit For
                Next
                Dim count As Integer
                If fields.Length > countField AndAlso Integer.TryParse(fields(countField), count) Then
                    expected(counted) = count
                Else
                    errors.Add(lineNo & "," & kind & " record gives no count of " & counted & " records")
                End If
                found(counted) = 0
            End If
        Next
        For Each kind In {"DD", "CD", "BH"}
            closeCount(kind, lines.Length)
        Next

        result.Add("Result," & If(errors.Count = 0, "Valid", "Invalid"))
        result.Add("File," & textFile)
        result.Add("Records," & lines.Length)
        result.Add("Batches," & counts("BH"))
        result.Add("Challans," & counts("CD"))
        result.Add("Deductees," & counts("DD"))
        result.AddRange(errors.Select(Function(e) "Error," & e))
        File.WriteAllLines(Path.Combine(verifyFolder, Path.GetFileNameWithoutExtension(textFile) & ".csv"), result)
        Return If(errors.Count = 0, 0, 3)
    End Function

End Module
