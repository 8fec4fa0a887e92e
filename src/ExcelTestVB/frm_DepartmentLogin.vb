' Runs a login dialog that loads saved credentials and a TAN from a local ledger, fetches a
' captcha image, and submits the user ID, password, TAN and captcha through the shared objPost
' object. On load, BindCaptcha reads the ledger before it asks for the captcha. If the ledger has
' no row or a blank credential, it opens a details form, closes itself and may bind again.
' btnProceed_Click checks the inputs with IsValid and calls the login method. On success it calls
' LoadCertificate, which uses LoadEnabled to choose between listing the fetched certificates and
' checking them against dtLocalCertificate. Shared values such as objPost, FinYear, dtCompleteinfo
' and IsCaptchaAutoBreaking carry state between these steps.
Imports System.Text
Imports WebControlCS
Namespace ExcelTestVB
Public Class frm_DepartmentLogin
    ''' <summary>
    ''' Set to 0 by LoadCertificate before each certificate load.
    ''' </summary>
    Private CertConfID As Double
    Private BefCount As Double
    ''' <summary>
    ''' A fresh UUID made on each form load; it is logged and passed to GetAppType and
    ''' GetLocalLedgerValue.
    ''' </summary>
    Private CaptchaValue As String
    Dim CaptchaID As String = String.Empty
    ''' <summary>
    ''' Set to True just before each Close the form makes on its own after a ledger or login
    ''' outcome.
    ''' </summary>
    Dim IsLoggingSilently As Boolean = False
    ''' <summary>
    ''' Holds the boolean that clientuserlogin returns, so a caller can read the outcome after the
    ''' dialog closes.
    ''' </summary>
    Public IsLoggedIn As Boolean = False
    ''' <summary>
    ''' The order matters: the theme is applied and the UUID is made before the full BindCaptcha,
    ''' which needs CaptchaValue for the ledger lookup.
    ''' </summary>
    Private Sub frm_DepartmentLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Theme.ApplyTheme(Me, AppTheme)
        CaptchaValue = GenerateUUID()
        LogData("Login", "CaptchaValue : " + CaptchaValue, "Common")
        BindCaptcha()
    End Sub
    ''' <summary>
    ''' The result is always True, and it is returned as Object because the function has no As
    ''' clause.
    ''' </summary>
    Public Function IsCredential()
        Dim isCred As Boolean = True

        Return isCred
    End Function
    ''' <summary>
    ''' With OnlyCaptcha False, it fills the credentials and TAN from the ledger and then requests a
    ''' new captcha image. With True, as refresh and retry pass it, only the image request runs.
    ''' </summary>
    Public Sub BindCaptcha(Optional ByVal OnlyCaptcha As Boolean = False)
        Dim IsCaptchaBind As Boolean = True
        If Not OnlyCaptcha Then
            objDAS.TANNO = String.Empty
            ' The app type picks the ledger client: "DLD" gives "RPU" and "EDL" gives "TIN". Any
            ' other value leaves LedgerDaClient at its previous value.
            objDAS.apptypeval = objDAS.GetAppType(CaptchaValue)
            If objDAS.apptypeval = "DLD" Then
                objPostDAS.LedgerDaClient = "RPU"
            ElseIf objDAS.apptypeval = "EDL" Then
                objPostDAS.LedgerDaClient = "TIN"
            End If
            ' Only the first returned row is read for the rate limit, credentials and TAN.
            Dim ds As DataSet = objPostDAS.GetLocalLedgerValue("SELECT * FROM LedgerDetails WHERE TANNo = '" + objPostDAS.TANNO + "'", objPostDAS.LedgerDaClient, CaptchaValue)
            If ds.Tables(0).Rows.Count > 0 Then
                ' Val reads a blank or non-numeric dailyratelimit as 0.
                Dim dratelimt As Double = Val(ds.Tables(0).Rows(0)("dailyratelimit").ToString())
                ' A DBNull column leaves the text box with whatever it already held.
                If Not IsDBNull(ds.Tables(0).Rows(0)("KManUID")) Then
                    txtUID.Text = ds.Tables(0).Rows(0)("KManUID").ToString()
                End If
                If Not IsDBNull(ds.Tables(0).Rows(0)("KManPwd")) Then
                    txtPwd.Text = ds.Tables(0).Rows(0)("KManPwd").ToString()
                End If

                Dim mystrsb As New StringBuilder()
                If txtUID.Text = "" Then
                    mystrsb.Append("User ID cannot be Blank." + vbCrLf)
                End If
                If txtPwd.Text = "" Then
                    mystrsb.Append("Password cannot be Blank." + vbCrLf)
                End If
                ' If either credential is blank, the message lists each blank field. The details
                ' form then opens modally and this form closes. Unless IsCaptchaAutoBreaking is
                ' set, the method runs the full bind again, which re-reads the ledger row.
                If txtUID.Text = "" OrElse txtPwd.Text = "" Then
                    MessageBox.Show(mystrsb.ToString, "TRACES-TDS-Consolidated Statement Download", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Dim ObjTraceDetails As FrmTracesDetails = New FrmTracesDetails()
                    Dim qq = ObjTraceDetails.ShowDialog()
                    IsLoggingSilently = True
                    Me.Close()
                    If Not IsCaptchaAutoBreaking Then
                        BindCaptcha()
                    ElseIf IsCaptchaAutoBreaking Then
                        Return
                    End If
                    Return
                End If
            Else
                ' With no ledger row, the same details-form path runs, but without the blank-field
                ' message.
                Dim ObjTraceDetails As FrmTracesDetails = New FrmTracesDetails()
                Dim qq = ObjTraceDetails.ShowDialog()
                IsLoggingSilently = True
                Me.Close()
                If Not IsCaptchaAutoBreaking Then
                    BindCaptcha()
                ElseIf IsCaptchaAutoBreaking Then
                    Return
                End If
                Return
            End If
            ' txtTAN is only overwritten when a TAN is present, so an empty TANNO keeps the
            ' existing text.
            If Len(objPostDAS.TANNO) > 0 Then
                txtTAN.Text = objPostDAS.TANNO
            End If
        End If
        Dim bytearr() As String = Nothing
        ' IsCaptchaBind is never changed, so every call that reaches this point requests an image.
        If IsCaptchaBind = True Then
            ' A new objPost replaces the old one on each bind. The later login therefore goes
            ' through the object that fetched the image the user sees.
            objPost = New BrasatiaPostActivity.PostActivity("CaptchaRefID", "client-user-login", "TRACES_PORTAL_URL")
            Dim f As New frm_wait
            f.Show("")
            Dim Bimg As Image = objPost.CallMethod("getcaptchaimage", bytearr)
            ' Proceed appears only when an image came back. Refresh is shown in every case so the
            ' user can request another one.
            If Bimg IsNot Nothing Then
                PictureBoxCaptcha.BackgroundImage = Bimg
                btnProceed.Visible = True
            End If
            btnRefresh.Visible = True
            f.Close()

        End If
        txtCaptcha.Select()
    End Sub
    Private Sub LoadCustNonCoteCertificate(ByVal dt As DataTable)
        frmErrorList = New Frm_CertifiacteErrorList
    End Sub
    ''' <summary>
    ''' For each certificate row it calls GetSeqCertificateInfo with FinYear and the trimmed columns
    ''' 7 and 3. Each failing call shows its own message box. The first row of every non-empty
    ''' result is collected into dtCompleteinfo, and the collected table is then shown in
    ''' FrmCertification.
    ''' </summary>
    Private Sub LoadSeqCertificate(ByVal dt As DataTable)
        dtCompleteinfo = New DataTable

        For Each dr As DataRow In dt.Rows
            Dim objDAS As New DataTable

            Dim Rstate As String = ""
            ' CallMethod writes back into this array: slot 3 receives the result table and slot 4
            ' receives the failure text. Val turns FinYear into a number first, so " 12abc"
            ' becomes "12".
            Dim myobj() As Object = {Val(FinYear).ToString(), dr(7).ToString().Trim(), dr(3).ToString().Trim(), objDAS, Rstate}
            If objPost.CallMethod("GetSeqCertificateInfo", myobj) = False Then
                If myobj.Length > 0 Then
                    Rstate = myobj(4)
                    If Rstate.Length > 0 Then
                        Dim qqq = MessageBox.Show(Rstate, "Report Generate")
                    Else
                        Dim qqq = MessageBox.Show("Result not found.", "Report Generate")
                    End If
                End If
            Else
                ' A certificate whose table comes back empty is skipped.
                If myobj.Length > 0 AndAlso CType(myobj(3), DataTable).Rows.Count > 0 Then
                    objDAS = myobj(3)
                    Dim r As DataRow = Nothing
                    r = objDAS.NewRow()
                    ' Only the first row of each returned table is kept.
                    r.ItemArray = objDAS.AsEnumerable().ElementAtOrDefault(0).ItemArray.Clone()
                    ' The first non-empty result supplies the column layout (Copy, then
                    ' Rows.Clear). Later rows are added by position, so their column order must
                    ' match it.
                    If dtCompleteinfo.Columns.Count = 0 Then
                        dtCompleteinfo = objDAS.Copy
                        dtCompleteinfo.Rows.Clear()
                    End If
                    dtCompleteinfo.Rows.Add(r.ItemArray)
                End If

            End If
        Next
        ' The wait form is closed before any dialog so it does not stay on top of the results.
        CloseWaitForm()
        If dtCompleteinfo.Rows.Count > 0 Then
            dtCompleteinfo.AcceptChanges()
            frmcer = New FrmCertification
            frmcer.filldata(dtCompleteinfo, "")
            frmcer.ShowDialog()
        Else
            MsgBox("Certificate Details not fount of TAN No :", MsgBoxStyle.Information)
        End If
    End Sub
    ''' <summary>
    ''' Collects the fetched certificates the same way as LoadSeqCertificate. It then checks each
    ''' local certificate with a number against them and lists any mismatches in
    ''' Frm_CertifiacteErrorList.
    ''' </summary>
    Private Sub LoadCotecCertificate(ByVal dt As DataTable)
        dtCompleteinfo = New DataTable
        Dim IsError As Boolean = False
        Try
            For Each dr As DataRow In dt.Rows
                Dim objDAS As New DataTable

                Dim Rstate As String = ""
                Dim myobj() As Object = {Val(FinYear).ToString(), dr(7).ToString().Trim(), dr(3).ToString().Trim(), objDAS, Rstate}
                If objPost.CallMethod("GetSeqCertificateInfo", myobj) = False Then
                    If myobj.Length > 0 Then
                        Rstate = myobj(4)
                        If Rstate.Length > 0 Then
                            Dim qqq = MessageBox.Show(Rstate, "Report Generate")
                        Else
                            Dim qqq = MessageBox.Show("Result not found.", "Report Generate")
                        End If
                    End If
                Else
                    If myobj.Length > 0 AndAlso CType(myobj(3), DataTable).Rows.Count > 0 Then
                        objDAS = myobj(3)
                        Dim r As DataRow = Nothing
                        r = objDAS.NewRow()
                        r.ItemArray = objDAS.AsEnumerable().ElementAtOrDefault(0).ItemArray.Clone()
                        If dtCompleteinfo.Columns.Count = 0 Then
                            dtCompleteinfo = objDAS.Copy
                            dtCompleteinfo.Rows.Clear()
                        End If
                        dtCompleteinfo.Rows.Add(r.ItemArray)
                    End If

                End If
            Next
            If dtCompleteinfo.Rows.Count > 0 Then
                dtCompleteinfo.AcceptChanges()
                Dim arrList As New ArrayList
                If dtLocalCertificate.Rows.Count > 0 Then
                    Dim arrRow As Array
                    Dim strError As String = ""
                    ' Local rows with an empty CertificateNo are not checked.
                    Dim drLocal() As DataRow = dtLocalCertificate.Select("CertificateNo <> ''")
                    If drLocal.Length > 0 Then
                        For Each drow As DataRow In drLocal
                            strError = ""
                            Dim strType As String = drow("CertificateType")
                            ' The first check looks for the certificate number together with the
                            ' PAN. If it fails, the row gets "Certificate not found" and the
                            ' remaining checks are skipped.
                            If dtCompleteinfo.Select("CertificateNo = '" & drow("CertificateNo") & "' AND PAN = '" & drow("PAN") & "'").Length <= 0 Then
                                strError = "Certificate not found"
                            Else
                                ' Short codes become the wording used in the fetched table. "L" or
                                ' "Lower" becomes "Lower Deduction", "N" or "Nil" becomes "No
                                ' Deduction", and any other type is compared as it stands.
                                If strType = "L" Or strType = "Lower" Then
                                    strType = "Lower Deduction"
                                ElseIf strType = "N" Or strType = "Nil" Then
                                    strType = "No Deduction"
                                End If
                                ' This is an ElseIf chain, so only the first failing check is
                                ' recorded, in this order: type, section, validity, then amount.
                                If dtCompleteinfo.Select("CertificateNo = '" & drow("CertificateNo") & "' AND CertificateType = '" & strType & "'").Length <= 0 Then
                                    If strError <> "" Then
                                        strError += ", Certificate type mismatch"
                                    Else
                                        strError += "Certificate type mismatch"
                                    End If
                                ElseIf dtCompleteinfo.Select("CertificateNo = '" & drow("CertificateNo") & "' AND Section = '" & drow("Section") & "'").Length <= 0 Then
                                    If strError <> "" Then
                                        strError += ", Section mismatch"
                                    Else
                                        strError += "Section mismatch"
                                    End If
                                ElseIf dtCompleteinfo.Select("CertificateNo = '" & drow("CertificateNo") & "' AND ValidFrom <= #" & CDate(drow("CertificateDate")).ToString("MM/dd/yyyy") & "# AND ValidTo >= #" & CDate(drow("CertificateDate")).ToString("MM/dd/yyyy") & "#").Length <= 0 Then
                                    If strError <> "" Then
                                        strError += ", Validity mismatch"
                                    Else
                                        strError += "Validity mismatch"
                                    End If
                                ElseIf dtCompleteinfo.Select("CertificateNo = '" & drow("CertificateNo") & "' AND Amount = " & Val(drow("Amount")) & " ").Length <= 0 Then
                                    If strError <> "" Then
                                        strError += ", Amount mismatch"
                                    Else
                                        strError += "Amount mismatch"
                                    End If
                                End If
                            End If
                            If strError <> "" Then
                                ' The error row holds SrNo, number, normalised type, date, amount,
                                ' section, PAN and message in that order, and FillArray receives
                                ' them as a list of these arrays.
                                arrRow = New Object() {drow("SrNo"), drow("CertificateNo"), strType, CDate(drow("CertificateDate")).ToString("MM/dd/yyyy"), Val(drow("Amount")), drow("Section"), drow("PAN"), strError}
                                arrList.Add(arrRow)
                                IsError = True
                            End If
                        Next
                    End If
                    ' The error list opens only when at least one mismatch was found. If
                    ' dtLocalCertificate is empty, nothing is shown here and the wait form stays
                    ' open until LoadCertificate closes it.
                    CloseWaitForm()
                    If dtCompleteinfo.Rows.Count > 0 Then
                        If IsError Then
                            frmErrorList = New Frm_CertifiacteErrorList
                            frmErrorList.FillArray(arrList)
                            frmErrorList.ShowDialog()
                        End If
                    End If
                End If
            Else
                ' If FinYear reads as N and FinQuarter ends in "3", the message names the year
                ' "N-(N+1)" and the quarter "Q3".
                MsgBox("No Certificate found for Financial Year " & Val(FinYear) & "-" & (Val(FinYear) + 1) & " Quarter Q" & Strings.Right(FinQuarter, 1) & " ", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            ' Any failure in the fetch or the comparison closes the wait form, is logged and is
            ' shown to the user.
            CloseWaitForm()
            LogData("Error :" + ex.Message.ToString(), Me.Name, "Certificate Compare")
            MessageBox.Show(ex.Message, "Report Generate")
        End Try
    End Sub
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Refresh only replaces the captcha image; the ledger values already in the boxes are
        ' kept.
        BindCaptcha(True)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' When ticked, the password is shown in plain text.
        If CheckBox1.Checked = True Then
            txtPwd.UseSystemPasswordChar = False
        Else
            txtPwd.UseSystemPasswordChar = True
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the trimmed user ID, password and captcha are all non-empty. Otherwise it
    ''' lists each blank field and returns False. Focus ends on the last blank field checked, so the
    ''' captcha box wins over the password box, which wins over the user ID box.
    ''' </summary>
    Public Function IsValid()
        If txtUID.Text.Trim().Length > 0 AndAlso txtPwd.Text.Trim().Length > 0 AndAlso txtCaptcha.Text.Trim().Length > 0 Then

            Return True
        End If

        Dim validationMsg As New StringBuilder()

        If txtUID.Text.Trim().Length = 0 Then
            validationMsg.Append("User ID cannot be Blank." + vbCrLf)
            txtUID.Focus()

        End If
        If txtPwd.Text.Trim().Length = 0 Then
            validationMsg.Append("Password cannot be Blank." + vbCrLf)
            txtPwd.Focus()
        End If
        If txtCaptcha.Text.Trim().Length = 0 Then
            validationMsg.Append("Enter Captcha.")
            txtCaptcha.Focus()
        End If
        If validationMsg.Length > 0 Then
            MessageBox.Show(validationMsg.ToString, "TRACES-TDS-Consolidated Statement Download", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        Return False
    End Function
    ''' <summary>
    ''' Fetches the certificate table for FinYear through objPost and passes it to the sequential or
    ''' the comparing loader. The wait form is closed on every path.
    ''' </summary>
    Public Sub LoadCertificate(Optional ByVal IsShowSuccessMsg As Boolean = True)
        Try
            Application.DoEvents()
            ShowWaitForm("Web Control Started ")
            Application.DoEvents()

            Dim dtCertificate As New DataTable
            Dim Usertype As String = ""
            ' Slot 1 receives the certificate table and slot 2 receives the failure text.
            Dim myobj() As Object = {Val(FinYear).ToString(), dtCertificate, Usertype}
            If objPost.CallMethod("GetCertificateInfo", myobj) = False Then
                If myobj.Length > 0 Then
                    Usertype = myobj(2)
                    CloseWaitForm()
                    If Usertype.Length > 0 Then
                        Dim qqq = MessageBox.Show(Usertype, "Report Generate")
                    Else
                        Dim qqq = MessageBox.Show("Result not found.", "Report Generate")
                    End If
                End If
            Else
                If myobj.Length > 0 Then
                    dtCertificate = myobj(1)
                End If
            End If
            ' A table with more than five columns is taken as a valid result. After a failed call
            ' dtCertificate is still the new empty table with no columns, so it falls to the Else
            ' branch.
            If dtCertificate IsNot Nothing AndAlso dtCertificate.Columns.Count > 5 Then
                BefCount = 0
                CertConfID = 0
                ' LoadEnabled decides the branch: True lists the fetched certificates, and False
                ' checks them against the local ones.
                If LoadEnabled = True Then
                    LoadSeqCertificate(dtCertificate)
                Else
                    LoadCotecCertificate(dtCertificate)
                End If
                CloseWaitForm()
                If IsShowSuccessMsg Then
                End If
            Else
                ' The wrong-page message is shown only when IsShowSuccessMsg is True; otherwise
                ' the failure passes silently.
                If IsShowSuccessMsg Then
                    CloseWaitForm()
                    MessageBox.Show("Worng Page Displayed!.")
                End If
            End If
            CloseWaitForm()
        Catch ex As Exception
            CloseWaitForm()
            LogData("Error :" + ex.Message.ToString(), Me.Name, "Form Load")
        End Try

    End Sub
    ''' <summary>
    ''' Nothing happens unless the inputs are valid and a captcha has been bound, since objPost is
    ''' only set by BindCaptcha.
    ''' </summary>
    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        If IsValid() Then
            If objPost IsNot Nothing Then

                Dim frm As New frm_wait
                frm.BringToFront()
                frm.Show("")

                Dim strMsg As String = ""
                ' The message slot at index 4 is filled by clientuserlogin and read back just
                ' below.
                Dim loginArgs() As String = {txtUID.Text.Trim(), txtPwd.Text.Trim(), txtTAN.Text, txtCaptcha.Text.Trim, strMsg}
                IsLoggedIn = objPost.CallMethod("clientuserlogin", loginArgs)
                strMsg = loginArgs(4)
                frm.Close()
                If IsLoggedIn = False Then
                    Dim res = MessageBox.Show(strMsg, "TRACES-TDS-Consolidated Statement Download", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
                    'Load Refresh captcha
                    If res = Windows.Forms.DialogResult.Retry Then
                        BindCaptcha(True)
                        txtCaptcha.Text = String.Empty
                        IsCaptchaAutoBreaking = False
                    Else
                        ' On Cancel the flag is cleared before closing, so no rebind is pending.
                        IsCaptchaAutoBreaking = False
                        IsLoggingSilently = True
                        Me.Close()
                    End If
                    Return
                End If

                ' After a successful login the certificates load before the form closes, and
                ' IsLoggedIn stays True for the caller.
                LoadCertificate(True)
                IsLoggingSilently = True
                Me.Close()
            End If
        End If


    End Sub

    Private Sub txtCaptcha_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCaptcha.KeyUp
        ' Key codes 49 to 122 trigger this, which covers the letter keys 65 to 90. The caret is
        ' moved to the end because setting Text would otherwise put it at the start.
        If e.KeyValue > 48 AndAlso e.KeyValue < 123 Then
            txtCaptcha.Text = txtCaptcha.Text.ToUpper()
            txtCaptcha.SelectionStart = txtCaptcha.Text.Length
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The confirmation defaults to No, so pressing Enter keeps the dialog open.
        Dim x = MessageBox.Show("Do You Want To Exist TRACES Login ?", "TRACES-TDS-Consolidated Statement Download",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
        ' The flag is cleared first and set to True only after a confirmed close. BindCaptcha
        ' reads it to decide whether to bind again after the details form.
        IsCaptchaAutoBreaking = False
        If x = Windows.Forms.DialogResult.Yes Then
            Me.Close()
            IsCaptchaAutoBreaking = True
        End If
    End Sub

    Private Sub frm_DepartmentLogin_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Escape closes at once, with no confirmation and no change to IsCaptchaAutoBreaking.
        If e.KeyData = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
End Namespace
