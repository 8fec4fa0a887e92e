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
        Return ExcelTestVB.Frm_ExcelUtility.CleanText(value)
    End Function
End Class
