' Checks whether a three-line text file under a given folder agrees with itself. The three fields
' of the first line each go through a transform with fixed integer arguments, each result is
' combined with the matching field of the second line, and all three outcomes must equal the third
' line's fields, ignoring case and surrounding spaces. Four private variants share this flow and
' differ in the file name they look up, the integer arguments, and what they hand back to the
' caller. Each clears the module-level flag cefb8e7bb8e7e06734e5c04a1b93bfbe8 to False once it has
' read the first line. Each reports a missing file or any error as False. The last variant tries
' four candidate files in a fixed order, writes progress entries through
' cbc0195c747bb2d6c47d38677c04b4a61, and switches transforms for lines exactly 23 characters long.
Imports WebControlCS.Common
Imports WebControlCS.DARegistration
Imports WebControlCS.WebServiceDA

Namespace A
Partial Module cad453ec2b37a468fdae18181f82c4257

    ''' <summary>
    ''' Returns True only when the file named by lookup 28126 exists under folderPath and its three
    ''' lines agree. The name is appended to folderPath directly, with no separator added.
    ''' </summary>
    Private Function cbd807aa56dd1b6331be485e659082256(ByVal folderPath As String) As Boolean
        ' Any runtime error jumps to L0 and yields False instead of throwing. Examples are a line
        ' with fewer than three fields, or a missing second or third line, which splits into a
        ' single empty element so parts(1) fails.
        On Error GoTo L0

        Dim fso As New Scripting.FileSystemObject
        Dim ts As System.IO.StreamReader
        Dim TFN1 As String
        Dim TFN2 As String
        Dim TFN3 As String
        ' Existence is checked first, so a missing file returns False directly without going
        ' through the error handler.
        If fso.FileExists(folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(28126)) Then
            ts = New System.IO.StreamReader(folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(28126))
        Else
            Return False
        End If
        Dim lineText As String
        lineText = ts.ReadLine
        ' Cleared before any parsing, so the flag stays False even when the check later fails or
        ' errors.
        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
        ' An empty first line, or an empty file where ReadLine gives Nothing and Len gives 0,
        ' skips all checks and reaches Exit Function with the default result False.
        If Len(lineText) > 0 Then
            Dim parts As Object
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            ' Each of the three fields gets its own pair of integer arguments. Here they are (8,
            ' 2507), (2, 199) and (3, 5); the pairs are what set this check apart from the other
            ' variants.
            TFN1 = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 8, 2507)
            TFN2 = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 2, 199)
            TFN3 = ca67201fbe93a7cb191221abf8a835cf9(parts(2), 3, 5)
            lineText = ts.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            Dim sTFN1, sTFN2, sTFN3 As String
            sTFN1 = parts(0)
            sTFN2 = parts(1)
            sTFN3 = parts(2)
            Dim tn1 As String
            Dim tn2 As String
            Dim tn3 As String
            ' Field i of the second line is combined with transformed field i of the first line.
            ' The second-line value is passed first.
            tn1 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN1, TFN1)
            tn2 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN2, TFN2)
            tn3 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN3, TFN3)
            lineText = ts.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            ' And does not short-circuit, so all three comparisons always run. Matching is
            ' case-insensitive and ignores leading and trailing spaces: " abc" and "ABC " both
            ' become "ABC". Fields after the third on any line are ignored.
            If UCase(Trim(tn1)) = UCase(Trim(parts(0))) And UCase(Trim(tn2)) = UCase(Trim(parts(1))) And UCase(Trim(tn3)) = UCase(Trim(parts(2))) Then
                Return True
            Else
                Return False
            End If
        End If
        Exit Function
