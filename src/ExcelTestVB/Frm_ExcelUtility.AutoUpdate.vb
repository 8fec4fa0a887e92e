Imports System.Xml
Imports System.IO
Imports System.Windows
Imports System.Net
Imports System.ComponentModel
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Auto Update Software"

    ''' <summary>
    ''' Set to True after the user accepts the patch prompt and to False when they decline. It is
    ''' left unchanged when no higher version is found.
    ''' </summary>
    Dim isDownloadingUpdates As Boolean
    ''' <summary>
    ''' Cleared at the start of each https download in UpgradeFile.
    ''' </summary>
    Dim isUpdateError As Boolean
    Dim updateServerUrl As String
    ''' <summary>
    ''' Compares the number in version_pending.xml with the one in the local version.xml and moves
    ''' config_pending.xml over config.xml. If the pending number is higher and the user agrees, it
    ''' backs up currentFile, ends processes named by cJaankariMain, opens config.xml and exits the
    ''' application. If either XML file fails to load, it deletes config_patch_error.txt and returns
    ''' before any comparison.
    ''' </summary>
    Private Sub doAutoUpdate()
        Dim fVerPath As String = Application.StartupPath & Web_Utility.cSlsh & "version.xml"

        Dim pendingFVerPath As String = Application.StartupPath & Web_Utility.cSlsh & "version_pending.xml"
        If Not System.IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config_pending.xml") Then
            pendingFVerPath = Application.StartupPath & Web_Utility.cSlsh & "version_pending.xml"
        End If

        Dim xmlDoc As New XmlDocument
        Dim xmlDocLocal As New XmlDocument
        Try
            ' A missing or unreadable pending file ends the whole check, so no version comparison,
            ' config promotion or backup happens.
            xmlDoc.Load(pendingFVerPath)

        Catch ex As Exception
            If IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config_patch_error.txt") Then
                IO.File.Delete(Application.StartupPath & Web_Utility.cSlsh & "config_patch_error.txt")
            End If
            Exit Sub
        End Try
        Try
            If System.IO.File.Exists(fVerPath) Then
                xmlDocLocal.Load(fVerPath)
            End If
        Catch ex As Exception
            If IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config_patch_error.txt") Then
                IO.File.Delete(Application.StartupPath & Web_Utility.cSlsh & "config_patch_error.txt")
            End If
            Exit Sub
        End Try

        ' If the document has no version element, item 0 is Nothing and InnerText throws. This
        ' line is outside both Try blocks, so that exception reaches the caller.
        PublicVariable.onlineVersionNo = Double.Parse(xmlDoc.GetElementsByTagName("version")(0).InnerText)
        ' Without a local version.xml, localVersionNo keeps whatever value it already held.
        If (System.IO.File.Exists(fVerPath)) Then
            PublicVariable.localVersionNo = Double.Parse(xmlDocLocal.GetElementsByTagName("version")(0).InnerText)
        End If
        ' For example, online 2.5 against local 2.4 sets upgrade. Equal numbers leave upgrade as
        ' it was, because this method never sets it back to False.
        If PublicVariable.onlineVersionNo > PublicVariable.localVersionNo Then
            PublicVariable.upgrade = True
        End If


        PublicVariable.mJaankariVersion = PublicVariable.ClientVersion

        ' config_pending.xml replaces config.xml whenever it exists, whether or not an upgrade
        ' follows. Delete comes first because File.Copy without the overwrite flag throws when the
        ' target exists.
        If System.IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config_pending.xml") Then
            If System.IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config.xml") Then
                System.IO.File.Delete(Application.StartupPath & Web_Utility.cSlsh & "config.xml")
            End If
            System.IO.File.Copy(Application.StartupPath & Web_Utility.cSlsh & "config_pending.xml", Application.StartupPath & Web_Utility.cSlsh & "config.xml")
            System.IO.File.Delete(Application.StartupPath & Web_Utility.cSlsh & "config_pending.xml")
        End If
        If PublicVariable.upgrade = True Then
            If MessageBox.Show("Patch Update Found, Do You Want Download", "Download", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' Creates config_patch_error.txt, or empties it if it exists, before the backup
                ' and restart steps begin.
                PublicVariable.sWriter = New StreamWriter(Application.StartupPath & Web_Utility.cSlsh & "config_patch_error.txt", False)
                PublicVariable.sWriter.Close()
                PublicVariable.sWriter = Nothing

                ' Backups go into a cDoNotDelete subfolder next to currentFile.
                Dim destinationFolder As String = IO.Path.GetDirectoryName(PublicVariable.currentFile)
                Dim name As String = IO.Path.GetFileName(PublicVariable.currentFile)
                Dim currentFileBaseName = IO.Path.GetFileNameWithoutExtension(PublicVariable.currentFile)
                Dim RlibFs As Scripting.FileSystemObject = New Scripting.FileSystemObject
                If Not RlibFs.FolderExists(destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete) Then
                    ' Create a folder.
                    Dim Rlibfldr As Scripting.Folder = RlibFs.CreateFolder(destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete)
                End If
                ' The first backup keeps the file's own name. If that name is already taken and
                ' the folder holds exactly one file, the copy becomes base.bak. Otherwise the loop
                ' below searches for a free numbered name.
                If Not RlibFs.FileExists(destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete & Web_Utility.cSlsh & name) Then

                    File.Copy(PublicVariable.currentFile, destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete & Web_Utility.cSlsh & name)


                Else
                    If (System.IO.Directory.GetFiles(destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete)).Count > 0 Then
                        If (System.IO.Directory.GetFiles(destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete)).Count = 1 Then
                            File.Copy(PublicVariable.currentFile, destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete & Web_Utility.cSlsh & currentFileBaseName & ".bak")
                        Else
                            Dim i As Integer = 0
                            Dim dirInfo As New DirectoryInfo(destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete)
                            Dim diar1 As IO.FileInfo() = dirInfo.GetFiles()
                            Dim dra As IO.FileInfo
                            Dim backupCopied As Boolean = False
                            For Each dra In diar1
                                i += 1
                                Dim backupBaseName As String = System.IO.Path.GetFileNameWithoutExtension(destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete & Web_Utility.cSlsh & dra.ToString())
                                ' Each file's base name is paired with its 1-based position in the
                                ' listing. For example, if the second file is report.bak, the
                                ' candidate is report2.bak.
                                If Not RlibFs.FileExists(destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete & Web_Utility.cSlsh & backupBaseName & i & ".bak") Then
                                    File.Copy(PublicVariable.currentFile, destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete & Web_Utility.cSlsh & backupBaseName & i & ".bak")
                                    backupCopied = True
                                    Exit For
                                End If
                            Next
                            ' If every candidate name is taken, the fallback uses currentFile's
                            ' own base name with the file count plus one. For example, three files
                            ' give base4.bak.
                            If backupCopied = False Then
                                File.Copy(PublicVariable.currentFile, destinationFolder & Web_Utility.cSlsh & Web_Utility.cDoNotDelete & Web_Utility.cSlsh & currentFileBaseName & (i + 1) & ".bak")
                                backupCopied = True
                            End If

                        End If
                    End If
                End If


                If System.IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config_pending.xml") Then
                    If System.IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config.xml") Then
                        System.IO.File.Delete(Application.StartupPath & Web_Utility.cSlsh & "config.xml")
                    End If
                    System.IO.File.Copy(Application.StartupPath & Web_Utility.cSlsh & "config_pending.xml", Application.StartupPath & Web_Utility.cSlsh & "config.xml")
                    System.IO.File.Delete(Application.StartupPath & Web_Utility.cSlsh & "config_pending.xml")
                End If

                ' The kill, relaunch and exit happen only when config.xml exists. Process.Start
                ' opens the file through its shell file association.
                If System.IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config.xml") Then
                    Dim allProcc() As Process = Process.GetProcessesByName(Web_Utility.cJaankariMain)
                    For Each prcs As Process In allProcc
                        prcs.Kill()
                    Next
                    If Not System.IO.File.Exists(Application.StartupPath & Web_Utility.cSlsh & "config_patch_error.txt") Then
                        Dim sWriter As FileStream = File.Create(Application.StartupPath & Web_Utility.cSlsh & "config_patch_error.txt")
                    End If

                    Process.Start(Application.StartupPath & Web_Utility.cSlsh & "config.xml")
                    ' Application.Exit asks the message loops to close and then returns, so the
                    ' flag assignment after it still runs.
                    Application.Exit()
                End If
                isDownloadingUpdates = True
            Else
                isDownloadingUpdates = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes the folder built from StartupPath recursively and recreates it, or only creates it
    ''' if it is absent, ignoring any error. It then passes the version file path to UpgradeFile.
    ''' </summary>
    Private Sub CheckUpdateVersion()
        updateServerUrl = ""
        Dim sourceUrl As String = Nothing
        Dim destinationPath As String = Nothing
        sourceUrl = updateServerUrl & ""
        Try
            If System.IO.Directory.Exists(Application.StartupPath & "") Then
                Try
                    Dim updateDir As New DirectoryInfo(Application.StartupPath & "")
                    updateDir.Delete(True)
                    Dim createdDir As DirectoryInfo = System.IO.Directory.CreateDirectory(Application.StartupPath & "")
                Catch ex As Exception
                End Try
            Else
                Try
                    Dim createdDir As DirectoryInfo = System.IO.Directory.CreateDirectory(Application.StartupPath & "")
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
        ' The download target is version_pending.xml, the first file doAutoUpdate loads.
        destinationPath = Application.StartupPath & Web_Utility.cSlsh & "version_pending.xml"
        UpgradeFile(sourceUrl, destinationPath)
    End Sub

    ''' <summary>
    ''' Runs the version check when an asynchronous download completes, whatever outcome e reports.
    ''' </summary>
    Private Sub UpdateDownloadCompleted(sender As Object, ByVal e As AsyncCompletedEventArgs)
        doAutoUpdate()

    End Sub


    ''' <summary>
    ''' A source without "https" (case-insensitive) is treated as a file path and copied over
    ''' destinationPath. Otherwise it is fetched through CNetGet after proxy setup. Exceptions on
    ''' both paths are caught and ignored.
    ''' </summary>
    Private Sub UpgradeFile(sourceUrl As String, destinationPath As String)
        Dim WebClient As New CNetGet
        If Not sourceUrl.ToLower.Contains("https") Then
            Try
                File.Copy(sourceUrl, destinationPath, True)
            Catch ex As Exception

            End Try
        Else
            isUpdateError = False
            Dim HostName As String = ""
            Dim Port_No As Integer = 0
            Dim UserName As String = ""
            Dim Password As String = ""
            Try
                Dim proxyLib As New WebtelDownload.Ext.Protocols.ProxyLAN
                getproxySetting(Application.StartupPath, HostName, Port_No, UserName, Password)
                ' A proxy is set only when both a host and a positive port were read. Otherwise
                ' any proxy is reset. For example, host "proxyhost" with port 8080 sets it, while
                ' port 0 resets it.
                If HostName.Length > 0 And Port_No > 0 Then
                    PublicVariable.WriteToFile("test", Me.Name, "Host: " + HostName.ToString + " and Port: " + Port_No.ToString + " UserName " + UserName)
                    proxyLib.setProxy(HostName, Port_No, UserName, Password)
                Else
                    proxyLib.ResetProxy()
                End If
            Catch ex As Exception
            End Try
            ' With Expect100Continue off, requests send their body without first waiting for a
            ' 100-Continue reply.
            System.Net.ServicePointManager.Expect100Continue = False
            Try
                PublicVariable.LogDownloadStart("Downloading Source - ")

                WebClient.Init()
                WebClient.ReadUrl(sourceUrl, destinationPath)
                ' Logged only when ReadUrl returns without throwing.
                PublicVariable.LogDownloadSuccess()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads the ip, port, username and password under config/proxy in path\config.xml into the
    ''' ByRef arguments. A missing node makes SelectSingleNode return Nothing, so InnerXml throws
    ''' and only that value falls back to "" or 0. If the file is absent, all four are reset. If it
    ''' fails to load, the arguments keep their incoming values.
    ''' </summary>
    Public Sub getproxySetting(ByVal path As String, ByRef name As String, ByRef port As Integer, ByRef uname As String, ByRef pwd As String)
        Dim path_pro As String = path & "\config.xml"
        Try
            If (System.IO.File.Exists(path_pro)) Then
                Dim doc1 As New XmlDocument()
                doc1.Load(path_pro)
                Try
                    name = doc1.SelectSingleNode("config/proxy/ip").InnerXml
                Catch ex As Exception
                    name = ""
                End Try
                Try
                    ' Val reads digits and skips spaces: "8080" and " 80 80" both give 8080, and
                    ' "abc" gives 0. A number too large for Integer throws on assignment and falls
                    ' back to 0.
                    port = Val(doc1.SelectSingleNode("config/proxy/port").InnerXml)
                Catch ex As Exception
                    port = 0
                End Try
                Try
                    uname = doc1.SelectSingleNode("config/proxy/username").InnerXml
                Catch ex As Exception
                    uname = ""
                End Try
                Try
                    pwd = doc1.SelectSingleNode("config/proxy/password").InnerXml
                Catch ex As Exception
                    pwd = ""
                End Try

            Else

                ' An absent config.xml means no proxy, so the caller takes its ResetProxy branch.
                name = ""
                port = 0
                uname = ""
                pwd = ""
            End If

        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' Late-bound WMI lookup that returns True when the query returns a nonzero count.
    ''' </summary>
    Private Function IsProcessRunning(ByVal processName As String) As Boolean
        ' Because of On Error Resume Next, a failing step skips ahead instead of raising, and the
        ' function then returns its default of False.
        On Error Resume Next
        Dim query As String = "" & processName & ""
        Dim wmiService As Object = GetObject("")
        Dim processList As Object = wmiService.ExecQuery(query)
        Return CBool(processList.Count)
    End Function
#End Region


End Class
End Namespace
