Namespace My.Resources

''' <summary>The forms' button images under a second name: the same images as My.Resources.Resources.</summary>
Friend NotInheritable Class IconHelper

    Friend Shared ReadOnly Property CloseButton() As System.Drawing.Bitmap
        Get
            Return Resources.CloseButton
        End Get
    End Property

    Friend Shared ReadOnly Property ExportToXLSX_16x16() As System.Drawing.Bitmap
        Get
            Return Resources.ExportToXLSX_16x16
        End Get
    End Property
End Class

End Namespace
