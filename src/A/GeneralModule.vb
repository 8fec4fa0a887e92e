' Maps an incoming code string to a replacement string, where both the recognized codes and their
' results are read from StringResources by numeric id. The single function compares the input,
' trimmed of surrounding spaces and uppercased, against an ordered ElseIf chain of uppercased
' candidate codes, so matching ignores case on both sides. The first branch that matches decides
' the result, and later branches are not evaluated. No state is shared and no call order is
' needed: each call depends only on its argument and on what the resource lookups return.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.Odbc
Imports WebControlCS.cMessages
Imports System.Text
Namespace A
Partial Module GeneralModule

    ''' <summary>
    ''' Returns the resource text paired with the first matching code. When no branch matches,
    ''' TranslateCode is never assigned, so the caller gets Nothing rather than an empty string or
    ''' the input echoed back. A caller that needs a fallback must test for Nothing itself.
    ''' </summary>
    Public Function TranslateCode(ByVal code As String) As String

        ' Any runtime error raised while evaluating the chain, for instance by a resource lookup,
        ' is suppressed and execution continues. The error is never thrown to the caller, so a
        ' returned Nothing does not by itself show whether the code was unknown or a lookup
        ' failed.
        On Error Resume Next

        ' Both sides are uppercased before comparison. For example, " abc " and "ABC" both
        ' normalize to "ABC" and match a candidate whose resource text reads "Abc". Trim removes
        ' only leading and trailing spaces, so a code with internal spaces must match them
        ' exactly.
        If UCase(Trim(code)) = UCase(StringResources.GetString(76914)) Then

            ' The result text is fetched only after its branch matches. An unknown code therefore
            ' costs one candidate lookup per branch tested, all the way down the chain, and no
            ' result lookup.
            TranslateCode = StringResources.GetString(56088)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(76949)) Then

            TranslateCode = StringResources.GetString(76972)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(76975)) Then

            TranslateCode = StringResources.GetString(77020)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77023)) Then

            TranslateCode = StringResources.GetString(77058)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77061)) Then

            TranslateCode = StringResources.GetString(77098)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77101)) Then

            ' Result ids do not follow from code ids; for example, code 77101 yields 74355 and
            ' code 77220 yields 49590. When a mapping changes, the code id and the result id in
            ' its branch must be edited as a pair.
            TranslateCode = StringResources.GetString(74355)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77220)) Then

            TranslateCode = StringResources.GetString(49590)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77331)) Then

            TranslateCode = StringResources.GetString(77380)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77383)) Then

            TranslateCode = StringResources.GetString(77446)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77449)) Then

            TranslateCode = StringResources.GetString(52772)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77508)) Then

            TranslateCode = StringResources.GetString(77529)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77534)) Then

            TranslateCode = StringResources.GetString(77577)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77582)) Then

            TranslateCode = StringResources.GetString(77621)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77626)) Then

            TranslateCode = StringResources.GetString(77653)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77658)) Then

            TranslateCode = StringResources.GetString(77687)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(54038)) Then

            TranslateCode = StringResources.GetString(77692)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77697)) Then

            TranslateCode = StringResources.GetString(77714)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77719)) Then

            TranslateCode = StringResources.GetString(77760)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77765)) Then

            TranslateCode = StringResources.GetString(77814)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77819)) Then

            TranslateCode = StringResources.GetString(77860)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(54179)) Or UCase(Trim(code)) = UCase(StringResources.GetString(77865)) Then

            TranslateCode = StringResources.GetString(77974)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(77979)) Then

            TranslateCode = StringResources.GetString(78010)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78015)) Then

            TranslateCode = StringResources.GetString(78078)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78083)) Then

            TranslateCode = StringResources.GetString(17670)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78194)) Then

            TranslateCode = StringResources.GetString(78269)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78274)) Then

            TranslateCode = StringResources.GetString(17682)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(54005)) Then

            TranslateCode = StringResources.GetString(17694)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78317)) Then

            TranslateCode = StringResources.GetString(78352)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78357)) Then

            TranslateCode = StringResources.GetString(78384)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78389)) Then

            TranslateCode = StringResources.GetString(78416)

        ElseIf UCase(Trim(code)) = StringResources.GetString(78421).ToUpper Then

            TranslateCode = StringResources.GetString(78486)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(54290)) Then

            TranslateCode = StringResources.GetString(78486)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78491)) Then

            TranslateCode = StringResources.GetString(78520)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78525)) Then

            TranslateCode = StringResources.GetString(78568)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78573)) Then

            TranslateCode = StringResources.GetString(78660)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78665)) Then

            TranslateCode = StringResources.GetString(78772)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78777)) Then

            TranslateCode = StringResources.GetString(78848)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78853)) Then

            TranslateCode = StringResources.GetString(78940)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(78945)) Then

            TranslateCode = StringResources.GetString(79052)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79057)) Then

            TranslateCode = StringResources.GetString(79094)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79099)) Then

            TranslateCode = StringResources.GetString(79142)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79147)) Then

            TranslateCode = StringResources.GetString(79188)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79193)) Then

            TranslateCode = StringResources.GetString(79216)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79221)) Then

            TranslateCode = StringResources.GetString(79262)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79267)) Then

            TranslateCode = StringResources.GetString(79318)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79323)) Then

            TranslateCode = StringResources.GetString(79382)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79387)) Then

            TranslateCode = StringResources.GetString(79422)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79427)) Then

            TranslateCode = StringResources.GetString(79456)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(54386)) Then

            TranslateCode = StringResources.GetString(79461)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79466)) Then

            TranslateCode = StringResources.GetString(79523)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79528)) Then

            TranslateCode = StringResources.GetString(79575)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(54337)) Then

            TranslateCode = StringResources.GetString(79580)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79585)) Then

            TranslateCode = StringResources.GetString(79620)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79625)) Then

            TranslateCode = StringResources.GetString(79658)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79663)) Then

            TranslateCode = StringResources.GetString(79698)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79703)) Then

            TranslateCode = StringResources.GetString(79742)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79747)) Then

            TranslateCode = StringResources.GetString(79770)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79775)) Then

            TranslateCode = StringResources.GetString(79816)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79821)) Then

            TranslateCode = StringResources.GetString(79844)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79849)) Then

            TranslateCode = StringResources.GetString(79880)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79885)) Then

            TranslateCode = StringResources.GetString(79902)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79907)) Then

            TranslateCode = StringResources.GetString(79942)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(79947)) Then

            TranslateCode = StringResources.GetString(79998)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(80003)) Then

            TranslateCode = StringResources.GetString(80169)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(80174)) Then

            TranslateCode = StringResources.GetString(80209)

        ElseIf UCase(Trim(code)) = StringResources.GetString(54337).ToUpper() Then

            TranslateCode = StringResources.GetString(79580)

        ElseIf UCase(Trim(code)) = StringResources.GetString(80214).ToUpper Then

            TranslateCode = StringResources.GetString(80356)

        ElseIf UCase(Trim(code)) = StringResources.GetString(80361).ToUpper Then

            TranslateCode = StringResources.GetString(80444)

        ElseIf UCase(Trim(code)) = StringResources.GetString(80449).ToUpper Then

            TranslateCode = StringResources.GetString(80510)

        ElseIf UCase(Trim(code)) = StringResources.GetString(80515).ToUpper Then

            TranslateCode = StringResources.GetString(80578)

        ElseIf UCase(Trim(code)) = StringResources.GetString(54112).ToUpper Then

            TranslateCode = StringResources.GetString(80583)

        ElseIf UCase(Trim(code)) = UCase(StringResources.GetString(54401)) Then

            TranslateCode = StringResources.GetString(65085)

        End If

    End Function

End Module
End Namespace
