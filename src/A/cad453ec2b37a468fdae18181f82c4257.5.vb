Imports Scripting

Namespace A
Partial Module cad453ec2b37a468fdae18181f82c4257
    Public c2e12d7848666435f83860edccdf46a5e As Boolean

    Private Function c6ac97a93168a0eeda33032b2cb6306d0(ByVal DatabaseName As String) As Boolean
        On Error GoTo Error_Handler

        Dim FileIO As New Scripting.FileSystemObject
        Dim TextFileIO As System.IO.StreamReader

        Dim i As Integer
        Dim L, M, N, O, P, Q, R, S As String

        Dim c As String     'tempstring 
        Dim W As Object     'tempstring split

        ' The candidate set depends on whether a file beside the database exists: the name with
        ' every ".mdb" removed (case-sensitive, from position 1) plus a string fetched by number,
        ' e.g. "D:\data\app.mdb" becomes "D:\data\app" before that string is appended.
        If FileIO.FileExists(Replace(DatabaseName, ".mdb", "", 1) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
            L = c0410d0f42a4eb3998a2824bfc30d0715(DatabaseName) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(98766)
            M = c0410d0f42a4eb3998a2824bfc30d0715(DatabaseName) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(98861)
            R = c0410d0f42a4eb3998a2824bfc30d0715(DatabaseName) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(98968)
            S = c0410d0f42a4eb3998a2824bfc30d0715(DatabaseName) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99134)
            ' Left(…, 2) keeps the drive part of the Windows folder path, e.g. "C:" from
            ' "C:\Windows", so these candidates sit under the system drive root.
            N = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99288)
            O = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99381)
            P = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99486)
            Q = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99650)
        Else
            ' Only L and M get a base here; N through R stay Nothing, and because & treats Nothing
            ' as an empty string they become just the string appended below.
            L = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99288)
            M = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99381)
        End If

        ' Every candidate receives the same trailing string. That string is the only difference
        ' from the path building in c1fe197c49adfe4489ed0009f76675176.
        L &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)
        M &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)
        N &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)
        O &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)
        P &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)
        Q &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)
        R &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)
        ' S is built from the already-extended R, not from its own earlier value, so it ends with
        ' the appended string twice.
        S = R & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27028)

        ' Candidates are tried in a fixed order: L, M, N, O, P, Q, R, S. The first that exists
        ' wins, and later ones are never opened.
        If FileIO.FileExists(L) Then
            TextFileIO = New System.IO.StreamReader(L)
            Dim TextFileIO2 As New System.IO.StreamReader(L)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)

            ' Only the second reader is closed here; TextFileIO stays open for the reads that
            ' follow the chain.
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(M) Then
            TextFileIO = New System.IO.StreamReader(M)
            Dim TextFileIO2 As New System.IO.StreamReader(M)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(N) Then
            TextFileIO = New System.IO.StreamReader(N)
            Dim TextFileIO2 As New System.IO.StreamReader(N)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(O) Then
            TextFileIO = New System.IO.StreamReader(O)
            Dim TextFileIO2 As New System.IO.StreamReader(O)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(P) Then
            TextFileIO = New System.IO.StreamReader(P)
            Dim TextFileIO2 As New System.IO.StreamReader(P)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(Q) Then
            TextFileIO = New System.IO.StreamReader(Q)
            Dim TextFileIO2 As New System.IO.StreamReader(Q)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(R) Then
            TextFileIO = New System.IO.StreamReader(R)
            Dim TextFileIO2 As New System.IO.StreamReader(R)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(S) Then
            TextFileIO = New System.IO.StreamReader(S)
            Dim TextFileIO2 As New System.IO.StreamReader(S)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()
        Else

            ' No candidate exists, so the function returns before either shared flag is reset.
            Return False

        End If

        c = TextFileIO.ReadLine

        ' Both shared flags are cleared before parsing, so an empty or malformed file cannot leave
        ' an earlier True in place.
        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
        c2e12d7848666435f83860edccdf46a5e = False

        ' An empty first line skips the whole comparison. The return value is then never assigned,
        ' so the function ends with the Boolean default, False.
        If Len(c) > 0 Then

            Dim tempstring, tempstring2, tempstring3 As String
            ' A limit of -1 keeps every field. Fewer than three fields makes W(2) raise, which
            ' routes control to the handler.
            W = Split(c, ",", -1, CompareMethod.Text)

            tempstring = ca67201fbe93a7cb191221abf8a835cf9(W(0), 4, 6589)

            tempstring2 = ca67201fbe93a7cb191221abf8a835cf9(W(1), 6, 555)

            tempstring3 = ca67201fbe93a7cb191221abf8a835cf9(W(2), i, 5)

            c = TextFileIO.ReadLine
            W = Split(c, ",", -1, CompareMethod.Text)

            Dim Siah, Shamsey, Golab As String

            Siah = W(0)
            Shamsey = W(1)
            Golab = W(2)

            Dim User, Company, Expiration As String

            User = cde6e6e1ed095ca82ef05fbbf0e81cb2d(Siah, tempstring)
            Company = cde6e6e1ed095ca82ef05fbbf0e81cb2d(Shamsey, tempstring2)
            Expiration = cde6e6e1ed095ca82ef05fbbf0e81cb2d(Golab, tempstring3)

            c = TextFileIO.ReadLine
            W = Split(c, ",", -1, CompareMethod.Text)

            ' Both sides are trimmed and upper-cased, so " Acme " and "ACME" match. And evaluates
            ' all three comparisons, and every one must hold for a True result.
            If UCase(Trim(User)) = UCase(Trim(W(0))) And UCase(Trim(Company)) = UCase(Trim(W(1))) And UCase(Trim(Expiration)) = UCase(Trim(W(2))) Then
                ' The return value and the shared flag are set together, so callers can read the
                ' outcome either way.
                c6ac97a93168a0eeda33032b2cb6306d0 = True
                c2e12d7848666435f83860edccdf46a5e = True
            Else
                c6ac97a93168a0eeda33032b2cb6306d0 = False
                c2e12d7848666435f83860edccdf46a5e = False
            End If

        End If

        TextFileIO.Close()

        FileIO = Nothing

        Exit Function

