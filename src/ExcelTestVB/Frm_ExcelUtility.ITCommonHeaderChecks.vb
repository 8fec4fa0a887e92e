' Validates and normalizes a fixed block of header cells on one worksheet of newBook. It walks
' rows 0 through 50 of column B, and also uses column C on two rows, deciding for each row whether
' the text is required, length-limited, must stay empty, or must pass a helper check. Each failure
' paints the cell red and usually records an entry through AddIndUtilityErrorLogWithRow, which is
' given text and an A1 reference read from ErrLogDataSheet at the same coordinates. Several rows
' depend on others: row 15 holds a code that GetCodeText maps for rows 38 to 43 and 49, rows 11 to
' 13 are read or re-checked from rows 26 and 27, and row 48 decides what is written into row 47.
' State is shared through form fields such as UseWorkSheet, strOldAin13, strSubStatus and the
' udtcnt counters, and the whole pass runs between two AddNamedExpression calls inside one Try.
Imports System.Data.Sql
Imports System.Data.SqlClient

Imports System.Web

Imports WatiN.Core
Imports System.Web.Services

Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands

Imports unvell.ReoGrid


Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "//Common New Excel Validation For IT//"


    ''' <summary>
    ''' Runs every header check in one pass. AssesmentYear is consulted only by rows 26 and 27,
    ''' where it switches their checks on for years after 2009. The sub returns nothing; its results
    ''' are the red fills, the rewritten cell values and the entries added through
    ''' AddIndUtilityErrorLogWithRow.
    ''' </summary>
    Private Sub ITCommonDataValidation(ByVal AssesmentYear As String)
        ' The sheet is stored in the form-level UseWorkSheet field rather than a local, so after
        ' this call the rest of the class sees this sheet as UseWorkSheet. Its name comes from
        ' strVar_Utility(26394), the same value most error-log calls below pass as their first
        ' argument.
        UseWorkSheet = newBook.Worksheets(strVar_Utility(26394))

        Dim CountRow As Integer = UseWorkSheet.GetDataRange.BottomRowIndex
        Dim rowIndex As Integer = 0
        ' Cells(row, column) is zero-based, so colIndex 1 is column B and rowIndex 0 is sheet row
        ' 1. The error log is given rowIndex + 1 so it receives the 1-based row. Rows in these
        ' comments are named by the zero-based index.
        Dim colIndex As Integer = 1
        'Modify1
        AddNamedExpression(strVar_Utility(38883), strVar_Utility(40630), strVar_Utility(38948))
        ' Any exception inside the loop ends validation at that row and shows its message. Rows
        ' after it keep their previous fill and values, and the closing AddNamedExpression is not
        ' run.
        Try
            'Modify1
            For rowIndex = 0 To 50 Step 1
                ' Each of the 51 rows first has its column B fill reset to white, so a red mark
                ' remains only if this run sets it again. Rows without a Case (8, 13, 28 to 31,
                ' 37, 44 to 46, 48 and 50) get only this reset.
                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.White
                ' Each Case handles the row of the same index. The ascending order matters because
                ' some rows read cells that an earlier row has already rewritten, such as row 18
                ' reading the normalized row 1 value.
                Select Case rowIndex
                    Case 0
                        ' Row 0 must always pass CheckFile. On failure the log call receives, in
                        ' order: the sheet name, the 1-based row, the text and A1 reference of the
                        ' matching ErrLogDataSheet cell, a message value and
                        ' strVar_Utility(17711). For rowIndex 0 and colIndex 1 the row passed is 1
                        ' and the reference is B1. The log calls below follow the same argument
                        ' pattern.
                        If CheckFile(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = False Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            'Modify1
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(38979), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                        ' Whether or not CheckFile passed, the uppercased text is kept in the form
                        ' field strOldAin13 and written back. A cell holding abc12 therefore ends
                        ' up as ABC12, and other methods can read that value afterwards.
                        strOldAin13 = UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString.ToUpper
                        UseWorkSheet.Cells(rowIndex, colIndex).SetValue(strOldAin13)
                    Case 1
                        ' Row 1 is optional: a blank cell skips CheckPANErr and is never marked.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <> "" Then
                            If CheckPANErr(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = False Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                'Modify1
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39004), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        End If
                        ' Runs for empty and filled cells alike, so the stored value is always
                        ' trimmed and uppercased; for example, " ab12 " becomes "AB12". Row 18
                        ' later reads this normalized text.
                        UseWorkSheet.Cells(rowIndex, colIndex).SetValue(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString).ToUpper())
                    Case 2
                        ' Row 2 is required and limited to 75 characters after trimming. A blank
                        ' cell gives length 0 and fails, a 76-character entry fails, and exactly
                        ' 75 characters passes. Or evaluates both Len calls even when the first is
                        ' already true.
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) <= 0 Or Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 75 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            'Modify1
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39029), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 3
                        ' Row 3 only has to contain non-blank text; it has no length limit.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            'Modify1
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39078), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 4
                        ' Row 4 is required and limited to 25 trimmed characters, so 25 passes and
                        ' 26 fails.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Or Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 25 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39127), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 5
                        ' Rows 5, 6 and 7 are optional but each is capped at 25 trimmed
                        ' characters. An empty cell has length 0 and passes; each row logs with
                        ' its own message value.
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 25 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39188), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 6
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 25 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39259), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 7
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 25 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39316), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 9
                        ' Row 9 must not be blank. Only a non-blank value is handed to
                        ' chkncommonname with its row and column, so an empty cell is logged here
                        ' and never reaches that helper.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39363), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        Else
                            chkncommonname(rowIndex, colIndex)
                        End If
                    Case 10
                        ' Row 10 is required and has no length limit.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39390), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 11
                        ' Row 11 may be empty but is limited to 5 trimmed characters, and its log
                        ' call passes strVar_Utility(40651) as the first argument. Case 26 resets
                        ' this cell's fill to white later in the same pass, so the red mark set
                        ' here does not stay on the sheet, although the log entry does.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString).Length > 5 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(40651), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39413), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 12
                        ' Row 12 may be empty but is limited to 10 trimmed characters. Case 26
                        ' also reads this cell to decide whether rows 26 and 11 are required.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString).Length > 10 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(40651), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39436), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 14
                        ' Row 14 is required and has no length limit.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39485), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 15
                        UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.White
                        ' Row 15 is required. Its text is the code that GetCodeText turns into the
                        ' value compared in Cases 38 to 43 and 49. Its log call passes
                        ' strVar_Utility(29599) as the first argument.
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) <= 0 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(29599), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39569), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 16
                        UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.White
                        ' Row 16 covers two cells: column B must not be blank, and column C is
                        ' checked below.
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) <= 0 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39624), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If

                        ' Column C lies outside the loop's reset of column B, so its fill is
                        ' cleared here before its own checks.
                        UseWorkSheet.Cells(rowIndex, 2).FillColor = Color.White
                        ' Unlike row 1, column C here goes to CheckPANErr even when blank. A value
                        ' may fail both this check and the 10-character limit below, which gives
                        ' two log entries with the same message value.
                        If CheckPANErr(UseWorkSheet.Cells(rowIndex, 2).DisplayText.ToString) = False Then
                            UseWorkSheet.Cells(rowIndex, 2).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, 2).DisplayText.ToString(), strVar_Utility(39731), ErrLogDataSheet.Cells(rowIndex, 2).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                        ' An 11-character value fails here. This log call's first argument is
                        ' strVar_Utility(29599), unlike the CheckPANErr failure above.
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, 2).DisplayText.ToString)) > 10 Then
                            UseWorkSheet.Cells(rowIndex, 2).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(29599), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, 2).DisplayText.ToString(), strVar_Utility(39731), ErrLogDataSheet.Cells(rowIndex, 2).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                        ' Whatever the checks decided, column C is written back trimmed and
                        ' uppercased.
                        UseWorkSheet.Cells(rowIndex, 2).SetValue(Trim(UseWorkSheet.Cells(rowIndex, 2).DisplayText.ToString).ToUpper)
                    Case 17
                        ' Row 17 is required.
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) <= 0 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39800), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 18
                        UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.White
                        ' Row 18 column B is required; column C is handled below against the row 1
                        ' value.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39893), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                        Dim strAckNum As String
                        ' Read from row 1 column B, which Case 1 has already trimmed and
                        ' uppercased earlier in the same pass, so the comparisons below see
                        ' normalized text.
                        strAckNum = Trim(UseWorkSheet.Cells(1, 1).DisplayText.ToString)
                        ' A blank column C is left alone. When it is filled, it is marked red if
                        ' row 1 is blank or equals any of four strVar_Utility values; otherwise it
                        ' is passed to CheckDates with row 18 and column 2. Neither red branch
                        ' adds an error-log entry, so those outcomes appear only as fills.
                        If Trim(UseWorkSheet.Cells(rowIndex, 2).DisplayText.ToString) <> "" Then
                            If Trim(UseWorkSheet.Cells(rowIndex, 2).DisplayText.ToString) <> "" And strAckNum = "" Then
                                UseWorkSheet.Cells(rowIndex, 2).FillColor = Color.Red
                            ElseIf Trim(UseWorkSheet.Cells(rowIndex, 2).DisplayText.ToString) <> "" And (strAckNum = strVar_Utility(39970) Or strAckNum = strVar_Utility(39991) Or strAckNum = strVar_Utility(40012) Or strAckNum = strVar_Utility(40033)) Then
                                UseWorkSheet.Cells(rowIndex, 2).FillColor = Color.Red
                            ElseIf Trim(UseWorkSheet.Cells(rowIndex, 2).DisplayText.ToString) <> "" And strAckNum <> "" Then
                                CheckDates(rowIndex, 2)
                            End If
                        End If
                        ' Column C of row 18 is always rewritten trimmed and uppercased, after
                        ' CheckDates has seen its previous text.
                        UseWorkSheet.Cells(rowIndex, 2).SetValue(Trim(UseWorkSheet.Cells(rowIndex, 2).DisplayText.ToString).ToUpper())
                    Case 19
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 25 Then
                        End If
                    Case 20
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 25 Then
                        End If
                    Case 21
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 25 Then
                        End If
                    Case 22
                        If Len(Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString)) > 25 Then
                        End If
                    Case 23
                        ' Row 23 follows the row 9 rule: it is required, and a non-blank value is
                        ' handed to chkncommonname.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40054), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        Else
                            chkncommonname(rowIndex, colIndex)
                        End If
                    Case 24
                        ' Row 24 is required.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40083), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 25
                        ' Row 25 repeats the row 11 rule and message: optional, and at most 5
                        ' trimmed characters.
                        If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString).Length > 5 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                            AddIndUtilityErrorLogWithRow(strVar_Utility(40651), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(39413), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                        End If
                    Case 26
                        UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.White
                        ' The row 11 fill is reset here too, for every year and before
                        ' AssesmentYear is tested, so the final colour of that cell comes only
                        ' from the check below.
                        UseWorkSheet.Cells(11, colIndex).FillColor = Color.White

                        ' AssesmentYear is a String compared with a number, so it is converted
                        ' here. "2010" passes and "2009" does not. Text that cannot be read as a
                        ' number throws, the outer Catch shows its message, and every later row is
                        ' neither reset nor checked.
                        If AssesmentYear > 2009 Then
                            ' For assessment years after 2009, at least one of rows 26 and 12 must
                            ' hold text; when both are blank, only row 26 is marked. For example,
                            ' row 26 empty with row 12 holding text passes this test.
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" And Trim(UseWorkSheet.Cells(12, colIndex).DisplayText.ToString) = "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40684), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                            ' Row 26 is also capped at 10 trimmed characters, so a present but
                            ' 11-character entry is marked by this test alone.
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString).Length > 10 Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(40651), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40108), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                            ' When row 12 has text, row 11 becomes required. Its log entry passes
                            ' the fixed 1-based row 12 rather than rowIndex + 1, because the cell
                            ' checked is not the current row.
                            If Trim(UseWorkSheet.Cells(12, colIndex).DisplayText.ToString) <> "" Then
                                If Trim(UseWorkSheet.Cells(11, colIndex).DisplayText.ToString) = "" Then
                                    UseWorkSheet.Cells(11, colIndex).FillColor = Color.Red
                                    AddIndUtilityErrorLogWithRow(strVar_Utility(26394), 12, ErrLogDataSheet.Cells(11, colIndex).DisplayText.ToString(), strVar_Utility(40194), ErrLogDataSheet.Cells(11, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                                End If
                            End If
                        End If
                    Case 27
                        UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.White
                        ' Row 27 has no length check; for years of 2009 or earlier only its fill
                        ' is reset.
                        If AssesmentYear > 2009 Then
                            ' At least one of rows 27 and 13 must hold text; otherwise row 27 is
                            ' marked.
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" And Trim(UseWorkSheet.Cells(13, colIndex).DisplayText.ToString) = "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40225), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                            ' Row 13 has no Case of its own, so it is validated here. CheckString
                            ' runs whether or not the cell is blank, and a failure marks row 13
                            ' and logs it as row 14 with the same message value used for row 27.
                            If CheckString(UseWorkSheet.Cells(13, colIndex).DisplayText.ToString) = False Then
                                UseWorkSheet.Cells(13, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), 14, ErrLogDataSheet.Cells(13, colIndex).DisplayText.ToString(), strVar_Utility(40225), ErrLogDataSheet.Cells(13, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        End If
                    Case 32
                        ' Rows 32 to 36 are filled rather than validated: whatever the cell held,
                        ' it ends up with Val of a form-level value, here udtcnt64. Val reads the
                        ' leading number of its text, so 7 stays 7, 12ab gives 12 and an empty
                        ' string gives 0.
                        If Val(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <= 0 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = 0
                        End If
                        UseWorkSheet.Cells(rowIndex, colIndex).Value = Val(udtcnt64)
                    Case 33
                        If Val(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <= 0 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = 0
                        End If
                        ' Row 33 ends up with Val(udtcnt44), whatever it held before.
                        UseWorkSheet.Cells(rowIndex, colIndex).Value = Val(udtcnt44)
                    Case 34
                        If Val(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <= 0 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = 0
                        End If
                        ' Row 34 ends up with Val(udtcnt), whatever it held before.
                        UseWorkSheet.Cells(rowIndex, colIndex).Value = Val(udtcnt)
                    Case 35
                        If Val(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <= 0 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = 0
                        End If
                        ' Row 35 gets udtcnt1 unchanged when strSubStatus equals
                        ' strVar_Utility(17699), and one more otherwise. With udtcnt1 holding 4,
                        ' the cell becomes 4 or 5.
                        If strSubStatus = strVar_Utility(17699) Then
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = Val(udtcnt1)
                        Else
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = Val(udtcnt1) + 1
                        End If
                    Case 36
                        If Val(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <= 0 Then
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = 0
                        End If
                        ' Row 36 ends up with Val(udtcnt00), whatever it held before.
                        UseWorkSheet.Cells(rowIndex, colIndex).Value = Val(udtcnt00)
                    Case 38
                        ' The row 15 code decides row 38. If the code equals
                        ' strVar_Utility(29911), the cell is required. If the code is outside the
                        ' eight listed values, any text is marked. If the code equals one of the
                        ' other seven listed values, the cell is left unchecked.
                        If GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) = strVar_Utility(29911) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40252), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        ElseIf (GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(29911) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38480) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38483) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38486) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38489) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38492) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38495) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(32419)) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <> "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40252), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        End If
                    Case 39
                        ' Row 39 applies the same three-way rule as row 38 with its own message
                        ' value. And evaluates every comparison, so GetCodeText runs once per
                        ' term, up to eight times, rather than stopping at the first mismatch.
                        If GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) = strVar_Utility(29911) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40285), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        ElseIf (GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(29911) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38480) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38483) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38486) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38489) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38492) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38495) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(32419)) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <> "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40285), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        End If
                    Case 40
                        ' Row 40 is required for the codes 29911, 38483 and 38489. It must stay
                        ' empty for any code outside those three and 38480, 38486, 38492, 38495
                        ' and 32419; for those five codes it is not checked.
                        If GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) = strVar_Utility(29911) Or GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) = strVar_Utility(38483) Or GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) = strVar_Utility(38489) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40318), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        ElseIf (GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(29911) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38480) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38486) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38492) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38495) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(32419)) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <> "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40318), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        End If
                    Case 41
                        If Trim(UseWorkSheet.Cells(41, colIndex).DisplayText.ToString) = Trim(strVar_Utility(24009)) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40361), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        End If
                    Case 42
                        ' Rows 42 and 43 are never required. They must stay empty unless the row
                        ' 15 code is one of the eight listed values, in which case any text is
                        ' accepted.
                        If GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(29911) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38480) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38483) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38486) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38489) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38492) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38495) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(32419) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <> "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40416), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        End If
                    Case 43
                        If GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(29911) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38480) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38483) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38486) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38489) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38492) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(38495) And GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) <> strVar_Utility(32419) Then
                            If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) <> "" Then
                                UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40473), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                            End If
                        End If
                    Case 47
                        ' Row 47 is not checked but is always overwritten: it gets
                        ' strVar_Utility(16575) when row 48 has text and strVar_Utility(16543)
                        ' when row 48 is blank. The two tests are complementary, so exactly one
                        ' assignment runs.
                        If Trim(UseWorkSheet.Cells(48, colIndex).DisplayText.ToString) <> "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = strVar_Utility(16575)
                        End If
                        If Trim(UseWorkSheet.Cells(48, colIndex).DisplayText.ToString) = "" Then
                            UseWorkSheet.Cells(rowIndex, colIndex).Value = strVar_Utility(16543)
                        End If
                    Case 49
                        ' Row 49 is required only when the row 15 code is 29911 or 38480 and
                        ' CheckBookEntryForAIN(13) also returns True; in every other case it is
                        ' left unchecked.
                        If GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) = strVar_Utility(29911) Or GetCodeText(Trim(UseWorkSheet.Cells(15, colIndex).DisplayText.ToString)) = strVar_Utility(38480) Then
                            If CheckBookEntryForAIN(13) = True Then
                                If Trim(UseWorkSheet.Cells(rowIndex, colIndex).DisplayText.ToString) = "" Then
                                    UseWorkSheet.Cells(rowIndex, colIndex).FillColor = Color.Red
                                    AddIndUtilityErrorLogWithRow(strVar_Utility(26394), rowIndex + 1, ErrLogDataSheet.Cells(rowIndex, colIndex).DisplayText.ToString(), strVar_Utility(40530), ErrLogDataSheet.Cells(rowIndex, colIndex).GetReferenceA1().ToString(), strVar_Utility(17711))
                                End If
                            End If
                        End If
                End Select
            Next

            ' Reached only when all 51 rows complete. It uses the same third argument as the
            ' AddNamedExpression call made before the loop.
            AddNamedExpression(strVar_Utility(40569), strVar_Utility(33649), strVar_Utility(38948))
        Catch ex As Exception
            ' Only the exception message is shown; nothing is logged or rethrown, so the sub then
            ' returns normally to its caller.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region


End Class
End Namespace
