' Shows per-return certification results in the LvwCertificate list view and exports that list to
' an .xlsx file. FillArray replaces the list from an ArrayList of eight-element rows, while Fill
' and FillDetail append rows from a DataRow or DataTable, continuing the serial numbers. In Fill
' and FillDetail, the date column depends on OnlineFVU.txt2. The export button copies the list,
' header row first, into a ReoGrid worksheet and saves it; CreateNormalExcel builds a similar
' sheet through late-bound Excel automation. The close and proceed buttons share the OnlineFVU.Bl
' flag with outside code, which ends True only when the user confirms proceeding.
Imports System.IO
Imports System.Windows
Imports System.Runtime.CompilerServices
Imports unvell.ReoGrid.IO
Imports unvell.ReoGrid.Events
Imports unvell.ReoGrid

Namespace ExcelTestVB
Public Class Frm_CertifiacteErrorList

#Region "Vriable declaration"

    ''' <summary>
    ''' Public and replaced with a new dialog on each CreateNormalExcel run, so after a run it still
    ''' holds the file name last chosen there.
    ''' </summary>
    Public cdlSaveDialog As SaveFileDialog

#End Region ' Vriable declaration

#Region "Methods"

    ''' <summary>
    ''' Clears the list and rebuilds it from Arylist, where each element is indexed 0 to 7. The
    ''' column order matches Fill and FillDetail, so the export code sees the same layout whichever
    ''' method filled the list.
    ''' </summary>
    Public Sub FillArray(ByVal Arylist As ArrayList)
        Dim itm As ListViewItem
        Dim Mrowcnt As Integer = Arylist.Count
        Try

            LvwCertificate.Items.Clear()

            ' Serial numbers start at 1 because the list was just cleared, unlike Fill and
            ' FillDetail, which continue from the current count.
            For CNT As Integer = 0 To Arylist.Count - 1 Step 1
                itm = LvwCertificate.Items.Add(CNT + 1)
                itm.SubItems.Add(Arylist(CNT)(0))
                itm.SubItems.Add(Arylist(CNT)(1))
                itm.SubItems.Add(Arylist(CNT)(2))
                ' Element 3 must convert to a date; it is shown as two-digit day, abbreviated
                ' month name and four-digit year, with the time part dropped.
                itm.SubItems.Add(Convert.ToDateTime(Arylist(CNT)(3)).Date.ToString("dd-MMM-yyyy"))
                ' Two decimals, a leading zero and no digit grouping, so 12345.6 becomes
                ' "12345.60" and 0.5 becomes "0.50". A Nothing element becomes "" and CDbl("")
                ' throws, which ends the loop in the Catch.
                itm.SubItems.Add(FormatNumber(CDbl("" & Arylist(CNT)(4)), 2, TriState.True, TriState.False, TriState.False))
                ' Element 5 is the section (e.g. 194C), shown as it is.
                itm.SubItems.Add(Arylist(CNT)(5))
                itm.SubItems.Add(Arylist(CNT)(6))
                itm.SubItems.Add(Arylist(CNT)(7))
            Next
            ShProperty.NormalProperty()

        Catch ex As Exception
            ' NormalProperty runs on both paths, but rows added before a failing element stay in
            ' the list.
            ShProperty.NormalProperty()
        End Try
    End Sub

    ''' <summary>
    ''' Appends one row without clearing the list, numbered one past the current item count. There
    ''' is no Try, so a bad date or number throws to the caller after the row has been partly built.
    ''' </summary>
    Public Sub Fill(ByVal row As DataRow, ByVal Remark As String)
        Dim itm As ListViewItem
        Dim i As Integer = LvwCertificate.Items.Count
        itm = LvwCertificate.Items.Add(i + 1 & "")
        itm.SubItems.Add("" & row("DeductorTan"))
        itm.SubItems.Add("" & row("FinancialYear"))
        itm.SubItems.Add("" & row("QuarterNo"))
        ' In "Certify" mode the stored value goes through
        ' FillTDSRegularExcel.FromDateToDateTimeWEB before date conversion; otherwise it is
        ' converted directly.
        If OnlineFVU.txt2 = "Certify" Then
            itm.SubItems.Add(CStr(Convert.ToDateTime(FillTDSRegularExcel.FromDateToDateTimeWEB(row("FVUFileGrnDate"))).Date))
        Else
            itm.SubItems.Add(CStr(Convert.ToDateTime(row("FVUFileGrnDate")).Date))
        End If
        itm.SubItems.Add(FormatNumber(CDbl("" & row("TotalTDSAmount")), 2, TriState.True, TriState.False, TriState.False))
        ' The warning count uses four decimals, so 3 is shown as "3.0000".
        itm.SubItems.Add(FormatNumber(CDbl("" & row("TotCntWarningLine")), 4, TriState.True, TriState.False, TriState.False))
        itm.SubItems.Add("" & row("TotCntError"))
        itm.SubItems.Add(Remark & "")
    End Sub


    ''' <summary>
    ''' Appends one row per DataTable row, reading columns by position (4, 3, 7, 5, 11, 9, 1) to
    ''' match Fill's column order. Renaming or reordering the source columns silently shifts the
    ''' display.
    ''' </summary>
    Public Sub FillDetail(ByVal DT As DataTable, ByVal Remark As String)
        Dim itm As ListViewItem
        Dim Row As Integer = LvwCertificate.Items.Count

        LvwCertificate.View = View.Details
        For Each dtRow As DataRow In DT.Rows
            itm = LvwCertificate.Items.Add(Row + 1 & "")
            itm.SubItems.Add("" & dtRow(4))
            itm.SubItems.Add("" & dtRow(3))
            itm.SubItems.Add("" & dtRow(7))
            If OnlineFVU.txt2 = "Certify" Then
                ' In "Certify" mode column 5 must convert to Long before FromDateToDateTimeWEB is
                ' applied, unlike Fill, which passes the raw value.
                Dim ft As String = FillTDSRegularExcel.FromDateToDateTimeWEB(CLng(dtRow(5)))
                itm.SubItems.Add(CStr(Convert.ToDateTime(ft).Date))
            Else
                itm.SubItems.Add(CStr(Convert.ToDateTime(dtRow(5)).Date))
            End If
            itm.SubItems.Add(FormatNumber(CDbl("" & dtRow(11)), 2, TriState.True, TriState.False, TriState.False))
            itm.SubItems.Add(FormatNumber(CDbl("" & dtRow(9)), 4, TriState.True, TriState.False, TriState.False))
            itm.SubItems.Add("" & dtRow(1))
            itm.SubItems.Add(Remark & "")
            ' Keeps numbering consecutive within the batch, so three rows appended to a list of 2
            ' are numbered 3, 4 and 5.
            Row += 1
        Next

    End Sub

