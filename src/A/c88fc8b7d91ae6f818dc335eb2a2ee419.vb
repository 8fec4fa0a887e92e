Namespace A

    ''' <summary>
    ''' The one look-up behind the code's hidden strings and resource names. The texts themselves
    ''' are not in this program: it hands back the key it is given, so whatever is read by that key
    ''' (sheets, settings tags, files, resources) is named by the key.
    ''' </summary>
    Public Module c88fc8b7d91ae6f818dc335eb2a2ee419

        Public Function cc2f9822cc98629b1d2c5182694b8cd4f(ByVal key As Object) As String
            Return CStr(key)
        End Function
    End Module
End Namespace
