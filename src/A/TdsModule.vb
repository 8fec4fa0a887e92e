Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation

Namespace A
Partial Module TdsModule
    Public Flag1 As Boolean
    Public Text1 As String
    Public Number1 As Integer
    Public Number2 As Integer
    Public Number3 As Integer
    Public Flag2 As Boolean
    Public Flag3 As Boolean
    Public Text2 As String
    Public Flag4 As Boolean
    Public Flag5 As Boolean
    Public Flag6 As Boolean
    Public Flag7 As Boolean
    Public Flag8 As Boolean
    Public Flag9 As Boolean
    Public Flag10 As Boolean
    Public Flag11 As Boolean
    Public Flag12 As Boolean
    Public Flag13 As Boolean
    Public Flag14 As Boolean
    Public Flag15 As Boolean
    Public Flag16 As Boolean
    Public Flag17 As Boolean
    Public Flag18 As Boolean
    Public Flag19 As Boolean
    Public Flag20 As Boolean
    Public Flag21 As Boolean
    Public Flag22 As Boolean
    Public Flag23 As Boolean
    Public Text3 As String
    Public Text4 As String
    Public Text5 As String
    Public Number4 As Integer
    ''' <summary>
    ''' LogTdsReturn logs this field before it overwrites it, so the log entry shows the value from
    ''' the previous call (Nothing on the first call). The value sent to the service is always the
    ''' one assigned just before the TDSData is filled.
    ''' </summary>
    Public CdKey As String
    ''' <summary>
    ''' Sent as the year of each logged return, so callers must set it before calling LogTdsReturn.
    ''' </summary>
    Public FinancialYear As Integer
    Public Number5 As Integer
    Public Text6 As String
    Public Flag24 As Boolean
    Public Text7 As String
    Public Flag25 As Boolean = True
    Public Flag26 As Boolean = False
    Public Flag27 As Boolean = False
    Public Flag28 As Boolean = False
    ''' <summary>
    ''' Reports one TDS return to the web service and returns whether the service accepted it. If
    ''' the service answers with no error text, the Boolean result is saved to a status file under
    ''' the startup path. If the service reports an error or any step throws, the result comes from
    ''' ReadTdsReturnStatus instead, which is the last saved outcome. quarter must parse as an
    ''' integer, or Convert.ToInt32 throws and the cached status is returned.
    ''' </summary>
    Public Function LogTdsReturn(ByVal partyName As String, ByVal quarter As String, ByVal returnForm As String, ByVal rowCount As Double) As Boolean
        Dim IsDoneTDSReturn As Boolean = False
        Try
            ' Sets TLS 1.2 process-wide through ServicePointManager, so every later connection in
            ' the process is affected, not just this service call.
            Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim tanNumber As String
            ' The TAN is taken from the display text of cell (0, 1) of whichever sheet is active,
            ' so the right sheet must be active when this runs.
            tanNumber = AppCommon.ActiveSheet.Cells(0, 1).DisplayText.ToString()

            Dim errorMessage As String = ""
            Dim service As New ExcelTestVB.com.lansavia.www.Service1
            service.AuthHeaderValue = New ExcelTestVB.com.lansavia.www.AuthHeader With {
                .UserName = TextStore.GetText(94187),
                .Password = TextStore.GetText(94208)
            }
            ' 60000 ms is 60 seconds. A timeout throws and is handled by the outer Catch, which
            ' falls back to the cached status.
            service.Timeout = 60000
            AppCommon.WriteLog(TextStore.GetText(94233) + tanNumber + TextStore.GetText(94250) + CdKey, TextStore.GetText(76692), TextStore.GetText(94279))
            Dim tdsData As New ExcelTestVB.com.lansavia.www.TDSData
            CdKey = TextStore.GetText(94318)
            tdsData.CDKey = CdKey
            tdsData.name = partyName
            tdsData.quarter = Convert.ToInt32(quarter)
            tdsData.tan = tanNumber
            tdsData.tdsreturn = TextStore.GetText(94359) & returnForm & TextStore.GetText(94364)
            tdsData.year = FinancialYear
            tdsData.rowcount = rowCount
            ' Only a service return value of 1 counts as done. The branch below treats a non-empty
            ' errorMessage after this call as failure, whatever the return value was.
            IsDoneTDSReturn = IIf(Convert.ToInt16(service.LogTdsDetail(tdsData, errorMessage)) = 1, True, False)
            If errorMessage.Length = 0 Then
                AppCommon.WriteLog(TextStore.GetText(94369), TextStore.GetText(37650), TextStore.GetText(94279))
                If Directory.Exists(Application.StartupPath & TextStore.GetText(94406)) = False Then
                    Dim dir As DirectoryInfo = Directory.CreateDirectory(Application.StartupPath & TextStore.GetText(94406))
                End If
                ' The old status file is deleted so the file holds only the latest result. If the
                ' delete fails, the error is swallowed and the Exists check below skips the
                ' append, so the old content stays rather than being added to.
                If File.Exists(Application.StartupPath & TextStore.GetText(41563)) Then
                    Try
                        File.Delete(Application.StartupPath & TextStore.GetText(41563))
                    Catch ex As Exception
                    End Try
                End If
                If Not File.Exists(Application.StartupPath & TextStore.GetText(41563)) Then
                    ' Boolean.ToString writes "True" or "False". ReadTdsReturnStatus later
                    ' compares the trimmed file text against a stored string.
                    File.AppendAllText(Application.StartupPath & TextStore.GetText(41563), IsDoneTDSReturn.ToString())
                End If
                AppCommon.WriteLog(TextStore.GetText(94425), TextStore.GetText(37650), TextStore.GetText(94279))
            Else
                AppCommon.WriteLog(TextStore.GetText(94476) & errorMessage, TextStore.GetText(37650), TextStore.GetText(94279))
                ' A service-side error does not undo earlier success: a return already saved as
                ' done still reports True.
                IsDoneTDSReturn = ReadTdsReturnStatus()
            End If
        Catch ex As Exception
            AppCommon.WriteLog(TextStore.GetText(10745) & ex.Message, TextStore.GetText(37650), TextStore.GetText(94279))
            IsDoneTDSReturn = ReadTdsReturnStatus()
        End Try
        Return IsDoneTDSReturn
    End Function
    ''' <summary>
    ''' Returns True only when the status file exists and its trimmed text equals the expected
    ''' string. A missing file, other content, or a read error all give False.
    ''' </summary>
    Public Function ReadTdsReturnStatus() As Boolean
        Dim IsDoneTDSReturn As Boolean = False
        Try
            If File.Exists(Application.StartupPath & TextStore.GetText(41563)) Then
                IsDoneTDSReturn = IIf(File.ReadAllText(Application.StartupPath & TextStore.GetText(41563)).Trim() = TextStore.GetText(94499), True, False)
            End If
        Catch ex As Exception
        End Try
        Return IsDoneTDSReturn
    End Function
    ''' <summary>
    ''' attempt limits the fallbacks. With a missing folder and a Yes answer, attempt 1 retries once
    ''' with a fixed folder on the application's drive, passing attempt 2. A second failure with Yes
    ''' opens the browse dialog. A No answer leaves the function at its default of False.
    ''' Left(folderPath, 3) gives a root such as "D:\" for the drive check, and Left(folderPath, 2)
    ''' gives "D:" as the base for the location file.
    ''' </summary>
    Public Function CheckDataFolder(ByVal folderPath As String, ByVal attempt As Integer) As Boolean
        If PathExists(folderPath) = True Then
            If AppCommon.DriveExists(Left(folderPath, 3)) = True Then
                CheckDataFolder = VerifyLocationFile(Left(folderPath, 2), folderPath)
            Else
                CheckDataFolder = WriteLocationFile(Left(folderPath, 2), folderPath)
            End If
        Else
            If CStr(MsgBox(TextStore.GetText(94508), MsgBoxStyle.Information + MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                If attempt = 1 Then
                    CheckDataFolder = CheckDataFolder(Left(AppCommon.GetApplicationPath(), 3) & TextStore.GetText(34076), 2)
                Else
                    CheckDataFolder = BrowseDataFolder()
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Reads the first line of a location file at the drive root, preferring one file name and
    ''' falling back to another. A stored path equal to folderPath returns True. Otherwise the file
    ''' is deleted and rewritten through WriteLocationFile, which always uses the preferred name, so
    ''' a fallback file is replaced by the preferred one. Any runtime error, such as neither file
    ''' existing when StreamReader opens, jumps to ErrHnd and returns False.
    ''' </summary>
    Public Function VerifyLocationFile(ByVal drivePath As String, ByVal folderPath As String) As Boolean
        On Error GoTo ErrHnd
        Dim isWritten As Boolean = False
        Dim fileSystem As New Scripting.FileSystemObject()
        Dim storedValue As String
        Dim locationFile As String
        ' An empty drive falls back to a stored default so the paths below still have a root.
        If drivePath = "" Then drivePath = TextStore.GetText(94656)
        If fileSystem.FileExists(drivePath & TextStore.GetText(94661)) Then
            locationFile = drivePath & TextStore.GetText(94661)
        Else
            locationFile = drivePath & TextStore.GetText(94686)
        End If
        Dim reader As StreamReader
        reader = New StreamReader(locationFile)
        storedValue = reader.ReadLine
        reader.Close()
        reader.Dispose()
        Dim fileFound As Boolean = False
        ' fileFound is used only in the log entries below. It does not affect the result.
        If File.Exists(locationFile) Then
            fileFound = True
        End If
        AppCommon.WriteLog(TextStore.GetText(94711), TextStore.GetText(94728) & CStr(fileFound) & TextStore.GetText(94799) & folderPath, TextStore.GetText(33864))
        AppCommon.WriteLog(TextStore.GetText(94711), TextStore.GetText(94814) & drivePath & TextStore.GetText(94799) & folderPath, TextStore.GetText(33864))
        If storedValue = folderPath Then
            isWritten = True
            Return True
        End If
        Dim cleanupSystem As New Scripting.FileSystemObject()
        ' The file must be removed here because WriteLocationFile may target a different name than
        ' the one just read.
        File.Delete(locationFile)
        isWritten = WriteLocationFile(drivePath, folderPath)
        AppCommon.WriteLog(TextStore.GetText(94711), TextStore.GetText(94889) & CStr(isWritten), TextStore.GetText(33864))
        Return isWritten
ErrHnd:
        Return False
    End Function
    ''' <summary>
    ''' StreamWriter creates or truncates the preferred location file, so after this call it holds
    ''' exactly one line, folderPath. Any exception, such as an unwritable drive root, returns
    ''' False.
    ''' </summary>
    Public Function WriteLocationFile(ByVal drivePath As String, ByVal folderPath As String) As Boolean
        Dim fileSystem As New Scripting.FileSystemObject()
        Try
            Dim locationFile As String = drivePath & TextStore.GetText(94661)
            Dim writer As StreamWriter = New StreamWriter(locationFile)
            writer.WriteLine(folderPath)
            writer.Close()
            writer.Dispose()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Derives the data folder from a file the user picks. The dialog title plus a fixed prefix
    ''' sets how many trailing characters are cut from the chosen file name before a folder suffix
    ''' is appended. For example, a 20-character file name with an 8-character cut keeps the first
    ''' 12 characters. An existing folder goes to CheckDataFolder as attempt 1. Otherwise, a Yes
    ''' answer reopens this dialog recursively.
    ''' </summary>
    Public Function BrowseDataFolder() As Boolean
        Dim fileSystem As New Scripting.FileSystemObject()
        Dim dialog As New OpenFileDialog
        dialog.Title = TextStore.GetText(94940)
        dialog.Filter = TextStore.GetText(95021)
        dialog.ShowDialog()
        If dialog.FileName <> "" Then
            Dim folderPath As String = Left(dialog.FileName, Len(dialog.FileName) - Len(TextStore.GetText(4989) & Trim(dialog.Title))) & TextStore.GetText(94406)
            ' Title is part of the length calculation above, so it can only be cleared after
            ' folderPath has been built.
            dialog.Title = ""
            If fileSystem.FolderExists(folderPath) Then
                Dim result As Boolean = CheckDataFolder(folderPath, 1)
            Else
                If CStr(MsgBox(TextStore.GetText(94508), MsgBoxStyle.Information + MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                    Dim browsed = BrowseDataFolder()
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Tries a ping with a 3-second timeout first. Only if the ping fails does it try downloading a
    ''' file through WebClient, and a non-empty downloaded file then counts as connected.
    ''' </summary>
    Public Function CheckConnection() As Boolean
        Dim isConnected As Boolean
        Dim hostName As String = TextStore.GetText(28868)
        Dim pinger As New Ping()
        Try
            If pinger.Send(hostName, 3000).Status = IPStatus.Success Then
                isConnected = True
            End If
        Catch ex As Exception
            isConnected = False
        End Try
        pinger.Dispose()
        If Not isConnected Then
            Try
                Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                Dim client As New WebClient()
                If Not Directory.Exists(Application.StartupPath & TextStore.GetText(28893)) Then
                    Directory.CreateDirectory(Application.StartupPath & TextStore.GetText(28893))
                End If
                ' The previous download is deleted first, so a stale file cannot make a failed
                ' download look like a connection.
                If File.Exists(Application.StartupPath & TextStore.GetText(28904)) Then
                    Try
                        File.Delete(Application.StartupPath & TextStore.GetText(28904))
                    Catch ex As Exception
                    End Try
                End If
                Try
                    Dim proxyHost As String = ""
                    Dim proxyPort As Integer = 0
                    Dim proxyUser As String = ""
                    Dim proxyPassword As String = ""
                    ' The proxy values are read back from the variables passed in. A proxy is
                    ' applied only when both a host and a positive port are present.
                    Dim settings As Object = ReadProxySettings(Application.StartupPath, proxyHost, proxyPort, proxyUser, proxyPassword)
                    If proxyHost.Length > 0 And proxyPort > 0 Then
                        Dim proxy As New WebProxy(TextStore.GetText(4310) & proxyHost & TextStore.GetText(4325) & CStr(proxyPort))
                        ' Explicit credentials are used only when both user and password are
                        ' non-empty. Otherwise the proxy uses the process's default credentials.
                        If proxyUser <> "" And proxyPassword <> "" Then
                            ' The password is masked in the log, and only the user name is
                            ' written.
                            AppCommon.WriteLog(TextStore.GetText(4389) & proxyUser & TextStore.GetText(4416) & "********", TextStore.GetText(29083), TextStore.GetText(29126))
                            Dim credential As New NetworkCredential(proxyUser, proxyPassword)
                            proxy.UseDefaultCredentials = False
                            proxy.Credentials = credential
                        Else
                            proxy.Credentials = CredentialCache.DefaultCredentials
                        End If
                        client.Proxy = proxy
                    End If
                    Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    client.DownloadFile(TextStore.GetText(28941), Application.StartupPath & TextStore.GetText(28904))
                    client.Dispose()
                    client = Nothing
                Catch ex As Exception
                    client.Dispose()
                    ' A download failure is only logged here. The file checks below decide the
                    ' result, so the failure ends as False.
                    AppCommon.WriteLog(TextStore.GetText(29030) & ex.Message, TextStore.GetText(29083), TextStore.GetText(29126))
                End Try
                GC.Collect()
                If File.Exists(Application.StartupPath & TextStore.GetText(28904)) Then
                    Dim downloaded As New FileInfo(Application.StartupPath & TextStore.GetText(28904))
                    ' A zero-length file counts as no connection, so only a download with content
                    ' returns True.
                    If downloaded.Length > 0 Then
                        isConnected = True
                    Else
                        isConnected = False
                    End If
                Else
                    isConnected = False
                End If
            Catch ex As Exception
                AppCommon.WriteLog(TextStore.GetText(10745) & ex.Message, TextStore.GetText(29083), TextStore.GetText(29126))
                isConnected = False
            End Try
        End If
        Return isConnected
    End Function
End Module
End Namespace
