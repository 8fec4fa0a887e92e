Namespace My

    Partial Friend Class MyApplication

        ''' <summary>Hands the main window the workbook named on the command line, and its form type when given.</summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            If e.CommandLine.Count > 0 Then
                Global.ExcelTestVB.Frm_ExcelUtility.SendOption(e.CommandLine(0), If(e.CommandLine.Count > 1, e.CommandLine(1), ""))
            End If
        End Sub
    End Class
End Namespace
