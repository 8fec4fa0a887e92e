' When an error row in the list is double-clicked, the spreadsheet jumps to the cell that row
' names and marks it red. Other handlers here close the cell editor when focus leaves the
' spreadsheet, hook two menu items to deductee filtering, and start certificate generation from a
' row count read off the deductor sheet. A timer sends thirteen numbered key steps and then hands
' over to a second timer. The module-level g_applicableforms value decides which sheet names and
' cell positions are used. The Count field carries the step number between timer ticks.
Imports ExcelTestVB.BrasatiaWareExcelUtil
Imports devDeptRegistration
Imports ExcelTestVB.ClsIniHandler
Imports DevExpress.Spreadsheet
Imports System.Xml.XPath
Imports DevExpress.Spreadsheet.Formulas
Imports System.Environment
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Holds the result of the message box shown by the certificate button when the department
    ''' login is not opened.
    ''' </summary>
    Dim res As System.Windows.Forms.DialogResult
    Dim Count1 As Integer
    ''' <summary>
    ''' Step counter for Timer3. It runs from 1 to 13 and is reset to 0 when the timer sequence
    ''' finishes.
    ''' </summary>
    Dim Count As Integer


    ''' <summary>
    ''' FUNCTION FOR SHOWING ERROR DETAIL AS LINK IN ERROR LIST VIEW
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LVErrorList_DoubleClick(sender As Object, e As EventArgs) Handles LVErrorList.DoubleClick
        ' Every branch reads FocusedItem, so a row must have focus. Subitem 1 gives the sheet name
        ' and subitem 5 gives an A1-style cell reference.
        Dim CellValue As String = ""
        ' Keys sent later with SendKeys go to whichever control has focus, so the spreadsheet is
        ' focused before any of them are sent.
        SpreadsheetControl1.Focus()

        ' For form 26Q, header errors are listed under "Bank Challan Details". Other forms list them
        ' under the deductor details sheet, as the verification names it. Both are reached through WSD.
        If g_applicableforms = "26Q" Then

            ' Example: a row with subitem 1 "Bank Challan Details" and subitem 5 "C12" activates
            ' that sheet, selects C12 and fills it red.
            If LVErrorList.FocusedItem.SubItems.Item(1).Text = "Bank Challan Details" Then

                wb = SpreadsheetControl1.Document
                wb.Worksheets.ActiveWorksheet = wb.Worksheets.Item("Bank Challan Details")
                CellValue = LVErrorList.FocusedItem.SubItems.Item(5).Text
                ' The same reference string is used both as a Range address on the sheet object
                ' and as a Cells index on the active worksheet.
                WSD.SelectedCell = WSD.Range(CellValue)
                wb.Worksheets.ActiveWorksheet.SelectedCell = wb.Worksheets.ActiveWorksheet.Cells(CellValue)

                ' The red fill stays on the cell after the jump, and this handler never clears it.
                WSD.SelectedCell.FillColor = Color.Red
                ' "~" sends Enter and "{TAB}" sends Tab to the focused spreadsheet.
                SendKeys.Send("~")
                SendKeys.Send("{TAB}")
                ' The cell is selected again from the same reference and scrolled into view, so
                ' the marked cell ends up visible.
                SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(CellValue)
                SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)

            End If

        Else
            ' For forms other than 26Q, the sheet name is matched against Parameters_Sheet's
            ' current name rather than a fixed string.
            If LVErrorList.FocusedItem.SubItems.Item(1).Text = Parameters_Sheet.Name Then

                wb = SpreadsheetControl1.Document
                wb.Worksheets.ActiveWorksheet = wb.Worksheets.Item(Parameters_Sheet.Name)
                CellValue = LVErrorList.FocusedItem.SubItems.Item(5).Text
                WSD.SelectedCell = WSD.Range(CellValue)
                wb.Worksheets.ActiveWorksheet.SelectedCell = wb.Worksheets.ActiveWorksheet.Cells(CellValue)

                WSD.SelectedCell.FillColor = Color.Red
                SendKeys.Send("~")
                SendKeys.Send("{TAB}")
                SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(CellValue)
                SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)

            End If

        End If


        ' This check applies to every form and is a separate If, so it is tested even after one of
        ' the blocks above has matched.
        If LVErrorList.FocusedItem.SubItems.Item(1).Text = cDeductee Then

            SpreadsheetControl1.Focus()

            wb = SpreadsheetControl1.Document
            wb.Worksheets.ActiveWorksheet = wb.Worksheets.Item(cDeductee)
            CellValue = LVErrorList.FocusedItem.SubItems.Item(5).Text
            WSD1.SelectedCell = WSD1.Range(CellValue)
            wb.Worksheets.ActiveWorksheet.SelectedCell = wb.Worksheets.ActiveWorksheet.Cells(CellValue)

            WSD1.SelectedCell.FillColor = Color.Red
            SendKeys.Send("~")
            SendKeys.Send("{TAB}")
            SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(CellValue)
            SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)

        End If

        If g_applicableforms = "26Q" Then

            ' A row naming either "Challan Details" or "Deductee Details 2" always opens the
            ' "Deductee Details 2" sheet through WSD2.
            If LVErrorList.FocusedItem.SubItems.Item(1).Text = "Deductee Details 2" Or LVErrorList.FocusedItem.SubItems.Item(1).Text = "Challan Details" Then

                SpreadsheetControl1.Focus()

                CellValue = LVErrorList.FocusedItem.SubItems.Item(5).Text
                Dim wbDoc As IWorkbook = SpreadsheetControl1.Document
                wbDoc.Worksheets.ActiveWorksheet = wbDoc.Worksheets.Item("Deductee Details 2")
                WSD2.SelectedCell = WSD2.Range(CellValue)
                wbDoc.Worksheets.ActiveWorksheet.SelectedCell = wbDoc.Worksheets.ActiveWorksheet.Cells(CellValue)

                WSD2.SelectedCell.FillColor = Color.Red
                SendKeys.Send("~")
                SendKeys.Send("{TAB}")
                SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(CellValue)
                SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)

            End If
        Else

            ' The 26Q branch and this one do the same steps, so for these two sheet names the form
            ' type does not change the result.
            If LVErrorList.FocusedItem.SubItems.Item(1).Text = "Challan Details" Or LVErrorList.FocusedItem.SubItems.Item(1).Text = "Deductee Details 2" Then

                SpreadsheetControl1.Focus()

                CellValue = LVErrorList.FocusedItem.SubItems.Item(5).Text
                Dim wbDoc As IWorkbook = SpreadsheetControl1.Document
                wbDoc.Worksheets.ActiveWorksheet = wbDoc.Worksheets.Item("Deductee Details 2")
                WSD2.SelectedCell = WSD2.Range(CellValue)
                wbDoc.Worksheets.ActiveWorksheet.SelectedCell = wbDoc.Worksheets.ActiveWorksheet.Cells(CellValue)

                WSD2.SelectedCell.FillColor = Color.Red
                SendKeys.Send("~")
                SendKeys.Send("{TAB}")
                SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(CellValue)
                SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)

            End If
        End If

        ' Sheet4, Sheet5 and Sheet6 all mark their cells through WSD3. Exit Sub skips the
        ' remaining sheet checks once a row has matched.
        If LVErrorList.FocusedItem.SubItems.Item(1).Text = "Sheet4" Then

            SpreadsheetControl1.Focus()

            CellValue = LVErrorList.FocusedItem.SubItems.Item(5).Text
            Dim wbDoc As IWorkbook = SpreadsheetControl1.Document
            wbDoc.Worksheets.ActiveWorksheet = wbDoc.Worksheets.Item("Sheet4")
            wbDoc.Worksheets.ActiveWorksheet.SelectedCell = wbDoc.Worksheets.ActiveWorksheet.Cells(CellValue)
            WSD3.SelectedCell = WSD3.Range(CellValue)
            wbDoc.Worksheets.ActiveWorksheet.SelectedCell = wbDoc.Worksheets.ActiveWorksheet.Cells(CellValue)

            WSD3.SelectedCell.FillColor = Color.Red
            SendKeys.Send("~")
            SendKeys.Send("{TAB}")
            SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(CellValue)
            SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)
            Exit Sub

        End If

        If LVErrorList.FocusedItem.SubItems.Item(1).Text = "Sheet5" Then

            SpreadsheetControl1.Focus()

            CellValue = LVErrorList.FocusedItem.SubItems.Item(5).Text
            Dim wbDoc As IWorkbook = SpreadsheetControl1.Document
            wbDoc.Worksheets.ActiveWorksheet = wbDoc.Worksheets.Item("Sheet5")
            wbDoc.Worksheets.ActiveWorksheet.SelectedCell = wbDoc.Worksheets.ActiveWorksheet.Cells(CellValue)
            WSD3.SelectedCell = WSD3.Range(CellValue)
            wbDoc.Worksheets.ActiveWorksheet.SelectedCell = wbDoc.Worksheets.ActiveWorksheet.Cells(CellValue)

            WSD3.SelectedCell.FillColor = Color.Red
            SendKeys.Send("~")
            SendKeys.Send("{TAB}")
            SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(CellValue)
            SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)
            Exit Sub

        End If

        If LVErrorList.FocusedItem.SubItems.Item(1).Text = "Sheet6" Then

            SpreadsheetControl1.Focus()

            CellValue = LVErrorList.FocusedItem.SubItems.Item(5).Text
            Dim wbDoc As IWorkbook = SpreadsheetControl1.Document
            wbDoc.Worksheets.ActiveWorksheet = wbDoc.Worksheets.Item("Sheet6")
            wbDoc.Worksheets.ActiveWorksheet.SelectedCell = wbDoc.Worksheets.ActiveWorksheet.Cells(CellValue)
            WSD3.SelectedCell = WSD3.Range(CellValue)
            wbDoc.Worksheets.ActiveWorksheet.SelectedCell = wbDoc.Worksheets.ActiveWorksheet.Cells(CellValue)

            WSD3.SelectedCell.FillColor = Color.Red
            SendKeys.Send("~")
            SendKeys.Send("{TAB}")
            SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(CellValue)
            SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)

        End If


    End Sub



    Private Sub SpreadsheetControl1_Leave(sender As Object, e As EventArgs) Handles SpreadsheetControl1.Leave

        ' Closing the editor in Default mode enters whatever is being typed, so an edit is not
        ' left open when focus moves elsewhere.
        SpreadsheetControl1.CloseCellEditor(DevExpress.XtraSpreadsheet.CellEditorEnterValueMode.Default)

    End Sub


    ''' <summary>
    ''' The filter logic lives in DeducteeFilter and ClearDeducteeFilter, and these menu handlers
    ''' only call them.
    ''' </summary>
    Private Sub FilterMenuItem1_Click(sender As Object, e As EventArgs) Handles FilterMenuItem1.Click
        DeducteeFilter()

    End Sub

    Private Sub ClearFilterMenuItem_Click(sender As Object, e As EventArgs) Handles ClearFilterMenuItem.Click

        ClearDeducteeFilter()

    End Sub


    ''' <summary>
    ''' Function to get the Count of Valid Deductee Entries.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BtnCertificateDetail_Click(sender As Object, e As EventArgs) Handles BtnCertificateDetail.Click

        ' Marked before the count is read, so it is set even if a later step fails.
        g_generated = True
        Dim intICount As Integer
        If g_applicableforms = "27Q" Then
            ' The row index depends on the form, and column index 1 is the second column. Only the
            ' first four characters are parsed by Val, which stops at the first non-numeric
            ' character. For example, "125 rows" becomes "125 ", which gives 125, while "12345" is
            ' cut to "1234". Empty text gives 0. Val returns a Double, so "12.7" is rounded to 13
            ' when stored in the Integer.
            intICount = Val(Microsoft.VisualBasic.Left(WSD.Cells.Item(30, 1).DisplayText.ToString(), 4))
        ElseIf g_applicableforms = "2" Then
            intICount = Val(Microsoft.VisualBasic.Left(WSD.Cells.Item(29, 1).DisplayText.ToString(), 4))
        Else
            intICount = Val(Microsoft.VisualBasic.Left(WSD.Cells.Item(28, 1).DisplayText.ToString(), 4))
        End If

        ' Cell (0, 1) holds the deductor name on the same sheet.
        g_DeductorName = WSD.Cells.Item(0, 1).DisplayText.ToString()
        ' These globals are derived from the count: the count itself, the count plus one, and the
        ' count as text. For example, a count of 125 gives 125, 126 and "125".
        StringGlobaleLFVREMRow = intICount
        StringGlobaleLVAVREMRow = intICount + 1
        StringGlobaleLVAVREMRowEND = intICount.ToString()
        ' Each form type runs a different follow-up. Form "2" also sets the extra row value to 1.0
        ' before calling errVanish.
        If g_applicableforms = "27Q" Then
            g_STaxDeductee = "c"
        ElseIf g_applicableforms = "2" Then
            StringGlobaleLVAVREMRow1 = 1.0
            errVanish()
        ElseIf g_applicableforms = "1" Then
            errVanishAlternate()
        Else
            errVanishDefault()
        End If

        ' For 27Q, g_STaxDeductee was just set to "c", so that form always reaches the message box
        ' instead of the login dialog.
        If g_STaxDeductee.Trim = "TDS" Then

            FrmDepartmentLogin = New frm_DepartmentLogin
            Dim logi As DialogResult = FrmDepartmentLogin.ShowDialog()

        Else
            ' The result is stored in the res field and is not checked afterwards.
            res = System.Windows.Forms.MessageBox.Show(CStr("Error"), "Department Login", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
        End If

    End Sub

    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' The step number is increased before logging and before setKeys, so setKeys receives 1 on
        ' the first tick and 13 on the last.
        Count = Count + 1
        RPALogging("INFO:I am sending the key  " & Count.ToString, "Send Key Event", "RPA")
        setKeys(Count)
        ' After the thirteenth step, Timer3 stops, Timer2 starts ticking every second and the
        ' counter is reset, so a restart of Timer3 begins again at step 1.
        If Count = 13 Then
            Timer3.Stop()
            Timer3.Enabled = False
            Timer2.Enabled = True
            Timer2.Interval = 1000
            Count = 0
        End If

    End Sub


End Class
End Namespace
