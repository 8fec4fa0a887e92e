' Decides which yearly sections, 2005 through 2024, a statement import should include by setting
' the module's IncludeYear flags, and reports through its Boolean result whether the file was
' recognised. ProcessYearFromFiles clears every flag, reads a statement year from the active sheet
' and a statement type from the file. It then either takes a fixed early exit for one statement
' type, or tries the IsFormat checks in a fixed order where the first match wins. Formats without
' year detection switch on a fixed run of years starting at 2005. Formats with year detection read
' the bank name and let ResolveYear settle ProcessedYear; when that gives no year, they import the
' first file from a per-year folder under the start-up path, and the final ProcessedYear switches
' on 2020 up to that year. All results travel through shared module state (the IncludeYear flags,
' ProcessedYear, SelectedYear, BankName, StatementTypeName), so anything reading the flags sees
' this call's choice only after it returns.
Imports System.IO

Namespace YearFileProcessing
Partial Module CodeMapper
    ''' <summary>
    ''' Returns True when the file matches the special statement type or one of the 21 format
    ''' checks, and False otherwise. In every case the IncludeYear flags left behind are the real
    ''' output, and a False result leaves all twenty of them cleared.
    ''' </summary>
    Public Function ProcessYearFromFiles(ByVal filePath As String) As Boolean


        ' Each is filled by the 2020 folder lookup of one branch (A for Format1, B for Format2, C
        ' for Format13) and has no initial value, unlike the firstFile locals in the other
        ' branches, which start as an empty string.
        Dim file2020A, file2020B, file2020C As String

        ' Clears all twenty flags first so each branch only has to switch on the years it wants.
        ' Values from a previous call cannot carry into this one, and the Return False path ends
        ' with every year excluded.
        IncludeYear2005 = False : IncludeYear2006 = False : IncludeYear2007 = False : IncludeYear2008 = False : IncludeYear2009 = False : IncludeYear2010 = False : IncludeYear2011 = False : IncludeYear2012 = False : IncludeYear2013 = False : IncludeYear2014 = False : IncludeYear2015 = False : IncludeYear2016 = False : IncludeYear2017 = False : IncludeYear2018 = False : IncludeYear2019 = False : IncludeYear2020 = False : IncludeYear2021 = False : IncludeYear2022 = False : IncludeYear2023 = False : IncludeYear2024 = False

        Dim statementYear As Integer
        ' The cell holding the statement date sits in row 30, 29 or 28 of column 1, depending on
        ' which of two company names the session carries; any other company uses row 28. Only the
        ' first four characters are taken and Val stops at the first non-digit, so display text
        ' like "2021/12/31" gives 2021. Text starting with letters gives 0, which matches none of
        ' the fallback years below.
        If ImportSession.CompanyName = StringTable.GetString(17663) Then
            statementYear = CInt(Val(Left(ImportSession.Sheet.Cells(30, 1).DisplayText.ToString, 4)))
        ElseIf ImportSession.CompanyName = StringTable.GetString(17675) Then
            statementYear = CInt(Val(Left(ImportSession.Sheet.Cells(29, 1).DisplayText.ToString, 4)))
        Else
            statementYear = CInt(Val(Left(ImportSession.Sheet.Cells(28, 1).DisplayText.ToString, 4)))
        End If

        ' The type is taken from the file path first. Only when that comes back empty or all
        ' spaces is FindStatementType asked, with a fixed key from the string table.
        StatementTypeName = ExtractStatementType(filePath)

        If Len(Trim(StatementTypeName)) <= 0 Then
            StatementTypeName = FindStatementType(StringTable.GetString(26632), filePath)
        End If
        ImportSession.WriteLog(StringTable.GetString(95462), StringTable.GetString(95481) & StatementTypeName, StringTable.GetString(95530))

        ' One statement type skips format detection entirely: it includes 2005 through 2021 and
        ' returns True at once, leaving 2022 to 2024 off whatever the statement year is.
        If StatementTypeName = StringTable.GetString(11947) Then

            IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : IncludeYear2018 = True : IncludeYear2019 = True : IncludeYear2020 = True : IncludeYear2021 = True : Return True

        Else

            ' detail1 and detail2 exist only to be passed to IsFormat14; nothing in this method
            ' reads them afterwards.
            Dim detail1 As String = "", detail2 As String = ""
            ' The IsFormat checks run in this fixed order and the first that matches decides the
            ' result, so a file that would satisfy more than one format is handled by the
            ' earliest. Moving a branch changes which year range such a file gets. Only Formats 1,
            ' 2, 10, 11 and 13 also receive BankName and DetectedYear.
            If IsFormat1(filePath, BankName, DetectedYear) Then
                ' SelectedYear takes whatever DetectedYear holds once IsFormat1 has run, before
                ' the bank name is read.
                SelectedYear = DetectedYear

                ImportSession.WriteLog(StringTable.GetString(26019), StringTable.GetString(95575), StringTable.GetString(95530))
                ' Whatever BankName held after IsFormat1 is replaced here, so ResolveYear and the
                ' log lines below use the value ReadBankName returns.
                BankName = ReadBankName()

                ImportSession.WriteLog(StringTable.GetString(26274), StringTable.GetString(95624), StringTable.GetString(95715) & BankName)

                ' ResolveYear gets the detected year and the freshly read bank name. The code
                ' afterwards treats ProcessedYear as its outcome, with zero or less meaning no
                ' year could be settled.
                ResolveYear(ProcessedYear, DetectedYear, BankName)
                ImportSession.WriteLog(StringTable.GetString(26501), StringTable.GetString(95730), StringTable.GetString(95825) & ProcessedYear)

                ' Fallback when no year was resolved: the statement year read at the top picks one
                ' of four folders under the application start-up path (2023, 2022, 2021, 2020),
                ' and the first file found there is imported. Any other statement year, such as
                ' 2024 or the 0 from an unreadable cell, leaves ProcessedYear as ResolveYear left
                ' it.
                If Val(ProcessedYear) <= 0 Then

                    If statementYear = 2023 Then
                        ImportSession.WriteLog(StringTable.GetString(95840), StringTable.GetString(95857), StringTable.GetString(95530))

                        ' Directory.GetFiles returns paths built on the given folder, and the loop
                        ' below keeps only the first by leaving after one pass. If the folder has
                        ' no files, firstFile2023 stays an empty string.
                        Dim files2023() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(95890))

                        Dim firstFile2023 As String = ""
                        For Each file2023 In files2023
                            firstFile2023 = file2023
                            Exit For
                        Next

                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(95911) & firstFile2023, StringTable.GetString(95530))

                        ' The Boolean from ImportYearFile alone decides the year: success confirms
                        ' 2023, while failure resets ProcessedYear to 0, so the ladder below then
                        ' adds nothing beyond 2019.
                        Dim imported2023 As Boolean = YearFileReader.ImportYearFile(firstFile2023)
                        If imported2023 Then
                            ProcessedYear = 2023
                        Else
                            ProcessedYear = 0
                        End If
                        ImportSession.WriteLog(StringTable.GetString(95950), StringTable.GetString(95965) & firstFile2023 & StringTable.GetString(95990) & imported2023, StringTable.GetString(95530))
                    ElseIf statementYear = 2022 Then
                        ' Same lookup as for 2023 but in the 2022 folder; success sets
                        ' ProcessedYear to 2022 and failure sets it to 0.
                        Dim files2022() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96049))

                        Dim firstFile2022 As String = ""
                        For Each file2022 In files2022
                            firstFile2022 = file2022
                            Exit For
                        Next

                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2022, StringTable.GetString(95530))

                        Dim imported2022 As Boolean = YearFileReader.ImportYearFile(firstFile2022)
                        If imported2022 Then
                            ProcessedYear = 2022
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2022, StringTable.GetString(95530))
                    ElseIf statementYear = 2021 Then
                        ' Same pattern again with the 2021 folder and year.
                        Dim files2021() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96248))

                        Dim firstFile2021 As String = ""
                        For Each file2021 In files2021
                            firstFile2021 = file2021
                            Exit For
                        Next

                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2021, StringTable.GetString(95530))

                        Dim imported2021 As Boolean = YearFileReader.ImportYearFile(firstFile2021)
                        If imported2021 Then
                            ProcessedYear = 2021
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2021, StringTable.GetString(95530))
                    ElseIf statementYear = 2020 Then
                        Dim imported2020 As Boolean

                        Dim files2020() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96269))

                        ' The While loop runs its body at most once because of Exit While, so it
                        ' does the same job as the For Each with Exit For used for the other
                        ' years. file2020A gets files2020(0) only when the folder has at least one
                        ' file, and index is never advanced.
                        Dim index As Integer = 0
                        While index < files2020.Length
                            file2020A = files2020(index)
                            Exit While
                        End While

                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & file2020A, StringTable.GetString(95530))

                        imported2020 = YearFileReader.ImportYearFile(file2020A)
                        If imported2020 Then
                            ProcessedYear = 2020
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2020, StringTable.GetString(95530))
                    End If
                End If

                ' 2005 to 2019 are included for every Format1 file whatever the year outcome; only
                ' 2020 onward depend on ProcessedYear.
                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : IncludeYear2018 = True : IncludeYear2019 = True

                ' Each resolved year switches on 2020 up to itself. For example, ProcessedYear
                ' 2022 gives 2020, 2021 and 2022 while 2023 and 2024 stay off. Any value outside
                ' 2020 to 2024, including 0, adds nothing here.
                If ProcessedYear = 2024 Then
                    IncludeYear2024 = True
                    IncludeYear2023 = True : IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2023 Then
                    IncludeYear2023 = True : IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2022 Then
                    IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2021 Then
                    IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2020 Then
                    IncludeYear2020 = True
                End If
                Return True
            ElseIf IsFormat2(filePath, BankName, DetectedYear) Then
                SelectedYear = DetectedYear

                ImportSession.WriteLog(StringTable.GetString(26019), StringTable.GetString(95575), StringTable.GetString(95530))
                BankName = ReadBankName()

                ImportSession.WriteLog(StringTable.GetString(26274), StringTable.GetString(95624), StringTable.GetString(95715) & BankName)

                ResolveYear(ProcessedYear, DetectedYear, BankName)
                ImportSession.WriteLog(StringTable.GetString(26501), StringTable.GetString(95730), StringTable.GetString(95825) & ProcessedYear)

                If ProcessedYear = 0 Then

                    If statementYear = 2021 Then

                        Dim files2021() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96248))

                        Dim firstFile2021 As String = ""
                        For Each file2021 In files2021
                            firstFile2021 = file2021
                            Exit For
                        Next
                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2021, StringTable.GetString(95530))

                        Dim imported2021 As Boolean = YearFileReader.ImportYearFile(firstFile2021)
                        If imported2021 Then
                            ProcessedYear = 2021
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2021, StringTable.GetString(95530))
                    ElseIf statementYear = 2020 Then
                        Dim files2020() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96269))

                        Dim index As Integer = 0
                        While index < files2020.Length
                            ' Same single-pass lookup as in Format1, storing into file2020B.
                            file2020B = files2020(index)
                            Exit While
                        End While

                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & file2020B, StringTable.GetString(95530))

                        Dim imported2020 As Boolean = YearFileReader.ImportYearFile(file2020B)
                        If imported2020 Then
                            ProcessedYear = 2020
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2020, StringTable.GetString(95530))
                    End If
                End If

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : IncludeYear2018 = True : IncludeYear2019 = True

                ' Same ladder as Format1, so a 2022, 2023 or 2024 year coming straight from
                ' ResolveYear still counts here, even though this branch's fallback cannot produce
                ' those years.
                If ProcessedYear = 2024 Then
                    IncludeYear2024 = True
                    IncludeYear2023 = True : IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2023 Then
                    IncludeYear2023 = True : IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2022 Then
                    IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2021 Then
                    IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2020 Then
                    IncludeYear2020 = True
                End If
                Return True
            ElseIf IsFormat3(filePath) Then

                ' Formats 3 to 9 need no year detection. Each switches on a fixed run starting at
                ' 2005, and the run ends one year earlier per format: 2017 for Format3, then 2016,
                ' 2015, 2014, 2013, 2012, and 2011 for Format9.
                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : Return True
            ElseIf IsFormat4(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : Return True
            ElseIf IsFormat5(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : Return True
            ElseIf IsFormat6(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : Return True
            ElseIf IsFormat7(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : Return True
            ElseIf IsFormat8(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : Return True
            ElseIf IsFormat9(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : Return True

            ElseIf IsFormat10(filePath, BankName, DetectedYear) Then
                ' Format10 reads the bank name before copying DetectedYear into SelectedYear, the
                ' reverse of the order in Formats 1 and 2; the log lines here use their own
                ' message keys.
                ImportSession.WriteLog(StringTable.GetString(26019), StringTable.GetString(95575), StringTable.GetString(95530))
                BankName = ReadBankName()
                SelectedYear = DetectedYear

                ImportSession.WriteLog(StringTable.GetString(26274), StringTable.GetString(96290), StringTable.GetString(95715) & BankName)

                ' ResolveYear works as in Format1; the log line after it records
                ' Val(ProcessedYear) rather than the raw value.
                ResolveYear(ProcessedYear, DetectedYear, BankName)
                ImportSession.WriteLog(StringTable.GetString(26501), StringTable.GetString(96383), StringTable.GetString(95825) & Val(ProcessedYear))

                ' Here 2005 to 2019 are set before the fallback rather than after it. The explicit
                ' IncludeYear2022 = False repeats the reset at the top, since nothing in between
                ' sets it, and the ladder below can still turn it back on.
                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : IncludeYear2018 = True : IncludeYear2019 = True
                IncludeYear2022 = False

                ' This fallback covers the same four statement years as Format1, using the 2023,
                ' 2022, 2021 and 2020 folders, and each success or failure sets ProcessedYear to
                ' that year or to 0.
                If Val(ProcessedYear) <= 0 Then

                    If statementYear = 2023 Then

                        ImportSession.WriteLog(StringTable.GetString(95840), StringTable.GetString(95857), StringTable.GetString(95530))

                        Dim files2023() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(95890))

                        Dim firstFile2023 As String = ""
                        For Each file2023 In files2023
                            firstFile2023 = file2023
                            Exit For
                        Next
                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(95911) & firstFile2023, StringTable.GetString(95530))

                        Dim imported2023 As Boolean = YearFileReader.ImportYearFile(firstFile2023)
                        If imported2023 Then
                            ProcessedYear = 2023
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(95950), StringTable.GetString(95965) & firstFile2023 & StringTable.GetString(95990) & imported2023, StringTable.GetString(95530))
                    ElseIf statementYear = 2022 Then

                        Dim files2022() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96049))

                        Dim firstFile2022 As String = ""
                        For Each file2022 In files2022
                            firstFile2022 = file2022
                            Exit For
                        Next
                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2022, StringTable.GetString(95530))

                        Dim imported2022 As Boolean = YearFileReader.ImportYearFile(firstFile2022)
                        If imported2022 Then
                            ProcessedYear = 2022
                        Else
                            ProcessedYear = 0
                        End If
                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2022, StringTable.GetString(95530))
                    ElseIf statementYear = 2021 Then

                        Dim files2021() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96248))

                        Dim firstFile2021 As String = ""
                        For Each file2021 In files2021
                            firstFile2021 = file2021
                            Exit For
                        Next

                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2021, StringTable.GetString(95530))

                        Dim imported2021 As Boolean = YearFileReader.ImportYearFile(firstFile2021)
                        If imported2021 Then
                            ProcessedYear = 2021
                        Else
                            ProcessedYear = 0
                        End If
                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2021, StringTable.GetString(95530))
                    ElseIf statementYear = 2020 Then

                        Dim files2020() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96269))

                        ' Unlike Format1, the 2020 case here uses a local firstFile2020 that
                        ' starts as an empty string, so an empty folder passes "" on rather than
                        ' an unset variable.
                        Dim firstFile2020 As String = ""
                        For Each file2020 In files2020
                            firstFile2020 = file2020
                            Exit For
                        Next

                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2020, StringTable.GetString(95530))

                        Dim imported2020 As Boolean = YearFileReader.ImportYearFile(firstFile2020)
                        If imported2020 Then
                            ProcessedYear = 2020
                        Else
                            ProcessedYear = 0
                        End If
                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2020, StringTable.GetString(95530))
                    End If
                End If

                ' Records the final ProcessedYear after any fallback, which is the value the
                ' ladder below switches on.
                ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96482), StringTable.GetString(95825) & ProcessedYear)

                If ProcessedYear = 2024 Then
                    IncludeYear2024 = True
                    IncludeYear2023 = True : IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2023 Then
                    IncludeYear2023 = True : IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2022 Then
                    IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                    ' Only the 2022 outcome logs the three flags it has just set, so each of these
                    ' entries should read True at this point.
                    ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96575) & IncludeYear2022, StringTable.GetString(95825) & ProcessedYear)
                    ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96654) & IncludeYear2021, StringTable.GetString(95825) & ProcessedYear)
                    ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96733) & IncludeYear2020, StringTable.GetString(95825) & ProcessedYear)
                ElseIf ProcessedYear = 2021 Then
                    IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2020 Then
                    IncludeYear2020 = True
                End If
                Return True
            ElseIf IsFormat11(filePath, BankName, DetectedYear) Then

                ' Format11 keeps Format10's order of reading the bank name before setting
                ' SelectedYear, and also sets 2005 to 2019 before its fallback.
                ImportSession.WriteLog(StringTable.GetString(26019), StringTable.GetString(95575), StringTable.GetString(95530))
                BankName = ReadBankName()
                SelectedYear = DetectedYear

                ImportSession.WriteLog(StringTable.GetString(26274), StringTable.GetString(96812), StringTable.GetString(95715) & BankName)

                ResolveYear(ProcessedYear, DetectedYear, BankName)
                ImportSession.WriteLog(StringTable.GetString(26501), StringTable.GetString(96905), StringTable.GetString(95825) & ProcessedYear)

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : IncludeYear2018 = True : IncludeYear2019 = True

                ' As in Format2, only 2021 and 2020 statement years have a folder fallback here. A
                ' 2022, 2023 or 2024 ProcessedYear can still reach the full ladder below, but only
                ' through ResolveYear.
                If ProcessedYear = 0 Then

                    If statementYear = 2021 Then

                        Dim files2021() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96248))

                        Dim firstFile2021 As String = ""
                        For Each file2021 In files2021
                            firstFile2021 = file2021
                            Exit For
                        Next
                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2021, StringTable.GetString(95530))

                        Dim imported2021 As Boolean = YearFileReader.ImportYearFile(firstFile2021)
                        If imported2021 Then
                            ProcessedYear = 2021
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2021, StringTable.GetString(95530))
                    ElseIf statementYear = 2020 Then

                        Dim files2020() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96269))

                        Dim firstFile2020 As String = ""
                        For Each file2020 In files2020
                            firstFile2020 = file2020
                            Exit For
                        Next
                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2020, StringTable.GetString(95530))

                        Dim imported2020 As Boolean = YearFileReader.ImportYearFile(firstFile2020)
                        If imported2020 Then
                            ProcessedYear = 2020
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2020, StringTable.GetString(95530))
                    End If
                End If

                If ProcessedYear = 2024 Then
                    IncludeYear2024 = True
                    IncludeYear2023 = True : IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2023 Then
                    IncludeYear2023 = True : IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2022 Then
                    IncludeYear2022 = True : IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2021 Then
                    IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2020 Then
                    IncludeYear2020 = True
                End If
                Return True
            ElseIf IsFormat12(filePath) Then

                ' Format12 gives the same 2005 to 2017 range as Format3.
                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : Return True
            ElseIf IsFormat13(filePath, BankName, DetectedYear) Then

                ' Format13 writes extra log entries, including DetectedYear next to the bank name,
                ' and this branch never assigns SelectedYear, so it keeps whatever value it held
                ' before the call.
                ImportSession.WriteLog(StringTable.GetString(31796), StringTable.GetString(97004), StringTable.GetString(33864))
                ImportSession.WriteLog(StringTable.GetString(97047), StringTable.GetString(95575), StringTable.GetString(95530))
                BankName = ReadBankName()
                ImportSession.WriteLog(StringTable.GetString(97066), StringTable.GetString(97085), StringTable.GetString(95715) & BankName & StringTable.GetString(97132) & DetectedYear)

                ' ProcessedYear comes from ResolveYear as in the other detecting formats, and the
                ' fallback below runs only when it is exactly 0.
                ResolveYear(ProcessedYear, DetectedYear, BankName)
                ImportSession.WriteLog(StringTable.GetString(97145), StringTable.GetString(68415), StringTable.GetString(95825) & ProcessedYear)

                If ProcessedYear = 0 Then

                    If statementYear = 2021 Then

                        Dim files2021() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96248))

                        Dim firstFile2021 As String = ""

                        For Each file2021 In files2021
                            firstFile2021 = file2021
                            Exit For
                        Next
                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & firstFile2021, StringTable.GetString(95530))

                        Dim imported2021 As Boolean = YearFileReader.ImportYearFile(firstFile2021)
                        If imported2021 Then
                            ProcessedYear = 2021
                        Else
                            ProcessedYear = 0
                        End If
                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2021, StringTable.GetString(95530))
                    ElseIf statementYear = 2020 Then
                        Dim imported2020 As Boolean

                        Dim files2020() As String = Directory.GetFiles(Application.StartupPath & StringTable.GetString(96269))

                        Dim index As Integer = 0
                        While index < files2020.Length
                            ' Single-pass lookup as in Format1 and Format2, storing into
                            ' file2020C, which is passed on unchanged to ImportYearFile.
                            file2020C = files2020(index)
                            Exit While
                        End While

                        ImportSession.WriteLog(StringTable.GetString(26619), StringTable.GetString(96070) & file2020C, StringTable.GetString(95530))

                        imported2020 = YearFileReader.ImportYearFile(file2020C)
                        If imported2020 Then
                            ProcessedYear = 2020
                        Else
                            ProcessedYear = 0
                        End If

                        ImportSession.WriteLog(StringTable.GetString(65617), StringTable.GetString(96161) & imported2020, StringTable.GetString(95530))
                    End If
                End If

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : IncludeYear2018 = True : IncludeYear2019 = True

                ' The Format13 ladder stops at 2021. A ProcessedYear of 2022, 2023 or 2024 from
                ' ResolveYear leaves 2020 onward off, so such a file gets only 2005 to 2019.
                If ProcessedYear = 2021 Then
                    IncludeYear2021 = True : IncludeYear2020 = True
                ElseIf ProcessedYear = 2020 Then
                    IncludeYear2020 = True
                End If
                Return True
            ElseIf IsFormat14(filePath, detail1, detail2) Then
                ' Format14 is the only check given detail1 and detail2. From here, Formats 14 to
                ' 21 repeat the descending pattern: runs from 2005 ending at 2017, then one year
                ' earlier per format, down to 2010 for Format21.
                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : IncludeYear2017 = True : Return True
            ElseIf IsFormat15(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : IncludeYear2016 = True : Return True
            ElseIf IsFormat16(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : IncludeYear2015 = True : Return True
            ElseIf IsFormat17(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : IncludeYear2014 = True : Return True
            ElseIf IsFormat18(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : IncludeYear2013 = True : Return True
            ElseIf IsFormat19(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : IncludeYear2012 = True : Return True
            ElseIf IsFormat20(filePath) Then

                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : IncludeYear2011 = True : Return True
            ElseIf IsFormat21(filePath) Then
                IncludeYear2005 = True : IncludeYear2006 = True : IncludeYear2007 = True : IncludeYear2008 = True : IncludeYear2009 = True : IncludeYear2010 = True : Return True
            End If

            ' Reached only when the special statement type did not match and none of the 21 checks
            ' did; every flag is still False from the reset at the top.
            Return False
        End If
    End Function

End Module
End Namespace
