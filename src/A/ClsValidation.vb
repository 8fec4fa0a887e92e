Namespace A
Partial Module ClsValidation
    ''' <summary>
    ''' Registration passes only when the first cell from the decoded query reads as a positive
    ''' number. Val reads leading digits only, so "3 users" counts as 3, while text that starts
    ''' without a digit gives 0 and fails.
    ''' </summary>
    Public Function IsRegistered() As Boolean
        If Val(GetScalar(StringCipher.Dec(102531))) > 0 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Returns the first cell of the decoded query as text. When there is no row or the query
    ''' fails, GetScalar yields Nothing, whose Len is 0, and that case is mapped to an empty string
    ''' so callers never receive Nothing.
    ''' </summary>
    Public Function GetRegistrationText() As String
        Dim result As String = GetScalar(StringCipher.Dec(103749))
        If Len(result) <= 0 Then Return "" Else Return result
    End Function
    ''' <summary>
    ''' Only a stored value whose numeric reading is exactly 1 enables the flag: "1" gives True,
    ''' while "0", "2", "-1" or an empty result give False.
    ''' </summary>
    Public Function IsFlagEnabled() As Boolean
        Dim result As String = GetScalar(StringCipher.Dec(103818))
        If Val(result) <= 0 Then Return False Else If Val(result) = 1 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Runs the given SQL text on a new MySQL connection built from ModGlobal.ConnectionString and
    ''' returns the first column of the first row as a string. Every lookup in this module goes
    ''' through it, and callers convert the text with Val. If the query returns no rows, or any step
    ''' throws, the exception is discarded and the function returns Nothing, so checks that compare
    ''' its value with zero come out False.
    ''' </summary>
    Public Function GetScalar(ByVal query As String) As String
        Try
            Dim conn As New MySql.Data.MySqlClient.MySqlConnection(ModGlobal.ConnectionString)
            If conn.State = ConnectionState.Closed Then conn.Open()
            Dim adapter As MySql.Data.MySqlClient.MySqlDataAdapter
            adapter = New MySql.Data.MySqlClient.MySqlDataAdapter(query, conn)
            Dim ds As New DataSet
            ' Fill returns the number of rows it loaded, and VB converts that count to Boolean.
            ' Any nonzero count reads the cell, and zero leaves the return value unset.
            If adapter.Fill(ds) Then GetScalar = ds.Tables(0).Rows(0).Item(0).ToString
            If conn.State = ConnectionState.Open Then conn.Close()
            conn = Nothing
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Copies the first two columns of the first row from the decoded query into the ByRef
    ''' arguments. It returns True when Fill loaded rows. When Fill loaded none, the function ends
    ''' with its default False and both arguments keep whatever the caller passed in; any exception
    ''' also yields False.
    ''' </summary>
    Public Function GetAccountDetails(ByRef firstValue As String, ByRef secondValue As String) As Boolean
        Try
            Dim conn As New MySql.Data.MySqlClient.MySqlConnection(ModGlobal.ConnectionString)
            If conn.State = ConnectionState.Closed Then conn.Open()
            Dim adapter As MySql.Data.MySqlClient.MySqlDataAdapter
            adapter = New MySql.Data.MySqlClient.MySqlDataAdapter(StringCipher.Dec(103911), conn)
            Dim ds As New DataSet
            If adapter.Fill(ds) Then
                If ds.Tables(0).Rows.Count > 0 Then
                    ' The query must return at least two columns. If it returns only one, Item(1)
                    ' below throws after firstValue has already been assigned, so the caller gets
                    ' False with firstValue changed.
                    firstValue = ds.Tables(0).Rows(0).Item(0).ToString
                    secondValue = ds.Tables(0).Rows(0).Item(1).ToString
                Else
                    firstValue = ""
                    secondValue = ""
                End If
                GetAccountDetails = True
            End If
            If conn.State = ConnectionState.Open Then conn.Close()
            conn = Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The code is spliced as text between two decoded query fragments. The check passes only when
    ''' the first returned value equals the code numerically: for code 42, a result of "42" or
    ''' "42.0" gives True, while "420" gives False.
    ''' </summary>
    Public Function IsCodeRegistered(ByVal code As Integer) As Boolean
        Try
            Dim result As Boolean = False
            ' Val applied to the Integer code just widens it to Double, so both sides of the
            ' comparison are Doubles.
            If Val(GetScalar(StringCipher.Dec(103994) & code & StringCipher.Dec(104113))) = Val(code) Then result = True
            Return result
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True when the decoded query's first value is positive. On Error sends any runtime error to
    ''' ErrorExit, which returns the current result, still False unless the test already set it.
    ''' GetScalar swallows its own exceptions, so a failed query arrives here as an empty result
    ''' rather than as an error.
    ''' </summary>
    Public Function HasLicenceE() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(104130))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' Same shape as HasLicenceE; only the decoded query differs, and ValidateLicence accepts this
    ''' check for every financial year it handles.
    ''' </summary>
    Public Function HasLicenceA() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(104262))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    Public Function HasLicenceC() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(104526))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    Public Function HasLicenceD() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(104658))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    Public Function HasLicenceF() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(104790))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' ValidateLicence accepts this check for financial years 2017 and earlier.
    ''' </summary>
    Public Function HasLicence2017() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(105054))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' ValidateLicence accepts this check for financial years 2014 back to 2008.
    ''' </summary>
    Public Function HasLicence2014() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(105450))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' ValidateLicence accepts this check for financial years 2013 back to 2008.
    ''' </summary>
    Public Function HasLicence2013() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(105582))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' ValidateLicence accepts this check for financial years 2012 back to 2008.
    ''' </summary>
    Public Function HasLicence2012() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(105714))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' ValidateLicence accepts this check for financial years 2011 back to 2008.
    ''' </summary>
    Public Function HasLicence2011() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        If Val(GetScalar(StringCipher.Dec(105846))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' ValidateLicence accepts this check for financial years 2010, 2009 and 2008.
    ''' </summary>
    Public Function HasLicence2010() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        result = False
        If Val(GetScalar(StringCipher.Dec(105978))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' ValidateLicence accepts this check only for financial year 2008.
    ''' </summary>
    Public Function HasLicence2008() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        result = False
        If Val(GetScalar(StringCipher.Dec(106242))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    Public Function HasOlderLicence1() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        result = False
        If Val(GetScalar(StringCipher.Dec(106374))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    Public Function HasOlderLicence2() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        result = False
        If Val(GetScalar(StringCipher.Dec(106506))) > 0 Then result = True
        Return result
ErrorExit:
        Return result
    End Function
    ''' <summary>
    ''' Encodes a date as a number whose digits run year, month, day. For 25 December 2023 the text
    ''' becomes "20231225" and the result is 20231225. Months and days of 10 or more are appended as
    ''' they are; smaller ones are preceded by a decoded fragment.
    ''' </summary>
    Public Function DateToNumber(ByVal value As Date) As Double
        ' Year returns an Integer, and it is converted implicitly to text here, for example
        ' "2023".
        Dim text As String = Year(value)
        If Val(Month(value)) < 10 Then
            text = text & StringCipher.Dec(17711) & Month(value)
        Else
            text = text & Month(value)
        End If
        If Val(DateAndTime.Day(value)) < 10 Then
            text = text & StringCipher.Dec(17711) & DateAndTime.Day(value)
        Else
            text = text & DateAndTime.Day(value)
        End If
        ' Val turns the concatenated digits into a Double. IsDateValid formats this value with Str
        ' before splicing it into its query.
        Return Val(text)
    End Function
    ''' <summary>
    ''' Splits the number by position: the last two digits become the day, the two before them the
    ''' month, and the first four the year. These are joined day, separator, month, separator, year
    ''' with a decoded separator and handed to CDate, which parses using the current culture.
    ''' Tracing 20231225: Right(...,4) gives "1225", so the day is "25", the month "12" and the year
    ''' "2023".
    ''' </summary>
    Public Function NumberToDate(ByVal number As Int64) As Date
        Dim result As Date
        ' The Int64 is converted to Boolean here, so any nonzero value converts; zero skips the
        ' conversion and returns the default Date, 1 January 0001.
        If Val(number) Then
            result = CDate(Right(Right(number, 4), 2) _
& StringCipher.Dec(4989) _
& Left(Right(number, 4), 2) _
& StringCipher.Dec(4989) _
& Left(number, 4))
        End If
        Return result
    End Function
    ''' <summary>
    ''' Looks the machine up by its upper-cased computer name and the first address DNS lists for
    ''' the local host, and passes when the query's first value is positive.
    ''' ModGlobal.MachineCheckOverride forces True only if the earlier lines finish: an exception
    ''' during DNS resolution jumps past the override, and the function returns its default False.
    ''' </summary>
    Public Function IsMachineRegistered() As Boolean
        Try
            ' Takes whichever address the host entry lists first. An empty address list throws
            ' here and lands in the Catch, so the function returns False.
            Dim ipAddress As String = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName()).AddressList(0).ToString()
            If Val(GetScalar(StringCipher.Dec(106638) & UCase(My.Computer.Name) & StringCipher.Dec(106761) & UCase(ipAddress) & StringCipher.Dec(22949))) <= 0 Then IsMachineRegistered = False Else IsMachineRegistered = True
            If ModGlobal.MachineCheckOverride = True Then IsMachineRegistered = True
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Passes when the decoded query, with today's date encoded by DateToNumber spliced in, returns
    ''' a positive value. Any runtime error returns False.
    ''' </summary>
    Public Function IsDateValid() As Boolean
        On Error GoTo ErrorExit
        Dim result As Boolean = False
        ' Str puts a leading space before positive numbers, so 20231225 becomes " 20231225". Trim
        ' strips that space before concatenation.
        If Val(GetScalar(StringCipher.Dec(106818) & Trim(Str(DateToNumber(Today.Date))) & StringCipher.Dec(106927))) > 0 Then result = True
        Return result
ErrorExit: Return False
    End Function
    ''' <summary>
    ''' Decides whether the financial year on the current data sheet is licensed. The result starts
    ''' at True, and each failure path sets it to False after one message box, so a call shows at
    ''' most one message. The year picks which licence checks count; for 2011 onward a matching
    ''' licence must also pass the date query and then the machine lookup.
    ''' </summary>
    Public Function ValidateLicence() As Boolean
        Dim result As Boolean = True
        ' The form type, matched against three decoded names, picks which row of column 1 holds
        ' the year: 30, 29 or 28, and any other form type also uses row 28. Only the first four
        ' characters of the cell's displayed text are kept, so a cell showing "2023-24" yields
        ' "2023".
        If ModMain.FormType = StringCipher.Dec(17663) Then
            ModMain.FinancialYear = Left(ModMain.DataSheet.Cells(30, 1).DisplayText.ToString, 4)
        ElseIf ModMain.FormType = StringCipher.Dec(17675) Then
            ModMain.FinancialYear = Left(ModMain.DataSheet.Cells(29, 1).DisplayText.ToString, 4)
        ElseIf ModMain.FormType = StringCipher.Dec(17687) Then
            ModMain.FinancialYear = Left(ModMain.DataSheet.Cells(28, 1).DisplayText.ToString, 4)
        Else
            ModMain.FinancialYear = Left(ModMain.DataSheet.Cells(28, 1).DisplayText.ToString, 4)
        End If
        ' Each year from 2024 down to 2008 has its own branch; any other value falls through to
        ' CheckRegistration at the end.
        If ModMain.FinancialYear = 2024 Then
            ' VB's Or evaluates every operand, so all seven checks send their own query even after
            ' one has already returned True.
            If HasLicenceA() _
                    Or HasLicenceB() _
                    Or HasLicenceC() _
                    Or HasLicenceD() _
                    Or HasLicenceE() _
                    Or HasLicenceF() _
                    Or HasLicenceG() Then
                ' The date check runs first, and the machine lookup happens only after the date
                ' passes. A user therefore sees either the date message or the machine message,
                ' never both.
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                ' No accepted licence matched for this year, so the decoded message for this year
                ' is shown and validation fails.
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107250), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2023 Then
            ' The branches for 2023 down to 2018 follow the 2024 pattern exactly; each differs
            ' only in the decoded message shown when no licence matches.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicenceG() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107392), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2022 Then
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicenceG() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107534), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2021 Then
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicenceG() Then
                If IsDateValid() = False Then
                    MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107676), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2020 Then
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicenceG() Then
                If IsDateValid() = False Then
                    MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107818), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2019 Then
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicenceG() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107960), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2018 Then
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicenceG() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(108102), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2017 Then
            ' From 2017 downward the accepted set widens. This branch adds HasLicence2017, and
            ' each earlier year adds its own year check while keeping all the later ones, so a
            ' licence for a later year from 2017 back also covers earlier years.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(108244), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2016 Then
            ' Nine checks, adding HasLicence2016 to the 2017 set, each running its own query.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicence2016() _
                        Or HasLicenceG() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                MsgBox(StringCipher.Dec(108386), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2015 Then
            ' Ten checks, adding HasLicence2015.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() _
                        Or HasLicence2015() _
                        Or HasLicence2016() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(108528), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2014 Then
            ' Eleven checks, adding HasLicence2014.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() _
                        Or HasLicence2014() _
                        Or HasLicence2015() _
                        Or HasLicence2016() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(108670), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2013 Then
            ' Twelve checks, adding HasLicence2013.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() _
                        Or HasLicence2013() _
                        Or HasLicence2014() _
                        Or HasLicence2015() _
                        Or HasLicence2016() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                MsgBox(StringCipher.Dec(108812), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2012 Then
            ' Thirteen checks, adding HasLicence2012.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() _
                        Or HasLicence2013() _
                        Or HasLicence2012() _
                        Or HasLicence2014() _
                        Or HasLicence2015() _
                        Or HasLicence2016() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(108954), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2011 Then
            ' Fourteen checks, adding HasLicence2011.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() _
                        Or HasLicence2013() _
                        Or HasLicence2012() _
                        Or HasLicence2011() _
                        Or HasLicence2014() _
                        Or HasLicence2015() _
                        Or HasLicence2016() Then
                If IsDateValid() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(107135), MsgBoxStyle.Critical)
                    result = False
                Else
                    If IsMachineRegistered() = False Then
                        Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                        result = False
                    End If
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(109096), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2010 Then
            ' Fifteen checks, adding HasLicence2010.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() _
                        Or HasLicence2013() _
                        Or HasLicence2012() _
                        Or HasLicence2011() _
                        Or HasLicence2010() _
                        Or HasLicence2014() _
                        Or HasLicence2015() _
                        Or HasLicence2016() Then
                ' For 2010 and earlier the date query is not run; once a licence matches, only the
                ' machine lookup decides.
                If IsMachineRegistered() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                    result = False
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(109238), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2009 Then
            ' Sixteen checks, adding HasLicence2009; the machine lookup again decides without a
            ' date check.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() _
                        Or HasLicence2013() _
                        Or HasLicence2012() _
                        Or HasLicence2011() _
                        Or HasLicence2010() _
                        Or HasLicence2009() _
                        Or HasLicence2014() _
                        Or HasLicence2015() _
                        Or HasLicence2016() Then
                If IsMachineRegistered() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                    result = False
                End If
            Else
                Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(109380), MsgBoxStyle.Critical)
                result = False
            End If
        ElseIf ModMain.FinancialYear = 2008 Then
            ' Seventeen checks, adding HasLicence2008, so this branch issues seventeen licence
            ' queries before the machine lookup.
            If HasLicenceA() _
                        Or HasLicenceB() _
                        Or HasLicenceC() _
                        Or HasLicenceD() _
                        Or HasLicenceE() _
                        Or HasLicenceF() _
                        Or HasLicence2017() _
                        Or HasLicenceG() _
                        Or HasLicence2013() _
                        Or HasLicence2012() _
                        Or HasLicence2011() _
                        Or HasLicence2010() _
                        Or HasLicence2009() _
                        Or HasLicence2008() _
                        Or HasLicence2014() _
                        Or HasLicence2015() _
                        Or HasLicence2016() Then
                If IsMachineRegistered() = False Then
                    Dim answer As MsgBoxResult = MsgBox(StringCipher.Dec(106956), MsgBoxStyle.Information, StringCipher.Dec(107116))
                    result = False
                End If
            Else
                MsgBox(StringCipher.Dec(109522), MsgBoxStyle.Critical)
                result = False
            End If
        Else
            ' Years outside 2008 to 2024 fall back to the plain registration check, which shows
            ' its own message when it fails.
            If CheckRegistration() = False Then result = False
        End If
        Return result
    End Function
    ''' <summary>
    ''' Returns True as soon as IsRegistered does. Otherwise it sets False, shows a decoded message
    ''' and exits before reaching the label. A runtime error jumps to ErrorExit, which returns the
    ''' default False without any message.
    ''' </summary>
    Public Function CheckRegistration() As Boolean
        On Error GoTo ErrorExit
        If IsRegistered() = True Then Return True
        CheckRegistration = False
        MsgBox(StringCipher.Dec(109664))
        Exit Function
ErrorExit:
    End Function
End Module
End Namespace
