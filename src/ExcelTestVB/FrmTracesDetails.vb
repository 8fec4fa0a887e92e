Namespace ExcelTestVB

''' <summary>
''' Where the portal login (ledger credentials) for the TAN is entered when the local database has
''' none: Save keeps it in LedgerDetails; closing without saving gives up the login
''' (IsCaptchaAutoBreaking), so the login form does not ask again.
''' </summary>
Public Class FrmTracesDetails
    Inherits Form

    Friend txtTAN As New TextBox With {.Location = New Point(90, 12), .Size = New Size(180, 20)}
    Friend txtUID As New TextBox With {.Location = New Point(90, 40), .Size = New Size(180, 20)}
    Friend txtPwd As New TextBox With {.Location = New Point(90, 68), .Size = New Size(180, 20), .UseSystemPasswordChar = True}
    Friend WithEvents btnSave As New Button With {.Text = "&Save", .Location = New Point(90, 100)}
    Friend WithEvents btnCancel As New Button With {.Text = "&Cancel", .Location = New Point(195, 100)}

    Public Sub New()
        Text = "TRACES Details"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(285, 135)
        Controls.Add(New Label With {.Text = "TAN", .Location = New Point(12, 15), .AutoSize = True})
        Controls.Add(New Label With {.Text = "User ID", .Location = New Point(12, 43), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Password", .Location = New Point(12, 71), .AutoSize = True})
        Controls.AddRange({txtTAN, txtUID, txtPwd, btnSave, btnCancel})
        AcceptButton = btnSave
        CancelButton = btnCancel
        txtTAN.Text = objPostDAS.TANNO
        IsCaptchaAutoBreaking = True
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        objPostDAS.SaveLedgerCredentials(txtTAN.Text.Trim(), txtUID.Text.Trim(), txtPwd.Text.Trim())
        IsCaptchaAutoBreaking = False
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class

End Namespace
