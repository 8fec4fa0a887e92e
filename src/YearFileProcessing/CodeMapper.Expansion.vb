' Maps a code to an expanded string by comparing the upper-cased input against keys fetched one at
' a time from StringTable, and returning the table string paired with the first key that matches.
' The two functions share no state and can be called in any order. ExpandCode compares the input
' as given apart from case, while ExpandTrimmedCode also strips spaces from both ends first. Both
' return Nothing when no key matches or when any step raises an error.
Namespace YearFileProcessing
Partial Module CodeMapper

    ''' <summary>
    ''' Each Case fetches its key from StringTable only when it is reached, so keys are tried top to
    ''' bottom and the first equal one decides the result. Several keys share the same result entry.
    ''' With no Case Else, an unmatched code leaves the function's default result, Nothing.
    ''' </summary>
    Public Function ExpandCode(ByVal CertNo As String) As String
        ' An error from UCase or from any StringTable lookup jumps to Err_, so callers get Nothing
        ' rather than an exception.
        On Error GoTo Err_
        ' Only case is normalized here, and surrounding spaces stay part of the compared value.
        ' ExpandTrimmedCode is the variant that removes them.
        Select Case UCase(CertNo)
            Case Is = StringTable.GetString(17711)
                ExpandCode = StringTable.GetString(38480)
            Case Is = StringTable.GetString(76972)
                ExpandCode = StringTable.GetString(38495)
            Case Is = StringTable.GetString(77020)
                ExpandCode = StringTable.GetString(29911)
            Case Is = StringTable.GetString(56088)
                ExpandCode = StringTable.GetString(29911)
            Case Is = StringTable.GetString(77380)
                ExpandCode = StringTable.GetString(50836)
            Case Is = StringTable.GetString(77446)
                ExpandCode = StringTable.GetString(38275)
            Case Is = StringTable.GetString(77058)
                ExpandCode = StringTable.GetString(50836)
            Case Is = StringTable.GetString(77098)
                ExpandCode = StringTable.GetString(17714)
            Case Is = StringTable.GetString(74355)
                ExpandCode = StringTable.GetString(38284)
            Case Is = StringTable.GetString(49590)
                ExpandCode = StringTable.GetString(29911)
        End Select
        ' Without this exit, a successful match would fall through into Err_ and be overwritten
        ' with Nothing.
        Exit Function
Err_:
        ExpandCode = Nothing
    End Function

    ''' <summary>
    ''' Uses the same first-match lookup as ExpandCode over a different key list, after Trim has
    ''' removed spaces from both ends. For example, an input padded to a fixed width is compared
    ''' without its padding.
    ''' </summary>
    Public Function ExpandTrimmedCode(ByVal CertNo As String) As String
        On Error GoTo Err_
        Select Case UCase(Trim(CertNo))
            Case StringTable.GetString(80209)
                ExpandTrimmedCode = StringTable.GetString(29911)
            Case StringTable.GetString(80356)
                ExpandTrimmedCode = StringTable.GetString(38281)
            Case StringTable.GetString(80444)
                ExpandTrimmedCode = StringTable.GetString(42567)
            Case StringTable.GetString(80510)
                ExpandTrimmedCode = StringTable.GetString(38483)
            Case StringTable.GetString(80578)
                ExpandTrimmedCode = StringTable.GetString(38486)
            Case StringTable.GetString(80583)
                ExpandTrimmedCode = StringTable.GetString(38287)
            Case StringTable.GetString(82396)
                ExpandTrimmedCode = StringTable.GetString(38489)
            Case StringTable.GetString(82438)
                ExpandTrimmedCode = StringTable.GetString(38492)
            Case StringTable.GetString(82490)
                ExpandTrimmedCode = StringTable.GetString(53909)
            Case StringTable.GetString(82510)
                ExpandTrimmedCode = StringTable.GetString(38278)
            Case StringTable.GetString(82526)
                ExpandTrimmedCode = StringTable.GetString(38266)
            Case StringTable.GetString(82552)
                ExpandTrimmedCode = StringTable.GetString(38495)
            Case StringTable.GetString(82592)
                ExpandTrimmedCode = StringTable.GetString(38269)
            Case StringTable.GetString(82612)
                ExpandTrimmedCode = StringTable.GetString(32419)
            Case StringTable.GetString(82632)
                ExpandTrimmedCode = StringTable.GetString(44079)
            Case StringTable.GetString(82654)
                ExpandTrimmedCode = StringTable.GetString(38272)
            Case StringTable.GetString(82726)
                ExpandTrimmedCode = StringTable.GetString(38284)
            Case StringTable.GetString(82758)
                ExpandTrimmedCode = StringTable.GetString(50836)
            Case StringTable.GetString(82772)
                ExpandTrimmedCode = StringTable.GetString(38480)
            Case StringTable.GetString(82792)
                ExpandTrimmedCode = StringTable.GetString(38275)
            Case StringTable.GetString(82810)
                ExpandTrimmedCode = StringTable.GetString(49946)
            Case StringTable.GetString(82842)
                ExpandTrimmedCode = StringTable.GetString(101005)
            Case StringTable.GetString(82880)
                ExpandTrimmedCode = StringTable.GetString(44076)
            Case StringTable.GetString(82932)
                ExpandTrimmedCode = StringTable.GetString(101008)
            Case StringTable.GetString(82948)
                ExpandTrimmedCode = StringTable.GetString(17714)
            Case StringTable.GetString(82968)
                ExpandTrimmedCode = StringTable.GetString(50833)
            Case StringTable.GetString(82988)
                ExpandTrimmedCode = StringTable.GetString(29911)
            ' From here on, the keys map to the same six result entries, in the same order, as the
            ' first six keys above, so both groups expand identically.
            Case StringTable.GetString(83010)
                ExpandTrimmedCode = StringTable.GetString(38281)
            Case StringTable.GetString(83026)
                ExpandTrimmedCode = StringTable.GetString(42567)
            Case StringTable.GetString(83050)
                ExpandTrimmedCode = StringTable.GetString(38483)
            Case StringTable.GetString(83068)
                ExpandTrimmedCode = StringTable.GetString(38486)
            Case StringTable.GetString(83092)
                ExpandTrimmedCode = StringTable.GetString(38287)
            Case StringTable.GetString(83112)
                ExpandTrimmedCode = StringTable.GetString(38489)
        End Select
' No Exit Function is needed before this label because nothing follows it. On an error or an
' unmatched code the result stays Nothing, and on a match the assigned value is returned.
Err_:
    End Function

End Module
End Namespace
