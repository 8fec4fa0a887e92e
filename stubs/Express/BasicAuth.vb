' Stand-in for the Express and ExtExpress authorisation libraries (BasicAuth), which are not to be had
' here. They tell the hash type a licence installation uses; no installation is known here, so there is
' none.
Namespace Express
    Public Class BasicAuth
        Public Sub New(ByVal queries As String())
        End Sub

        Public ReadOnly Property getHashType As String
            Get
                Return ""
            End Get
        End Property
    End Class
End Namespace

Namespace ExtExpress
    Public Class BasicAuth
        Inherits Express.BasicAuth

        Public Sub New(ByVal queries As String())
            MyBase.New(queries)
        End Sub
    End Class
End Namespace
