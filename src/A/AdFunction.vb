Imports System.IO

Namespace A
    Partial Module AdFunction
        ''' <summary>
        ''' Shared flag that every check below sets to False once it has found a key file and read
        ''' its first line; it is left as it was when no file is found or opening fails.
        ''' </summary>
        Public loginfrm0 As Boolean

        ''' <summary>
        ''' Picks the first of YES.mst, YES.sts and YES.ar1 that exists under Pth, with a backslash
        ''' added between, and reads three lines of Chr(1)-separated fields. Line one's first three
        ''' fields are decoded with fixed arguments into three keys. Those keys decode the first
        ''' three fields of line two, and each result must equal the matching field of line three.
        ''' The function returns True only if all three pairs match.
        ''' </summary>
        Private Function PermissionKeyForClient(ByVal Pth As String, ByRef RegID As String, ByRef clientid As String) As Boolean
            ' Any runtime error jumps to L0 and returns False. This includes a line with fewer
            ' than three fields (index out of range) or a failed open.
            On Error GoTo L0
            Dim fdf2 As New Scripting.FileSystemObject
            Dim cfile1, cfile2, cfile3 As String
            cfile1 = Pth & "\YES.mst"
            cfile2 = Pth & "\YES.sts"
            cfile3 = Pth & "\YES.ar1"
            Dim myfile As StreamReader
            ' Precedence is .mst, then .sts, then .ar1. Only the first file found is read, so an
            ' invalid .mst is not retried as .sts.
            If fdf2.FileExists(cfile1) = True Then
                myfile = New StreamReader(cfile1)
            ElseIf fdf2.FileExists(cfile2) = True Then
                myfile = New StreamReader(cfile2)
            ElseIf fdf2.FileExists(cfile3) = True Then
                myfile = New StreamReader(cfile3)
            Else
                Return False
            End If
            Dim iTextLine As String = myfile.ReadLine()
            ' The caller gets the raw, undecoded first line through clientid even when the check
            ' later fails or the line is empty.
            clientid = iTextLine
            loginfrm0 = False
            ' Len of an empty or missing line is 0, so an empty file skips all checks and falls
            ' through to Exit Function, which returns the default False.
            If Len(iTextLine) > 0 Then
                Dim arr As Object = Split(iTextLine, Chr(1), , CompareMethod.Text)
                Dim CClientID, CReg1, CReg2 As String
                ' The three fields are decoded with different argument pairs, so their order in
                ' the line matters; swapping two fields breaks the match.
                CClientID = Decrypt(arr(0), 7, 2504)
                CReg1 = Decrypt(arr(1), 1, 205)
                CReg2 = Decrypt(arr(2), 4, 7)
                iTextLine = myfile.ReadLine()

                ' RegID receives the raw second line, and only when the first line was non-empty.
                RegID = iTextLine
                arr = Split(iTextLine, Chr(1), , CompareMethod.Text)

                Dim Cccheckid As String
                Dim ccReg3, CReg4 As String
                Dim cReg11, cReg22, cReg33 As String
                Cccheckid = arr(0)
                ccReg3 = arr(1)
                CReg4 = arr(2)
                ' This is the two-argument Decrypt: each line-two field is decoded using the key
                ' decoded from the same position on line one.
                cReg11 = Decrypt(Cccheckid, CClientID)
                cReg22 = Decrypt(ccReg3, CReg1)
                cReg33 = Decrypt(CReg4, CReg2)
                iTextLine = myfile.ReadLine()
                arr = Split(iTextLine, Chr(1), , CompareMethod.Text)
                ' Values are trimmed and upper-cased before comparison, so "ab12 " on one side and
                ' " AB12" on the other count as equal. `And` does not short-circuit, so all three
                ' comparisons run. Any missing field on line three raises an error that ends at
                ' L0.
                If UCase(Trim(cReg11)) = UCase(Trim(arr(0))) And UCase(Trim(cReg22)) = UCase(Trim(arr(1))) And _
                UCase(Trim(cReg33)) = UCase(Trim(arr(2))) Then
                    Return True
                Else
                    Return False
                End If
            End If
            ' This is reached only when the first line is empty. The function's return value was
            ' never assigned, so it is False.
            Exit Function
L0:
            Return False
        End Function

        ''' <summary>
        ''' Applies the same three-line decode-and-compare scheme to a single file, RDS.mst, using
        ''' different arguments for the first-line decoding. No raw lines are returned to the
        ''' caller.
        ''' </summary>
        Private Function CheckGSMpsk(ByVal strpath As String) As Boolean
            On Error GoTo L0
            Dim cFile1 As String
            Dim myFile As StreamReader
            ' No separator is inserted, so strpath must already end with one; otherwise a sibling
            ' name like "dirRDS.mst" is probed.
            cFile1 = strpath & "RDS.mst"

            Dim fso1 As New Scripting.FileSystemObject
            If fso1.FileExists(cFile1) = True Then
                myFile = New StreamReader(cFile1)
            Else
                Return False
            End If
            Dim iTextLine As String = myFile.ReadLine()
            loginfrm0 = False
            If Len(iTextLine) > 0 Then
                Dim arr As Object = Split(iTextLine, Chr(1), , CompareMethod.Text)
                Dim RegKeycllIDC, RegKeyRegIDC1, RegKeyRegIDC2 As String
                ' These argument pairs differ from those in the YES checks, so a YES key file
                ' copied to RDS.mst would not validate.
                RegKeycllIDC = Decrypt(arr(0), 9, 2509)
                RegKeyRegIDC1 = Decrypt(arr(1), 3, 201)
                RegKeyRegIDC2 = Decrypt(arr(2), 4, 7)
                iTextLine = myFile.ReadLine()

                arr = Split(iTextLine, Chr(1), , CompareMethod.Text)
                Dim RegKeyCheck1, RegKeyCheck2, RegKeyCheck3 As String

                RegKeyCheck1 = arr(0)
                RegKeyCheck2 = arr(1)
                RegKeyCheck3 = arr(2)

                Dim ccrkey1, ccrkey2, ccrkey3 As String

                ccrkey1 = Decrypt(RegKeyCheck1, RegKeycllIDC)
                ccrkey2 = Decrypt(RegKeyCheck2, RegKeyRegIDC1)
                ccrkey3 = Decrypt(RegKeyCheck3, RegKeyRegIDC2)
                iTextLine = myFile.ReadLine()
                arr = Split(iTextLine, Chr(1), , CompareMethod.Text)
                ' All three decoded values must match line three's fields after trimming and
                ' upper-casing; a mismatch in any one returns False.
                If UCase(Trim(ccrkey1)) = UCase(Trim(arr(0))) And UCase(Trim(ccrkey2)) = UCase(Trim(arr(1))) And _
                UCase(Trim(ccrkey3)) = UCase(Trim(arr(2))) Then
                    Return True
                Else
                    Return False
                End If
            End If
            Exit Function
