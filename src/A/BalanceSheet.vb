Imports DevExpress.Spreadsheet
Imports System.ComponentModel
Imports System.IO.StreamWriter
Imports CrDb_Util
Imports System.Security.Cryptography
Imports System.Data.Odbc
Imports WebtelPostActivity
Imports WebPostActivity
Imports System.Reflection
Imports WebControlCS
Imports System.Web
Imports System.Web.Services
Namespace A
Partial Module BalanceSheet
    ''' <summary>
    ''' Public field shared by the module. The parameters named cntr in c_subsrt and c_mdSubsrt hide
    ''' it, so those two functions read only their own argument.
    ''' </summary>
    Public cntr As Integer
#Region " CrDdSega Encrypt "

    ''' <summary>
    ''' Builds the result one character at a time. A non-digit adds the text of (200 Mod its
    ''' character code) + Decode_Key, so "A" (code 65) with Decode_Key 2 adds "7". A digit adds
    ''' (digit Mod Encode_Key) + Decode_Key. If Encode_Key is 0 and a digit is met, the Mod fails
    ''' and the function returns Nothing.
    ''' </summary>
    Function CrDbsga(ByVal InStr As String, ByVal Encode_Key As Integer, ByVal Decode_Key As Integer) As String
        On Error GoTo Err_Line
        Dim WorkStr As String
        Dim i As Integer
        For i = 1 To Len(InStr)
            If Not IsNumeric(Mid(InStr, i, 1)) Then
                WorkStr = WorkStr & 200 Mod Asc(Mid(InStr, i, 1)) + Decode_Key
            Else
                WorkStr = WorkStr & Val(Mid(InStr, i, 1)) Mod Encode_Key + Decode_Key
                ' Only the digit branch cuts WorkStr down to its last five characters. Text added
                ' by non-digits can make it longer until the next digit is processed.
                WorkStr = IIf(Len(WorkStr) > 5, Right(WorkStr, 5), WorkStr)
            End If
        Next
        Return WorkStr
Err_Line:
    End Function
#End Region
#Region " PytoIntSep Add String "
    ''' <summary>
    ''' Pairs character i of fld1 with character 7-i of fld2 for i = 1..6 and joins the six
    ''' c_mdSubsrt results. Characters past the sixth are ignored. Missing positions come through as
    ''' empty strings.
    ''' </summary>
    Public Function PytoIntSep(ByVal fld1 As String, ByVal fld2 As String) As String
        Dim inditem As Integer
        Dim PyPass, PyResult, V1, V2, V3, V4, V5, V6 As String

        For inditem = 0 To Len(fld2) - 1
            PyPass = PyPass & assigncharToNo(Mid(fld2, inditem + 1, 1))
        Next
        V1 = c_mdSubsrt(Mid(fld1, 1, 1), Mid(fld2, 6, 1), 1)
        V2 = c_mdSubsrt(Mid(fld1, 2, 1), Mid(fld2, 5, 1), 2)
        V3 = c_mdSubsrt(Mid(fld1, 3, 1), Mid(fld2, 4, 1), 3)
        V4 = c_mdSubsrt(Mid(fld1, 4, 1), Mid(fld2, 3, 1), 4)
        V5 = c_mdSubsrt(Mid(fld1, 5, 1), Mid(fld2, 2, 1), 5)
        V6 = c_mdSubsrt(Mid(fld1, 6, 1), Mid(fld2, 1, 1), 6)
        PyResult = V1 + V2 + V3 + V4 + V5 + V6
        Return PyResult
    End Function

    ''' <summary>
    ''' Picks a rule by which of the two single characters are numeric. An empty character counts as
    ''' non-numeric, so Asc then fails and the function returns Nothing.
    ''' </summary>
    Public Function c_addStr(ByVal fld1 As String, ByVal fld2 As String, Optional ByVal FormID As Integer = 0) As String
        On Error GoTo Err_Line
        Dim Result As String
        If Not IsNumeric(fld1) And Not IsNumeric(fld2) Then
            Result = Chr(Asc(fld1) + Asc(fld2) - 65)
        ElseIf IsNumeric(fld1) And IsNumeric(fld2) Then
            Result = Val(fld1) + Val(fld2)
            ' Trim turns the length into text before the compare. The loop keeps adding digits
            ' until one remains: "7" + "8" = 15, then 1 + 5 = 6.
            Do While Trim(Len(Result)) > 1
                Result = Val(Mid(Result, 1, 1)) + Val(Mid(Result, 2, 1))
            Loop
        ElseIf IsNumeric(fld1) And Not IsNumeric(fld2) Then
            Result = c_Substring(fld2, 13, 4)
        ElseIf Not IsNumeric(fld1) And IsNumeric(fld2) Then
            ' A letter paired with a digit gives Int(digit * code / 90). For example, code 90 with
            ' "3" gives 3.
            Result = Int(Val(fld2) * (Asc(fld1)) / 90)
        End If
        If FormID = 1 Or FormID = 6 Then
            ' For FormID 1 or 6, a numeric result becomes Chr(69 + n), so 6 becomes Chr(75) = "K".
            If (IsNumeric(Result)) Then Return Chr(69 + Val(Result)) Else Return Result
        Else
            Return Result
        End If
        Exit Function
Err_Line:
    End Function
    ''' <summary>
    ''' Same reversed pairing as PytoIntSep but goes through c_addStr. Passing the position as
    ''' FormID means only the first and sixth pieces can be turned into letters. Errors raised here
    ''' are shown in a message box and the function returns Nothing.
    ''' </summary>
    Public Function c_PytoIntSep(ByVal fld1 As String, ByVal fld2 As String) As String
        On Error GoTo Err_Line
        Dim i As Integer
        Dim fld3, str1, str2, str3, str4, str5, str6 As String
        For i = 0 To Len(fld2) - 1
            fld3 = fld3 & assigncharToNo(Mid(fld2, i + 1, 1))
        Next
        str1 = c_addStr(Mid(fld1, 1, 1), Mid(fld2, 6, 1), 1)
        str2 = c_addStr(Mid(fld1, 2, 1), Mid(fld2, 5, 1), 2)
        str3 = c_addStr(Mid(fld1, 3, 1), Mid(fld2, 4, 1), 3)
        str4 = c_addStr(Mid(fld1, 4, 1), Mid(fld2, 3, 1), 4)
        str5 = c_addStr(Mid(fld1, 5, 1), Mid(fld2, 2, 1), 5)
        str6 = c_addStr(Mid(fld1, 6, 1), Mid(fld2, 1, 1), 6)
        Return str1 & str2 & str3 & str4 & str5 & str6
        Exit Function
Err_Line:
        MsgBox(Err.Description)
    End Function


    ''' <summary>
    ''' Pairs the first five characters of fld1 with fld2 read backwards from its fifth character,
    ''' through c_subStr. Only positions 1 and 5 get the letter mapping.
    ''' </summary>
    Public Function c_pysubsrt(ByVal fld1 As String, ByVal fld2 As String) As String
        On Error GoTo Err_Line
        Dim ResTest As String
        Dim i As Integer
        Dim fld3, s1, s2, s3, s4 As String
        For i = 0 To Len(fld2) - 1
            fld3 = fld3 & assigncharToNo(Mid(fld2, i + 1, 1))
        Next
        s1 = c_subStr(Mid(fld1, 1, 1), Mid(fld2, 5, 1), 1)
        s2 = c_subStr(Mid(fld1, 2, 1), Mid(fld2, 4, 1), 2)
        s3 = c_subStr(Mid(fld1, 3, 1), Mid(fld2, 3, 1), 3)
        s4 = c_subStr(Mid(fld1, 4, 1), Mid(fld2, 2, 1), 4)
        ResTest = c_subStr(Mid(fld1, 5, 1), Mid(fld2, 1, 1), 5)

        Return s1 & s2 & s3 & s4 & ResTest
        Exit Function
Err_Line:
        MsgBox(Err.Description)
    End Function
    ''' <summary>
    ''' Like c_pysubrst's sibling above, but the fourth pair is computed twice (s4 and s5). The
    ''' joined result therefore has six pieces, with the fourth repeated.
    ''' </summary>
    Public Function c_pysubrst(ByVal fld1 As String, ByVal fld2 As String) As String
        On Error GoTo Err_Line
        Dim ResTest As String
        Dim i As Integer
        Dim fld3, s1, s2, s3, s4, s5 As String
        For i = 0 To Len(fld2) - 1
            fld3 = fld3 & assigncharToNo(Mid(fld2, i + 1, 1))
        Next
        s1 = c_subStr(Mid(fld1, 1, 1), Mid(fld2, 5, 1), 1)
        s2 = c_subStr(Mid(fld1, 2, 1), Mid(fld2, 4, 1), 2)
        s3 = c_subStr(Mid(fld1, 3, 1), Mid(fld2, 3, 1), 3)
        s4 = c_subStr(Mid(fld1, 4, 1), Mid(fld2, 2, 1), 4)
        s5 = c_subStr(Mid(fld1, 4, 1), Mid(fld2, 2, 1), 4)
        ResTest = c_subStr(Mid(fld1, 5, 1), Mid(fld2, 1, 1), 5)

        Return s1 & s2 & s3 & s4 & s5 & ResTest
        Exit Function
Err_Line:
        MsgBox(Err.Description)
    End Function
    Public Function c_subStr(ByVal fld1 As String, ByVal fld2 As String, Optional ByVal FormID As Integer = 0) As String
        On Error GoTo Err_Line
        Dim Result As String
        If Not IsNumeric(fld1) And Not IsNumeric(fld2) Then
            Result = Chr(Asc(fld1) + Asc(fld2) - 65)
        ElseIf IsNumeric(fld1) And IsNumeric(fld2) Then
            Result = Val(fld1) + Val(fld2)
            ' Two single digits sum to at most 18, so one reduction always leaves one digit: 18
            ' becomes 9.
            If Trim(Len(Result)) = 2 Then
                Result = Val(Mid(Result, 1, 1)) + Val(Mid(Result, 2, 1))
            End If
        ElseIf IsNumeric(fld1) And Not IsNumeric(fld2) Then
            Result = c_Substring(fld2, 4)
        ElseIf Not IsNumeric(fld1) And IsNumeric(fld2) Then
            Result = Int(Val(fld2) * (Asc(fld1)) / 90)
        End If
        ' Mapping to a letter applies to FormID 1 or 5, which matches the first and last positions
        ' used by c_pysubsrt.
        If FormID = 1 Or FormID = 5 Then
            If (IsNumeric(Result)) Then Return Chr(69 + Val(Result)) Else Return Result
        Else
            Return Result
        End If
        Exit Function
Err_Line:
    End Function
    ''' <summary>
    ''' Uses Convert instead of Val. There is no error handler, so a bad character, such as an empty
    ''' one reaching Asc, raises to the caller instead of returning Nothing.
    ''' </summary>
    Private Function c_subsrt(ByVal fld1 As String, ByVal fld2 As String, ByVal cntr As Integer) As String

        Dim ResTest As String = Nothing
        Dim Result As String = Nothing

        If Not IsNumeric(fld1) And Not IsNumeric(fld2) Then
            Result = Convert.ToString(Chr(Asc(fld1) + Asc(fld2) - 65))
        ElseIf IsNumeric(fld1) And IsNumeric(fld2) Then

            Result = Convert.ToString(Val(fld1) + Val(fld2))
            ' Repeats the digit sum until one digit is left, the same reduction as c_addStr.
            Do While Len(Result.Trim) > 1
                Result = (Convert.ToDouble(Mid(Result, 1, 1)) + Convert.ToDouble(Mid(Result, 2, 1))).ToString

            Loop
        ElseIf IsNumeric(fld1) And Not IsNumeric(fld2) Then

            Result = c_SubstringRange(fld2, 13, 4)
        ElseIf Not IsNumeric(fld1) Then

            If IsNumeric(fld2) Then

                ' Without Int the value can be fractional. Code 65 with "3" gives 2.1666…
                Result = (Convert.ToDouble(Val(fld2) * (Asc(fld1)) / 90)).ToString
            End If

        End If
        If cntr = 1 Or cntr = 7 Then
            ' Convert.ToInt16 rounds any fraction before the mapping. So 2.1666… becomes 2 and the
            ' result is Chr(71).
            If IsNumeric(Result) Then ResTest = Convert.ToString(Chr(69 + Convert.ToInt16(Result))) Else ResTest = Result
        Else
            ResTest = Result

        End If
        Return ResTest
    End Function

    ''' <summary>
    ''' Same rules as c_subStr, but the letter mapping is used for positions 1 or 6, matching the
    ''' six pairs PytoIntSep passes in. Any runtime error makes it return Nothing.
    ''' </summary>
    Public Function c_mdSubsrt(ByVal fld1 As String, ByVal fld2 As String, Optional cntr As Integer = 0) As String

        On Error GoTo Err_Line
        Dim ResTest As String = Nothing
        Dim Result As String = Nothing
        If Not IsNumeric(fld1) And Not IsNumeric(fld2) Then
            Result = Chr(Asc(fld1) + Asc(fld2) - 65)
        ElseIf IsNumeric(fld1) And IsNumeric(fld2) Then
            Result = Val(fld1) + Val(fld2)
            ' One reduction is enough, since two digits sum to at most 18.
            If Trim(Len(Result)) = 2 Then
                Result = Val(Mid(Result, 1, 1)) + Val(Mid(Result, 2, 1))
            End If
        ElseIf IsNumeric(fld1) And Not IsNumeric(fld2) Then
            Result = c_Substring(fld2, 4)
        ElseIf Not IsNumeric(fld1) And IsNumeric(fld2) Then
            Result = Int(Val(fld2) * (Asc(fld1)) / 90)
        End If
        ' Numeric results at positions 1 and 6 become Chr(69 + n). The middle positions stay as
        ' digits or letters.
        If cntr = 1 Or cntr = 6 Then
            If (IsNumeric(Result)) Then ResTest = Chr(69 + Val(Result)) Else ResTest = Result
        Else
            ResTest = Result
        End If
        Return ResTest
        Exit Function
Err_Line:
    End Function
#End Region


End Module
End Namespace
