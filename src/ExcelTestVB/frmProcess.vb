Namespace ExcelTestVB

''' <summary>
''' The wait dialog waitThreadSubPart shows on a thread of its own: a message, shown modal with
''' ShowDialog(message), changed by UpdateValues and closed by closeForm from any thread.
''' </summary>
Public Class frmProcess
    Inherits Form

    Private ReadOnly lblMessage As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    ''' <summary>The id waitThreadSubPart.Show handed out for this dialog.</summary>
    Public id As Integer
    ''' <summary>Cleared before the dialog is closed.</summary>
    Public TIMERON As Boolean

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedSingle
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(260, 60)
        Controls.Add(lblMessage)
    End Sub

    ''' <summary>The plain wait, with no button to close it.</summary>
    Public Sub SetSimpleWait()
        ControlBox = False
    End Sub

    Public Overloads Function ShowDialog(ByVal message As String) As DialogResult
        lblMessage.Text = message
        Return ShowDialog()
    End Function

    Public Sub UpdateValues(ByVal message As String)
        If InvokeRequired Then
            BeginInvoke(New Action(Of String)(AddressOf UpdateValues), message)
        Else
            lblMessage.Text = message
        End If
    End Sub

    Public Sub closeForm()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf closeForm))
        Else
            Close()
        End If
    End Sub
End Class

End Namespace
