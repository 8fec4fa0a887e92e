' COMPILE-ONLY STAND-IN, to be deleted when piece 50 (which holds IsPanNo) joins the build.

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ' Piece 50.
    Private Function IsPanNo(pan_no As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(pan_no, "^[a-zA-Z]{5}\d{4}[a-zA-Z]{1}$")
    End Function

End Class
End Namespace
