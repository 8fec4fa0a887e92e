' Stands in for the ADP generator the main window's "ADP" starts (TDSADPFile), a program of the
' company's folder, beside TDSSalary.TXT. It reads the salary records of TDSSalary.TXT and writes the
' quarter's ADP file beside it: a header (quarter, year, record count), then each record numbered.

Imports System.Text.RegularExpressions

Module AdpGenerator

    ''' <summary>The caller puts its own placeholder values "[text N]" between its arguments: 0, year, 0,
    ''' 0, quarter, settings file, salary file.</summary>
    Function Main(args As String()) As Integer
        Dim arguments As String() = Regex.Split(String.Join(" ", args), "\[text \d+\]")
        If arguments.Length < 7 Then
            Console.Error.WriteLine("AdpGenerator: expected 7 arguments, got " & arguments.Length)
            Return 1
        End If
        Dim year As String = arguments(1), quarter As String = arguments(4)
        Dim settings As String = arguments(5), salaryFile As String = arguments(6)
        For Each needed In {settings, salaryFile}
            If Not File.Exists(needed) Then
                Console.Error.WriteLine("AdpGenerator: no file " & needed)
                Return 2
            End If
        Next

        Dim records As String() = File.ReadAllLines(salaryFile).Where(Function(l) l.Trim() <> "").ToArray()
        Dim output As New List(Of String) From {quarter & "^" & year & "^" & records.Length}
        For i As Integer = 0 To records.Length - 1
            output.Add((i + 1) & "^" & records(i))
        Next
        File.WriteAllLines(Path.Combine(Path.GetDirectoryName(salaryFile), "ADP" & quarter & ".TXT"), output)
        Return 0
    End Function

End Module
