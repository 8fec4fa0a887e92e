' Runs SQL against either a MySQL server or an OleDb data source, picking the branch on each call
' by comparing cGF.DatabaseLocation with one stored string. cNewConn and cNewConnPwd build the
' connection strings that the open and query methods use. cOpenConnection, cOpenAccessConnection
' and cActionQuery create a connection in the module-level fields, use it, then close it and set
' it to Nothing. The open methods also copy the built string into cGF.strConnectionNewConfig.
' Failures inside their Try blocks are logged through cLog.WriteLog, and for opens a message box
' is shown.
Imports System.Text
Imports System.Text.RegularExpressions
Imports DevExpress.Spreadsheet
Imports MySql.Data.MySqlClient
Namespace A
Partial Module DbCaller

    ''' <summary>
    ''' Shared MySQL state; cActionQuery assigns mySqlCmd and leaves it set, while mySqlConn is
    ''' reset to Nothing after each use.
    ''' </summary>
    Public mySqlConn As MySqlConnection
    Public mySqlCmd As MySqlCommand
    Public mySqlTran As MySqlTransaction

    ''' <summary>
    ''' OleDb counterparts of the MySQL fields, used when DatabaseLocation does not match.
    ''' </summary>
    Public cn As OleDb.OleDbConnection
    Public cmd As OleDb.OleDbCommand
    Public wsTrans As OleDb.OleDbTransaction

    ''' <summary>
    ''' Filled by cNewConn on the MySQL branch from cGF lookups keyed by the file path, and keeps
    ''' the last values fetched.
    ''' </summary>
    Public dbTDSpass As String
    Public catTDSpass As String

    ''' <summary>
    ''' Returns either a MySQL string built from the two fetched passwords and dbName, or an OleDb
    ''' string for a file named dbName under the application folder; accessFilePath is read only on
    ''' the MySQL branch.
    ''' </summary>
    Function cNewConn(ByVal dbName As String, ByVal accessFilePath As String) As String
        Dim constr As String = ""
        Dim dbLocPath As String = ""
        If cGF.DatabaseLocation = cStrings.GetString(11947) Then
            cLog.WriteLog(cStrings.GetString(76209), cStrings.GetString(21981) & accessFilePath, cStrings.GetString(76224))
            dbTDSpass = cGF.GetDbTDSPass(accessFilePath)
            ' Logs a fixed placeholder in place of the fetched password.
            cLog.WriteLog(cStrings.GetString(76257), cStrings.GetString(21981) & accessFilePath & cStrings.GetString(76274) & "****", cStrings.GetString(76224))
            catTDSpass = cGF.GetCatTDSPass(accessFilePath)
            Dim strSecond As String = cStrings.GetString(75838)
            Dim strFirst As String = cStrings.GetString(75829)
            constr = cStrings.GetString(75861) & dbTDSpass & cStrings.GetString(75878) & catTDSpass & cStrings.GetString(75891) & dbName & cStrings.GetString(75912) & strFirst & cStrings.GetString(75923) & strSecond & cStrings.GetString(75944)
            ' Masks each password= or pwd= value, ignoring case, before logging; the match stops
            ' at the next semicolon, so "Server=h;Pwd=abc;Database=d" becomes
            ' "Server=h;Pwd=****;Database=d".
            cLog.WriteLog(cStrings.GetString(76293), cStrings.GetString(76310) & Regex.Replace(constr, "(?i)(password|pwd)\s*=[^;]*", "$1=****"), cStrings.GetString(76224))
        Else
            dbLocPath = Application.StartupPath & cStrings.GetString(35656) & dbName
            constr = cStrings.GetString(76329) & dbLocPath
        End If

        Return constr

    End Function

    ''' <summary>
    ''' Builds an OleDb string directly from the given path; on the MySQL branch it returns an empty
    ''' string.
    ''' </summary>
    Function cNewConnPwd(ByVal accessFilePath As String) As String
        cNewConnPwd = ""
        If cGF.DatabaseLocation <> cStrings.GetString(11947) Then
            cNewConnPwd = cStrings.GetString(76329) & accessFilePath
        End If
    End Function

    ''' <summary>
    ''' Works as a connectivity check: it returns True once the connection opens and a transaction
    ''' starts, then records the string and closes the connection. The dbTDSpass parameter shadows
    ''' the module field here, and cNewConn fills that field itself.
    ''' </summary>
    Public Function cOpenConnection(ByVal dbTDSpass As String, ByVal dbName As String, ByVal accessFilePath As String) As Boolean
        Try
            If cGF.DatabaseLocation = cStrings.GetString(11947) Then
                mySqlConn = New MySqlConnection(cNewConn(dbName, accessFilePath))
                mySqlConn.Open()
                mySqlTran = mySqlConn.BeginTransaction
                cOpenConnection = True
                ' cNewConn runs again here, so on the MySQL branch both passwords are fetched and
                ' logged a second time.
                cGF.strConnectionNewConfig = cNewConn(dbName, accessFilePath)
                If mySqlConn.State = ConnectionState.Open Then
                    mySqlConn.Close()
                End If
                mySqlConn = Nothing
            Else
                cn = New OleDb.OleDbConnection(cNewConn(dbName, accessFilePath))
                cn.Open()
                wsTrans = cn.BeginTransaction
                cOpenConnection = True
                cGF.strConnectionNewConfig = cNewConn(dbName, accessFilePath)
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                cn = Nothing
            End If
        Catch ex As Exception
            cOpenConnection = False
            ' Picks one of two failure messages depending on whether a file named by
            ' accessFilePath plus a fixed suffix exists.
            Dim fs As New Scripting.FileSystemObject
            Dim strFile As String = accessFilePath & cStrings.GetString(76527)

            If Not fs.FileExists(strFile) Then
                MsgBox(cStrings.GetString(76556), MsgBoxStyle.OkOnly)
            Else
                MsgBox(cStrings.GetString(76649), MsgBoxStyle.OkOnly)
            End If
            cLog.WriteLog(ex, cStrings.GetString(76692), cStrings.GetString(76733))
        End Try
    End Function

    ''' <summary>
    ''' Acts only on the OleDb branch; on the MySQL branch it returns False without touching any
    ''' connection. dbName is passed to cNewConnPwd as the file path.
    ''' </summary>
    Public Function cOpenAccessConnection(ByVal dbName As String) As Boolean
        Try
            cOpenAccessConnection = False
            If cGF.DatabaseLocation <> cStrings.GetString(11947) Then
                cn = New OleDb.OleDbConnection(cNewConnPwd(dbName))
                cn.Open()
                wsTrans = cn.BeginTransaction
                cOpenAccessConnection = True
                cGF.strConnectionNewConfig = cNewConnPwd(dbName)
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                cn = Nothing
            End If
        Catch ex As Exception
            cOpenAccessConnection = False
            MsgBox(cStrings.GetString(76772), MsgBoxStyle.OkOnly)
            cLog.WriteLog(ex, cStrings.GetString(76692), cStrings.GetString(76837))
        End Try


    End Function

    ''' <summary>
    ''' Opens a fresh connection for each statement and returns ExecuteNonQuery's row count
    ''' converted to Boolean, so 3 affected rows gives True and 0 gives False. An exception is
    ''' logged, and the function then returns its default False.
    ''' </summary>
    Public Function cActionQuery(ByVal qry As String, ByVal dbName As String, ByVal accessFilePath As String) As Boolean
        Try
            Dim blnResult As Boolean
            If cGF.DatabaseLocation = cStrings.GetString(11947) Then
                mySqlConn = New MySqlConnection(cNewConn(dbName, accessFilePath))
                mySqlConn.Open()
                mySqlCmd = New MySqlCommand
                mySqlCmd.Connection = mySqlConn
                mySqlCmd.CommandType = CommandType.Text
                mySqlCmd.CommandText = qry
                blnResult = mySqlCmd.ExecuteNonQuery
                If mySqlConn.State = ConnectionState.Open Then
                    mySqlConn.Close()
                End If
                mySqlConn = Nothing
            Else
                cn = New OleDb.OleDbConnection(cNewConn(dbName, accessFilePath))
                cn.Open()
                cmd = New OleDb.OleDbCommand
                cmd.Connection = cn
                cmd.CommandType = CommandType.Text
                cmd.CommandText = qry
                blnResult = cmd.ExecuteNonQuery
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
                cn = Nothing
            End If
            Return blnResult
        Catch ex As Exception
            ' Closes whichever connection the failed branch left open, so the shared fields do not
            ' carry an open connection into the next call.
            If mySqlConn IsNot Nothing AndAlso mySqlConn.State = ConnectionState.Open Then
                mySqlConn.Close()
            End If
            mySqlConn = Nothing
            If cn IsNot Nothing AndAlso cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn = Nothing
            cLog.WriteLog(ex, cStrings.GetString(75693), cStrings.GetString(75708))
        End Try


    End Function

    Public Function cActionQuery2(ByVal qry As String, ByVal dbName As String) As Boolean
    End Function

    ''' <summary>
    ''' Uses the OleDb string from cNewConnPwd with local connection and command objects, leaving
    ''' the module fields untouched; it returns True unless the statement throws.
    ''' </summary>
    Public Function cInsertNewRowinCatalog(ByVal qry As String, ByVal compId As Integer, ByVal dbName As String) As Boolean
        cInsertNewRowinCatalog = True
        Dim provider As String = cNewConnPwd(dbName)
        Dim CmdToExecute As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim accessConnection As OleDb.OleDbConnection = New OleDb.OleDbConnection(provider)
        Try
            Dim catalogKey As String = compId.ToString & dbName.ToLower.Replace(cStrings.GetString(76896), "").Replace(cStrings.GetString(76905), "")
            If (accessConnection.State = ConnectionState.Closed) Then
                accessConnection.Open()
            End If
            CmdToExecute.Connection = accessConnection
            CmdToExecute.CommandText = qry
            CmdToExecute.ExecuteNonQuery()
            If (accessConnection.State = ConnectionState.Open) Then
                accessConnection.Close()
            End If
            CmdToExecute = Nothing

        Catch ex As Exception
            ' Closes the local connection on failure, because the Close on the success path was
            ' skipped.
            If (accessConnection.State = ConnectionState.Open) Then
                accessConnection.Close()
            End If
            cInsertNewRowinCatalog = False
            cLog.WriteLog(ex, cStrings.GetString(76692), "cInsertNewRowinCatalog")
        End Try

    End Function


End Module
End Namespace
