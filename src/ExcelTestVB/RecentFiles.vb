Imports MySql.Data.MySqlClient

Namespace ExcelTestVB

''' <summary>The recently opened return files, kept in the local database.</summary>
Public Module RecentFiles

    ''' <summary>Set when a file is opened from the recent-file list.</summary>
    Public VfpSelectFlag As Boolean
    ''' <summary>The product type whose recent files are listed with their details.</summary>
    Public ProType As String = "1"

    ''' <summary>A database value as trimmed text: A.modSecundario.NullToString.</summary>
    Public Function FormatValue(ByVal value As Object) As String
        Return A.modSecundario.NullToString(value)
    End Function
End Module

Public NotInheritable Class RegCheck
    Public Shared Function GetUserID() As String
        Return Environment.UserName
    End Function
End Class

''' <summary>The local database (the connection string is the setting LedgerConnectionString).</summary>
Public NotInheritable Class db

    Public Shared ReadOnly Property ConnectionString As String
        Get
            Return My.Settings.LedgerConnectionString
        End Get
    End Property

    ''' <summary>Runs the query made of selectText, the value as its parameter, then tailText.</summary>
    Public Shared Function GetDataSet(ByVal selectText As String, ByVal tailText As String, ByVal value As Object) As DataSet
        Dim ds As New DataSet
        Using connection As New MySqlConnection(ConnectionString)
            Using command As New MySqlCommand(selectText & "@value" & tailText, connection)
                command.Parameters.AddWithValue("@value", value)
                Using adapter As New MySqlDataAdapter(command)
                    adapter.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function
End Class

End Namespace
