Namespace ExcelTestVB

''' <summary>The file the return's send steps type into the portal's dialogs: the open workbook.</summary>
Public NotInheritable Class FileModule
    Public Shared ReadOnly Property Filename As String
        Get
            Return CommonClass.Filename
        End Get
    End Property
End Class

''' <summary>The stop that the program checks while it works: a stop file put beside the program ends it.</summary>
Public NotInheritable Class ProcessStop
    Public Shared ReadOnly Property StopPath As String
        Get
            Return IO.Path.Combine(Application.StartupPath, "Process.stop")
        End Get
    End Property

    Public Shared Function IsStopped(ByVal path As String) As Boolean
        Return IO.File.Exists(path)
    End Function
End Class

''' <summary>Amount and text helpers of the printed annexures.</summary>
Public NotInheritable Class PrnDt
    Public Shared Function ValToAmt_D(ByVal value As Object) As Double
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Return Math.Round(Val(CStr(value)), 2)
    End Function

    Public Shared Function UTrim(ByVal value As Object) As String
        Return UCase(Trim(CStr(value)))
    End Function
End Class

End Namespace
