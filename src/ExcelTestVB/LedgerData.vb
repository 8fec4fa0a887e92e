Imports MySql.Data.MySqlClient

Namespace ExcelTestVB

''' <summary>
''' The local database (MariaDB, My.Settings.LedgerConnectionString): the TAN the program works for,
''' its app type, and the portal login kept for that TAN (LedgerDetails).
''' </summary>
Public Class LedgerData
    Public TANNO As String = ""
    Public apptypeval As String = ""
    Public LedgerDaClient As String = ""

    ''' <summary>Reads the app type, and the TAN it is kept for into TANNO. The request id names the read in the log.</summary>
    Public Function GetAppType(ByVal requestId As String) As String
        Dim ds As DataSet = GetLocalLedgerValue("SELECT TANNo, AppType FROM LedgerDetails ORDER BY TANNo LIMIT 1", LedgerDaClient, requestId)
        If ds.Tables(0).Rows.Count = 0 Then Return ""
        TANNO = ds.Tables(0).Rows(0)("TANNo").ToString()
        Return ds.Tables(0).Rows(0)("AppType").ToString()
    End Function

    Public Function GetLocalLedgerValue(ByVal sql As String, ByVal client As String, ByVal requestId As String) As DataSet
        LogData(sql, client, requestId)
        Dim ds As New DataSet
        Using cn As New MySqlConnection(My.Settings.LedgerConnectionString), da As New MySqlDataAdapter(sql, cn)
            da.Fill(ds)
        End Using
        Return ds
    End Function

    ''' <summary>Keeps the portal login for a TAN.</summary>
    Public Sub SaveLedgerCredentials(ByVal tan As String, ByVal userId As String, ByVal password As String)
        Using cn As New MySqlConnection(My.Settings.LedgerConnectionString),
              cmd As New MySqlCommand("INSERT INTO LedgerDetails (TANNo, KManUID, KManPwd) VALUES (@tan, @uid, @pwd) ON DUPLICATE KEY UPDATE KManUID = @uid, KManPwd = @pwd", cn)
            cmd.Parameters.AddWithValue("@tan", tan)
            cmd.Parameters.AddWithValue("@uid", userId)
            cmd.Parameters.AddWithValue("@pwd", password)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Class

End Namespace

Namespace My
    Partial Friend NotInheritable Class MySettings

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),
         Global.System.Configuration.DefaultSettingValueAttribute("server=localhost;port=3306;database=tdsutility;uid=tdsutility;pwd=tdsutility;SslMode=None")>
        Public ReadOnly Property LedgerConnectionString() As String
            Get
                Return CType(Me("LedgerConnectionString"), String)
            End Get
        End Property
    End Class
End Namespace
