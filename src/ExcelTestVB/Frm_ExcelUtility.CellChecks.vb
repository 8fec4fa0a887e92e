' The main form's error-list adders, cell and row checks, the sheets and values they read, and its
' log steps.
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Error list"
    ' The checks' names for AddtoListError, which adds a row to the error list: sheet, row, value,
    ' error, cell, kind.
    Private Sub HighlightTaxAuditCells(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub Assign_Red_PointRange_toCommApp_Excel(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub UserError(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub ErrorWrite(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub AppendErrorLog(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub AddIndUtilityErrorLogWithRow(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub SetColorFoColor(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub WriteErrorToErrorFile(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub WriteExceptionLog(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub tabling_Usage_Error_sheet(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub
#End Region

#Region "Cell checks of the uploads and header sheets"
    ' Each check reads the cell at zero-based (r, c) of the sheet shown; a cell that fails is coloured
    ' red and gets a row in the error list.

    Private Sub MarkCellError(ByVal r As Double, ByVal c As Double, ByVal message As String)
        MarkCellError(SpreadsheetControl1.ActiveWorksheet, r, c, message)
    End Sub

    Private Sub MarkCellError(ByVal sheet As Worksheet, ByVal r As Double, ByVal c As Double, ByVal message As String)
        Dim cell As Cell = sheet.Cells(r, c)
        cell.FillColor = Color.Red
        AddtoListError(sheet.Name, r + 1, cell.DisplayText, message, cell.GetReferenceA1(), "")
    End Sub

    Private Function CellText(ByVal r As Double, ByVal c As Double) As String
        Return Trim(SpreadsheetControl1.ActiveWorksheet.Cells(r, c).DisplayText)
    End Function

    Private Function IsWholeNumber(ByVal text As String) As Boolean
        Return text <> "" AndAlso text.All(Function(ch) Char.IsDigit(ch))
    End Function

    Private Sub CheckCategory(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) = "" Then MarkCellError(r, c, "Category is blank.")
    End Sub

    Private Sub CheckSectionCode(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) = "" Then MarkCellError(r, c, "Section code is blank.")
    End Sub

    Private Sub CheckChallanFormate(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) = "" Then MarkCellError(r, c, "Challan format is blank.")
    End Sub

    Private Sub PaymentmodeTo_Oltas(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) = "" Then MarkCellError(r, c, "Payment mode is blank.")
    End Sub

    Private Sub CheckChallanserial(ByVal r As Double, ByVal c As Double)
        If Not IsWholeNumber(CellText(r, c)) OrElse Val(CellText(r, c)) = 0 Then MarkCellError(r, c, "Challan serial number should be a number above 0.")
    End Sub

    Private Sub CheckTransactionSlno(ByVal r As Double, ByVal c As Double)
        If Not IsWholeNumber(CellText(r, c)) OrElse Val(CellText(r, c)) = 0 Then MarkCellError(r, c, "Transaction serial number should be a number above 0.")
    End Sub

    Private Sub CheckChallan(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) <> "" AndAlso Not IsWholeNumber(CellText(r, c)) Then MarkCellError(r, c, "Challan should be a number.")
    End Sub

    Private Sub CheckChallanNumber(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) <> "" AndAlso Not IsWholeNumber(CellText(r, c)) Then MarkCellError(r, c, "Challan number should be a number.")
    End Sub


    Private Sub CheckChallanDate(ByVal r As Double, ByVal c As Double)
        If Not IsDate(CellText(r, c)) Then MarkCellError(r, c, "Challan date is not a date.")
    End Sub

    Private Sub TCSDate(ByVal r As Double, ByVal c As Double)
        If Not IsDate(CellText(r, c)) Then MarkCellError(r, c, "Section 206C(1H) date is not a date.")
    End Sub

    Private Sub validate_directPayment(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) <> "" AndAlso (Not IsNumeric(CellText(r, c)) OrElse Val(CellText(r, c)) < 0) Then MarkCellError(r, c, "Direct payment should be an amount of 0 or more.")
    End Sub

    Private Sub checkRoundoff_Minused(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) <> "" AndAlso (Not IsNumeric(CellText(r, c)) OrElse Val(CellText(r, c)) < 0) Then MarkCellError(r, c, "Value should be an amount of 0 or more.")
    End Sub

    Private Sub CheckPANdeductee(ByVal r As Double, ByVal c As Double)
        If CellText(r, c) <> "" AndAlso Not ValidatePAN(CellText(r, c)) Then MarkCellError(r, c, "PAN of the deductee is not valid.")
    End Sub



    ''' <summary>An AIN (accounts office identification number): seven digits.</summary>
    Private Function ValidateAIN(ByVal text As String) As Boolean
        Return IsWholeNumber(Trim(text)) AndAlso Trim(text).Length = 7
    End Function

    Private Function validateStateCodeTIN(ByVal text As String) As Boolean
        Return fnBlankOrAllNumericChallanINIntSafe180(text)
    End Function

    ' The deductor sheets of the three header checks (the challan 281 check, FormatSheet0910 and
    ' ITCommonDataValidation) are checked row by row alike: rows 9 and 23 hold PIN codes, row 18
    ' column C a text whose runs of spaces are closed up, row 13 a blank or numeric code. Each check
    ' has its own name for these.

    ''' <summary>Colours a cell red unless it holds a PIN code: six digits, not starting with 0.</summary>
    Private Shared Sub MarkIfNotPinCode(ByVal sheet As Worksheet, ByVal r As Integer, ByVal c As Integer)
        Dim text As String = Trim(sheet.Cells(r, c).DisplayText)
        If Not (text.Length = 6 AndAlso text.All(Function(ch) Char.IsDigit(ch)) AndAlso Not text.StartsWith("0")) Then sheet.Cells(r, c).FillColor = Color.Red
    End Sub

    ''' <summary>Trims a cell and closes up runs of spaces inside it.</summary>
    Private Shared Sub CloseUpSpaces(ByVal sheet As Worksheet, ByVal r As Integer, ByVal c As Integer)
        sheet.Cells(r, c).SetValue(System.Text.RegularExpressions.Regex.Replace(Trim(sheet.Cells(r, c).DisplayText), " {2,}", " "))
    End Sub

    Private Sub ValidatePinCode(ByVal r As Integer, ByVal c As Integer)
        MarkIfNotPinCode(xlSheet, r, c)
    End Sub

    Private Sub new_Check_Rows_From_16_to_19(ByVal r As Integer, ByVal c As Integer)
        MarkIfNotPinCode(WorksheetTDS, r, c)
    End Sub

    Private Sub chkncommonname(ByVal r As Integer, ByVal c As Integer)
        MarkIfNotPinCode(UseWorkSheet, r, c)
    End Sub

    Private Sub habdleExtendedSpace(ByVal r As Integer, ByVal c As Integer)
        CloseUpSpaces(xlSheet, r, c)
    End Sub

    Private Sub fnSetCitizenStatusSR(ByVal r As Integer, ByVal c As Integer)
        CloseUpSpaces(WorksheetTDS, r, c)
    End Sub

    ''' <summary>Colours a cell of the header sheet (UseWorkSheet) red unless it holds a date.</summary>
    Private Sub CheckDates(ByVal r As Integer, ByVal c As Integer)
        If Not IsDate(Trim(UseWorkSheet.Cells(r, c).DisplayText)) Then UseWorkSheet.Cells(r, c).FillColor = Color.Red
    End Sub

    ''' <summary>Blank, or digits only that fit an Integer.</summary>
    Private Function fnBlankOrAllNumericChallanINIntSafe180(ByVal text As String) As Boolean
        Dim value As Integer
        Return Trim(text) = "" OrElse (IsWholeNumber(Trim(text)) AndAlso Integer.TryParse(Trim(text), value))
    End Function

    Private Function CheckString(ByVal text As String) As Boolean
        Return fnBlankOrAllNumericChallanINIntSafe180(text)
    End Function

    ''' <summary>A TAN: four letters, five digits, a letter.</summary>
    Private Function fnCheckTANInDB180_And_TAN_In_Form_26GH(ByVal text As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(UCase(Trim(text)), "^[A-Z]{4}[0-9]{5}[A-Z]$")
    End Function

    ''' <summary>A TAN or a PAN.</summary>
    Private Function fnCheckTANAPATANInDB180_And_TAN_PATAN_In_Form_26GH(ByVal text As String) As Boolean
        Return fnCheckTANInDB180_And_TAN_In_Form_26GH(text) OrElse ValidatePAN(text)
    End Function

    Private Function CheckPANErr(ByVal text As String) As Boolean
        Return ValidatePAN(text)
    End Function

    Private Function CheckFile(ByVal text As String) As Boolean
        Return ValidateAIN(text)
    End Function

    ''' <summary>The code of the status a header sheet's row 16 shows: the cell holds the code itself.</summary>
    Private Function GetCodeText(ByVal text As String) As String
        Return Trim(text)
    End Function

    Private Function GetStatusCode(ByVal text As String) As String
        Return GetCodeText(text)
    End Function

    Private Function GetNewAdvanceExp(ByVal text As String) As String
        Return GetCodeText(text)
    End Function

    ''' <summary>The code a category cell of the deductor sheet holds (N, NM, NA, ...).</summary>
    Private Function SearchForSingle(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function
#End Region

#Region "Row checks of the 24Q and deductee sheets"
    Private Shared Function IsAmount(ByVal text As String) As Boolean
        Return Trim(text) = "" OrElse (IsNumeric(Trim(text)) AndAlso Val(Trim(text)) >= 0)
    End Function

    Private Sub CheckAmountPaid(ByVal r As Double, ByVal c As Double)
        If Not IsAmount(ws_queutility24.Cells(r, c).DisplayText) Then MarkCellError(ws_queutility24, r, c, CstErr_AmountPaid_Negative)
    End Sub

    Private Sub CheckRefundAmount(ByVal r As Double, ByVal c As Double)
        If Not IsAmount(ws_queutility24.Cells(r, c).DisplayText) Then MarkCellError(ws_queutility24, r, c, CstErr_RefundAmt_Negative)
    End Sub

    ''' <summary>A deductee code of the 24Q sheet: 1 (company) or 2 (other).</summary>
    Private Function IsValidDeducteeCode(ByVal r As Double, ByVal c As Double) As Boolean
        Dim code As String = Trim(ws_queutility24.Cells(r, c).DisplayText)
        Return code = "1" OrElse code = "2"
    End Function

    Private Function IsStringWithoutSpecialChar(ByVal text As String) As Boolean
        Return text.All(Function(ch) Char.IsLetterOrDigit(ch) OrElse ch = " "c)
    End Function

    Private Sub CheckTDSSection(ByVal r As Double, ByVal c As Double)
        Dim section As String = Trim(worksheettds.Cells(r, c).DisplayText)
        If Not (section <> "" AndAlso section.All(Function(ch) Char.IsLetterOrDigit(ch) OrElse ch = "("c OrElse ch = ")"c)) Then MarkCellError(worksheettds, r, c, "Section code is not valid.")
    End Sub

    Private Sub CheckInterestAmount(ByVal r As Double, ByVal c As Double)
        If Not IsAmount(worksheettds.Cells(r, c).DisplayText) Then MarkCellError(worksheettds, r, c, "Interest should be an amount of 0 or more.")
    End Sub

    ''' <summary>The grossing-up flag: blank, Y or N.</summary>
    Private Sub cellGradStatus(ByVal r As Double, ByVal c As Double)
        Dim flag As String = UCase(Trim(worksheettds.Cells(r, c).DisplayText))
        If flag <> "" AndAlso flag <> "Y" AndAlso flag <> "N" Then MarkCellError(worksheettds, r, c, "Grossing up should be Y or N.")
    End Sub

    ''' <summary>Takes a percent sign off a rate cell, so that the rate is read as a number.</summary>
    Private Sub cellreplacetdsmismatch(ByVal r As Double, ByVal c As Double)
        Dim text As String = Trim(worksheettds.Cells(r, c).DisplayText)
        If text.EndsWith("%") Then worksheettds.Cells(r, c).SetValue(Trim(text.TrimEnd("%"c)))
    End Sub

    ''' <summary>A rate: a number from 0 to 100, or blank.</summary>
    Private Function chkValidTDSRateAmountCheck(ByVal r As Double, ByVal c As Double) As Boolean
        Dim text As String = Trim(worksheettds.Cells(r, c).DisplayText)
        Return text = "" OrElse (IsNumeric(text) AndAlso Val(text) >= 0 AndAlso Val(text) <= 100)
    End Function

    ''' <summary>Writes the reason code of a row back trimmed and in capitals.</summary>
    Private Sub ConcernedPerson(ByVal r As Double, ByVal c As Double)
        worksheettds.Cells(r, c).SetValue(UCase(Trim(worksheettds.Cells(r, c).DisplayText)))
    End Sub

    ''' <summary>Empties a type-of-deductee cell, which the form's year does not have.</summary>
    Private Sub RemoveWrongTypeofDeductee(ByVal r As Double, ByVal c As Double)
        worksheettds.Cells(r, c).SetValue("")
    End Sub

    ''' <summary>The type of deductee a row's section calls for: none, so the typed value stays.</summary>
    Private Function GetSectionWiseTypeofDeductee(ByVal r As Double, ByVal c As Double, ByVal typeOfDeductee As String) As String
        Return ""
    End Function

    Private Function chkValidDate(ByVal text As String) As Boolean
        Return IsDate(text)
    End Function

    Private Function CheckTDSDefaultRate(ByVal section As String) As Double
        Return getRateOfTDS(section)
    End Function

    ''' <summary>The rate check inside the date window of reduced rates.</summary>
    Private Function IsTanNoCompany(ByVal section As String, ByVal rate As String) As Boolean
        Return validRateOfTDS4(section, rate)
    End Function

    Private Function IsValidSectionRate(ByVal section As String, ByVal rate As String) As Boolean
        Return validRateOfTDS5(section, rate)
    End Function

    ''' <summary>Ends the batch of changes the 24Q check began, and shows the sheet from its top.</summary>
    Private Sub All_Decision_Ref()
        SP_App.EndUpdate()
        scrollTDSTextControlExcel()
    End Sub

    Private Sub scrollTDSTextControlExcel()
        SpreadsheetControl1.ActiveWorksheet.ScrollTo(SpreadsheetControl1.ActiveWorksheet.Cells(0, 0))
    End Sub

    ''' <summary>Whether a return this large may be checked: cls_Export_Data_To_Bulk's approval.</summary>
    Private Function CheckCScharpDT_Excel_25(ByVal assesseeName As String, ByVal quarterDigit As String, ByVal financialYear As String, ByVal rowCount As Integer) As Boolean
        Return cls_Export_Data_To_Bulk.Fun_Check_V2_Data(assesseeName, quarterDigit, financialYear, rowCount)
    End Function
#End Region

#Region "Sheets the checks read"
    ''' <summary>The spreadsheet the purpose-code check reads.</summary>
    Private ReadOnly Property Spreadsheet As Object
        Get
            Return SpreadsheetControl1
        End Get
    End Property

    ''' <summary>The spreadsheet control of the cash-book checks.</summary>
    Private ReadOnly Property objSpreadSheet As SpreadsheetControl
        Get
            Return SpreadsheetControl1
        End Get
    End Property

    Private ReadOnly Property Excel_WB As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property


    Private ReadOnly Property spdata As Worksheet
        Get
            Return SpreadsheetControl1.ActiveWorksheet
        End Get
    End Property

    Private ReadOnly Property spdataOriginal As Worksheet
        Get
            Return SpreadsheetControl1.ActiveWorksheet
        End Get
    End Property

    ''' <summary>The name of a sheet of the annexure workbook: the kind's name.</summary>
    Private Function Get_Excel_Sheet_Name(ByVal kind As clsExcel.enumExcelSheetName) As String
        Return kind.ToString()
    End Function

    ''' <summary>Sets the width, in characters, of the columns of a range of a sheet.</summary>
    Private Sub xlRange_FillFontWidth(ByVal sheetName As String, ByVal reference As String, ByVal width As String)
        SpreadsheetControl1.Document.Worksheets(sheetName).Range(reference).ColumnWidthInCharacters = Val(width)
    End Sub

    ''' <summary>The spreadsheet as the imprest upload works on it.</summary>
    Private ReadOnly Property spd As SpreadsheetView
        Get
            Return New SpreadsheetView(SpreadsheetControl1)
        End Get
    End Property

    Private ReadOnly Property exwb As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    ''' <summary>The challan sheet of the narration check, which it reports from as well.</summary>
    Private ReadOnly Property ExcelWS2 As Worksheet
        Get
            Return ExcelWS
        End Get
    End Property

    ''' <summary>The deductor sheet of FormatSheet0910, whose cells it reports.</summary>
    Private ReadOnly Property xlErrSheet As Worksheet
        Get
            Return xlSheet
        End Get
    End Property

    Private ReadOnly Property WorkbookTDS As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    Private ReadOnly Property newBook As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    ''' <summary>The header sheet of the challan 281 check, whose cells it reports.</summary>
    Private ReadOnly Property SourceWorksheet As Worksheet
        Get
            Return WorksheetTDS
        End Get
    End Property

    ''' <summary>The header sheet of ITCommonDataValidation, whose cells it reports.</summary>
    Private ReadOnly Property ErrLogDataSheet As Worksheet
        Get
            Return UseWorkSheet
        End Get
    End Property

    Private ReadOnly Property SP_App As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    Private ReadOnly Property SSExcelUtility As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    ''' <summary>Makes the workbook's first sheet the one shown (after the imprest upload).</summary>
    Private Sub ActivateSheetName9()
        SpreadsheetControl1.Document.Worksheets.ActiveWorksheet = SpreadsheetControl1.Document.Worksheets(0)
    End Sub

    ''' <summary>Ends the editing of a cell, so that what was typed is in the sheet before it is read.</summary>
    Private Sub ck_fieldchange()
        SpreadsheetControl1.CloseCellEditor(CellEditorEnterValueMode.Default)
    End Sub

    Private Sub RefreshWorkbook()
        SpreadsheetControl1.Refresh()
    End Sub

    Private Const ImprestSheetName As String = "Imprest"
    ' Sheet and form names of the deductor sheet's checks; nothing in the program sets the form names.
    Private Const SheetName0910B As String = "0910B"
    Private SheetName24Q As String
    Private SheetName26Q As String
    Private SheetName27Q As String
    Private SheetName27EQ As String

    ' Sheets the checks read and set; nothing in the program sets the ones that are only read.
    Private _worksheet As Worksheet
    Private worksheet_E As Worksheet
    Private CurrentSheet As Worksheet
    Private CurrentWorksheet As Worksheet
    Private gblobjWBSheet As Worksheet
    Private gblobjWBSheetNonsalary As Worksheet
    Private mvWorksheet As Worksheet
    Private CompleteRangeSalType As Worksheet
    Private ExcelWS As Worksheet
    Private WorksheetTDS As Worksheet
    Private UseWorkSheet As Worksheet
    Private ws_queutility24 As Worksheet
    Private ws_Mapping As Worksheet
    Private ws_MinorHead As Worksheet
    Private worksheetchl As Worksheet
    Private cln As Worksheet
    Private _file_version As String = ""

    ''' <summary>The sheet of salary heads InitlizeSalaryTDS reads.</summary>
    Private Const sheetSalaryHeadName As String = "SalaryHead"

    ''' <summary>Hides rows of the sheet InitlizeSalaryTDS reads, by their one-based numbers.</summary>
    Private Sub HideRowSpreadSheet(ByVal ParamArray rowNumbers() As String)
        For Each rowNumber As String In rowNumbers
            CurrentWorksheet.Rows(CInt(rowNumber) - 1).Visible = False
        Next
    End Sub

    ''' <summary>Clears the rows of the 28A sheet below the records read.</summary>
    Private Sub DeleteUnUsedRowsDevExpXL()
        Dim first As Integer = FinalBspLine + 2
        Dim last As Integer = CompleteRangeSalType.GetDataRange().BottomRowIndex
        If last < first Then Return
        Dim lastColumn As Integer = CompleteRangeSalType.GetDataRange().RightColumnIndex
        CompleteRangeSalType.Clear(CompleteRangeSalType.Range(CompleteRangeSalType.Cells(first, 0).GetReferenceA1() & ":" & CompleteRangeSalType.Cells(last, lastColumn).GetReferenceA1()))
    End Sub

    ''' <summary>Turns the date cells of a sheet into the text they show, so that they are read as text.</summary>
    Private Sub RemoveDateFieldsDevExpXL(ByVal sheetName As String, ByVal formName As String, ByVal procedure As String)
        Try
            Dim sheet As Worksheet = SpreadsheetControl1.Document.Worksheets(sheetName)
            Dim used As Range = sheet.GetDataRange()
            For r As Integer = used.TopRowIndex To used.BottomRowIndex
                For c As Integer = used.LeftColumnIndex To used.RightColumnIndex
                    Dim cell As Cell = sheet.Cells(r, c)
                    If cell.Value.IsDateTime Then cell.SetValue(cell.DisplayText)
                Next
            Next
        Catch ex As ArgumentException
            WriteErrorLog(ex, formName, procedure)
        End Try
    End Sub
#End Region

#Region "Values"
    ''' <summary>The return's form type, as the repayment checks compare it.</summary>
    Private ReadOnly Property gProcess_Type As String
        Get
            Return formType
        End Get
    End Property

    Private ReadOnly Property sFormName As String
        Get
            Return formType
        End Get
    End Property

    ''' <summary>Whether the workbook is a salary one ("Salary") or not; nothing sets it.</summary>
    Private gblExcelType As String = ""
    Private g_process_Type As String = ""
    ''' <summary>The form of the wizard (FORM16, FORMCD, ...); nothing sets it.</summary>
    Private FormWizMode As String = ""

    ''' <summary>The deductor type and form code the tax-audit check compares; nothing sets them.</summary>
    Private DeductorType As String = ""
    Private Form_Code As String = ""
    ''' <summary>The certificate numbers the tax-audit check looks rows up in; nothing fills it.</summary>
    Private ddCertNo As New DataTable
    ''' <summary>What an Annexure V field holds when its cell is blank.</summary>
    Private Const NA As String = "NA"
    Private mLastSrno As Double
    ''' <summary>The month (year) of the values the download timer takes, read from the sheet.</summary>
    Private g_val_month As String = ""

    ' The imprest upload: its rows, counts and the activation year it compares.
    Private dtImprestTemplate As New DataTable
    Private TotalRow_Import As Integer
    Private itemfctrs As String = ""
    Private cnt_ck_fieldchange As Double
    Private cnt_rowno_ck_fieldchange As Integer
    Private MG_ActivationType As String = "0"
    Private cbo_minus As String = ""
    Private errPro_Bo As String = ""
    ''' <summary>The natures of payment the imprest upload looks up; nothing fills it.</summary>
    Private ReadOnly cmb_Month13 As DataTable = NewTable("NatureName")

    ' The narration check: its totals, the tax type (year) and the rows it collects.
    Private lblamt As Double
    Private lblcount As Integer
    Private taxtype As String = ""
    Private prCalType As String = ""
    Private tcnt As String = ""
    Private ilr As Double
    Private ReadOnly dtData As DataTable = NewTable(Enumerable.Range(0, 25).Select(Function(i) "Col" & i).ToArray())

    ' The deductor sheet's reference amounts and year (FormatSheet0910); nothing sets them.
    Private BlnRefetherspend As Double
    Private BlnRefpaytodirectors As Double
    Private BlnRefpayotherthanBSD As Double
    Private BlnRefpayother As Double
    Private BlnRefpayog As Double
    Private Const Year2000 As String = "2000"

    ' The challan 281 check and ITCommonDataValidation: the status codes (by their keys, as
    ' ITCommonDataValidation and the tax-audit check compare them), the counts written into rows 32
    ' to 36, and the values kept.
    Private ReadOnly Form26IsInserted180 As String = StringDecoder.GetString(29911)
    Private ReadOnly DataBaseEmptyOrNull As String = StringDecoder.GetString(38480)
    Private ReadOnly FY_Notequal_To_F_Y_OF_EnteredPeriod As String = StringDecoder.GetString(38483)
    Private ReadOnly MsgAllAINsAreArdySaved As String = StringDecoder.GetString(38486)
    Private ReadOnly Form26_2MGRP_2009_2014Nulled As String = StringDecoder.GetString(38495)
    Private _196_287_2409_2015 As String = ""
    Private Form26_BRANCHNAME2009_2014 As String = ""
    Private OLD_TDS As String = ""
    Private strForm26AddrSheet As String = ""
    Private selectedfile As String = ""
    Private strOldAin13 As String = ""
    Private strSubStatus As String = ""
    Private udtcnt, udtcnt00, udtcnt1, udtcnt44, udtcnt64 As Double

    Private ReadOnly Property Form26_IACD_2009_2014 As Double
        Get
            Return PublicClass180.Form26_IACD_2009_2014
        End Get
    End Property

    Private ReadOnly Property Form26_SRADCA_2009_2014 As Double
        Get
            Return PublicClass180.Form26_SRADCA_2009_2014
        End Get
    End Property

    ''' <summary>The challan 281 check's texts, by name; the look-up hands back the name.</summary>
    Private Function enumRegularService180(ByVal name As String) As String
        Return StringDecoder.GetString(name)
    End Function

    Private Function enumRegularService196(ByVal index As Integer) As String
        Return StringDecoder.GetString(index)
    End Function

    ''' <summary>The four acknowledgement codes (1 to 4) that rule out row 18's column C, by the keys
    ''' ITCommonDataValidation compares; any other index gives none.</summary>
    Private Function Form26ANNFor180_287_3233(ByVal index As Integer) As String
        Dim keys() As Integer = {39970, 39991, 40012, 40033}
        If index < 1 OrElse index > keys.Length Then Return ""
        Return StringDecoder.GetString(keys(index - 1))
    End Function

    ' The 24Q check and the deductee check: their counts, totals and tables.
    Private dt_24 As DataTable
    Private dtDeducteeEx As DataTable
    Private MappingDeducteeColumn As Dictionary(Of String, Integer)
    Private dicTdsSection As Dictionary(Of String, Integer)
    Private TransactionRowCount As Integer
    Private TotalNoofTransRow As Integer
    Private RowCountNumber As Integer
    Private rowCountDeducteeEx As Integer
    Private IsApplyValidation As Boolean
    Private IsTanValidation_NeededFor27Asses As Boolean
    Private blnQuarterData As Boolean
    Private issplitfileProcess As Boolean
    Private DHQ_24Q As Double
    Private AssignedTotalTaxMonthly As Double
    Private GrandTotalTDSSalary As Double
    Private GrandTotalTDSnonSalary As Double
    Private cellValueTDSonSal As Double
    Private cellValueTDSnonSal As Double
    Private countData As Double
    Private intExSlNo As Double
    Private StrCellValue As String = ""
    Private StrQuarterlyStatement As String = ""
    Private strConcernedPerson As String = ""
    Private iCountPan As String = ""
    Private iCountFy As String = ""
    Private actiontype As String = ""
    ' The sheets of the 24Q workbook, by position.
    Private Const IndexAssesmentuntility As Integer = 0
    Private Const IndexMapping As Integer = 1
    Private Const IndexAssesmentMinorhead As Integer = 2

    ''' <summary>The number of transaction rows, as the header line reports it.</summary>
    Private ReadOnly Property TransactionRow As Integer
        Get
            Return TransactionRowCount
        End Get
    End Property


    Private ReadOnly Property assessmentyear As Double
        Get
            Return dblAssessmentYear
        End Get
    End Property

    Private ReadOnly Property strQuarter As String
        Get
            Return quarter
        End Get
    End Property

    ' The 24Q table's columns.
    Private Const conConstSerial As String = "Serial"
    Private Const conConstDeducte As String = "Deductee"
    Private Const conConstAmtPaid As String = "AmountPaid"
    Private Const conConstTaxDeduct As String = "TaxDeducted"
    Private Const conConstTaxDeposited As String = "TaxDeposited"
    Private Const conConstSurcharge As String = "Surcharge"
    Private Const conConstECESS As String = "EducationCess"
    Private Const conConstTotalTaxDep As String = "TotalTaxDeposited"
    Private Const ConstKeyRefundAmt As String = "RefundAmount"

    ' The 24Q check's messages and labels.
    Private Const CstErr_ProvideResaon_Color As String = "Provide reason"
    Private Const CstErr_ProvideResaon_Color_Blank As String = "Value is blank."
    Private Const CstErr_ProvideResaon_Color_SplChar_D_Name As String = "Deductee name has special characters."
    Private Const DedNameMore10DigitsTDS24Excel As String = "Value is longer than 10 characters."
    Private Const CstErr_SectionCode_Blank As String = "Section code is blank."
    Private Const CstErr_AmountPaid_Negative As String = "Amount paid is negative."
    Private Const CstErr_TotalTaxDeposit_Negative As String = "Total tax deposited is negative."
    Private Const CstErr_RefundAmt_Negative As String = "Refund amount is negative."
    Private Const CstErr_DeducteeCode_Invalid As String = "Deductee code is not valid."
    Private Const CstErr_QTRDateDeductee_Invalid As String = "Date is not in the quarter."
    Private Const CstErr_DeducteeAciveInActive_Blank As String = "Deductee active/inactive is blank."
    Private Const CstErr_ReasonCode_Invalid As String = "Reason code is not valid."
    Private Const CstErr_NatureofRem_NotApplicable As String = "Nature of remittance is not applicable."
    Private Const StrConstDeductorDetailsMissing As String = "Deductor details missing"
    Private Const StrConstAddtional As String = "Validating"
    Private Const StrConstProcessend_lbl As String = "Process end"
    Private Const StrConstProcessendAddtional As String = "Validated"
    Private Const FileNameConstExcelUtilTDS24 As String = "ExcelUtilTDS24"
    ''' <summary>The file, beside the program, that allows checking a very large return.</summary>
    Private Const StrConStringForValidation As String = "\ValidationForHugeData.txt"
    Private Const QuarterlyStatement As String = "Quarterly statement"
    Private Const QuarterlyStatementAdvanceTax As String = "Quarterly statement of advance tax"
    Private Const QuarterlyStatementTDSTCS As String = "Quarterly statement of TDS/TCS"
    ' Minor heads and reason codes the 24Q check compares, each by its own name.
    Private Const AdvanceTaxPayment As String = "AdvanceTaxPayment"
    Private Const TDSTCSDeposited_Liable_234E_7_8_24Q As String = "TDSTCSDeposited_Liable_234E_7_8_24Q"
    Private Const TDSTCSDeposited_Liable_234E_7_8_26Q As String = "TDSTCSDeposited_Liable_234E_7_8_26Q"
    Private Const TDSTCSDeposited_Liable_234E_7_8_26QB As String = "TDSTCSDeposited_Liable_234E_7_8_26QB"
    Private Const TDSTCSDeposited_Liable_234E_7_8_26QE As String = "TDSTCSDeposited_Liable_234E_7_8_26QE"
    Private Const TDSTCSDeposited_Liable_234E_7_8_27BQ As String = "TDSTCSDeposited_Liable_234E_7_8_27BQ"
    Private Const TDSTCSDeposited_Liable_234E_7_8_15G_15H As String = "TDSTCSDeposited_Liable_234E_7_8_15G_15H"
    Private Const TCSDeposited_Liable_234E_7_8_27EQ As String = "TCSDeposited_Liable_234E_7_8_27EQ"
    Private Const ConstReasonCode2 As String = "ConstReasonCode2"
    Private Const ConstReasonCode3 As String = "ConstReasonCode3"
    Private Const ConstSectionReason1 As String = "ConstSectionReason1"
    Private Const ConstSectionReason2 As String = "ConstSectionReason2"
    Private Const ConstSectionReason3 As String = "ConstSectionReason3"

    ''' <summary>A cell's text, trimmed.</summary>
    Private Function TextPad(ByVal value As Object) As String
        Return Trim(CellValueText(value))
    End Function

    Private Function ConvertToStringValue(ByVal value As Object) As String
        Return CellValueText(value)
    End Function

    ''' <summary>A cell's text as an amount; 0 when it is empty or not a number.</summary>
    Private Function ConvertToDecimalValue(ByVal value As Object) As Decimal
        If value Is Nothing OrElse IsDBNull(value) OrElse Not IsNumeric(value) Then Return 0
        Return CDec(value)
    End Function

    Private Function ValDecimal(ByVal value As Object) As Decimal
        Return ConvertToDecimalValue(value)
    End Function

    Private Function ValDouble(ByVal value As Object) As Double
        Return ConvertToDoubleValue(value)
    End Function

    Private Shared Function NewTable(ByVal ParamArray columns() As String) As DataTable
        Dim table As New DataTable
        For Each column As String In columns
            table.Columns.Add(column)
        Next
        Return table
    End Function

    ''' <summary>Makes the imprest table anew, empty, with the columns the upload fills.</summary>
    Private Sub CreatedDataTable(ByVal tableName As String, ByVal tableNamespace As String, ByVal prefix As String)
        dtImprestTemplate = NewTable("srno", "Minusflag", "Employeecode", "PersonName", "PANNumber", "SectionCode", "NatureofPayment", "TDSAmount", "Surcharge", "ECess", "ImportType", "TotalTDSAmount", "ChallanSerialNo", "DirectPaidAmount", "Paymentdate", "Category", "SectionCodeSalary", "SectionCodeNonSalary", "ChallanCode", "TotalInterest", "InterestNCR", "InterestCR", "InterestSurcharge", "StatusBit", "ShortDeductionFlag")
        dtImprestTemplate.TableName = tableName
        dtImprestTemplate.Namespace = tableNamespace
        dtImprestTemplate.Prefix = prefix
    End Sub

    ''' <summary>A cell value as text, trimmed; empty for none.</summary>
    Private Function CellValueText(ByVal value As Object) As String
        Return A.modSecundario.NullToString(value)
    End Function

    Private Function NullToBlank(ByVal value As Object) As String
        Return CellValueText(value)
    End Function

    ' The 28A sheet's rows: the records read, their count and the sheet's last row.
    Private OBJArrALLJSONInfo() As JSONInfo28A
    Private FinalBspLine As Integer
    Private FinalRIndex As Integer

    ' The return generation of BtnFetchData_Click: its settings, the year and names it reads from
    ' the sheet, the files it saves, and the windows it opens. Nothing sets the cut-off flags and
    ' the 80C totals, so it stops at the cut-off check.
    Private IniVerified As Boolean
    Private TDSName As String = ""
    Private UserType As String = ""
    Private y As String = ""
    Private mobileno As String = ""
    Private TAN_No As String = ""
    Private cerNumber As String = ""
    Private TDS_SaveName As String = ""
    Private CSIFILESAVENAME As String = ""
    Private Convertedfile As String = ""
    Private fileextension As String = ""
    ''' <summary>The CSI file of the last download; nothing sets it.</summary>
    Private W3_CSI As String = ""
    Private DeclarationNUll As Boolean
    Private Flag_Login As Boolean
    Private Flag_Session As Boolean
    Private isCSICancel As Boolean
    Private IsneeddownloadX3, IsneeddownloadX4, IsneeddownloadX5, IsneeddownloadX5P1, IsneeddownloadX5P2, IsneeddownloadX6, IsneeddownloadX7 As Boolean
    Private IsneeddownloadX8P1, IsneeddownloadX8P2, IsneeddownloadX9, IsneeddownloadX10, IsneeddownloadX11 As Boolean
    Private IsneeddownloadX11P1, IsneeddownloadX11P2, IsneeddownloadX11P3, IsneeddownloadX11P4, IsneeddownloadX11P5, IsneeddownloadX11P6, IsneeddownloadX11P7, IsneeddownloadX11P8 As Boolean
    Private Dep_80C_L_V_VI_VIA_2012, Dep_80C_L_V_VI_VIA_2013, Dep_80C_L_V_VI_VIA_2014 As Double
    ' The login, receipt and CSI date windows it opens.
    Private FrmLogin As Form
    Private ClickGrayfieldRemover As Form
    Private frmCSIPresentTDS As Form
    ''' <summary>The Excel application and combined text of a generation; nothing opens them.</summary>
    Private ExcelApp As IDisposable
    Private String_Data_Combine As IDisposable

    ''' <summary>The return's form name: CommonClass.FormName, which the generation sets from the sheet.</summary>
    Private Property FormName As String
        Get
            Return CommonClass.FormName
        End Get
        Set(value As String)
            CommonClass.FormName = value
        End Set
    End Property

    Private ReadOnly Property TDSWorkbook As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    ''' <summary>The TDS sheet the generation reads its year, names and TAN from: the sheet shown.</summary>
    Private ReadOnly Property shtTDSws As Worksheet
        Get
            Return SpreadsheetControl1.ActiveWorksheet
        End Get
    End Property

    Private Function GetCurrentDirectory() As String
        Return IO.Directory.GetCurrentDirectory()
    End Function

    ''' <summary>Whether the settings folder can be read (mode 1) or, for another mode, written.</summary>
    Private Function CheckIniAccess(ByVal folder As String, ByVal mode As Integer) As Boolean
        Try
            If mode = 1 Then
                IO.Directory.GetFiles(folder)
            Else
                Dim probe As String = IO.Path.Combine(folder, IO.Path.GetRandomFileName())
                IO.File.WriteAllText(probe, "")
                IO.File.Delete(probe)
            End If
            Return True
        Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is IO.IOException
            Return False
        End Try
    End Function

    ''' <summary>Empties the names and files of the last generation before a new one.</summary>
    Private Sub method_Nullmaker()
        TAN_No = ""
        TDS_SaveName = ""
        CSIFILESAVENAME = ""
        Convertedfile = ""
        fileextension = ""
        cerNumber = ""
    End Sub

    ''' <summary>Whether a process of that name (with or without ".exe") is running.</summary>
    Private Function isprocessExists(ByVal processName As String) As Boolean
        Return Process.GetProcessesByName(IO.Path.GetFileNameWithoutExtension(processName)).Length > 0
    End Function

    ' The Caps Lock key, as the generation turns it off.
    Private Const VK_CAPITAL As Byte = &H14
    Private Const KEYEVENTF_EXTENDEDKEY As Integer = &H1
    Private Const KEYEVENTF_KEYUP As Integer = &H2
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    ''' <summary>The year the purpose-code check compares with; no window shows it.</summary>
    Private ReadOnly txtYear As New DevExpress.XtraEditors.TextEdit()

    ''' <summary>The PAN in a cell's text.</summary>
    Private Function GetPANFromExcel(ByVal text As String) As String
        Return Trim(text)
    End Function

    ''' <summary>A cell's text as a number; 0 when it is empty or not a number.</summary>
    Private Function ConvertToDoubleValue(ByVal value As Object) As Double
        If value Is Nothing OrElse IsDBNull(value) OrElse Not IsNumeric(value) Then Return 0
        Return CDbl(value)
    End Function

    Private Function Fn_Convert_To_Double(ByVal value As Object) As Double
        Return ConvertToDoubleValue(value)
    End Function

    Private Function GetDouble(ByVal value As Object) As Double
        Return ConvertToDoubleValue(value)
    End Function

    ''' <summary>The text without control characters (as a sheet's CLEAN gives).</summary>
    Private Function mCleanText(ByVal text As String) As String
        Return New String(CStr(text).Where(Function(ch) Not Char.IsControl(ch)).ToArray())
    End Function

    ''' <summary>The dealer's folder id: none, as CommonRegistration is not registered.</summary>
    Private Function GetDealerID() As String
        Return ""
    End Function

    ''' <summary>The address line the download tool takes when the dealer has no address file: none.</summary>
    Private Function GetDefaultAddress() As String
        Return ""
    End Function

    ''' <summary>Whether the dealer has an address id for that kind of process.</summary>
    Private Function ChecktdsAddress(ByVal addressId As String, ByVal kind As String, ByVal dealerId As String) As Boolean
        Return Trim(addressId) <> ""
    End Function
#End Region

#Region "Log"
    ''' <summary>Records a step of the download timer in the log.</summary>
    Private Sub SetValue(ByVal name As String, ByVal key As String, ByVal detail As String)
        LogFile.ShowLog(detail, name, key)
    End Sub

    Private Sub errorWindow(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>Steps of the narration check and its status, in the log: the form has no status line.</summary>
    Private Sub HSSFWorkbook(ByVal sheetName As String, ByVal stepName As String, ByVal title As String)
        LogFile.ShowLog(stepName, title, sheetName)
    End Sub

    Private Sub ShowStatus(ByVal message As String)
        LogFile.ShowLog(message, Name, "Status")
    End Sub

    Private Sub ShowValidatingStatus()
        ShowStatus("Validating")
    End Sub

    Private Sub WriteintoLogFile(ByVal message As Object, ByVal source As Object, ByVal detail As String)
        LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>The step after a generation, in the log.</summary>
    Private Sub execute_performer()
        LogFile.ShowLog("Generation done", Name, "execute_performer")
    End Sub

    Private Sub DisplayExceptionDevExpXL(ByVal ex As Exception, ByVal formName As String, ByVal procedure As String)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>Marks the start and end of the header checks in the log.</summary>
    Private Sub NewPrintingIntegratedEXCEL1(ByVal stepName As String, ByVal sheetName As String, ByVal fileName As String)
        LogFile.ShowLog(stepName, sheetName, fileName)
    End Sub

    Private Sub AddNamedExpression(ByVal stepName As String, ByVal sheetName As String, ByVal fileName As String)
        NewPrintingIntegratedEXCEL1(stepName, sheetName, fileName)
    End Sub

    ''' <summary>The header line of the 24Q and deductee checks: their start, end or failure, in the
    ''' log.</summary>
    Private Sub ExcelHeaderCommonFill(ByVal message As Object, ByVal source As Object, ByVal detail As String)
        LogFile.ShowLog(message, source, detail)
    End Sub

    Private Sub SetCellProperties(ByVal message As Object, ByVal source As Object, ByVal detail As String)
        ExcelHeaderCommonFill(message, source, detail)
    End Sub

    Private Sub TraceInnerCode(ByVal message As String)
        TraceLogMessage(message)
    End Sub


    ''' <summary>Progress of a long step, in the log: the form shows no progress bar.</summary>
    Private Sub PB_Update(ByVal message As String)
        LogFile.ShowLog(message, Name, "Progress")
    End Sub

    Private Sub TraceLogMessage(ByVal message As String)
        LogFile.ShowLog(message, Name, "Trace")
    End Sub
#End Region

End Class
End Namespace
