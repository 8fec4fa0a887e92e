' These functions check license and registration files, each holding three '='-separated lines of
' three columns. The first line's fields go through BuildKey with fixed number pairs to make one
' key per column. The second line's fields are decoded with those keys and compared against the
' third line's plain fields. Every validator returns False when the file is absent, a line is
' empty or any runtime error occurs. The two public flags are shared module state: every validator
' clears IsRegistered once its file opens, and only the REGEDT33 and REGEDT34 validators set both
' flags to match their result.
Imports BrasatiaDownload
Imports BrasatiaPostActivity
Imports WebControlCS
Imports System.IO
Imports System.Drawing.Color
Imports DevExpress.Office.Utils
Imports System.Drawing.Printing
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Model
Imports MySql.Data.MySqlClient
Imports WeTDSIntegrited.Reg_Product
Imports WeTDSIntegrited
Imports ExtExpress
Namespace A
Partial Module ScanEngine
    ''' <summary>
    ''' Cleared by every validator after its file opens, but set True only by a matching
    ''' REGEDT33.DAT or REGEDT34.DAT check.
    ''' </summary>
    Public IsRegistered As Boolean
    ''' <summary>
    ''' Changed only by the two registry validators, which set it to their own result; the text-file
    ''' validators leave it as it was.
    ''' </summary>
    Public IsLicenseValid As Boolean


    Private Function ValidateBrasatiaFile(ByVal folderPath As String) As Boolean
        ' Any runtime error below jumps to ErrorHandler and yields False, for example a missing
        ' line or a line with fewer than three '=' fields, where indexing past the array raises an
        ' error.
        On Error GoTo ErrorHandler

        Dim fso As New Scripting.FileSystemObject
        Dim reader As StreamReader
        Dim key1 As String
        Dim key2 As String
        Dim key3 As String
        Dim value1 As String
        Dim filePath As String = folderPath & "\Brasatia.txt"

        If fso.FileExists(filePath) Then
            reader = New StreamReader(filePath)
        Else : Return False
        End If

        ' ReadLine returns Nothing at end of file, and Len(Nothing) is 0, so an empty file also
        ' takes the early exit below.
        Dim line As String = reader.ReadLine()

        IsRegistered = False

        If Len(line) <= 0 Then
            ' Exit Function leaves the function's default result, False.
            Exit Function
        End If

        Dim parts As Object
        Dim value2 As String

        Dim value3 As String

        ' A limit of -1 keeps every field, but only fields 0 to 2 are read, so any extra '='
        ' fields are ignored.
        parts = Split(line, "=", -1, CompareMethod.Text)

        ' Each column of the first line gets its own number pair, so the same text gives a
        ' different key in each column.
        key1 = BuildKey(parts(0), 9, 2508)
        key2 = BuildKey(parts(1), 3, 200)
        key3 = BuildKey(parts(2), 4, 6)

        ' The second line holds the encoded values, and each is decoded with the key built from
        ' the same column.
        line = reader.ReadLine()

        parts = Split(line, "=", -1, CompareMethod.Text)
        value1 = parts(0)
        value2 = parts(1)
        value3 = parts(2)

        Dim decoded1 As String = DecodeValue(value1, key1)
        Dim decoded2 As String = DecodeValue(value2, key2)
        Dim decoded3 As String = DecodeValue(value3, key3)

        ' The third line holds the expected plain values for the comparison.
        line = reader.ReadLine()
        parts = Split(line, "=", -1, CompareMethod.Text)

        ' Trim and UCase make the match ignore padding and case; for example, a decoded " abc"
        ' equals "ABC ". All three columns must agree.
        If UCase(Trim(decoded1)) = UCase(Trim(parts(0))) And
            UCase(Trim(decoded2)) = UCase(Trim(parts(1))) And
            UCase(Trim(decoded3)) = UCase(Trim(parts(2))) Then
            ' Success returns True without setting IsRegistered, which stays False from the reset
            ' above.
            Return True
        Else : Return False
        End If

        Exit Function
ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' This follows the same three-line layout as Brasatia.txt, but reads Seller.txt with its own
    ''' key numbers.
    ''' </summary>
    Private Function ValidateSellerFile(ByVal folderPath As String) As Boolean
        On Error GoTo ErrorHandler
        Dim fso As New Scripting.FileSystemObject
        Dim reader As StreamReader
        Dim key1 As String
        Dim key2 As String
        Dim key3 As String
        Dim value1 As String
        Dim filePath As String = folderPath & "\Seller.txt"

        If fso.FileExists(filePath) Then
            reader = New StreamReader(filePath)
        Else : Return False
        End If


        Dim line As String = reader.ReadLine()

        IsRegistered = False

        If Len(line) <= 0 Then
            Exit Function
        End If

        Dim parts As Object
        Dim value2 As String

        Dim value3 As String

        parts = Split(line, "=", -1, CompareMethod.Text)

        ' Only these number pairs differ from ValidateBrasatiaFile; the parsing, decoding and
        ' comparison steps are the same.
        key1 = BuildKey(parts(0), 7, 2506)
        key2 = BuildKey(parts(1), 1, 198)
        key3 = BuildKey(parts(2), 2, 4)

        line = reader.ReadLine()

        parts = Split(line, "=", -1, CompareMethod.Text)
        value1 = parts(0)
        value2 = parts(1)
        value3 = parts(2)

        Dim decoded1 As String = DecodeValue(value1, key1)
        Dim decoded2 As String = DecodeValue(value2, key2)
        Dim decoded3 As String = DecodeValue(value3, key3)

        line = reader.ReadLine()
        parts = Split(line, "=", -1, CompareMethod.Text)

        If UCase(Trim(decoded1)) = UCase(Trim(parts(0))) And
            UCase(Trim(decoded2)) = UCase(Trim(parts(1))) And
            UCase(Trim(decoded3)) = UCase(Trim(parts(2))) Then
            Return True
        Else : Return False
        End If

        Exit Function
ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' It locates the COMMON folder and creates it if needed, then checks REGEDT33.DAT with the
    ''' three-line layout. It decodes with DecodeCommonValue and records the outcome in both module
    ''' flags.
    ''' </summary>
    Private Function ValidateRegistryFile33(ByVal folderPath As String) As Boolean
        On Error GoTo ErrorHandler
        Dim fso As New Scripting.FileSystemObject
        Dim reader As StreamReader
        Dim key1 As String
        Dim key2 As String
        Dim key3 As String
        Dim commonPath As String

        ' If REGEDT32.DAT sits in folderPath with "\BrasatiaD\" removed, COMMON is placed under
        ' GetBaseFolder(folderPath).
        If fso.FileExists(Replace(folderPath, "\BrasatiaD\", "") & "\REGEDT32.DAT") Then
            commonPath = GetBaseFolder(folderPath) & "\COMMON"
        Else
            ' Otherwise it uses the Windows drive. For example, "C:\Windows" gives "C:", so the
            ' path becomes "C:\BrasatiaD\COMMON".
            commonPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder).Path, 2) & "\BrasatiaD\COMMON"
        End If

        ' CreateFolder makes only the last folder level, so a missing parent raises an error that
        ' ErrorHandler turns into False; the folder is created even when the .DAT file then turns
        ' out to be absent.
        If Not fso.FolderExists(commonPath) Then
            fso.CreateFolder(commonPath)
        End If

        commonPath = commonPath & "\REGEDT33.DAT"
        If fso.FileExists(commonPath) Then
            reader = New StreamReader(commonPath)
        Else : Return False
        End If

        Dim line As String = reader.ReadLine()

        ' If an error occurs after this reset, the handler returns False with IsRegistered False
        ' and IsLicenseValid unchanged.
        IsRegistered = False

        If Len(line) <= 0 Then
            Exit Function
        End If

        Dim parts As Object
        Dim value2 As String

        Dim value1 As String
        Dim value3 As String

        parts = Split(line, "=", -1, CompareMethod.Text)

        ' These number pairs apply only to REGEDT33.DAT; ValidateRegistryFile34 uses its own.
        key1 = BuildKey(parts(0), 3, 6834)
        key2 = BuildKey(parts(1), 6, 754)
        key3 = BuildKey(parts(2), 9, 21)

        line = reader.ReadLine()

        parts = Split(line, "=", -1, CompareMethod.Text)
        value1 = parts(0)
        value2 = parts(1)
        value3 = parts(2)

        ' The registry files go through DecodeCommonValue rather than the DecodeValue used for
        ' Brasatia.txt and Seller.txt.
        Dim decoded1 As String = DecodeCommonValue(value1, key1)
        Dim decoded2 As String = DecodeCommonValue(value2, key2)
        Dim decoded3 As String = DecodeCommonValue(value3, key3)

        line = reader.ReadLine()
        parts = Split(line, "=", -1, CompareMethod.Text)

        If UCase(Trim(decoded1)) = UCase(Trim(parts(0))) And
            UCase(Trim(decoded2)) = UCase(Trim(parts(1))) And
            UCase(Trim(decoded3)) = UCase(Trim(parts(2))) Then
            ' Both flags mirror the result, so a mismatch here also clears a success recorded by
            ' an earlier call.
            ValidateRegistryFile33 = True
            IsRegistered = True
            IsLicenseValid = True
            Return ValidateRegistryFile33
        Else
            ValidateRegistryFile33 = False
            IsRegistered = False
            IsLicenseValid = False
            Return ValidateRegistryFile33
        End If

        Exit Function
ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' It follows the same steps as ValidateRegistryFile33 and shares its folder choice, but reads
    ''' REGEDT34.DAT with other number pairs.
    ''' </summary>
    Private Function ValidateRegistryFile34(ByVal folderPath As String) As Boolean
        On Error GoTo ErrorHandler

        Dim fso As New Scripting.FileSystemObject
        Dim reader As StreamReader
        Dim key1 As String
        Dim key2 As String
        Dim key3 As String
        Dim commonPath As String

        ' For example, folderPath "D:\App\BrasatiaD\" becomes "D:\App", so the test looks for
        ' "D:\App\REGEDT32.DAT"; if it is absent, the folder comes from the Windows drive instead.
        If fso.FileExists(Replace(folderPath, "\BrasatiaD\", "") & "\REGEDT32.DAT") Then
            commonPath = GetBaseFolder(folderPath) & "\COMMON"
        Else
            commonPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder).Path, 2) & "\BrasatiaD\COMMON"
        End If

        If Not fso.FolderExists(commonPath) Then
            fso.CreateFolder(commonPath)
        End If

        ' The folder was created above if missing, but the file is not, so an absent REGEDT34.DAT
        ' returns False with both flags unchanged.
        commonPath = commonPath & "\REGEDT34.DAT"
        If fso.FileExists(commonPath) Then
            reader = New StreamReader(commonPath)
        Else : Return False
        End If

        Dim line As String = reader.ReadLine()

        IsRegistered = False

        If Len(line) <= 0 Then
            Exit Function
        End If

        Dim parts As Object
        Dim value2 As String

        Dim value1 As String
        Dim value3 As String

        parts = Split(line, "=", -1, CompareMethod.Text)

        ' Number pairs used only for REGEDT34.DAT.
        key1 = BuildKey(parts(0), 4, 6994)
        key2 = BuildKey(parts(1), 5, 794)
        key3 = BuildKey(parts(2), 7, 29)

        line = reader.ReadLine()

        parts = Split(line, "=", -1, CompareMethod.Text)
        value1 = parts(0)
        value2 = parts(1)
        value3 = parts(2)

        Dim decoded1 As String = DecodeCommonValue(value1, key1)
        Dim decoded2 As String = DecodeCommonValue(value2, key2)
        Dim decoded3 As String = DecodeCommonValue(value3, key3)

        line = reader.ReadLine()
        ' A missing third line gives a single empty field, so parts(1) raises an error and the
        ' result is False.
        parts = Split(line, "=", -1, CompareMethod.Text)

        If UCase(Trim(decoded1)) = UCase(Trim(parts(0))) And
            UCase(Trim(decoded2)) = UCase(Trim(parts(1))) And
            UCase(Trim(decoded3)) = UCase(Trim(parts(2))) Then
            ' As in ValidateRegistryFile33, the flags take the result, so whichever registry check
            ' runs last decides both.
            ValidateRegistryFile34 = True
            IsRegistered = True
            IsLicenseValid = True
            Return ValidateRegistryFile34
        Else
            ValidateRegistryFile34 = False
            IsRegistered = False
            IsLicenseValid = False
            Return ValidateRegistryFile34
        End If

        Exit Function
ErrorHandler:
        Return False
    End Function

End Module
End Namespace
