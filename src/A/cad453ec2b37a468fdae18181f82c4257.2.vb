' Reads a numbered text file and checks whether its third line matches values derived from its
' first two lines. c7a208605fe376e08f49e07d426c72cf9 gets a hash type from a BasicAuth object,
' using ExtExpress or Express depending on which file sits beside the executable. Each of the
' three Boolean checkers finds a file, stores the numeric value of its fourth line in
' cf5f7fca8419fbf620b464aac2bba271d, derives three keys from line one, combines them with line two
' and compares the results with line three. A full match returns True and sets
' cefb8e7bb8e7e06734e5c04a1b93bfbe8 to True; no checker here resets that flag to False.
Imports A.ExpressOffice
Imports A.DTO.ALL
Imports A.BLL
Imports A.DAL
Imports DevExpress.Spreadsheet
Imports A.BLL.DatabaseService
Imports unvell.ReoGrid
Imports System.IO

Namespace A
Partial Module cad453ec2b37a468fdae18181f82c4257

    ''' <summary>
    ''' Holds the string form of Val applied to the checked file's fourth line; for example "12abc"
    ''' gives 12 and is stored as "12". It is set before the third key is derived and is used as
    ''' that derivation's second argument.
    ''' </summary>
    Public cf5f7fca8419fbf620b464aac2bba271d As String

    ''' <summary>
    ''' Returns the hash type reported by whichever BasicAuth library's file is present. If no
    ''' attempt produces a value, an empty string is returned.
    ''' </summary>
    Private Function c7a208605fe376e08f49e07d426c72cf9() As String
        Dim hashType As String

        ' ExtExpress is tried first, so if both files exist, Express is never used.
        If File.Exists(Windows.Forms.Application.StartupPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97164)) Then

            Try
                Dim SQLString(0) As String
                SQLString(0) = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97191)

                ' BasicAuth is built from a one-element array holding the same lookup string in
                ' every branch. Any exception is swallowed, so a failure only shows up as a blank
                ' result.
                hashType = New ExtExpress.BasicAuth(SQLString).getHashType
            Catch ex As Exception

            End Try

        ElseIf File.Exists(Windows.Forms.Application.StartupPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97252)) Then
            Try
                Dim SQLString(0) As String
                SQLString(0) = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97191)

                hashType = New Express.BasicAuth(SQLString).getHashType
            Catch ex As Exception

            End Try
        Else
            hashType = ""
        End If

        ' A blank first result causes one more attempt in the same branch order, and whatever that
        ' attempt produces is returned.
        If hashType.Trim.Length = 0 Then

            If File.Exists(Windows.Forms.Application.StartupPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97164)) Then
                Try
                    Dim SQLString(0) As String
                    SQLString(0) = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97191)

                    hashType = New ExtExpress.BasicAuth(SQLString).getHashType
                Catch ex As Exception

                End Try

            ElseIf File.Exists(Windows.Forms.Application.StartupPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97252)) Then
                Try
                    Dim SQLString(0) As String
                    SQLString(0) = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97191)

                    hashType = New Express.BasicAuth(SQLString).getHashType
                Catch ex As Exception

                End Try

            End If
        End If

        c7a208605fe376e08f49e07d426c72cf9 = hashType
    End Function

    ''' <summary>
    ''' On a match, returns True and sets cefb8e7bb8e7e06734e5c04a1b93bfbe8. A missing file, a short
    ''' line, a mismatch or an empty first line gives False.
    ''' </summary>
    Private Function c473e7a6415626b26154a92ddeb0b364c(ByVal appPath As String) As Boolean
        ' Any runtime error, such as a line with fewer than three separated parts, jumps to the
        ' handler and returns False.
        On Error GoTo ErrorHandler
        Dim firstKey As String
        Dim secondKey As String
        Dim thirdKey As String

        Dim fso As New Scripting.FileSystemObject
        Dim reader As System.IO.StreamReader

        Dim headerReader As System.IO.StreamReader

        Dim filePath As String

        Dim parts() As String
        Dim firstValue As String
        Dim secondValue As String
        Dim thirdValue As String

        ' The folder is chosen from the location of appPath when a marker file exists there.
        ' Otherwise a fixed folder on the system drive is used.
        If fso.FileExists(Replace(appPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
            filePath = c0410d0f42a4eb3998a2824bfc30d0715(appPath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
        Else
            ' Left(..., 2) keeps only the drive, for example "C:" from "C:\Windows".
            filePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
        End If

        ' The folder is created if it is missing, even when the file turns out not to exist
        ' afterwards.
        If fso.FolderExists(filePath) = False Then fso.CreateFolder(filePath)

        filePath = filePath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27311)

        ' If the file is not in the chosen folder, a second fixed location on the system drive is
        ' tried. If neither exists, the function returns False.
        If fso.FileExists(filePath) = False Then filePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97285)

        If fso.FileExists(filePath) Then
            reader = New System.IO.StreamReader(filePath)

            ' A separate reader skips three lines to take the fourth. The field must be set before
            ' the third key is derived, while the main reader still starts at line one.
            headerReader = New System.IO.StreamReader(filePath)
            Call headerReader.ReadLine()
            Call headerReader.ReadLine()
            Call headerReader.ReadLine()
            cf5f7fca8419fbf620b464aac2bba271d = Val(headerReader.ReadLine)
            headerReader.Close()
            headerReader.Dispose()
            headerReader = Nothing
        Else
            Return False
        End If

        filePath = reader.ReadLine()
        ' An empty first line skips the whole comparison, leaving the result False and the flag
        ' unchanged.
        If Len(filePath) > 0 Then
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' Each of line one's three parts is turned into a key with its own constant pair. The
            ' third key uses the value read from line four instead of a fixed number.
            firstKey = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 5, 6345)
            secondKey = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 8, 150)
            thirdKey = ca67201fbe93a7cb191221abf8a835cf9(parts(2), cf5f7fca8419fbf620b464aac2bba271d, 23)

            filePath = reader.ReadLine()
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            firstValue = parts(0)
            secondValue = parts(1)
            thirdValue = parts(2)

            ' Each value from line two is combined with the matching key, and the result is
            ' compared below.
            Dim firstCode As String = ce851dc0f051628f7c6420dc8d0fb5d69(firstValue, firstKey)
            secondKey = ce851dc0f051628f7c6420dc8d0fb5d69(secondValue, secondKey)
            thirdKey = ce851dc0f051628f7c6420dc8d0fb5d69(thirdValue, thirdKey)

            filePath = reader.ReadLine()
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            ' The comparison ignores case and surrounding spaces, and all three parts must match.
            ' For example, " ab1 " equals "AB1".
            If UCase(Trim(firstCode)) = UCase(Trim(parts(0))) And UCase(Trim(secondKey)) = UCase(Trim(parts(1))) And UCase(Trim(thirdKey)) = UCase(Trim(parts(2))) Then
                c473e7a6415626b26154a92ddeb0b364c = True
                ' This sets the shared flag on success only. A later failed check leaves it True.
                cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
            Else
                c473e7a6415626b26154a92ddeb0b364c = False
            End If
        End If

        reader.Close()
        fso = Nothing

        Exit Function
' Errors raised after the reader is opened also end up here.
ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' Works the same way as c473e7a6415626b26154a92ddeb0b364c, but with a different file name, a
    ''' different fallback path and different key constants (6399, 950, 28).
    ''' </summary>
    Private Function c318a9af850c711a864df3d45ec4a5ab4(ByVal appPath As String) As Boolean
        On Error GoTo ErrorHandler
        Dim firstKey As String
        Dim secondKey As String
        Dim thirdKey As String

        Dim fso As New Scripting.FileSystemObject
        Dim reader As System.IO.StreamReader

        Dim headerReader As System.IO.StreamReader

        Dim filePath As String

        Dim parts() As String
        Dim firstValue As String
        Dim secondValue As String
        Dim thirdValue As String

        If fso.FileExists(Replace(appPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
            filePath = c0410d0f42a4eb3998a2824bfc30d0715(appPath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
        Else
            filePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
        End If

        If fso.FolderExists(filePath) = False Then fso.CreateFolder(filePath)

        ' Only the file name appended to the folder differs from the first checker.
        filePath = filePath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27266)

        If fso.FileExists(filePath) = False Then filePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97423)

        If fso.FileExists(filePath) Then
            reader = New System.IO.StreamReader(filePath)

            headerReader = New System.IO.StreamReader(filePath)
            Call headerReader.ReadLine()
            Call headerReader.ReadLine()
            Call headerReader.ReadLine()
            cf5f7fca8419fbf620b464aac2bba271d = Val(headerReader.ReadLine)
            headerReader.Close()
            headerReader.Dispose()
            headerReader = Nothing
        Else
            Return False
        End If

        filePath = reader.ReadLine()
        If Len(filePath) > 0 Then
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' These constants differ from the first checker's, so a file valid for one checker
            ' will not match the other.
            firstKey = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 5, 6399)
            secondKey = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 8, 950)
            thirdKey = ca67201fbe93a7cb191221abf8a835cf9(parts(2), cf5f7fca8419fbf620b464aac2bba271d, 28)

            filePath = reader.ReadLine()
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            firstValue = parts(0)
            secondValue = parts(1)
            thirdValue = parts(2)

            Dim firstCode As String = ce851dc0f051628f7c6420dc8d0fb5d69(firstValue, firstKey)
            secondKey = ce851dc0f051628f7c6420dc8d0fb5d69(secondValue, secondKey)
            thirdKey = ce851dc0f051628f7c6420dc8d0fb5d69(thirdValue, thirdKey)

            filePath = reader.ReadLine()
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            If UCase(Trim(firstCode)) = UCase(Trim(parts(0))) And UCase(Trim(secondKey)) = UCase(Trim(parts(1))) And UCase(Trim(thirdKey)) = UCase(Trim(parts(2))) Then
                c318a9af850c711a864df3d45ec4a5ab4 = True
                cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
            Else
                c318a9af850c711a864df3d45ec4a5ab4 = False
            End If
        End If

        reader.Close()
        fso = Nothing

        Exit Function
ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' Follows the same steps as the other checkers, with three differences: it gets the drive from
    ''' the system directory's root, it derives keys only for a range of first values, and it uses a
    ''' different pair of key and combine functions.
    ''' </summary>
    Private Function ce1b165a7defa86cf99289be9e5d74331(ByVal appPath As String) As Boolean
        On Error GoTo ErrorHandler
        Dim firstKey As String
        Dim secondKey As String
        Dim thirdKey As String

        Dim fso As New Scripting.FileSystemObject
        Dim reader As System.IO.StreamReader

        Dim headerReader As System.IO.StreamReader

        Dim filePath As String

        Dim parts() As String
        Dim firstValue As String
        Dim secondValue As String
        Dim thirdValue As String

        If fso.FileExists(Replace(appPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
            filePath = c0410d0f42a4eb3998a2824bfc30d0715(appPath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
        Else
            ' GetPathRoot of the system directory, cut to two characters, gives the drive, for
            ' example "C:".
            filePath = Left(System.IO.Path.GetPathRoot(System.Environment.SystemDirectory), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
        End If

        ' cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412 receives the chosen
        ' folder path, joined with lookup strings, before the folder is created.
        cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97561) & filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(33273), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97592))
        cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(14318), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(14318), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97647) & filePath)

        If fso.FolderExists(filePath) = False Then fso.CreateFolder(filePath)

        ' This file name differs from the names used by the other two checkers.
        filePath = filePath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)

        If fso.FileExists(filePath) = False Then filePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97766)

        If fso.FileExists(filePath) Then
            reader = New System.IO.StreamReader(filePath)

            headerReader = New System.IO.StreamReader(filePath)
            Call headerReader.ReadLine()
            Call headerReader.ReadLine()
            Call headerReader.ReadLine()
            cf5f7fca8419fbf620b464aac2bba271d = Val(headerReader.ReadLine)
            headerReader.Close()
            headerReader.Dispose()
            headerReader = Nothing
        Else
            Return False
        End If

        filePath = reader.ReadLine()
        If Len(filePath) > 0 Then
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' Keys are derived only when the numeric value of the first part is at least 881900
            ' and below 883400. For example, "882000" qualifies but "883400" does not.
            If Val(parts(0)) >= 881900.0# And Val(parts(0)) < 883400.0# Then
                firstKey = cc74cd55812c6a9319587604155f3d049(parts(0), 9, 5791)
                secondKey = cc74cd55812c6a9319587604155f3d049(parts(1), 7, 412)
                ' The third key again depends on the field read from line four, here with the
                ' constant 32.
                thirdKey = cc74cd55812c6a9319587604155f3d049(parts(2), cf5f7fca8419fbf620b464aac2bba271d, 32)
            End If

            filePath = reader.ReadLine()
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            firstValue = parts(0)
            secondValue = parts(1)
            thirdValue = parts(2)

            ' Outside that range the keys are never assigned, and the combine calls below still
            ' run with them.
            Dim firstCode As String = cbd1b16f4e1edfd4222a9d9713a695639(firstValue, firstKey)
            secondKey = cbd1b16f4e1edfd4222a9d9713a695639(secondValue, secondKey)
            thirdKey = cbd1b16f4e1edfd4222a9d9713a695639(thirdValue, thirdKey)

            filePath = reader.ReadLine()
            parts = Split(filePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            ' This comparison uses the same trimmed, case-insensitive, all-three-parts rule as the
            ' other checkers.
            If UCase(Trim(firstCode)) = UCase(Trim(parts(0))) And UCase(Trim(secondKey)) = UCase(Trim(parts(1))) And UCase(Trim(thirdKey)) = UCase(Trim(parts(2))) Then
                ce1b165a7defa86cf99289be9e5d74331 = True
                cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
            Else
                ce1b165a7defa86cf99289be9e5d74331 = False
            End If
        End If

        reader.Close()
        fso = Nothing

        Exit Function
ErrorHandler:
        Return False
    End Function

End Module
End Namespace
