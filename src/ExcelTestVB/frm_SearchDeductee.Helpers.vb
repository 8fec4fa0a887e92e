Namespace ExcelTestVB

Partial Public Class frm_SearchDeductee
    ''' <summary>The one wait form (CertificateDownload.ShowWaitForm).</summary>
    Private Sub Show_MSG(ByVal message As String)
        ShowWaitForm(message)
    End Sub

    Private Sub Hide_MSG()
        CloseWaitForm()
    End Sub
End Class

End Namespace

Namespace My
    Partial Friend Module MyProject
        Partial Friend NotInheritable Class MyForms
            ''' <summary>The main window, as frm_SearchDeductee reaches it (for FillCombo and SearchDeducteebyFilter).</summary>
            Public ReadOnly Property frm_TaxRecon As ExcelTestVB.Frm_ExcelUtility
                Get
                    Return Frm_ExcelUtility
                End Get
            End Property
        End Class
    End Module
End Namespace
