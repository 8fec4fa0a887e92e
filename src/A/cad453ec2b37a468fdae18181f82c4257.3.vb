Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.Utils.HtmlHelpers
Imports DevExpress.Utils.MVVM.UI.Interactivity
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraRichEdit.Model
Imports Microsoft.VisualBasic.ApplicationServices
Imports MySql.Data.MySqlClient
Imports unvell.ReoGrid
Imports System.IO

Namespace A
Partial Module cad453ec2b37a468fdae18181f82c4257


    Private Function IsOfflineLicenseValidFirst(ByVal appPath As String) As Boolean

        On Error GoTo errHand


        Dim fso As New Scripting.FileSystemObject


        Dim reader As System.IO.StreamReader
        Dim decodedSecond As String
        Dim decodedThird As String
        Dim licensePath As String

        ' Picks the base folder. When a marker file exists beside appPath, after a fixed substring
        ' is removed from it, the folder is derived from appPath. Otherwise it is the drive of the
        ' system directory, where Left(…, 2) turns a root such as "C:\" into "C:".
        If fso.FileExists(Replace(appPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
            licensePath = c0410d0f42a4eb3998a2824bfc30d0715(appPath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
        Else
            licensePath = Left(System.IO.Path.GetPathRoot(System.Environment.SystemDirectory), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
        End If


        ' Both helper calls are made as statements, so nothing they might return is used. They run
        ' before the folder is checked or created.
        cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97561) & licensePath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(33273), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97904))

        cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(14286), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(14286), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97959) & licensePath)

        ' If creating the folder fails, for example for lack of rights, control goes to errHand
        ' and the function yields False.
        If Not fso.FolderExists(licensePath) Then
            fso.CreateFolder(licensePath)
        End If

        ' Appends this check's file name. If that file is absent, the whole path is replaced by a
        ' fixed one on the Windows drive, so the folder just created is not read.
        licensePath = licensePath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)
        If Not fso.FileExists(licensePath) Then
            licensePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97766)
        End If
        If fso.FileExists(licensePath) Then
            ' The file is opened twice. reader stays at the first line for the main parse, while
            ' temp1 skips three lines to take the fourth, so the third key can use it before
            ' reader gets there.
            reader = New System.IO.StreamReader(licensePath)
            Dim temp1 As System.IO.StreamReader
            temp1 = New System.IO.StreamReader(licensePath)
            temp1.ReadLine()
            temp1.ReadLine()
            temp1.ReadLine()
            ' Val reads only leading digits, so "12 abc" gives 12 and non-numeric text gives 0.
            ' The number goes into a module field that all three checks overwrite, and it becomes
            ' the second argument when the third key is derived.
            cf5f7fca8419fbf620b464aac2bba271d = Val(temp1.ReadLine)
            temp1.Close()
            temp1.Dispose()
        Else
            ' Without a license file, the function returns its default False before any parsing.
            Exit Function
        End If
        Dim lineText As String

        lineText = reader.ReadLine
        ' An empty first line skips validation, so the result stays False and only the reader is
        ' closed.
        If Len(lineText) > 0 Then
            ' Split with -1 keeps every piece, and CompareMethod.Text matches the separator
            ' without regard to case. The key steps read the first three pieces.
            Dim parts As Object = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            Dim keyFirst As String
            Dim keySecond As String
            Dim keyThird As String


            ' Only a leading number in [881900, 883400) selects this check's parameters. For
            ' "882000", Val gives 882000, which is inside the range, so each field becomes a key
            ' through its own fixed pair of numbers, and the third key uses the number from the
            ' fourth line.
            If Val(parts(0)) >= 881900.0# And Val(parts(0)) < 883400.0# Then
                keyFirst = cc74cd55812c6a9319587604155f3d049(parts(0), 9, 5791)
                keySecond = cc74cd55812c6a9319587604155f3d049(parts(1), 7, 412)
                keyThird = cc74cd55812c6a9319587604155f3d049(parts(2), cf5f7fca8419fbf620b464aac2bba271d, 32)
            End If

            ' The second line holds the three encoded values, in the same order as the keys.
            lineText = reader.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            Dim encodedFirst As String
            Dim encodedSecond As String
            Dim encodedThird As String


            encodedFirst = parts(0)
            encodedSecond = parts(1)
            encodedThird = parts(2)


            Dim decodedFirst As String
            ' Each value is decoded with the key at the same position.
            decodedFirst = cbd1b16f4e1edfd4222a9d9713a695639(encodedFirst, keyFirst)
            decodedSecond = cbd1b16f4e1edfd4222a9d9713a695639(encodedSecond, keySecond)
            decodedThird = cbd1b16f4e1edfd4222a9d9713a695639(encodedThird, keyThird)

            ' The third line holds the expected plain values.
            lineText = reader.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' And evaluates all three comparisons, each trimmed and upper-cased, so "abc " matches
            ' "ABC". A second or third line with fewer than three fields raises an index error,
            ' which ends in errHand with False.
            If UCase(Trim(decodedFirst)) = UCase(Trim(parts(0))) And UCase(Trim(decodedSecond)) = UCase(Trim(parts(1))) And UCase(Trim(decodedThird)) = UCase(Trim(parts(2))) Then
                IsOfflineLicenseValidFirst = True
                ' Success also sets a module-wide flag. No path in these checks sets it back to
                ' False.
                cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
            Else
                IsOfflineLicenseValidFirst = False
            End If

        End If
        ' The reader is closed only on the normal path, after the result has been set or left at
        ' False.
        reader.Close()
        fso = Nothing

        Exit Function
