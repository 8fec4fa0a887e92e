' Stand-in members for DevExpress types that the main form's pieces 5-48 (part 10) call.

Namespace DevExpress.XtraEditors

    ''' <summary>Stand-in for the DevExpress text box: its value as EditValue.</summary>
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
