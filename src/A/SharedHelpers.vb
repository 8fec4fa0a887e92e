' The helpers the licence checks, ciphers and database code of A call; most hand on to a routine of
' this folder that does the same work, or to the program's own helpers.

''' <summary>The local database and the machine check the licence queries use (A/ClsValidation).</summary>
Partial Public Module ModGlobal
    ''' <summary>
    ''' Read from the application settings on every get, with nothing cached; GetDefaultServer in
    ''' UiMessageHandler parses this same setting.
    ''' </summary>
    Public ReadOnly Property ConnectionString As String
        Get
            Return My.Settings.LedgerConnectionString
        End Get
    End Property

    ''' <summary>When True, the machine counts as registered whatever the licence source says.</summary>
    Public MachineCheckOverride As Boolean
End Module

Partial Public NotInheritable Class ModMain
    Public Shared ReadOnly Property FormType As String
        Get
            ' A read-only view of ModGlobal.formType as it is at the moment of the read, so
            ' callers that need a different value must set that field.
            Return ModGlobal.formType
        End Get
    End Property

    ''' <summary>The sheet that holds the return's parameters.</summary>
    Public Shared ReadOnly Property DataSheet As DevExpress.Spreadsheet.Worksheet
        Get
            ' Returns whatever ModGlobal.wsMain refers to at each read, so replacing that field
            ' redirects every caller of DataSheet.
            Return ModGlobal.wsMain
        End Get
    End Property

    ''' <summary>The first year of the return's financial year, as ValidateLicence reads it.</summary>
    Public Shared FinancialYear As Integer
End Class

