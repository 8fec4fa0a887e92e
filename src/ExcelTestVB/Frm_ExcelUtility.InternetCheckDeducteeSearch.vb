' Adds connectivity, offline-mode and deductee-search handling to the Frm_ExcelUtility form.
' IsInternetAvailable first pings a host, and if that fails it downloads a file, through a proxy
' when getproxySetting finds one; a non-empty downloaded file counts as being online.
' BtnSearch_Click and SearchDeductee pick the search field from the checked radio button, check
' that the matching input is not empty, and pass a trimmed value and a field key to
' SearchDeducteebyFilter. The offline worker's completion handler reads BkgdWrkrOfflineModeStop
' and either ends the application or restarts Timer_OfflineMode.
#Region "Imports"

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Configuration
Imports DevExpress.Spreadsheet
Imports ExtExpress.MySqlClient.MySqlHelper

Imports MySql.Data.MySqlClient
Imports WebControlCS
Imports RegistrationCommn.Reg_Class
Imports System.Net.NetworkInformation
Imports System.Xml
Imports System.Security

Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Utils
Imports System.Net.Mail
Imports System.Runtime.CompilerServices.TaskAwaiter
Imports WatiN.Core
Imports System.Threading
Imports System.Web.HttpUtility
Imports DevExpress.Pdf

#End Region

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Private Variable"
    ''' <summary>
    ''' Checked in BkgdWrkrOfflineMode_RunWorkerCompleted; when True, the expiry message is shown
    ''' and the process ends instead of the timer being rescheduled.
    ''' </summary>
    Private BkgdWrkrOfflineModeStop As Boolean
    Private isOnLineMode As Long

#End Region

