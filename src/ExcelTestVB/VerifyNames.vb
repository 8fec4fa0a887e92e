Imports MySql.Data.MySqlClient

''' <summary>Flags the verification keeps while it runs.</summary>
Public NotInheritable Class ModFlags
    Public Shared continueValidation As Boolean
End Class

''' <summary>The database command the verification uses; it closes its connection when done.</summary>
Public NotInheritable Class ModDatabase
    Public Shared ReadOnly dbObject As New MySqlCommand() With {.Connection = New MySqlConnection()}
End Class

Public NotInheritable Class NewActBlockFunction
    Public Shared Function CellValueToText(ByVal value As Object) As String
        Return If(value Is Nothing, "", value.ToString())
    End Function
End Class

Public NotInheritable Class TextCleaner
    Public Shared Function Clean(ByVal value As Object) As String
        Return CleanText(value)
    End Function
End Class

Public Module TextCleaning
    ''' <summary>A cell's text without its control characters and surrounding spaces.</summary>
    Public Function CleanText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return New String(CStr(value).Where(Function(ch) Not Char.IsControl(ch)).ToArray()).Trim()
    End Function
End Module