L0:
            Return False
        End Function

        ''' <summary>
        ''' Checks YEST.sts, then YEST.ar1, with the same three-line scheme. There is no .mst
        ''' candidate here.
        ''' </summary>
        Private Function CheckPermissionKeyT(ByVal strpath As String) As Boolean
            On Error GoTo L0
            Dim ab As New Scripting.FileSystemObject
            Dim ab1, ab2 As String
            Dim cd As StreamReader


            ' As in CheckGSMpsk, the file name is appended directly, so strpath needs a trailing
            ' separator.
            ab1 = strpath & "YEST.sts"
            ab2 = strpath & "YEST.ar1"


            If ab.FileExists(ab1) = True Then
                cd = New StreamReader(ab1)
            ElseIf ab.FileExists(ab2) = True Then
                cd = New StreamReader(ab2)
            Else
                Return False
            End If

            Dim sda As String = cd.ReadLine()
            loginfrm0 = False
            If Len(sda) > 0 Then
                Dim arr As Object = Split(sda, Chr(1), , CompareMethod.Text)
                Dim CRegKeycllIDC, CRegKeyRegIDC1, CRegKeyRegIDC2 As String
                ' The first two argument pairs differ from CheckPermissionKey's, so YES and YEST
                ' files are not interchangeable even with identical content.
                CRegKeycllIDC = Decrypt(arr(0), 7, 2507)
                CRegKeyRegIDC1 = Decrypt(arr(1), 1, 204)
                CRegKeyRegIDC2 = Decrypt(arr(2), 4, 7)
                sda = cd.ReadLine()

                arr = Split(sda, Chr(1), , CompareMethod.Text)
                Dim CRegKeyCheck1, CRegKeyCheck2, CRegKeyCheck3 As String
                CRegKeyCheck1 = arr(0)
                CRegKeyCheck2 = arr(1)
                CRegKeyCheck3 = arr(2)

                Dim ccrkey1, ccrkey2, ccrkey3 As String
                ccrkey1 = Decrypt(CRegKeyCheck1, CRegKeycllIDC)
                ccrkey2 = Decrypt(CRegKeyCheck2, CRegKeyRegIDC1)
                ccrkey3 = Decrypt(CRegKeyCheck3, CRegKeyRegIDC2)
                sda = cd.ReadLine()

                arr = Split(sda, Chr(1), , CompareMethod.Text)
                If UCase(Trim(ccrkey1)) = UCase(Trim(arr(0))) And UCase(Trim(ccrkey2)) = UCase(Trim(arr(1))) And _
                UCase(Trim(ccrkey3)) = UCase(Trim(arr(2))) Then
                    Return True
                Else
                    Return False
                End If
            End If
            Exit Function
