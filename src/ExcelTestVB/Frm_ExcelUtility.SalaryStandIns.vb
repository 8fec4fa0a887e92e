' COMPILE-ONLY STAND-INS, to be deleted when their pieces join the build.
' The salary checks call members that live in pieces another developer is bringing in, which do not
' compile on this branch yet: AddtoListError, CheckAmount, CheckAmountSalary, CheckAmountSalary_194P
' (piece 12), CheckHigherRatePan (piece 44) and IsPanNo (piece 50). Same signatures as there; the
' amount and higher-rate checks do nothing here.

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ' Piece 12.
    Private Sub AddtoListError(ByVal lstrCheck As String, ByVal lintSrNo As Integer, ByVal lstrSeqNo As String, ByVal lstrDeducteeName As String, ByVal lstrDeductee As String, ByVal lstrValue As String)
        LVErrorList.Items.Add(New ListViewItem(New String() {(LVErrorList.Items.Count + 1).ToString, lstrCheck, lintSrNo.ToString, lstrSeqNo, lstrDeducteeName, lstrDeductee, lstrValue}))
    End Sub

    Public Sub CheckAmount(ByVal r As Double, ByVal c As Double)
    End Sub

    Public Sub CheckAmountSalary(ByVal r As Double, ByVal c As Double)
    End Sub

    Public Sub CheckAmountSalary_194P(ByVal r As Double, ByVal c As Double)
    End Sub

    ' Piece 44.
    Sub CheckHigherRatePan(r As Double, c As Double)
    End Sub

    ' Piece 50.
    Private Function IsPanNo(pan_no As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(pan_no, "^[a-zA-Z]{5}\d{4}[a-zA-Z]{1}$")
    End Function

End Class
End Namespace
