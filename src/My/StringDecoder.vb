' Names under which the code reads its hidden strings; each hands on to the one look-up.
Public Module StringDecoder

    Public Function GetString(ByVal key As Object) As String
        Return A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(key)
    End Function
End Module