#Region "Search Data In Table"
#Region "DownLoad Data From Table"
    Private Sub bwLiveUpdate_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwLiveUpdate.DoWork

    End Sub

    ''' <summary>
    ''' Both outputs are reset to "" and 0 first, so a caller gets those values when the file is
    ''' missing or the XML cannot be read. Any exception is swallowed, so name can already be set
    ''' while port stays 0 if only the port node is absent.
    ''' </summary>
    Public Sub getproxySetting(ByVal path As String, ByRef name As String, ByRef port As Integer)
        Dim filepath As String = path + "\BrasatiaProxy.xml"
        Dim ipdoc As XmlDocument
        name = ""
        port = 0
        Try
            If File.Exists(filepath) Then
                ipdoc = New XmlDocument
                ipdoc.Load(filepath)
                name = ipdoc.SelectSingleNode("configuration/proxyName").InnerXml
                ' Val reads leading digits, so "8080" gives 8080 and non-numeric text gives 0,
                ' which callers treat as no proxy.
                port = Val(ipdoc.SelectSingleNode("configuration/proxyPort").InnerXml)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True as soon as the ping succeeds; the slower download check runs only after a
    ''' failed or thrown ping.
    ''' </summary>
    Public Function IsInternetAvailable() As Boolean
        Dim blnIsInternet As Boolean
        Dim pingStatus As System.Net.NetworkInformation.IPStatus
        Dim host As String = "www.google.com"

        Dim objPingResponse As Ping = New Ping()
        Try
            ' The ping waits at most 3000 ms. Any status other than Success leaves blnIsInternet
            ' at its default False.
            pingStatus = objPingResponse.Send(host, 3000).Status
            If (pingStatus = System.Net.NetworkInformation.IPStatus.Success) Then blnIsInternet = True
        Catch objPingError As Exception
            blnIsInternet = False
        Finally
            objPingResponse.Dispose()
        End Try
        If blnIsInternet = False Then

            Try
                Dim wc As New System.Net.WebClient
                If Not System.IO.Directory.Exists(Application.StartupPath & "\temp\") Then
                    Dim dirb As DirectoryInfo = Directory.CreateDirectory(Application.StartupPath & "\temp\")
                End If
                ' A file left from an earlier run is removed so the size check below reflects this
                ' attempt; a failed delete is ignored.
                If File.Exists(Application.StartupPath & "\temp\Update.zip") Then
                    Try
                        File.Delete(Application.StartupPath & "\temp\Update.zip")
                    Catch ex As Exception
                    End Try

                End If

                Try
                    Dim proxyName As String = ""
                    Dim proxyPort As Integer = 0
                    getproxySetting(Application.StartupPath, proxyName, proxyPort)
                    If proxyName.Length > 0 And proxyPort > 0 Then
                        Dim myproxy As New System.Net.WebProxy("http://" & proxyName & ":" & proxyPort)
                        myproxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                        wc.Proxy = myproxy
                    End If
                    wc.DownloadFile("https://updates.example/Update.zip", Application.StartupPath & "\temp\Update.zip")
                    wc = Nothing
                Catch ex As Exception
                    ' A failed download only shows a message. The result is still decided by the
                    ' file checks below, not by this exception.
                    MsgBoxSP("Cannot connect to server. Please connect to internet." & ex.Message, "Internet Connection Check")
                End Try
                GC.Collect()
                ' Online means the downloaded file exists and has a length above zero; a zero-byte
                ' or missing file yields False.
                If File.Exists(Application.StartupPath & "\temp\Update.zip") Then
                    Dim updateZipInfo As New IO.FileInfo(Application.StartupPath & "\temp\Update.zip")
                    If updateZipInfo.Length > 0 Then
                        blnIsInternet = True
                    Else
                        blnIsInternet = False
                    End If
                Else
                    blnIsInternet = False
                End If

            Catch ex As Exception
                MsgBoxSP("Error in IsInternetAvailable" & ex.Message, Me.Name)
                blnIsInternet = False
            End Try
        End If

        IsInternetAvailable = blnIsInternet
    End Function


#Region "Start OfflineMode Thread"
    Private Sub Timer_OfflineMode_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_OfflineMode.Tick

    End Sub

    Private Sub BkgdWrkrOfflineMode_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BkgdWrkrOfflineMode.DoWork


    End Sub

    ''' <summary>
    ''' Runs when the offline-mode worker finishes. With the stop flag set, the user is told the
    ''' version expired and End terminates the whole application at once.
    ''' </summary>
    Private Sub BkgdWrkrOfflineMode_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BkgdWrkrOfflineMode.RunWorkerCompleted

        If BkgdWrkrOfflineModeStop Then
            MessageBox.Show(" -Version Expired- Please contact Brasatia Support to renew the licence.", " Version Expired", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End

        End If

        ' Stopping before Start restarts the countdown, so the next tick comes a full 60000 ms
        ' (one minute) after this completion.
        Timer_OfflineMode.Stop()
        Timer_OfflineMode.Enabled = False
        Timer_OfflineMode.Interval = 60000
        Timer_OfflineMode.Start()

    End Sub

#End Region

#Region "Button Search Deductee-->cboDeductee_SelectedValueChanged"

    ''' <summary>
    ''' Routes to SearchDeducteebyFilter using the field key of the checked radio button: "dedname",
    ''' "dedPANNO" or "challanno". If no radio is checked, nothing happens. Any exception during the
    ''' search is caught and discarded without a message.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Try
            If (rdoNameofParty.Checked = True) Then

                If (cboDeductee.Text = "") Then

                    Dim result As MsgBoxResult
                    result = MsgBox("Please Enter Deductee Name" + Chr(13) + "Try Again", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If
                ' Substring(0, Len(text)) yields the whole text, so the full name is searched.
                SearchDeducteebyFilter(cboDeductee.Text.Substring(0, Len(cboDeductee.Text)), "dedname")

            ElseIf (rdoPAN.Checked = True) Then

                If (txtPan.Text = "") Then

                    Dim result As MsgBoxResult
                    result = MsgBox("Please Enter PAN Number" + Chr(13) + "Try Again", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If
                ' Only the first five characters are searched, upper-cased, so "abcde1234f"
                ' becomes "ABCDE". Input shorter than five characters is searched as typed.
                SearchDeducteebyFilter(Mid(txtPan.Text.ToUpper, 1, 5), "dedPANNO")

            ElseIf (rbochallanno.Checked = True) Then

                If (cboChallanNo.Text = "") Then

                    Dim result As MsgBoxResult
                    result = MsgBox("Please Enter Challan Number" + Chr(13) + "Try Again", MsgBoxStyle.OkOnly, Nothing)
                    Exit Sub
                End If
                SearchDeducteebyFilter(cboChallanNo.Text.Substring(0, Len(cboChallanNo.Text)), "challanno")

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same three branches as BtnSearch_Click. Its messages and the length of the name
    ''' prefix differ, and exceptions from the search propagate to the caller.
    ''' </summary>
    Private Sub SearchDeductee(sender As Object, e As EventArgs)
        If (rdoNameofParty.Checked = True) Then

            If (cboDeductee.Text = "") Then

                Dim result As MsgBoxResult
                result = MsgBox("Please Enter Deductee Name", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            ' Unlike BtnSearch, this path searches only the first four characters, so "Traders"
            ' becomes "Trad". Shorter names are searched as typed, and it has no Try around it.
            SearchDeducteebyFilter(Mid(cboDeductee.Text, 1, 4), "dedname")

        ElseIf (rdoPAN.Checked = True) Then

            If (txtPan.Text = "") Then

                Dim result As MsgBoxResult
                result = MsgBox("Please Enter PAN Number" + Chr(13) + "Try Again", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            ' As in BtnSearch_Click, only the first five upper-cased characters of the PAN are
            ' searched.
            SearchDeducteebyFilter(Mid(txtPan.Text.ToUpper, 1, 5), "dedPANNO")

        ElseIf (rbochallanno.Checked = True) Then

            If (cboChallanNo.Text = "") Then

                MsgBox("Please Enter Challan Number" + Chr(13) + "Try Again", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            ' The challan number is passed in full, because the substring spans the whole text.
            SearchDeducteebyFilter(cboChallanNo.Text.Substring(0, Len(cboChallanNo.Text)), "challanno")

        End If
    End Sub
#End Region
#Region "ComboChange Deductee --> SetAddress "

    Private Sub Me_cboDeductee(sender As Object, e As EventArgs) Handles cboDeductee.SelectedIndexChanged

    End Sub

#End Region
#Region "combochange ChallanNo --> setaddress"

    Private Sub Me_cboChallanNo(sender As Object, e As EventArgs) Handles cboChallanNo.SelectedIndexChanged

    End Sub

#End Region


#End Region
#Region "Search Data From Table In DatabaseTable.."

    Private Sub SearchDeducteeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SearchDeducteeToolStripMenuItem.Click

    End Sub
#End Region

#End Region


#Region "ToolStrip Menu Events Search Deductee"

    ''' <summary>
    ''' Only switches the search mode to PAN, so the next search takes the PAN branch.
    ''' </summary>
    Private Sub PansearchingToolStripMenuItem_Click(sender As Object, e As EventArgs)
        rdoPAN.Checked = True
    End Sub

#End Region

#Region "RecentFileList"
    ''' <summary>
    ''' Shows RecentFileList modally, so this handler blocks until that dialog closes.
    ''' </summary>
    Private Sub RecentFilesToolStripMenuItem1_Click_1(sender As Object, e As EventArgs) Handles RecentFilesToolStripMenuItem1.Click

        Dim RecentFilesDialog As New RecentFileList()
        Dim Result As DialogResult = RecentFilesDialog.ShowDialog()

    End Sub


#End Region


End Class
End Namespace
