' Builds CSV transaction records from the rows of CURR_EX_TAB for one branch and streams them to
' logMessage in batches. TRCSV_Tranjection makes one pass over the filtered rows. Along the way it
' fills the shared DefaultRow record from qualifying rows and writes main records into shared
' fields declared outside this method. Row numbering continues from the caller's Srl through
' CURR_CSV_Row_IX, and Last_SrlNo, CURR_CSV_Year_Count, Has_Default_Entry and Default_Row_Count
' are updated for code that runs later.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports DevExpress

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns whatever is still buffered after the final flush, which is usually an empty string
    ''' because the buffer is written and cleared at the end. Any exception outside the default-row
    ''' block ends the whole export, and the message box reports it.
    ''' </summary>
    Private Function TRCSV_Tranjection(ByVal acc_branch As Integer, ByVal acc_year As String, ByVal Srl As Integer, Optional ByVal CategoryID As String = "", Optional ByVal Blank_Default_YEAR As Boolean = False, Optional ByVal Is_Default_YEAR As Boolean = False, Optional ByVal FileName As String = "") As String
        Dim sCode As String
        Dim sName As String
        Dim CLOSING As String
        Try
            Dim Year1 As Integer = CInt(Val(Replace(CategoryID, LookupText(6871), "")))
            Dim sb As New System.Text.StringBuilder
            Dim SrlNo As Double = 1
            ' REF numbering continues from the caller's position: with Srl = 10, the first emitted
            ' record gets REF 11. SrlNo, by contrast, restarts at 1 on each call.
            CURR_CSV_Row_IX = Srl + 1
            Dim objFile1 As New Scripting.FileSystemObject
            Dim my_max_r1 As Integer = CURR_SHEET.GetDataRange().BottomRowIndex
            Dim isFirst As Boolean
            ' Counts records appended since the last flush to logMessage; it starts at 0.
            Dim Counter As Double

            ' The query runs lazily when the loop starts. CInt on column 13 throws on a
            ' non-numeric or null cell, which lands in the outer Catch and stops the export before
            ' any record is written. Rows from lower column-13 values come first, but only rows
            ' whose branch column equals acc_branch produce main records.
            Dim DefaultObj = From myRow1 In CURR_EX_TAB.AsEnumerable()
                             Where CInt(myRow1(13)) <= acc_branch
                             Order By CInt(myRow1(13))
                             Select myRow1
            For Each row As DataRow In DefaultObj
                ' This inner Try covers only the default-row block, so a bad date or lookup there
                ' is logged and the loop goes on to the main-record checks for the same row.
                Try
                    ' Plain And evaluates all three terms. isFirst is set only inside this block,
                    ' so when Is_Default_YEAR is True only the first matching row fills
                    ' DefaultRow. Otherwise every matching row overwrites DefaultRow, and only
                    ' the last match's values survive.
                    If Val("" & row(LookupText(14266))) <= 0 And NATURE_ID = 0 AndAlso (Is_Default_YEAR = False Or isFirst = False) Then
                        ' The flag is raised before any field is filled, so a throw partway
                        ' through leaves DefaultRow partly updated while the Catch lowers the flag
                        ' again.
                        Has_Default_Entry = True
                        isFirst = True
                        DefaultRow.REF = CURR_CSV_Row_IX & c_Columns.Comma
                        DefaultRow.ENTRY_TYPE = LookupText(64703) & c_Columns.Comma
                        DefaultRow.branchYear = acc_year & c_Columns.Comma
                        DefaultRow.Account_No = CategoryID
                        DefaultRow.Account_SrNo = SrlNo & c_Columns.Comma
                        DefaultRow.ENTRY_MODE = LookupText(44079) & c_Columns.Comma
                        DefaultRow.ACCOUNT_CD = "" & c_Columns.Comma
                        DefaultRow.DESCRIPT = "" & c_Columns.Comma
                        DefaultRow.PARY_CD = "" & c_Columns.Comma
                        ' DefaultRow is only filled in this method; nothing here appends it to the
                        ' output buffer.
                        DefaultRow.ACCNTCATNAME = Trim(UCase(row(LookupText(20851)))) & c_Columns.Comma
                        DefaultRow.ParentName = "" & c_Columns.Comma
                        DefaultRow.ACCOUNT_NM = PadCode(Trim(UCase(row(LookupText(64733)))), 10) & c_Columns.Comma
                        sCode = ""
                        sName = ""
                        sName = Trim(UCase(row(LookupText(20851))))
                        sCode = GetAccountCode(Trim(row(LookupText(20822))))
                        ' The three values stripped here are the same ones the final append
                        ' removes from every main record.
                        DefaultRow.CATEGORY_CD = ReplaceText(ReplaceText(ReplaceText(Trim(sCode), LookupText(49181), ""), LookupText(49184), ""), LookupText(49187), "") & c_Columns.Comma
                        DefaultRow.OpeningBalance = FormatNumber(Val(row(LookupText(14266))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        DefaultRow.DR = FormatNumber(Val(row(LookupText(23944))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        DefaultRow.CR = FormatNumber(Val(row(LookupText(32454))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        DefaultRow.CLOSING = FormatNumber(Val(row(LookupText(64750))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        DefaultRow.DRTYPE = "" & c_Columns.Comma
                        DefaultRow.Total_DR = FormatNumber(Val(row(LookupText(24022))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        DefaultRow.CRTYPE = "" & c_Columns.Comma
                        DefaultRow.CHILD_DR = "" & c_Columns.Comma
                        DefaultRow.Total_CR = FormatNumber(Val(row(LookupText(20960))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        ' Unlike the main row, this date has no blank check. An empty or invalid
                        ' value throws, and the fields after it keep the previous row's values,
                        ' so the Catch below clears Has_Default_Entry.
                        DefaultRow.VDATE = FormatDate(CDate("" & row(LookupText(23172)))) & c_Columns.Comma
                        If "" & row(LookupText(20913)) <> "" Then
                            DefaultRow.TRANDT = FormatDate(CDate("" & row(LookupText(20913)))) & c_Columns.Comma
                        Else
                            DefaultRow.TRANDT = "" & c_Columns.Comma
                        End If
                        DefaultRow.FILENM = "" & c_Columns.Comma
                        DefaultRow.NARRATION = "" & c_Columns.Comma
                        DefaultRow.HEADNM = "" & c_Columns.Comma
                        If CDbl(CURR_FIN_YEAR) > 2012 Then
                            DefaultRow.SHORTNM = "" & c_Columns.Comma
                        Else
                            DefaultRow.SHORTNM = "" & c_Columns.Comma
                        End If
                        DefaultRow.ORDBY = "" & c_Columns.Comma
                        DefaultRow.CLONO = Trim("" & row(LookupText(64832))) & c_Columns.Comma
                        DefaultRow.LR = "" & c_Columns.Comma
                        DefaultRow.PINVNO = "" & c_Columns.Comma
                        TDS_Rule = ""
                        ' Before 2013 this raw value stays in BODY with no separator. From 2013 on
                        ' it is replaced by a blank field in the Else branch below.
                        DefaultRow.BODY = Trim("" & row(LookupText(20896)))
                        If CDbl(CURR_FIN_YEAR) < 2013 Then
                            DefaultRow.TDS_Rule = "" & c_Columns.Comma
                            DefaultRow.TDS_Sections = "" & c_Columns.Comma
                            DefaultRow.Sinvno = "" & c_Columns.Comma
                            DefaultRow.SLS_PUR = "" & c_Columns.Comma
                            DefaultRow.DOC_NO = "" & c_Columns.Comma
                            DefaultRow.PAYMENT_BY = "" & c_Columns.Comma
                            DefaultRow.CHEQUE_NO = "" & c_Columns.Comma
                            DefaultRow.Param_chqdate = "" & c_Columns.Comma
                            DefaultRow.RECONCILE = "" & c_Columns.Comma
                            DefaultRow.ReconDate = "" & c_Columns.Comma
                        Else
                            ' From 2013 on, TDS_Rule has three tiers keyed on the control sheet's
                            ' cell (15,1): one exact match, then any of seven alternatives, then a
                            ' fallback. A null cell throws on ToString and is caught by the inner
                            ' Catch.
                            If Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(29911) Then
                                DefaultRow.TDS_Rule = LookupText(41812) & c_Columns.Comma
                            ElseIf Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38480) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38483) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38486) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38489) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38492) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38495) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(32419) Then
                                DefaultRow.TDS_Rule = LookupText(41819) & c_Columns.Comma
                            Else
                                DefaultRow.TDS_Rule = LookupText(41826) & c_Columns.Comma
                            End If
                            DefaultRow.TDS_Sections = Trim("" & row(LookupText(21048))) & c_Columns.Comma
                            DefaultRow.Sinvno = "" & c_Columns.Comma
                            DefaultRow.SLS_PUR = "" & c_Columns.Comma
                            DefaultRow.DOC_NO = "" & c_Columns.Comma
                            DefaultRow.PAYMENT_BY = "" & c_Columns.Comma
                            DefaultRow.CHEQUE_NO = "" & c_Columns.Comma
                            DefaultRow.Param_chqdate = "" & c_Columns.Comma
                            DefaultRow.RECONCILE = "" & c_Columns.Comma
                            DefaultRow.ReconDate = "" & c_Columns.Comma
                            DefaultRow.CRMemoNo = "" & c_Columns.Comma
                            DefaultRow.BODY = "" & c_Columns.Comma
                            DefaultRow.CHALFILNO = "" & c_Columns.Comma
                            DefaultRow.GR_NO = "" & c_Columns.Comma
                            DefaultRow.Guid_HEAD_ID = "" & c_Columns.Comma
                            DefaultRow.Guid_Branch_ID = "" & c_Columns.Comma
                            DefaultRow.BANK_NM = "" & c_Columns.Comma
                            DefaultRow.BANK_ADDRESS = "" & c_Columns.Comma
                            DefaultRow.BANK_ACNO = "" & c_Columns.Comma
                            DefaultRow.BANK_IFSC = "" & c_Columns.Comma
                            DefaultRow.LINKED_CD = "" & c_Columns.Comma
                        End If
                        ' Counts every time DefaultRow is refilled, not distinct default rows.
                        ' With Is_Default_YEAR False and three qualifying rows, it rises by 3.
                        Default_Row_Count += 1
                    End If
                Catch ex As Exception
                    LogError(ex, Me.Name, LookupText(66604) & CURR_CSV_Row_IX)
                    Has_Default_Entry = False
                End Try
                If Val("" & row(LookupText(65267))) = 0 And Val("" & row(LookupText(64750))) > 0 Then
                    Blank_Default_YEAR = True
                End If
                ' First stop condition: a non-positive column value together with a blank code
                ' in this branch ends the loop for all remaining rows, since rows are sorted by
                ' branch.
                If Val("" & row(LookupText(65267))) = acc_branch And Val("" & row(LookupText(20896))) <= 0 And row(LookupText(20822)).Trim = "" Then
                    Exit For
                End If
                ' Only rows with a non-negative closing value go further. Within those, a blank
                ' code ends the loop outright, not just this row.
                If Val("" & row(LookupText(64750))) >= 0 Then
                    If Trim(row(LookupText(20822))) = "" Then
                        Exit For
                    End If
                    ' Rows from lower branch values pass the query filter but are skipped here.
                    ' They can still feed DefaultRow and the stop checks above.
                    If Val(row(LookupText(65267))) = acc_branch Then
                        REF = CURR_CSV_Row_IX & c_Columns.Comma
                        ENTRY_TYPE = LookupText(64703) & c_Columns.Comma
                        branchYear = acc_year & c_Columns.Comma
                        Account_No = CategoryID
                        Account_SrNo = SrlNo & c_Columns.Comma
                        ENTRY_MODE = LookupText(44079) & c_Columns.Comma
                        sName = ""
                        sName = Trim(UCase(row(LookupText(20851))))
                        ' In this export format, the three listed category names take their code
                        ' and name from the party lookup, with the same three values stripped.
                        ' Every other category uses the ledger lookup. Other formats leave the
                        ' name blank.
                        If EXPORT_FORMAT = LookupText(12059) Then
                            If UCase(Trim(row(LookupText(20851)))) <> LookupText(39991) And UCase(Trim(row(LookupText(20851)))) <> LookupText(40033) And UCase(Trim(row(LookupText(20851)))) <> LookupText(40012) Then
                                ACCOUNT_CD = CStr(GetLedgerCode(UCase(Trim(row(LookupText(20851)))))) & c_Columns.Comma
                                ACCOUNT_NM = PadName(Trim(GetLedgerName(Trim(row(LookupText(20851)))))) & c_Columns.Comma
                            Else
                                ACCOUNT_CD = Replace(Replace(Replace(CStr(GetPartyCode(Trim(row(LookupText(20822))))), LookupText(49181), ""), LookupText(49184), ""), LookupText(49187), "") & c_Columns.Comma
                                ACCOUNT_NM = Replace(Replace(Replace(GetPartyName(Trim(row(LookupText(20822)))), LookupText(49181), ""), LookupText(49184), ""), LookupText(49187), "") & c_Columns.Comma
                            End If
                        Else
                            ' In other formats, from 2010 on, the three listed categories use the
                            ' column-64733 value padded to width 9 as their code. Everything else
                            ' gets a blank code.
                            If CDbl(CURR_FIN_YEAR) > 2009 Then
                                If UCase(Trim(row(LookupText(20851)))) = LookupText(39991) Or UCase(Trim(row(LookupText(20851)))) = LookupText(40033) Or UCase(Trim(row(LookupText(20851)))) = LookupText(40012) Then
                                    ACCOUNT_CD = PadCode("" & row(LookupText(64733)), 9) & c_Columns.Comma
                                Else
                                    ACCOUNT_CD = "" & c_Columns.Comma
                                End If
                            Else
                                ACCOUNT_CD = "" & c_Columns.Comma
                            End If
                            ACCOUNT_NM = "" & c_Columns.Comma
                        End If
                        DESCRIPT = "" & c_Columns.Comma
                        PARY_CD = "" & c_Columns.Comma
                        ACCNTCATNAME = Trim(row(LookupText(20851))) & c_Columns.Comma
                        ParentName = "" & c_Columns.Comma
                        ' sCode and sName are kept for the outer Catch's message box, so it can
                        ' name the row being processed when an error occurs.
                        sCode = GetAccountCode(Trim(row(LookupText(20822))))
                        CATEGORY_CD = GetAccountCode(Trim(row(LookupText(20822)))) & c_Columns.Comma
                        OpeningBalance = FormatNumber(Val("" & row(LookupText(14266))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        DR = FormatNumber(Val("" & row(LookupText(23944))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        CR = FormatNumber(Val("" & row(LookupText(32454))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        CLOSING = FormatNumber(Val("" & row(LookupText(64750))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        DRTYPE = "" & c_Columns.Comma
                        Total_DR = FormatNumber(Val("" & row(LookupText(24022))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        CRTYPE = "" & c_Columns.Comma
                        CHILD_DR = "" & c_Columns.Comma
                        Total_CR = FormatNumber(Val("" & row(LookupText(20960))), 2, TriState.True, TriState.False, TriState.False) & c_Columns.Comma
                        ' Blank dates become empty fields here. A non-blank value that CDate
                        ' cannot parse still throws to the outer Catch and stops the export.
                        If "" & row(LookupText(23172)) <> "" Then
                            VDATE = FormatDate(CDate("" & row(LookupText(23172)))) & c_Columns.Comma
                        Else
                            VDATE = "" & c_Columns.Comma
                        End If
                        If "" & row(LookupText(20913)) <> "" Then
                            TRANDT = FormatDate(CDate("" & row(LookupText(20913)))) & c_Columns.Comma
                        Else
                            TRANDT = "" & c_Columns.Comma
                        End If
                        ' FILENM is the same for every record in this call: the FileName argument
                        ' with three LookupText values removed.
                        FILENM = ReplaceText(ReplaceText(ReplaceText(FileName, LookupText(4989), ""), LookupText(35656), ""), LookupText(17708), "") & c_Columns.Comma
                        NARRATION = "" & c_Columns.Comma
                        HEADNM = "" & c_Columns.Comma
                        If CDbl(CURR_FIN_YEAR) > 2012 Then
                            SHORTNM = "" & c_Columns.Comma
                        Else
                            SHORTNM = "" & c_Columns.Comma
                        End If
                        ORDBY = "" & c_Columns.Comma
                        CLONO = Trim(row(LookupText(64832))) & c_Columns.Comma
                        LR = "" & c_Columns.Comma
                        PINVNO = "" & c_Columns.Comma
                        TDS_Rule = ""
                        ' CURR_FIN_YEAR must be numeric. CDbl throws otherwise, and here that
                        ' reaches the outer Catch. Before 2013 every TDS-related field is blank.
                        If CDbl(CURR_FIN_YEAR) < 2013 Then
                            TDS_Rule = "" & c_Columns.Comma
                            TDS_Sections = "" & c_Columns.Comma
                            Sinvno = "" & c_Columns.Comma
                            SLS_PUR = "" & c_Columns.Comma
                            DOC_NO = "" & c_Columns.Comma
                            PAYMENT_BY = "" & c_Columns.Comma
                        Else
                            If Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(29911) Then
                                TDS_Rule = LookupText(41812) & c_Columns.Comma
                            ElseIf Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38480) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38483) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38486) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38489) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38492) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(38495) Or
                                Trim(CleanText(Trim(CTRL_SHEET.Cells(15, 1).Value.ToString()))) = LookupText(32419) Then
                                TDS_Rule = LookupText(41819) & c_Columns.Comma
                            Else
                                TDS_Rule = LookupText(41826) & c_Columns.Comma
                            End If
                            TDS_Sections = Trim(row(LookupText(21048))) & c_Columns.Comma
                            Sinvno = "" & c_Columns.Comma
                            SLS_PUR = "" & c_Columns.Comma
                            DOC_NO = "" & c_Columns.Comma
                            PAYMENT_BY = "" & c_Columns.Comma
                        End If
                        CHEQUE_NO = "" & c_Columns.Comma
                        Param_chqdate = "" & c_Columns.Comma
                        RECONCILE = "" & c_Columns.Comma
                        ReconDate = "" & c_Columns.Comma
                        CRMemoNo = "" & c_Columns.Comma
                        BODY = "" & c_Columns.Comma
                        CHALFILNO = "" & c_Columns.Comma
                        GR_NO = "" & c_Columns.Comma
                        Guid_HEAD_ID = "" & c_Columns.Comma
                        Guid_Branch_ID = "" & c_Columns.Comma
                        BANK_NM = "" & c_Columns.Comma
                        BANK_ADDRESS = "" & c_Columns.Comma
                        BANK_ACNO = "" & c_Columns.Comma
                        BANK_IFSC = "" & c_Columns.Comma
                        LINKED_CD = "" & c_Columns.Comma
                        ' Fields are joined in a fixed order, each already ending in
                        ' c_Columns.Comma. The three LookupText values are then stripped from the
                        ' whole line, and a newline ends the record.
                        sb.Append(ReplaceText(ReplaceText(ReplaceText(REF & ENTRY_TYPE & branchYear & Account_No & Account_SrNo & ENTRY_MODE & ACCOUNT_CD & DESCRIPT & PARY_CD & ACCNTCATNAME & ParentName & ACCOUNT_NM & CATEGORY_CD & OpeningBalance & DR & CR & CLOSING & DRTYPE & Total_DR & CRTYPE & CHILD_DR & Total_CR & VDATE & TRANDT & FILENM & NARRATION & HEADNM & SHORTNM & ORDBY & CLONO & LR & PINVNO & TDS_Rule & TDS_Sections & Sinvno & SLS_PUR & DOC_NO & PAYMENT_BY & CHEQUE_NO & Param_chqdate & RECONCILE & ReconDate & CRMemoNo & BODY & CHALFILNO & GR_NO & Guid_HEAD_ID & Guid_Branch_ID & BANK_NM & BANK_ADDRESS & BANK_ACNO & BANK_IFSC & LINKED_CD, LookupText(49181), ""), LookupText(49184), ""), LookupText(49187), "") & Environment.NewLine)
                        ' The year count rises only when this call's branch is two below
                        ' NATURE_ID, for example acc_branch 3 with NATURE_ID 5, and only for years
                        ' after 2012.
                        If CDbl(CURR_FIN_YEAR) > 2012 And acc_branch = NATURE_ID - 2 Then
                            CURR_CSV_Year_Count += 1
                        End If
                        CURR_CSV_Row_IX += 1
                        SrlNo += 1
                        ' Last_SrlNo holds the next unused serial, not the last one written: after
                        ' three records, SrlNo and Last_SrlNo are both 4.
                        Last_SrlNo = SrlNo
                        ' The check runs before Counter increments, so the first flush happens
                        ' while appending record 50,001 and writes 50,001 records. After that,
                        ' each flush writes 50,000.
                        If Counter = 50000 Then
                            Counter = 0
                            logMessage.Write(sb)
                            sb.Clear()
                        End If
                        Counter += 1
                    End If
                End If
            Next
            ' The remaining buffered records are written and cleared here unless Counter ended at
            ' exactly 50,000. In that case they stay in sb and become the return value.
            If Counter < 50000 Then
                logMessage.Write(sb)
                sb.Clear()
            End If
            TRCSV_Tranjection = sb.ToString
        Catch ex As Exception
            CatchMessage()
            ' The message combines CURR_EX_Row_IX + 2 with the code and name of the last processed
            ' row. sCode and sName may still be empty if the failure came before they were set.
            MsgBox(LookupText(42725) & CURR_EX_Row_IX + 2 & LookupText(42823) & Trim(sCode) & LookupText(42858) & sName & LookupText(42883) & ex.Message)
            ' The same log call as the inner Catch, tagged with CURR_CSV_Row_IX, which points at
            ' the record that was being built when the error occurred.
            LogError(ex, Me.Name, LookupText(66604) & CURR_CSV_Row_IX)
        End Try
    End Function
End Class
End Namespace
