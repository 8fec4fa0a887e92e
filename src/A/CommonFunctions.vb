' Shared helpers and state for the program. The module reads a licence code from an XML file
' beside the executable and keeps a growable array of CRLF-separated records. It runs text queries
' against either MySQL or OLE DB, choosing between them by ConnectionSettings.DatabaseType, which
' CheckConnection sets. It also lists tables from an OLE DB source and runs a MySQL load command.
' The query helpers store their connection, command and adapter in public module fields, so those
' fields only ever hold the most recent call's objects, and each call sets the connection field
' back to Nothing when it finishes.
Namespace A
Partial Module CommonFunctions


    ''' <summary>
    ''' Returns "1" unless the file yields a ProductLicence element; if there are several, the first
    ''' one's inner text wins.
    ''' </summary>
    Public Function GetLicenceCode() As String
        Dim licenceCode = "1"
        Try
            Dim settingsFilePath = Application.StartupPath & "\Customization.xml"

            Dim settingsDocument As New Xml.XmlDocument()
            ' With no resolver, loading never fetches external resources such as DTDs that the
            ' file refers to.
            settingsDocument.XmlResolver = Nothing
            Dim licenceNodes As Xml.XmlNodeList
            Try
                If IO.File.Exists(settingsFilePath) Then
                    Dim settingsFileInfo As New IO.FileInfo(settingsFilePath)
                    ' An empty file is skipped rather than loaded. Any load failure is swallowed
                    ' by the inner Catch, so the document stays empty and the default is returned.
                    If settingsFileInfo.Length > 0 Then
                        settingsDocument.Load(settingsFilePath)
                    End If
                End If
            Catch loadException As Exception
            End Try
            ' This runs even when nothing was loaded; an empty XmlDocument yields zero nodes, so
            ' licenceCode keeps its default.
            licenceNodes = settingsDocument.GetElementsByTagName("ProductLicence")
            If licenceNodes.Count > 0 Then
                licenceCode = licenceNodes(0).InnerText
            End If
        Catch ex As Exception
            ' Only failures outside the load reach this handler, and the default code is still
            ' returned afterwards.
            UiMessageHandler.ShowError("Error while reading licence code from Customization.xml file." & ex.Message, LicenceErrorTitle, LicenceErrorSource)
        End Try

        Return licenceCode
    End Function

    Public Function GetCalculatorVersion() As Double
        Return 2.166
    End Function

    Public CurrentFileName As String
    Public IsProcessing As Boolean
    Public CurrentIndex As Integer
    Public CurrentSheetName As String
    Public CurrentAmount As Double

    ''' <summary>
    ''' This array must be allocated before AddRecordLine is first called, because UBound on a
    ''' Nothing array raises an error.
    ''' </summary>
    Public RecordLines() As String

    Public Sub AddRecordLine(ByVal recordLine As String)
        ' Each call copies the whole array into one a slot longer, so appending n lines copies
        ' O(n²) elements. Example: with UBound 2 the array grows to UBound 3, and the new line
        ' lands at index 3.
        ReDim Preserve RecordLines(UBound(RecordLines) + 1)    ' preserve the data and increase array
        RecordLines(UBound(RecordLines)) = recordLine
    End Sub


    ''' <summary>
    ''' fieldNumber is 1-based, and recordIndex is rounded by CInt. Example: "a", "b", "c" each
    ''' followed by vbCrLf splits into {"a","b","c",""}. With fieldNumber 2, index 1 becomes
    ''' fieldValue, and the loop rebuilds a, value, c, each followed by TextHelper.NewLine().
    ''' </summary>
    Public Sub UpdateRecordField(ByVal recordIndex As Double, ByVal fieldNumber As Double, ByVal fieldValue As Double)
        Dim recordFields As Object = Split(RecordLines(CInt(recordIndex)), vbCrLf, -1)
        Dim i As Double
        Dim updatedRecord As String = ""
        recordFields(fieldNumber - 1) = fieldValue
        ' The loop stops one short of the last element, which drops the empty piece after a
        ' trailing vbCrLf. A record without a trailing line break therefore loses its final field.
        For i = 0 To UBound(recordFields) - 1
            updatedRecord = updatedRecord & recordFields(i) & TextHelper.NewLine()
        Next
        RecordLines(CInt(recordIndex)) = updatedRecord
    End Sub

    ''' <summary>
    ''' Returns the filled DataSet, or Nothing after the error has been shown. Only the MySQL branch
    ''' substitutes a default server when serverName is empty.
    ''' </summary>
    Public Function GetDataSet(ByVal query As String, ByVal userId As String, ByVal serverName As String) As DataSet
        Try
            Dim resultSet As New DataSet
            If ConnectionSettings.DatabaseType = "MYSQL" Then
                If serverName = "" Then
                    serverName = UiMessageHandler.GetDefaultServer()
                End If

                UiMessageHandler.ShowError(ConnectionInfoTitle, "Data Source=" & serverName & ";database=" & DefaultDatabase & ";user id=" & userId, ConnectionInfoSource)
                MySqlConn = New MySql.Data.MySqlClient.MySqlConnection(BuildConnectionString(userId, serverName))
                MySqlConn.Open()
                MySqlCmd = New MySql.Data.MySqlClient.MySqlCommand
                MySqlCmd.Connection = MySqlConn
                MySqlCmd.CommandType = CommandType.Text
                MySqlCmd.CommandText = query
                MySqlAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlCmd)
                Dim mySqlRows As Integer
                mySqlRows = MySqlAdapter.Fill(resultSet)
                ' The connection is closed and cleared here, so the Catch block's IsNot Nothing
                ' check only finds a connection left over from a failure.
                If MySqlConn.State = ConnectionState.Open Then
                    MySqlConn.Close()
                End If
                MySqlConn = Nothing
            Else
                OleConn = New OleDb.OleDbConnection(BuildConnectionString(userId, serverName))
                OleConn.Open()
                OleCmd = New OleDb.OleDbCommand
                OleCmd.Connection = OleConn
                OleCmd.CommandType = CommandType.Text
                OleCmd.CommandText = query
                OleAdapter = New OleDb.OleDbDataAdapter(OleCmd)
                Dim oleRows As Integer
                oleRows = OleAdapter.Fill(resultSet)
                If OleConn.State = ConnectionState.Open Then
                    OleConn.Close()
                End If
                OleConn = Nothing
            End If
            Return resultSet
        Catch ex As Exception
            ' The connection may be Nothing if the failure came while building it, or merely
            ' unopened if Open failed; both checks cover these cases.
            If ConnectionSettings.DatabaseType = "MYSQL" Then
                If MySqlConn IsNot Nothing AndAlso MySqlConn.State = ConnectionState.Open Then
                    MySqlConn.Close()
                End If
                MySqlConn = Nothing
            Else
                If OleConn IsNot Nothing AndAlso OleConn.State = ConnectionState.Open Then
                    OleConn.Close()
                End If
                OleConn = Nothing
            End If
            UiMessageHandler.ShowError(ex, ErrorTitle, QueryErrorSource)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Follows the same flow as GetDataSet but discards the filled data. It returns True only when
    ''' Fill completed, and False after showing the error.
    ''' </summary>
    Public Function ExecuteQuery(ByVal query As String, ByVal userId As String, ByVal serverName As String) As Boolean
        Dim resultSet As New DataSet
        Dim filledRows As Integer
        Dim succeeded As Boolean
        Try
            If ConnectionSettings.DatabaseType = "MYSQL" Then
                MySqlConn = New MySql.Data.MySqlClient.MySqlConnection(BuildConnectionString(userId, serverName))
                MySqlConn.Open()
                MySqlCmd = New MySql.Data.MySqlClient.MySqlCommand
                MySqlCmd.Connection = MySqlConn
                MySqlCmd.CommandType = CommandType.Text
                MySqlCmd.CommandText = query
                MySqlAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlCmd)
                Dim mySqlRows As Integer
                mySqlRows = MySqlAdapter.Fill(resultSet)
                succeeded = True
                If MySqlConn.State = ConnectionState.Open Then
                    MySqlConn.Close()
                End If
                MySqlConn = Nothing
            Else
                OleConn = New OleDb.OleDbConnection(BuildConnectionString(userId, serverName))
                OleConn.Open()
                OleCmd = New OleDb.OleDbCommand
                OleCmd.Connection = OleConn
                OleCmd.CommandType = CommandType.Text
                OleCmd.CommandText = query
                OleAdapter = New OleDb.OleDbDataAdapter(OleCmd)
                filledRows = OleAdapter.Fill(resultSet)
                succeeded = True
                If OleConn.State = ConnectionState.Open Then
                    OleConn.Close()
                End If
                OleConn = Nothing
            End If
        Catch ex As Exception
            If ConnectionSettings.DatabaseType = "MYSQL" Then
                If MySqlConn IsNot Nothing AndAlso MySqlConn.State = ConnectionState.Open Then
                    MySqlConn.Close()
                End If
                MySqlConn = Nothing
            Else
                If OleConn IsNot Nothing AndAlso OleConn.State = ConnectionState.Open Then
                    OleConn.Close()
                End If
                OleConn = Nothing
            End If
            UiMessageHandler.ShowError(ex, ExecuteErrorTitle, QueryErrorSource)
            Return False
        End Try
        Return succeeded
    End Function

    ''' <summary>
    ''' Shared by GetDataSet, ExecuteQuery and GetExcelTables, each of which overwrites these fields
    ''' on every call.
    ''' </summary>
    Public MySqlConn As MySql.Data.MySqlClient.MySqlConnection
    Public MySqlCmd As MySql.Data.MySqlClient.MySqlCommand
    Public MySqlTrans As MySql.Data.MySqlClient.MySqlTransaction
    Public MySqlAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
    Public OleConn As System.Data.OleDb.OleDbConnection
    Public OleCmd As System.Data.OleDb.OleDbCommand
    Public OleAdapter As System.Data.OleDb.OleDbDataAdapter
    Public OleTrans As OleDb.OleDbTransaction
    Public ServerName As String
    Public DatabaseName As String
    Public ProcessDate As Date
    Public DefaultServer As String
    Public DefaultDatabase As String
    Public DefaultUser As String

    ''' <summary>
    ''' Server and database come from ConnectionSettings for folderPath, while the user is fixed to
    ''' root. Returns True once the command has run, and False after showing the error.
    ''' </summary>
    Public Function ImportTemplateData(ByVal folderPath As String) As Boolean

        ServerName = ConnectionSettings.GetServerName(folderPath)
        Dim loadDataCommandText As String = "LOAD DATA local INFILE  'c:/Templates/.txt' nto table  FIELDS TERMINATED BY ',' LINES TERMINATED BY '\r\n' IGNORE 1 LINES;"
        Dim connectionString As String
        connectionString = ""
        DatabaseName = ConnectionSettings.GetDatabaseName(folderPath)

        Dim hostValue As String = "localhost"
        Dim databaseValue As String = "generaltip"
        Dim userValue As String = "root"


        Dim loadCommand = New MySql.Data.MySqlClient.MySqlCommand

        Try

            connectionString = "Data Source=" & ServerName & ";database=" & DatabaseName & ";user id=" & userValue & ";Convert Zero Datetime=True"
            ' The connection is local rather than the shared field, so the Catch block reaches it
            ' through loadCommand.Connection. That property is still Nothing if the failure
            ' happened before the assignment below.
            Dim importConnection As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(connectionString)
            If importConnection.State = ConnectionState.Closed Then
                importConnection.Open()
            End If
            loadCommand.Connection = importConnection

            loadCommand.CommandType = CommandType.Text
            loadCommand.CommandText = loadDataCommandText
            Dim affectedRows As Integer = loadCommand.ExecuteNonQuery()

            If importConnection.State = ConnectionState.Open Then
                importConnection.Close()
            End If
            importConnection = Nothing
            Return True
        Catch ex As Exception
            If loadCommand.Connection IsNot Nothing AndAlso loadCommand.Connection.State = ConnectionState.Open Then
                loadCommand.Connection.Close()
            End If
            UiMessageHandler.ShowError(ex, ErrorTitle, ImportErrorSource)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' sourcePath goes in the same BuildConnectionString slot that the query methods use for
    ''' serverName. On failure this returns Nothing without showing a message.
    ''' </summary>
    Public Function GetExcelTables(ByVal userId As String, ByVal sourcePath As String) As DataSet
        Try
            OleConn = New OleDb.OleDbConnection(BuildConnectionString(userId, sourcePath))
            OleConn.Open()
            OleCmd = New OleDb.OleDbCommand
            OleCmd.Connection = OleConn
            OleCmd.CommandType = CommandType.Text
            OleAdapter = New OleDb.OleDbDataAdapter(OleCmd)
            Dim tablesSet As DataSet = New DataSet()
            ' The restriction array is catalog, schema, table name and table type; Nothing means
            ' no filter, so only the type "TABLE" narrows the rows. The returned DataSet holds the
            ' schema rows as its single table.
            tablesSet.Tables.Add(OleConn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"}))
            If OleConn.State = ConnectionState.Open Then
                OleConn.Close()
            End If
            OleConn = Nothing
            Return tablesSet
        Catch ex As Exception
            If OleConn IsNot Nothing AndAlso OleConn.State = ConnectionState.Open Then
                OleConn.Close()
            End If
            OleConn = Nothing
        End Try
        Return Nothing
    End Function


    Public CurrentFormType As String
    Public CsiDateForm As ExcelTestVB.frmcsidate

    Public UploadActivity As BrasatiaPostActivity.PostActivity
    Public DownloadActivity As BrasatiaPostActivity.PostActivity

    Public IsFirstRun As Boolean = True
    Public TotalAmount As Double

    ''' <summary>
    ''' Succeeds only when TDS_Connection.xls exists in folderPath. It records the database type in
    ''' ConnectionSettings, which later decides which provider GetDataSet and ExecuteQuery use. For
    ''' MySQL it returns True once a test connection opens, and a failed open goes through the Catch
    ''' block to False. For other types it opens nothing and returns True only if TDS_Connection.mrr
    ''' is present.
    ''' </summary>
    Public Function CheckConnection(ByVal folderPath As String) As Boolean

        Dim connectionServer As String
        Dim connectionString As String
        connectionServer = ""
        connectionString = ""

        Dim hostValue As String = "localhost"
        Dim databaseValue As String = "generaltip"
        Dim userValue As String = ""

        Dim unusedCommand = New MySql.Data.MySqlClient.MySqlCommand

        Try
            If (System.IO.File.Exists(folderPath & "\TDS_Connection.xls") = True) Then
                ConnectionSettings.CachedSetting = ""
                ConnectionSettings.DatabaseType = ConnectionSettings.ReadDatabaseType(folderPath)
                ' A blank type read from the file falls back to the Localdbname setting.
                If Len(Trim(ConnectionSettings.DatabaseType)) <= 0 Then
                    ConnectionSettings.DatabaseType = ConnectionSettings.ReadSetting("Localdbname", folderPath)
                End If
                If ConnectionSettings.DatabaseType = "MYSQL" Then
                    connectionServer = ConnectionSettings.GetServerName(folderPath)
                    DatabaseName = ConnectionSettings.GetDatabaseName(folderPath)
                    userValue = "root"
                    connectionString = "Data Source=" & connectionServer & ";database=" & DatabaseName & ";user id=" & userValue & ";Convert Zero Datetime=True"
                    Dim testConnection As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(connectionString)
                    If (testConnection.State = ConnectionState.Closed) Then
                        testConnection.Open()
                        MySqlTrans = testConnection.BeginTransaction
                    End If
                    If testConnection.State = ConnectionState.Open Then
                        testConnection.Close()
                    End If
                    testConnection = Nothing
                    Return True
                ElseIf System.IO.File.Exists(folderPath & "\TDS_Connection.mrr") = True Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' Connection and read failures alike end here and report False.
            UiMessageHandler.ShowError(ex, ErrorTitle, ConnectionErrorSource)
            Return False
        End Try

    End Function

End Module
End Namespace
