' The module's three private functions each pick a folder, open a three-line text file in it, and
' check that the file's lines agree with each other. The first line's three fields are each passed
' through a transform helper with two fixed numbers, and which numbers are used depends on the
' band the first field's value falls in. Each transformed value is then combined with the matching
' field of the second line. All three results must equal the third line's fields, compared after
' trimming and ignoring case. On a match, two module-level Boolean flags are set True; on a
' mismatch both are set False.
Namespace A
    Partial Module cad453ec2b37a468fdae18181f82c4257

        ''' <summary>
        ''' Returns True only when all three keys built from the first two lines match the third
        ''' line. It uses On Error, so any failure, including a missing field or an unreadable file,
        ''' jumps to e1 and returns False.
        ''' </summary>
        Private Function cb9ce4559820f6e0b5a82232624ef29c6(ByVal filePath As String) As Boolean
            On Error GoTo e1
            Dim fso As Scripting.FileSystemObject
            fso = New Scripting.FileSystemObject
            Dim nx As System.IO.StreamReader
            Dim folderPath As String

            ' The path tested here is filePath with one substring removed and a suffix appended.
            ' If that file exists, the folder is built from the helper's result for filePath;
            ' otherwise it sits on the drive that holds Windows.
            If fso.FileExists(Replace((filePath), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
                folderPath = c0410d0f42a4eb3998a2824bfc30d0715(filePath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
            Else
                ' Taking the first two characters of the Windows folder path keeps only the drive,
                ' for example "C:" from "C:\Windows", so the folder is placed at that drive's
                ' root.
                folderPath = Strings.Left((fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder)), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
            End If
            ' The folder is created before the file lookup, so later calls find it in place, even
            ' though this call only reads from it.
            If (fso.FolderExists(folderPath)) = False Then
                fso.CreateFolder(folderPath)
            End If
            Dim KeyMstFile As String
            KeyMstFile = folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(28036)

            ' When the file is absent the function returns False and leaves both module flags
            ' unchanged.
            If fso.FileExists(KeyMstFile) Then
                nx = New System.IO.StreamReader(KeyMstFile)
            Else
                Return False
            End If

            Dim rtmp As String

            rtmp = nx.ReadLine()
            Dim r1 As String, r2 As String, r3 As String
            Dim act As String, code As String, lk As String
            ' An empty first line, or an empty file where ReadLine gives Nothing and Len is 0,
            ' skips the whole check and falls through to the final Exit Function with the default
            ' False.
            If Len(rtmp) > 0 Then
                Dim strArr As Object
                strArr = Strings.Split((rtmp), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                ' The first field's numeric value picks one of three bands, and each band uses its
                ' own pair of numbers per field. For example, "812000" falls in the first band,
                ' [808750, 830000). Values in the gaps, such as 830100, or beyond 875000 match no
                ' band, so act, code and lk are never assigned.
                If Val((strArr(0))) >= 808750 And Val((strArr(0))) < 830000 Then
                    act = ca67201fbe93a7cb191221abf8a835cf9(strArr(0), 8, 8756)
                    code = ca67201fbe93a7cb191221abf8a835cf9(strArr(1), 6, 489)
                    lk = ca67201fbe93a7cb191221abf8a835cf9(strArr(2), 7, 67)
                ElseIf Val((strArr(0))) >= 830750 And Val((strArr(0))) < 855000 Then
                    act = ca67201fbe93a7cb191221abf8a835cf9(strArr(0), 6, 7985)
                    code = ca67201fbe93a7cb191221abf8a835cf9(strArr(1), 3, 941)
                    lk = ca67201fbe93a7cb191221abf8a835cf9(strArr(2), 8, 88)
                ElseIf Val((strArr(0))) >= 855750 And Val((strArr(0))) < 875000 Then
                    act = ca67201fbe93a7cb191221abf8a835cf9(strArr(0), 3, 9145)
                    code = ca67201fbe93a7cb191221abf8a835cf9(strArr(1), 8, 734)
                    lk = ca67201fbe93a7cb191221abf8a835cf9(strArr(2), 4, 71)
                End If

                rtmp = nx.ReadLine()
                ' Split on an empty or Nothing line gives a one-element array, so reading
                ' strArr(1) raises an error and control goes to e1. The second and third lines
                ' must each hold at least three fields.
                strArr = Strings.Split(rtmp, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                r1 = strArr(0)
                r2 = strArr(1)
                r3 = strArr(2)
                Dim key1 As String
                ' Each key pairs one second-line field with the value derived from the same
                ' position on the first line: r1 with act, r2 with code, r3 with lk.
                key1 = ce851dc0f051628f7c6420dc8d0fb5d69(r1, act)
                Dim key2 As String
                key2 = ce851dc0f051628f7c6420dc8d0fb5d69(r2, code)
                Dim key3 As String
                key3 = ce851dc0f051628f7c6420dc8d0fb5d69(r3, lk)
                rtmp = nx.ReadLine()
                strArr = Strings.Split(rtmp, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                ' All three comparisons are evaluated; a single differing field fails the whole
                ' check. Trim and UCase make " ab12 " equal to "AB12".
                If Strings.UCase((Strings.Trim(key1))) = Strings.UCase((Strings.Trim(strArr(0)))) And Strings.UCase((Strings.Trim(key2))) = Strings.UCase((Strings.Trim(strArr(1)))) And Strings.UCase((Strings.Trim(key3))) = Strings.UCase((Strings.Trim(strArr(2)))) Then
                    ' The function's own name is assigned as its return value, and both module
                    ' flags are set to the same result so other code can read the outcome later.
                    cb9ce4559820f6e0b5a82232624ef29c6 = True
                    cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
                    c97a4124eb17688ee39bbe1985f655569 = True
                    Exit Function
                Else
                    cb9ce4559820f6e0b5a82232624ef29c6 = False
                    cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
                    c97a4124eb17688ee39bbe1985f655569 = False
                    Exit Function
                End If
            End If
            Exit Function
e1:
            Return False
        End Function

        ''' <summary>
        ''' Works like the function above, but reads from one of two candidate files. It hands the
        ''' first line back through codeLine and the second through keyLine, whatever the outcome of
        ''' the check.
        ''' </summary>
        Private Function c51c6965df14867ede94b81ab6d8d0f1f(ByVal filePath As String, ByRef keyLine As String, ByRef codeLine As String) As Boolean
            Dim c As Boolean
            Try
                Dim fso As Scripting.FileSystemObject
                fso = New Scripting.FileSystemObject
                Dim nx As System.IO.StreamReader
                Dim folderPath As String

                If fso.FileExists(Replace((filePath), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
                    folderPath = c0410d0f42a4eb3998a2824bfc30d0715(filePath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
                Else
                    ' Here the fallback drive comes from the root of the system directory. The
                    ' first two characters, such as "C:", are the same drive prefix the first
                    ' function takes from the Windows folder.
                    folderPath = Strings.Left(System.IO.Path.GetPathRoot(System.Environment.SystemDirectory), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
                End If
                If (fso.FolderExists(folderPath)) = False Then
                    fso.CreateFolder(folderPath)
                End If
                Dim KeyMstFile1 As String
                KeyMstFile1 = folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27829)
                ' After this line folderPath holds a file path rather than a folder. The file
                ' named here is tried first, and KeyMstFile1 is used only when it is missing.
                folderPath = folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27780)

                ' This call and the one after the file is opened pass the primary candidate path
                ' to cbc0195c747bb2d6c47d38677c04b4a61, even when KeyMstFile1 is the file actually
                ' used.
                cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31796), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100629) + folderPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(33864))
                If fso.FileExists(folderPath) Then
                    nx = New System.IO.StreamReader(folderPath)
                ElseIf fso.FileExists(KeyMstFile1) Then
                    nx = New System.IO.StreamReader(KeyMstFile1)
                Else
                    ' Exit Try skips straight to Return c, so the call at the end of the Try is
                    ' not made. The ByRef lines and the module flags are left as they were.
                    c = False
                    Exit Try
                End If
                cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31811), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100629) + folderPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(33864))
                Dim stmp As String

                stmp = nx.ReadLine()
                ' codeLine is set before any validation, so the caller receives the raw first line
                ' even when the check fails or the first line is empty.
                codeLine = stmp
                Dim s2 As String, s1 As String, s3 As String
                Dim p1 As String, p2 As String, P3 As String

                If Len(stmp) > 0 Then
                    Dim strArr As Object
                    strArr = Strings.Split((stmp), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                    ' Only one band exists here, [811700, 830000), and it uses a different
                    ' transform helper from the first function. Outside it c is set False, but the
                    ' p values stay unassigned and the comparison below still runs and sets c.
                    If Val(strArr(0)) >= 811700 And Val(strArr(0)) < 830000 Then
                        p1 = cc74cd55812c6a9319587604155f3d049(strArr(0), 6, 7382)
                        p2 = cc74cd55812c6a9319587604155f3d049(strArr(1), 9, 198)
                        P3 = cc74cd55812c6a9319587604155f3d049(strArr(2), 8, 47)
                    Else
                        c = False
                    End If
                    stmp = nx.ReadLine()
                    ' keyLine is assigned only when the first line is non-empty. For an empty
                    ' first line the caller's keyLine keeps whatever value it had on entry.
                    keyLine = stmp
                    strArr = Strings.Split(stmp, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                    s1 = strArr(0)
                    s2 = strArr(1)
                    s3 = strArr(2)
                    Dim key1 As String
                    key1 = cbd1b16f4e1edfd4222a9d9713a695639(s1, p1)
                    Dim key2 As String
                    key2 = cbd1b16f4e1edfd4222a9d9713a695639(s2, p2)
                    Dim key3 As String
                    key3 = cbd1b16f4e1edfd4222a9d9713a695639(s3, P3)

                    stmp = nx.ReadLine()
                    strArr = Strings.Split(stmp, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                    If Strings.UCase((Strings.Trim(key1))) = Strings.UCase((Strings.Trim(strArr(0)))) And Strings.UCase((Strings.Trim(key2))) = Strings.UCase((Strings.Trim(strArr(1)))) And Strings.UCase((Strings.Trim(key3))) = Strings.UCase((Strings.Trim(strArr(2)))) Then
                        c = True
                        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
                        c97a4124eb17688ee39bbe1985f655569 = True
                    Else
                        c = False
                        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
                        c97a4124eb17688ee39bbe1985f655569 = False
                    End If
                End If
                ' This runs whether or not the check passed, and it sends the final result as
                ' text, "True" or "False".
                cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(69861), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100712) + CStr(c), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(33864))
            Catch ex As Exception
                ' Any exception, such as a second or third line with fewer than three fields,
                ' makes the function return False. Flags already set before the error keep their
                ' values.
                c = False
                cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(ex, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100769), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100820))
            End Try
            Return c
        End Function

        ''' <summary>
        ''' Performs the same check as the function above, with the same band and helper numbers,
        ''' but reads only one fixed file name and returns no lines to the caller.
        ''' </summary>
        Private Function c10e8cb8cb6c727cf46aed4e73a3d2100(ByVal filePath As String) As Boolean
            Dim c As Boolean
            Try
                Dim fso As Scripting.FileSystemObject
                fso = New Scripting.FileSystemObject
                Dim nx As System.IO.StreamReader
                Dim folderPath As String

                If fso.FileExists(Replace((filePath), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
                    folderPath = c0410d0f42a4eb3998a2824bfc30d0715(filePath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
                Else
                    folderPath = Strings.Left(System.IO.Path.GetPathRoot(System.Environment.SystemDirectory), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
                End If
                If (fso.FolderExists(folderPath)) = False Then
                    Dim xFold As Scripting.Folder
                    xFold = fso.CreateFolder(folderPath)
                End If

                ' Only this single file is considered. If it is missing, c stays False and both
                ' module flags are left untouched.
                folderPath = folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(28306)
                If fso.FileExists(folderPath) Then
                    nx = New System.IO.StreamReader(folderPath)
                Else
                    c = False
                    Exit Try
                End If
                Dim stmp As String

                stmp = nx.ReadLine()

                Dim s2 As String, s1 As String, s3 As String
                Dim p1 As String, p2 As String, P3 As String

                ' An empty first line leaves c at its default False without changing the module
                ' flags.
                If Len(stmp) > 0 Then
                    Dim strArr As Object
                    strArr = Strings.Split((stmp), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                    ' The band and per-field numbers match those in the function above, so a file
                    ' that passes there also passes here when its content is the same.
                    If Val(strArr(0)) >= 811700 And Val(strArr(0)) < 830000 Then
                        p1 = cc74cd55812c6a9319587604155f3d049(strArr(0), 6, 7382)
                        p2 = cc74cd55812c6a9319587604155f3d049(strArr(1), 9, 198)
                        P3 = cc74cd55812c6a9319587604155f3d049(strArr(2), 8, 47)
                    Else
                        c = False
                    End If

                    stmp = nx.ReadLine()
                    strArr = Strings.Split(stmp, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                    s1 = strArr(0)
                    s2 = strArr(1)
                    s3 = strArr(2)
                    Dim key1 As String
                    key1 = cbd1b16f4e1edfd4222a9d9713a695639(s1, p1)
                    Dim key2 As String
                    key2 = cbd1b16f4e1edfd4222a9d9713a695639(s2, p2)
                    Dim key3 As String
                    key3 = cbd1b16f4e1edfd4222a9d9713a695639(s3, P3)

                    stmp = nx.ReadLine()

                    strArr = Strings.Split(stmp, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
                    ' As in the other functions, a match requires all three trimmed,
                    ' case-insensitive comparisons to succeed. The result goes both to c and to
                    ' the two module flags.
                    If Strings.UCase((Strings.Trim(key1))) = Strings.UCase((Strings.Trim(strArr(0)))) And Strings.UCase((Strings.Trim(key2))) = Strings.UCase((Strings.Trim(strArr(1)))) And Strings.UCase((Strings.Trim(key3))) = Strings.UCase((Strings.Trim(strArr(2)))) Then
                        c = True
                        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
                        c97a4124eb17688ee39bbe1985f655569 = True
                    Else
                        c = False
                        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
                        c97a4124eb17688ee39bbe1985f655569 = False
                    End If
                End If

            Catch ex As Exception
                c = False
                ' The exception goes to the same shared helper as the function above, with its own
                ' pair of strings so the two call sites can be told apart.
                cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(ex, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100887), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(100938))
            End Try
            Return c
        End Function
    End Module
End Namespace