Namespace A

    Partial Module cad453ec2b37a468fdae18181f82c4257

        ''' <summary>The field separator of the licence files.</summary>
        Public ReadOnly Property cf049a5478c0a8a1d5262903ad57cd4cf As String
            Get
                ' The look-up only converts its key to text, so the key passed here fixes the
                ' separator used for every licence field.
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708)
            End Get
        End Property

        Public ReadOnly Property c88b6fbc763c4a5258841f44d8f1a0bc4 As String
            Get
                ' The key here is the property's own name and the look-up returns its key as text,
                ' so the property returns its own name; the next two properties work the same way.
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f("c88b6fbc763c4a5258841f44d8f1a0bc4")
            End Get
        End Property

        Public ReadOnly Property c5b78f9e88d1bf2a9f120200d8677ecf6 As String
            Get
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f("c5b78f9e88d1bf2a9f120200d8677ecf6")
            End Get
        End Property

        Public ReadOnly Property c2cd4f0a1e171d979aba26628c8d4223d As String
            Get
                Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f("c2cd4f0a1e171d979aba26628c8d4223d")
            End Get
        End Property

        ''' <summary>The folder of a path, ending in a separator.</summary>
        Public Function c0410d0f42a4eb3998a2824bfc30d0715(ByVal path As String) As String
            ' Trailing slashes are stripped first so that a folder path yields its parent:
            ' "C:\App\Data\" becomes "C:\App\Data", then "C:\App", then "C:\App\". A file path
            ' "C:\App\a.lic" gives "C:\App\". A Nothing path throws at TrimEnd.
            Return System.IO.Path.GetDirectoryName(path.TrimEnd("\"c, "/"c)) & "\"
        End Function

        Public Function GetFolderOf(ByVal path As String) As String
            ' GetFolderOf, GetAppFolder, GetFilePath and GetBaseFolder all return exactly this
            ' function's result, so each gives the folder of its path and never the path itself.
            Return c0410d0f42a4eb3998a2824bfc30d0715(path)
        End Function

        Public Function GetAppFolder(ByVal path As String) As String
            Return c0410d0f42a4eb3998a2824bfc30d0715(path)
        End Function

        Public Function GetFilePath(ByVal path As String) As String
            Return c0410d0f42a4eb3998a2824bfc30d0715(path)
        End Function

        Public Function GetBaseFolder(ByVal path As String) As String
            Return c0410d0f42a4eb3998a2824bfc30d0715(path)
        End Function

        Public Function PathExists(ByVal path As String) As Boolean
            ' Directory.Exists answers False rather than throwing for Nothing or malformed paths,
            ' for a path that names a file, and when access is denied.
            Return System.IO.Directory.Exists(path)
        End Function

        ''' <summary>Whether the machine is online (TdsModule's check).</summary>
        Public Function c984a342ad74c161fcf89225bd7ffe3a3() As Boolean
            Return TdsModule.CheckConnection()
        End Function

        ''' <summary>The proxy kept beside the program; the settings come back through the ByRef values.</summary>
        Public Function ReadProxySettings(ByVal path As String, ByRef host As String, ByRef port As Integer, ByRef user As String, ByRef password As String) As Object
            ' Touching My.Forms creates the form's default instance if none exists; the caller's
            ' variables change only as far as getproxySetting writes back through its own
            ' parameters.
            My.Forms.Frm_ExcelUtility.getproxySetting(path, host, port, user, password)
            ' Always Nothing, so callers must read the settings from the ByRef arguments.
            Return Nothing
        End Function

        ''' <summary>An open connection to the access database cOpenAccessConnection last set up.</summary>
        Public Function GetConnection() As OleDb.OleDbConnection
            ' A new connection on every call, built from cGF.strConnectionNewConfig as it stands
            ' at that moment, so that field must be set before the first call.
            Dim connection As New OleDb.OleDbConnection(cGF.strConnectionNewConfig)
            ' If Open throws, the connection is never returned; on success the caller owns it and
            ' must close or dispose it.
            connection.Open()
            Return connection
        End Function

        ' The key derivers (value, modulus, offset) of the licence files.
        Public Function Decrypt(ByVal value As String, ByVal modulus As Integer, ByVal offset As Integer) As String
            ' Decrypt, BuildKey, EncodeValue, EncodeText and decr all pass their three arguments
            ' unchanged to ca67201fbe93a7cb191221abf8a835cf9, so they give identical results for
            ' the same input whatever their names say.
            Return ca67201fbe93a7cb191221abf8a835cf9(value, modulus, offset)
        End Function

        Public Function BuildKey(ByVal value As String, ByVal modulus As Integer, ByVal offset As Integer) As String
            Return ca67201fbe93a7cb191221abf8a835cf9(value, modulus, offset)
        End Function

        Public Function EncodeValue(ByVal value As String, ByVal modulus As Integer, ByVal offset As Integer) As String
            Return ca67201fbe93a7cb191221abf8a835cf9(value, modulus, offset)
        End Function

        Public Function EncodeText(ByVal value As String, ByVal modulus As Integer, ByVal offset As Integer) As String
            Return ca67201fbe93a7cb191221abf8a835cf9(value, modulus, offset)
        End Function

        Public Function decr(ByVal value As String, ByVal modulus As Integer, ByVal offset As Integer) As String
            Return ca67201fbe93a7cb191221abf8a835cf9(value, modulus, offset)
        End Function

        ' The decoders (encoded value, key) of the licence files.
        Public Function Decrypt(ByVal value As String, ByVal key As String) As String
            ' This Decrypt differs from the one above only in taking two arguments, which is how
            ' VB picks between them. It and the other eight two-argument functions of this module
            ' all return cc38ae6d4ae5f235a097f7b68cbc92d44's result unchanged.
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function

        Public Function DecodeValue(ByVal value As String, ByVal key As String) As String
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function

        Public Function DecodeText(ByVal value As String, ByVal key As String) As String
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function

        Public Function DecodeCommonValue(ByVal value As String, ByVal key As String) As String
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function

        Public Function CombineCode(ByVal value As String, ByVal key As String) As String
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function

        Public Function CWM2(ByVal value As String, ByVal key As String) As String
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function

        Public Function ce851dc0f051628f7c6420dc8d0fb5d69(ByVal value As String, ByVal key As String) As String
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function

        Public Function cbd1b16f4e1edfd4222a9d9713a695639(ByVal value As String, ByVal key As String) As String
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function

        Public Function cde6e6e1ed095ca82ef05fbbf0e81cb2d(ByVal value As String, ByVal key As String) As String
            Return cc38ae6d4ae5f235a097f7b68cbc92d44(value, key)
        End Function
    End Module

    Partial Module BalanceSheet

        ''' <summary>A character as a number: a digit stays, a letter gives its place in the alphabet.</summary>
        Public Function assigncharToNo(ByVal character As String) As String
            ' Any string IsNumeric accepts comes back unchanged, so "7" gives "7" and "12" gives
            ' "12".
            If IsNumeric(character) Then Return character
            ' Only the first character counts: "c" and "cat" both give Asc("C") 67 minus 64, that
            ' is "3". Characters outside A to Z give other numbers, for example "#" gives "-29",
            ' and an empty string makes Asc throw.
            Return CStr(Asc(UCase(character)) - 64)
        End Function

        Public Function cfc6c279c9a5a3a4444799626ca4161e4(ByVal character As String) As String
            Return assigncharToNo(character)
        End Function

        ''' <summary>One character of the key pair, as c_subsrt combines it.</summary>
        Public Function c60dbcd995a2132ad49399d97b8456e49(ByVal first As String, ByVal second As String, ByVal position As Integer) As String
            Return c_subsrt(first, second, position)
        End Function

        Public Function c_Substring(ByVal text As String, ByVal start As Integer, Optional ByVal length As Integer = -1) As String
            ' Mid counts from 1: c_Substring("LICENCE", 3) gives "CENCE", and with length 2 it
            ' gives "CE". Any negative length means to the end, and a start below 1 makes Mid
            ' throw.
            If length < 0 Then Return Mid(text, start)
            Return Mid(text, start, length)
        End Function

        Public Function c_SubstringRange(ByVal text As String, ByVal start As Integer, ByVal length As Integer) As String
            ' The length is passed on unchanged, so a negative length here also returns the rest
            ' of the text.
            Return c_Substring(text, start, length)
        End Function
    End Module

    Partial Module MainModule
        ''' <summary>
        ''' CompareMethod.Text makes InStr, Replace, StrComp and similar calls that take it ignore
        ''' letter case.
        ''' </summary>
        Public Const vbText As CompareMethod = CompareMethod.Text
    End Module

    Partial Module ClsValidation
        ' No licence source here holds these licences: each answers "not licensed".
        Public Function HasLicenceB() As Boolean
            ' None of these reads ModGlobal.MachineCheckOverride, so that flag cannot make them
            ' True.
            Return False
        End Function

        Public Function HasLicenceG() As Boolean
            Return False
        End Function

        Public Function HasLicence2009() As Boolean
            Return False
        End Function

        Public Function HasLicence2015() As Boolean
            Return False
        End Function

        Public Function HasLicence2016() As Boolean
            Return False
        End Function
    End Module

    ''' <summary>The program's log (ExcelTestVB.LogFile).</summary>
    Public NotInheritable Class cbc0195c747bb2d6c47d38677c04b4a61
        Public Shared Sub c8787a3e813c4aa5d8dd40ba5feace412(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
            ' cbc0195c747bb2d6c47d38677c04b4a61, cLog and AppCommon pass message, source and
            ' detail to ShowLog in the same order, so moving between them changes nothing in the
            ' log.
            ExcelTestVB.LogFile.ShowLog(message, source, detail)
        End Sub
    End Class

    Public NotInheritable Class cLog
        Public Shared Sub WriteLog(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
            ExcelTestVB.LogFile.ShowLog(message, source, detail)
        End Sub
    End Class

    Public NotInheritable Class AppCommon
        Public Shared Sub WriteLog(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
            ExcelTestVB.LogFile.ShowLog(message, source, detail)
        End Sub

        Public Shared Function DriveExists(ByVal drive As String) As Boolean
            Return System.IO.Directory.Exists(drive)
        End Function

        Public Shared Function GetApplicationPath() As String
            ' StartupPath has no trailing separator, unlike the folders
            ' c0410d0f42a4eb3998a2824bfc30d0715 returns, so a caller must add one before appending
            ' a file name.
            Return Application.StartupPath
        End Function

        Public Shared ReadOnly Property ActiveSheet As DevExpress.Spreadsheet.Worksheet
            Get
                ' Looked up on each read, so it follows the user's sheet changes;
                ' ModGlobal.workbook must be set before the first read.
                Return ModGlobal.workbook.Worksheets.ActiveWorksheet
            End Get
        End Property
    End Class

    ''' <summary>Where the TDS database lives: the access database under the program, unless
    ''' DatabaseLocation selects the MySQL database.</summary>
    Public NotInheritable Class cGF
        Public Shared DatabaseLocation As String = ""
        ''' <summary>
        ''' GetConnection reads this field at call time and does not fill it.
        ''' </summary>
        Public Shared strConnectionNewConfig As String = ""

        ''' <summary>The MySQL database's passwords are not kept beside the program: none is known.</summary>
        Public Shared Function GetDbTDSPass(ByVal accessFilePath As String) As String
            ' The path argument is never read; the same holds for GetCatTDSPass.
            Return ""
        End Function

        Public Shared Function GetCatTDSPass(ByVal accessFilePath As String) As String
            Return ""
        End Function
    End Class

    ''' <summary>The database settings kept in the data folder (ModuleGeneral reads the files).</summary>
    Public NotInheritable Class ConnectionSettings
        Public Shared DatabaseType As String = ""
        Public Shared CachedSetting As String = ""

        Public Shared Function ReadDatabaseType(ByVal folderPath As String) As String
            ' Returns the first line without storing it in DatabaseType, which
            ' BuildConnectionString reads, so a caller must store the result there.
            Return ModuleGeneral.ReadFirstLine(folderPath)
        End Function

        Public Shared Function ReadSetting(ByVal key As String, ByVal folderPath As String) As String
            Return ModuleGeneral.ReadSettingLine(key, folderPath)
        End Function

        Public Shared Function GetServerName(ByVal folderPath As String) As String
            ' The setting's key comes from the look-up, which returns its argument as text, so the
            ' key alone chooses which line is read; GetDatabaseName works the same way.
            Return ModuleGeneral.ReadSettingLine(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(101054), folderPath)
        End Function

        Public Shared Function GetDatabaseName(ByVal folderPath As String) As String
            Return ModuleGeneral.ReadSettingLine(c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26632), folderPath)
        End Function
    End Class

    Partial Module CommonFunctions
        Public Const ErrorTitle As String = "Error"
        Public Const ExecuteErrorTitle As String = "Error"
        Public Const LicenceErrorTitle As String = "Licence"
        Public Const ConnectionInfoTitle As String = "Connection"
        Public Const QueryErrorSource As String = "CommonFunctions.Query"
        Public Const ImportErrorSource As String = "CommonFunctions.ImportTemplateData"
        Public Const LicenceErrorSource As String = "CommonFunctions.GetLicenceCode"
        Public Const ConnectionErrorSource As String = "CommonFunctions.CheckConnection"
        Public Const ConnectionInfoSource As String = "CommonFunctions.GetDataSet"

        ''' <summary>The connection string for the database ConnectionSettings names.</summary>
        Public Function BuildConnectionString(ByVal userId As String, ByVal serverName As String) As String
            ' Only the exact text "MYSQL" selects the MySQL form; any other value falls through to
            ' the Jet form.
            If ConnectionSettings.DatabaseType = "MYSQL" Then
                ' The database name comes from DefaultDatabase, not from a parameter, and neither
                ' form adds a password.
                Return "Data Source=" & serverName & ";database=" & DefaultDatabase & ";user id=" & userId
            End If
            ' For example, userId "admin" and serverName "C:\Data\tds.mdb" give
            ' "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\Data\tds.mdb;User Id=admin". The
            ' Jet 4.0 provider is available only to 32-bit processes.
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & serverName & ";User Id=" & userId
        End Function
    End Module

    ''' <summary>The errors of the database helpers, shown to the user and written to the log.</summary>
    Public NotInheritable Class UiMessageHandler
        Public Shared Sub ShowError(ByVal message As Object, ByVal title As Object, ByVal source As Object)
            ' An Exception shows only its Message in the box while the log receives the whole
            ' object; anything else is turned into text with CStr.
            Dim text As String = If(TypeOf message Is Exception, DirectCast(message, Exception).Message, CStr(message))
            ' The title goes into ShowLog's third argument, where the log wrappers pass detail.
            ExcelTestVB.LogFile.ShowLog(message, source, title)
            MsgBox(text, MsgBoxStyle.Critical, title)
        End Sub

        ''' <summary>The server of the local database's setting.</summary>
        Public Shared Function GetDefaultServer() As String
            ' Parses the same setting ModGlobal.ConnectionString returns; the builder throws
            ' ArgumentException if that text holds a keyword the MySQL client does not know.
            Return New MySql.Data.MySqlClient.MySqlConnectionStringBuilder(My.Settings.LedgerConnectionString).Server
        End Function
    End Class
End Namespace
