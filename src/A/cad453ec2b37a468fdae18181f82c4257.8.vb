Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports RegistrationCommn
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports BrasatiaPostActivity.connectivity
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Localization
Imports System.Data.Sql
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports DevExpress.XtraEditors
Imports WatiN.Core
Imports DevExpress.XtraSpreadsheet.Model


Namespace A
Partial Module cad453ec2b37a468fdae18181f82c4257
    ''' <summary>
    ''' Validates stored registration data by reading a three-line text file, turning its first line
    ''' into keys, combining those keys with the second line's values, and comparing the result
    ''' case-insensitively with the third line. Two reader functions do this with different file
    ''' locations, parameters and combining helpers, and the first also records the outcome in two
    ''' module-level flags. The public functions are per-character transforms that map letters to
    ''' 200 Mod their character code plus an offset, and digits to a modular value plus the offset.
    ''' The Integer field declared here is the loop index of two of those transforms, so it is
    ''' shared module state.
    ''' </summary>
    Public cd8e1516c23a81cbbdefddd47d1d2f70d As Integer

    Private Function c0d57cd3124a9faeb00e62d5c172c243a(ByVal strPath As String) As Boolean
        ' Any runtime error, such as a missing second or third line or a line with fewer than
        ' three separated fields, jumps to L0 and reports False.
        On Error GoTo L0
        Dim fso As New Scripting.FileSystemObject
        Dim d As StreamReader
        Dim pWindowsPath As String
        ' The data folder is chosen from the path. If a marker file exists next to strPath, with
        ' one substring removed from the path, a folder derived from strPath is used. Otherwise a
        ' folder on the Windows drive is used.
        If fso.FileExists(Replace(strPath, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(15861), "", 1, -1, CompareMethod.Binary) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26783)) = True Then
            pWindowsPath = c0410d0f42a4eb3998a2824bfc30d0715(strPath) & c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26836)
        Else
            ' Left(..., 2) keeps only the drive part of the Windows folder, for example "C:", so
            ' the folder is placed at the root of that drive.
            pWindowsPath = String.Concat(Left(fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder), 2), c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27687))
        End If
        If Not fso.FolderExists(pWindowsPath) Then
            fso.CreateFolder(pWindowsPath)
        End If

        pWindowsPath = pWindowsPath + c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(28216)
        ' The flag is set before the file is read, so it stays True when the file is missing or
        ' its first line is empty.
        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True

        If fso.FileExists(pWindowsPath) Then
            d = File.OpenText(pWindowsPath)
        Else
            Return (False)
        End If

        Dim str As String = d.ReadLine
        Dim DestMachineID As String
        Dim DestWeborendID As String
        Dim DestExpiryDate As String
        Dim SrcMachineID As String
        Dim SrcWebOrendID As String
        Dim srcExpiryDate As String

        Dim ColValueArr As Object

        Dim DestMstName As String
        Dim DestUserName As String
        Dim DestAddress As String

        ' An empty first line skips validation and reaches Exit Function, which returns the
        ' default False.
        If Len(str) > 0 Then

            ColValueArr = Split(str, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            ' Each first-line field becomes a key through the digit transform. With modulus 7 and
            ' offset &H490 (1168), a field "A1" gives "1173" for A (200 Mod 65 = 5, plus 1168) and
            ' then "1169", and the joined "11731169" is cut to its last six characters, "731169".
            DestMstName = ca67201fbe93a7cb191221abf8a835cf9(ColValueArr(0), 7, &H490)

            DestUserName = ca67201fbe93a7cb191221abf8a835cf9(ColValueArr(1), 1, &H140)

            ' The offset 4 * 19 + 3 evaluates to 79.
            DestAddress = ca67201fbe93a7cb191221abf8a835cf9(ColValueArr(2), 5, 4 * 19 + 3)

            str = d.ReadLine
            ColValueArr = Split(str, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            SrcMachineID = ColValueArr(0)
            SrcWebOrendID = ColValueArr(1)
            srcExpiryDate = ColValueArr(2)

            ' Each second-line value is paired with the key from the same column, and the three
            ' results are what the third line must match.
            DestMachineID = ce851dc0f051628f7c6420dc8d0fb5d69(SrcMachineID, DestMstName)
            DestWeborendID = ce851dc0f051628f7c6420dc8d0fb5d69(SrcWebOrendID, DestUserName)
            DestExpiryDate = ce851dc0f051628f7c6420dc8d0fb5d69(srcExpiryDate, DestAddress)

            str = d.ReadLine
            ColValueArr = Split(str, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' The three comparisons are joined with And, not AndAlso, so all of them are
            ' evaluated. Values are trimmed and upper-cased, so case and surrounding spaces do not
            ' matter.
            If UCase(Trim(DestMachineID)) = UCase(Trim(ColValueArr(0))) And UCase(Trim(DestWeborendID)) = UCase(Trim(ColValueArr(1))) And UCase(Trim(DestExpiryDate)) = UCase(Trim(ColValueArr(2))) Then
                ' Both module flags mirror the result, so code that reads them later sees the
                ' outcome of the most recent successful read.
                cefb8e7bb8e7e06734e5c04a1b93bfbe8 = True
                c97a4124eb17688ee39bbe1985f655569 = True
                Return (True)
            Else
                cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
                c97a4124eb17688ee39bbe1985f655569 = False
                Return (False)
            End If
        End If
        Exit Function
L0:
        Return (False)
    End Function

    ''' <summary>
    ''' Performs the same three-line check on a file at strPath plus a fixed suffix, using other
    ''' transform parameters and another combining function. It returns the result without changing
    ''' the two flags on match or mismatch.
    ''' </summary>
    Private Function c8f74cbf0c44b55729bc68fe380f81c43(ByVal strPath As String) As Boolean
        On Error GoTo L0
        Dim fso As New Scripting.FileSystemObject
        Dim d As StreamReader
        If fso.FileExists(strPath + c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(28261)) = True Then
            d = File.OpenText(strPath + c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(28261))
        Else
            Return (False)
        End If

        Dim str As String = d.ReadLine
        ' Unlike the other reader, this one clears the flag after the first line has been read,
        ' even when the check later passes.
        cefb8e7bb8e7e06734e5c04a1b93bfbe8 = False
        Dim DestMachineID As String
        Dim DestWeborendID As String
        Dim DestExpiryDate As String
        Dim SrcMachineID As String
        Dim SrcWebOrendID As String
        Dim srcExpiryDate As String

        Dim ColValueArr As Object

        Dim DestMstName As String
        Dim DestUserName As String
        Dim DestAddress As String

        If Len(str) > 0 Then

            ColValueArr = Split(str, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)
            ' &H9CA is 2506 and &HC6 is 198. The third key uses modulus 2 and offset 4, so each of
            ' its digits becomes 4 or 5.
            DestMstName = ca67201fbe93a7cb191221abf8a835cf9(ColValueArr(0), 7, &H9CA)

            DestUserName = ca67201fbe93a7cb191221abf8a835cf9(ColValueArr(1), 1, &HC6)

            DestAddress = ca67201fbe93a7cb191221abf8a835cf9(ColValueArr(2), 2, 4)

            str = d.ReadLine
            ColValueArr = Split(str, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            SrcMachineID = ColValueArr(0)
            SrcWebOrendID = ColValueArr(1)
            srcExpiryDate = ColValueArr(2)

            DestMachineID = cde6e6e1ed095ca82ef05fbbf0e81cb2d(SrcMachineID, DestMstName)
            DestWeborendID = cde6e6e1ed095ca82ef05fbbf0e81cb2d(SrcWebOrendID, DestUserName)
            DestExpiryDate = cde6e6e1ed095ca82ef05fbbf0e81cb2d(srcExpiryDate, DestAddress)

            str = d.ReadLine
            ColValueArr = Split(str, c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17708), -1, CompareMethod.Text)

            ' Uses the same trimmed, case-insensitive comparison of all three columns as the other
            ' reader.
            If UCase(Trim(DestMachineID)) = UCase(Trim(ColValueArr(0))) And UCase(Trim(DestWeborendID)) = UCase(Trim(ColValueArr(1))) And UCase(Trim(DestExpiryDate)) = UCase(Trim(ColValueArr(2))) Then
                Return (True)
            Else
                Return (False)
            End If
        End If
        Exit Function
L0:
        Return (False)
    End Function


    ''' <summary>
    ''' Builds a code from strValue. Letters add (200 Mod character code) + intOffset. Digits add
    ''' their modular value, or the concatenation of intModulus, intOffset and the position when the
    ''' digit divides evenly. After each digit, the whole accumulated string is reduced to a single
    ''' digit.
    ''' </summary>
    Public Function cd25d30344ce44e549f38ffc75723492b(ByVal strValue As String, ByVal intModulus As Integer, ByVal intOffset As Integer) As String
        Dim intPos As Integer = 0
        Dim arrAlpNo As String = ""
        Dim strLicenseNo As String = ""
        strLicenseNo = strValue
        Dim arrEquNo As String = ""
        For intPos = 1 To Len(strValue)
            If Not IsNumeric(Mid(strValue, intPos, 1)) Then
                ' Mod binds tighter than +, and & binds looser than both, so this appends (200 Mod
                ' Asc) + intOffset as text.
                arrAlpNo = arrAlpNo & 200 Mod Asc(Mid(strValue, intPos, 1)) + intOffset
            Else
                If Val(Mid(strValue, intPos, 1)) Mod intModulus = 0 Then
                    arrAlpNo = arrAlpNo & intModulus & intOffset & intPos
                Else
                    arrAlpNo = arrAlpNo & Val(Mid(strValue, intPos, 1)) Mod intModulus + intOffset
                End If

PIC1:
                ' Repeats digit sums until one character is left, for example "84" becomes "12"
                ' and then "3". Because arrAlpNo is reduced, later characters build on this single
                ' digit.
                If (arrAlpNo.Length > 1) Then
                    Dim strTemp As String = String.Empty
                    For Each strChr As Char In arrAlpNo
                        strTemp = Val(strTemp) + Val(strChr)
                    Next
                    arrAlpNo = strTemp
                    GoTo PIC1
                End If
                ' For a seven-character input, each digit's result is prepended, so the output
                ' lists the reduced digits in reverse input order. For other lengths, only the
                ' last digit's result is kept.
                If strLicenseNo.Trim.Length = 7 Then
                    arrEquNo = arrAlpNo & arrEquNo
                Else
                    If Len(arrAlpNo) > 5 Then
                        arrEquNo = Right(arrAlpNo, 6)
                    Else
                        arrEquNo = arrAlpNo
                    End If
                End If
            End If
        Next
        ' An input with no digits never fills arrEquNo, so the unreduced letter contributions are
        ' returned. Tracing "A12" with modulus 7 and offset 3 gives "8" → "84" → 3, then "35" → 8,
        ' so the result is "8".
        If arrEquNo.Length = 0 Then arrEquNo = arrAlpNo
        cd25d30344ce44e549f38ffc75723492b = arrEquNo
    End Function
    ''' <summary>
    ''' Performs the same computation as the preceding function and returns identical output for
    ''' identical arguments.
    ''' </summary>
    Public Function c15b22bd98fc7268744e42c150cb05296(ByVal strValue As String, ByVal intModulus As Integer, ByVal intOffset As Integer) As String
        Dim intPos As Integer = 0
        Dim arrAlpNo As String = ""
        Dim strLicenseNo As String = ""
        strLicenseNo = strValue
        Dim arrEquNo As String = ""
        For intPos = 1 To Len(strValue)
            If Not IsNumeric(Mid(strValue, intPos, 1)) Then
                arrAlpNo = arrAlpNo & 200 Mod Asc(Mid(strValue, intPos, 1)) + intOffset
            Else
                If Val(Mid(strValue, intPos, 1)) Mod intModulus = 0 Then
                    arrAlpNo = arrAlpNo & intModulus & intOffset & intPos
                Else
                    arrAlpNo = arrAlpNo & Val(Mid(strValue, intPos, 1)) Mod intModulus + intOffset
                End If

PIC1:
                If (arrAlpNo.Length > 1) Then
                    Dim strTemp As String = String.Empty
                    For Each strChr As Char In arrAlpNo
                        strTemp = Val(strTemp) + Val(strChr)
                    Next
                    arrAlpNo = strTemp
                    GoTo PIC1
                End If
                If strLicenseNo.Trim.Length = 7 Then
                    arrEquNo = arrAlpNo & arrEquNo
                Else
                    If Len(arrAlpNo) > 5 Then
                        arrEquNo = Right(arrAlpNo, 6)
                    Else
                        arrEquNo = arrAlpNo
                    End If
                End If
            End If
        Next
        If arrEquNo.Length = 0 Then arrEquNo = arrAlpNo
        c15b22bd98fc7268744e42c150cb05296 = arrEquNo
    End Function
    ''' <summary>
    ''' Letters append directly to the result. Digits feed a separate running string that is reduced
    ''' to one digit, and that digit is appended. The reduced digit carries into the next digit's
    ''' step. Any error returns Nothing.
    ''' </summary>
    Public Function cc74cd55812c6a9319587604155f3d049(ByVal strValue As String, ByVal intModulus As Integer, ByVal intOffset As Integer) As String
        On Error GoTo L0
        Dim intPos As Integer = 0
        Dim arrAlpNo As String = ""
        Dim arrTemp As String = ""
        For intPos = 1 To Len(strValue)
            If Not IsNumeric(Mid(strValue, intPos, 1)) Then
                arrAlpNo = arrAlpNo & 200 Mod Asc(Mid(strValue, intPos, 1)) + intOffset
            Else
                If Val(Mid(strValue, intPos, 1)) Mod intModulus = 0 Then
                    arrTemp = arrTemp & intModulus & intOffset & intPos
                Else
                    arrTemp = arrTemp & (Val(Mid(strValue, intPos, 1)) Mod intModulus + intOffset)
                End If
                Do While (Len(arrTemp) > 1)
                    Dim strTemp As String = ""
                    ' The loop index is the module-level field, so it is shared with the next
                    ' function.
                    For cd8e1516c23a81cbbdefddd47d1d2f70d = 1 To Len(arrTemp)
                        strTemp = Val(strTemp) + Val(Mid(arrTemp, cd8e1516c23a81cbbdefddd47d1d2f70d, 1))
                    Next
                    arrTemp = strTemp
                Loop
                arrAlpNo = arrAlpNo & arrTemp
                ' A six-character input keeps at most its last six result characters, and any
                ' other length keeps at most five. For example, "12" with modulus 7 and offset 3
                ' gives "4" and then "45" → 9, so the result is "49".
                If Len(strValue) = 6 Then
                    arrAlpNo = IIf(Len(arrAlpNo) > 5, Right(arrAlpNo, 6), arrAlpNo)
                Else
                    arrAlpNo = IIf(Len(arrAlpNo) > 5, Right(arrAlpNo, 5), arrAlpNo)
                End If
            End If
        Next
        cc74cd55812c6a9319587604155f3d049 = arrAlpNo
        Exit Function
L0:
    End Function
    ''' <summary>
    ''' Works like the previous transform, but it performs only one digit-sum pass per digit. Also,
    ''' strTemp is declared outside the loop and never reset, so each pass adds to the previous sum.
    ''' </summary>
    Public Function c101a346bc9176b8703be8e0d3f808215(ByVal strValue As String, ByVal intModulus As Integer, ByVal intOffset As Integer) As String
        On Error GoTo L0
        Dim intPos As Integer = 0
        Dim arrAlpNo As String = ""

        Dim arrTemp As String = ""

        Dim strTemp As String = ""

        For intPos = 1 To Len(strValue)
            If Not IsNumeric(Mid(strValue, intPos, 1)) Then
                arrAlpNo = arrAlpNo & 200 Mod Asc(Mid(strValue, intPos, 1)) + intOffset
            Else
                If Val(Mid(strValue, intPos, 1)) Mod intModulus = 0 Then
                    arrTemp = arrTemp & intModulus & intOffset & intPos
                Else
                    arrTemp = arrTemp & (Val(Mid(strValue, intPos, 1)) Mod intModulus + intOffset)
                End If
                ' For "12" with modulus 7 and offset 3, the first digit gives strTemp "4". The
                ' second gives arrTemp "45", and 4 + 4 + 5 makes "13", so the result is "413".
                For cd8e1516c23a81cbbdefddd47d1d2f70d = 1 To Len(arrTemp)
                    strTemp = Val(strTemp) + Val(Mid(arrTemp, cd8e1516c23a81cbbdefddd47d1d2f70d, 1))
                Next
                arrTemp = strTemp
                arrAlpNo = arrAlpNo & arrTemp
                ' The same six-or-five character cap as the previous transform is applied after
                ' every digit.
                If Len(strValue) = 6 Then
                    arrAlpNo = IIf(Len(arrAlpNo) > 5, Right(arrAlpNo, 6), arrAlpNo)
                Else
                    arrAlpNo = IIf(Len(arrAlpNo) > 5, Right(arrAlpNo, 5), arrAlpNo)
                End If
            End If
        Next
        c101a346bc9176b8703be8e0d3f808215 = arrAlpNo
        Exit Function
L0:
    End Function
    ''' <summary>
    ''' Combines two seven-character strings position by position. Character i of strFirst is paired
    ''' with character 8 - i of strSecond, so the second string is read in reverse, and the index i
    ''' is passed to the pairing function. The seven parts are then concatenated.
    ''' </summary>
    Public Function cc38ae6d4ae5f235a097f7b68cbc92d44(ByVal strFirst As String, ByVal strSecond As String) As String
        Dim strMapped As String
        Dim strResult As String
        Try
            Dim intPos As Integer = 0
            For intPos = 0 To Len(strSecond) - 1
                strMapped = strMapped & cfc6c279c9a5a3a4444799626ca4161e4(Mid(strSecond, intPos + 1, 1))
            Next

            ' Mid returns an empty string past the end of a shorter input, so the pairing function
            ' receives empty characters rather than an exception here.
            Dim strPart1 As String = c60dbcd995a2132ad49399d97b8456e49(Mid(strFirst, 1, 1), Mid(strSecond, 7, 1), 1)
            Dim strPart2 As String = c60dbcd995a2132ad49399d97b8456e49(Mid(strFirst, 2, 1), Mid(strSecond, 6, 1), 2)
            Dim strPart3 As String = c60dbcd995a2132ad49399d97b8456e49(Mid(strFirst, 3, 1), Mid(strSecond, 5, 1), 3)
            Dim strPart4 As String = c60dbcd995a2132ad49399d97b8456e49(Mid(strFirst, 4, 1), Mid(strSecond, 4, 1), 4)
            Dim strPart5 As String = c60dbcd995a2132ad49399d97b8456e49(Mid(strFirst, 5, 1), Mid(strSecond, 3, 1), 5)
            Dim strPart6 As String = c60dbcd995a2132ad49399d97b8456e49(Mid(strFirst, 6, 1), Mid(strSecond, 2, 1), 6)
            Dim strPart7 As String = c60dbcd995a2132ad49399d97b8456e49(Mid(strFirst, 7, 1), Mid(strSecond, 1, 1), 7)

            strResult = strPart1 + strPart2 + strPart3 + strPart4 + strPart5 + strPart6 + strPart7
        Catch ex As Exception
            ' On an exception, the error text is shown in a message box and the unassigned result,
            ' Nothing, is returned.
            MsgBox(Err.Description)

        End Try
        Return strResult
    End Function
    ''' <summary>
    ''' Letters append (200 Mod character code) + intOffset, and digits append (digit Mod
    ''' intModulus) + intOffset. The result is cut to its last six characters only after a digit, so
    ''' trailing letters can leave it longer than six. Any error returns Nothing.
    ''' </summary>
    Public Function ca67201fbe93a7cb191221abf8a835cf9(ByVal strValue As String, ByVal intModulus As Integer, ByVal intOffset As Integer) As String
        On Error GoTo L0
        Dim intPos As Integer = 0
        Dim arrAlpNo As String = ""

        For intPos = 1 To Len(strValue)
            If Not IsNumeric(Mid(strValue, intPos, 1)) Then
                arrAlpNo = arrAlpNo & 200 Mod Asc(Mid(strValue, intPos, 1)) + intOffset
            Else
                arrAlpNo = arrAlpNo & (Val(Mid(strValue, intPos, 1)) Mod intModulus + intOffset)
                ' IIf evaluates both branches, so Right is called even when no trimming is needed.
                ' That call is harmless because Right on a short string returns the whole string.
                arrAlpNo = IIf(Len(arrAlpNo) > 6, Right(arrAlpNo, 6), arrAlpNo)
            End If
        Next
        ca67201fbe93a7cb191221abf8a835cf9 = arrAlpNo
        Exit Function
L0:
    End Function
End Module
End Namespace
