' Checks whether a text file in the given folder, or a copy of it at the root of the Windows
' drive, holds values that agree with each other. Each function reads three tab-separated fields
' from the first line and passes each one through decr. It combines each result by CWM2 with the
' matching field of the second line. All three results must equal the third line, ignoring case
' and surrounding spaces. The four functions differ only in file names and in the constants passed
' to decr. mcKey is shared: the last three functions load it from the fourth line of their file,
' while BdebitforSECOND decodes with whatever mcKey already holds, so its result depends on which
' call ran before it.
Namespace A
Partial Module cad453ec2b37a468fdae18181f82c4257
    ''' <summary>
    ''' Key passed to decr for the third field. Val yields a Double that is stored as text, so a
    ''' non-numeric fourth line stores "0".
    ''' </summary>
    Public mcKey As String
    ''' <summary>
    ''' Every function here sets this to False once its first line is non-empty; nothing here sets
    ''' it to True.
    ''' </summary>
    Public bOKF As Boolean

#Region "Private Methods (4)"

    ''' <summary>
    ''' Returns True only when all three derived values match the third line of brasatia.rcn. A
    ''' missing file, an empty first line, a mismatch or any runtime error gives False.
    ''' </summary>
    Private Function BdebitforSECOND(ByVal sPath As String) As Boolean

        ' Any runtime error, such as a line with fewer than three tab fields, jumps to the handler
        ' and makes the result False.
        On Error GoTo Err_Renamed

        Dim ofso As Scripting.FileSystemObject
        Dim arrrecpin As Object
        Dim stxt As String
        Dim batch As String
        Dim branch As String
        Dim ibox As String
        Dim txtbox As System.IO.StreamReader
        Dim mpublickey As String
        Dim mnoofusers As String
        Dim mkey As String
        BdebitforSECOND = False
        ofso = New Scripting.FileSystemObject
        sPath = sPath & "\brasatia.rcn"
        If Not ofso.FileExists(sPath) Then
            ' Left(...,2) keeps only the drive of the Windows folder, so "C:\Windows" gives
            ' "C:\brasatia00.rcn".
            sPath = Left(ofso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\brasatia00.rcn"
        End If

        ' Neither the folder copy nor the drive-root copy exists.
        If Not ofso.FileExists(sPath) Then
            BdebitforSECOND = False
            Exit Function
        End If

        txtbox = New System.IO.StreamReader(sPath)
        stxt = txtbox.ReadLine


        bOKF = False
        ' ReadLine returns Nothing at end of file, and Len of that is 0, so an empty file skips
        ' every check and keeps the initial False.
        If Len(stxt) > 0 Then

            Dim instr As String
            Dim brnstr As String
            Dim brstr As String
            ' A limit of -1 keeps every tab-separated field. Indexes 0 to 2 must exist, or the
            ' error handler runs.
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            instr = decr(arrrecpin(0), 7, 2506)
            brnstr = decr(arrrecpin(1), 1, 198)
            ' Decoded with mcKey as it stands, so the outcome depends on what an earlier call
            ' stored there.
            brstr = decr(arrrecpin(2), mcKey, 4)

            stxt = txtbox.ReadLine
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            mpublickey = arrrecpin(0)
            mnoofusers = arrrecpin(1)
            mkey = arrrecpin(2)

            ' Fields are paired by position: second-line field 0 with decoded field 0, and so on.
            branch = CWM2(mpublickey, instr)
            ibox = CWM2(mnoofusers, brnstr)
            batch = CWM2(mkey, brstr)

            stxt = txtbox.ReadLine
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            ' All three comparisons must hold. UCase and Trim make " abc" equal "ABC". And
            ' evaluates every operand, so a missing third-line field raises an error rather than
            ' short-circuiting.
            If UCase(Trim(CStr(branch))) = UCase(Trim(CStr(arrrecpin(0)))) And _
            UCase(Trim(CStr(ibox))) = UCase(Trim(CStr(arrrecpin(1)))) And _
            UCase(Trim(CStr(batch))) = UCase(Trim(CStr(arrrecpin(2)))) Then
                BdebitforSECOND = True
            Else
                BdebitforSECOND = False
            End If
        End If
        txtbox.Close()
        ofso = Nothing
        Exit Function
Err_Renamed:
        BdebitforSECOND = False

    End Function

    ''' <summary>
    ''' Same three-line check as BdebitforSECOND, using brasatia.epf with brasatia11.epf at the
    ''' drive root as fallback. It differs in that a fourth line supplies mcKey before decoding.
    ''' </summary>
    Private Function BdebitforThird(ByVal sPath As String) As Boolean

        On Error GoTo Err_Renamed
        Dim ofso As Scripting.FileSystemObject
        Dim arrrecpin As Object
        Dim stxt As String
        Dim batch As String
        Dim branch As String
        Dim ibox As String
        Dim txtbox As System.IO.StreamReader
        Dim mpublickey As String
        Dim mnoofusers As String
        Dim mkey As String
        BdebitforThird = False
        ofso = New Scripting.FileSystemObject

        sPath = sPath & "\brasatia.epf"
        If Not ofso.FileExists(sPath) Then
            sPath = Left(ofso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\brasatia11.epf"
        End If

        If ofso.FileExists(sPath) Then
            txtbox = New System.IO.StreamReader(sPath)
            ' A second reader fetches line four without advancing txtbox, which must still start
            ' at line one.
            Dim txt As System.IO.StreamReader
            txt = New System.IO.StreamReader(sPath)
            txt.ReadLine()
            txt.ReadLine()
            txt.ReadLine()
            ' Val stops at the first non-numeric character: "42" stores "42" and "12abc" stores
            ' "12".
            mcKey = Val(txt.ReadLine)
            txt.Close()
            txt.Dispose()
        Else
            BdebitforThird = False
            Exit Function
        End If
        stxt = txtbox.ReadLine
        bOKF = False
        If Len(stxt) > 0 Then

            Dim instr As String
            Dim brnstr As String
            Dim brstr As String
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            instr = decr(arrrecpin(0), 9, 2596)
            brnstr = decr(arrrecpin(1), 2, 399)
            ' mcKey was just refreshed from this same file, unlike in BdebitforSECOND.
            brstr = decr(arrrecpin(2), mcKey, 5)

            stxt = txtbox.ReadLine
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            mpublickey = arrrecpin(0)
            mnoofusers = arrrecpin(1)
            mkey = arrrecpin(2)

            branch = CWM2(mpublickey, instr)
            ibox = CWM2(mnoofusers, brnstr)
            batch = CWM2(mkey, brstr)

            stxt = txtbox.ReadLine
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            If UCase(Trim(branch)) = UCase(Trim(CStr(arrrecpin(0)))) And _
            UCase(Trim(ibox)) = UCase(Trim(CStr(arrrecpin(1)))) And _
            UCase(Trim(batch)) = UCase(Trim(CStr(arrrecpin(2)))) Then
                BdebitforThird = True
            Else
                BdebitforThird = False
            End If
        End If
        txtbox.Close()
        ofso = Nothing
        Exit Function
Err_Renamed:
        BdebitforThird = False
    End Function

    ''' <summary>
    ''' Same layout as BdebitforThird. The primary and drive-root copies share the name
    ''' brasatia.wb1.
    ''' </summary>
    Private Function BdebitforFourth(ByVal sPath As String) As Boolean

        On Error GoTo Err_Renamed
        Dim ofso As Scripting.FileSystemObject
        Dim arrrecpin As Object
        Dim stxt As String
        Dim batch As String
        Dim branch As String
        Dim ibox As String
        Dim txtbox As System.IO.StreamReader
        Dim mpublickey As String
        Dim mnoofusers As String
        Dim mkey As String
        BdebitforFourth = False
        ofso = New Scripting.FileSystemObject

        sPath = sPath & "\brasatia.wb1"
        If Not ofso.FileExists(sPath) Then
            sPath = Left(ofso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\brasatia.wb1"
        End If

        If ofso.FileExists(sPath) Then
            txtbox = New System.IO.StreamReader(sPath)
            Dim txt As System.IO.StreamReader
            txt = New System.IO.StreamReader(sPath)
            txt.ReadLine()
            txt.ReadLine()
            txt.ReadLine()
            ' Overwrites the shared key, so a later BdebitforSECOND call decodes with this file's
            ' value.
            mcKey = Val(txt.ReadLine)
            txt.Close()
            txt.Dispose()
        Else
            BdebitforFourth = False
            Exit Function
        End If


        stxt = txtbox.ReadLine
        bOKF = False
        If Len(stxt) > 0 Then

            Dim instr As String
            Dim brnstr As String
            Dim brstr As String
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            ' Same field order as the other functions, with its own constant pair for each of the
            ' first two fields.
            instr = decr(arrrecpin(0), 4, 6589)
            brnstr = decr(arrrecpin(1), 6, 555)
            brstr = decr(arrrecpin(2), mcKey, 5)

            stxt = txtbox.ReadLine
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            mpublickey = arrrecpin(0)
            mnoofusers = arrrecpin(1)
            mkey = arrrecpin(2)

            branch = CWM2(mpublickey, instr)
            ibox = CWM2(mnoofusers, brnstr)
            batch = CWM2(mkey, brstr)

            stxt = txtbox.ReadLine
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            If UCase(Trim(branch)) = UCase(Trim(CStr(arrrecpin(0)))) And _
            UCase(Trim(ibox)) = UCase(Trim(CStr(arrrecpin(1)))) And _
            UCase(Trim(batch)) = UCase(Trim(CStr(arrrecpin(2)))) Then
                BdebitforFourth = True
            Else
                BdebitforFourth = False
            End If
        End If
        txtbox.Close()
        ofso = Nothing
        Exit Function
Err_Renamed:
        BdebitforFourth = False
    End Function

    ''' <summary>
    ''' Same steps as BdebitforFourth for brasatia.dsr. Its drive-root fallback has a different
    ''' name, webtelcof.dsr, and decr gets different constants.
    ''' </summary>
    Private Function BdebitforFourth2008(ByVal sPath As String) As Boolean

        On Error GoTo Err_Renamed
        Dim ofso As Scripting.FileSystemObject
        Dim arrrecpin As Object
        Dim stxt As String
        Dim batch As String
        Dim branch As String
        Dim ibox As String
        Dim txtbox As System.IO.StreamReader
        Dim mpublickey As String
        Dim mnoofusers As String
        Dim mkey As String
        ' With two String operands, + concatenates just like &.
        sPath = sPath + "\brasatia.dsr"

        BdebitforFourth2008 = False
        ofso = New Scripting.FileSystemObject
        If Not ofso.FileExists(sPath) Then
            sPath = Left(ofso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & "\webtelcof.dsr"
        End If

        If ofso.FileExists(sPath) Then
            txtbox = New System.IO.StreamReader(sPath)
            Dim txt As System.IO.StreamReader
            txt = New System.IO.StreamReader(sPath)
            txt.ReadLine()
            txt.ReadLine()
            txt.ReadLine()
            ' The key comes from whichever of the two paths was found to exist.
            mcKey = Val(txt.ReadLine)
            txt.Close()
            txt.Dispose()
        Else
            BdebitforFourth2008 = False
            Exit Function
        End If
        stxt = txtbox.ReadLine
        bOKF = False
        If Len(stxt) > 0 Then

            Dim instr As String
            Dim brnstr As String
            Dim brstr As String
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            instr = decr(arrrecpin(0), 4, 6576)
            brnstr = decr(arrrecpin(1), 6, 589)
            brstr = decr(arrrecpin(2), mcKey, 5)

            stxt = txtbox.ReadLine
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            mpublickey = arrrecpin(0)
            mnoofusers = arrrecpin(1)
            mkey = arrrecpin(2)

            branch = CWM2(mpublickey, instr)
            ibox = CWM2(mnoofusers, brnstr)
            batch = CWM2(mkey, brstr)

            stxt = txtbox.ReadLine
            arrrecpin = Split(stxt, Chr(9), -1, CompareMethod.Text)
            If UCase(Trim(branch)) = UCase(Trim(CStr(arrrecpin(0)))) And _
            UCase(Trim(ibox)) = UCase(Trim(CStr(arrrecpin(1)))) And _
            UCase(Trim(batch)) = UCase(Trim(CStr(arrrecpin(2)))) Then
                BdebitforFourth2008 = True
            Else
                BdebitforFourth2008 = False
            End If
        End If
        ' Reached after any outcome that raised no error, including an empty first line.
        txtbox.Close()
        ofso = Nothing
        Exit Function
Err_Renamed:
        BdebitforFourth2008 = False
    End Function

#End Region 'Private Methods


End Module
End Namespace
