' Reads report settings and a local password file, and checks software activation status. One
' function loads four report settings from an XML file in the app-data folder and falls back to
' empty or zero for each missing node. Another asks a registration object for a day difference
' only when a connectivity check passes. A private validator reads a three-line ini file, decodes
' the second line with keys derived from the first, compares the result with the third, and
' records the outcome in the two module-level flags.
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports unvell.ReoGrid
Imports Microsoft.Win32
Imports System.Net
Imports WebControlCS

Namespace A
Partial Module cad453ec2b37a468fdae18181f82c4257
    ''' <summary>
    ''' Set True by the password validator once the file is read, then reset to the comparison
    ''' result; it stays True when the first line is empty.
    ''' </summary>
    Public cefb8e7bb8e7e06734e5c04a1b93bfbe8 As Boolean
    ''' <summary>
    ''' Changed only by the comparison in the password validator: True on a full match, False on a
    ''' mismatch; early exits leave it as it was.
    ''' </summary>
    Public c97a4124eb17688ee39bbe1985f655569 As Boolean

    ''' <summary>
    ''' Each ByRef output is filled on its own: a missing node makes SelectSingleNode return
    ''' Nothing, the InnerXml access throws, and only that output falls back. A non-numeric
    ''' Autocalculate value also gives 0 through the Convert.ToInt16 failure.
    ''' </summary>
    Function c0d91eca9e917dd4105758e04751f901e(ByVal appPath As String, ByRef reportDate As String, ByRef autoCalculate As Integer, ByRef autoPrintIECap As String, ByRef currencyFormat As String)
        ' appPath must end with a separator because the folder name is appended directly, e.g.
        ' "C:\App\" gives "C:\App\Pcbc_Reports_app_data\NewReportDate.xml".
        Dim reportDatePath As String = appPath & "Pcbc_Reports_app_data\NewReportDate.xml"
        Try
            If File.Exists(reportDatePath) = True Then
                Dim xmlDoc As New XmlDocument()
                xmlDoc.Load(reportDatePath)
                Try
                    reportDate = xmlDoc.SelectSingleNode("/ReportDateSettings/reportDate").InnerXml
                Catch ex As Exception
                    reportDate = ""
                End Try
                Try
                    autoCalculate = Convert.ToInt16(xmlDoc.SelectSingleNode("/ReportDateSettings/Autocalculate").InnerXml)
                Catch ex As Exception
                    autoCalculate = 0
                End Try
                Try
                    autoPrintIECap = xmlDoc.SelectSingleNode("/ReportDateSettings/AutoPrintIECap").InnerXml
                Catch ex As Exception
                    autoPrintIECap = ""
                End Try
                Try
                    currencyFormat = xmlDoc.SelectSingleNode("/ReportDateSettings/CurrencyFormat").InnerXml
                Catch ex As Exception
                    currencyFormat = ""
                End Try
            Else
                ' Without the file, every output gets the same default used for a missing node.
                reportDate = ""
                autoCalculate = 0
                autoPrintIECap = ""
                currencyFormat = ""
            End If
        Catch ex As Exception
            ' Reached when Load fails, for example on malformed XML; the error is logged and no
            ' output is assigned.
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(ex.Message, "Public Function c0d91eca9e917dd4105758e04751f901e() As Object", c2cd4f0a1e171d979aba26628c8d4223d)
        End Try
    End Function

    ''' <summary>
    ''' dayDifference comes back as -1 unless the connectivity check succeeds and the registration
    ''' call overwrites dayDiff; eventId is only logged.
    ''' </summary>
    Sub c7178c822d7340f14d569e8129e9e6e7b(ByRef dayDifference As Double, ByVal serialNo As String, ByVal productCode As String)
        Dim dayDiff As Double = -1
        Dim eventId As Integer = -1
        ' Turns off the Expect: 100-continue handshake process-wide for later HTTP requests; it is
        ' set again just before the registration call.
        Net.ServicePointManager.Expect100Continue = False
        Dim registration As RegistrationCommn.RegistrationClass = Nothing
        registration = New RegistrationCommn.RegistrationClass(serialNo, productCode)
        cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412("In read and compare SW details, Serial No: " & serialNo & " Product Code : " & productCode, c88b6fbc763c4a5258841f44d8f1a0bc4, c5b78f9e88d1bf2a9f120200d8677ecf6)
        Dim isConnected As Boolean = c984a342ad74c161fcf89225bd7ffe3a3()
        If (isConnected = True) Then
            Net.ServicePointManager.Expect100Continue = False
            registration.GetSWActiveDetails(dayDiff, eventId)
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412("Day diff : " & dayDiff & " Event ID : " & eventId, c88b6fbc763c4a5258841f44d8f1a0bc4, c5b78f9e88d1bf2a9f120200d8677ecf6)
        Else
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412("No Internet Connectivity", c88b6fbc763c4a5258841f44d8f1a0bc4, c5b78f9e88d1bf2a9f120200d8677ecf6)
        End If

        dayDifference = dayDiff

    End Sub

    Private Function c995f47e940eb2306fb7b3ddf458da8dd(ByVal uploadPath As String, ByRef productLine As String, ByRef passwordLine As String) As Boolean
        Try
            Dim fso As New Scripting.FileSystemObject
            Dim reader As StreamReader
            Dim passwordFilePath As String
            If fso.FileExists(Replace(uploadPath, "\upload", "") & "\Webtel.txt") = True Then
                passwordFilePath = c0410d0f42a4eb3998a2824bfc30d0715(uploadPath) & "\config.ini"
            Else
                ' Left(...,2) keeps only the drive letter and colon of the system drive, giving
                ' e.g. "C:\Users\Public".
                passwordFilePath = Left(System.IO.Path.GetPathRoot(Environment.SystemDirectory), 2) & "\Users\Public"
            End If
            If fso.FolderExists(passwordFilePath) = False Then
                Dim folder As Scripting.Folder
                folder = fso.CreateFolder(passwordFilePath)
            End If
            passwordFilePath = passwordFilePath & "\Webtel.ini"
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412("Password verify if file exist", "Password file : " & passwordFilePath, "CreationOfCurrentYearBinProFolder_Nothing")

            If fso.FileExists(passwordFilePath) = True Then
                'password file exist
                reader = New StreamReader(passwordFilePath)
            Else
                Return False
            End If
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412("Password file exist", "Password file : " & passwordFilePath, "CreationOfCurrentYearBinProFolder_Nothing")
            ' The file is read as three lines in order: key material first, encoded values second,
            ' expected plain values third.
            Dim line As String = reader.ReadLine()
            passwordLine = line

            cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
            If (Len(line) > 0) Then

                Dim fields

                ' Each line needs at least three delimiter-separated fields, otherwise the
                ' indexing throws and the catch returns False.
                fields = Split(line, cf049a5478c0a8a1d5262903ad57cd4cf, -1, CompareMethod.Text)
                Dim firstKey, secondKey, thirdKey As String
                ' Keys are derived only when the first field's numeric value lies from 811700 up
                ' to but not including 830000; Val reads leading digits, so "815000abc" counts as
                ' 815000.
                If Val(fields(0)) >= 811700.0# And Val(fields(0)) < 830000.0# Then
                    'read set password 

                    firstKey = cc74cd55812c6a9319587604155f3d049(fields(0), 6, 7382)
                    ' Each field gets its own key from different arguments, and key order must
                    ' match field order on the next line.
                    secondKey = cc74cd55812c6a9319587604155f3d049(fields(1), 9, 198)
                    thirdKey = cc74cd55812c6a9319587604155f3d049(fields(2), 8, 47)

                Else
                    c995f47e940eb2306fb7b3ddf458da8dd = False
                End If
                line = reader.ReadLine()

                productLine = line

                fields = Split(line, cf049a5478c0a8a1d5262903ad57cd4cf, -1, CompareMethod.Text)

                Dim firstValue, secondValue, secondDecoded, thirdValue, thirdDecoded As String
                firstValue = fields(0)
                secondValue = fields(1)
                thirdValue = fields(2)

                Dim firstDecoded As String = cbd1b16f4e1edfd4222a9d9713a695639(firstValue, firstKey)
                secondDecoded = cbd1b16f4e1edfd4222a9d9713a695639(secondValue, secondKey)
                thirdDecoded = cbd1b16f4e1edfd4222a9d9713a695639(thirdValue, thirdKey)


                line = reader.ReadLine()
                fields = Split(line, cf049a5478c0a8a1d5262903ad57cd4cf, -1, CompareMethod.Text)

                ' Both sides are trimmed and upper-cased, so spacing and letter case in the file
                ' do not matter; all three pairs must match.
                If UCase(Trim(firstDecoded)) = UCase(Trim(fields(0))) And UCase(Trim(secondDecoded)) = UCase(Trim(fields(1))) And UCase(Trim(thirdDecoded)) = UCase(Trim(fields(2))) Then
                    'password match
                    c995f47e940eb2306fb7b3ddf458da8dd = True
                    cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
                    c97a4124eb17688ee39bbe1985f655569 = True
                Else
                    'password not match
                    c995f47e940eb2306fb7b3ddf458da8dd = False
                    cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
                    c97a4124eb17688ee39bbe1985f655569 = False
                End If
            End If
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412("Validate file password", "Result : " & c995f47e940eb2306fb7b3ddf458da8dd, "CreationOfCurrentYearBinProFolder_Nothing")
        Catch ex As Exception
            ' Any exception, including short lines or a missing third line, makes the result
            ' False; the flags keep whatever was set before the failure.
            c995f47e940eb2306fb7b3ddf458da8dd = False
            cbc0195c747bb2d6c47d38677c04b4a61.c8787a3e813c4aa5d8dd40ba5feace412(ex, "Private Function c995f47e940eb2306fb7b3ddf458da8dd() As Boolean", "ValidatePasswordFile")
        End Try
    End Function

End Module
End Namespace
