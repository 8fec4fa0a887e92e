' Builds delimited text records from every row of the form's dtb_pbillexcel table and writes them
' through FileWriter in a single call. For each row it fills the class-level members Field01 to
' Field79, joins them into one line, then appends whatever GenerateALLEmailBody2 and
' GenerateALLEmailBody3 return for that row. The serial number passes from iSrNo into those
' helpers and comes back through LastSrNo, so each row's number continues from what the helpers
' used. The iYear argument decides which columns are filled: when it is not above 2012, every
' field from 31 onward is blank, and more fields come from the row when the year is above 2015. On
' any exception the file is closed, the failing row is reported in a message box and the error is
' logged.
Imports System.Data.OleDb
Imports System.Text
Imports System.Data.SqlClient
Imports unvell.ReoGrid
Imports MySql.Data.MySqlClient
Imports System.Net.Mail

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' dtb_pbillexcel must be filled before this is called. On success, the built text has already
    ''' gone to FileWriter.Write and the builder has been cleared, so the return value is an empty
    ''' string. If an exception is caught, no assignment to the function name happens and the result
    ''' is Nothing.
    ''' </summary>
    Private Function GenerateALLEmailBody1(ByVal iSrNo As Double, ByVal FName As String, ByVal ToWhom As String, ByVal iYear As Double) As String
        Dim i As Double
        Dim s As New StringBuilder
        Dim oFSO As New Scripting.FileSystemObject
        Dim sRowKey As String, sRowType As String
        Dim pSubjectDate As String = ""

        Try
            ' i counts rows from 1 and is passed on as Field04. It is also the row index shown in
            ' the error message if a row fails.
            For Each DrRows As DataRow In dtb_pbillexcel.Rows
                i = i + 1
                ' Field01 takes the running serial number. For the first row this is the caller's
                ' iSrNo. After that it is LastSrNo plus one, as set at the bottom of the loop.
                Field01 = iSrNo & GetDelimiter()

                WriteToFile("Take Data : " & i)

                Field02 = "Value01" & GetDelimiter()
                Field03 = "Value02" & GetDelimiter()
                Field04 = i & GetDelimiter()
                Field05 = "Value03" & GetDelimiter()
                Field06 = "" & GetDelimiter()
                Field07 = "" & DrRows("Column01") & GetDelimiter()

                ' Field08 is filled only when the trimmed, upper-cased Column01 is TYPE01, TYPE02
                ' or TYPE03 and Column02 starts with a positive number. Val reads leading digits,
                ' so "12ab" gives 12 and passes, while "abc" or "0" give 0 and leave the field
                ' empty.
                If UCase(Trim(DrRows("Column01"))) = "TYPE01" Or UCase(Trim(DrRows("Column01"))) = "TYPE02" Or UCase(Trim(DrRows("Column01"))) = "TYPE03" Then
                    If Val(Trim(DrRows("Column02"))) > 0 Then
                        Field08 = SetLength(UCase(Trim(DrRows("Column02"))) & "", 10) & GetDelimiter()
                    Else
                        Field08 = "" & GetDelimiter()
                    End If
                Else
                    Field08 = "" & GetDelimiter()
                End If

                ' These two values are saved before any conversion that can throw, so the catch
                ' handler can name the row that failed.
                sRowKey = "" & DrRows("Column03")
                sRowType = "" & DrRows("Column01")

                Field09 = "" & DrRows("Column03") & GetDelimiter()
                Field10 = DrRows("Column04") & GetDelimiter()

                Dim iCount As Integer
                ' The trimmed Column05 text is converted implicitly to Date. A value that cannot
                ' be parsed raises an exception, which stops the whole loop and goes to the catch
                ' block.
                Dim BDate As Date = Trim(DrRows("Column05"))
                pSubjectDate = BDate.ToString("Format01")
                ' The date is formatted, then Find01, Find02 and Find03 are removed in that order.
                ' Field12 below does the same to Column06.
                Field11 = ReplaceString(ReplaceString(ReplaceString(pSubjectDate, "Find01", ""), "Find02", ""), "Find03", "") & GetDelimiter()

                BDate = Trim(DrRows("Column06"))
                pSubjectDate = BDate.ToString("Format01")
                Field12 = ReplaceString(ReplaceString(ReplaceString(pSubjectDate, "Find01", ""), "Find02", ""), "Find03", "") & GetDelimiter()

                ' FormatNumber with 2 decimals, a leading zero, no parentheses and no digit
                ' grouping turns 1234.5 into "1234.50", -3 into "-3.00" and 0.5 into "0.50". The
                ' same settings are used for every amount below.
                Field13 = FormatNumber("" & DrRows("Column07"), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field14 = "" & GetDelimiter()

                ' iCount is declared inside the loop without an initializer, and a VB local keeps
                ' its value between iterations. This reset stops the count from carrying over from
                ' the previous row.
                iCount = 0
                If Val("" & DrRows("Column08")) > 0 Then
                    iCount = iCount + 1
                End If
                If Val("" & DrRows("Column09")) > 0 Then
                    iCount = iCount + 1
                End If
                If Val("" & DrRows("Column10")) > 0 Then
                    iCount = iCount + 1
                End If
                ' Field15 is how many of Column08, Column09 and Column10 hold a positive number.
                ' For "5", "" and "-2" it is 1.
                Field15 = iCount & GetDelimiter()

                Field16 = FormatNumber(Val(DrRows("Column11")), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field17 = FormatNumber(Val(DrRows("Column12")), 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field18 = FormatNumber(Val(DrRows("Column13")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field19 = FormatNumber(Val(DrRows("Column14")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field20 = "" & GetDelimiter()
                ' Field21 is whatever GetRowValue returns for the whole row, not a single column.
                Field21 = GetRowValue(DrRows) & GetDelimiter()
                Field22 = FormatNumber(Val(DrRows("Column15")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field23 = FormatNumber(Val(DrRows("Column16")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field24 = FormatNumber(Val(DrRows("Column17")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field25 = FormatNumber(Val(DrRows("Column18")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field26 = FormatNumber(Val(DrRows("Column19")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field27 = FormatNumber(Val(DrRows("Column20")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Field28 = FormatNumber(Val(DrRows("Column21")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()

                ' For years above 2012, Field29 takes Column22. Column23 is used here only for
                ' earlier years, because later years place Column23 in Field36 instead.
                If iYear > 2012 Then
                    Field29 = FormatNumber(Val(DrRows("Column22")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                Else
                    Field29 = FormatNumber(Val(DrRows("Column23")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                End If

                Field30 = FormatNumber(Val(DrRows("Column24")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()

                ' Every field from 31 onward depends on this check. Later years carry real values,
                ' while earlier years take the else branch, which blanks fields 31 to 79 but keeps
                ' the same field count.
                If iYear > 2012 Then
                    Field31 = "" & GetDelimiter()
                    Field32 = "" & GetDelimiter()
                    Field33 = "" & GetDelimiter()
                    Field34 = FormatNumber(Val(DrRows("Column25")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    Field35 = FormatNumber(Val(DrRows("Column26")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    Field36 = FormatNumber(Val(DrRows("Column23")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    Field37 = FormatNumber(Val(DrRows("Column27")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                    Field38 = "" & DrRows("Column28") & GetDelimiter()

                    ' Only years above 2015 fill fields 39 to 59 from the row. Years 2013 to 2015
                    ' leave them blank, except that Field59 is set to Value04.
                    If iYear > 2015 Then
                        Field39 = DrRows("Column29") & GetDelimiter()
                        ' When the trimmed Column29 equals Value04, Field40 holds the fixed text
                        ' Value05 instead of a number. Otherwise Field40 is Val of Column30, so
                        ' "12abc" becomes 12 and text with no leading number becomes 0.
                        If Trim(DrRows("Column29")) = "Value04" Then
                            Field40 = "Value05" & GetDelimiter()
                        Else
                            Field40 = Val(DrRows("Column30")) & GetDelimiter()
                        End If
                        Field41 = "" & DrRows("Column31") & GetDelimiter()
                        Field42 = "" & DrRows("Column32") & GetDelimiter()
                        Field43 = "" & DrRows("Column33") & GetDelimiter()
                        Field44 = "" & DrRows("Column34") & GetDelimiter()
                        Field45 = "" & DrRows("Column35") & GetDelimiter()
                        Field46 = "" & DrRows("Column36") & GetDelimiter()
                        Field47 = "" & DrRows("Column37") & GetDelimiter()
                        Field48 = "" & DrRows("Column38") & GetDelimiter()
                        Field49 = "" & DrRows("Column39") & GetDelimiter()
                        ' Field49 and Field50 follow the same rule as Field39 and Field40, using
                        ' Column39 and Column40.
                        If Trim(DrRows("Column39")) = "Value04" Then
                            Field50 = "Value05" & GetDelimiter()
                        Else
                            Field50 = Val(DrRows("Column40")) & GetDelimiter()
                        End If
                        Field51 = "" & DrRows("Column41") & GetDelimiter()
                        Field52 = "" & DrRows("Column42") & GetDelimiter()
                        Field53 = "" & DrRows("Column43") & GetDelimiter()
                        Field54 = "" & DrRows("Column44") & GetDelimiter()
                        Field55 = "" & DrRows("Column45") & GetDelimiter()
                        Field56 = "" & DrRows("Column46") & GetDelimiter()
                        Field57 = "" & DrRows("Column47") & GetDelimiter()
                        Field58 = "" & DrRows("Column48") & GetDelimiter()
                        ' Field59 is not prefixed with an empty string, unlike the fields around
                        ' it.
                        Field59 = DrRows("Column49") & GetDelimiter()
                    Else
                        Field39 = "" & GetDelimiter()
                        Field40 = "" & GetDelimiter()
                        Field41 = "" & GetDelimiter()
                        Field42 = "" & GetDelimiter()
                        Field43 = "" & GetDelimiter()
                        Field44 = "" & GetDelimiter()
                        Field45 = "" & GetDelimiter()
                        Field46 = "" & GetDelimiter()
                        Field47 = "" & GetDelimiter()
                        Field48 = "" & GetDelimiter()
                        Field49 = "" & GetDelimiter()
                        Field50 = "" & GetDelimiter()
                        Field51 = "" & GetDelimiter()
                        Field52 = "" & GetDelimiter()
                        Field53 = "" & GetDelimiter()
                        Field54 = "" & GetDelimiter()
                        Field55 = "" & GetDelimiter()
                        Field56 = "" & GetDelimiter()
                        Field57 = "" & GetDelimiter()
                        Field58 = "" & GetDelimiter()
                        Field59 = "Value04" & GetDelimiter()
                    End If

                    If iYear >= 2013 Then
                        Field60 = "Value04" & GetDelimiter()
                    Else
                        Field60 = "" & GetDelimiter()
                    End If

                    If iYear >= 2013 Then
                        If UCase(Strings.Left(Field59, 1)) = "VALUE06" Then
                            Field60 = "" & DrRows("Column50") & GetDelimiter()
                            Field61 = "" & ReplaceString(ReplaceString(ReplaceString(Format(Trim(DrRows("Column51")), "Format01"), "Find01", ""), "Find02", ""), "Find03", "") & GetDelimiter()
                            Field62 = "" & ReplaceString(ReplaceString(ReplaceString(Format(Trim(DrRows("Column52")), "Format01"), "Find01", ""), "Find02", ""), "Find03", "") & GetDelimiter()
                            Field63 = FormatNumber(Val(DrRows("Column53")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                            Field64 = FormatNumber(Val(DrRows("Column54")) & "", 4, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                            Field65 = FormatNumber(Val(DrRows("Column55")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                            Field66 = FormatNumber(Val(DrRows("Column56")) & "", 2, TriState.True, TriState.False, TriState.False) & GetDelimiter()
                            Field67 = ""
                        Else
                            Field60 = "" & GetDelimiter()
                            Field61 = "" & GetDelimiter()
                            Field62 = "" & GetDelimiter()
                            Field63 = "" & GetDelimiter()
                            Field64 = "" & GetDelimiter()
                            Field65 = "" & GetDelimiter()
                            Field66 = "" & GetDelimiter()
                        End If
                    Else
                        Field60 = "" & GetDelimiter()
                        Field61 = "" & GetDelimiter()
                        Field62 = "" & GetDelimiter()
                        Field63 = "" & GetDelimiter()
                        Field64 = "" & GetDelimiter()
                        Field65 = "" & GetDelimiter()
                        Field66 = "" & GetDelimiter()
                        Field67 = ""
                    End If

                    ' In this branch fields 67 to 79 always end up empty, whatever the earlier
                    ' assignments set. This pads the line to the same width as the other branch.
                    Field67 = "" & GetDelimiter()
                    Field68 = "" & GetDelimiter()
                    Field69 = "" & GetDelimiter()
                    Field70 = "" & GetDelimiter()
                    Field71 = "" & GetDelimiter()
                    Field72 = "" & GetDelimiter()
                    Field73 = "" & GetDelimiter()
                    Field74 = "" & GetDelimiter()
                    Field75 = "" & GetDelimiter()
                    Field76 = "" & GetDelimiter()
                    Field77 = "" & GetDelimiter()
                    Field78 = "" & GetDelimiter()
                    Field79 = "" & GetDelimiter()

                    ' All 79 fields are joined in order, each already ending with the
                    ' GetDelimiter() result. Find04 and then Find05 are removed from the joined
                    ' text before the newline is added. The Field members are class-level, but
                    ' both branches assign all 79 for each row, so no value from an earlier row
                    ' leaks into this line.
                    s.Append(ReplaceString(ReplaceString(Field01 & Field02 & Field03 & Field04 & Field05 & Field06 & Field07 & Field08 & Field09 & Field10 & Field11 & Field12 & Field13 & Field14 & Field15 & Field16 & Field17 & Field18 & Field19 & Field20 & Field21 & Field22 & Field23 & Field24 & Field25 & Field26 & Field27 & Field28 & Field29 & Field30 & Field31 & Field32 & Field33 & Field34 & Field35 & Field36 & Field37 & Field38 & Field39 & Field40 & Field41 & Field42 & Field43 & Field44 & Field45 & Field46 & Field47 & Field48 & Field49 & Field50 & Field51 & Field52 & Field53 & Field54 & Field55 & Field56 & Field57 & Field58 & Field59 & Field60 & Field61 & Field62 & Field63 & Field64 & Field65 & Field66 & Field67 & Field68 & Field69 & Field70 & Field71 & Field72 & Field73 & Field74 & Field75 & Field76 & Field77 & Field78 & Field79, "Find04", ""), "Find05", "") & Environment.NewLine)

                    ' The two helpers get the current serial number, the row counter in Field04
                    ' and the same DataRow. Their output is appended right after this row's own
                    ' line, so each row's lines appear together.
                    s.Append(GenerateALLEmailBody2(iSrNo, FName, Field04, ToWhom, DrRows))
                    ' iSrNo is re-read from LastSrNo after each helper, so numbering continues
                    ' from where the helper stopped. For example, if the row line used 1 and
                    ' LastSrNo is 4 after GenerateALLEmailBody3, the next row's line gets 5.
                    iSrNo = LastSrNo
                    s.Append(GenerateALLEmailBody3(iSrNo, FName, Field04, ToWhom, DrRows))
                    iSrNo = LastSrNo
                Else
                    ' Branch for years not above 2012: only fields 1 to 30 carry row data, and the
                    ' rest are blanked so the layout stays at 79 fields.
                    Field31 = "" & GetDelimiter()
                    Field32 = "" & GetDelimiter()
                    Field33 = "" & GetDelimiter()
                    Field34 = "" & GetDelimiter()
                    Field35 = "" & GetDelimiter()
                    Field36 = "" & GetDelimiter()
                    Field37 = "" & GetDelimiter()
                    Field38 = "" & GetDelimiter()
                    Field39 = "" & GetDelimiter()
                    Field40 = "" & GetDelimiter()
                    Field41 = "" & GetDelimiter()
                    Field42 = "" & GetDelimiter()
                    Field43 = "" & GetDelimiter()
                    Field44 = "" & GetDelimiter()
                    Field45 = "" & GetDelimiter()
                    Field46 = "" & GetDelimiter()
                    Field47 = "" & GetDelimiter()
                    Field48 = "" & GetDelimiter()
                    Field49 = "" & GetDelimiter()
                    Field50 = "" & GetDelimiter()
                    Field51 = "" & GetDelimiter()
                    Field52 = "" & GetDelimiter()
                    Field53 = "" & GetDelimiter()
                    Field54 = "" & GetDelimiter()
                    Field55 = "" & GetDelimiter()
                    Field56 = "" & GetDelimiter()
                    Field57 = "" & GetDelimiter()
                    Field58 = "" & GetDelimiter()
                    Field59 = "" & GetDelimiter()

                    If iYear > 2013 Then
                        Field60 = "Value04" & GetDelimiter()
                    Else
                        Field60 = "" & GetDelimiter()
                    End If

                    Field61 = "" & GetDelimiter()
                    Field62 = "" & GetDelimiter()
                    Field63 = "" & GetDelimiter()
                    Field64 = "" & GetDelimiter()
                    Field65 = "" & GetDelimiter()
                    Field66 = "" & GetDelimiter()
                    Field67 = "" & GetDelimiter()
                    Field68 = "" & GetDelimiter()
                    Field69 = "" & GetDelimiter()
                    Field70 = "" & GetDelimiter()
                    Field71 = "" & GetDelimiter()
                    Field72 = "" & GetDelimiter()
                    Field73 = "" & GetDelimiter()
                    Field74 = "" & GetDelimiter()
                    Field75 = "" & GetDelimiter()
                    Field76 = "" & GetDelimiter()
                    Field77 = "" & GetDelimiter()
                    Field78 = "" & GetDelimiter()
                    Field67 = "" & GetDelimiter()
                    Field61 = "" & GetDelimiter()
                    Field62 = "" & GetDelimiter()
                    Field63 = "" & GetDelimiter()
                    Field64 = "" & GetDelimiter()
                    Field65 = "" & GetDelimiter()
                    Field66 = "" & GetDelimiter()
                    Field67 = "" & GetDelimiter()
                    Field68 = "" & GetDelimiter()
                    Field69 = "" & GetDelimiter()
                    Field70 = "" & GetDelimiter()
                    Field71 = "" & GetDelimiter()
                    Field72 = "" & GetDelimiter()
                    Field73 = "" & GetDelimiter()
                    Field74 = "" & GetDelimiter()
                    Field75 = "" & GetDelimiter()
                    Field76 = "" & GetDelimiter()
                    Field77 = "" & GetDelimiter()
                    Field78 = "" & GetDelimiter()
                    Field79 = "" & GetDelimiter()

                    ' Same join and removal as the other branch, so lines from both branches have
                    ' the same delimited layout.
                    s.Append(ReplaceString(ReplaceString(Field01 & Field02 & Field03 & Field04 & Field05 & Field06 & Field07 & Field08 & Field09 & Field10 & Field11 & Field12 & Field13 & Field14 & Field15 & Field16 & Field17 & Field18 & Field19 & Field20 & Field21 & Field22 & Field23 & Field24 & Field25 & Field26 & Field27 & Field28 & Field29 & Field30 & Field31 & Field32 & Field33 & Field34 & Field35 & Field36 & Field37 & Field38 & Field39 & Field40 & Field41 & Field42 & Field43 & Field44 & Field45 & Field46 & Field47 & Field48 & Field49 & Field50 & Field51 & Field52 & Field53 & Field54 & Field55 & Field56 & Field57 & Field58 & Field59 & Field60 & Field61 & Field62 & Field63 & Field64 & Field65 & Field66 & Field67 & Field68 & Field69 & Field70 & Field71 & Field72 & Field73 & Field74 & Field75 & Field76 & Field77 & Field78 & Field79, "Find04", ""), "Find05", "") & Environment.NewLine)

                    ' The helpers run and renumber in the same order as in the other branch,
                    ' whatever the year.
                    s.Append(GenerateALLEmailBody2(iSrNo, FName, Field04, ToWhom, DrRows))
                    iSrNo = LastSrNo
                    s.Append(GenerateALLEmailBody3(iSrNo, FName, Field04, ToWhom, DrRows))
                    iSrNo = LastSrNo
                End If

                ' Moves past the last number used, so the next row does not repeat it.
                iSrNo = iSrNo + 1
            Next

            ' The text is written only once, after every row has been built. If a row fails, the
            ' lines built for earlier rows are never passed to FileWriter.
            FileWriter.Write(s)
            s.Clear()
            GenerateALLEmailBody1 = s.ToString
        Catch ex As Exception
            ' The file is closed before the message box, so it is not left open while the dialog
            ' waits. The message shows the row counter, the saved Column03 and Column01 values and
            ' the exception text, and ErrorLog then records the exception.
            CloseFile()
            MsgBox("Message01" & i & "Message02" & sRowKey & "Message03" & sRowType & "Message04" & ex.Message, MsgBoxStyle.OkOnly)
            ErrorLog(ex, Me.Name, "Message05")
        End Try
    End Function

End Class
End Namespace
