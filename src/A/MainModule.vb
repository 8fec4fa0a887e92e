Namespace A
Partial Module MainModule

	''' <summary>
	''' Set to True only when a check's third line matches the computed keys, and reset to False on
	''' a mismatch. Early returns and the error handler leave it unchanged.
	''' </summary>
	Public IsRegistered As Boolean
	''' <summary>
	''' Set to True as soon as a licence file's first line has been read, and set back to False when
	''' the key comparison fails.
	''' </summary>
	Public LicenceFileRead As Boolean

	''' <summary>
	''' Reads a three-line licence file. Fields of line one pass through EncodeValue to give three
	''' codes. Each field of line two is then joined with its code by CombineCode. The three results
	''' must equal the fields of line three. Any runtime error, such as a missing field or an
	''' unreadable file, jumps to ErrHandler and returns False.
	''' </summary>
	Private Function CheckLicenceFile1(ByVal appPath As String) As Boolean
		On Error GoTo ErrHandler
Dim fso As New Scripting.FileSystemObject
Dim reader As IO.StreamReader
Dim key2, child, part1, part2 As String
Dim code1, code2, code3 As String
Dim licPath As String
	    
	    ' If the file built from appPath (one substring removed, a suffix appended) exists, the
	    ' licence folder sits beside the application. Otherwise it goes under the first two
	    ' characters of the system directory's root, for example "C:".
	    If fso.FileExists(Replace(appPath, StringTable.GetString(15861), "") & StringTable.GetString(26783)) Then
	    	licPath = GetFolderOf(appPath) & StringTable.GetString(26836)
        Else
	    	licPath = Left(System.IO.Path.GetPathRoot(Environment.SystemDirectory), 2) & StringTable.GetString(27687)
		End If
	    ' The folder is created when absent, even though a missing licence file below it still
	    ' makes the function return False.
	    If fso.FolderExists(licPath) Then
		Else
			fso.CreateFolder(licPath)
		End If
		licPath = licPath & StringTable.GetString(27946)
		If fso.FileExists(licPath) Then
			reader = New IO.StreamReader(licPath)
        Else
            Return False
		End If
		Dim line As String
		line = reader.ReadLine
		LicenceFileRead = True
		Dim fields
		' An empty first line returns the function's current value, which is still False here,
		' while LicenceFileRead stays True.
		If Len(line) <= 0 Then Return CheckLicenceFile1
		fields = Split(line, StringTable.GetString(17708), , vbText)
		' Only first-field values from 810300 up to but not including 811700 select encoding
		' parameters. For example, 810300 qualifies and 811700 does not.
		If Val(fields(0)) >= 810300 And Val(fields(0)) < 811700 Then
			code1 = EncodeValue(fields(0), 7, 8563)
			code2 = EncodeValue(fields(1), 4, 951)
			code3 = EncodeValue(fields(2), 6, 98)
		Else
			CheckLicenceFile1 = False
		End If

		line = reader.ReadLine
		' Fields 0, 1 and 2 of the second line pair with code1, code2 and code3 in order. A line
		' with fewer than three fields raises an index error, which the handler turns into False.
		fields = Split(line, StringTable.GetString(17708), , vbText)
		part1 = fields(0)
		part2 = fields(1)
		child = fields(2)

		Dim key1 = CombineCode(part1, code1)
		key2 = CombineCode(part2, code2)
		child = CombineCode(child, code3)


		line = reader.ReadLine
		fields = Split(line, StringTable.GetString(17708), , vbText)
		' All three comparisons must hold. Trim and UCase make surrounding spaces and letter case
		' irrelevant, so " ab " matches "AB".
		If UCase(Trim(key1)) = UCase(Trim(fields(0))) And UCase(Trim(key2)) = UCase(Trim(fields(1))) And UCase(Trim(child)) = UCase(Trim(fields(2))) Then
			CheckLicenceFile1 = True
			LicenceFileRead = True
			IsRegistered = True
			Return CheckLicenceFile1
		Else
			CheckLicenceFile1 = False
			LicenceFileRead = False
			IsRegistered = False
			Return CheckLicenceFile1
		End If
' Reached on any runtime error. It returns False without touching IsRegistered or LicenceFileRead.
ErrHandler:
    Return False
	End Function
	''' <summary>
	''' Follows the same three-line flow as CheckLicenceFile1, but reads a differently named file
	''' and accepts three separate ranges, each with its own EncodeValue parameters.
	''' </summary>
	Private Function CheckLicenceFile2(ByVal appPath As String) As Boolean
		On Error GoTo ErrHandler
