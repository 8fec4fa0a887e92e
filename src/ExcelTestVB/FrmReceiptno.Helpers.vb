Namespace ExcelTestVB

Partial Public Class FrmReceiptno
    ''' <summary>The parameters sheet the receipt choice is kept in: the main window's ws (ModGlobal.wsMain).</summary>
    Private ReadOnly Property Ws As DevExpress.Spreadsheet.Worksheet
        Get
            Return ModGlobal.wsMain
        End Get
    End Property

    Private Shared Function CleanText(ByVal text As Object) As String
        Return Frm_ExcelUtility.CleanText(text)
    End Function

    Private Sub ExceptionMsg(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        ModGlobal.WriteErrorLog(ex, formName, procedure)
    End Sub
End Class

End Namespace
