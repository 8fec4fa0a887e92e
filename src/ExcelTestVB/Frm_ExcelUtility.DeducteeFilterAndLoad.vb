' Filters and sorts the deductee and vendor sheets shown in SpreadsheetControl1, and prepares the
' form when it loads. All three filter methods share DeducteeName, DeducteeWorksheet and
' VendorWorksheet: DeducteeName picks the column range and which column each field maps to.
' SearchDeducteebyFilter clears any old filter, goes to the deductee sheet, applies a one-column
' custom filter, then selects and scrolls to a cell in row 6. DeducteeFilter filters both sheets
' and sorts the deductee sheet, and ClearDeducteeFilter removes both filters. The Load handler
' sets the theme, clears registry values, lays out panels, starts timers and starts the live
' update worker.
Imports System.Drawing.Text
Imports Express.ExpressConvert
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils.Commands
Imports DevExpress.Spreadsheet.Commands
Imports DevExpress.Office.Commands
Imports DevExpress.Office
Imports RegistrationCommn
Imports WebControlCS
Imports BrasatiaDownload.Ext
Imports BrasatiaDownload.Ext.ExtClass
Imports ConstDeclare
Imports System.Data.SqlClient
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to False at the start of Load; no code in this file sets it to True.
    ''' </summary>
    Private IsWindowFormLoaded As Boolean

    ''' <summary>
    ''' searchvalue is the text to match and Columnvalue picks the field searched; only cVendor,
    ''' cTAN and cPAN set a filter and a focus cell.
    ''' </summary>
    Public Sub SearchDeducteebyFilter(ByVal searchvalue As String, ByVal Columnvalue As String)

        Dim UsedRange As Range
        Dim focusCellAddress As String = ""

        ' Disabling first drops any filter left from an earlier search, so the new criteria are
        ' not combined with old ones.
        DeducteeWorksheet.AutoFilter.Disable()

        ' DeducteeName is read only after this call returns.
        GoToDeductee(cDeductee)

        If DeducteeName = cDeductee Then

            Dim sourceWorkbook As IWorkbook = SpreadsheetControl1.Document
            ' This changes the document's active sheet, while the filter below still targets
            ' DeducteeWorksheet.
            sourceWorkbook.Worksheets.ActiveWorksheet = sourceWorkbook.Worksheets(cVendorMaster)

            ' The filter covers whole columns C to Q, so every row of those columns is inside it.
            UsedRange = DeducteeWorksheet.Range("C:Q")
            DeducteeWorksheet.AutoFilter.Apply(UsedRange)

            If Columnvalue = cVendor Then
                focusCellAddress = "C6"
                ' AutoFilter column indexes count from 0 at the first column of the filtered
                ' range, so index 4 over C:Q is column G.
                Dim Vendor As AutoFilterColumn = DeducteeWorksheet.AutoFilter.Columns(4)
                ' The quote marks become part of the compared text, so ABC is matched as "ABC"
                ' with its quotes; the PAN branch passes the value without them.
                searchvalue = """" + searchvalue + """"
                ' The second criterion matches blanks and the final False joins the two criteria
                ' with OR, so rows whose cell equals the value or is empty stay visible.
                Vendor.ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)

            ElseIf Columnvalue = cTAN Then
                focusCellAddress = "B6"
                ' For this deductee type TAN uses index 3, which over C:Q is column F; the other
                ' types use index 2.
                Dim TAN As AutoFilterColumn = DeducteeWorksheet.AutoFilter.Columns(3)
                searchvalue = """" + searchvalue + """"
                TAN.ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)

            ElseIf Columnvalue = cPAN Then
                focusCellAddress = "L6"
                DeducteeWorksheet.AutoFilter.Columns(11).ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)
            End If

        ElseIf DeducteeName = cITDeductee Then
            ITDeducteeWorksheet.Worksheets.ActiveWorksheet = ITDeducteeWorksheet.Worksheets(cVendorMaster)

            ' IT and NRI deductees filter the wider C:S range, which moves the PAN column to index
            ' 16 and its focus cell to R6.
            UsedRange = DeducteeWorksheet.Range("C:S")
            DeducteeWorksheet.AutoFilter.Apply(UsedRange)


            If Columnvalue = cVendor Then
                focusCellAddress = "C6"
                Dim Vendor As AutoFilterColumn = DeducteeWorksheet.AutoFilter.Columns(4)
                searchvalue = """" + searchvalue + """"
                Vendor.ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)

            ElseIf Columnvalue = cTAN Then
                focusCellAddress = "B6"
                Dim TAN As AutoFilterColumn = DeducteeWorksheet.AutoFilter.Columns(2)
                searchvalue = """" + searchvalue + """"
                TAN.ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)

            ElseIf Columnvalue = cPAN Then
                focusCellAddress = "R6"
                DeducteeWorksheet.AutoFilter.Columns(16).ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)
            End If


        ElseIf DeducteeName = cNRIDeductee Then

            Dim sourceWorkbook As IWorkbook = SpreadsheetControl1.Document
            sourceWorkbook.Worksheets.ActiveWorksheet = sourceWorkbook.Worksheets(cVendorMaster)

            UsedRange = DeducteeWorksheet.Range("C:S")
            DeducteeWorksheet.AutoFilter.Apply(UsedRange)

            If Columnvalue = cVendor Then
                focusCellAddress = "C6"
                Dim Vendor As AutoFilterColumn = DeducteeWorksheet.AutoFilter.Columns(4)
                searchvalue = """" + searchvalue + """"
                Vendor.ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)

            ElseIf Columnvalue = cTAN Then
                focusCellAddress = "B6"
                Dim TAN As AutoFilterColumn = DeducteeWorksheet.AutoFilter.Columns(2)
                searchvalue = """" + searchvalue + """"
                TAN.ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)

            ElseIf Columnvalue = cPAN Then
                focusCellAddress = "R6"
                DeducteeWorksheet.AutoFilter.Columns(16).ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)
            End If

        Else

            Dim sourceWorkbook As IWorkbook = SpreadsheetControl1.Document
            ' The default case makes the cDeductee sheet active instead of the vendor master and
            ' filters C:U, where PAN sits at index 17 and T6 is focused.
            sourceWorkbook.Worksheets.ActiveWorksheet = sourceWorkbook.Worksheets(cDeductee)

            UsedRange = DeducteeWorksheet.Range("C:U")
            DeducteeWorksheet.AutoFilter.Apply(UsedRange)

            If Columnvalue = cVendor Then
                focusCellAddress = "C6"
                Dim Vendor As AutoFilterColumn = DeducteeWorksheet.AutoFilter.Columns(4)
                searchvalue = """" + searchvalue + """"
                Vendor.ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)

            ElseIf Columnvalue = cTAN Then
                focusCellAddress = "B6"
                Dim TAN As AutoFilterColumn = DeducteeWorksheet.AutoFilter.Columns(2)
                searchvalue = """" + searchvalue + """"
                TAN.ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)

            ElseIf Columnvalue = cPAN Then
                focusCellAddress = "T6"
                DeducteeWorksheet.AutoFilter.Columns(17).ApplyCustomFilter(searchvalue, FilterComparisonOperator.Equal, FilterValue.FilterByBlank, FilterComparisonOperator.Equal, False)
            End If

        End If

        ' Freezing and the selection below act on the control's active sheet, which is the one the
        ' branch above made active.
        SpreadsheetControl1.ActiveWorksheet.FreezeRows(0)

        ' focusCellAddress is used only to choose the cell selected and scrolled to. No sort is done
        ' here.
        SpreadsheetControl1.ActiveWorksheet.SelectedCell = SpreadsheetControl1.ActiveWorksheet.Cells(focusCellAddress)
        ' Scrolling to the selected cell brings the chosen row 6 cell into view after the filter
        ' has hidden rows.
        SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.SelectedCell)

        ' Called last, after the filter and the selection are in place.
        ClearSearchText()

    End Sub

    ''' <summary>
    ''' Unlike the search method, this neither disables earlier filters nor sets criteria; it
    ''' applies filters over each type's ranges and then sorts.
    ''' </summary>
    Public Sub DeducteeFilter()
        Dim UsedRange, UsedRange_Vendor As Range
        If DeducteeName = cDeductee Then

            Dim sourceWorkbook As IWorkbook = SpreadsheetControl1.Document
            sourceWorkbook.Worksheets.ActiveWorksheet = sourceWorkbook.Worksheets(cVendorMaster)

            UsedRange = DeducteeWorksheet.Range("C:Q")
            ' The vendor range comes from a constant; every type other than cDeductee uses the NRI
            ' variant.
            UsedRange_Vendor = VendorWorksheet.Range(cUsed_Range_VendorWorksheet)

        ElseIf DeducteeName = cITDeductee Then

            Dim sourceWorkbook As IWorkbook = SpreadsheetControl1.Document
            sourceWorkbook.Worksheets.ActiveWorksheet = sourceWorkbook.Worksheets(cVendorMaster)

            UsedRange = DeducteeWorksheet.Range("C:S")
            UsedRange_Vendor = VendorWorksheet.Range(cUsed_Range_VendorWorksheet_NRI)

        ElseIf DeducteeName = cNRIDeductee Then


            Dim sourceWorkbook As IWorkbook = SpreadsheetControl1.Document
            sourceWorkbook.Worksheets.ActiveWorksheet = sourceWorkbook.Worksheets(cVendorMaster)

            ' For NRI this covers C:T, one column more than the C:S the search method filters for
            ' NRI.
            UsedRange = DeducteeWorksheet.Range("C:T")
            UsedRange_Vendor = VendorWorksheet.Range(cUsed_Range_VendorWorksheet_NRI)

        Else


            Dim sourceWorkbook As IWorkbook = SpreadsheetControl1.Document
            sourceWorkbook.Worksheets.ActiveWorksheet = sourceWorkbook.Worksheets(cDeductee)

            UsedRange = DeducteeWorksheet.Range("C:U")
            UsedRange_Vendor = VendorWorksheet.Range(cUsed_Range_VendorWorksheet_NRI)

        End If

        DeducteeWorksheet.AutoFilter.Apply(UsedRange)

        ' Worked example for the sort below: C:Q gives RightColumnIndex 16 and LeftColumnIndex 2,
        ' so the sort uses offset 14, column Q; C:U gives 18.
        VendorWorksheet.AutoFilter.Apply(UsedRange_Vendor)

        ' Sorts on the last column of the deductee range; the second argument selects the sort
        ' direction. It is run after the filter because it acts on the filter just applied.
        DeducteeWorksheet.AutoFilter.SortState.Sort(UsedRange.RightColumnIndex - UsedRange.LeftColumnIndex, False)

    End Sub

    ''' <summary>
    ''' Turns off the filters on both sheets, so all of their rows show again.
    ''' </summary>
    Public Sub ClearDeducteeFilter()


        Dim sourceWorkbook As IWorkbook = SpreadsheetControl1.Document

        ' BeginUpdate and EndUpdate bracket both Disable calls so the control redraws once;
        ' DoEvents lets queued window messages run before EndUpdate.
        SpreadsheetControl1.BeginUpdate()
        DeducteeWorksheet.AutoFilter.Disable()
        VendorWorksheet.AutoFilter.Disable()
        System.Windows.Forms.Application.DoEvents()
        SpreadsheetControl1.EndUpdate()


    End Sub

    Private Sub Frm_ExcelUtility_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        IsWindowFormLoaded = False

        ' ThemeName is cast to ThemeType and the theme is applied to the whole form.
        Theme.ApplyTheme(Me, CType(ThemeName, ThemeType))

        ' The same Path_Errored value is cleared under KeyString_Erroring here and under HKLM
        ' below, so no earlier error path is left set when the form opens.
        SetAppRegistryValue(KeyString_Erroring, Path_Errored, "")

        Label6.Text = ""
        Me.Text = ""

        Me.WindowState = FormWindowState.Maximized

        pnlErrorList.Visible = False
        ' Panel1 takes the full form width and the form height minus 60 pixels.
        Panel1.Width = Me.Width
        Panel1.Height = Me.Height - 60

        groupBox2.Height = 55
        LVErrorList.Width = groupBox2.Width - 20
        pnlErrorList.Width = groupBox2.Width - 20
        ' The close label is placed 1310 pixels to the right of the error list's left edge.
        LblClose.Left = LVErrorList.Left + 1310

        ' Both timers tick every 100 ms once enabled.
        Timer1.Interval = 100
        Timer1.Enabled = True

        SetAppRegistryValue(HKLM, Path_Errored, "")
        ' GroupBox3 moves right by groupBox1's left edge plus 100 pixels from its designer
        ' position.
        GroupBox3.Left = groupBox1.Left + GroupBox3.Left + 100
        BringToFront()
        Timer_OfflineMode.Interval = 100
        Timer_OfflineMode.Enabled = True
        ' After this timer starts, the live update worker is launched only when not busy, since
        ' BackgroundWorker throws if RunWorkerAsync is called while it is still running.
        Timer_OfflineMode.Start()

        'check if live updates are available and download the files automatically
        If Not bwLiveUpdate.IsBusy = True Then bwLiveUpdate.RunWorkerAsync()
    End Sub
End Class

End Namespace