' The handler exits without touching the result, so every runtime error reads as an invalid
' license.
errHand:
        Exit Function

    End Function


    'Function will check for the file which will return the license key specific to component and specific to machine.
    'If file is not found then it will return with negative result.

    Private Function IsOfflineLicenseValidSecond(ByVal appPath As String) As Boolean

        ' Errors are routed as in the first check: any failure ends at errHand and returns False.
        On Error GoTo errHand


        Dim fso As New Scripting.FileSystemObject

        Dim reader As System.IO.StreamReader
        Dim decodedSecond As String
        Dim decodedThird As String
        Dim licensePath As String

        ' The folder is chosen as in the first check, but no helper calls precede creating it.
        If fso.FileExists(Replace(appPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
            licensePath = c0410d0f42a4eb3998a2824bfc30d0715(appPath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
        Else
            licensePath = Left(System.IO.Path.GetPathRoot(System.Environment.SystemDirectory), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
        End If

        If Not fso.FolderExists(licensePath) Then
            fso.CreateFolder(licensePath)
        End If

        ' Uses its own file name under that folder, with the same fixed fallback path on the
        ' Windows drive as the first check.
        licensePath = licensePath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27086)
        If Not fso.FileExists(licensePath) Then
            licensePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(97766)
        End If
        If fso.FileExists(licensePath) Then
            ' Same two-reader pattern as the first check: the fourth line is stored in the shared
            ' module field before any key is derived.
            reader = New System.IO.StreamReader(licensePath)
            Dim temp1 As System.IO.StreamReader
            temp1 = New System.IO.StreamReader(licensePath)
            temp1.ReadLine()
            temp1.ReadLine()
            temp1.ReadLine()
            cf5f7fca8419fbf620b464aac2bba271d = Val(temp1.ReadLine)
            temp1.Close()
            temp1.Dispose()
        Else
            Exit Function
        End If
        Dim lineText As String

        lineText = reader.ReadLine
        If Len(lineText) > 0 Then
            Dim parts As Object = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            Dim keyFirst As String
            Dim keySecond As String
            Dim keyThird As String


            ' This check owns [880800, 881900), the range just below the first check's. So 881899
            ' is handled here and 881900 by the first check, each with its own key routine and
            ' numbers.
            If Val(parts(0)) >= 880800.0# And Val(parts(0)) < 881900.0# Then
                keyFirst = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 3, 8561)
                keySecond = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 9, 592)
                keyThird = ca67201fbe93a7cb191221abf8a835cf9(parts(2), cf5f7fca8419fbf620b464aac2bba271d, 75)
            End If

            lineText = reader.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            Dim encodedFirst As String
            Dim encodedSecond As String
            Dim encodedThird As String


            encodedFirst = parts(0)
            encodedSecond = parts(1)
            encodedThird = parts(2)


            Dim decodedFirst As String
            ' Decoding uses a different routine from the first check, the same one the third check
            ' uses.
            decodedFirst = ce851dc0f051628f7c6420dc8d0fb5d69(encodedFirst, keyFirst)
            decodedSecond = ce851dc0f051628f7c6420dc8d0fb5d69(encodedSecond, keySecond)
            decodedThird = ce851dc0f051628f7c6420dc8d0fb5d69(encodedThird, keyThird)

            lineText = reader.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' All three trimmed, case-insensitive matches are needed for True and for setting the
            ' shared flag.
            If UCase(Trim(decodedFirst)) = UCase(Trim(parts(0))) And UCase(Trim(decodedSecond)) = UCase(Trim(parts(1))) And UCase(Trim(decodedThird)) = UCase(Trim(parts(2))) Then
                IsOfflineLicenseValidSecond = True
                cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
            Else
                IsOfflineLicenseValidSecond = False
            End If

        End If
        ' Reached only when no runtime error occurred.
        reader.Close()
        fso = Nothing

        Exit Function
errHand:
        Exit Function

    End Function


    ''' <summary>
    ''' Validates a license file like the other checks, but accepts three separate ranges for the
    ''' leading number, each with its own key numbers. It shares the key and decode routines of the
    ''' second check.
    ''' </summary>
    Private Function IsOfflineLicenseValidThird(ByVal appPath As String) As Boolean

        On Error GoTo errHand


        Dim fso As New Scripting.FileSystemObject


        Dim reader As System.IO.StreamReader
        Dim decodedSecond As String
        Dim decodedThird As String
        Dim licensePath As String

        ' The marker-file test matches the other checks. Only the fallback base differs.
        If fso.FileExists(Replace(appPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "") & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
            licensePath = c0410d0f42a4eb3998a2824bfc30d0715(appPath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
        Else
            ' Here the fallback base is the drive of the Windows folder rather than the system
            ' directory's root, again cut to its two-character prefix such as "C:".
            licensePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687)
        End If

        If Not fso.FolderExists(licensePath) Then
            fso.CreateFolder(licensePath)
        End If


        ' Both the file name and its fallback path differ from those of the other two checks.
        licensePath = licensePath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27131)
        If Not fso.FileExists(licensePath) Then
            licensePath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(98076)
        End If
        If fso.FileExists(licensePath) Then
            reader = New System.IO.StreamReader(licensePath)
            Dim temp1 As System.IO.StreamReader
            temp1 = New System.IO.StreamReader(licensePath)
            temp1.ReadLine()
            temp1.ReadLine()
            temp1.ReadLine()
            ' The shared module field now holds this file's fourth-line number, replacing whatever
            ' an earlier check stored.
            cf5f7fca8419fbf620b464aac2bba271d = Val(temp1.ReadLine)
            temp1.Close()
            temp1.Dispose()
        Else
            Exit Function
        End If
        Dim lineText As String

        lineText = reader.ReadLine
        If Len(lineText) > 0 Then
            Dim parts As Object = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            Dim keyFirst As String
            Dim keySecond As String
            Dim keyThird As String


            ' Accepted ranges are [879900, 880800), [884800, 887000) and [887800, 890000). For
            ' "885000" the second branch applies, so the first key uses 7 and 9716. A number
            ' between the ranges, such as 884000, selects no parameters here.
            If Val(parts(0)) >= 879900.0# And Val(parts(0)) < 880800.0# Then
                keyFirst = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 8, 4983)
                keySecond = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 6, 738)
                keyThird = ca67201fbe93a7cb191221abf8a835cf9(parts(2), cf5f7fca8419fbf620b464aac2bba271d, 84)

            ElseIf Val(parts(0)) >= 884800.0# And Val(parts(0)) < 887000.0# Then
                keyFirst = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 7, 9716)
                keySecond = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 6, 884)
                keyThird = ca67201fbe93a7cb191221abf8a835cf9(parts(2), cf5f7fca8419fbf620b464aac2bba271d, 73)

            ElseIf Val(parts(0)) >= 887800.0# And Val(parts(0)) < 890000.0# Then
                keyFirst = ca67201fbe93a7cb191221abf8a835cf9(parts(0), 5, 8365)
                keySecond = ca67201fbe93a7cb191221abf8a835cf9(parts(1), 9, 857)
                keyThird = ca67201fbe93a7cb191221abf8a835cf9(parts(2), cf5f7fca8419fbf620b464aac2bba271d, 65)

            End If

            lineText = reader.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            Dim encodedFirst As String
            Dim encodedSecond As String
            Dim encodedThird As String


            encodedFirst = parts(0)
            encodedSecond = parts(1)
            encodedThird = parts(2)


            Dim decodedFirst As String
            ' Decoding uses the same routine as the second check, with keys from whichever branch
            ' matched.
            decodedFirst = ce851dc0f051628f7c6420dc8d0fb5d69(encodedFirst, keyFirst)
            decodedSecond = ce851dc0f051628f7c6420dc8d0fb5d69(encodedSecond, keySecond)
            decodedThird = ce851dc0f051628f7c6420dc8d0fb5d69(encodedThird, keyThird)

            lineText = reader.ReadLine
            parts = Split(lineText, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' The same all-three comparison rule as the other checks decides True and the shared
            ' flag.
            If UCase(Trim(decodedFirst)) = UCase(Trim(parts(0))) And UCase(Trim(decodedSecond)) = UCase(Trim(parts(1))) And UCase(Trim(decodedThird)) = UCase(Trim(parts(2))) Then
                IsOfflineLicenseValidThird = True
                cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
            Else
                IsOfflineLicenseValidThird = False
            End If

        End If
        ' Cleanup runs only on the normal path. An error skips it and returns False through
        ' errHand.
        reader.Close()
        fso = Nothing

        Exit Function
errHand:
        Exit Function

    End Function


End Module
End Namespace
