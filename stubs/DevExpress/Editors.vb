' Stand-in for the DevExpress text box (DevExpress.XtraEditors.TextEdit), which is not to be had here: a
' plain text box whose value is its EditValue.
Namespace DevExpress.XtraEditors

    Public Class TextEdit
        Inherits System.Windows.Forms.TextBox

        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing, "", value.ToString())
            End Set
        End Property
    End Class

End Namespace