L0:
            Return False
        End Function

        ''' <summary>
        ''' Validates YES.sts or YES.ar1 under strpath, adding a backslash. It uses the same
        ''' decoding arguments as PermissionKeyForClient but ignores YES.mst and returns no raw
        ''' lines.
        ''' </summary>
        Private Function CheckPermissionKey(ByVal strpath As String) As Boolean
            On Error GoTo L0
            Dim ab As New Scripting.FileSystemObject
            Dim ab1, ab2 As String
            Dim cd As StreamReader

            ' The backslash is added here, unlike in CheckPermissionKeyT, so a strpath that
            ' already ends in one yields a doubled separator.
            ab1 = strpath & "\YES.sts"
            ab2 = strpath & "\YES.ar1"

            If ab.FileExists(ab1) = True Then
                cd = New StreamReader(ab1)
            ElseIf ab.FileExists(ab2) = True Then
                cd = New StreamReader(ab2)
            Else
                Return False
            End If

            Dim sda As String = cd.ReadLine()
            loginfrm0 = False
            If Len(sda) > 0 Then
                Dim arr As Object = Split(sda, Chr(1), , CompareMethod.Text)
                Dim CRegKeycllIDC, CRegKeyRegIDC1, CRegKeyRegIDC2 As String
                ' These arguments match PermissionKeyForClient's, so a YES.sts or YES.ar1 file
                ' that passes here also passes there.
                CRegKeycllIDC = Decrypt(arr(0), 7, 2504)
                CRegKeyRegIDC1 = Decrypt(arr(1), 1, 205)
                CRegKeyRegIDC2 = Decrypt(arr(2), 4, 7)
                sda = cd.ReadLine()

                arr = Split(sda, Chr(1), , CompareMethod.Text)
                Dim CRegKeyCheck1, CRegKeyCheck2, CRegKeyCheck3 As String
                CRegKeyCheck1 = arr(0)
                CRegKeyCheck2 = arr(1)
                CRegKeyCheck3 = arr(2)

                Dim ccrkey1, ccrkey2, ccrkey3 As String
                ccrkey1 = Decrypt(CRegKeyCheck1, CRegKeycllIDC)
                ccrkey2 = Decrypt(CRegKeyCheck2, CRegKeyRegIDC1)
                ccrkey3 = Decrypt(CRegKeyCheck3, CRegKeyRegIDC2)
                sda = cd.ReadLine()

                arr = Split(sda, Chr(1), , CompareMethod.Text)
                ' All three decoded pairs must match; a short or absent third line raises an error
                ' and returns False through L0.
                If UCase(Trim(ccrkey1)) = UCase(Trim(arr(0))) And UCase(Trim(ccrkey2)) = UCase(Trim(arr(1))) And _
                UCase(Trim(ccrkey3)) = UCase(Trim(arr(2))) Then
                    Return True
                Else
                    Return False
                End If
            End If
            Exit Function
L0:
            Return False
        End Function

        ''' <summary>
        ''' Its body is the same as PermissionKeyForClient's: the same file precedence, decoding
        ''' arguments and comparison. It also writes the raw first and second lines to clientid and
        ''' RegID.
        ''' </summary>
        Private Function PermissionKeyForClientCheck(ByVal Pth As String, ByRef RegID As String, ByRef clientid As String) As Boolean
            On Error GoTo L0
            Dim fdf2 As New Scripting.FileSystemObject
            Dim cfile1, cfile2, cfile3 As String
            cfile1 = Pth & "\YES.mst"
            cfile2 = Pth & "\YES.sts"
            cfile3 = Pth & "\YES.ar1"
            Dim myfile As StreamReader
            If fdf2.FileExists(cfile1) = True Then
                myfile = New StreamReader(cfile1)
            ElseIf fdf2.FileExists(cfile2) = True Then
                myfile = New StreamReader(cfile2)
            ElseIf fdf2.FileExists(cfile3) = True Then
                myfile = New StreamReader(cfile3)
            Else
                Return False
            End If
            Dim iTextLine As String = myfile.ReadLine()
            ' clientid is assigned before the empty check, so it can be set even when the result
            ' is False.
            clientid = iTextLine
            loginfrm0 = False
            If Len(iTextLine) > 0 Then
                Dim arr As Object = Split(iTextLine, Chr(1), , CompareMethod.Text)
                Dim CClientID, CReg1, CReg2 As String
                CClientID = Decrypt(arr(0), 7, 2504)
                CReg1 = Decrypt(arr(1), 1, 205)
                CReg2 = Decrypt(arr(2), 4, 7)
                iTextLine = myfile.ReadLine()

                ' RegID is assigned the raw second line before that line is split and checked, so
                ' it is set even when validation then fails.
                RegID = iTextLine
                arr = Split(iTextLine, Chr(1), , CompareMethod.Text)

                Dim Cccheckid As String
                Dim ccReg3, CReg4 As String
                Dim cReg11, cReg22, cReg33 As String
                Cccheckid = arr(0)
                ccReg3 = arr(1)
                CReg4 = arr(2)
                cReg11 = Decrypt(Cccheckid, CClientID)
                cReg22 = Decrypt(ccReg3, CReg1)
                cReg33 = Decrypt(CReg4, CReg2)
                iTextLine = myfile.ReadLine()
                arr = Split(iTextLine, Chr(1), , CompareMethod.Text)
                ' This is the same trimmed, case-insensitive three-way comparison; success needs
                ' an exact match on every field.
                If UCase(Trim(cReg11)) = UCase(Trim(arr(0))) And UCase(Trim(cReg22)) = UCase(Trim(arr(1))) And _
                UCase(Trim(cReg33)) = UCase(Trim(arr(2))) Then
                    Return True
                Else
                    Return False
                End If
            End If
            ' This is reached only for an empty first line, and returns the default False.
            Exit Function
L0:
            Return False
        End Function
    End Module
End Namespace
