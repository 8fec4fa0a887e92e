' Checks whether a key counts as blocked, and offers small lookup and file-reading helpers.
' CheckCdKey first tests c984a342ad74c161fcf89225bd7ffe3a3. When that returns False, it relies
' only on two marker files: one in the system folder and one in the application directory.
' Otherwise it asks a web service through IsCdKeyBlockedOnline. A successful online call deletes
' both markers, and CheckCdKey recreates them when the answer is blocked, so the markers carry the
' last blocked answer into later checks. ConvertCode, ReadFirstLine and ReadSettingLine do not
' depend on that flow.
Imports DevExpress.Spreadsheet
Imports DevExpress.Office.Utils
Imports System.IO
Imports DevExpress.XtraSpreadsheet
Imports BrasatiaPostActivity.RrWebTdsActivity
Imports WatiN.Core.Native.Windows
Imports DevExpress.Spreadsheet.Functions
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports unvell.ReoGrid
Imports System.Reflection

Namespace A
Partial Module ModuleGeneral

    ''' <summary>
    ''' Shared module state that starts False and is set True only after IsCdKeyBlockedOnline gets
    ''' an answer from the service. A failed call leaves it unchanged.
    ''' </summary>
    Public CdKeyChecked As Boolean


    ''' <summary>
    ''' Maps one code to another with a fixed table. Each case compares the whole string, and the
    ''' first match wins. Several inputs share an output; for example, the texts for 79456 and 79816
    ''' both give the text for 17711.
    ''' </summary>
    Function ConvertCode(code As String) As String
        ' If any lookup raises an error, control jumps to the label and the function returns
        ' whatever was assigned so far, which is Nothing.
        On Error GoTo ErrorHandler
        ' An input that matches no case falls through End Select and returns Nothing, not an empty
        ' string.
        Select Case code
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79456)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17711)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79461)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(56088)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79523)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(76972)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79575)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(77020)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79580)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(77058)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79620)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(77098)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79658)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(74355)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79698)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(49590)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79742)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(77380)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79770)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(77446)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79816)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17711)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79844)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(56088)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79880)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(76972)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79902)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(77020)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79942)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(77058)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(79998)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(77098)
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(80169)
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(74355)
            ' This case assigns the function name instead of using Return, so execution passes
            ' through the label below and still returns the assigned value.
            Case c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(80209)
                ConvertCode = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(49590)
        End Select
ErrorHandler:
    End Function


    ''' <summary>
    ''' Returns the first line of a fixed file name inside folderPath. It returns Nothing when the
    ''' file is absent or empty, and "" when an error occurs.
    ''' </summary>
    Function ReadFirstLine(folderPath As String) As String
        On Error GoTo ErrorHandler
        Dim fileSystem As New Scripting.FileSystemObject
        ' The path is built by plain concatenation with no separator added, so any needed
        ' separator must come from folderPath or the fixed suffix.
        Dim filePath As String = folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(76076)
        If fileSystem.FileExists(filePath) = True Then
            Dim reader As New StreamReader(filePath)
            ' ReadLine returns Nothing for an empty file, and that value is passed back unchanged.
            ReadFirstLine = reader.ReadLine()
            reader.Close()
            reader.Dispose()
        End If
        Exit Function
ErrorHandler:
        Return ""
    End Function
    ''' <summary>
    ''' Reads the first two lines of a fixed settings file and returns one of them, trimmed, chosen
    ''' by key. One key text selects the second line and another selects the first.
    ''' </summary>
    Function ReadSettingLine(key As String, folderPath As String) As String
        Dim result As String
        Dim secondLine As String
        Dim firstLine As String
        Dim fileSystem As New Scripting.FileSystemObject
        Try
            Dim filePath As String = folderPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101011)
            If fileSystem.FileExists(filePath) = True Then
                Dim reader As New StreamReader(filePath)
                ' Both lines are read before the key is checked, so a file with only one line
                ' leaves secondLine as Nothing.
                firstLine = reader.ReadLine()
                secondLine = reader.ReadLine()
                reader.Close()
                reader.Dispose()
            ElseIf fileSystem.FileExists(filePath) = False Then
            End If
            ' Strings.Trim turns Nothing into "", so a missing file or a missing line gives "" for
            ' a recognised key. An unrecognised key leaves result as Nothing.
            If key = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26632) Then
                result = Trim(secondLine)
            ElseIf key = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101054) Then
                result = Trim(firstLine)
            End If
        Catch e As Exception
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns True when the key is to be treated as blocked. The three-argument call at the start
    ''' receives fixed text joined with the key.
    ''' </summary>
    Public Function CheckCdKey(cdKey As String) As Boolean
        cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101063) & cdKey, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101072), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101115))
        ' When this test is False, no service call is made and only the markers decide the result.
        If c984a342ad74c161fcf89225bd7ffe3a3() = False Then
            ' Each marker is checked in its own Try, so an error on the system folder path still
            ' lets the application-folder marker be checked.
            Try
                If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.System) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101138)) Then
                    Return True
                End If
            Catch ex As Exception
            End Try
            Try
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101159)) Then
                    Return True
                End If
            Catch ex As Exception
            End Try
            ' Reached only when neither marker exists. The call is made and the key is reported as
            ' not blocked.
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101198), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101072), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101115))
            Return False
        Else
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101249), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101072), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101115))
            If IsCdKeyBlockedOnline(cdKey) = True Then
                cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101298), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101072), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101115))
                Try
                    ' File.Create with a buffer size of 9999 opens a new, empty file or truncates
                    ' an existing one. Each location is tried separately so one failure does not
                    ' stop the other.
                    Dim markerStream As System.IO.FileStream = System.IO.File.Create(Environment.GetFolderPath(Environment.SpecialFolder.System) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101138), 9999)
                Catch ex As Exception
                End Try
                Try
                    System.IO.File.Create(My.Application.Info.DirectoryPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101159), 9999)
                Catch ex As Exception
                End Try
                ' The result is True even if neither marker could be written.
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Asks the web service whether the key is blocked, with credentials placed in the service's
    ''' auth header. If the call throws, it falls back to the marker files.
    ''' </summary>
    Private Function IsCdKeyBlockedOnline(cdKey As String) As Boolean
        Dim service As New ExcelTestVB.com.lansavia.www.Service1
        Dim authHeader As New ExcelTestVB.com.lansavia.www.AuthHeader
        Try
            authHeader.UserName = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101351)
            authHeader.Password = c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101376)
            service.AuthHeaderValue = (authHeader)
            Dim str1 As String = ""
            Dim str2 As Integer = 0
            Dim str3 As String = ""
            Dim str4 As String = ""
            ' str1 through str4 are examined after this call, so they only carry values if
            ' c0d91eca9e917dd4105758e04751f901e fills them by reference from the startup path.
            Dim proxyResult As Object = c0d91eca9e917dd4105758e04751f901e(Application.StartupPath, str1, str2, str3, str4)
            ' A proxy is set only when str1 is non-empty and str2 is positive. The address is
            ' fixed text, then str1, then a separator text, then the number str2.
            If (str1.Length > 0 And str2 > 0) Then
                Dim myProxy As Net.WebProxy = New Net.WebProxy(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(4310) & str1 & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(4325) & str2)
                myProxy.Credentials = Net.CredentialCache.DefaultCredentials
                service.Proxy = myProxy
            End If
            ' The service reply is converted with CBool, so a reply that cannot be converted
            ' throws and goes to the fallback in the Catch block.
            Dim blocked As Boolean = CBool(service.CdkeyBlock(cdKey))
            ' Both markers are deleted after any successful reply, blocked or not. The caller
            ' recreates them only for a blocked answer.
            Try
                If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.System) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101138)) Then
                    System.IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.System) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101138))
                End If
            Catch ex As Exception
            End Try
            Try
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101159)) Then
                    System.IO.File.Delete(My.Application.Info.DirectoryPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101159))
                End If
            Catch ex As Exception
            End Try
            CdKeyChecked = True
            Return blocked
        Catch ex As Exception
            ' On failure the exception message is passed to the same three-argument call with
            ' different fixed texts. The result then comes from the markers, as in the offline
            ' path of CheckCdKey.
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(10745) & ex.Message, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29083), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101409))
            Try
                If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.System) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101138)) Then
                    Return True
                End If
            Catch ex1 As Exception
            End Try
            Try
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101159)) Then
                    Return True
                End If
            Catch ex1 As Exception
            End Try
            ' With no reachable service and no marker in either location, the key is treated as
            ' not blocked.
            Return False
        End Try
    End Function


End Module
End Namespace