L0:
        Return False
    End Function

    ''' <summary>
    ''' Same flow as the function above, but it reads the file from lookup 27991 and uses the
    ''' argument pairs (8, 2508), (2, 203) and (3, 6).
    ''' </summary>
    Private Function c0e3ec77256853091bd63e037f8159b9c(ByVal folderPath As String) As Boolean
        On Error GoTo L0

        Dim fso As New Scripting.FileSystemObject
        Dim ts As System.IO.StreamReader
        Dim TFN1 As String
        Dim TFN2 As String
        Dim TFN3 As String
        If fso.FileExists(folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27991)) Then
            ts = New System.IO.StreamReader(folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27991))
        Else
            Return False
        End If
        Dim lineText As String
        lineText = ts.ReadLine
        ' Cleared here as in every variant, before the first line is examined.
        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
        If Len(lineText) > 0 Then
            Dim parts As Object
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            TFN1 = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 8, 2508)
            TFN2 = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 2, 203)
            TFN3 = ca67201fbe93a7cb191221abf8a835cf9(parts(2), 3, 6)
            lineText = ts.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            Dim sTFN1, sTFN2, sTFN3 As String
            sTFN1 = parts(0)
            sTFN2 = parts(1)
            sTFN3 = parts(2)
            Dim tn1 As String
            Dim tn2 As String
            Dim tn3 As String
            tn1 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN1, TFN1)
            tn2 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN2, TFN2)
            tn3 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN3, TFN3)
            lineText = ts.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            If UCase(Trim(tn1)) = UCase(Trim(parts(0))) And UCase(Trim(tn2)) = UCase(Trim(parts(1))) And UCase(Trim(tn3)) = UCase(Trim(parts(2))) Then
                Return True
            Else
                Return False
            End If
        End If
        Exit Function
