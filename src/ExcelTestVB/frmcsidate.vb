Imports System.Runtime.InteropServices
Imports WebControlCS

Namespace ExcelTestVB
Public Class frmcsidate
    ''' <summary>
    ''' Captcha text typed by the user, copied from txtCapcha when a download button is clicked and
    ''' passed to the download helpers.
    ''' </summary>
    Dim UserTextValue As String = ""
    ''' <summary>
    ''' Captcha image currently shown in pictureBox1, kept so btnRefresh_Click can dispose it once a
    ''' new image replaces it.
    ''' </summary>
    Dim OriginalImage As System.Drawing.Image = Nothing
    ''' <summary>
    ''' Captcha and download session, recreated each time a captcha is loaded. DownloadCSI and
    ''' DownloadChallan use the instance that loaded the current captcha, so they only work after
    ''' Load_Form or btnRefresh_Click has run in captcha mode.
    ''' </summary>
    Dim OCHN As OnlineChallan = Nothing
    ''' <summary>
    ''' Form-level result flag set by DownloadCSI and DownloadChallan. It is separate from
    ''' ModGlobal.Isfileexists, which the click handlers set for callers.
    ''' </summary>
    Dim Isfileexists As Boolean
    ''' <summary>
    ''' Set through SendOption. The value "Challan" makes captcha mode show the challan button and
    ''' build its own date range.
    ''' </summary>
    Dim OpenForm As String = ""
    ''' <summary>
    ''' Period code from SendOption. Only "M1", "M2", "Q1" and "Q2" change the challan date range;
    ''' any other value keeps the default range.
    ''' </summary>
    Dim OpenQtr As String = ""
    ''' <summary>
    ''' Keyboard injection through the Windows API, used only by SetCapsLockKey to toggle Caps Lock.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="keybd_event", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function keybd_event( _
        ByVal bVk As Integer, _
        ByVal bScan As Integer, _
        ByVal dwFlags As Integer, _
        ByVal dwExtraInfo As Integer) As Boolean
    End Function
    ''' <summary>
    ''' Reads a virtual key's state. SetCapsLockKey treats any nonzero result as Caps Lock being on.
    ''' </summary>
    Private Declare Unicode Function GetKeyState Lib "user32.dll" (ByVal nVirtKey As Integer) As Integer
    ''' <summary>
    ''' Because KeyPreview is set in the Load handler, the form sees Escape even when a child
    ''' control has focus.
    ''' </summary>
    Private Sub frmcsidate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    'set open form option 
    Public Sub SendOption(ByVal OpenFor As String, ByVal Qtr As String)
        ' Only Load_Form reads these values, so this must be called before the form is shown for
        ' the challan options to take effect.
        OpenForm = OpenFor
        OpenQtr = Qtr
    End Sub
    Private Sub frmcsidate_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Without this, keys typed into child controls would not reach the KeyDown handler.
        Me.KeyPreview = True

        Theme.ApplyTheme(Me, pclCommon.theme)
        Call Load_Form()
        lblNotes.ForeColor = Color.Red
    End Sub
    ''' <summary>
    ''' Lays out the form for the selected radio button and sets the date range. It runs on load and
    ''' again whenever either radio button becomes checked. Income-tax mode hides the captcha and
    ''' shrinks the form. The other mode shows the captcha, loads a new image and, in challan mode,
    ''' replaces the date range with one built from OpenQtr.
    ''' </summary>
    Sub Load_Form()
        Try
            ' Setting the picker raises DTPicker2_ValueChanged, which also recomputes the from
            ' date and label before this method continues.
            DTPicker2.Value = Now
            ModGlobal.noofmonth = 0
            ' The range reaches 23 months back from the picker date. For example, a picker on 15
            ' March of year N gives 15 April of year N-2.
            ModGlobal.fromdate = DateAdd(DateInterval.Month, -23, DTPicker2.Value)
            If rdbtnIncomeTax.Checked = True Then
                grpButton.Location = New Point(10, 141)
                grpCaptcha.Visible = False
                Me.Height = 315
                lblNotes.Location = New Point(10, 200)
                ' In this mode the start date is clamped to a fixed minimum, so any 23-month span
                ' that would begin earlier is shortened.
                Dim mindate As New Date(2022, 7, 1)
                If fromdate < mindate Then
                    fromdate = mindate
                End If
                Label1.Text = "From :" & Format(fromdate, "dd-MMM-yyyy") & " to " & Format(DTPicker2.Value, "dd-MMM-yyyy")
            Else
                grpButton.Location = New Point(10, 250)
                grpCaptcha.Visible = True
                Me.Height = 417
                lblNotes.Location = New Point(10, 302)
                ' The start is computed directly from the picker rather than from fromdate, so the
                ' label shows the plain 23-month span even if the income-tax clamp was applied
                ' earlier.
                Label1.Text = "From :" & Format(DateAdd(DateInterval.Month, -23, DTPicker2.Value), "dd-MMM-yyyy") & " to " & Format(DTPicker2.Value, "dd-MMM-yyyy")
                ' Challan mode swaps OK for the challan download button. It rebuilds both ends of
                ' the range from shared prefixes joined with Val(pclCommon.md_cntr_test), then
                ' moves each parsed date forward one month.
                If OpenForm = "Challan" Then
                    OKButton.Visible = False
                    btnDwnldChllan.Visible = True
                    Dim challanfrom As Date = fromdate
                    If OpenQtr = "M1" Then
                        challanfrom = Convert.ToDateTime(ModGlobal.Teston0th & Val(pclCommon.md_cntr_test)).AddMonths(1)
                        DTPicker2.Value = Convert.ToDateTime(ModGlobal.ToStartDate & Val(pclCommon.md_cntr_test)).AddMonths(1)
                    ElseIf OpenQtr = "M2" Then
                        challanfrom = Convert.ToDateTime(ModGlobal.Teston1th & Val(pclCommon.md_cntr_test)).AddMonths(1)
                        DTPicker2.Value = Convert.ToDateTime(ModGlobal.Teston1st & Val(pclCommon.md_cntr_test)).AddMonths(1)
                    ElseIf OpenQtr = "Q1" Then
                        challanfrom = Convert.ToDateTime(ModGlobal.Teston1Q & Val(pclCommon.md_cntr_test)).AddMonths(1)
                        DTPicker2.Value = Convert.ToDateTime(ModGlobal.Teston1st & Val(pclCommon.md_cntr_test)).AddMonths(1)
                    ElseIf OpenQtr = "Q2" Then
                        ' Here + binds tighter than &, so one is added to the numeric value before
                        ' it is appended to the prefix. A value of 5 appends 6.
                        challanfrom = Convert.ToDateTime(ModGlobal.Teston2q & Val(pclCommon.md_cntr_test) + 1).AddMonths(1)
                        DTPicker2.Value = Convert.ToDateTime(ModGlobal.Teston1st & Val(pclCommon.md_cntr_test) + 1).AddMonths(1)
                    End If
                    ' Keeps the end date from lying in the future.
                    If DateTime.Now < DTPicker2.Value Then
                        DTPicker2.Value = DateTime.Now
                    End If
                    ' Load_Form's own picker changes above also run DTPicker2_ValueChanged, so the
                    ' challan start is written to the shared from date afterwards. If OpenQtr
                    ' matches none of the listed codes, the start stays at the value computed
                    ' earlier.
                    fromdate = challanfrom
                    Label1.Text = "From :" & Format(fromdate, "dd-MMM-yyyy") & " to " & Format(DTPicker2.Value, "dd-MMM-yyyy")
                End If
                Dim urltext As String = ""
                OKButton.Enabled = True
                OCHN = New OnlineChallan
                ' urltext is checked after the call, and any text in it is treated as a failure
                ' message.
                OriginalImage = OCHN.LoadCaptcha(urltext)
                pictureBox1.Image = OriginalImage
                txtCapcha.Focus()
                If urltext <> "" Then
                    ModGlobal.Isfileexists = False
                    ' A message containing "Space" triggers an immediate reload through btnRefresh
                    ' instead of being shown. The refresh handler does the same, so loading
                    ' repeats until a different result comes back.
                    If urltext.Contains("Space") = True Then
                        btnRefresh.PerformClick()
                        Exit Sub
                    End If
                    MessageBox.Show(urltext, "Oops!!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
                txtCapcha.Focus()
            End If
        Catch ex As Exception
            ' Any failure during layout or captcha loading is only logged, and the form stays
            ' open.
            Call pclCommon.writelogfile("Error:" & ex.Message.ToString, "frmcsidate", "LoadFailed")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the shared from date and the label in step with the picker. The clamp to the fixed
    ''' minimum applies only in income-tax mode.
    ''' </summary>
    Private Sub DTPicker2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DTPicker2.ValueChanged
        ModGlobal.fromdate = DateAdd(DateInterval.Month, -23, DTPicker2.Value)
        If rdbtnIncomeTax.Checked = True Then
            Dim mindate As New Date(2022, 7, 1)
            If fromdate < mindate Then
                fromdate = mindate
            End If
        End If
        Label1.Text = "From :" & Format(fromdate, "dd-MMM-yyyy") & " to " & Format(DTPicker2.Value, "dd-MMM-yyyy")
    End Sub

    ''' <summary>
    ''' In income-tax mode, this obtains a stored password, runs the remote download in two calls
    ''' and closes with OK on success. In the other mode, it checks the captcha text and downloads
    ''' through OCHN.
    ''' </summary>
    Private Sub OKButton_Click(sender As System.Object, e As System.EventArgs) Handles OKButton.Click
        Try
            Dim mydouments, env, TINNo As String
            Dim ds As DataSet = New DataSet
            mydouments = ""
            env = pclCommon.fnPath()
            If rdbtnIncomeTax.Checked = True Then
                ' Looks up the stored password for the current user. A missing result set, an
                ' empty table and a blank value all lead to the login dialog.
                ds = ModGlobal.SelectDatabase("select fld_form from root.rolemaster where fld_userid='" & SqlText(ModGlobal.Guser) & "' and fld_form8eb='' and fld_current='Y' ", ModGlobal.modglobalconstants, env)
                Call pclCommon.writelogfile("Download CSI", Me.Name, "Start")
                If ds Is Nothing Then
                    Dim msgresult As MsgBoxResult = MsgBox("TIN Password not updated. It is mandatory to proceed.", MsgBoxStyle.Information)
                    Dim frmITLoginDetail As New frm_ITLoginDetail
                    frmITLoginDetail.txtUserid.Text = ModGlobal.Guser
                    If frmITLoginDetail.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        mydouments = frmITLoginDetail.txtpass.Text
                    End If
                ElseIf ds.Tables(0).Rows.Count > 0 Then
                    ' When the row exists but its value is blank, the entered password is written
                    ' back so the next run finds it. The other two prompt cases do not save it.
                    If Len(ds.Tables(0).Rows(0).Item(0).ToString.Trim) = 0 Then
                        Dim msgresult As MsgBoxResult = MsgBox("TIN Password not updated. It is mandatory to proceed.", MsgBoxStyle.Information)
                        Dim frmITLoginDetail As New frm_ITLoginDetail
                        frmITLoginDetail.txtUserid.Text = ModGlobal.Guser
                        If frmITLoginDetail.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            mydouments = frmITLoginDetail.txtpass.Text
                            Dim isupdated As Boolean = ModGlobal.UpdateDatabase("update root.rolemaster set fld_form='" & SqlText(mydouments) & "' where fld_userid='" & SqlText(ModGlobal.Guser) & "' and fld_form8eb='' and fld_current='Y' ", ModGlobal.modglobalconstants, env)
                        End If
                    Else
                        mydouments = (ds.Tables(0).Rows(0).Item("fld_form") & "").ToString
                    End If
                Else
                    MsgBox("TIN Password not updated. It is mandatory to proceed.", MsgBoxStyle.Information)
                    Dim frmITLoginDetail As New frm_ITLoginDetail
                    frmITLoginDetail.txtUserid.Text = ModGlobal.Guser
                    If frmITLoginDetail.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        mydouments = frmITLoginDetail.txtpass.Text
                    End If
                End If
                ' A new activity object is created on every click and kept in ModGlobal. The
                ' second step below reuses it when incomebasic.tmp is absent.
                ModGlobal.WebActivity = New BrasatiaPostActivity.PostActivity("Start", ModGlobal.gAppName, ModGlobal.exeversion)
                TINNo = ""
                ' TINNo starts empty and the array is passed whole, so its element order must
                ' match what the remote "DownloadCSI" method expects.
                Dim mparams = New Object() {ModGlobal.Guser, mydouments, "", "", TINNo}
                Dim DldCSI As Boolean = ModGlobal.WebActivity.CallMethod("DownloadCSI", mparams)
                Call pclCommon.writelogfile("DownloadCSI", Me.Name, "DldCSI :" & DldCSI)
                If DldCSI = True Then
                    Call pclCommon.writelogfile("fileexists", Me.Name, "DldCSI :" & DldCSI)
                    ' Whether incomebasic.tmp exists in the startup folder decides the second
                    ' call. If it exists, a new activity object gets a six-element array starting
                    ' with the user and password. If not, the shared object gets a five-element
                    ' array starting with the dates.
                    If IO.File.Exists(Application.StartupPath & "\incomebasic.tmp") = True Then
                        Dim WebActivity As New BrasatiaPostActivity.PostActivity("Start", "DwnldCompleted", ModGlobal.exeversion)
                        mparams = New Object() {ModGlobal.Guser, mydouments, ModGlobal.fromdate.ToString("dd-MMM-yyyy"), DTPicker2.Value.ToString("dd-MMM-yyyy"), ModGlobal.gOutputPath & "\", TINNo}
                        Call writeandsendstatus("ToCompleteProcess")
                        ' DoEvents lets the form repaint and handle pending messages before the
                        ' long-running call.
                        System.Windows.Forms.Application.DoEvents()
                        Call RstSendMsgTick()
                        If WebActivity.CallMethod("CompleteActivity", mparams) = True Then
                            Call RstSendMsgTick()
                            ModGlobal.Isfileexists = True
                            DialogResult = System.Windows.Forms.DialogResult.OK
                            Me.Close()
                            Call pclCommon.writelogfile("DwnldCompleted", Me.Name, "DldCSI :" & DldCSI)
                        Else
                            Call RstSendMsgTick()
                            ' The last element of this six-element array is shown as the error
                            ' text.
                            Dim msg As String = mparams(5).ToString
                            Call pclCommon.writelogfile("DwnldFailed", Me.Name, "DldCSI :" & DldCSI)
                            MessageBox.Show("Error occured while downloading CSI file: " & msg.ToString())
                            Exit Sub
                        End If
                    Else
                        Call writeandsendstatus("ToCompleteProcess")
                        System.Windows.Forms.Application.DoEvents()
                        Call pclCommon.writelogfile("DwnldCompleted", Me.Name, "DldCSI :" & DldCSI)
                        mparams = New Object() {ModGlobal.fromdate.ToString("dd-MMM-yyyy"), DTPicker2.Value.ToString("dd-MMM-yyyy"), ModGlobal.Guser, ModGlobal.gOutputPath & "\", TINNo}
                        Dim LoginDetail As Boolean = ModGlobal.WebActivity.CallMethod("CompleteActivity", mparams)
                        ModGlobal.Isfileexists = False
                        Call RstSendMsgTick()
                        If LoginDetail = True Then
                            ModGlobal.Isfileexists = True
                            DialogResult = System.Windows.Forms.DialogResult.OK
                            Me.Close()
                            Call pclCommon.writelogfile("DwnldCompleted", Me.Name, "DldCSI :" & DldCSI)
                        Else
                            Call RstSendMsgTick()
                            ' Index 4 is the last element of this five-element array.
                            Dim msg As String = mparams(4).ToString

                            Call pclCommon.writelogfile("DwnldFailed", Me.Name, "DldCSI :" & DldCSI)
                            MessageBox.Show("Error occured while downloading CSI file: " & msg.ToString())
                            Exit Sub
                        End If
                        Call RstSendMsgTick()
                    End If
                Else
                    ' Index 4 is the last element of the array passed to "DownloadCSI".
                    Dim msg As String = mparams(4).ToString
                    Dim result = MessageBox.Show("Error occured while downloading CSI file: " & msg.ToString())
                    ' Only this exact message, ignoring case and surrounding spaces, offers to
                    ' enter and save a new password. The user must then click OK again to retry.
                    If msg.Trim.ToLower = "unable to find your mobile no. or user id.".ToLower Then
                        Dim frmITLoginDetail As New frm_ITLoginDetail
                        frmITLoginDetail.txtUserid.Text = ModGlobal.Guser
                        If frmITLoginDetail.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            mydouments = frmITLoginDetail.txtpass.Text
                            ModGlobal.UpdateDatabase("update root.rolemaster set fld_form='" & SqlText(mydouments) & "' where fld_userid='" & SqlText(ModGlobal.Guser) & "' and fld_form8eb='' and fld_current='Y' ", ModGlobal.modglobalconstants, env)
                        End If
                    End If
                    Exit Sub
                End If
            Else
                ModGlobal.fromdate = DateAdd(DateInterval.Month, -23, DTPicker2.Value)
                ModGlobal.fromdate = DTPicker2.Value.AddMonths(-23)
                UserTextValue = txtCapcha.Text
                ModGlobal.Isfileexists = True
                ' Input with fewer than five characters after trimming is rejected before any
                ' request is made.
                If UserTextValue.ToUpper.Trim.Length < 5 Then
                    Dim Result As System.Windows.Forms.DialogResult = MessageBox.Show("Please enter Capctha value first!!please try again!!...")
                    txtCapcha.Focus()
                Else
                    Call SetCapsLockKey(False)
                    If DownloadCSI(UserTextValue) = True Then
                        DialogResult = System.Windows.Forms.DialogResult.OK
                        Me.Close()
                    Else
                        ' A failed attempt clears the entry and fetches a fresh captcha for the
                        ' next try.
                        txtCapcha.Text = ""
                        txtCapcha.Focus()
                        btnRefresh.PerformClick()
                    End If
                End If
            End If

        Catch ex As Exception
            ' RstSendMsgTick also runs on failure, matching the calls made on each completed path
            ' above.
            Call pclCommon.writelogfile("Error:" & ex.Message.ToString, "frmcsidate", "DwnldFailed")
            Call RstSendMsgTick()
        End Try
    End Sub
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' Cancelling resets the shared from date to the plain 23-month span, discarding any clamp
        ' or challan start. It also clears the shared result flag for the caller.
        ModGlobal.fromdate = DateAdd(DateInterval.Month, -23, DTPicker2.Value)
        ModGlobal.Isfileexists = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the form-level flag after the call. The output folder is passed with a trailing
    ''' backslash, unlike in DownloadChallan.
    ''' </summary>
    Private Function DownloadCSI(ByVal UserTextValue As String) As Boolean
        Isfileexists = False
        Dim ODIRandPERIOD As String = ModGlobal.gOutputPath & "\"
        If OCHN.Downloadcsi(ModGlobal.Guser, ODIRandPERIOD, ModGlobal.fromdate.ToString("dd-MMM-yyyy"), DTPicker2.Value.ToString("dd-MMM-yyyy"), UserTextValue) = True Then
            Isfileexists = True
        End If
        Return Isfileexists
    End Function

    ''' <summary>
    ''' Follows the same pattern as DownloadCSI, but uses the challan request and passes the output
    ''' folder with no trailing separator.
    ''' </summary>
    Private Function DownloadChallan(ByVal UserTextValue As String) As Boolean
        Isfileexists = False
        Dim ODIRandPERIOD As String = ModGlobal.gOutputPath
        If OCHN.DownloadChallanDetails(ModGlobal.Guser, ODIRandPERIOD, ModGlobal.fromdate.ToString("dd-MMM-yyyy"), DTPicker2.Value.ToString("dd-MMM-yyyy"), UserTextValue) = True Then
            Isfileexists = True
        End If
        Return Isfileexists
    End Function

    ''' <summary>
    ''' Replaces OCHN and the captcha image. A nonempty message clears the shared flag, while
    ''' success re-enables OK and sets the flag.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        Dim imgtext As String = ""
        OCHN = New OnlineChallan
        Dim oldImage As System.Drawing.Image = OriginalImage
        OriginalImage = OCHN.LoadCaptcha(imgtext)
        pictureBox1.Image = OriginalImage
        ' The previous image is disposed only after the picture box shows the new one, and not at
        ' all when LoadCaptcha returns the same object.
        If oldImage IsNot Nothing AndAlso oldImage IsNot OriginalImage Then oldImage.Dispose()
        If imgtext <> "" Then
            ModGlobal.Isfileexists = False
            If imgtext.Contains("Space") = True Then
                btnRefresh.PerformClick()
                Exit Sub
            End If
            MessageBox.Show(imgtext, "Oops!!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Else
            OKButton.Enabled = True
            ModGlobal.Isfileexists = True
        End If
        txtCapcha.Focus()
    End Sub
    ''' <summary>
    ''' A press followed by a key-up (flag 2) toggles the key. The pair is sent only when the
    ''' current state differs from the wanted one.
    ''' </summary>
    Sub SetCapsLockKey(ByVal newState As Boolean)
        Dim capsState = GetKeyState(&H14) <> 0
        If capsState <> newState Then
            keybd_event(&H14, 0, 0, 0)
            keybd_event(&H14, 0, &H2, 0)
        End If
    End Sub
    Private Sub btnDwnldChllan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDwnldChllan.Click
        UserTextValue = txtCapcha.Text
        ModGlobal.Isfileexists = True
        ' Applies the same five-character rule as OKButton_Click.
        If UserTextValue.ToUpper.Trim.Length < 5 Then
            MessageBox.Show("Please enter Capctha value first!!please try again!!...")
            txtCapcha.Focus()
        Else
            Call SetCapsLockKey(False)
            ' Uses the range that Load_Form prepared for the OpenQtr period.
            If DownloadChallan(UserTextValue) = True Then
                DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                txtCapcha.Text = ""
                txtCapcha.Focus()
                btnRefresh.PerformClick()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each handler reloads only for the button that became checked. Switching modes therefore runs
    ''' Load_Form once, even though both buttons raise CheckedChanged.
    ''' </summary>
    Private Sub rdbtnIncomeTax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbtnIncomeTax.CheckedChanged
        If rdbtnIncomeTax.Checked = True Then
            Call Load_Form()
        End If
    End Sub
    Private Sub rdbtnTIN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbtnTIN.CheckedChanged
        If rdbtnTIN.Checked = True Then
            Call Load_Form()
        End If
    End Sub

    Private Sub Label3_Click(sender As System.Object, e As System.EventArgs) Handles Label3.Click

    End Sub

    ''' <summary>
    ''' Escapes a value for SQL text by doubling backslashes first, then single quotes, so a'b
    ''' becomes a''b. Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function
End Class
End Namespace
