Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ' Search column values, as BtnSearch_Click passes them.
    Private Const cVendor As String = "dedname"
    Private Const cPAN As String = "dedPANNO"
    Private Const cTAN As String = "challanno"

    ' Deductee layouts and the sheets that hold them.
    Private ReadOnly cDeductee As String = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29760)
    Private Const cITDeductee As String = "ITDeductee"
    Private Const cNRIDeductee As String = "NRIDeductee"
    Private Const cVendorMaster As String = "VendorMaster"
    ''' <summary>
    ''' Vendor sheets are read over columns C to Q, and the NRI layout spans C to S, two columns
    ''' wider.
    ''' </summary>
    Private Const cUsed_Range_VendorWorksheet As String = "C:Q"
    Private Const cUsed_Range_VendorWorksheet_NRI As String = "C:S"

    ''' <summary>The deductee layout the search compares with cDeductee, cITDeductee and cNRIDeductee;
    ''' the text-file generation writes it too.</summary>
    Private DeducteeName As String

    ''' <summary>
    ''' The sheet is looked up on every read, so the property follows whatever document
    ''' SpreadsheetControl1 holds at that moment, under the name that cDeductee holds.
    ''' </summary>
    Private ReadOnly Property DeducteeWorksheet As Worksheet
        Get
            Return SpreadsheetControl1.Document.Worksheets(cDeductee)
        End Get
    End Property

    Private ReadOnly Property VendorWorksheet As Worksheet
        Get
            Return SpreadsheetControl1.Document.Worksheets(cVendorMaster)
        End Get
    End Property

    ''' <summary>
    ''' This returns the whole workbook rather than one sheet, so callers pick the sheet they need
    ''' from it.
    ''' </summary>
    Private ReadOnly Property ITDeducteeWorksheet As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    Private Sub GoToDeductee(ByVal sheetName As String)
        ' Setting ActiveWorksheet switches the sheet the control shows to the one with the given
        ' name.
        SpreadsheetControl1.Document.Worksheets.ActiveWorksheet = SpreadsheetControl1.Document.Worksheets(sheetName)
    End Sub

    ''' <summary>
    ''' Empties the deductee, PAN and challan search boxes.
    ''' </summary>
    Private Sub ClearSearchText()
        cboDeductee.Text = ""
        txtPan.Text = ""
        cboChallanNo.Text = ""
    End Sub

End Class
End Namespace
