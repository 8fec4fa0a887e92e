Imports unvell.ReoGrid
Imports System.Data.OleDb
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports System.IO
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient

Namespace A
Module Module1



    Public PrintPT As String


    Dim S24Qtr As Boolean

    Public Q4Rtns As String


    Dim SumMnyArr As Boolean

    Public RegCodeNo As String
    Public IsRegistered As Boolean

    ''' <summary>
    ''' Turns off the InputData control on the default instance of Form1, so no more input can be
    ''' entered through it until other code turns it back on.
    ''' </summary>
    Public Sub ES2013()
        Form1.InputData.Enabled = False
    End Sub
    ''' <summary>
    ''' Adds one space after each character, including the last one. For example, "AB" becomes "A B
    ''' ", and an empty input gives back an empty string.
    ''' </summary>
    Public Function AddNewSpace(ByVal Str1 As String) As String
        Dim sStr As String = ""
        Dim Lenv As Integer = Len(Str1)
        For i As Integer = 1 To Lenv
            Dim A As String = Mid(Str1, i, 1)
            sStr &= A & " "
        Next
        Return sStr

    End Function

    ''' <summary>
    ''' Looks up the Deductorcode values in table [17B] whose Deductorid equals Ac. OleDb binds the
    ''' ? placeholder by position, so the parameter name given here does not matter. If several rows
    ''' match, only the last one read is kept. If no row matches, the result is an empty string.
    ''' </summary>
    Function Find_Code2(ByVal Ac As String) As String

        Dim sR As String = ""

        Dim cn As OleDbConnection
        Dim dr, dr2, dr3 As OleDbDataReader
        cn = GetConnection()
        Dim cmd As OleDbCommand
        Dim str As String

        str = "Select distinct Deductorcode from [17B] where Deductorid=? "
        cmd = New OleDbCommand(str, cn)
        cmd.Parameters.AddWithValue("Deductorcode", Ac)

        ' ExecuteReader needs cn to be open, so this relies on GetConnection returning a
        ' connection that is already open.
        dr = cmd.ExecuteReader

        While dr.Read


            ' Val turns the value into a number before it is stored as text. Leading zeros are
            ' lost ("0042" gives "42"), and non-numeric text gives "0".
            sR = Val(dr.Item("Deductorcode"))

        End While
        dr.Close()
        dr = Nothing
        cn.Close()
        Return sR
    End Function
    Dim Hdrfile As Boolean
    Dim QuatName As String
    Dim Exfilename As String
    Dim fromquatre As Integer

    Function MacPR() As String


    End Function

    Public Sub Exc13_Back()


    End Sub


    Dim CSBOXNo As String


    Public Sub Exc13()
    End Sub

    Function ResidentFind(ByVal Ac As String, ByVal Fld As String) As String
        Exit Function
    End Function


    Public Sub ExcC_Add()
    End Sub
Async Sub Exc2()

    End Sub

    ''' <summary>
    ''' Despite its name, this pads on the left with zeros to six characters for inputs of three to
    ''' five characters. For example, "123" becomes "000123" and "12345" becomes "012345". Inputs of
    ''' any other length, such as "12" or "1234567", come back unchanged.
    ''' </summary>
    Private Function TrimZeros(ByVal FormNo As String) As String
        Dim sXRet As String = ""
        Select Case Len(FormNo)
            Case 3
                sXRet = "000" & FormNo
            Case 4

                sXRet = "00" & FormNo
            Case 5

                sXRet = "0" & FormNo
            Case 6

                sXRet = FormNo
            Case Else

                sXRet = FormNo

        End Select
        Return sXRet
    End Function

    ''' <summary>
    ''' Pads on the right with zeros to six characters for inputs of three to five characters. For
    ''' example, "1234" becomes "123400". Inputs of any other length come back unchanged.
    ''' </summary>
    Private Function TrimEndZeros(ByVal FormNo As String) As String
        Dim sXRet As String = ""
        Select Case Len(FormNo)
            Case 3
                sXRet = FormNo & "000"
            Case 4

                sXRet = FormNo & "00"
            Case 5

                sXRet = FormNo & "0"
            Case 6

                sXRet = FormNo
            Case Else

                sXRet = FormNo

        End Select
        Return sXRet
    End Function

    Dim DDOHdr2 = False
    Dim Fout2 As String
    Dim L As Long
    ''' <summary>
    ''' Returns the next number after fromnum. Visual Basic checks integer overflow by default, so
    ''' passing Long.MaxValue raises an OverflowException.
    ''' </summary>
    Function FunIncrememntD(Byval fromnum As Long) As long

        Dim V24Qtr As String = 1
        Dim wsfield As Byte
        Dim SPAN, NumFind As Integer
        Return fromnum + 1

    End Function

    ''' <summary>
    ''' Pads on the left with zeros to four characters for inputs of one to three characters. For
    ''' example, "7" becomes "0007" and "45" becomes "0045". Empty strings and inputs of four or
    ''' more characters come back unchanged.
    ''' </summary>
    Private Function ZeroAdd(ByVal FormNo As String) As String
        Dim sXRet As String = ""
        Select Case Len(FormNo)
            Case 1
                sXRet = "000" & FormNo
            Case 2

                sXRet = "00" & FormNo
            Case 3

                sXRet = "0" & FormNo
            Case Else

                sXRet = FormNo

        End Select
        Return sXRet
    End Function

    ''' <summary>
    ''' Checks registration against a text file. A key number is taken from its fourth line. Line
    ''' one gives three key fields, line two holds three encoded fields, and line three holds the
    ''' three expected plain values. The result is True, and IsRegistered is set, only when all
    ''' three decoded values match line three, ignoring case and surrounding spaces. Any runtime
    ''' error jumps to L0 and returns False.
    ''' </summary>
    Private Function RegCheckOne(ByVal AppPath As String) As Boolean
        Dim Key1, Key2, Key3 As String
        On Error GoTo L0
        Dim Fs As Scripting.FileSystemObject = New Scripting.FileSystemObject
        Dim objReader As System.IO.StreamReader
        Dim Dec2, Dec3, RegFile As String
        ' If AppPath exists, its folder (from GetFilePath) becomes the base location. Otherwise
        ' the code falls back to the first two characters of the Windows folder path, such as "C:"
        ' from "C:\Windows".
        If Fs.FileExists(Replace(AppPath, "", "") & "") Then
            RegFile = GetFilePath(AppPath) & ""
        Else
            RegFile = Left(Fs.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & ""
        End If
        ' The folder is created before the file test below, so later checks do not fail just
        ' because the folder is missing.
        If Not Fs.FolderExists(RegFile) Then
            Fs.CreateFolder(RegFile)
        End If
        RegFile &= ""
        If Not Fs.FileExists(RegFile) Then
            RegFile = Left(Fs.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & ""
        End If
        If Fs.FileExists(RegFile) Then
            ' Two separate readers are opened on the same file. KeyReader reads ahead to the
            ' fourth line only to fill RegCodeNo. objReader starts again from the first line,
            ' which is used for the key fields.
            objReader = New System.IO.StreamReader(RegFile)
            Dim KeyReader As New System.IO.StreamReader(RegFile)
            KeyReader.ReadLine()
            KeyReader.ReadLine()
            KeyReader.ReadLine()
            ' RegCodeNo is stored through Val, so it always holds numeric text. The CInt calls
            ' below rely on this, and a non-numeric fourth line ends up as key parameter 0.
            RegCodeNo = Val(KeyReader.ReadLine())
            KeyReader.Close()
            KeyReader.Dispose()
        Else
            Return False
        End If
        Dim LineStr As String = objReader.ReadLine()
        ' If the first line is empty, the function falls through without assigning a result, so it
        ' returns the Boolean default, False.
        If Len(LineStr) > 0 Then
            Dim Code1, Code2, Code3 As String
            Dim FldStr As Object = Split(LineStr, "", -1, CompareMethod.Text)
            ' The numeric value of the first field selects which EncodeText parameters build the
            ' keys. For example, 880000 falls in the first band and uses 6 and 2389. The third key
            ' always uses RegCodeNo as its second argument.
            If Val(FldStr(0)) >= 879250 And Val(FldStr(0)) < 879900 Then
                Key1 = EncodeText(FldStr(0), 6, 2389)
                Key2 = EncodeText(FldStr(1), 1, 359)
                Key3 = EncodeText(FldStr(2), CInt(RegCodeNo), 25)
            ElseIf Val(FldStr(0)) >= 884200 And Val(FldStr(0)) < 887000 Then
                Key1 = EncodeText(FldStr(0), 5, 6543)
                Key2 = EncodeText(FldStr(1), 7, 279)
                Key3 = EncodeText(FldStr(2), CInt(RegCodeNo), 44)
            ElseIf Val(FldStr(0)) >= 887300 And Val(FldStr(0)) < 890000 Then
                Key1 = EncodeText(FldStr(0), 8, 6582)
                Key2 = EncodeText(FldStr(1), 7, 368)
                Key3 = EncodeText(FldStr(2), CInt(RegCodeNo), 37)
            End If
            ' The second line is split the same way as the first. Its three fields are decoded
            ' with the keys whose positions match.
            LineStr = objReader.ReadLine()
            FldStr = Split(LineStr, "", -1, CompareMethod.Text)
            Code1 = FldStr(0)
            Code2 = FldStr(1)
            Code3 = FldStr(2)
            Dim Dec1 As String = DecodeText(Code1, Key1)
            Dec2 = DecodeText(Code2, Key2)
            Dec3 = DecodeText(Code3, Key3)
            LineStr = objReader.ReadLine()
            FldStr = Split(LineStr, "", -1, CompareMethod.Text)
            ' And, not AndAlso, is used, so all three comparisons are evaluated. A third line with
            ' fewer than three fields raises an index error, which the handler turns into False.
            If UCase(Trim(Dec1)) = UCase(Trim(FldStr(0))) And UCase(Trim(Dec2)) = UCase(Trim(FldStr(1))) And UCase(Trim(Dec3)) = UCase(Trim(FldStr(2))) Then
                RegCheckOne = True
                IsRegistered = True
            Else
                RegCheckOne = False
            End If
        End If
        objReader.Close()
        Fs = Nothing
        Exit Function
L0:
        Return False
    End Function

    ''' <summary>
    ''' Follows the same file layout, path fallback and match rule as RegCheckOne. All three
    ''' accepted bands for the first field here lead to the same EncodeText parameters (2/2544,
    ''' 9/641, RegCodeNo/93). The bands therefore only decide whether the first field is accepted,
    ''' not which keys are built.
    ''' </summary>
    Private Function RegCheckTwo(ByVal AppPath As String) As Boolean
        Dim Key1, Key2, Key3 As String
        On Error GoTo L0
        Dim Fs As Scripting.FileSystemObject = New Scripting.FileSystemObject
        Dim objReader As System.IO.StreamReader
        Dim Dec2, Dec3, RegFile As String
        If Fs.FileExists(Replace(AppPath, "", "") & "") Then
            RegFile = GetFilePath(AppPath) & ""
        Else
            RegFile = Left(Fs.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & ""
        End If
        If Not Fs.FolderExists(RegFile) Then
            Fs.CreateFolder(RegFile)
        End If
        RegFile &= ""
        If Not Fs.FileExists(RegFile) Then
            RegFile = Left(Fs.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & ""
        End If
        If Fs.FileExists(RegFile) Then
            objReader = New System.IO.StreamReader(RegFile)
            Dim KeyReader As New System.IO.StreamReader(RegFile)
            KeyReader.ReadLine()
            KeyReader.ReadLine()
            KeyReader.ReadLine()
            RegCodeNo = Val(KeyReader.ReadLine())
            KeyReader.Close()
            KeyReader.Dispose()
        Else
            Return False
        End If
        Dim LineStr As String = objReader.ReadLine()
        If Len(LineStr) > 0 Then
            Dim Code1, Code2, Code3 As String
            Dim FldStr As Object = Split(LineStr, "", -1, CompareMethod.Text)
            ' A first field of 830100, for example, falls in the second band. It produces exactly
            ' the same keys that a value in the first or third band would.
            If Val(FldStr(0)) >= 808000 And Val(FldStr(0)) < 808750 Then
                Key1 = EncodeText(FldStr(0), 2, 2544)
                Key2 = EncodeText(FldStr(1), 9, 641)
                Key3 = EncodeText(FldStr(2), CInt(RegCodeNo), 93)
            ElseIf Val(FldStr(0)) >= 830000 And Val(FldStr(0)) < 830750 Then
                Key1 = EncodeText(FldStr(0), 2, 2544)
                Key2 = EncodeText(FldStr(1), 9, 641)
                Key3 = EncodeText(FldStr(2), CInt(RegCodeNo), 93)
            ElseIf Val(FldStr(0)) >= 855000 And Val(FldStr(0)) < 855750 Then
                Key1 = EncodeText(FldStr(0), 2, 2544)
                Key2 = EncodeText(FldStr(1), 9, 641)
                Key3 = EncodeText(FldStr(2), CInt(RegCodeNo), 93)
            End If
            LineStr = objReader.ReadLine()
            FldStr = Split(LineStr, "", -1, CompareMethod.Text)
            Code1 = FldStr(0)
            Code2 = FldStr(1)
            Code3 = FldStr(2)
            Dim Dec1 As String = DecodeText(Code1, Key1)
            Dec2 = DecodeText(Code2, Key2)
            Dec3 = DecodeText(Code3, Key3)
            LineStr = objReader.ReadLine()
            FldStr = Split(LineStr, "", -1, CompareMethod.Text)
            If UCase(Trim(Dec1)) = UCase(Trim(FldStr(0))) And UCase(Trim(Dec2)) = UCase(Trim(FldStr(1))) And UCase(Trim(Dec3)) = UCase(Trim(FldStr(2))) Then
                RegCheckTwo = True
                IsRegistered = True
            Else
                RegCheckTwo = False
            End If
        End If
        objReader.Close()
        Fs = Nothing
        Exit Function
L0:
        Return False
    End Function

    ''' <summary>
    ''' Uses the same file layout, path fallback and match rule as the other two checks. The
    ''' difference is that no range test is made on the first field: every first field is encoded
    ''' with the fixed parameters 7/1168, 1/320 and RegCodeNo/79.
    ''' </summary>
    Private Function RegCheckThree(ByVal AppPath As String) As Boolean
        On Error GoTo L0
        Dim Fs As Scripting.FileSystemObject = New Scripting.FileSystemObject
        Dim objReader As System.IO.StreamReader
        Dim Dec2, Dec3, RegFile As String
        If Fs.FileExists(Replace(AppPath, "", "") & "") Then
            RegFile = GetFilePath(AppPath) & ""
        Else
            RegFile = Left(Fs.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & ""
        End If
        If Not Fs.FolderExists(RegFile) Then
            Fs.CreateFolder(RegFile)
        End If
        RegFile &= ""
        If Not Fs.FileExists(RegFile) Then
            RegFile = Left(Fs.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & ""
        End If
        If Fs.FileExists(RegFile) Then
            objReader = New System.IO.StreamReader(RegFile)
            Dim KeyReader As New System.IO.StreamReader(RegFile)
            KeyReader.ReadLine()
            KeyReader.ReadLine()
            KeyReader.ReadLine()
            RegCodeNo = Val(KeyReader.ReadLine())
            KeyReader.Close()
            KeyReader.Dispose()
        Else
            Return False
        End If
        Dim LineStr As String = objReader.ReadLine()
        If Len(LineStr) > 0 Then
            Dim Key1, Key2, Key3, Code1, Code2, Code3 As String
            Dim FldStr As Object = Split(LineStr, "", -1, CompareMethod.Text)
            Key1 = EncodeText(FldStr(0), 7, 1168)
            Key2 = EncodeText(FldStr(1), 1, 320)
            ' As in the other checks, CInt(RegCodeNo) fails only if RegCodeNo is out of Integer
            ' range. Such a failure is caught by the handler and gives False.
            Key3 = EncodeText(FldStr(2), CInt(RegCodeNo), 79)
            LineStr = objReader.ReadLine()
            FldStr = Split(LineStr, "", -1, CompareMethod.Text)
            Code1 = FldStr(0)
            Code2 = FldStr(1)
            Code3 = FldStr(2)
            Dim Dec1 As String = DecodeText(Code1, Key1)
            Dec2 = DecodeText(Code2, Key2)
            Dec3 = DecodeText(Code3, Key3)
            LineStr = objReader.ReadLine()
            FldStr = Split(LineStr, "", -1, CompareMethod.Text)
            ' A match sets IsRegistered. Nothing in this module ever sets it back to False, so one
            ' successful check among the three keeps the program marked as registered.
            If UCase(Trim(Dec1)) = UCase(Trim(FldStr(0))) And UCase(Trim(Dec2)) = UCase(Trim(FldStr(1))) And UCase(Trim(Dec3)) = UCase(Trim(FldStr(2))) Then
                RegCheckThree = True
                IsRegistered = True
            Else
                RegCheckThree = False
            End If
        End If
        objReader.Close()
        Fs = Nothing
        Exit Function
L0:
        Return False
    End Function
End Module
End Namespace
