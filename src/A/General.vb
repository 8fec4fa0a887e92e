Namespace A

    Partial Module General

        Public ActivationSerial As String
        ''' <summary>
        ''' Every check in this file sets this to False before verifying, and none of them sets it
        ''' to True.
        ''' </summary>
        Public IsActivationChecked As Boolean
        ''' <summary>
        ''' Only CheckActivationFiles writes this; it is cleared once a candidate file is found and
        ''' set True only when all three decoded fields match.
        ''' </summary>
        Public IsRegistered As Boolean

        Private Function CheckActivationFiles(ByVal folderPath As String) As Boolean
            Dim result As Boolean
            ' Any runtime error, such as a missing tab field or an unreadable file, jumps to the
            ' Line label and returns False.
            On Error GoTo Line
            Dim fso As Scripting.FileSystemObject
            fso = New Scripting.FileSystemObject
            Dim reader As System.IO.StreamReader
            Dim decodedPart2 As String, decodedPart3 As String, keySeed As Integer
            Dim activationPath As String, generatePath As String, tempActivationPath As String, tempGeneratePath As String, tempGenerateNewPath As String, tempTempPath As String, generateNewPath As String, tempPath As String
            ' Gate on ActivationKey.ini next to folderPath with "Regular" removed, e.g.
            ' "D:\Data\Regular" gives "D:\Data\ActivationKey.ini"; only then are the app-folder
            ' and TEMP candidates all used.
            If fso.FileExists(Replace(folderPath, "Regular", "") & "ActivationKey.ini") = True Then
                ' Each app-folder candidate is resolved through GetAppFolder(folderPath), while
                ' the TEMP ones use the Windows drive.
                activationPath = GetAppFolder(folderPath) & "Activation.ini"
                generatePath = GetAppFolder(folderPath) & "Generate.ini"
                generateNewPath = GetAppFolder(folderPath) & "GenerateNew1235.Ini"
                tempPath = GetAppFolder(folderPath) & "Temp.ini"
                ' Left(..., 2) keeps only the drive of the Windows folder, so a Windows folder at
                ' C:\Windows gives "C:\TEMP\Activation.ini".
                tempActivationPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\TEMP\Activation.ini"
                tempGeneratePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\TEMP\Generate.ini"
                tempGenerateNewPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\TEMP\GenerateNew1235.Ini"
                tempTempPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\TEMP\Temp.ini"
            Else
                ' Without ActivationKey.ini only these two TEMP paths are assigned, and the other
                ' six candidates keep their default values.
                activationPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\TEMP\Activation.ini"
                generatePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\TEMP\Generate.ini"
            End If
            ' Every candidate path gets a trailing null character before the existence checks and
            ' the readers below use it.
            activationPath = activationPath & vbNullChar
            generatePath = generatePath & vbNullChar
            tempActivationPath = tempActivationPath & vbNullChar
            tempGeneratePath = tempGeneratePath & vbNullChar
            tempGenerateNewPath = tempGenerateNewPath & vbNullChar
            tempTempPath = tempTempPath & vbNullChar
            generateNewPath = generateNewPath & vbNullChar
            tempPath = tempPath & vbNullChar
            ' Candidates are tried in a fixed order: Activation, Generate, TEMP Activation, TEMP
            ' Generate, TEMP GenerateNew1235, TEMP Temp, GenerateNew1235, Temp; the first existing
            ' one is used.
            If fso.FileExists(activationPath) Then
                reader = New System.IO.StreamReader(activationPath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(activationPath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ' Val reads leading digits only and the Double result is stored as a String, e.g.
                ' "0012 abc" yields "12".
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            ElseIf fso.FileExists(generatePath) Then
                reader = New System.IO.StreamReader(generatePath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(generatePath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            ElseIf fso.FileExists(tempActivationPath) Then
                reader = New System.IO.StreamReader(tempActivationPath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(tempActivationPath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            ElseIf fso.FileExists(tempGeneratePath) Then
                reader = New System.IO.StreamReader(tempGeneratePath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(tempGeneratePath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            ElseIf fso.FileExists(tempGenerateNewPath) Then
                reader = New System.IO.StreamReader(tempGenerateNewPath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(tempGenerateNewPath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            ElseIf fso.FileExists(tempTempPath) Then
                reader = New System.IO.StreamReader(tempTempPath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(tempTempPath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            ElseIf fso.FileExists(generateNewPath) Then
                reader = New System.IO.StreamReader(generateNewPath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(generateNewPath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            ElseIf fso.FileExists(tempPath) Then
                reader = New System.IO.StreamReader(tempPath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(tempPath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            Else
                ' No candidate exists, so the function returns before IsRegistered or
                ' ActivationSerial change.
                Return False
            End If
            Dim line As String
            line = reader.ReadLine
            ' Both flags are cleared only after a file was found, so an empty first line leaves
            ' IsRegistered False and the result False.
            IsActivationChecked = False
            IsRegistered = False
            ' Len of an empty or missing line is 0, which skips verification and returns the
            ' default False.
            If Len(line) > 0 Then
                Dim key1 As String, key2 As String, key3 As String, cipher1 As String, cipher2 As String, cipher3 As String
                Dim parts As Object
                parts = Split(line, vbTab)
                key1 = BuildKey(parts(0), 4, 6576)
                key2 = BuildKey(parts(1), 6, 589)
                ' The third key takes keySeed as its second argument, where CheckActivationKeyNew
                ' and CheckGenerate1235 pass ActivationSerial instead.
                key3 = BuildKey(parts(2), keySeed, 5)
                line = reader.ReadLine
                parts = Split(line, vbTab)
                cipher1 = parts(0)
                cipher2 = parts(1)
                cipher3 = parts(2)
                Dim decodedPart1 As String
                decodedPart1 = DecodeValue(cipher1, key1)
                decodedPart2 = DecodeValue(cipher2, key2)
                decodedPart3 = DecodeValue(cipher3, key3)
                line = reader.ReadLine
                parts = Split(line, vbTab)
                ' The comparison ignores case and surrounding spaces, so " abc" matches "ABC"; all
                ' three fields must match, and And evaluates every comparison.
                If UCase(Trim(decodedPart1)) = UCase(Trim(parts(0))) And UCase(Trim(decodedPart2)) = UCase(Trim(parts(1))) And UCase(Trim(decodedPart3)) = UCase(Trim(parts(2))) Then
                    result = True
                    IsRegistered = True
                Else
                    result = False
                    IsRegistered = False
                End If
            End If
            reader.Close()
            fso = Nothing
            Return result
' Reached only through On Error, because every normal path returns earlier; flags and
' ActivationSerial may already have been changed when the error occurred.
Line:
            Return False
        End Function

        ''' <summary>
        ''' Same three-line verification as CheckActivationFiles, but on ActivationKeyNew.ini alone,
        ''' with its own key constants and with the third key tied to the serial from the same file.
        ''' </summary>
        Private Function CheckActivationKeyNew(ByVal folderPath As String) As Boolean
            Dim result As Boolean
            On Error GoTo Line

            Dim fso As Scripting.FileSystemObject
            fso = New Scripting.FileSystemObject
            Dim reader As System.IO.StreamReader
            Dim decodedPart2 As String, decodedPart3 As String
            Dim keyPath As String
            ' folderPath is concatenated directly, so it must already end with a path separator.
            keyPath = folderPath & "ActivationKeyNew.ini"
            ' Falls back to the TEMP folder on the Windows drive when the file is absent from
            ' folderPath.
            If fso.FileExists(keyPath) = False Then
                keyPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\TEMP\ActivationKeyNew.ini"
            End If
            If fso.FileExists(keyPath) = True Then
                reader = New System.IO.StreamReader(keyPath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(keyPath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ' Sets the module-wide serial before verification, so it stays changed even when
                ' the check later fails.
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            Else
                Return False
            End If
            Dim line As String
            line = reader.ReadLine
            IsActivationChecked = False
            ' An empty first line leaves result at False; IsRegistered is never touched in this
            ' function.
            If Len(line) > 0 Then
                Dim key1 As String, key2 As String, key3 As String, cipher1 As String, cipher2 As String, cipher3 As String
                Dim parts As Object
                parts = Split(line, vbTab)
                key1 = BuildKey(parts(0), 3, 6578)
                key2 = BuildKey(parts(1), 5, 587)
                key3 = BuildKey(parts(2), ActivationSerial, 5)
                line = reader.ReadLine
                parts = Split(line, vbTab)
                cipher1 = parts(0)
                cipher2 = parts(1)
                cipher3 = parts(2)
                Dim decodedPart1 As String
                decodedPart1 = DecodeValue(cipher1, key1)
                decodedPart2 = DecodeValue(cipher2, key2)
                decodedPart3 = DecodeValue(cipher3, key3)
                line = reader.ReadLine
                parts = Split(line, vbTab)
                If UCase(Trim(decodedPart1)) = UCase(Trim(parts(0))) And UCase(Trim(decodedPart2)) = UCase(Trim(parts(1))) And UCase(Trim(decodedPart3)) = UCase(Trim(parts(2))) Then
                    result = True
                Else
                    result = False
                End If
            End If
            reader.Close()
            fso = Nothing
            Return result
Line:
            Return False

        End Function
        ''' <summary>
        ''' Identical in flow to CheckActivationKeyNew, but it reads Generate1235.ini, also with a
        ''' TEMP fallback, and uses its own constants for the first two keys.
        ''' </summary>
        Private Function CheckGenerate1235(ByVal folderPath As String) As Boolean
            Dim result As Boolean
            On Error GoTo Line

            Dim fso As Scripting.FileSystemObject
            fso = New Scripting.FileSystemObject
            Dim reader As System.IO.StreamReader
            Dim decodedPart2 As String, decodedPart3 As String
            Dim keyPath As String
            ' As in CheckActivationKeyNew, folderPath must end with a separator for this path to
            ' resolve inside it.
            keyPath = folderPath & "Generate1235.ini"
            If fso.FileExists(keyPath) = False Then
                keyPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\TEMP\Generate1235.ini"
            End If
            If fso.FileExists(keyPath) = True Then
                reader = New System.IO.StreamReader(keyPath)
                Dim serialReader As System.IO.StreamReader
                serialReader = New System.IO.StreamReader(keyPath)
                serialReader.ReadLine()
                serialReader.ReadLine()
                serialReader.ReadLine()
                ActivationSerial = Val(serialReader.ReadLine())
                serialReader.Close()
                serialReader.Dispose()
            Else
                Return False
            End If
            Dim line As String
            line = reader.ReadLine
            IsActivationChecked = False
            If Len(line) > 0 Then
                Dim key1 As String, key2 As String, key3 As String, cipher1 As String, cipher2 As String, cipher3 As String
                Dim parts As Object
                parts = Split(line, vbTab)
                key1 = BuildKey(parts(0), 9, 2596)
                key2 = BuildKey(parts(1), 2, 399)
                key3 = BuildKey(parts(2), ActivationSerial, 5)
                line = reader.ReadLine
                parts = Split(line, vbTab)
                cipher1 = parts(0)
                cipher2 = parts(1)
                cipher3 = parts(2)
                Dim decodedPart1 As String
                decodedPart1 = DecodeValue(cipher1, key1)
                decodedPart2 = DecodeValue(cipher2, key2)
                decodedPart3 = DecodeValue(cipher3, key3)
                line = reader.ReadLine
                parts = Split(line, vbTab)
                If UCase(Trim(decodedPart1)) = UCase(Trim(parts(0))) And UCase(Trim(decodedPart2)) = UCase(Trim(parts(1))) And UCase(Trim(decodedPart3)) = UCase(Trim(parts(2))) Then
                    result = True
                Else
                    result = False
                End If
            End If
            reader.Close()
            fso = Nothing
            Return result
Line:
            Return False

        End Function
        ''' <summary>
        ''' Verifies Generate123.ini in folderPath only: there is no TEMP fallback, no serial is
        ''' read, and ActivationSerial keeps whatever value it had.
        ''' </summary>
        Private Function CheckGenerate123(ByVal folderPath As String) As Boolean
            Dim result As Boolean
            On Error GoTo Line
            Dim fso As Scripting.FileSystemObject
            fso = New Scripting.FileSystemObject
            Dim reader As System.IO.StreamReader
            Dim decodedPart2 As String, decodedPart3 As String, cipher1 As String, cipher2 As String, cipher3 As String
            Dim keyPath As String
            keyPath = folderPath & "Generate123.ini"
            ' Only one location is tried; a missing file returns False at once.
            If fso.FileExists(keyPath) = True Then
                reader = New System.IO.StreamReader(keyPath)
            Else
                Return False
            End If
            Dim line As String
            line = reader.ReadLine
            ' Cleared after the file opens, matching the other checks, even if verification then
            ' fails.
            IsActivationChecked = False
            If Len(line) > 0 Then
                Dim key1 As String, key2 As String, key3 As String
                Dim parts As Object
                parts = Split(line, vbTab)
                key1 = BuildKey(parts(0), 7, 2506)
                key2 = BuildKey(parts(1), 1, 198)
                ' All three keys use fixed arguments here, so the result does not depend on
                ' ActivationSerial.
                key3 = BuildKey(parts(2), 2, 4)
                line = reader.ReadLine
                parts = Split(line, vbTab)
                cipher1 = parts(0)
                cipher2 = parts(1)
                cipher3 = parts(2)
                Dim decodedPart1 As String
                decodedPart1 = DecodeValue(cipher1, key1)
                decodedPart2 = DecodeValue(cipher2, key2)
                decodedPart3 = DecodeValue(cipher3, key3)
                line = reader.ReadLine
                parts = Split(line, vbTab)
                If UCase(Trim(decodedPart1)) = UCase(Trim(parts(0))) And UCase(Trim(decodedPart2)) = UCase(Trim(parts(1))) And UCase(Trim(decodedPart3)) = UCase(Trim(parts(2))) Then
                    result = True
                    Return result
                Else
                    result = False
                    Return result
                End If
            End If
            ' Reached only for an empty first line, returning the default False.
            Return result
' Errors from bad tab fields or unreadable files land here and return False.
Line:
            Return False
        End Function
    End Module
End Namespace
