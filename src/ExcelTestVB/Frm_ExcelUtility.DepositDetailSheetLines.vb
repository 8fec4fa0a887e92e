' Turns the rows of the loaded ExcelSheet into challan data for one group. Rows whose column 9
' value is zero or less become records in the shared SQL_Array_DATA array. Rows with a positive
' column 9 value and a column 19 that matches IduplicateContactID become separator-delimited text
' lines, which are returned. The method reads and writes many form-level members (LineNumber,
' ChallanArrayIndex, HasChallanRows, iCntDDO, iRwC and Field01 to Field47), so callers see the
' state each call leaves behind. After the scan it may append lines from BuildDdoLines, and on any
' exception it stops processing, logs the line reached and returns Nothing.
Imports DevExpress.Spreadsheet
Imports System.Data.OleDb
Imports ClsCaptcha
Imports System.Web
Imports WatiN.Core
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chalan_ sets where line numbering starts. StrSQL_LOOKUPPING_ and chsumstring are copied into
    ''' fields 3 and 4 of every record and line. IduplicateContactID picks which text rows are
    ''' emitted and is compared with TotalRip and TotalNochallan(). The result is the emitted lines
    ''' joined together, each ending in Environment.NewLine.
    ''' </summary>
    Private Function GetChallanDetails(IduplicateContactID As Integer, StrSQL_LOOKUPPING_ As String, Chalan_ As Integer,
                                Optional ByVal chsumstring As String = "", Optional Check_skip As Boolean = False, Optional Check_Save As Boolean = False) As String

        Try
            ' Only used to build the save key below. For example, chsumstring "CH12" becomes "12"
            ' and then 12. Replace is case-sensitive, so "ch12" stays as it is and Val gives 0.
            Dim TotchallanDB As Integer = Val(Replace(chsumstring, "CH", ""))
            Dim j As String = ""
            Dim strReturn As New System.Text.StringBuilder

            ' Serial written into field 5. It starts at 1 on each call and only advances after a
            ' text line, so array records carry the serial the next text line will get.
            Dim iCntSerial As Double = 1
            ' Resetting to 0 makes the array refill from its start. The first ReDim Preserve cuts
            ' it to one element, which drops records left by an earlier call.
            ChallanArrayIndex = 0
            ' Numbering continues from the caller's count: Chalan_ = 4 gives 5 for the first line.
            ' Array records do not advance it, so they share the current number.
            LineNumber = Chalan_ + 1
            Dim myfso As New Scripting.FileSystemObject
            ' This flag is only set inside the block it guards. With Check_Save True the array
            ' block is therefore never entered; with Check_Save False it is entered for every
            ' qualifying row.
            Dim In_ChallanComplete As Boolean = False
            ' DevExpress cell indices are zero-based, so starting at 2 skips the first two sheet
            ' rows. BottomRowIndex is the last row of the used range.
            For iRw = 2 To ExcelSheet.GetDataRange().BottomRowIndex
                ' Appending "" and using Val turns a blank cell into 0, so rows with an empty
                ' column 9 take this array branch. Val reads only the leading number, so "3 x"
                ' counts as 3.
                If Val(ExcelSheet.Cells(iRw, 9).DisplayText & "") <= 0 Then
                    If Check_Save = False Or In_ChallanComplete = True Then
                        ' A blank column 0 ends the whole scan, not just this row, so rows after a
                        ' gap are never read.
                        If ExcelSheet.Cells(iRw, 0).DisplayText.Trim = "" Then Exit For

                        ' HasChallanRows is a form member that is not reset in this method, so it
                        ' can stay True from an earlier call. It gates the BuildDdoLines step
                        ' after the loop.
                        HasChallanRows = True
                        In_ChallanComplete = True
                        ' Grows the array by one element and keeps existing records, so the new
                        ' record sits at index ChallanArrayIndex.
                        ReDim Preserve SQL_Array_DATA(ChallanArrayIndex)

                        SQL_Array_DATA(ChallanArrayIndex).Field01 = LineNumber & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field02 = NewChallanx_ & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field03 = StrSQL_LOOKUPPING_ & GetSeparator()
                        ' Field 4 is the only field taken as given, with no GetSeparator()
                        ' appended. The text line below does the same.
                        SQL_Array_DATA(ChallanArrayIndex).Field04 = chsumstring
                        SQL_Array_DATA(ChallanArrayIndex).Field05 = iCntSerial & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field06 = DefaultChallanFlag & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field07 = "" & GetSeparator()

                        SQL_Array_DATA(ChallanArrayIndex).Field08 = Trim(ExcelSheet.Cells(iRw, 1).DisplayText) & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field09 = "" & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field10 = Trim(ExcelSheet.Cells(iRw, 2).DisplayText) & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field11 = "" & GetSeparator()
                        ' The array record pads with FixLength, but the text line uses PreAddZero
                        ' for the same column. A change to one does not carry over to the other.
                        SQL_Array_DATA(ChallanArrayIndex).Field12 = FixLength(Trim(ExcelSheet.Cells(iRw, 3).DisplayText), 10) & GetSeparator()
                        Dim C1, C2, C3, C4, C5 As String
                        C1 = Trim(ExcelSheet.Cells(iRw, 4).DisplayText)
                        C2 = StripChar1()
                        C3 = ""
                        Dim BCName As String = ReplaceText(C1, C2, C3)
                        C4 = StripChar2()
                        C5 = ""
                        Dim BCNameStripped As String = ReplaceText(BCName, C4, C5)
                        Dim C6 As String = StripChar3()
                        Dim C7 As String = ""
                        Dim BCParts As String() = Split(ReplaceText(BCNameStripped, C6, C7), " ", -1, CompareMethod.Text)
                        j = ""
                        j = LookupCode(ExcelSheet.Cells(iRw, 2).DisplayText)
                        ' Field 13 holds the code ExtractCode pulls from column 4, with all three
                        ' strip-character sets removed.
                        Dim BCCode As String = ExtractCode(Trim(ExcelSheet.Cells(iRw, 4).DisplayText))

                        SQL_Array_DATA(ChallanArrayIndex).Field13 = ReplaceText(ReplaceText(ReplaceText(Trim(BCCode), StripChar1(), ""), StripChar2(), ""), StripChar3(), "") & GetSeparator()

                        ' FormatNumber here gives two decimals with a leading zero, no parentheses
                        ' and no digit grouping: "1234.5" gives "1234.50" and ".5" gives "0.50".
                        ' Blank text cannot be converted to a number and throws, which lands in
                        ' the Catch. Columns 11 to 14 and 16 therefore must hold numbers.
                        SQL_Array_DATA(ChallanArrayIndex).Field14 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 11).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field15 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 12).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()

                        SQL_Array_DATA(ChallanArrayIndex).Field16 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 13).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field17 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 14).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()

                        SQL_Array_DATA(ChallanArrayIndex).Field18 = "" & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field19 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 16).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field20 = "" & GetSeparator()
                        ' A blank column 5 is stored as BlankAmountText rather than an amount.
                        ' Otherwise Val is used, which stops at the first non-numeric character,
                        ' so "1,000" becomes 1 and then "1.00". Column 6 below goes through Val
                        ' the same way.
                        If Trim(ExcelSheet.Cells(iRw, 5).DisplayText) = "" Then
                            SQL_Array_DATA(ChallanArrayIndex).Field21 = BlankAmountText & GetSeparator()
                        Else
                            SQL_Array_DATA(ChallanArrayIndex).Field21 = FormatNumber(Val(ExcelSheet.Cells(iRw, 5).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        End If

                        SQL_Array_DATA(ChallanArrayIndex).Field22 = FormatNumber(Val(ExcelSheet.Cells(iRw, 6).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()

                        ' Assigning cell text to a Date converts it with the current culture;
                        ' blank or unparseable text throws. In the "dd/MM/yyyy" format the "/" is
                        ' the culture's date separator, and the DateChar characters are then
                        ' removed from the result.
                        Dim Dt_ As Date = ExcelSheet.Cells(iRw, 7).DisplayText
                        Dim DtSlNom As String = Dt_.ToString("dd/MM/yyyy")
                        SQL_Array_DATA(ChallanArrayIndex).Field23 = ReplaceText(ReplaceText(ReplaceText(DtSlNom, DateChar1(), ""), DateChar2(), ""), DateChar3(), "") & GetSeparator()

                        ' Column 15 is optional; a blank cell leaves field 24 empty instead of
                        ' failing the date conversion.
                        If ExcelSheet.Cells(iRw, 15).DisplayText.ToString <> "" Then
                            Dt_ = ExcelSheet.Cells(iRw, 15).DisplayText
                            Dim SubFile As String = Dt_.ToString("dd/MM/yyyy")
                            SQL_Array_DATA(ChallanArrayIndex).Field24 = ReplaceText(ReplaceText(ReplaceText(SubFile, DateChar1(), ""), DateChar2(), ""), DateChar3(), "") & GetSeparator()
                        Else
                            SQL_Array_DATA(ChallanArrayIndex).Field24 = "" & GetSeparator()
                        End If
                        SQL_Array_DATA(ChallanArrayIndex).Field25 = "" & GetSeparator()

                        ' Field 26 keeps four decimals, so "12.5" becomes "12.5000". A blank cell
                        ' throws like the other FormatNumber calls.
                        SQL_Array_DATA(ChallanArrayIndex).Field26 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 9).DisplayText), 4, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field27 = "" & GetSeparator()
                        ' CDbl throws if FinancialY is not numeric. Above 2012, field 28 is left
                        ' empty; otherwise it carries column 8.
                        If CDbl(FinancialY) > 2012 Then
                            SQL_Array_DATA(ChallanArrayIndex).Field28 = "" & GetSeparator()
                        Else
                            SQL_Array_DATA(ChallanArrayIndex).Field28 = Trim(ExcelSheet.Cells(iRw, 8).DisplayText) & GetSeparator()
                        End If

                        SQL_Array_DATA(ChallanArrayIndex).Field29 = "" & GetSeparator()

                        ' Column 20 is stored upper-cased, and the same upper-cased text is
                        ' compared with PartC below.
                        SQL_Array_DATA(ChallanArrayIndex).Field30 = Trim(ExcelSheet.Cells(iRw, 20).DisplayText.ToUpper) & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field31 = "" & GetSeparator()
                        SQL_Array_DATA(ChallanArrayIndex).Field32 = "" & GetSeparator()
                        ' This clears the form-level Field33, not the array element. The text-line
                        ' branch assigns it again before using it.
                        Field33 = ""

                        SQL_Array_DATA(ChallanArrayIndex).Field44 = Trim(ExcelSheet.Cells(iRw, 0).DisplayText) & ""
                        If CDbl(FinancialY) > 2012 Then
                            SQL_Array_DATA(ChallanArrayIndex).Field33 = Trim(ExcelSheet.Cells(iRw, 0).DisplayText.ToUpper) & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field34 = Trim(ExcelSheet.Cells(iRw, 21).DisplayText) & GetSeparator()
                            ' Field 35 is filled only when column 20 matches PartC or PartC_9(0).
                            ' It then carries ShortDeductionMark if column 31 is SHORT_DEDUCTION,
                            ' and NoShortDeductionMark otherwise.
                            If Trim(ExcelSheet.Cells(iRw, 20).DisplayText).ToUpper = PartC _
                    Or Trim(ExcelSheet.Cells(iRw, 20).DisplayText).ToUpper = PartC_9(0) Then
                                If Trim(ExcelSheet.Cells(iRw, 31).DisplayText).ToUpper = SHORT_DEDUCTION Then
                                    SQL_Array_DATA(ChallanArrayIndex).Field35 = ShortDeductionMark & GetSeparator()
                                Else
                                    SQL_Array_DATA(ChallanArrayIndex).Field35 = NoShortDeductionMark & GetSeparator()
                                End If
                            Else
                                SQL_Array_DATA(ChallanArrayIndex).Field35 = "" & GetSeparator()
                            End If

                            ' When column 31 is SHORT_DEDUCTION, column 32 goes through PreAddZero
                            ' with length 5 and column 33 must convert to a date. Otherwise both
                            ' fields stay empty.
                            If Trim(ExcelSheet.Cells(iRw, 31).DisplayText).ToUpper = SHORT_DEDUCTION Then

                                SQL_Array_DATA(ChallanArrayIndex).Field36 = PreAddZero(Trim(ExcelSheet.Cells(iRw, 32).DisplayText), 5) & GetSeparator()

                                Dt_ = ExcelSheet.Cells(iRw, 33).DisplayText
                                Dim DateSub As String = Dt_.ToString("dd/MM/yyyy")
                                SQL_Array_DATA(ChallanArrayIndex).Field37 = Replace(Replace(Replace(DateSub, DateChar1(), "", 1, -1, CompareMethod.Binary), DateChar2(), "", 1, -1, CompareMethod.Binary), DateChar3(), "", 1, -1, CompareMethod.Binary) & GetSeparator()

                            Else
                                SQL_Array_DATA(ChallanArrayIndex).Field36 = "" & GetSeparator()
                                SQL_Array_DATA(ChallanArrayIndex).Field37 = "" & GetSeparator()
                            End If
                            SQL_Array_DATA(ChallanArrayIndex).Field38 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field39 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field40 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field41 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field42 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field43 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field44 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field45 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field46 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field47 = "" & GetSeparator()

                        End If

                        ' Between them, the "> 2012" and "< 2013" tests cover every number, so
                        ' fields 33 to 47 of every record are set by one branch or the other.
                        If CDbl(FinancialY) < 2013 Then
                            SQL_Array_DATA(ChallanArrayIndex).Field33 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field34 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field35 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field36 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field37 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field38 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field39 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field40 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field41 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field42 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field43 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field44 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field45 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field46 = "" & GetSeparator()
                            SQL_Array_DATA(ChallanArrayIndex).Field47 = "" & GetSeparator()
                        End If
                        ' Advanced only after a record is filled, so it always equals the number
                        ' of records written in this call.
                        ChallanArrayIndex += 1
                    End If

                End If


                ' Check_skip is passed ByVal, so setting it only affects this call, where it is
                ' handed to BuildDdoLines. Once True it stays True for the rest of the scan, and
                ' it is checked on every row whichever branch the row took.
                If Val(ExcelSheet.Cells(iRw, 18).DisplayText & "") = 0 And Val(ExcelSheet.Cells(iRw, 8).DisplayText & "") > 0 Then
                    Check_skip = True
                End If
                ' A row with both column 0 and column 4 blank ends the scan in either branch.
                If ExcelSheet.Cells(iRw, 0).DisplayText.Trim = "" And ExcelSheet.Cells(iRw, 4).DisplayText.Trim = "" Then

                    Exit For
                End If

                ' Positive column 9 values take the text-line branch; the array branch above needs
                ' zero or less, so a row never feeds both.
                If Val(ExcelSheet.Cells(iRw, 9).DisplayText & "") > 0 Then
                    If Trim(ExcelSheet.Cells(iRw, 0).DisplayText) = "" Then Exit For
                    ' Only rows for the requested group are emitted. Val gives 0 for a blank cell,
                    ' so blank rows match when IduplicateContactID is 0.
                    If Val(ExcelSheet.Cells(iRw, 19).DisplayText & "") = IduplicateContactID Then
                        ' The key combines the chsumstring digits and the current line number. For
                        ' example, TotchallanDB 12 and LineNumber 5 give
                        ' "BulkUpload_Saving_12_RowNumber5".
                        NecWebSave_Replace("BulkUpload_Saving_" & TotchallanDB & "_RowNumber" & LineNumber)
                        ' From line number 26 on, NecGap_ColumnName is called again between each
                        ' group of fields below, always with the same key for this line.
                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If

                        Field01 = LineNumber & GetSeparator()
                        Field02 = NewChallanx_ & GetSeparator()

                        Field03 = StrSQL_LOOKUPPING_ & GetSeparator()

                        Field04 = chsumstring

                        Field05 = iCntSerial & GetSeparator()
                        Field06 = DefaultChallanFlag & GetSeparator()
                        Field07 = "" & GetSeparator()
                        Field08 = Trim(ExcelSheet.Cells(iRw, 1).DisplayText) & GetSeparator()
                        Field09 = "" & GetSeparator()
                        Field10 = Trim(ExcelSheet.Cells(iRw, 2).DisplayText) & GetSeparator()
                        Field11 = "" & GetSeparator()
                        ' The text line pads column 3 with PreAddZero to length 10, unlike the
                        ' FixLength call in the array branch.
                        Field12 =
                          PreAddZero(Trim(ExcelSheet.Cells(iRw, 3).DisplayText), 10) & GetSeparator()
                        j = ""
                        j = LookupCode(ExcelSheet.Cells(iRw, 2).DisplayText)
                        Dim BCName As String = ""
                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If


                        ' Field 13 uses the code ExtractCode finds in column 4, with the three
                        ' strip-character sets removed, as in the array record.
                        BCName = ExtractCode(Trim(ExcelSheet.Cells(iRw, 4).DisplayText))

                        Field13 = Replace(Replace(Replace(BCName, StripChar1(), "", 1, -1, CompareMethod.Binary), StripChar2(), "", 1, -1, CompareMethod.Binary), StripChar3(), "", 1, -1, CompareMethod.Binary) & GetSeparator()


                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If

                        Field14 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 11).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        Field15 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 12).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        Field16 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 13).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        Field17 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 14).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        Field18 = "" & GetSeparator()
                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If

                        Field19 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 16).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        Field20 = "" & GetSeparator()
                        ' Unlike the array record, a blank column 5 gives "0.00" here, because Val
                        ' reads blank text as 0.
                        Field21 = FormatNumber(Val(ExcelSheet.Cells(iRw, 5).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        Field22 = FormatNumber(Val(ExcelSheet.Cells(iRw, 6).DisplayText), 2, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If
                        Dim Dt_ As Date = ExcelSheet.Cells(iRw, 7).DisplayText
                        Dim DtSlNom As String = Dt_.ToString("dd/MM/yyyy")


                        Field23 = ReplaceText(ReplaceText(ReplaceText(DtSlNom, DateChar1(), ""), DateChar2(), ""), DateChar3(), "") & GetSeparator()


                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If

                        If ExcelSheet.Cells(iRw, 15).DisplayText.ToString <> "" Then
                            Dt_ = ExcelSheet.Cells(iRw, 15).DisplayText
                            Dim SubFile As String = Dt_.ToString("dd/MM/yyyy")
                            Field24 = Replace(Replace(Replace(SubFile, DateChar1(), "", 1, -1, CompareMethod.Binary), DateChar2(), "", 1, -1, CompareMethod.Binary), DateChar3(), "", 1, -1, CompareMethod.Binary) & GetSeparator()
                        Else
                            Field24 = "" & GetSeparator()
                        End If

                        Field25 = "" & GetSeparator()
                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If

                        Field26 = FormatNumber(Trim(ExcelSheet.Cells(iRw, 9).DisplayText), 4, TriState.True, TriState.False, TriState.False) & GetSeparator()
                        ' The text line fills field 27 with the LookupCode result for column 10,
                        ' where the array record leaves it empty.
                        Field27 = LookupCode(ExcelSheet.Cells(iRw, 10).DisplayText) & GetSeparator()
                        If CDbl(FinancialY) > 2012 Then
                            Field28 = "" & GetSeparator()
                        Else
                            Field28 = Trim(ExcelSheet.Cells(iRw, 8).DisplayText) & GetSeparator()
                        End If

                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If

                        Field29 = "" & GetSeparator()
                        Field30 = Trim(ExcelSheet.Cells(iRw, 20).DisplayText.ToUpper) & GetSeparator()


                        ' From 2017 on, fields 31 and 32 are filled only when the column 2 lookup
                        ' in j equals one of the three SpecialCode values. Columns 29 and 30 then
                        ' map SHORT_DEDUCTION to ShortDeductionMark and PartA to
                        ' NoShortDeductionMark, and any other text to empty.
                        If CDbl(FinancialY) >= 2017 Then
                            If Trim(j) = SpecialCode1() Or Trim(j) = SpecialCode2() Or Trim(j) = SpecialCode3() Then
                                If Trim(ExcelSheet.Cells(iRw, 29).DisplayText).ToUpper = SHORT_DEDUCTION Then
                                    Field31 = ShortDeductionMark & GetSeparator()
                                ElseIf Trim(ExcelSheet.Cells(iRw, 29).DisplayText).ToUpper = PartA Then
                                    Field31 = NoShortDeductionMark & GetSeparator()
                                Else
                                    Field31 = "" & GetSeparator()
                                End If
                                If Trim(ExcelSheet.Cells(iRw, 30).DisplayText).ToUpper = SHORT_DEDUCTION Then
                                    Field32 = ShortDeductionMark & GetSeparator()
                                ElseIf Trim(ExcelSheet.Cells(iRw, 30).DisplayText).ToUpper = PartA Then
                                    Field32 = NoShortDeductionMark & GetSeparator()
                                Else
                                    Field32 = "" & GetSeparator()
                                End If
                            Else
                                Field31 = "" & GetSeparator()
                                Field32 = "" & GetSeparator()
                            End If
                        Else
                            Field31 = "" & GetSeparator()
                            Field32 = "" & GetSeparator()
                        End If
                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If

                        Field33 = ""

                        ' Before 2013, fields 33 to 47 are all empty. Otherwise field 33 repeats
                        ' column 0 upper-cased and field 34 carries column 21.
                        If CDbl(FinancialY) < 2013 Then
                            Field33 = "" & GetSeparator()
                            Field34 = "" & GetSeparator()
                            Field35 = "" & GetSeparator()
                            Field36 = "" & GetSeparator()
                            Field37 = "" & GetSeparator()
                            Field38 = "" & GetSeparator()
                            Field39 = "" & GetSeparator()
                            Field40 = "" & GetSeparator()
                            Field41 = "" & GetSeparator()
                            Field42 = "" & GetSeparator()
                            Field43 = "" & GetSeparator()
                            Field44 = "" & GetSeparator()
                            Field45 = "" & GetSeparator()
                            Field46 = "" & GetSeparator()
                            Field47 = "" & GetSeparator()
                        Else
                            Field33 = Trim(ExcelSheet.Cells(iRw, 0).DisplayText.ToUpper) & GetSeparator()

                            Field34 = Trim(ExcelSheet.Cells(iRw, 21).DisplayText) & GetSeparator()

                            If Trim(ExcelSheet.Cells(iRw, 20).DisplayText).ToUpper = PartC _
                    Or Trim(ExcelSheet.Cells(iRw, 20).DisplayText).ToUpper = PartC_9(0) Then
                                If Trim(ExcelSheet.Cells(iRw, 31).DisplayText).ToUpper = SHORT_DEDUCTION Then
                                    Field35 = ShortDeductionMark & GetSeparator()
                                Else
                                    Field35 = NoShortDeductionMark & GetSeparator()
                                End If
                            Else
                                Field35 = "" & GetSeparator()
                            End If

                            If LineNumber >= 26 Then
                                NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                            End If

                            ' Same short-deduction rule as in the array record: column 32 is
                            ' padded to 5 through PreAddZero, and column 33 must hold a
                            ' convertible date.
                            If Trim(ExcelSheet.Cells(iRw, 31).DisplayText).ToUpper = SHORT_DEDUCTION Then

                                Field36 = PreAddZero(Trim(ExcelSheet.Cells(iRw, 32).DisplayText), 5) & GetSeparator()
                                Dt_ = ExcelSheet.Cells(iRw, 33).DisplayText
                                Dim DateSub As String = Dt_.ToString("dd/MM/yyyy")
                                Field37 = Replace(Replace(Replace(DateSub, DateChar1(), "", 1, -1, CompareMethod.Binary), DateChar2(), "", 1, -1, CompareMethod.Binary), DateChar3(), "", 1, -1, CompareMethod.Binary) & GetSeparator()
                            Else
                                Field36 = "" & GetSeparator()
                                Field37 = "" & GetSeparator()
                            End If

                            Field38 = "" & GetSeparator()
                            Field39 = "" & GetSeparator()
                            Field40 = "" & GetSeparator()
                            Field41 = "" & GetSeparator()
                            Field42 = "" & GetSeparator()
                            Field43 = "" & GetSeparator()
                            Field44 = "" & GetSeparator()
                            Field45 = "" & GetSeparator()
                            Field46 = "" & GetSeparator()
                            Field47 = "" & GetSeparator()

                            If LineNumber >= 26 Then
                                NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                            End If
                        End If
                        ' Joins all 47 fields in fixed order and removes every occurrence of the
                        ' three strip characters from the whole line, so none can appear in any
                        ' field. Adding or moving a field means changing this concatenation.
                        strReturn.Append(ReplaceText(ReplaceText(ReplaceText(Field01 &
                        Field02 &
                        Field03 &
                        Field04 &
                        Field05 &
                        Field06 &
                        Field07 &
                        Field08 &
                        Field09 &
                        Field10 &
                        Field11 &
                        Field12 &
                        Field13 &
                        Field14 &
                        Field15 &
                        Field16 &
                        Field17 &
                        Field18 &
                        Field19 &
                        Field20 &
                        Field21 &
                        Field22 &
                        Field23 &
                        Field24 &
                        Field25 &
                        Field26 &
                        Field27 &
                        Field28 &
                        Field29 &
                        Field30 &
                        Field31 &
                        Field32 &
                        Field33 &
                        Field34 &
                        Field35 &
                        Field36 &
                        Field37 &
                        Field38 &
                        Field39 &
                        Field40 &
                        Field41 &
                        Field42 &
                        Field43 &
                        Field44 &
                        Field45 &
                        Field46 &
                        Field47, StripChar1(), ""), StripChar2(), ""), StripChar3(), "") & Environment.NewLine)

                        ' iCntDDO counts lines only when the year is above 2012 and the group
                        ' equals TotalRip. It is not reset in this method, so it accumulates
                        ' across calls.
                        If CDbl(FinancialY) > 2012 And IduplicateContactID = TotalRip Then iCntDDO += 1

                        If LineNumber >= 26 Then
                            NecGap_ColumnName("AA", "BulkUpload_Saving_" & LineNumber, "Bulk_Cls")
                        End If

                        ' LineNumber and the serial advance only here. iRwC tracks the next
                        ' serial, so after three lines iCntSerial is 4 and iRwC is 4.
                        LineNumber += 1 : iCntSerial += 1
                        iRwC = iCntSerial
                    End If
                End If
            Next
            ' BuildDdoLines runs at most once per call: after the scan, and only when a challan
            ' row was seen, the year is above 2012 and the group equals Val(TotalNochallan()).
            If HasChallanRows = True And CDbl(FinancialY) > 2012 And
             IduplicateContactID = Val(TotalNochallan()) Then
                ' With no counted lines, iRwC is forced to 1. Otherwise it keeps the form-level
                ' value from the last text line, which may come from an earlier call.
                If iCntDDO = 0 Then iRwC = 1
                ' The current LineNumber is passed on so the appended lines continue the numbering
                ' after the rows above.
                strReturn.Append(BuildDdoLines(iRwC, 11111, StrSQL_LOOKUPPING_, chsumstring, LineNumber, Check_skip, Check_Save))
            End If

            ' Only the text lines are returned; the array records stay in SQL_Array_DATA for other
            ' code.
            Return strReturn.ToString
        Catch ex As Exception : StopProcessing()
            ' The log reports the line number reached, not the sheet row index. After the message
            ' box the function falls off its end and returns Nothing.
            WriteErrorLog(ex, Me.Name, "Issue in row id = " & LineNumber)
            MsgBox(ex.Message.ToString)
        End Try
    End Function


End Class
End Namespace
