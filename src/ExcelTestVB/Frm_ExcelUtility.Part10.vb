' Form members the main form's pieces 5-48 (part 10) use that no file defined, written from their callers.
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Error list"
    ''' <summary>
    ''' Adds a row to the error list (LVErrorList): sheet, row, value, error, cell, kind. The rows are
    ''' added by piece 12's AddtoListError; until that piece is built, a call adds nothing.
    ''' </summary>
    Partial Private Sub AddtoListError(ByVal lstrCheck As String, ByVal lintSrNo As Integer, ByVal lstrSeqNo As String, ByVal lstrDeducteeName As String, ByVal lstrDeductee As String, ByVal lstrValue As String)
    End Sub

    ' The checks' names for it: sheet, row, value, error, cell, kind.
    Private Sub mRecordNotSaved(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub HighlightTaxAuditCells(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub ShowFailMessageNew(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub WriteExceptionLog(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub tabling_Usage_Error_sheet(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub Add_LogDetail_To_Grid(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub

    Private Sub InsertRemarks(ByVal sheetName As String, ByVal rowNo As Integer, ByVal value As String, ByVal message As String, ByVal cell As String, ByVal kind As String)
        AddtoListError(sheetName, rowNo, value, message, cell, kind)
    End Sub
#End Region

#Region "Sheets the checks read"
    ''' <summary>The spreadsheet the purpose-code check reads (piece 48).</summary>
    Private ReadOnly Property Spreadsheet As SpreadsheetControl
        Get
            Return SpreadsheetControl1
        End Get
    End Property

    ''' <summary>The spreadsheet control of the cash-book checks (piece 47).</summary>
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

    ''' <summary>The sheet shown, which the row checks of pieces 21 and 45 colour.</summary>
    Private ReadOnly Property gWorkSheet As Worksheet
        Get
            Return SpreadsheetControl1.ActiveWorksheet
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

    ''' <summary>The name of a sheet of the annexure workbook (piece 28): the kind's name.</summary>
    Private Function Get_Excel_Sheet_Name(ByVal kind As clsExcel.enumExcelSheetName) As String
        Return kind.ToString()
    End Function

    ''' <summary>Sets the width, in characters, of the columns of a range of a sheet.</summary>
    Private Sub xlRange_FillFontWidth(ByVal sheetName As String, ByVal reference As String, ByVal width As String)
        SpreadsheetControl1.Document.Worksheets(sheetName).Range(reference).ColumnWidthInCharacters = Val(width)
    End Sub

    ' Sheets the checks read and set; nothing in the program sets the ones that are only read.
    Private _worksheet As Worksheet
    Private worksheet_E As Worksheet
    Private Worksheet As Worksheet
    Private CurrentSheet As Worksheet
    Private CurrentWorksheet As Worksheet
    Private gblobjWBSheet As Worksheet
    Private gblobjWBSheetNonsalary As Worksheet
    Private mvWorksheet As Worksheet
    Private cln As Worksheet
    Private _file_version As String = ""

    ''' <summary>The sheet of salary heads InitlizeSalaryTDS reads (piece 27).</summary>
    Private Const sheetSalaryHeadName As String = "SalaryHead"

    ''' <summary>Hides rows of the sheet InitlizeSalaryTDS reads, by their one-based numbers.</summary>
    Private Sub HideRowSpreadSheet(ByVal ParamArray rowNumbers() As String)
        For Each rowNumber As String In rowNumbers
            CurrentWorksheet.Rows(CInt(rowNumber) - 1).Visible = False
        Next
    End Sub
#End Region

#Region "Values"
    ''' <summary>The return's form type, as the repayment checks compare it (piece 45).</summary>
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

    ''' <summary>Whether the workbook is a salary one ("Salary") or not (piece 16); nothing sets it.</summary>
    Private gblExcelType As String = ""
    Private g_process_Type As String = ""
    ''' <summary>The form of the wizard (FORM16, FORMCD, ...); nothing sets it.</summary>
    Private FormWizMode As String = ""
    Private PAN As String = ""
    Private TAN As String = ""

    ''' <summary>The deductor type and form code the tax-audit check compares (piece 19); nothing sets them.</summary>
    Private DeductorType As String = ""
    Private Form_Code As String = ""
    ''' <summary>The certificate numbers the tax-audit check looks rows up in; nothing fills it.</summary>
    Private ddCertNo As New DataTable
    ''' <summary>What an Annexure V field holds when its cell is blank.</summary>
    Private Const NA As String = "NA"
    Private mLastSrno As Double
    ''' <summary>The month (year) of the values the download tool takes (piece 5); the configuration sets it, which is not here.</summary>
    Private g_val_month As String = ""

    ''' <summary>The year the purpose-code check compares with (piece 48); no window shows it.</summary>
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

    ''' <summary>The dealer's folder id; no registration is to be had here, so there is none.</summary>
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
    ''' <summary>Records a step of the download timer (piece 5) in the log.</summary>
    Private Sub SetValue(ByVal name As String, ByVal key As String, ByVal detail As String)
        LogFile.ShowLog(detail, name, key)
    End Sub

    Private Sub LogError(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>Progress of a long step (piece 28), in the log: the form shows no progress bar.</summary>
    Private Sub PB_Update(ByVal message As String)
        LogFile.ShowLog(message, Name, "Progress")
    End Sub

    Private Sub TraceLogMessage(ByVal message As String)
        LogFile.ShowLog(message, Name, "Trace")
    End Sub
#End Region

End Class
End Namespace
