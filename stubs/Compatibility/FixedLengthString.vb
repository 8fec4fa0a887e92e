' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString (the VB6 compatibility library),
' which is not to be had under Mono: a string kept at a fixed length.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class FixedLengthString
        Private ReadOnly length As Integer
        Private text As String

        Public Sub New(ByVal maxChars As Integer)
            length = maxChars
            Value = ""
        End Sub

        ''' <summary>The text, padded with spaces or cut to the length.</summary>
        Public Property Value As String
            Get
                Return text
            End Get
            Set(ByVal value As String)
                text = If(value, "").PadRight(length).Substring(0, length)
            End Set
        End Property
    End Class
End Namespace