Dim fso As New Scripting.FileSystemObject
Dim reader As IO.StreamReader
Dim key2, child, part1, part2 As String
Dim code1, code2, code3 As String
Dim licPath As String
	    
	    If fso.FileExists(Replace(appPath, StringTable.GetString(15861), "") & StringTable.GetString(26783)) Then
	    	licPath = GetFolderOf(appPath) & StringTable.GetString(26836)
        Else
	    	licPath = Left(System.IO.Path.GetPathRoot(Environment.SystemDirectory), 2) & StringTable.GetString(27687)
		End If
	    If fso.FolderExists(licPath) Then
		Else
			fso.CreateFolder(licPath)
		End If
		licPath = licPath & StringTable.GetString(27991)
		If fso.FileExists(licPath) Then
			reader = New IO.StreamReader(licPath)
        Else
            Return False
		End If
		Dim line As String
		line = reader.ReadLine
		LicenceFileRead = True
		Dim fields
		If Len(line) <= 0 Then Return CheckLicenceFile2
		fields = Split(line, StringTable.GetString(17708), , vbText)
		' Accepted ranges are 809500–829999, 831150–854999 and 856200–874999. Values in the gaps,
		' such as 830000 or 855500, select no branch, so the codes stay unset.
		If Val(fields(0)) >= 809500 And Val(fields(0)) < 830000 Then
			code1 = EncodeValue(fields(0), 9, 7491)
			code2 = EncodeValue(fields(1), 3, 637)
			code3 = EncodeValue(fields(2), 5, 76)

        ElseIf Val(fields(0)) >= 831150 And Val(fields(0)) < 855000 Then
			code1 = EncodeValue(fields(0), 5, 4982)
			code2 = EncodeValue(fields(1), 8, 499)
			code3 = EncodeValue(fields(2), 7, 79)
        ElseIf Val(fields(0)) >= 856200 And Val(fields(0)) < 875000 Then
			code1 = EncodeValue(fields(0), 6, 6758)
			code2 = EncodeValue(fields(1), 5, 855)
			code3 = EncodeValue(fields(2), 9, 46)
        End If

		line = reader.ReadLine
		fields = Split(line, StringTable.GetString(17708), , vbText)
		part1 = fields(0)
		part2 = fields(1)
		child = fields(2)

		Dim key1 = CombineCode(part1, code1)
		key2 = CombineCode(part2, code2)
		child = CombineCode(child, code3)


		line = reader.ReadLine
		fields = Split(line, StringTable.GetString(17708), , vbText)
		If UCase(Trim(key1)) = UCase(Trim(fields(0))) And UCase(Trim(key2)) = UCase(Trim(fields(1))) And UCase(Trim(child)) = UCase(Trim(fields(2))) Then
			CheckLicenceFile2 = True
			LicenceFileRead = True
			IsRegistered = True
			Return CheckLicenceFile2
		Else
			CheckLicenceFile2 = False
			LicenceFileRead = False
			IsRegistered = False
			Return CheckLicenceFile2
		End If
ErrHandler:
    Return False
	End Function
	''' <summary>
	''' Repeats the same flow for a third file name. Here the fallback drive comes from the Windows
	''' folder reported by FileSystemObject rather than from the system directory.
	''' </summary>
	Private Function CheckLicenceFile3(ByVal appPath As String) As Boolean
		On Error GoTo ErrHandler
Dim fso As New Scripting.FileSystemObject
Dim reader As IO.StreamReader
Dim key2, child, part1, part2 As String
Dim code1, code2, code3 As String
Dim licPath As String
	    
	    If fso.FileExists(Replace(appPath, StringTable.GetString(15861), "") & StringTable.GetString(26783)) Then
	    	licPath = GetFolderOf(appPath) & StringTable.GetString(26836)
        Else
	    	licPath = Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2) & StringTable.GetString(27687)
		End If
	    If fso.FolderExists(licPath) Then
		Else
			fso.CreateFolder(licPath)
		End If
		licPath = licPath & StringTable.GetString(28081)
		If fso.FileExists(licPath) Then
			reader = New IO.StreamReader(licPath)
        Else
            Return False
		End If
		Dim line As String
		line = reader.ReadLine
		LicenceFileRead = True
		Dim fields
		If Len(line) <= 0 Then Return CheckLicenceFile3
		fields = Split(line, StringTable.GetString(17708), , vbText)
		' Three windows, each 750 wide and starting at 808000, 830000 and 855000, share identical
		' parameters. For example, 830500 falls in the second window, while 830750 matches none.
		If Val(fields(0)) >= 808000 And Val(fields(0)) < 808750 Then
			code1 = EncodeValue(fields(0), 5, 6655)
			code2 = EncodeValue(fields(1), 1, 258)
			code3 = EncodeValue(fields(2), 9, 34)

        ElseIf Val(fields(0)) >= 830000 And Val(fields(0)) < 830750 Then
            code1 = EncodeValue(fields(0), 5, 6655)
            code2 = EncodeValue(fields(1), 1, 258)
            code3 = EncodeValue(fields(2), 9, 34)
        ElseIf Val(fields(0)) >= 855000 And Val(fields(0)) < 855750 Then
            code1 = EncodeValue(fields(0), 5, 6655)
            code2 = EncodeValue(fields(1), 1, 258)
            code3 = EncodeValue(fields(2), 9, 34)
        End If

		line = reader.ReadLine
		fields = Split(line, StringTable.GetString(17708), , vbText)
		part1 = fields(0)
		part2 = fields(1)
		child = fields(2)

		Dim key1 = CombineCode(part1, code1)
		key2 = CombineCode(part2, code2)
		child = CombineCode(child, code3)


		line = reader.ReadLine
		fields = Split(line, StringTable.GetString(17708), , vbText)
		If UCase(Trim(key1)) = UCase(Trim(fields(0))) And UCase(Trim(key2)) = UCase(Trim(fields(1))) And UCase(Trim(child)) = UCase(Trim(fields(2))) Then
			CheckLicenceFile3 = True
			LicenceFileRead = True
			IsRegistered = True
			Return CheckLicenceFile3
		Else
			CheckLicenceFile3 = False
			LicenceFileRead = False
			IsRegistered = False
			Return CheckLicenceFile3
		End If
ErrHandler:
    Return False
	End Function

End Module
End Namespace
