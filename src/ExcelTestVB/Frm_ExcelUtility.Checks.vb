Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>The sheet being verified. The checks name it in many ways (the salary checks keep it as
    ''' ExcelColumn.Worksheet1); they are all this sheet.</summary>
    Private Property verifySheet As Worksheet
        Get
            ' Each access reads ExcelColumn.Worksheet1, so assigning that field elsewhere changes
            ' what every alias below returns, and setting verifySheet writes straight back to it.
            Return ExcelColumn.Worksheet1
        End Get
        Set(value As Worksheet)
            ExcelColumn.Worksheet1 = value
        End Set
    End Property

    ''' <summary>
    ''' Worksheet, ExcelActiveSheet and MasterSheet only forward to verifySheet, so assigning any
    ''' one of them replaces the sheet for every alias that reads verifySheet or
    ''' ExcelColumn.Worksheet1.
    ''' </summary>
    Private Property Worksheet As Worksheet
        Get
            Return verifySheet
        End Get
        Set(value As Worksheet)
            verifySheet = value
        End Set
    End Property

    Private Property ExcelActiveSheet As Worksheet
        Get
            Return verifySheet
        End Get
        Set(value As Worksheet)
            verifySheet = value
        End Set
    End Property

    Private Property MasterSheet As Worksheet
        Get
            Return verifySheet
        End Get
        Set(value As Worksheet)
            verifySheet = value
        End Set
    End Property


    ''' <summary>The salary sheet whose PANs the higher-rate check reads.</summary>
    Private ReadOnly Property Range_Sheet1 As Worksheet
        Get
            ' Reads the shared field directly instead of going through verifySheet, so it always
            ' returns the same sheet as verifySheet.
            Return ExcelColumn.Worksheet1
        End Get
    End Property

    Private ReadOnly Property ExcelActiveSheetChallan As Worksheet
        Get
            Return verifySheet
        End Get
    End Property

    Private ReadOnly Property ExcelActiveSheetSalary As Worksheet
        Get
            Return ExcelColumn.Worksheet1
        End Get
    End Property

    ''' <summary>
    ''' Unlike the aliases above, this comes from book_datatable.sheet_194j_P, so it can be a
    ''' different sheet from the one being verified.
    ''' </summary>
    Private ReadOnly Property ExcelActive194P As Worksheet
        Get
            Return book_datatable.sheet_194j_P
        End Get
    End Property

    Private ReadOnly Property ExcelActiveSheetName As String
        Get
            ' The name is read from the current sheet on each access; if no sheet has been
            ' assigned yet, reading Name on Nothing throws a NullReferenceException.
            Return verifySheet.Name
        End Get
    End Property

    Private ReadOnly Property ExcelActiveSheetNameChallan As String
        Get
            Return verifySheet.Name
        End Get
    End Property

    Private ReadOnly Property ExcelActiveSheetNameSalary As String
        Get
            Return ExcelColumn.Worksheet1.Name
        End Get
    End Property

    ' The challan and salary sheets are in the one workbook the main window shows.
    Private ReadOnly Property SpreadsheetControlChallan As DevExpress.XtraSpreadsheet.SpreadsheetControl
        Get
            Return SpreadsheetControl1
        End Get
    End Property

    Private ReadOnly Property SpreadsheetControlSALARY As DevExpress.XtraSpreadsheet.SpreadsheetControl
        Get
            Return SpreadsheetControl1
        End Get
    End Property

    ''' <summary>The deductor's details (the parameters sheet), where the quarter is.</summary>
    Private ReadOnly Property infoSheet As Worksheet
        Get
            Return Parameters_Sheet
        End Get
    End Property

    Private ReadOnly Property qtr As String
        Get
            ' Cells takes zero-based row and column indices, so (31, 1) is cell B32. DisplayText
            ' returns the text as the cell shows it after formatting, not the raw stored value.
            Return Parameters_Sheet.Cells(31, 1).DisplayText
        End Get
    End Property

    Private ReadOnly Property BOOK_YEAR As String
        Get
            ' BOOK_YEAR, sheetXver and cmbYear all return ModGlobal.financialYear, read fresh on
            ' each access, so a change to the global year is seen at once.
            Return ModGlobal.financialYear
        End Get
    End Property

    Private ReadOnly Property sheetXver As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property

    Private ReadOnly Property cmbYear As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property

    ''' <summary>The sheet named in the error list for the cell checks of the sheet being verified.</summary>
    Private ReadOnly Property _SHEET As String
        Get
            Return verifySheet.Name
        End Get
    End Property


    Private ReadOnly Property AxurepathXLSAD As String
        Get
            ' Reads gstrCurrentFileName on each access, so it follows whichever file was opened
            ' last.
            Return gstrCurrentFileName
        End Get
    End Property

    Private ReadOnly sheet_SUMMARY As String = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29630)
    Private csr As String = ""
    Private PublicRelease As String = ""
    Private AAddDesg As String = ""
    Private TotalRows As Integer

    ' Deductee codes, sections and dates the amount and rate checks compare with.
    Private Const CD_ForCompanies As String = "01"
    Private Const CD_Contractor As String = "194C"
    Private Const DD_194NP As String = "194N"
    Private Const CD_RealEstate As String = "194IA"
    ''' <summary>
    ''' Kept as day/month/year text, not as a Date value.
    ''' </summary>
    Private Const CD_1Oct2020 As String = "01/10/2020"

    ' Inputs of the amount comparison that the window does not show.
    Private ReadOnly CboUser As New ComboBox()
    ''' <summary>
    ''' These are created with each form instance and their Text starts empty, so the amount
    ''' comparison reads empty inputs until code fills them.
    ''' </summary>
    Private ReadOnly Garnetroekyc As New TextBox()
    Private ReadOnly Garnetro_TDS_Amt As New TextBox()

    ''' <summary>Makes the named sheet the active one.</summary>
    Private Sub OpenActiveSheetRegister(ByVal sheetName As String, ByVal register As String)
        ' If no sheet has that name, the active sheet stays as it was and no error is raised.
        If SpreadsheetControl1.Document.Worksheets.Contains(sheetName) Then
            SpreadsheetControl1.Document.Worksheets.ActiveWorksheet = SpreadsheetControl1.Document.Worksheets(sheetName)
        End If
    End Sub

    Private Function CleanNumberString(ByVal value As Object) As String
        ' Commas are removed after CleanText runs, so "1,25,000" becomes "125000" and a later Val
        ' reads the whole number rather than stopping at the first comma.
        Return Replace(CleanText(value), ",", "")
    End Function

    Private Function ConvertToExcel(ByVal value As String, ByVal find As String, ByVal replacement As String) As String
        ' The guard returns the input before Replace runs when find is empty. Otherwise every
        ' match is replaced, so ("a,b,c", ",", ";") gives "a;b;c".
        If find = "" Then Return value
        Return Replace(value, find, replacement)
    End Function

    ' The error adders: each puts a row in the error list, in AddtoListError's order of
    ' sheet, row, cell text, message, cell reference and remark.
    Private Sub AddError(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        ' CInt rounds a fractional row number to the nearest even integer, so 4.5 gives 4 and 5.5
        ' gives 6. Text that is not a number throws an InvalidCastException before anything is
        ' added to the list.
        AddtoListError(CStr(sheetName), CInt(rowNo), CStr(text), CStr(message), CStr(cell), CStr(remark))
    End Sub

    ''' <summary>The date checks' adder: its caller has marked the cell already and says how (marking); the message comes last.</summary>
    Private Sub INVOKE_CELL_TEXT(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal marking As Object, ByVal cell As Object, ByVal message As Object)
        ' The marking argument is dropped, message is moved into AddError's fourth place, and the
        ' remark is always left empty.
        AddError(sheetName, rowNo, text, message, cell, "")
    End Sub

    ''' <summary>
    ''' This adder and the ones after it pass all six arguments through in the same order, so the
    ''' list row does not depend on which name a check calls.
    ''' </summary>
    Private Sub VerifiedFillField(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

    Private Sub WriteLogServer(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

    Private Sub InsertRemarks(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

    Private Sub ShowFailMessageNew(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

    Private Sub AddErrorLog(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

    Private Sub Add_LogDetail_To_Grid(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

    Private Sub mRecordNotSaved(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

    Private Sub ErrorMessage2(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        AddError(sheetName, rowNo, text, message, cell, remark)
    End Sub

    Private Sub AppendRowError(ByVal sheetName As Object, ByVal rowNo As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal remark As Object)
        ' The sheetName argument is ignored: the row is always filed under the name of the sheet
        ' being verified, whatever sheet the caller passes.
        AddError(verifySheet.Name, rowNo, text, message, cell, remark)
    End Sub

End Class
End Namespace