#End Region

#Region "Button Click Event"
    ''' <summary>
    ''' Close does not end this handler, so the flag is still cleared, marking that the user did not
    ''' choose to proceed.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
        OnlineFVU.Bl = False
    End Sub

#End Region ' Button Click Event

#Region "Frem Load Event"
    ''' <summary>
    ''' Any exception from theming is swallowed, so the form always finishes loading.
    ''' </summary>
    Private Sub Frm_CertifiacteErrorList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            WebControlCS.Theme.ApplyTheme(Me, ShProperty.ThemeSetting)
            LvwCertificate.View = View.Details
        Catch ex As Exception
        End Try

    End Sub

#End Region '"Fream Load Event"

#Region "Public Sub Export To Excel"
    ''' <summary>
    ''' Builds the workbook in a ReoGrid control that is never shown, then lets the user pick a
    ''' path, saves and opens the file.
    ''' </summary>
    Private Sub ExportToXLSX()
        Try
            Dim saveDialogX As SaveFileDialog = New SaveFileDialog()

            ' An empty list shows a message and returns before any grid is created.
            If (LvwCertificate.Items.Count() = 0) Then
                Dim result = MessageBox.Show("No Data To Export", "No Data")
                Return
            End If

            Dim grid = New unvell.ReoGrid.ReoGridControl()
            grid.Worksheets.Clear()
            Dim sheet = grid.NewWorksheet()
            ' One header row plus one extra row, so 3 items give 5 rows: the header in row 0, data
            ' in rows 1 to 3 and a blank row 4.
            sheet.SetRows(LvwCertificate.Items.Count + 2)

            For i = 0 To LvwCertificate.Columns.Count - 1
                ' Header cells take the list column captions, bold on light gray.
                sheet.Cells(0, i).Data = LvwCertificate.Columns(i).Text
                sheet.Cells(0, i).Style.Bold = True
                sheet.Cells(0, i).Style.BackColor = System.Drawing.Color.LightGray
            Next

            For i = 0 To LvwCertificate.Items.Count - 1
                For k = 0 To LvwCertificate.Columns.Count - 1
                    ' Items with fewer subitems than columns leave the remaining cells empty
                    ' instead of throwing.
                    If LvwCertificate.Items(i).SubItems.Count > k Then

                        ' SubItems(0) is the item's own text, so column 0 receives the serial
                        ' number.
                        sheet.Cells(i + 1, k).Data = LvwCertificate.Items(i).SubItems(k).Text
                    End If
                    ' Column widths are fitted only while the last item is written, after all data
                    ' is in place.
                    If i = LvwCertificate.Items.Count - 1 Then
                        Dim bl As Boolean = sheet.AutoFitColumnWidth(k, False)
                    End If
                Next k

            Next i

            Dim r As unvell.ReoGrid.RangePosition
            ' The border range covers every set row, including the trailing blank row.
            r = New unvell.ReoGrid.RangePosition(0, 0, LvwCertificate.Items.Count() + 2, LvwCertificate.Columns.Count)
            sheet.SetRangeBorders(r, unvell.ReoGrid.BorderPositions.All, unvell.ReoGrid.RangeBorderStyle.BlackSolid)

            sheet.Name = "TDSRegular"

            saveDialogX.FileName = "TDSCertificateErrorList.xlsx"
            saveDialogX.Filter = "Excel Worksheets(*.xlsx)|*.xlsx"

            If saveDialogX.ShowDialog() = DialogResult.OK Then
                ' Only an OK result saves; cancelling discards the grid without a message.
                grid.Save(saveDialogX.FileName, unvell.ReoGrid.IO.FileFormat.Excel2007)
                Dim result = MessageBox.Show("Export success.")
                ' Opens the saved file with whatever program the system associates with .xlsx.
                System.Diagnostics.Process.Start(saveDialogX.FileName)
            End If
        Catch ex As Exception
            ' Any failure while building, saving or opening is reported in a message box and not
            ' logged.
            MessageBox.Show("Error while export" + ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Writes the list into a workbook through late-bound Object calls, then saves it, closes it
    ''' and ends Excel processes. Errors are logged through ShProperty.LogError.
    ''' </summary>
    Private Sub CreateNormalExcel()
        Dim objExcel As Object
        Dim objWorkbook As Object
        Try
            If LvwCertificate.Items.Count = 0 Then
                MessageBox.Show("No Data To Export", "No Data")
                Exit Sub
            End If

            ' DoEvents lets pending window messages run so the wait state can repaint before the
            ' long export loop.
            ShProperty.WaitProperty("Please wait ... Generating Excel file...")
            Application.DoEvents()

            objWorkbook = objExcel.Workbooks.Add
            Dim objSheet As Object = objWorkbook.ActiveSheet
            objSheet.Name = "Certification Error List"   'name of work sheet tab
            objSheet.Activate()
            objSheet.Activate()
            Dim cntRow As Integer = 0
            Dim cntCol As Integer = 0
            ' The layout depends on the year of ShProperty.CurrentDate: earlier years get a
            ' generic header loop, later ones get nine headers with fixed widths.
            If Year(ShProperty.CurrentDate) < 2010 Then
                With objSheet
                    For cntCol = 1 To LvwCertificate.Columns.Count
                        .Columns(cntCol).ColumnWidth = 12
                        .Cells(1, cntCol) = LvwCertificate.Columns(cntCol).Text
                        .Cells(1, cntCol).Font.Bold = True
                        .Cells(1, cntCol).Font.Color = RGB(0, 20, 200)
                    Next
                End With

                For cntRow = 1 To LvwCertificate.Items.Count
                    For cntCol = 0 To LvwCertificate.Columns.Count - 1
                        If cntCol = 0 Then
                            objExcel.ActiveSheet.Cells(cntRow + 1, cntCol + 1) = LvwCertificate.Items(cntRow).Text
                        Else
                            objExcel.ActiveSheet.Cells(cntRow + 1, cntCol + 1) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                        End If
                    Next
                Next
            Else
                ' Fixed widths per header column, with the widest (60) for column 9.
                With objExcel.ActiveSheet
                    .Cells(1, 1) = LvwCertificate.Columns(0).Text
                    .Cells(1, 1).Font.Bold = True
                    .Cells(1, 1).Font.Color = RGB(0, 20, 200)
                    .Columns(2).ColumnWidth = 40
                    .Cells(1, 2) = LvwCertificate.Columns(1).Text
                    .Cells(1, 2).Font.Bold = True
                    .Cells(1, 2).Font.Color = RGB(0, 20, 200)
                    .Columns(3).ColumnWidth = 15
                    .Cells(1, 3) = LvwCertificate.Columns(2).Text
                    .Cells(1, 3).Font.Bold = True
                    .Cells(1, 3).Font.Color = RGB(0, 20, 200)
                    .Columns(4).ColumnWidth = 10
                    .Cells(1, 4) = LvwCertificate.Columns(3).Text
                    .Cells(1, 4).Font.Bold = True
                    .Cells(1, 4).Font.Color = RGB(0, 20, 200)
                    .Columns(5).ColumnWidth = 10
                    .Cells(1, 5) = LvwCertificate.Columns(4).Text
                    .Cells(1, 5).Font.Bold = True
                    .Cells(1, 5).Font.Color = RGB(0, 20, 200)
                    .Columns(6).ColumnWidth = 12
                    .Cells(1, 6) = LvwCertificate.Columns(5).Text
                    .Cells(1, 6).Font.Bold = True
                    .Cells(1, 6).Font.Color = RGB(0, 20, 200)
                    .Columns(7).ColumnWidth = 8
                    .Cells(1, 7) = LvwCertificate.Columns(6).Text
                    .Cells(1, 7).Font.Bold = True
                    .Cells(1, 7).Font.Color = RGB(0, 20, 200)
                    .Columns(8).ColumnWidth = 15
                    .Cells(1, 8) = LvwCertificate.Columns(7).Text
                    .Cells(1, 8).Font.Bold = True
                    .Cells(1, 8).Font.Color = RGB(0, 20, 200)
                    .Columns(9).ColumnWidth = 60
                    .Cells(1, 9) = LvwCertificate.Columns(8).Text
                    .Cells(1, 9).Font.Bold = True
                    .Cells(1, 9).Font.Color = RGB(0, 20, 200)
                End With

                For cntRow = 0 To LvwCertificate.Items.Count - 1
                    ' Subitem index n goes to sheet column n + 1, so a tenth subitem would land in
                    ' column J; data starts on sheet row 2 under the header.
                    For cntCol = 0 To LvwCertificate.Items(cntRow).SubItems.Count - 1
                        If cntCol = 0 Then
                            objExcel.ActiveSheet.Cells(cntRow + 2, cntCol + 1) = LvwCertificate.Items(cntRow).Text
                        Else
                            With objExcel.ActiveSheet
                                If cntCol = 1 Then
                                    .Cells(cntRow + 2, 2) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                ElseIf cntCol = 2 Then
                                    .Cells(cntRow + 2, 3) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                ElseIf cntCol = 3 Then
                                    .Cells(cntRow + 2, 4) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                ElseIf cntCol = 4 Then
                                    .Cells(cntRow + 2, 5) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                ElseIf cntCol = 5 Then
                                    .Cells(cntRow + 2, 6) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                ElseIf cntCol = 6 Then
                                    .Cells(cntRow + 2, 7) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                ElseIf cntCol = 7 Then
                                    .Cells(cntRow + 2, 8) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                ElseIf cntCol = 8 Then
                                    .Cells(cntRow + 2, 9) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                ElseIf cntCol = 9 Then
                                    .Cells(cntRow + 2, 10) = LvwCertificate.Items(cntRow).SubItems(cntCol).Text
                                End If
                            End With
                        End If
                    Next
                Next
            End If
            ' Column widths are fitted across A to J after all cells are written.
            objSheet.Range("A1:J1").EntireColumn.AutoFit = True

            ShProperty.NormalProperty()

            cdlSaveDialog = New SaveFileDialog
            cdlSaveDialog.FileName = "TDSCertificateErrorList.xlsx"
            cdlSaveDialog.Filter = "Excel Worksheets(*.xlsx)|*.xlsx"

            Dim DialogResult As DialogResult = cdlSaveDialog.ShowDialog
            ' Saving depends only on a non-empty file name, and the name is preset above.
            If cdlSaveDialog.FileName <> "" Then
                objWorkbook.SaveAs(cdlSaveDialog.FileName)
            End If
            objWorkbook.Close()
            objExcel = Nothing
            Dim bl = MsgBox("Generation of Excel file completed successfully.")
            ' Ends every running process named EXCEL, not just the one used here.
            For Each proc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("EXCEL")
                proc.Kill()
            Next
        Catch ex As Exception
            ' Closes the workbook, restores the normal state and ends Excel processes, the same
            ' cleanup as the success path, then logs the error.
            objWorkbook.Close()
            objExcel = Nothing
            ShProperty.NormalProperty()
            For Each proc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("EXCEL")
                proc.Kill()
            Next
            ShProperty.LogError(ex, Me.Name, "CreateNormalExcel")
        End Try
    End Sub

    Private Sub Btn_ExportExcel_Click(sender As Object, e As EventArgs) Handles Btn_ExportExcel.Click
        ExportToXLSX()
    End Sub

    ''' <summary>
    ''' Opens FrmCertification modally for ShProperty.TblQtrId with an empty second argument and
    ''' keeps the form in ShProperty.CertForm.
    ''' </summary>
    Private Sub BtnProceed_Click(sender As Object, e As EventArgs)
        ShProperty.CertForm = New FrmCertification
        ShProperty.CertForm.filldata(ShProperty.TblQtrId, "")
        Dim ds As System.Windows.Forms.DialogResult = ShProperty.CertForm.ShowDialog
    End Sub

    ''' <summary>
    ''' The flag is cleared first, so answering No (the default button) leaves it False and the form
    ''' open; only Yes sets it True and closes the form.
    ''' </summary>
    Private Sub BtnProceed_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles BtnProceed.Click
        OnlineFVU.Bl = False
        If MessageBox.Show("Do you want to Proceed without fixing error?", "Proceed", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            OnlineFVU.Bl = True
            Me.Close()
            Exit Sub
        End If
    End Sub
End Class
End Namespace