' An error raised after On Error lands here and returns False. The shared flags keep whatever
' value they had when the error occurred.
Error_Handler:

        Return False

    End Function

    ''' <summary>
    ''' Performs the same search, read and three-way comparison as
    ''' c6ac97a93168a0eeda33032b2cb6306d0, but appends a different numbered string to every
    ''' candidate path. It therefore checks a separate file with the same four-line layout, while
    ''' writing the same shared flag and numeric field.
    ''' </summary>
    Private Function c1fe197c49adfe4489ed0009f76675176(ByVal DatabaseName As String) As Boolean
        On Error GoTo Error_Handler

        Dim FileIO As New Scripting.FileSystemObject
        Dim TextFileIO As System.IO.StreamReader

        Dim i As Integer
        Dim L, M, N, O, P, Q, R, S As String

        Dim c As String     'tempstring 
        Dim W As Object     'tempstring split

        ' Uses the same base-path choice as the first check: the database name stripped of ".mdb",
        ' plus a fetched string, decides between candidates beside the database and candidates at
        ' the drive root.
        If FileIO.FileExists(Replace(DatabaseName, ".mdb", "", 1) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) Then
            L = c0410d0f42a4eb3998a2824bfc30d0715(DatabaseName) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(98766)
            M = c0410d0f42a4eb3998a2824bfc30d0715(DatabaseName) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(98861)
            R = c0410d0f42a4eb3998a2824bfc30d0715(DatabaseName) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(98968)
            S = c0410d0f42a4eb3998a2824bfc30d0715(DatabaseName) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99134)
            N = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99288)
            O = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99381)
            P = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99486)
            Q = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99650)
        Else
            L = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99288)
            M = Left(FileIO.GetSpecialFolder(SpecialFolderConst.WindowsFolder), 2) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(99381)
        End If

        ' This appended string is the only input that differs from the first check's path
        ' building.
        L &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)
        M &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)
        N &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)
        O &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)
        P &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)
        Q &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)
        R &= c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)
        S = R & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27446)

        ' Uses the same priority order as the first check; the first existing path wins.
        If FileIO.FileExists(L) Then
            TextFileIO = New System.IO.StreamReader(L)
            Dim TextFileIO2 As New System.IO.StreamReader(L)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            ' This overwrites the same shared field the first check sets, so whichever check runs
            ' last decides its value.
            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)

            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(M) Then
            TextFileIO = New System.IO.StreamReader(M)
            Dim TextFileIO2 As New System.IO.StreamReader(M)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(N) Then
            TextFileIO = New System.IO.StreamReader(N)
            Dim TextFileIO2 As New System.IO.StreamReader(N)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(O) Then
            TextFileIO = New System.IO.StreamReader(O)
            Dim TextFileIO2 As New System.IO.StreamReader(O)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(P) Then
            TextFileIO = New System.IO.StreamReader(P)
            Dim TextFileIO2 As New System.IO.StreamReader(P)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(Q) Then
            TextFileIO = New System.IO.StreamReader(Q)
            Dim TextFileIO2 As New System.IO.StreamReader(Q)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(R) Then
            TextFileIO = New System.IO.StreamReader(R)
            Dim TextFileIO2 As New System.IO.StreamReader(R)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()

        ElseIf FileIO.FileExists(S) Then
            TextFileIO = New System.IO.StreamReader(S)
            Dim TextFileIO2 As New System.IO.StreamReader(S)
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()
            TextFileIO2.ReadLine()

            cf5f7fca8419fbf620b464aac2bba271d = Val(TextFileIO2.ReadLine)
            TextFileIO2.Close()
            TextFileIO2.Dispose()
        Else

            ' Returns before either shared flag is touched, so any result from an earlier check
            ' stays in place.
            Return False

        End If

        c = TextFileIO.ReadLine

        ' Clears both shared flags, including any True left by the first check, so running this
        ' afterwards replaces that result.
        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
        c2e12d7848666435f83860edccdf46a5e = False

        ' On an empty first line the return value is never assigned, and the function yields
        ' False.
        If Len(c) > 0 Then

            Dim tempstring, tempstring2, tempstring3 As String
            W = Split(c, ",", -1, CompareMethod.Text)

            ' Uses the same fixed argument pairs as the first check, so identical line-1 content
            ' yields identical helper values.
            tempstring = ca67201fbe93a7cb191221abf8a835cf9(W(0), 4, 6589)

            tempstring2 = ca67201fbe93a7cb191221abf8a835cf9(W(1), 6, 555)

            tempstring3 = ca67201fbe93a7cb191221abf8a835cf9(W(2), i, 5)

            c = TextFileIO.ReadLine
            W = Split(c, ",", -1, CompareMethod.Text)

            Dim Siah, Shamsey, Golab As String

            Siah = W(0)
            Shamsey = W(1)
            Golab = W(2)

            Dim User, Company, Expiration As String

            ' Decoding is done column by column, pairing each line-2 field with its line-1 helper.
            User = cde6e6e1ed095ca82ef05fbbf0e81cb2d(Siah, tempstring)
            Company = cde6e6e1ed095ca82ef05fbbf0e81cb2d(Shamsey, tempstring2)
            Expiration = cde6e6e1ed095ca82ef05fbbf0e81cb2d(Golab, tempstring3)

            c = TextFileIO.ReadLine
            W = Split(c, ",", -1, CompareMethod.Text)

            ' Uses the same trimmed, case-insensitive comparison, and all three columns must
            ' match.
            If UCase(Trim(User)) = UCase(Trim(W(0))) And UCase(Trim(Company)) = UCase(Trim(W(1))) And UCase(Trim(Expiration)) = UCase(Trim(W(2))) Then
                c1fe197c49adfe4489ed0009f76675176 = True
                c2e12d7848666435f83860edccdf46a5e = True
            Else
                c1fe197c49adfe4489ed0009f76675176 = False
                c2e12d7848666435f83860edccdf46a5e = False
            End If

        End If

        ' Reached only on the normal path after a candidate was opened.
        TextFileIO.Close()

        FileIO = Nothing

        Exit Function

' Errors raised after On Error land here and return False.
Error_Handler:

        Return False

    End Function

End Module
End Namespace
