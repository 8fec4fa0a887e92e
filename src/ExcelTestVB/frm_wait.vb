Namespace ExcelTestVB

''' <summary>A small window shown while the program waits on the portal.</summary>
Public Class frm_wait
    Inherits Form

    ''' <summary>
    ''' The label fills the whole client area and centres the text, so any message sits in the
    ''' middle of the 260 by 60 window.
    ''' </summary>
    Private ReadOnly lblMessage As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedSingle
        ' With no control box the user has no button to close the window, so it stays open until
        ' code closes it.
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(260, 60)
        Controls.Add(lblMessage)
    End Sub

    Public Overloads Sub Show(ByVal message As String)
        ' An empty message, or Nothing, which VB's = treats as empty, falls back to the default
        ' text; for example, Show("") displays "Please wait...".
        lblMessage.Text = If(message = "", "Please wait...", message)
        Show()
        ' Refresh paints the form at once, so the text shows even if the calling thread keeps
        ' working instead of processing window messages.
        Refresh()
    End Sub
End Class

End Namespace
