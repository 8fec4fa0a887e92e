Namespace ExcelTestVB

''' <summary>The About box: the program's name and version.</summary>
Public Class FormAbout
    Inherits System.Windows.Forms.Form

    Private WithEvents btnOK As New Button()

    Public Sub New()
        Dim lblProduct As New Label()
        lblProduct.AutoSize = True
        lblProduct.Location = New Point(20, 20)
        ' The name and version are joined by a single space.
        lblProduct.Text = Application.ProductName & " " & Application.ProductVersion
        btnOK.Text = "OK"
        btnOK.Location = New Point(100, 60)
        ' Clicking OK closes the modal form without a Click handler, because the button's
        ' DialogResult passes to the form and ShowDialog returns it.
        btnOK.DialogResult = DialogResult.OK
        Me.Text = "About"
        Me.ClientSize = New Size(280, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        ' Pressing Enter clicks OK, so it closes the box the same way.
        Me.AcceptButton = btnOK
        Me.Controls.Add(lblProduct)
        Me.Controls.Add(btnOK)
    End Sub
End Class

End Namespace
