Imports BrasatiaPostActivity.BrasatiaFileDownload
Imports DevExpress.Spreadsheet
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet
Imports WatiN.Core


Imports System.Drawing
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form
#Region "3B/10B"
    ''' <summary>
    ''' Checks and normalises a fixed layout of rows 0 to 50, mostly in column B and in a few column
    ''' C cells, on the worksheet named by SheetName0910B. A failing cell gets a red fill and, in
    ''' most cases, an ErrorWrite call. Some cells are rewritten with trimmed upper-case text, with
    ''' form-level values or with "IN". FinYear only matters for rows 26 and 27.
    ''' </summary>
    Private Sub FormatSheet0910(ByVal FinYear As String)
        ' xlSheet is assigned rather than declared here, so the worksheet chosen stays current for
        ' any later code that reads xlSheet after this method returns.
        xlSheet = xlBook.Worksheets(SheetName0910B)
        Dim HLastRow As Integer = xlSheet.GetDataRange.BottomRowIndex
        ' The DevExpress Cells indexer is zero-based as (row, column), so j walks rows and k = 1
        ' fixes column B; column C appears below as the literal 2.
        Dim j As Integer = 0
        Dim k As Integer = 1
        ' An exception anywhere in the loop ends the pass at the current row, and the empty Catch
        ' means the caller gets no sign of it; later rows keep whatever fill and value they
        ' already had.
        Try
            ' The range is fixed at 0 to 50 whatever the sheet's used range is, because every row
            ' index is tied to a specific Case below.
            For j = 0 To 50
                ' Each row's column B fill is reset to white before its checks, so red from an
                ' earlier run clears once the value passes. Rows with no Case (8, 13, 25, 28 to
                ' 31, 37, 44 to 46, 48, 50) get only this reset, though rows 13 and 25 are still
                ' tested from Cases 27 and 26.
                xlSheet.Cells.Item(j, k).FillColor = Color.White
                Select Case j
                    Case 0
                        ' ValidateAIN receives the cell's displayed text, not its raw value, so a
                        ' number-formatted cell is checked as it appears on screen.
                        If ValidateAIN(xlSheet.Cells.Item(j, k).DisplayText.ToString()) = False Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ' ErrorWrite takes a one-based row (j + 1), a letter code, and the
                            ' display text and A1 reference read from xlErrSheet at the same
                            ' coordinates, not from xlSheet. Every call in this method uses that
                            ' argument order.
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "A", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If
                        ' The upper-cased value goes into Globals_Renamed.BlnRegNoAIN and back
                        ' into the cell even when validation failed, so later code sees the
                        ' normalised text either way; for example "ab12" becomes "AB12".
                        Globals_Renamed.BlnRegNoAIN = xlSheet.Cells.Item(j, k).DisplayText.ToString.ToUpper
                        xlSheet.Cells.Item(j, k).SetValue(Globals_Renamed.BlnRegNoAIN)
                    Case 1
                        ' A blank row 1 is allowed, and so is a value equal to SheetName24Q; only
                        ' other non-blank text goes through ValidatePAN.
                        If Not Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                            If Not Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = SheetName24Q Then
                                If Not ValidatePAN(xlSheet.Cells.Item(j, k).DisplayText.ToString) = True Then
                                    xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                    ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "B", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                                End If
                            End If
                        End If
                        ' The trimmed, upper-cased text is written back after validation, whatever
                        ' the result. Row 18 later reads this cell and depends on that normalised
                        ' form, for example " xy " stored as "XY".
                        xlSheet.Cells.Item(j, k).SetValue(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString).ToUpper)
                    Case 2
                        ' The name field must be 1 to 75 characters after trimming. An all-space
                        ' cell trims to length 0 and a 76-character value exceeds the limit, and
                        ' both turn red.
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) <= 0 Or Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) > 75 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "C", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If
                    Case 3
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "D", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If
                    Case 4
                        ' Row 4 is mandatory and capped at 25 trimmed characters, while rows 5 to
                        ' 7 below are optional with the same cap.
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Or Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString)) > 25 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "E", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If
                    Case 5
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) > 25 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "F", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If
                    Case 6
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) > 25 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "G", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If
                    Case 7
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) > 25 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "H", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If
                    Case 9
                        ' A blank row 9 is logged here. Otherwise ValidatePinCode gets only the
                        ' coordinates (j, k) and does its own reading and flagging.
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "J", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        Else
                            ValidatePinCode(j, k)
                        End If
                    Case 10
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "K", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If
                    Case 11
                        ' Rows 11 and 12 are optional but capped at 5 and 10 trimmed characters.
                        ' Row 11 can also be flagged again by Case 26 when row 12 is filled.
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString).Length > 5 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "L", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If
                    Case 12
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString).Length > 10 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "M", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If

                    Case 14
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "O", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If
                    Case 15
                        ' This white reset repeats the one at the top of the loop; the cell is
                        ' then red only if it trims to empty.
                        xlSheet.Cells.Item(j, k).FillColor = Color.White
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) <= 0 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "P", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If
                    Case 16
                        xlSheet.Cells.Item(j, k).FillColor = Color.White
                        ' The loop's reset covers only column B, so column C of row 16 is cleared
                        ' here before its own checks.
                        xlSheet.Cells.Item(j, 2).FillColor = Color.White
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) <= 0 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "Q", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If
                        ' ValidatePAN and the 10-character cap are checked separately, so one bad
                        ' column C value can produce two ErrorWrite entries with the same "C"
                        ' code.
                        If Not (ValidatePAN(xlSheet.Cells.Item(j, 2).DisplayText.ToString)) Then
                            xlSheet.Cells.Item(j, 2).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, 2).DisplayText.ToString, "C", xlErrSheet.Cells.Item(j, 2).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If
                        If Len(Trim(xlSheet.Cells.Item(j, 2).DisplayText.ToString())) > 10 Then
                            xlSheet.Cells.Item(j, 2).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, 2).DisplayText.ToString, "C", xlErrSheet.Cells.Item(j, 2).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If

                        ' Column C is stored trimmed and upper-cased whether or not the checks
                        ' above passed.
                        xlSheet.Cells.Item(j, 2).SetValue(Trim(xlSheet.Cells.Item(j, 2).DisplayText.ToString).ToUpper)
                    Case 17
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) <= 0 Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "R", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        End If
                    Case 18
                        xlSheet.Cells.Item(j, k).FillColor = Color.White
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "S", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If
                        ' BlnCat reads row 1, column B, which Case 1 already trimmed and
                        ' upper-cased earlier in this same pass, because rows are visited in
                        ' ascending order.
                        Dim BlnCat As String = Trim(xlSheet.Cells.Item(1, 1).DisplayText.ToString)
                        ' A filled column C on row 18 is marked red, without an ErrorWrite entry,
                        ' when BlnCat is blank or equals one of the four sheet-name constants. For
                        ' any other non-blank BlnCat it is passed to habdleExtendedSpace instead.
                        If Not Trim(xlSheet.Cells.Item(j, 2).DisplayText.ToString) = "" Then
                            If Trim(xlSheet.Cells.Item(j, 2).DisplayText.ToString) <> "" And BlnCat = "" Then
                                xlSheet.Cells.Item(j, 2).FillColor = Color.Red
                            ElseIf Trim(xlSheet.Cells.Item(j, 2).DisplayText.ToString) <> "" And (BlnCat = SheetName24Q Or BlnCat = SheetName27Q Or BlnCat = SheetName26Q Or BlnCat = SheetName27EQ) Then
                                xlSheet.Cells.Item(j, 2).FillColor = Color.Red
                            ElseIf Trim(xlSheet.Cells.Item(j, 2).DisplayText.ToString) <> "" And BlnCat <> "" Then
                                habdleExtendedSpace(j, 2)
                            End If
                        End If
                        ' The write-back runs even when column C is blank, which stores an empty
                        ' string.
                        xlSheet.Cells.Item(j, 2).SetValue(Trim(xlSheet.Cells.Item(j, 2).DisplayText.ToString).ToUpper)
                    Case 19
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) > 25 Then
                            Continue For
                        End If
                    Case 20
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) > 25 Then
                            Continue For
                        End If
                    Case 21
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) > 25 Then
                            Continue For
                        End If

                    Case 22
                        If Len(Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString())) > 25 Then
                            Continue For
                        End If
                    Case 23
                        ' Row 23 mirrors row 9: blank is logged here, and a non-blank value is
                        ' handed to ValidatePinCode by coordinates.
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString()) = "" Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red

                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "X", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                        Else
                            ValidatePinCode(j, k)
                        End If
                    Case 24
                        If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString()) = "" Then
                            xlSheet.Cells.Item(j, k).FillColor = Color.Red
                            ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "Y", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                        End If
                    Case 26
                        xlSheet.Cells.Item(j, k).FillColor = Color.White
                        ' This resets row 11's fill, which Case 11 may have set red earlier in the
                        ' pass. From here row 11 turns red again only through the check under row
                        ' 12 below.
                        xlSheet.Cells.Item(11, k).FillColor = Color.White
                        ' FinYear is a String compared with a number, so it is converted to a
                        ' numeric value: "2010" runs these checks and "2009" skips them. Text that
                        ' cannot be converted raises an error that the outer Try catches, which
                        ' ends the pass.
                        If FinYear > 2009 Then
                            ' At least one of rows 26 and 12 must be filled. Row 26 is flagged
                            ' only when both are blank after trimming.
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString()) = "" And Trim(xlSheet.Cells.Item(12, k).DisplayText.ToString()) = "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AA", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                            ' Row 25 has no Case of its own and is length-checked only here. The
                            ' red fill goes on row 26, while the logged reference is row 25's
                            ' address.
                            If Trim(xlSheet.Cells.Item(25, k).DisplayText.ToString()).Length > 5 Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(25, k).DisplayText.ToString, "AA", xlErrSheet.Cells.Item(25, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                            ' Row 26 itself may hold at most 10 trimmed characters. The error logs
                            ' row 26's own text and address.
                            If Trim(xlSheet.Cells.Item(26, k).DisplayText.ToString()).Length > 10 Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(26, k).DisplayText.ToString, "AA", xlErrSheet.Cells.Item(26, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                            ' Filling row 12 makes row 11 mandatory. The literal 12 passed to
                            ' ErrorWrite is the one-based number of row index 11.
                            If Trim(xlSheet.Cells.Item(12, k).DisplayText.ToString()) <> "" Then
                                If Trim(xlSheet.Cells.Item(11, k).DisplayText.ToString()) = "" Then
                                    xlSheet.Cells.Item(11, k).FillColor = Color.Red
                                    ErrorWrite("Deductee Detailes", 12, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AA", xlErrSheet.Cells.Item(11, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                                End If

                            End If
                        End If

                    Case 27
                        xlSheet.Cells.Item(j, k).FillColor = Color.White
                        If FinYear > 2009 Then
                            ' Row 27 mirrors row 26: it or row 13 must be filled. The literal 14
                            ' below is the one-based number for row index 13, whose text goes to
                            ' validateStateCodeTIN.
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString()) = "" And Trim(xlSheet.Cells.Item(13, k).DisplayText.ToString()) = "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AB", xlErrSheet.Cells.Item(j, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")


                            End If
                            If Not validateStateCodeTIN(xlSheet.Cells.Item(13, k).DisplayText.ToString()) Then
                                xlSheet.Cells.Item(13, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", 14, xlErrSheet.Cells.Item(13, k).DisplayText.ToString, "AB", xlErrSheet.Cells.Item(13, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        End If
                    Case 32
                        If Val(xlSheet.Cells.Item(j, k).DisplayText.ToString()) <= 0 Then
                            xlSheet.Cells.Item(j, k).Value = 0
                        End If
                        ' Whatever the sheet held, the cell ends up holding Val of the form-level
                        ' BlnRefetherspend; Val reads leading digits, so "12.5x" gives 12.5 and ""
                        ' gives 0. Rows 33 to 35 do the same with their own BlnRef values.
                        xlSheet.Cells.Item(j, k).Value = Val(BlnRefetherspend)
                    Case 33
                        If Val(xlSheet.Cells.Item(j, k).DisplayText.ToString()) <= 0 Then
                            xlSheet.Cells.Item(j, k).Value = 0
                        End If
                        xlSheet.Cells.Item(j, k).SetValue(Val(BlnRefpaytodirectors))
                    Case 34
                        If Val(xlSheet.Cells.Item(j, k).DisplayText.ToString()) <= 0 Then
                            xlSheet.Cells.Item(j, k).Value = 0
                        End If
                        xlSheet.Cells.Item(j, k).SetValue(Val(BlnRefpayotherthanBSD))
                    Case 35
                        If Val(xlSheet.Cells.Item(j, k).DisplayText.ToString()) <= 0 Then
                            xlSheet.Cells.Item(j, k).Value = 0
                        End If
                        xlSheet.Cells.Item(j, k).SetValue(Val(BlnRefpayother))
                    Case 36
                        If Val(xlSheet.Cells.Item(j, k).DisplayText.ToString()) <= 0 Then
                            xlSheet.Cells.Item(j, k).Value = 0
                        End If
                        ' Row 36 is rewritten only when its numeric value differs from
                        ' Val(BlnRefpayog), so an already matching cell keeps its formatting and
                        ' text.
                        If Val(xlSheet.Cells.Item(j, k).DisplayText.ToString()) <> Val(BlnRefpayog) Then
                            xlSheet.Cells.Item(j, k).SetValue(Val(BlnRefpayog))
                        End If

                    Case 38
                        ' SearchForSingle turns row 15's text into a code that drives rows 38 to
                        ' 43 and 49. With code "N" row 38 must be filled. With a code outside N,
                        ' NM, NA, AC, BO, TP, AO and SL it must be blank. With the other listed
                        ' codes either state passes.
                        If SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N" Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AN", xlErrSheet.Cells.Item(15, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        ElseIf Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NM") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NA") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AC") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "BO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "TP") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "SL") Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) <> "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AN", xlErrSheet.Cells.Item(15, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        End If
                    Case 39
                        ' Row 39 follows the same rule as row 38, but logs row 12's address as its
                        ' reference.
                        If SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N" Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AO", xlErrSheet.Cells.Item(12, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")

                            End If
                        ElseIf Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NM") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NA") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AC") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "BO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "TP") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "SL") Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) <> "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AO", xlErrSheet.Cells.Item(12, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        End If
                    Case 40
                        ' Row 40 is required for codes N, NA and BO, and must stay blank for codes
                        ' outside N, NM, NA, AC, BO, TP, AO and SL. For example, a code "XY" with
                        ' text in row 40 turns red.
                        If SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N" Or SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NA" Or SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "BO" Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AP", xlErrSheet.Cells.Item(12, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        ElseIf Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NM") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AC") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "TP") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "SL") Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) <> "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AP", xlErrSheet.Cells.Item(12, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        End If
                    Case 41
                        If Trim(xlSheet.Cells.Item(41, k).DisplayText.ToString) = Trim(Year2000) Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AR", xlErrSheet.Cells.Item(12, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        End If
                    Case 42
                        ' Rows 42 and 43 have no required case; they must be blank unless the code
                        ' is one of the eight listed, and for those codes any value passes.
                        If Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NM") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NA") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AC") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "BO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "TP") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "SL") Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) <> "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AN", xlErrSheet.Cells.Item(12, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        End If
                    Case 43
                        If Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NM") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NA") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AC") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "BO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "TP") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "AO") And Not (SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "SL") Then
                            If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) <> "" Then
                                xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "AU", xlErrSheet.Cells.Item(12, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                            End If
                        End If
                    Case 47
                        ' The exact BASEAPPLICATION text picks between row 47 and row 49 handling.
                        If Not Globals_Renamed.BASEAPPLICATION = "Web e-TDS (Start Up)" Then
                            If Not Trim(xlSheet.Cells.Item(48, k).DisplayText.ToString) = "" Then
                                xlSheet.Cells.Item(j, k).Value = "IN"
                            End If
                            ' Not binds looser than =, so this reads "text is not IN, or text is
                            ' blank". Together with the line above, row 47 always ends as "IN": an
                            ' existing "IN" stays and anything else is overwritten.
                            If Not Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "IN" Or Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                                xlSheet.Cells.Item(j, k).Value = "IN"
                            End If
                        End If
                    Case 49
                        ' In that application mode row 49 is forced to "IN" using row 50 in the
                        ' same way as rows 47 and 48 above, and no error is logged.
                        If Globals_Renamed.BASEAPPLICATION = "Web e-TDS (Start Up)" Then
                            If Trim(xlSheet.Cells.Item(50, k).DisplayText.ToString) <> "" Then
                                xlSheet.Cells.Item(j, k).Value = "IN"
                            End If
                            If Not Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "IN" Or Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                                xlSheet.Cells.Item(j, k).Value = "IN"
                            End If
                        ElseIf SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "N" Or SearchForSingle(Trim(xlSheet.Cells.Item(15, k).DisplayText.ToString)) = "NM" Then
                            ' Otherwise row 49 is required only when the code is N or NM and
                            ' CheckBookEntryForAIN(13) returns True. Any other code or a False
                            ' result leaves row 49 unchecked.
                            If CheckBookEntryForAIN(13) Then
                                If Trim(xlSheet.Cells.Item(j, k).DisplayText.ToString) = "" Then
                                    xlSheet.Cells.Item(j, k).FillColor = Color.Red
                                    ErrorWrite("Deductee Detailes", j + 1, xlErrSheet.Cells.Item(j, k).DisplayText.ToString, "M", xlErrSheet.Cells.Item(12, k).GetReferenceA1().ToString, "On Sheet Deductor Detailes,Invalid PAN")
                                End If
                            End If
                        End If

                End Select
            Next
        Catch ex As Exception
        End Try
    End Sub


#End Region

End Class
End Namespace
