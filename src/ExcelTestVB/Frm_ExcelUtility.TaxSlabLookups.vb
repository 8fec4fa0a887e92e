' Looks up salary heads in two DataTables held by the form, and turns raw text into fixed-format
' codes for output. Each lookup scans dtSalAllow for the first row whose trimmed, upper-cased
' "Head" or "Head Code" equals the key, then returns that row's "Min Amount" or "Tax Head". Only
' the amount lookup by Head falls back to dtSalDeduc. Both tables must be filled before any lookup
' runs, because they are read with no null check. When nothing matches, the result is 0 for
' amounts and Nothing for text.
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Rows are read through the "Head", "Head Code", "Min Amount" and "Tax Head" columns.
    ''' </summary>
    Private dtSalAllow As DataTable

    ''' <summary>
    ''' Only getIncomeSlabFromTable reads this table, using its "Head" and "Min Amount" columns.
    ''' </summary>
    Private dtSalDeduc As DataTable

    ''' <summary>
    ''' Matching ignores case and surrounding spaces, so " basic " finds a row whose Head is
    ''' "BASIC"; the first matching row wins.
    ''' </summary>
    Private Function getIncomeSlabFromTable(ByVal strIncomeSlab As String) As Double

        For Each dr As DataRow In dtSalAllow.Rows
            If UCase(Trim(CStr(dr.Item("Head")))) = UCase(Trim(strIncomeSlab)) Then
                getIncomeSlabFromTable = CDbl(dr.Item("Min Amount"))
                Exit Function
            End If
        Next


        ' Every match exits the function, so this point is reached only when no allowance row
        ' matched and the result still holds its default of 0.
        If getIncomeSlabFromTable = 0 Then

            ' An empty deduction table leaves the result at 0.
            If dtSalDeduc.Rows.Count > 0 Then
                For Each dr As DataRow In dtSalDeduc.Rows
                    If UCase(Trim(CStr(dr.Item("Head")))) = UCase(Trim(strIncomeSlab)) Then
                        getIncomeSlabFromTable = CDbl(dr.Item("Min Amount"))
                        Exit Function
                    End If
                Next
            End If

        End If

    End Function

    ''' <summary>
    ''' Uses the same Head match as getIncomeSlabFromTable but returns Tax Head, with no
    ''' deduction-table fallback, so a key with no match returns Nothing.
    ''' </summary>
    Private Function getTaxHeadFromTable(ByVal strIncomeSlab As String) As String

        For Each dr As DataRow In dtSalAllow.Rows
            If UCase(Trim(CStr(dr.Item("Head")))) = UCase(Trim(strIncomeSlab)) Then
                getTaxHeadFromTable = CStr(dr.Item("Tax Head"))
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' The key is compared with the "Head Code" column, not "Head", and the function returns that
    ''' row's Min Amount, or 0 when no row matches.
    ''' </summary>
    Private Function getTaxAmountFromTable(ByVal strIncomeSlab As String) As Double

        For Each dr As DataRow In dtSalAllow.Rows
            If UCase(Trim(CStr(dr.Item("Head Code")))) = UCase(Trim(strIncomeSlab)) Then
                getTaxAmountFromTable = CDbl(dr.Item("Min Amount"))
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Matches on "Head Code" and returns Tax Head text; it reads no amount column.
    ''' </summary>
    Private Function getTaxHeadFromTableMaxAmount(ByVal strIncomeSlab As String) As String

        For Each dr As DataRow In dtSalAllow.Rows
            If UCase(Trim(CStr(dr.Item("Head Code")))) = UCase(Trim(strIncomeSlab)) Then
                getTaxHeadFromTableMaxAmount = CStr(dr.Item("Tax Head"))
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Left-pads with zeros to ten characters, for example "12345" needs 5 zeros and becomes
    ''' "0000012345". Input of ten or more characters gives a zero or negative count, so the loop
    ''' does not run and the input comes back unchanged.
    ''' </summary>
    Private Function padding(ByVal strPan As String) As String
        On Error Resume Next

        Dim zeroPrefix As String = ""

        If Len(strPan) > 0 Then

            Dim zerosNeeded As Integer = 10 - Len(strPan)

            For j As Integer = 1 To zerosNeeded
                zeroPrefix = zeroPrefix & "0"
            Next
        Else
            zeroPrefix = ""
        End If

        padding = zeroPrefix & strPan

    End Function

    ''' <summary>
    ''' Maps spelling variants of a section to one code, for example "16(I)", "16I" and "SEC16I" all
    ''' give "16i". A few outputs are lower-case, and input that matches no branch returns Nothing.
    ''' </summary>
    Public Function getSectionCodeFY2013(ByVal section As String) As String
        On Error Resume Next

        If UCase(Trim(section)) = "80SU" Then
            getSectionCodeFY2013 = "80SU"
        ElseIf UCase(Trim(section)) = "80LA" Then
            getSectionCodeFY2013 = "80LA"
        ElseIf UCase(Trim(section)) = "80E" Then
            getSectionCodeFY2013 = "80e"
        ElseIf UCase(Trim(section)) = "80GGC" Then
            getSectionCodeFY2013 = "80GGC"
        ElseIf UCase(Trim(section)) = "80CCG" Then
            getSectionCodeFY2013 = "80CCG"

        ElseIf UCase(Trim(section)) = "80D" Then
            getSectionCodeFY2013 = "80D"

        ElseIf UCase(Trim(section)) = "80CCC" Then
            getSectionCodeFY2013 = "80CCC"

        ElseIf UCase(Trim(section)) = "80GG" Then
            getSectionCodeFY2013 = "80GG"

        ElseIf UCase(Trim(section)) = "80CCF" Then
            getSectionCodeFY2013 = "80CCF"

        ElseIf UCase(Trim(section)) = "80G" Then
            getSectionCodeFY2013 = "80G"
        ElseIf UCase(Trim(section)) = "80DDB" Then
            getSectionCodeFY2013 = "80DDB"
        ElseIf UCase(Trim(section)) = "80DD" Then
            getSectionCodeFY2013 = "80DD"

        ElseIf UCase(Trim(section)) = "80U" Then
            getSectionCodeFY2013 = "80U"
        ElseIf UCase(Trim(section)) = "80CCD" Then
            getSectionCodeFY2013 = "80CCD"
        ElseIf UCase(Trim(section)) = "10" Then
            getSectionCodeFY2013 = "10"
        ElseIf UCase(Trim(section)) = "16" Then
            getSectionCodeFY2013 = "16"
        ElseIf UCase(section) = "SEC16I" Then
            getSectionCodeFY2013 = "16i"
        ElseIf UCase(Trim(section)) = "16II" Then
            getSectionCodeFY2013 = "16ii"
        ElseIf UCase(Trim(section)) = "16III" Then
            getSectionCodeFY2013 = "16iii"
        ElseIf UCase(Trim(section)) = "17(2)" Then
            getSectionCodeFY2013 = "17(2)"
        ElseIf UCase(Trim(section)) = "17(3)" Then
            getSectionCodeFY2013 = "17(3)"
        ElseIf UCase(Trim(section)) = "80EE" Then
            getSectionCodeFY2013 = "80EE"
        ElseIf UCase(Trim(section)) = "80EEA" Then
            getSectionCodeFY2013 = "80EEA"
        ElseIf UCase(Trim(section)) = "80EEB" Then
            getSectionCodeFY2013 = "80EEB"
        ElseIf UCase(Trim(section)) = "80RRB" Then
            getSectionCodeFY2013 = "80RRB"
        ElseIf UCase(Trim(section)) = "80QQB" Then
            getSectionCodeFY2013 = "80QQB"
        ElseIf UCase(Trim(section)) = "80TTA" Then
            getSectionCodeFY2013 = "80TTA"

        ElseIf UCase(Trim(section)) = "10-" Then
            getSectionCodeFY2013 = "10"
        ElseIf UCase(Trim(section)) = "16I" Then
            getSectionCodeFY2013 = "16i"

        ElseIf UCase(section) = "SEC16II" Then
            getSectionCodeFY2013 = "16ii"

        ElseIf UCase(Trim(section)) = "16(I)" Then

            getSectionCodeFY2013 = "16i"

        ElseIf UCase(section) = "SEC16(II)" Then

            getSectionCodeFY2013 = "16ii"
        ElseIf UCase(Trim(section)) = "16(III)" Then
            getSectionCodeFY2013 = "16iii"
        ElseIf UCase(Trim(section)) = "17(2)(I)" Then
            getSectionCodeFY2013 = "17(2)"
        ElseIf UCase(Trim(section)) = "17(3)(I)" Then

            getSectionCodeFY2013 = "17(3)"


        End If

    End Function

End Class
End Namespace
