' For every row of the form's dtExcelData table, this code builds one delimited deductee record
' line from fixed column names, then asks fun_TDS_26Q_Regu_Excel_Data_Line2 and
' fun_TDS_26Q_Regu_Excel_Data_Line3 for the lines that follow it. RevNo thresholds (2012, 2013,
' 2015, 2020, 2022, 2023) decide which fields are read, blanked or given fixed values, and for
' fields 70, 74 and 79 the row's Regime Flag also counts. The running line number moves through
' the counter argument and the shared gCounter. It is reloaded from gCounter after each helper
' call and stored back there when the loop ends. All output is gathered in one StringBuilder and
' handed to objWriter in a single write after the last row.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Data.SqlClient
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Text
Imports MySql.Data.MySqlClient
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports Excel1 = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Model

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


#Region "TDS 26Q Regular"

    ''' <summary>
    ''' A successful run returns an empty string, because the builder is cleared before ToString is
    ''' called. If an exception is caught, no return value is assigned, so the caller gets Nothing.
    ''' counter is the line number given to the first record, cnnstring and AckNumbers are only
    ''' passed on to the helper calls, and RevNo selects the record layout.
    ''' </summary>
    Private Function fun_TDS_26Q_Regu_Excel_Data(ByVal counter As Double, ByVal cnnstring As String, ByVal AckNumbers As String, ByVal RevNo As Double) As String
        ' These eight trailing columns are appended only in the layout for RevNo above 2012, and
        ' Extra1 is the only one that can hold a value.
        Dim Extra8, Extra7, Extra6, Extra5, Extra4, Extra3, Extra2, Extra1 As String
        Dim RowCount As Double = 0.0
        ' Collects every line for all rows, so nothing reaches objWriter until the whole table has
        ' been processed.
        Dim str As New System.Text.StringBuilder
        Dim oFso5 As New Scripting.FileSystemObject
        Dim DeducteeNameStr As String
        Dim DeducteePANStr As String
        Dim FormattedDate As String = ""

        Try
            ' Rows are handled in table order. With an empty table the loop is skipped, gCounter
            ' receives the incoming counter unchanged and an empty builder is written.
            For Each dr As DataRow In dtExcelData.Rows
                RowCount = RowCount + 1
                PrintLog("Putting Data in Excel -  Row " & RowCount)

                ' Each field value is followed at once by getDeleimetor()'s result, so after
                ' concatenation every field carries its own trailing separator and an empty field
                ' still takes a slot. The line number is counter as text, so 7 gives "7".
                DD_LineNo = counter & getDeleimetor()
                DD_RecordType = "DD" & getDeleimetor()
                DD_BatchNo = "1" & getDeleimetor()
                ' RowCount is the 1-based position of the row and becomes the record number, so
                ' the third row gets record number 3.
                DD_RecordNo = RowCount & getDeleimetor()
                DD_Mode = "O" & getDeleimetor()
                DD_EmpSerialNo = "" & getDeleimetor()
                If counter = 2273 Then
                    DD_EmpSerialNo = "" & getDeleimetor()
                End If

                ' SpaceReplace gets the trimmed PAN here, while the placeholder tests below read
                ' the raw column, trimmed and upper-cased.
                DD_PAN = SpaceReplace(dr("Deductee PAN").Trim) & getDeleimetor()
                ' The reference number is kept only when the PAN column holds one of the three
                ' placeholder words and Val of the reference is positive. Val reads leading
                ' digits, so "123456789" is kept and passed to FixLength with length 10, while
                ' "AB123" gives 0 and leaves the field empty.
                If UCase(Trim(dr("Deductee PAN"))) = "PANNOTAVBL" Or UCase(Trim(dr("Deductee PAN"))) = "PANAPPLIED" Or UCase(Trim(dr("Deductee PAN"))) = "PANINVALID" Then
                    If Val(Trim(dr("Reference number for verification of Deductee's PAN"))) > 0 Then
                        DD_PANRefNo = FixLength(UCase(Trim(dr("Reference number for verification of Deductee's PAN"))) & "", 10) & getDeleimetor()
                    Else
                        DD_PANRefNo = "" & getDeleimetor()
                    End If
                Else
                    DD_PANRefNo = "" & getDeleimetor()
                End If

                ' These are copied before the field work so the message in the Catch block can
                ' name the deductee being processed.
                DeducteeNameStr = dr("Deductee Name")
                DeducteePANStr = dr("Deductee PAN")
                DD_Name = SpaceReplace(dr("Deductee Name")) & getDeleimetor()
                DD_Field10 = dr("Column 10") & getDeleimetor()

                Dim TaxCount As Integer
                ' CDate parses the text with the current culture and throws on an empty or
                ' unreadable value, which lands in the Catch. The "/" in the format string stands
                ' for the culture's date separator, which may come out as "-" or ".", so all three
                ' characters are removed. 5 March 2024 becomes "05032024".
                Dim dtDate As DateTime = CDate(Trim(dr("Column 11")))
                FormattedDate = dtDate.ToString("dd/MM/yyyy")
                DD_Field11 = ReplaceText(ReplaceText(ReplaceText(FormattedDate, "/", ""), "-", ""), ".", "") & getDeleimetor()
                dtDate = CDate(Trim(dr("Column 12")))
                FormattedDate = dtDate.ToString("dd/MM/yyyy")
                DD_Field12 = ReplaceText(ReplaceText(ReplaceText(FormattedDate, "/", ""), "-", ""), ".", "") & getDeleimetor()
                ' These FormatNumber arguments give two decimals, a leading zero, no parentheses
                ' for negatives and no digit grouping, so 1234.5 becomes "1234.50" rather than
                ' "1,234.50". Unlike most later amounts, the raw column text is passed here
                ' without Val.
                DD_Field13 = FormatNumber("" & dr("Column 13"), 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field14 = "" & getDeleimetor()

                ' Counts how many of columns 15 A, 15 B and 15 C hold a positive amount, giving 0
                ' to 3. With 100, blank and 50 the field is "2".
                TaxCount = 0
                If Val("" & dr("Column 15 A")) > 0 Then
                    TaxCount = TaxCount + 1
                End If
                If Val("" & dr("Column 15 B")) > 0 Then
                    TaxCount = TaxCount + 1
                End If
                If Val("" & dr("Column 15 C")) > 0 Then
                    TaxCount = TaxCount + 1
                End If
                DD_Field15 = TaxCount & getDeleimetor()

                ' Val stops at the first character it cannot read and treats blank or text as 0.
                ' So "abc" gives "0.00", and "1,250" gives "1.00" because reading stops at the
                ' comma.
                DD_Field16 = FormatNumber(Val(dr("Column 16")), 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field17 = FormatNumber(Val(dr("Column 17")), 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field18 = FormatNumber(Val(dr("Column 18")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field19 = FormatNumber(Val(dr("Column 19")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field20 = "" & getDeleimetor()
                ' Field 21 is whatever fun_Get_DD_Remark produces for this row; it is the only
                ' field here filled by another method.
                DD_Field21 = fun_Get_DD_Remark(dr) & getDeleimetor()
                DD_Field22 = FormatNumber(Val(dr("Column 22")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field23 = FormatNumber(Val(dr("Column 23")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field24 = FormatNumber(Val(dr("Column 24")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field25 = FormatNumber(Val(dr("Column 25")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field26 = FormatNumber(Val(dr("Column 26")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field27 = FormatNumber(Val(dr("Column 27")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                DD_Field28 = FormatNumber(Val(dr("Column 28")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                ' Columns "Column 29" and "Column 29 (Old)" are alternatives, and the table must
                ' contain whichever one this RevNo test picks, or the row lookup throws.
                If RevNo > 2012 Then
                    DD_Field29 = FormatNumber(Val(dr("Column 29")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                Else
                    DD_Field29 = FormatNumber(Val(dr("Column 29 (Old)")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                End If
                DD_Field30 = FormatNumber(Val(dr("Column 30")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()

                ' There are two record layouts. Above 2012 the line runs to field 79 plus eight
                ' trailing columns; otherwise it stops after field 66, and an extra counter step
                ' is taken between the second and third lines.
                If RevNo > 2012 Then
                    ' Field 31 is the sum of three sub-columns, each read through Val first, so
                    ' 100, 20.5 and blank give 120.5, printed as "120.50". Field 34 sums 34 A to C
                    ' the same way, and fields 67 to 69 later carry those three parts separately.
                    DD_Field31 = FormatNumber(Val(Val(dr("Column 31 A")) + Val(dr("Column 31 B")) + Val(dr("Column 31 C"))) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field32 = "" & getDeleimetor()
                    DD_Field33 = "" & getDeleimetor()
                    DD_Field34 = FormatNumber(Val(Val(dr("Column 34 A")) + Val(dr("Column 34 B")) + Val(dr("Column 34 C"))) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field35 = FormatNumber(Val(dr("Column 35")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field36 = FormatNumber(Val(dr("Column 36")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field37 = FormatNumber(Val(dr("Column 37")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    ' Field 38 is the column text as given, with no trimming or number formatting.
                    DD_Field38 = "" & dr("Column 38") & getDeleimetor()
                    ' Fields 39 to 59 are read from the sheet only above 2015. At or below that
                    ' they are blank and field 59 is forced to "N", which also blanks fields 60 to
                    ' 66 further down.
                    If RevNo > 2015 Then
                        DD_Field39 = dr("Column 39") & getDeleimetor()
                        ' The test is case-sensitive after trimming, so only an upper-case N
                        ' forces field 40 to "0". Anything else, including "n", takes Val of
                        ' column 40 unformatted, so "3.50" gives "3.5".
                        If Trim(dr("Column 39")) = "N" Then
                            DD_Field40 = "0" & getDeleimetor()
                        Else
                            DD_Field40 = Val(dr("Column 40")) & getDeleimetor()
                        End If
                        ' Fields 41 to 48 are treated as text: trimmed and passed through
                        ' SpaceReplace, with no number formatting.
                        DD_Field41 = SpaceReplace(dr("Column 41").Trim) & getDeleimetor()
                        DD_Field42 = SpaceReplace(dr("Column 42").Trim) & getDeleimetor()
                        DD_Field43 = SpaceReplace(dr("Column 43").Trim) & getDeleimetor()
                        DD_Field44 = SpaceReplace(dr("Column 44").Trim) & getDeleimetor()
                        DD_Field45 = SpaceReplace(dr("Column 45").Trim) & getDeleimetor()
                        DD_Field46 = SpaceReplace(dr("Column 46").Trim) & getDeleimetor()
                        DD_Field47 = SpaceReplace(dr("Column 47").Trim) & getDeleimetor()
                        DD_Field48 = SpaceReplace(dr("Column 48").Trim) & getDeleimetor()
                        DD_Field49 = "" & dr("Column 49") & getDeleimetor()
                        ' The second flag and amount pair follows the same rule: an upper-case N
                        ' in column 49 forces field 50 to "0", and otherwise Val of column 50 is
                        ' used as is.
                        If Trim(dr("Column 49")) = "N" Then
                            DD_Field50 = "0" & getDeleimetor()
                        Else
                            DD_Field50 = Val(dr("Column 50")) & getDeleimetor()
                        End If
                        DD_Field51 = SpaceReplace(dr("Column 51").Trim) & getDeleimetor()
                        DD_Field52 = SpaceReplace(dr("Column 52").Trim) & getDeleimetor()
                        DD_Field53 = SpaceReplace(dr("Column 53").Trim) & getDeleimetor()
                        DD_Field54 = SpaceReplace(dr("Column 54").Trim) & getDeleimetor()
                        DD_Field55 = SpaceReplace(dr("Column 55").Trim) & getDeleimetor()
                        DD_Field56 = SpaceReplace(dr("Column 56").Trim) & getDeleimetor()
                        DD_Field57 = SpaceReplace(dr("Column 57").Trim) & getDeleimetor()
                        DD_Field58 = SpaceReplace(dr("Column 58").Trim) & getDeleimetor()
                        ' Field 59 keeps the raw column text, and its first letter decides below
                        ' whether fields 60 to 66 are filled.
                        DD_Field59 = dr("Column 59") & getDeleimetor()
                    Else
                        DD_Field39 = "" & getDeleimetor()
                        DD_Field40 = "" & getDeleimetor()
                        DD_Field41 = "" & getDeleimetor()
                        DD_Field42 = "" & getDeleimetor()
                        DD_Field43 = "" & getDeleimetor()
                        DD_Field44 = "" & getDeleimetor()
                        DD_Field45 = "" & getDeleimetor()
                        DD_Field46 = "" & getDeleimetor()
                        DD_Field47 = "" & getDeleimetor()
                        DD_Field48 = "" & getDeleimetor()
                        DD_Field49 = "" & getDeleimetor()
                        DD_Field50 = "" & getDeleimetor()
                        DD_Field51 = "" & getDeleimetor()
                        DD_Field52 = "" & getDeleimetor()
                        DD_Field53 = "" & getDeleimetor()
                        DD_Field54 = "" & getDeleimetor()
                        DD_Field55 = "" & getDeleimetor()
                        DD_Field56 = "" & getDeleimetor()
                        DD_Field57 = "" & getDeleimetor()
                        DD_Field58 = "" & getDeleimetor()
                        DD_Field59 = "N" & getDeleimetor()
                    End If

                    ' A RevNo strictly between 2012 and 2013 fails this test, so fields 60 to 66
                    ' stay blank.
                    If RevNo >= 2013 Then
                        ' The separator follows the value, so only the first character is tested,
                        ' upper-cased. "Yes" and "y" both select the filled branch, while an empty
                        ' field 59 does not.
                        If UCase(Strings.Left(DD_Field59, 1)) = "Y" Then
                            DD_Field60 = "" & dr("Column 60") & getDeleimetor()
                            FormattedDate = ""
                            ' Both dates go through the same parse, strip and ddMMyyyy steps as
                            ' fields 11 and 12. An empty date here therefore raises an error
                            ' whenever field 59 starts with Y.
                            dtDate = CDate(Trim(dr("Column 61")))
                            FormattedDate = dtDate.ToString("dd/MM/yyyy")
                            DD_Field61 = ReplaceText(ReplaceText(ReplaceText(FormattedDate, "/", ""), "-", ""), ".", "") & getDeleimetor()
                            dtDate = CDate(Trim(dr("Column 62")))
                            FormattedDate = dtDate.ToString("dd/MM/yyyy")
                            DD_Field62 = ReplaceText(ReplaceText(ReplaceText(FormattedDate, "/", ""), "-", ""), ".", "") & getDeleimetor()
                            DD_Field63 = FormatNumber(Val(dr("Column 63")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                            ' Field 64 is the only amount formatted with four decimals, so 0.1
                            ' becomes "0.1000".
                            DD_Field64 = FormatNumber(Val(dr("Column 64")) & "", 4, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                            DD_Field65 = FormatNumber(Val(dr("Column 65")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                            DD_Field66 = FormatNumber(Val(dr("Column 66")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                            DD_Field67 = ""
                        Else
                            DD_Field60 = "" & getDeleimetor()
                            DD_Field61 = "" & getDeleimetor()
                            DD_Field62 = "" & getDeleimetor()
                            DD_Field63 = "" & getDeleimetor()
                            DD_Field64 = "" & getDeleimetor()
                            DD_Field65 = "" & getDeleimetor()
                            DD_Field66 = "" & getDeleimetor()
                        End If
                    Else
                        DD_Field60 = "" & getDeleimetor()
                        DD_Field61 = "" & getDeleimetor()
                        DD_Field62 = "" & getDeleimetor()
                        DD_Field63 = "" & getDeleimetor()
                        DD_Field64 = "" & getDeleimetor()
                        DD_Field65 = "" & getDeleimetor()
                        DD_Field66 = "" & getDeleimetor()
                        DD_Field67 = ""
                    End If

                    ' These three fields are set the same way whichever branch above ran, so any
                    ' earlier value of field 67 is replaced here.
                    DD_Field67 = FormatNumber(Val(dr("Column 34 A")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field68 = FormatNumber(Val(dr("Column 34 B")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field69 = FormatNumber(Val(dr("Column 34 C")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()

                    ' Fields 70 and 74 are left blank in two cases: flag No or N with RevNo 2023
                    ' or above, and flag Yes or Y with RevNo 2020 to 2022. Every other
                    ' combination, including an unrecognised flag, prints the column amount. The
                    ' flag is trimmed and upper-cased first, so " yes " with RevNo 2024 prints
                    ' column 70, while the same flag with RevNo 2021 leaves it blank.
                    If (dr("Regime Flag").ToUpper.Trim = "NO" Or dr("Regime Flag").ToUpper.Trim = "N") And RevNo >= 2023 Then
                        DD_Field70 = "" & getDeleimetor()
                    ElseIf (dr("Regime Flag").ToUpper.Trim = "YES" Or dr("Regime Flag").ToUpper.Trim = "Y") And RevNo >= 2020 And RevNo <= 2022 Then
                        DD_Field70 = "" & getDeleimetor()
                    Else
                        DD_Field70 = FormatNumber(Val(dr("Column 70")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    End If
                    DD_Field71 = FormatNumber(Val(dr("Column 71")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field72 = FormatNumber(Val(dr("Column 72")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field73 = FormatNumber(Val(dr("Column 73")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    If (dr("Regime Flag").ToUpper.Trim = "NO" Or dr("Regime Flag").ToUpper.Trim = "N") And RevNo >= 2023 Then
                        DD_Field74 = "" & getDeleimetor()
                    ElseIf (dr("Regime Flag").ToUpper.Trim = "YES" Or dr("Regime Flag").ToUpper.Trim = "Y") And RevNo >= 2020 And RevNo <= 2022 Then
                        DD_Field74 = "" & getDeleimetor()
                    Else
                        DD_Field74 = FormatNumber(Val(dr("Column 74")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    End If
                    DD_Field75 = FormatNumber(Val(dr("Column 75")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field76 = FormatNumber(Val(dr("Column 76")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field77 = FormatNumber(Val(dr("Column 77")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field78 = FormatNumber(Val(dr("Column 78")) & "", 2, TriState.True, TriState.False, TriState.False) & getDeleimetor()
                    DD_Field79 = ""
                    ' Field 79 is N for a No flag at 2023 and above, and Y for a Yes flag at 2020
                    ' and above. It is also N for a No flag at 2020 to 2022. It is blank below
                    ' 2020, or when the flag is none of the four accepted spellings.
                    If (dr("Regime Flag").ToUpper.Trim = "NO" Or dr("Regime Flag").ToUpper.Trim = "N") And RevNo >= 2023 Then
                        DD_Field79 = "N" & getDeleimetor()
                    ElseIf (dr("Regime Flag").ToUpper.Trim = "YES" Or dr("Regime Flag").ToUpper.Trim = "Y") And RevNo >= 2020 Then
                        DD_Field79 = "Y" & getDeleimetor()
                    ElseIf (dr("Regime Flag").ToUpper.Trim = "NO" Or dr("Regime Flag").ToUpper.Trim = "N") And RevNo >= 2020 Then
                        DD_Field79 = "N" & getDeleimetor()
                    Else
                        DD_Field79 = "" & getDeleimetor()
                    End If

                    ' Extra1 reads NA from 2023 on and is empty before that. The other seven
                    ' trailing columns are always empty but still take their separators.
                    If RevNo >= 2010 Then
                        If RevNo >= 2023 Then
                            Extra1 = "NA" & getDeleimetor()
                        Else
                            Extra1 = "" & getDeleimetor()
                        End If
                        Extra2 = "" & getDeleimetor()
                        Extra3 = "" & getDeleimetor()
                        Extra4 = "" & getDeleimetor()
                        Extra5 = "" & getDeleimetor()
                        Extra6 = "" & getDeleimetor()
                        Extra7 = "" & getDeleimetor()
                        Extra8 = "" & getDeleimetor()
                        ' The whole line is built first. Then the single-quote and double-quote
                        ' characters are each passed to ReplaceText with an empty replacement, and
                        ' a newline closes the record.
                        str.Append(ReplaceText(ReplaceText(DD_LineNo & DD_RecordType & DD_BatchNo & DD_RecordNo & DD_Mode & DD_EmpSerialNo & DD_PAN & DD_PANRefNo & DD_Name & DD_Field10 &
                            DD_Field11 & DD_Field12 & DD_Field13 & DD_Field14 & DD_Field15 & DD_Field16 & DD_Field17 & DD_Field18 & DD_Field19 & DD_Field20 &
                            DD_Field21 & DD_Field22 & DD_Field23 & DD_Field24 & DD_Field25 & DD_Field26 & DD_Field27 & DD_Field28 & DD_Field29 & DD_Field30 &
                            DD_Field31 & DD_Field32 & DD_Field33 & DD_Field34 & DD_Field35 & DD_Field36 & DD_Field37 & DD_Field38 & DD_Field39 & DD_Field40 &
                            DD_Field41 & DD_Field42 & DD_Field43 & DD_Field44 & DD_Field45 & DD_Field46 & DD_Field47 & DD_Field48 & DD_Field49 & DD_Field50 &
                            DD_Field51 & DD_Field52 & DD_Field53 & DD_Field54 & DD_Field55 & DD_Field56 & DD_Field57 & DD_Field58 & DD_Field59 & DD_Field60 &
                            DD_Field61 & DD_Field62 & DD_Field63 & DD_Field64 & DD_Field65 & DD_Field66 & DD_Field67 & DD_Field68 & DD_Field69 & DD_Field70 &
                            DD_Field71 & DD_Field72 & DD_Field73 & DD_Field74 & DD_Field75 & DD_Field76 & DD_Field77 & DD_Field78 & DD_Field79 &
                            Extra1 & Extra2 & Extra3 & Extra4 & Extra5 & Extra6 & Extra7 & Extra8, "'", ""), """", "") & Environment.NewLine)
                    Else
                        str.Append(ReplaceText(ReplaceText(DD_LineNo & DD_RecordType & DD_BatchNo & DD_RecordNo & DD_Mode & DD_EmpSerialNo & DD_PAN & DD_PANRefNo & DD_Name & DD_Field10 &
                            DD_Field11 & DD_Field12 & DD_Field13 & DD_Field14 & DD_Field15 & DD_Field16 & DD_Field17 & DD_Field18 & DD_Field19 & DD_Field20 &
                            DD_Field21 & DD_Field22 & DD_Field23 & DD_Field24 & DD_Field25 & DD_Field26 & DD_Field27 & DD_Field28 & DD_Field29 & DD_Field30 &
                            DD_Field31 & DD_Field32 & DD_Field33 & DD_Field34 & DD_Field35 & DD_Field36 & DD_Field37 & DD_Field38 & DD_Field39 & DD_Field40 &
                            DD_Field41 & DD_Field42 & DD_Field43 & DD_Field44 & DD_Field45 & DD_Field46 & DD_Field47 & DD_Field48 & DD_Field49 & DD_Field50 &
                            DD_Field51 & DD_Field52 & DD_Field53 & DD_Field54 & DD_Field55 & DD_Field56 & DD_Field57 & DD_Field58 & DD_Field59 & DD_Field60 &
                            DD_Field61 & DD_Field62 & DD_Field63 & DD_Field64 & DD_Field65 & DD_Field66 & DD_Field67 & DD_Field68 & DD_Field69 & DD_Field70 &
                            DD_Field71 & DD_Field72 & DD_Field73 & DD_Field74 & DD_Field75 & DD_Field76 & DD_Field77 & DD_Field78 & DD_Field79, "'", ""), """", "") & Environment.NewLine)
                    End If
                    ' Each helper receives the current line number, the record number with its
                    ' separator attached, and the same row. Afterwards counter is reloaded from
                    ' gCounter, so the next call and the next record continue from whatever number
                    ' gCounter holds at that point.
                    str.Append(fun_TDS_26Q_Regu_Excel_Data_Line2(counter, cnnstring, DD_RecordNo, AckNumbers, dr))
                    counter = gCounter
                    str.Append(fun_TDS_26Q_Regu_Excel_Data_Line3(counter, cnnstring, DD_RecordNo, AckNumbers, dr))
                    counter = gCounter
                Else
                    ' In the older layout fields 31 to 59 are all empty but keep their separators,
                    ' so later column positions do not shift.
                    DD_Field31 = "" & getDeleimetor()
                    DD_Field32 = "" & getDeleimetor()
                    DD_Field33 = "" & getDeleimetor()
                    DD_Field34 = "" & getDeleimetor()
                    DD_Field35 = "" & getDeleimetor()
                    DD_Field36 = "" & getDeleimetor()
                    DD_Field37 = "" & getDeleimetor()
                    DD_Field38 = "" & getDeleimetor()
                    DD_Field39 = "" & getDeleimetor()
                    DD_Field40 = "" & getDeleimetor()
                    DD_Field41 = "" & getDeleimetor()
                    DD_Field42 = "" & getDeleimetor()
                    DD_Field43 = "" & getDeleimetor()
                    DD_Field44 = "" & getDeleimetor()
                    DD_Field45 = "" & getDeleimetor()
                    DD_Field46 = "" & getDeleimetor()
                    DD_Field47 = "" & getDeleimetor()
                    DD_Field48 = "" & getDeleimetor()
                    DD_Field49 = "" & getDeleimetor()
                    DD_Field50 = "" & getDeleimetor()
                    DD_Field51 = "" & getDeleimetor()
                    DD_Field52 = "" & getDeleimetor()
                    DD_Field53 = "" & getDeleimetor()
                    DD_Field54 = "" & getDeleimetor()
                    DD_Field55 = "" & getDeleimetor()
                    DD_Field56 = "" & getDeleimetor()
                    DD_Field57 = "" & getDeleimetor()
                    DD_Field58 = "" & getDeleimetor()
                    DD_Field59 = "" & getDeleimetor()
                    If RevNo > 2013 Then
                        DD_Field60 = "N" & getDeleimetor()
                    Else
                        DD_Field60 = "" & getDeleimetor()
                    End If
                    DD_Field61 = "" & getDeleimetor()
                    DD_Field62 = "" & getDeleimetor()
                    DD_Field63 = "" & getDeleimetor()
                    DD_Field64 = "" & getDeleimetor()
                    DD_Field65 = "" & getDeleimetor()
                    DD_Field66 = "" & getDeleimetor()
                    ' Field 67 is empty and has no separator, so the older line ends right after
                    ' field 66's separator.
                    DD_Field67 = ""
                    ' Applies the same quote stripping and closing newline as the longer layout,
                    ' but stops at field 67.
                    str.Append(ReplaceText(ReplaceText(DD_LineNo & DD_RecordType & DD_BatchNo & DD_RecordNo & DD_Mode & DD_EmpSerialNo & DD_PAN & DD_PANRefNo & DD_Name & DD_Field10 &
                        DD_Field11 & DD_Field12 & DD_Field13 & DD_Field14 & DD_Field15 & DD_Field16 & DD_Field17 & DD_Field18 & DD_Field19 & DD_Field20 &
                        DD_Field21 & DD_Field22 & DD_Field23 & DD_Field24 & DD_Field25 & DD_Field26 & DD_Field27 & DD_Field28 & DD_Field29 & DD_Field30 &
                        DD_Field31 & DD_Field32 & DD_Field33 & DD_Field34 & DD_Field35 & DD_Field36 & DD_Field37 & DD_Field38 & DD_Field39 & DD_Field40 &
                        DD_Field41 & DD_Field42 & DD_Field43 & DD_Field44 & DD_Field45 & DD_Field46 & DD_Field47 & DD_Field48 & DD_Field49 & DD_Field50 &
                        DD_Field51 & DD_Field52 & DD_Field53 & DD_Field54 & DD_Field55 & DD_Field56 & DD_Field57 & DD_Field58 & DD_Field59 & DD_Field60 &
                        DD_Field61 & DD_Field62 & DD_Field63 & DD_Field64 & DD_Field65 & DD_Field66 & DD_Field67, "'", ""), """", "") & Environment.NewLine)
                    str.Append(fun_TDS_26Q_Regu_Excel_Data_Line2(counter, cnnstring, DD_RecordNo, AckNumbers, dr))
                    counter = gCounter
                    ' In the older layout an extra step runs between the two helper lines: counter
                    ' becomes the value fun_TDS_26Q_Regu_Excel_NextCounter returns, converted with
                    ' CDbl, so a non-numeric result throws.
                    counter = CDbl(fun_TDS_26Q_Regu_Excel_NextCounter(counter, cnnstring, DD_RecordNo, AckNumbers, dr))
                    str.Append(fun_TDS_26Q_Regu_Excel_Data_Line3(counter, cnnstring, DD_RecordNo, AckNumbers, dr))
                    counter = gCounter
                End If
                ' Moves past the last number used for this row, so the next row's record gets a
                ' fresh line number.
                counter = counter + 1
            Next
            ' Stores the final number back in gCounter, so numbering can continue after this
            ' method returns.
            gCounter = counter
            ' Everything collected for the table is written in one call. If any row fails, the
            ' Catch runs before this line and nothing from this run reaches objWriter.
            objWriter.Write(str)
            str.Clear()
            fun_TDS_26Q_Regu_Excel_Data = str.ToString()
        Catch ex As Exception
            CloseWriter()
            ' The row shown is RowCount plus 2, added as a number before concatenation, so a
            ' failure on the third row reports row 5. The name and PAN shown are the values last
            ' copied at the start of a row's field work.
            MsgBox("Error While Importing Data in Row " & RowCount + 2 & vbNewLine & DeducteeNameStr & vbNewLine & DeducteePANStr & vbNewLine & "Error - " & ex.Message)
            writeToErrorLogFile_VB(ex, Me.Name, "fun_TDS_26Q_Regu_Excel_Data")
        End Try
    End Function

#End Region

End Class
End Namespace
