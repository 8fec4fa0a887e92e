Namespace ExcelTestVB
''' <summary>CNetGet's separators and status texts.</summary>
Partial Public Class CNetGet
    Private Const cTAB As String = vbTab
    Private Const cCR As String = vbCr
    Private Const cLF As String = vbLf
    Private Const cSpaceMark As String = " "
    Private Const DOING As String = "Working"
    Private Const DONE As String = "Done"
    ''' <summary>
    ''' CL_SKP1 and CL_SKP2 end with a space and CL_SKP3 begins with one, so a count placed between
    ''' them stays a separate word.
    ''' </summary>
    Private Const CL_SKP1 As String = "Reading "
    Private Const CL_SKP2 As String = "Read "
    Private Const CL_SKP3 As String = " bytes"
End Class
End Namespace
