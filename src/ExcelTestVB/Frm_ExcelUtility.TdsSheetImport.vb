' Reads TDS rows from the spreadsheet control's document into the dt_Tds_Data table through
' GetTDSData. The method first calls cls_Create_Remove_DataTable and resets the shared counters.
' It then takes a date-type label from a reference sheet. Next it walks the TDS sheet row by row,
' copying fixed column positions into new rows until it meets a blank row. The workbook,
' worksheets and counters are form-level state shared with the form's other partial code.
Imports System.Math
Imports CoreExcelOpXML.Excel
Imports WF = System.Windows.Forms
Imports System.Data.OleDb
Imports CoreADONetDB.BaseClass
Imports ExcelTestVB.CoreDevexpress.BaseClass
Imports CoreExcelOpXML.FrameOrbitRows
Imports CoreExcelOpXML
Imports CoreADONetDB
Imports DB1 = CoreADONetDB.BaseClass.CADONETDB
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Data
Imports DevExpress.Utils
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Model
Imports System.Globalization.DateTimeFormatInfo
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraSpreadsheet.Utils
Imports Express

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Partial Code TDS "

    ''' <summary>
    ''' Date-type label written into every row of one import; chosen once per call from the
    ''' reference sheet.
    ''' </summary>
    Private strt_TDS_SheetName As String
    Dim intTDSRate As Integer
    ''' <summary>
    ''' Running count of imported rows; also used as the row number when the sheet gives none.
    ''' </summary>
    Dim dblTDSCount As Double
    Dim totalheigt As Integer
    Private Sub GetTDSData()
        cls_Create_Remove_DataTable()

        Dim rw As DataRow
        Dim K As Integer = 0

        Try

            objSplittFYEAR = 0
            objDefaultFyear = 0
            intCounter = 0
            dblTDSCount = 0
            intTDSRate = 0
            ExcelBook = SpreadsheetControl1.Document
            ExcelWorkSheet = ExcelBook.Worksheets(C_TDSSheet)
            ExcelWorkSheet_TDSRef = ExcelBook.Worksheets(C_Misc_TDSRef)

            ' EndUpdate sits in the inner Finally, so the document leaves update mode even when
            ' reading a cell throws; the outer Catch then logs the error.
            ExcelBook.BeginUpdate()
            Try


            ' Cell (15, 1) uses zero-based indexes, so it is row 16, column B. Its text is trimmed
            ' and lowercased, then matched: C_TDSMMyY gives type 1, any of the seven other codes
            ' gives type 2, and anything else gives type 3.
            If Trim(get_Lower(Trim(ExcelWorkSheet_TDSRef.Cells.Item(15, 1).DisplayText))) = C_TDSMMyY Then
                strt_TDS_SheetName = C_TDSDateType1
            ElseIf Trim(get_Lower(Trim(ExcelWorkSheet_TDSRef.Cells.Item(15, 1).DisplayText))) = C_TDSMyM Or Trim(get_Lower(Trim(ExcelWorkSheet_TDSRef.Cells.Item(15, 1).DisplayText))) = C_TDSYM Or Trim(get_Lower(Trim(ExcelWorkSheet_TDSRef.Cells.Item(15, 1).DisplayText.ToString))) = C_TDSYmD Or Trim(get_Lower(Trim(ExcelWorkSheet_TDSRef.Cells.Item(15, 1).DisplayText.ToString))) = C_TDSmY Or Trim(get_Lower(Trim(ExcelWorkSheet_TDSRef.Cells.Item(15, 1).DisplayText.ToString))) = C_TDSmyy Or Trim(get_Lower(Trim(ExcelWorkSheet_TDSRef.Cells.Item(15, 1).DisplayText.ToString))) = C_TDSmmy Or Trim(get_Lower(Trim(ExcelWorkSheet_TDSRef.Cells.Item(15, 1).DisplayText.ToString))) = C_Tdsm Then
                strt_TDS_SheetName = C_TDSDateType2
            Else
                strt_TDS_SheetName = C_TDSDateType3
            End If
            ' Row indexes 0 and 1 are skipped; the upper bound is the last row of the used range,
            ' inclusive.
            For K = 2 To ExcelWorkSheet.GetDataRange().BottomRowIndex

                ' Reading stops at the first row whose columns A, C and E are all blank, so any
                ' data below such a gap is never imported.
                If Trim(ExcelWorkSheet.Cells.Item(K, 0).DisplayText.ToString()) = "" And Trim(ExcelWorkSheet.Cells.Item(K, 4).DisplayText.ToString()) = "" And Trim(ExcelWorkSheet.Cells.Item(K, 2).DisplayText.ToString()) = "" Then
                    Exit For
                Else
                    dblTDSCount = dblTDSCount + 1

                    rw = dt_Tds_Data.NewRow()
                    Dim intRowNo As Integer = 0
                    ' Val reads only a leading number, so "abc" or a blank cell gives 0. For
                    ' example, the third imported row with an empty column A gets row number 3
                    ' from the counter.
                    intRowNo = CInt(Val(ExcelWorkSheet.Cells.Item(K, 0).DisplayText))
                    If intRowNo > 0 Then
                        rw.Item(C_TDSRowNo) = intRowNo
                    Else
                        rw.Item(C_TDSRowNo) = dblTDSCount
                    End If
                    rw.Item(C_TDSSheetName) = strt_TDS_SheetName
                    rw.Item(Column1) = ExcelWorkSheet.Cells.Item(K, 2).DisplayText
                    rw.Item(strNameOfDeductee) = get_String(ExcelWorkSheet.Cells.Item(K, 3).DisplayText.ToUpper)
                    rw.Item(C_PANOfDeductee) = get_String(ExcelWorkSheet.Cells.Item(K, 4).DisplayText.Trim)
                    rw.Item(C_DeducteeRefernceNo) = ExcelWorkSheet.Cells.Item(K, 5).DisplayText

                    ' The amounts come from the displayed text through Val, so blank or
                    ' non-numeric cells store 0.
                    rw.Item(C_GrossAmount) = Val(ExcelWorkSheet.Cells.Item(K, 6).DisplayText)
                    rw.Item(C_SurchargeAmount) = Val(ExcelWorkSheet.Cells.Item(K, 7).DisplayText)
                    rw.Item(C_EducationCessAmount) = Val(ExcelWorkSheet.Cells.Item(K, 8).DisplayText)
                    rw.Item(C_TotalTax) = Val(ExcelWorkSheet.Cells.Item(K, 9).DisplayText)
                    rw.Item(C_InterestAmount) = Val(ExcelWorkSheet.Cells.Item(K, 10).DisplayText)
                    rw.Item(C_OtherAmount) = Val(ExcelWorkSheet.Cells.Item(K, 11).DisplayText)
                    rw.Item(C_TotalTaxDepositBook) = Val(ExcelWorkSheet.Cells.Item(K, 12).DisplayText)

                    rw.Item(BSRCode) = ExcelWorkSheet.Cells.Item(K, 13).DisplayText
                    rw.Item(DateOfDeposit) = ExcelWorkSheet.Cells.Item(K, 14).DisplayText
                    rw.Item(TransferVoucherChallanNo) = ExcelWorkSheet.Cells.Item(K, 15).DisplayText
                    rw.Item(DeducteeCode) = ExcelWorkSheet.Cells.Item(K, 16).DisplayText

                    dt_Tds_Data.Rows.Add(rw)
                End If

            Next
            Finally
                ExcelBook.EndUpdate()
            End Try

            ' Changes are accepted only when at least one row was read.
            If dblTDSCount > 0 Then
                dt_Tds_Data.AcceptChanges()
            End If


            ' This success entry is logged even when no rows were found.
            Call Save_LogEntry("TDS data stored in datatable ExcelWorkSheet_TDSRef", C_ImportSuccesMsz, C_coltdsRow)
        Catch ex As Exception
            ' The log queue is cleared before the exception is recorded. Rows added before the
            ' failure stay in the table but are not accepted.
            Call ClearLogQue()
            Call Save_LogEntry(ex, Me.Name, C_coltdsRow)
            MsgBox(ex.Message.ToString)
        End Try
    End Sub
#End Region


End Class
End Namespace
