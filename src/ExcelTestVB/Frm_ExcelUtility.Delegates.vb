Namespace ExcelTestVB
Partial Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature for a Sub that takes no arguments and returns nothing.
    ''' </summary>
    Public Delegate Sub dDownloadUpdatedXML()

End Class
End Namespace
