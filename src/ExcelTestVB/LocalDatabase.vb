Imports MySql.Data.MySqlClient

''' <summary>The local database's calls as the CSI download form makes them.</summary>
Partial Public Module ModGlobal

    ''' <summary>The kind of the local database (MyDbStatic.g_DbType).</summary>
    Public ReadOnly Property modglobalconstants As String
        Get
            Return MyDbStatic.g_DbType
        End Get
    End Property

    ''' <summary>MyDbStatic.GetInitialData on the local database; dataPath is where a file database would lie.</summary>
    Public Function SelectDatabase(ByVal sql As String, ByVal dbType As String, ByVal dataPath As String) As DataSet
        Return MyDbStatic.GetInitialData(sql, dbType, ModMain.DbCon)
    End Function

    ''' <summary>MyDbStatic.ExecuteQuery on the local database; dataPath is where a file database would lie.</summary>
    Public Function UpdateDatabase(ByVal sql As String, ByVal dbType As String, ByVal dataPath As String) As Boolean
        Return MyDbStatic.ExecuteQuery(sql, dbType, ModMain.DbCon)
    End Function
End Module

''' <summary>The local database (MariaDB, whose connection string is db.ConnectionString).</summary>
Public NotInheritable Class MyDbStatic

    Public Shared ReadOnly Property g_UserId As String
        Get
            Return ExcelTestVB.RegCheck.GetUserID()
        End Get
    End Property

    ''' <summary>The kind of database: MariaDB is the only one here.</summary>
    Public Shared ReadOnly Property g_DbType As String
        Get
            Return "MySql"
        End Get
    End Property

    ''' <summary>The query's rows; Nothing when the database could not run it (the failure is logged).</summary>
    Public Shared Function GetInitialData(ByVal sql As String, ByVal dbType As String, ByVal connectionString As String) As DataSet
        Try
            Dim ds As New DataSet
            Using adapter As New MySqlDataAdapter(sql, connectionString)
                adapter.Fill(ds)
            End Using
            Return ds
        Catch ex As MySqlException
            ModGlobal.WriteErrorLog(ex, "MyDbStatic", "GetInitialData")
            Return Nothing
        End Try
    End Function

    ''' <summary>True when the statement ran; False when the database could not run it (the failure is logged).
    ''' The values go to the statement's parameters @p0, @p1 and so on.</summary>
    Public Shared Function ExecuteQuery(ByVal sql As String, ByVal dbType As String, ByVal connectionString As String, ByVal ParamArray values() As Object) As Boolean
        Try
            Using connection As New MySqlConnection(connectionString)
                connection.Open()
                Using command As New MySqlCommand(sql, connection)
                    For i As Integer = 0 To values.Length - 1
                        command.Parameters.AddWithValue("@p" & i, values(i))
                    Next
                    command.ExecuteNonQuery()
                End Using
            End Using
            Return True
        Catch ex As MySqlException
            ModGlobal.WriteErrorLog(ex, "MyDbStatic", "ExecuteQuery")
            Return False
        End Try
    End Function
End Class

Partial Public NotInheritable Class ModMain
    ''' <summary>The local database's connection string (db.ConnectionString).</summary>
    Public Shared ReadOnly Property DbCon As String
        Get
            Return ExcelTestVB.db.ConnectionString
        End Get
    End Property

    ''' <summary>The error, to the program's log (ModGlobal.WriteErrorLog); no mail is sent.</summary>
    Public Shared Sub ExceptionTemplate_NoMail(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        ModGlobal.WriteErrorLog(ex, formName, procedure)
    End Sub
End Class
