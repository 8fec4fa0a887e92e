' Checks and normalises the data rows of one worksheet in the SSExcelUtility workbook in place,
' painting faulty cells red and logging faults through WriteErrorToErrorFile with a one-based row
' number and an A1 reference. The one method first builds a row-to-number dictionary from a second
' sheet and counts the rows to check. It can stop before any check when that count is very large.
' Rows are then walked from left to right over columns 0 to 36, so a column's test sees neighbours
' to its left already rewritten in this pass. Totals, counters, intExSlNo and the DataTable
' dtDeducteeEx stay behind in non-local variables.
Imports System.IO
Imports System.Data.OleDb
Imports DevExpress.Spreadsheet
Imports DevExpress.Office.Utils

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' The whole pass runs inside one Try block, so an exception from CDbl, CDate, a Boolean
    ''' conversion or a helper call ends the pass at once, and the Catch reports the row and column
    ''' it reached. Inside the row loop the Select Case order matters. Each column's case reads
    ''' other cells as they stand at that moment, so columns to its left have already been trimmed,
    ''' defaulted or recomputed, while columns to its right still hold their values from before this
    ''' pass.
    ''' </summary>
    Private Sub CheckTotalRowData()
        ' cellValueTDSonSal and the counters reset just inside the Try are not locals, so they
        ' outlive the call; resetting them first makes the values left behind describe this pass
        ' alone.
        cellValueTDSonSal = 0
        Dim latestTDSdate As String = ""
        Dim followingYear As Double = 0
        ' currentRowSummary and colum are declared outside the Try so the Catch can put them in
        ' its message. currentRowSummary is also the counter of the row-counting loop, so a
        ' failure before the row checks start reports whatever that loop left in it, and colum
        ' stays 0 until the column loop first runs.
        Dim currentRowSummary As Integer = 0
        Dim colum As Integer = 0
        Dim panNumber As String = ""
        ' updateSuspended goes True right after BeginUpdate and back to False after the normal
        ' EndUpdate; the Catch reads it to decide whether the suspension begun here still needs
        ' ending.
        Dim updateSuspended As Boolean = False
        Try
            cellValueTDSnonSal = 0
            GrandTotalTDSSalary = 0.0
            GrandTotalTDSnonSalary = 0.0
            countData = 0.0
            ' Both sheets are found by the names SheetName returns. worksheettds is the sheet
            ' whose rows are checked and rewritten; in this method worksheetchl only feeds the
            ' dictionary built below.
            worksheettds = SSExcelUtility.Worksheets(clsDeducteeForm.SheetName(29661))
            worksheetchl = SSExcelUtility.Worksheets(clsDeducteeForm.SheetName(29630))
            ' Screen updates stay suspended while cells are rewritten and recoloured. They resume
            ' at an EndUpdate call before the method returns.
            SSExcelUtility.BeginUpdate()
            updateSuspended = True

            ' Cells past the used range display as empty, so the Exit For at the first blank
            ' column 0 cell ends this loop before the extra 100 rows of the bound run out; rows 0
            ' to 2 of the sheet are not read.
            Dim rTDS As Integer = worksheetchl.GetDataRange.BottomRowIndex + 100
            ' dicTdsSection is recreated on each call, so it reflects the second sheet as it is
            ' now. Its keys are the row indices converted to String, such as "3" for the first row
            ' read; since row indices do not repeat, Add never meets a duplicate key here.
            dicTdsSection = New Dictionary(Of String, Integer)
            For rowTDS = 3 To rTDS
                If worksheetchl.Cells(rowTDS, 0).DisplayText = "" Then
                    Exit For
                Else
                    ' The value is Val of the displayed text converted to Integer, so leading
                    ' numeric text is kept, text that begins with a letter stores 0, and a
                    ' fractional value is rounded: "7.5" gives 7.5 and is stored as 8.
                    dicTdsSection.Add(rowTDS, Val(worksheetchl.Cells(rowTDS, 0).DisplayText))
                End If
            Next


            ' Counting starts at row 1 and stops at the first row whose columns 0 and 4 are both
            ' blank after trimming, so rnos becomes the number of consecutive rows from row 1 with
            ' text in either column. Example: text in rows 1 to 5 and a row 6 blank in both
            ' columns gives rnos = 5; the checks below then cover rows 2 to 5, and row 6 receives
            ' the clean-up of columns 14 and 16 at the end.
            Dim rangeSummary As Range = worksheettds.GetDataRange
            Dim rnos As Integer = 0
            For currentRowSummary = 1 To rangeSummary.BottomRowIndex
                If Trim(worksheettds.Cells(currentRowSummary, 0).DisplayText.ToString()) = "" And Trim(worksheettds.Cells(currentRowSummary, 4).DisplayText.ToString()) = "" Then
                    Exit For
                End If
                rnos = rnos + 1
            Next
            ' The count is copied into rowCountDeducteeEx, which keeps it after the method returns
            ' and is also passed to Fun_Check_V2_Data below.
            rowCountDeducteeEx = rnos

            ' Only counts above 50,000 enter this block; for smaller sheets issplitfileProcess is
            ' not touched by this method.
            If rowCountDeducteeEx > 50000 Then
                Dim analysenfile As Boolean = False
                ' When a file exists at the path made of Application.StartupPath joined to a
                ' SheetName text, its first line is assigned to a Boolean by Visual Basic's
                ' conversion rules, so it is expected to read as True or False. Text that does not
                ' convert throws, and the Catch reports the failure before any row has been
                ' checked.
                If File.Exists(Application.StartupPath & clsDeducteeForm.SheetName(41563)) Then
                    Using analysenReader As New StreamReader(Application.StartupPath & clsDeducteeForm.SheetName(41563))
                        analysenfile = analysenReader.ReadLine
                    End Using
                End If
                ' When the file is missing or gives False, Fun_Check_V2_Data decides instead. It
                ' works from the text of lblAssessName, the last character of strQuarter,
                ' actiontype and the row count.
                If analysenfile = False Then
                    analysenfile = cls_Export_Data_To_Bulk.Fun_Check_V2_Data(lblAssessName.Text, Strings.Right(strQuarter, 1), actiontype, rowCountDeducteeEx)
                End If
                ' The outcome is kept in issplitfileProcess. A False outcome stops the method only
                ' when the count is also above 100,000: 75,000 rows carry on with
                ' issplitfileProcess False, while 120,000 rows show the message and return. A True
                ' outcome carries on at any size.
                issplitfileProcess = analysenfile
                If analysenfile = False Then
                    If rowCountDeducteeEx > 100000 Then
                        MessageBox.Show(clsDeducteeForm.SheetName(41608), clsDeducteeForm.SheetName(12459))
                        ' EndUpdate has to run before Exit Sub because this return bypasses the
                        ' EndUpdate calls further down and the Catch; without it the workbook
                        ' would stay suspended.
                        SSExcelUtility.EndUpdate()
                        Exit Sub
                    End If
                End If
            End If

            ' blnQuarterData is reset on each pass before either branch runs; nothing in this
            ' method sets it to True.
            blnQuarterData = False
            ' This branch covers a sheet whose row 3, column 1 is blank while row 4, column 1 has
            ' text. It writes a fixed text into the blank cell, paints columns 1 to 5 of row 3
            ' red, and ends the pass without checking rows, logging to the error file or touching
            ' dtDeducteeEx.
            If Trim(worksheettds.Cells(3, 1).DisplayText.ToString()) = "" And Trim(worksheettds.Cells(4, 1).DisplayText.ToString()) <> "" Then
                worksheettds.Cells(3, 1).Value = clsDeducteeForm.SheetName(33356)
                For colIndex = 1 To 5
                    worksheettds.Cells(3, colIndex).FillColor = Color.Red
                Next
                ' This branch never reaches the EndUpdate at the end of the Else branch, so it
                ' balances BeginUpdate itself.
                SSExcelUtility.EndUpdate()
            Else
                ' SetCellProperties is called here, before the row checks, and again after them
                ' with the same second and third arguments, so the two calls bracket the checking
                ' pass.
                SetCellProperties(clsDeducteeForm.SheetName(41833), clsDeducteeForm.SheetName(40630), clsDeducteeForm.SheetName(42692))
                TraceInnerCode("")
                ' The table is only rebuilt when at least one row was counted. With rnos = 0 the
                ' row loop below does not run, so dtDeducteeEx keeps whatever it held before this
                ' call; with rnos = 1 the new table stays empty because the loop starts at row 2.
                If rnos > 0 Then
                    dtDeducteeEx = New DataTable
                    Dim col As DataColumn
                    ' Nine columns are created: one Integer, one String and seven Decimal. This
                    ' method fills the String column from column 19 and five Decimal columns from
                    ' columns 11, 12, 13, 14 and 16; the Integer column and the other two Decimal
                    ' columns stay DBNull in the rows added here.
                    col = dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(32872), GetType(Integer))
                    col = dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(41939), GetType(String))
                    col = dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(14266), GetType(Decimal))
                    col = dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(23944), GetType(Decimal))
                    col = dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(32454), GetType(Decimal))
                    col = dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(33042), GetType(Decimal))
                    col = dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(33071), GetType(Decimal))
                    dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(41958), GetType(Decimal))
                    col = dtDeducteeEx.Columns.Add(clsDeducteeForm.SheetName(24022), GetType(Decimal))
                End If

                ' Row 1 is not checked; the loop covers rows 2 to rnos. Each finished row adds one
                ' DataRow and raises countData by one, so after the loop countData equals the
                ' number of rows added in this pass.
                For currentRowSummary = 2 To rnos
                    Dim dr1 As DataRow = dtDeducteeEx.NewRow()
                    ' latestchallantsdonsal is reset per row and re-read from column 11 in the
                    ' column 8, 9 and 15 steps. The first two run before column 11's own step, so
                    ' they see the amount as entered, where a blank gives 0; the column 15 step
                    ' sees it after defaulting and CheckAmount.
                    Dim latestchallantsdonsal As Double = 0
                    ' intExSlNo is set before the blank test below, so when that test ends the
                    ' loop, intExSlNo also counts the row that stopped it. For a sheet whose
                    ' counted rows are 1 to 4, the last pass sets intExSlNo to 3.
                    intExSlNo = currentRowSummary - 1
                    ' This stop test looks at columns 0, 1 and 2, while the count above looked at
                    ' columns 0 and 4, so a row with text only in column 4 is counted yet ends the
                    ' checking here, leaving the rows after it unchecked.
                    If Trim(worksheettds.Cells(currentRowSummary, 0).DisplayText.ToString()) = "" And Trim(worksheettds.Cells(currentRowSummary, 1).DisplayText.ToString()) = "" And Trim(worksheettds.Cells(currentRowSummary, 2).DisplayText.ToString()) = "" Then
                        Exit For
                    End If
                    ' The progress text is built from rnos and countData, which at this point is
                    ' the number of rows finished earlier in this pass.
                    TraceInnerCode(clsDeducteeForm.SheetName(55325) & rnos & clsDeducteeForm.SheetName(33559) & countData)

                    ' Columns 0 to 36 are visited in order. The fill is set to white first, so red
                    ' from an earlier pass is cleared and only faults found now stay red. Columns
                    ' 18 and 36 have no case and only get this reset; columns 22 to 28 and 35 get
                    ' just the known-colour test shared by columns 21 to 35.
                    For colum = 0 To 36
                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                        Select Case colum
                            Case 0
                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                ' A blank section is logged; a non-blank one goes to
                                ' CheckTDSSection first. Only after that is the cell rewritten
                                ' trimmed and upper-cased, so CheckTDSSection sees the text as
                                ' entered, while later columns of this row read the normalised
                                ' text.
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    ' The row passed is currentRowSummary + 1 because Cells uses
                                    ' zero-based indices while sheet rows and A1 references are
                                    ' one-based. Row index 2 in column 0 is reported as row 3 with
                                    ' reference A3. The WriteErrorToErrorFile calls below pass the
                                    ' row the same way.
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(33616), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                Else
                                    Call CheckTDSSection(currentRowSummary, colum)
                                End If
                                worksheettds.Cells(currentRowSummary, colum).SetValue(Trim(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString()).ToUpper)
                            Case 1
                                ' From an assessmentyear of 2023 on, column 1 is filled from
                                ' column 2. When column 2 matches one of three values, a blank
                                ' column 1 gets a fixed value. Otherwise
                                ' GetSectionWiseTypeofDeductee's result is written over the cell
                                ' unless that result is empty or equals one particular value.
                                ' Earlier years go to RemoveWrongTypeofDeductee. CDbl throws on a
                                ' non-numeric assessmentyear, which ends the pass through the
                                ' Catch.
                                If CDbl(assessmentyear) >= 2023 Then
                                    ' Column 2 is only trimmed and upper-cased later, in its own
                                    ' case, so UCase is applied here to compare it in upper case.
                                    Dim TypeOfDeductee As String = UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 2).DisplayText))
                                    If TypeOfDeductee = clsDeducteeForm.SheetName(39991) Or TypeOfDeductee = clsDeducteeForm.SheetName(40033) Or TypeOfDeductee = clsDeducteeForm.SheetName(40012) Then
                                        Dim typevalue = clsDeducteeForm.SheetName(52772)
                                        If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText).Trim() = "" Then
                                            worksheettds.Cells(currentRowSummary, colum).Value = typevalue
                                        End If
                                    Else
                                        Dim typevalue = GetSectionWiseTypeofDeductee(currentRowSummary, colum, TypeOfDeductee)
                                        If typevalue <> clsDeducteeForm.SheetName(52777) And typevalue <> "" Then
                                            worksheettds.Cells(currentRowSummary, colum).Value = typevalue
                                        End If
                                    End If
                                Else
                                    RemoveWrongTypeofDeductee(currentRowSummary, colum)
                                End If

                            Case 2
                                worksheettds.Cells(currentRowSummary, colum).SetValue(Trim(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString()).ToUpper)
                                ' The cell is trimmed and upper-cased before IsValidPan sees it.
                                ' The validity test and the length test are separate, so a value
                                ' longer than 10 characters can log twice, the second entry with a
                                ' different first argument.
                                If IsValidPan(UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText))) = False Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42070), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                End If
                                If Len(UCase(worksheettds.Cells(currentRowSummary, colum).DisplayText)) > 10 Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29729), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(41991), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                End If
                            Case 3
                                If worksheettds.Cells(currentRowSummary, colum).FillColor.ToKnownColor().ToString().ToUpper = clsDeducteeForm.SheetName(39562) Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                End If
                                Call CheckPanRef(currentRowSummary, colum)
                            Case 4
                                ' Column 4 is the other column the row count tested; here only
                                ' emptiness is checked and reported.
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42093), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                End If

                            Case 5
                                ' A blank column 5 is given a default instead of being reported.
                                ' It is the same default text that columns 11, 12, 13, 14 and 16
                                ' receive when blank.
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(32019))
                                End If

                            Case 6
                                ' Three independent tests run on column 6. A blank cell is logged
                                ' twice, as blank and as zero, because Val of empty text is 0. A
                                ' negative amount is kept out of GrandTotalTDSSalary and is not
                                ' logged here. A zero logs only the zero entry, and positive
                                ' amounts go into the total.
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49686), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                End If
                                If ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) >= 0.0 Then
                                    GrandTotalTDSSalary = GrandTotalTDSSalary + ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)
                                End If
                                If Val(ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)) = 0.0 Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29729), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49686), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                End If
                            Case 7
                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                ' A blank date and a date rejected by chkValidDate are logged with
                                ' the same message; later columns of the row re-read column 7 with
                                ' IsDate rather than relying on this result.
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(44082), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                ElseIf chkValidDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)) = False Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(44082), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                End If
                            Case 8
                                ' The comparison date is a fixed prefix joined to assessmentyear +
                                ' 1: with assessmentyear "2020", followingYear is 2021 and
                                ' latestTDSdate ends in "2021". It is rebuilt only when column 15
                                ' has text.
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, 15).DisplayText) <> "" Then
                                    followingYear = Val(assessmentyear) + 1
                                    latestTDSdate = clsDeducteeForm.SheetName(12077) & followingYear
                                End If
                                ' Column 11 is read before its own step defaults it, so a blank
                                ' amount counts as 0 and is not positive.
                                latestchallantsdonsal = Val(worksheettds.Cells(currentRowSummary, 11).DisplayText.ToString)
                                ' Only a blank column 8 is changed. With a column 15 date and a
                                ' positive amount, one of two fixed values is written, the first
                                ' only when column 15 equals latestTDSdate and assessmentyear is
                                ' below 2010. CDate throws on column 15 text that is not a date,
                                ' ending the pass. With no column 15 text and a positive amount,
                                ' the fault is logged on column 15 and counted in
                                ' cellValueTDSnonSal.
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    If worksheettds.Cells(currentRowSummary, 15).DisplayText <> "" And latestchallantsdonsal > 0 Then
                                        If CDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 15).DisplayText)) = CDate(latestTDSdate) Then
                                            If CDbl(assessmentyear) < 2010 Then
                                                worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(17714))
                                            Else
                                                worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(32419))
                                            End If
                                        Else
                                            worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(32419))
                                        End If
                                    ElseIf worksheettds.Cells(currentRowSummary, 15).DisplayText = "" And latestchallantsdonsal > 0 Then
                                        worksheettds.Cells(currentRowSummary, 15).FillColor = Color.Red
                                        cellValueTDSnonSal = cellValueTDSnonSal + 1
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, 15).DisplayText.ToString(), clsDeducteeForm.SheetName(50603), worksheettds.Cells(currentRowSummary, 15).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                            Case 9
                                'TDS on Rate
                                If worksheettds.Cells(currentRowSummary, colum).FillColor.ToKnownColor().ToString().ToUpper = clsDeducteeForm.SheetName(39562) Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                End If
                                ' A blank rate gets a fixed default before CheckRateAmount runs,
                                ' and the minimum-rate tests below read the cell after that call.
                                If worksheettds.Cells(currentRowSummary, colum).DisplayText = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(55394))
                                End If
                                Call CheckRateAmount(currentRowSummary, colum)
                                latestchallantsdonsal = Val(worksheettds.Cells(currentRowSummary, 11).DisplayText.ToString)

                                ' section (column 0), typeofdeductee (column 20) and panStatus
                                ' (column 2) drive the minimum-rate rules; column 20 is read here
                                ' before its own step runs ConcernedPerson on it.
                                Dim section As String = ConvertToStringValue(worksheettds.Cells(currentRowSummary, 0).DisplayText)
                                Dim pan As String = ConvertToStringValue(worksheettds.Cells(currentRowSummary, 9).DisplayText)
                                Dim typeofdeductee As String = UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 20).DisplayText))
                                Dim panStatus As String = UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 2).DisplayText))
                                ' The minimum-rate rules apply only when assessmentyear is above
                                ' 2016. When column 2 matches one of three values, the floor
                                ' depends on the section in column 0: 5 for one section, 10 for
                                ' two others, 1 for another and 5 for the rest. Example: a row in
                                ' one of the two 10-floor sections with a rate of 7.5 is painted
                                ' red and logged.
                                If CDbl(assessmentyear) > 2016 Then
                                    If panStatus = clsDeducteeForm.SheetName(39991) Or panStatus = clsDeducteeForm.SheetName(40012) Or panStatus = clsDeducteeForm.SheetName(40033) Then
                                        If section.Trim().ToUpper() = clsDeducteeForm.SheetName(38272) Then
                                            If ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) < 5 Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49858), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        ElseIf (section.Trim().ToUpper() = clsDeducteeForm.SheetName(38284) Or section.Trim().ToUpper() = clsDeducteeForm.SheetName(44079)) Then
                                            If ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) < 10 Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49858), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        ElseIf section.Trim().ToUpper() = clsDeducteeForm.SheetName(50836) Then
                                            If ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) < 1 Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49858), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        ElseIf ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) < 5 Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49858), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                        ' For the section with a floor of 1, the column 7 date
                                        ' picks the bound. Before a fixed cut-off the rate may not
                                        ' exceed 1; on or after it, or when column 7 does not
                                        ' parse, the rate must be at least 1.
                                        If section.Trim().ToUpper() = clsDeducteeForm.SheetName(50836) Then
                                            If IsDate(Trim(worksheettds.Cells(currentRowSummary, 7).DisplayText.ToString)) AndAlso CDate(Trim(worksheettds.Cells(currentRowSummary, 7).DisplayText.ToString)) < CDate(clsDeducteeForm.SheetName(49837)) Then
                                                If ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) > 1 Then
                                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49858), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                                End If
                                            ElseIf ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) < 1 Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49858), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        End If

                                        If Not (section.Trim().ToUpper() = clsDeducteeForm.SheetName(38272) Or section.Trim().ToUpper() = clsDeducteeForm.SheetName(38284) Or section.Trim().ToUpper() = clsDeducteeForm.SheetName(44079) Or section.Trim().ToUpper() = clsDeducteeForm.SheetName(50836)) Then
                                            If Not (ConvertToDoubleValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) >= 5) Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49858), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        End If

                                    ElseIf CDbl(assessmentyear) >= 2021 Then
                                        ' When column 2 does not match those three values and
                                        ' assessmentyear is at least 2021, the floor is
                                        ' CheckTDSDefaultRate for the section, raised to at least
                                        ' 5: a default of 2 becomes 5, a default of 10 stays 10.
                                        ' The rate is flagged only if column 7 is a date on or
                                        ' after a fixed date, column 20 equals one fixed value,
                                        ' and the rate is below that floor.
                                        Dim rate = CheckTDSDefaultRate(worksheettds.Cells(currentRowSummary, 0).DisplayText.Trim())
                                        If rate < 5 Then
                                            rate = 5
                                        End If
                                        ' AndAlso and And share one precedence level and group
                                        ' from the left, so CDate is evaluated only when IsDate
                                        ' succeeds, while the column 20 and rate tests are
                                        ' evaluated either way.
                                        If IsDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) AndAlso CDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) >= CDate(clsDeducteeForm.SheetName(49925)) And typeofdeductee.ToUpper() = clsDeducteeForm.SheetName(53909) And Val(worksheettds.Cells(currentRowSummary, colum).DisplayText.Trim()) < rate Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49949), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                    End If
                                End If

                                ' Column 14 is read before its own step recomputes it in this
                                ' pass, so a zero rate is judged against the total as it stood
                                ' before the row was checked.
                                If Val(ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)) = 0.0 Then
                                    If Val(worksheettds.Cells(currentRowSummary, 14).DisplayText.ToString) > 0.0 Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49858), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                            Case 10
                                ' Column 10 is emptied on every row this loop reaches, whatever it
                                ' held.
                                worksheettds.Cells(currentRowSummary, colum).SetValue("")
                            Case 11
                                'TDS 
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(32019))
                                End If
                                ' CheckAmount runs after the default is written, and dr1 takes the
                                ' Decimal value of the cell after both steps, before the marker
                                ' test.
                                Call CheckAmount(currentRowSummary, colum)
                                dr1(clsDeducteeForm.SheetName(14266)) = ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)

                                ' InStr is one-based, so Len - 2 > position holds when more than
                                ' two characters follow the position where the marker starts.
                                ' Example: in 9-character text whose marker starts at position 6,
                                ' 7 > 6 flags the cell; in 8-character text with the marker at 6,
                                ' 6 > 6 does not. Of the columns using this test, only column 11
                                ' also adds to cellValueTDSnonSal.
                                If InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) > 0 Then
                                    If Len(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString()) - 2 > InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        cellValueTDSnonSal = cellValueTDSnonSal + 1
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(50083), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                            Case 12
                                'Interest 
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(32019))
                                End If
                                Call CheckAmount(currentRowSummary, colum)
                                ' This is the same marker rule as column 11 without the counter;
                                ' dr1 is filled after this test rather than before it.
                                If InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) > 0 Then
                                    If Len(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString()) - 2 > InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(50179), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                                dr1(clsDeducteeForm.SheetName(23944)) = ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)
                            Case 13
                                'others 
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(32019))
                                End If
                                Call CheckAmount(currentRowSummary, colum)
                                ' Column 13 follows the column 12 pattern with its own message.
                                If InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) > 0 Then
                                    If Len(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString()) - 2 > InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(50299), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                                dr1(clsDeducteeForm.SheetName(32454)) = ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)
                            Case 14
                                'Total      
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(32019))
                                End If
                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                ' Whatever was entered or defaulted, the cell is overwritten with
                                ' the sum of columns 11, 12 and 13, which were already defaulted
                                ' and checked earlier in this row. With 1000, 50 and 0 it becomes
                                ' 1050, and Val of the cell's display text is then added to
                                ' GrandTotalTDSnonSalary.
                                worksheettds.Cells(currentRowSummary, colum).SetValue(ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, 11).DisplayText) + ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, 12).DisplayText) + ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, 13).DisplayText))
                                GrandTotalTDSnonSalary = GrandTotalTDSnonSalary + Val(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString())

                                Call CheckAmount(currentRowSummary, colum)
                                ' A zero total is an error only when column 9 holds a positive
                                ' rate; the zero test and the marker test can both log the same
                                ' message.
                                If Val(ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)) = 0.0 Then
                                    If Val(worksheettds.Cells(currentRowSummary, 9).DisplayText.ToString) > 0.0 Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(50439), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                                If InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) > 0 Then
                                    If Len(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString()) - 2 > InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(50439), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                                dr1(clsDeducteeForm.SheetName(41958)) = ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)
                            Case 15
                                latestchallantsdonsal = Val(worksheettds.Cells(currentRowSummary, 11).DisplayText.ToString)
                                ' The date is cleared when the rate or the column 11 amount is
                                ' zero. A positive amount with no date is an error and, unless the
                                ' column 8 step already logged it, adds to cellValueTDSnonSal.
                                If Val(worksheettds.Cells(currentRowSummary, 9).DisplayText.ToString) = 0.0 Or latestchallantsdonsal = 0.0 Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue("")
                                End If
                                ' After the clearing above, a positive column 11 amount with no
                                ' date paints the cell red. Otherwise a date whose Val is 0, such
                                ' as text beginning with a letter, or a zero rate empties the
                                ' cell. Only a date that survives these tests goes to
                                ' CheckQuarterDate.
                                If latestchallantsdonsal > 0 And worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString() = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    If ConvertToStringValue(worksheettds.Cells(currentRowSummary, 8).DisplayText) <> "" Then
                                        cellValueTDSnonSal = cellValueTDSnonSal + 1
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(50603), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                ElseIf Val(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString) = 0.0 Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue("")
                                ElseIf Val(worksheettds.Cells(currentRowSummary, 9).DisplayText.ToString()) = 0.0 Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue("")
                                Else
                                    Call CheckQuarterDate(currentRowSummary, colum)
                                End If
                                ' CheckRateAmountNill receives only the row and runs whichever
                                ' branch above was taken.
                                Call CheckRateAmountNill(currentRowSummary)

                            Case 16
                                ' Like column 14, the cell ends as the sum of columns 11, 12 and
                                ' 13. The default and CheckAmount act on the entered value before
                                ' that overwrite; CheckInterestAmount, the marker test and dr1
                                ' then see the recomputed sum.
                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).SetValue(clsDeducteeForm.SheetName(32019))
                                End If
                                Call CheckAmount(currentRowSummary, colum)
                                worksheettds.Cells(currentRowSummary, colum).SetValue(ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, 11).DisplayText) + ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, 12).DisplayText) + ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, 13).DisplayText))

                                Call CheckInterestAmount(currentRowSummary, colum)
                                If InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) > 0 Then
                                    If Len(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString()) - 2 > InStr(worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(49190)) Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(50672), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                                dr1(clsDeducteeForm.SheetName(24022)) = ConvertToDecimalValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)
                            Case 17
                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                Call cellGradStatus(currentRowSummary, colum)
                            Case 19
                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                ' cellreplacetdsmismatch runs first, so the three tests after it
                                ' see the cell as that call leaves it. A zero value is an error
                                ' only with a positive rate in column 9. An empty one is an error
                                ' only with a positive total in column 14, which by now holds this
                                ' row's recomputed sum. All three use the same message.
                                Call cellreplacetdsmismatch(currentRowSummary, colum)
                                If chkValidTDSRateAmountCheck(currentRowSummary, colum) = False Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42226), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                End If
                                If Val(ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText)) = 0.0 Then
                                    If Val(worksheettds.Cells(currentRowSummary, 9).DisplayText.ToString) > 0.0 Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42226), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                                If Val(worksheettds.Cells(currentRowSummary, 14).DisplayText) > 0.0 And ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                    Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42226), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                End If
                                ' The String column receives Val of the text, so "12.50" is stored
                                ' from the number 12.5 rather than the text, and text beginning
                                ' with a letter is stored from 0.
                                dr1(clsDeducteeForm.SheetName(41939)) = Val(ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText))
                            Case 20

                                If worksheettds.Cells(currentRowSummary, colum).FillColor.ToKnownColor().ToString().ToUpper = clsDeducteeForm.SheetName(39562) Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                End If
                                ' TypeOfDeductee here holds column 30, rowSection holds column 0 and
                                ' panNumber holds column 2. sno is Val of column 11 converted to
                                ' Integer, so an amount below 0.5 gives 0.
                                Dim TypeOfDeductee As String = UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 30).DisplayText))
                                If (currentRowSummary = 3) Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                End If
                                Dim sno As Integer = Val(worksheettds.Cells(currentRowSummary, 11).DisplayText)
                                Dim rowSection = ConvertToStringValue(worksheettds.Cells(currentRowSummary, 0).DisplayText)
                                panNumber = ConvertToStringValue(worksheettds.Cells(currentRowSummary, 2).DisplayText)
                                ' ConcernedPerson runs on column 20 before its value is read back,
                                ' so the tests below use the cell as that call leaves it.
                                ' strConcernedPerson is not a local and is overwritten again in
                                ' the column 29 and 30 steps of this row.
                                Call ConcernedPerson(currentRowSummary, colum)
                                strConcernedPerson = UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 20).DisplayText))
                                ' One particular column 20 value is accepted only when column 2
                                ' matches one of three values; with any other column 2 it is
                                ' logged. When column 2 does match, this block does not flag the
                                ' cell.
                                If strConcernedPerson = clsDeducteeForm.SheetName(42567) Then
                                    If panNumber = clsDeducteeForm.SheetName(39991) Or panNumber = clsDeducteeForm.SheetName(40012) Or panNumber = clsDeducteeForm.SheetName(40033) Then
                                        If CDbl(assessmentyear) > 2016 Then
                                            If strConcernedPerson = clsDeducteeForm.SheetName(42567) Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                            ElseIf strConcernedPerson = "" Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            Else
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        End If
                                    Else
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                ElseIf strConcernedPerson <> "" Then
                                    If TypeOfDeductee.ToUpper = clsDeducteeForm.SheetName(18211) And strConcernedPerson = clsDeducteeForm.SheetName(53909) Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    ElseIf strConcernedPerson <> clsDeducteeForm.SheetName(29911) And strConcernedPerson <> clsDeducteeForm.SheetName(53909) And rowSection.Trim().ToUpper() <> clsDeducteeForm.SheetName(50836) And sno > 0 Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                    If rowSection.Trim().ToUpper = clsDeducteeForm.SheetName(44079) Or rowSection.Trim().ToUpper = clsDeducteeForm.SheetName(38272) Or rowSection.Trim().ToUpper = clsDeducteeForm.SheetName(38284) Then
                                        If Not (strConcernedPerson = clsDeducteeForm.SheetName(38483) Or strConcernedPerson = clsDeducteeForm.SheetName(38486) Or strConcernedPerson = clsDeducteeForm.SheetName(38287) Or strConcernedPerson = clsDeducteeForm.SheetName(42567)) Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                    ElseIf rowSection.Trim().ToUpper = clsDeducteeForm.SheetName(50836) Then
                                        ' For that section the restriction applies only when
                                        ' column 6 exceeds 5,000,000 and sno is 0; otherwise this
                                        ' group lets the value pass.
                                        If (Val(worksheettds.Cells(currentRowSummary, 6).DisplayText) > 5000000) And sno = 0 Then
                                            If Not (strConcernedPerson = clsDeducteeForm.SheetName(38489) Or strConcernedPerson = clsDeducteeForm.SheetName(38492)) Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        End If
                                    ElseIf Not (strConcernedPerson = clsDeducteeForm.SheetName(29911) Or strConcernedPerson = clsDeducteeForm.SheetName(38281) Or strConcernedPerson = clsDeducteeForm.SheetName(38287) Or strConcernedPerson = clsDeducteeForm.SheetName(38489) Or strConcernedPerson = clsDeducteeForm.SheetName(38492) Or strConcernedPerson = clsDeducteeForm.SheetName(53909)) Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If
                                End If
                                ' This test runs for that section whatever column 20 holds, blank
                                ' included, with the lower threshold of 500,000. For column 6 =
                                ' 600,000 and sno = 0, a column 20 value outside the allowed pair
                                ' is logged here.
                                If rowSection.Trim().ToUpper() = clsDeducteeForm.SheetName(50836) Then
                                    If (Val(worksheettds.Cells(currentRowSummary, 6).DisplayText) > 500000) And sno = 0 Then
                                        If Not (strConcernedPerson = clsDeducteeForm.SheetName(38489) Or strConcernedPerson = clsDeducteeForm.SheetName(38492)) Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                    End If
                                End If
                                ' Only rows with text in column 15 get this test, and it only
                                ' flags a blank column 20. When column 7 is a date inside a fixed
                                ' window, start included and end excluded, IsTanNoCompany decides.
                                ' For any other column 7, one that does not parse included,
                                ' IsValidSectionRate decides. Both receive the column 0 and column
                                ' 9 text.
                                If worksheettds.Cells(currentRowSummary, 15).DisplayText.ToString() <> "" Then
                                    If IsDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) AndAlso (CDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) >= CDate(clsDeducteeForm.SheetName(50873)) And CDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) < CDate(clsDeducteeForm.SheetName(49837))) Then
                                        If Not IsTanNoCompany(worksheettds.Cells(currentRowSummary, 0).DisplayText.ToString, worksheettds.Cells(currentRowSummary, 9).DisplayText.ToString) And strConcernedPerson = "" Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                    ElseIf Not IsValidSectionRate(worksheettds.Cells(currentRowSummary, 0).DisplayText.ToString, worksheettds.Cells(currentRowSummary, 9).DisplayText.ToString) And strConcernedPerson = "" Then
                                        worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                        Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42480), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                    End If

                                End If

                            Case 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35
                                ' Columns 21 to 35 share this fill test; the If/ElseIf chain below
                                ' then picks out columns 21 and 29 to 34 for their own rules.
                                If (worksheettds.Cells(currentRowSummary, colum).FillColor.ToKnownColor().ToString().ToUpper() = clsDeducteeForm.SheetName(39562)) Then
                                    worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                End If
                                If (colum = 21) Then
                                    ' From years after 2012, column 21 depends on column 20: one
                                    ' value makes column 21 required, another empties it, and
                                    ' other values leave it alone.
                                    If CDbl(assessmentyear) > 2012 Then
                                        If (UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 20).DisplayText)) = clsDeducteeForm.SheetName(29911)) Then
                                            If ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText) = "" Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(42570), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        ElseIf (UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 20).DisplayText)) = clsDeducteeForm.SheetName(38281)) Then
                                            worksheettds.Cells(currentRowSummary, colum).SetValue("")
                                        End If
                                    End If
                                ElseIf (colum = 29) Then
                                    ' Column 29 is checked from 2017 and only when column 2
                                    ' matches one of the three values. A blank cell is logged, two
                                    ' accepted values keep a white fill, and other non-blank
                                    ' values are left white without a log entry.
                                    ' strConcernedPerson now holds column 29.
                                    panNumber = ConvertToStringValue(worksheettds.Cells(currentRowSummary, 2).DisplayText)
                                    strConcernedPerson = UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, colum).DisplayText))
                                    If CDbl(assessmentyear) >= 2017 Then
                                        If (UCase(panNumber) = clsDeducteeForm.SheetName(39991) Or UCase(panNumber) = clsDeducteeForm.SheetName(40012) Or UCase(panNumber) = clsDeducteeForm.SheetName(40033)) Then
                                            If (strConcernedPerson = "") Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55407), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            ElseIf (UCase(strConcernedPerson) = clsDeducteeForm.SheetName(43636) Or UCase(strConcernedPerson) = clsDeducteeForm.SheetName(18211)) Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                            End If
                                        End If
                                    End If
                                ElseIf (colum = 30) Then
                                    ' From 2017, strConcernedPerson is overwritten with column 30,
                                    ' so after the row it holds column 30 for those years; column
                                    ' 30 is required when column 29 equals one particular value.
                                    If CDbl(assessmentyear) >= 2017 Then

                                        strConcernedPerson = UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 30).DisplayText))
                                        ' Column 29 is upper-cased before the compare, like the
                                        ' other code checks.
                                        If (UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 29).DisplayText)) = clsDeducteeForm.SheetName(43636)) Then
                                            If (strConcernedPerson = "") Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55492), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            Else
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.White
                                            End If
                                        End If
                                    End If
                                ElseIf (colum = 31) Then
                                    ' A blank or unparsable column 7 date, which column 7's own
                                    ' check reports, skips the date-bound checks of the row.
                                    If IsDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) AndAlso (CDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) >= CDate(clsDeducteeForm.SheetName(55573))) Then
                                        Dim secSource = UCase(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 20).DisplayText))
                                        ' For dated rows where column 20 is one of two values,
                                        ' column 31 must be one of two accepted values after
                                        ' trimming and upper-casing; a blank cell matches neither
                                        ' and is logged.
                                        If (secSource = clsDeducteeForm.SheetName(38287) Or secSource = clsDeducteeForm.SheetName(38489)) Then
                                            If (worksheettds.Cells(currentRowSummary, colum).DisplayText.Trim().ToUpper() <> clsDeducteeForm.SheetName(43636) And worksheettds.Cells(currentRowSummary, colum).DisplayText.Trim().ToUpper() <> clsDeducteeForm.SheetName(18211)) Then
                                                worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                                Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55594), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                            End If
                                        End If
                                    End If
                                ElseIf (colum = 32) Then
                                    ' The numeric test applies to any non-blank value, dated or
                                    ' not. For dated rows column 31 then governs column 32: one
                                    ' value makes it required and limits it to 5 characters after
                                    ' trimming, and the other requires it to be blank. Example:
                                    ' with the first value in column 31, "123456" passes IsNumeric
                                    ' but is logged as too long.
                                    If (worksheettds.Cells(currentRowSummary, 32).DisplayText <> "") Then
                                        If Not IsNumeric(worksheettds.Cells(currentRowSummary, 32).DisplayText) Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55651), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                    End If
                                    If IsDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) AndAlso (CDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) >= CDate(clsDeducteeForm.SheetName(55573))) Then
                                        If (worksheettds.Cells(currentRowSummary, 31).DisplayText.Trim().ToUpper() = clsDeducteeForm.SheetName(43636) And worksheettds.Cells(currentRowSummary, colum).DisplayText = "") Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55651), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        ElseIf (worksheettds.Cells(currentRowSummary, 31).DisplayText.Trim().ToUpper() = clsDeducteeForm.SheetName(43636) And worksheettds.Cells(currentRowSummary, colum).DisplayText.Trim().Length > 5) Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55651), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                        If (worksheettds.Cells(currentRowSummary, 31).DisplayText.Trim().ToUpper() = clsDeducteeForm.SheetName(18211) And worksheettds.Cells(currentRowSummary, colum).DisplayText.Trim().Length > 0) Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55651), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                    End If
                                ElseIf (colum = 33) Then
                                    If IsDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) AndAlso (CDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) >= CDate(clsDeducteeForm.SheetName(55573))) Then

                                        ' Column 33 follows column 31 like column 32 does, without
                                        ' the numeric and length tests: it is required for one
                                        ' value and must be left blank for the other.
                                        If (worksheettds.Cells(currentRowSummary, 31).DisplayText.Trim().ToUpper() = clsDeducteeForm.SheetName(43636) And worksheettds.Cells(currentRowSummary, colum).DisplayText = "") Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55696), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                        If (worksheettds.Cells(currentRowSummary, 31).DisplayText.Trim().ToUpper() = clsDeducteeForm.SheetName(18211) And worksheettds.Cells(currentRowSummary, colum).DisplayText <> "") Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55696), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                    End If
                                ElseIf (colum = 34) Then
                                    ' Unlike columns 31 to 33, this rule uses the calendar year of
                                    ' the column 7 date: any date in 2023 or later makes column 34
                                    ' required.
                                    If IsDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText)) AndAlso Year(CDate(ConvertToStringValue(worksheettds.Cells(currentRowSummary, 7).DisplayText))) >= 2023 Then

                                        If (worksheettds.Cells(currentRowSummary, colum).DisplayText = "") Then
                                            worksheettds.Cells(currentRowSummary, colum).FillColor = Color.Red
                                            Call WriteErrorToErrorFile(clsDeducteeForm.SheetName(29661), currentRowSummary + 1, worksheettds.Cells(currentRowSummary, colum).DisplayText.ToString(), clsDeducteeForm.SheetName(55067), worksheettds.Cells(currentRowSummary, colum).GetReferenceA1().ToString(), clsDeducteeForm.SheetName(17711))
                                        End If
                                    End If
                                End If

                        End Select
                    Next

                    ' The DataRow is added only after every column of the row is handled; a row
                    ' that ends the loop at the blank test above is not added, and neither is a
                    ' row whose checks throw.
                    countData += 1
                    dtDeducteeEx.Rows.Add(dr1)
                Next

                ' Row rnos + 1 is the first row after the counted ones, index 6 in the five-row
                ' example above; a blank or zero value in its columns 14 and 16 is emptied.
                If Val(Trim(worksheettds.Cells(rnos + 1, 14).DisplayText.ToString())) = 0.0 Then
                    worksheettds.Cells(rnos + 1, 14).SetValue("")
                End If

                If Val(Trim(worksheettds.Cells(rnos + 1, 16).DisplayText.ToString)) = 0.0 Then
                    worksheettds.Cells(rnos + 1, 16).SetValue("")
                End If

                ' The normal path ends the suspension here and clears updateSuspended, so the
                ' Catch does not call EndUpdate again if a call after this point throws.
                SSExcelUtility.EndUpdate()
                updateSuspended = False
                ' intExSlNo is only written inside the row loop, so when that loop does not run it
                ' keeps its earlier value. When that value is zero, a row 2 with text in columns
                ' 0, 2 and 4 counts as one row.
                If intExSlNo = 0.0 Then
                    If Trim(worksheettds.Cells(2, 0).DisplayText.ToString()) <> "" And Trim(worksheettds.Cells(2, 4).DisplayText.ToString()) <> "" And Trim(worksheettds.Cells(2, 2).DisplayText.ToString()) <> "" Then
                        intExSlNo = 1.0
                    End If
                End If

                ' scrollTDSTextControlExcel and the closing SetCellProperties run after screen
                ' updates have resumed.
                scrollTDSTextControlExcel()
                SetCellProperties(clsDeducteeForm.SheetName(52473), clsDeducteeForm.SheetName(40630), clsDeducteeForm.SheetName(42692))
            End If
        Catch excp As Exception
            ' EndUpdate runs only while this method still holds the suspension; SetCellProperties
            ' then receives the exception object itself.
            If updateSuspended Then SSExcelUtility.EndUpdate()
            SetCellProperties(excp, clsDeducteeForm.SheetName(40630), clsDeducteeForm.SheetName(55743))
            scrollTDSTextControlExcel()
            ' The message shows currentRowSummary + 1 and colum + 1, turning zero-based indices
            ' into one-based row and column numbers, with the trimmed column 4 and column 2 text
            ' of that row. Example: a failure at row index 7 while checking column index 9 is
            ' reported as row 8, column 10.
            MsgBox(clsDeducteeForm.SheetName(55784) + CStr(currentRowSummary + 1) + clsDeducteeForm.SheetName(55857) + CStr(colum + 1) + clsDeducteeForm.SheetName(55884) + Trim(worksheettds.Cells(currentRowSummary, 4).DisplayText) + clsDeducteeForm.SheetName(42858) + Trim(worksheettds.Cells(currentRowSummary, 2).DisplayText) + clsDeducteeForm.SheetName(42883) & excp.Message)
        End Try
    End Sub

End Class
End Namespace