L0:
        Return False
    End Function

    ''' <summary>
    ''' Same check, using lookup 27946 and the pairs (7, 2507), (1, 204) and (4, 7). It also returns
    ''' the raw first and second lines through its ByRef arguments, which stay untouched when the
    ''' file is missing.
    ''' </summary>
    Private Function ca65122860bd285957cd6e999cf223827(ByVal folderPath As String, ByRef secondLine As String, ByRef firstLine As String) As Boolean
        On Error GoTo L0

        Dim fso As New Scripting.FileSystemObject
        Dim ts As System.IO.StreamReader
        Dim TFN1 As String
        Dim TFN2 As String
        Dim TFN3 As String
        Dim sTFN1 As String
        Dim sTFN2 As String
        Dim sTFN3 As String
        If fso.FileExists(folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27946)) Then
            ts = New System.IO.StreamReader(folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27946))
        Else
            Return False
        End If
        Dim lineText As String
        lineText = ts.ReadLine
        ' Assigned before parsing, so the caller receives the first line even if the comparison
        ' fails or a later error sends control to L0.
        firstLine = lineText
        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
        If Len(lineText) > 0 Then
            Dim parts As Object
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            TFN1 = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 7, 2507)
            TFN2 = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 1, 204)
            TFN3 = ca67201fbe93a7cb191221abf8a835cf9(parts(2), 4, 7)
            lineText = ts.ReadLine
            ' Also set before the split, so secondLine holds whatever was read even when that line
            ' has too few fields.
            secondLine = lineText
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            sTFN1 = parts(0)
            sTFN2 = parts(1)
            sTFN3 = parts(2)
            Dim tn1 As String
            Dim tn2 As String
            Dim tn3 As String
            tn1 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN1, TFN1)
            tn2 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN2, TFN2)
            tn3 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN3, TFN3)
            lineText = ts.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' Same trimmed, case-insensitive three-field comparison. A False result still leaves
            ' firstLine and secondLine filled in.
            If UCase(Trim(tn1)) = UCase(Trim(parts(0))) And UCase(Trim(tn2)) = UCase(Trim(parts(1))) And UCase(Trim(tn3)) = UCase(Trim(parts(2))) Then
                Return True
            Else
                Return False

            End If
        End If
        Exit Function
L0:
        Return False
    End Function

    ''' <summary>
    ''' Same check, but it looks for the file under four names and uses Try/Catch. It returns by
    ''' assigning the function name rather than with Return, so the trailing log call still runs.
    ''' </summary>
    Private Function c551e78f6194715d632ae84b7adaf0f14(ByVal folderPath As String, ByRef secondLine As String, ByRef firstLine As String) As Boolean
        Dim fso As New Scripting.FileSystemObject
        Try


            Dim ts As System.IO.StreamReader
            Dim TFN1 As String
            Dim TFN2 As String
            Dim TFN3 As String
            Dim sTFN1 As String
            Dim sTFN2 As String
            Dim sTFN3 As String
            ' The variable names do not follow the search order. firstPath (27780) is tried first,
            ' then secondPath (27874), then thirdPath (26958), then fourthPath (27829).
            Dim secondPath As String = (folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27874))
            Dim fourthPath As String = (folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27829))
            Dim firstPath As String = (folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27780))
            Dim thirdPath As String = (folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26958))
            ' Logged before any existence check, with firstPath appended to the message.
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26019), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99907) & firstPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(95530))
            If fso.FileExists(firstPath) Then
                ts = New System.IO.StreamReader(firstPath)
                cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26019), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100008) & firstPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(95530))
            ElseIf fso.FileExists(secondPath) Then
                ts = New System.IO.StreamReader(secondPath)
            ElseIf fso.FileExists(thirdPath) Then
                ts = New System.IO.StreamReader(thirdPath)
            ElseIf fso.FileExists(fourthPath) Then
                ts = New System.IO.StreamReader(fourthPath)
            Else
                ' None of the four files exists. The logged message ends with the result converted
                ' to text ("False"), and firstLine and secondLine are left unchanged.
                c551e78f6194715d632ae84b7adaf0f14 = False
                cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26019), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100117) & c551e78f6194715d632ae84b7adaf0f14, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(95530))
                Exit Function
            End If
            ' Reached only once one of the four files is open. The stream is then read from its
            ' start.
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26019), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100222), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(95530))
            Dim lineText As String
            lineText = ts.ReadLine
            firstLine = lineText
            cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
            If Len(lineText) > 0 Then
                Dim parts As Object
                parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                ' The length test covers the whole first line, separators included. Exactly 23
                ' characters selects c15b22bd98fc7268744e42c150cb05296; any other length selects
                ' ca67201fbe93a7cb191221abf8a835cf9. Both use the same pairs (7, 2504), (1, 205)
                ' and (4, 7), and each branch writes a different log entry.
                If Len(lineText) = 23 Then
                    TFN1 = c15b22bd98fc7268744e42c150cb05296(parts(0), 7, 2504)
                    TFN2 = c15b22bd98fc7268744e42c150cb05296(parts(1), 1, 205)
                    TFN3 = c15b22bd98fc7268744e42c150cb05296(parts(2), 4, 7)
                    cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26274), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100291), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(95530))

                Else
                    TFN1 = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 7, 2504)
                    TFN2 = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 1, 205)
                    TFN3 = ca67201fbe93a7cb191221abf8a835cf9(parts(2), 4, 7)
                    cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26274), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100222), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(95530))

                End If
                lineText = ts.ReadLine
                secondLine = lineText
                parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                sTFN1 = parts(0)
                sTFN2 = parts(1)
                sTFN3 = parts(2)

                Dim tn1 As String
                Dim tn2 As String
                Dim tn3 As String
                ' Decided from the second line's own length, separately from the first line's. A
                ' 23-character first line can therefore still be paired with
                ' cde6e6e1ed095ca82ef05fbbf0e81cb2d when the second line is a different length.
                If Len(lineText) = 23 Then
                    tn1 = cc38ae6d4ae5f235a097f7b68cbc92d44(sTFN1, TFN1)
                    tn2 = cc38ae6d4ae5f235a097f7b68cbc92d44(sTFN2, TFN2)
                    tn3 = cc38ae6d4ae5f235a097f7b68cbc92d44(sTFN3, TFN3)
                    cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26501), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100400), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(95530))
                Else
                    tn1 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN1, TFN1)
                    tn2 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN2, TFN2)
                    tn3 = cde6e6e1ed095ca82ef05fbbf0e81cb2d(sTFN3, TFN3)
                End If

                lineText = ts.ReadLine
                parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)


                ' Same trimmed, case-insensitive comparison as the other variants; only a match on
                ' all three fields sets True.
                If UCase(Trim(tn1)) = UCase(Trim(parts(0))) And UCase(Trim(tn2)) = UCase(Trim(parts(1))) And UCase(Trim(tn3)) = UCase(Trim(parts(2))) Then
                    c551e78f6194715d632ae84b7adaf0f14 = True
                Else
                    c551e78f6194715d632ae84b7adaf0f14 = False
                End If
            End If
            ' Also reached when the first line is empty. In that case the logged result is the
            ' default False, because the comparison never ran.
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26619), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100511) & c551e78f6194715d632ae84b7adaf0f14, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(95530))

        Catch ex As Exception
            ' Any exception ends with False, including index errors from short or missing lines.
            ' No log entry is written on this path, and firstLine and secondLine keep whatever was
            ' assigned before the error.
            c551e78f6194715d632ae84b7adaf0f14 = False
        End Try
    End Function

End Module
End Namespace
