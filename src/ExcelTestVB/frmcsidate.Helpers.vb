Namespace ExcelTestVB

Partial Public Class frmcsidate
    ''' <summary>The download's progress (Frm_ExcelUtility.updateStatus).</summary>
    Private Sub writeandsendstatus(ByVal status As String)
        Frm_ExcelUtility.updateStatus(status)
    End Sub

    ''' <summary>The end of the download's progress (Frm_ExcelUtility.StopStatusTimer).</summary>
    Private Sub RstSendMsgTick()
        Frm_ExcelUtility.StopStatusTimer()
    End Sub
End Class

End Namespace
