Imports System.Text
Imports DevExpress.Spreadsheet

' Generate Text File: the sheets, tables, headers and line builders of the return text file, and the
' export that joins them.

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "The export"

    ''' <summary>The Excel utility whose export btn_export_Click calls: this window.</summary>
    Private ReadOnly Property ExcelUtility As Frm_ExcelUtility
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Writes the return text file of the loaded workbook (GetTextdata) at globalVar.pFullFilePath, from
    ''' the challan and deductee rows read anew. False when the builders stopped or failed.
    ''' </summary>
    Private Function ExportDatagrid() As Boolean
        Try
            LoadReturnTables()
            Return GetTextdata() IsNot Nothing
        Catch ex As Exception
            If globalVar.W_file IsNot Nothing Then globalVar.W_file.Dispose()
            handleError(ex, Me.Name, "Error while generating the text file")
            Return False
        End Try
    End Function

    ' The challan sheet's columns (from row 4) and the deductee sheet's (from row 6) the tables are read from.
    Private Const rowFirstChallan As Integer = 3
    Private Const colChallanSrNo As Integer = 0
    Private Const colChallanAccount As Integer = 1
    Private Const colChallanTax As Integer = 2
    Private Const colChallanSurcharge As Integer = 3
    Private Const colChallanCess As Integer = 4
    Private Const colChallanInterest As Integer = 5
    Private Const colChallanFee As Integer = 6
    Private Const colChallanOthers As Integer = 7
    Private Const colChallanTotal As Integer = 8
    Private Const colChallanDepositDate As Integer = 9
    Private Const colChallanBSR As Integer = 10
    Private Const colChallanNo As Integer = 11
    Private Const colChallanDepositType As Integer = 12
    Private Const colChallanSerial As Integer = 18
    Private Const colDeducteeSrNo As Integer = 2
    Private Const colDeducteeSection As Integer = 3
    Private Const colDeducteeChallanSrNo As Integer = 4
    Private Const colDeducteeCode As Integer = 5
    Private Const colDeducteeName As Integer = 6
    Private Const colDeducteePan As Integer = 19

    ''' <summary>
    ''' Reads the challan rows (until one with no serial number) into the challan table, under every name
    ''' the builders read it by, and the deductee rows (until one with no serial number) into the deductee
    ''' table. A cell that is not a date leaves its date empty.
    ''' </summary>
    Private Sub LoadReturnTables()
        Dim challans As New DataTable()
        challans.Columns.Add("csr", GetType(Double))
        For Each column As String In {"CHLN_SR_NO", "CHLN_CUM_TDS_DOC_NO", "BANK_BRN_CODE", "BANK_ACC_NO", "DEDUCTEE_TYPE", "SECTION_CODE", "consol_tax"}
            challans.Columns.Add(column, GetType(String))
        Next
        challans.Columns.Add("CHLN_DP_DATE", GetType(Object))
        For Each column As String In {"inttax", "surcharge", "edu_cess", "heredu_cess", "interest_late_compare", "interest_late", "fee_sec271H", "other", "tax_due_dater",
                          "tds_depo_tot", "tot_tds_depo", "sr271dc", "penalty", "Amount", "Debit in Rs."}
            challans.Columns.Add(column, GetType(Double))
        Next
        Dim r As Integer = rowFirstChallan
        While Trim(objParamSheet.Cells(r, colChallanSrNo).DisplayText) <> ""
            Dim text = Function(c As Integer) Trim(objParamSheet.Cells(r, c).DisplayText)
            Dim amount = Function(c As Integer) Val(Replace(text(c), ",", ""))
            Dim row As DataRow = challans.NewRow()
            row("csr") = Val(text(colChallanSrNo))
            row("CHLN_SR_NO") = text(colChallanSerial)
            row("CHLN_CUM_TDS_DOC_NO") = text(colChallanNo)
            row("BANK_BRN_CODE") = text(colChallanBSR)
            row("BANK_ACC_NO") = text(colChallanAccount)
            row("DEDUCTEE_TYPE") = text(colChallanDepositType)
            row("SECTION_CODE") = ""
            row("consol_tax") = ""
            row("CHLN_DP_DATE") = If(IsDate(text(colChallanDepositDate)), CObj(CDate(text(colChallanDepositDate))), DBNull.Value)
            row("inttax") = amount(colChallanTax)
            row("surcharge") = amount(colChallanSurcharge)
            row("edu_cess") = amount(colChallanCess)
            row("heredu_cess") = 0
            row("interest_late_compare") = amount(colChallanInterest)
            row("interest_late") = amount(colChallanInterest)
            row("fee_sec271H") = amount(colChallanFee)
            row("other") = amount(colChallanOthers)
            row("tax_due_dater") = 0
            row("tds_depo_tot") = amount(colChallanTotal)
            row("tot_tds_depo") = amount(colChallanTotal)
            row("sr271dc") = 0
            row("penalty") = 0
            row("Amount") = amount(colChallanTotal)
            row("Debit in Rs.") = amount(colChallanTotal)
            challans.Rows.Add(row)
            r += 1
        End While
        dtBankBookReport = challans
        dtTYPE_DESCRIPTION = challans
        ChallanMasterResultDataTable = challans
        ChallanDetailsResultDataTable = challans

        Dim deductees As New DataTable()
        For Each column As String In {"S. No.", "DEDUCTEE_SR_NO", "SECTION_CODE", "DEDUCTEE_CODE", "DEDUCTEE_NAME", "deductee_pan"}
            deductees.Columns.Add(column, GetType(String))
        Next
        deductees.Columns.Add("PAYMENT_DATE", GetType(Object))
        deductees.Columns.Add("AMOUNT_PAID", GetType(Double))
        deductees.Columns.Add("TDS", GetType(Double))
        r = rowFirstDeductee
        While Trim(osheet.Cells(r, colDeducteeSrNo).DisplayText) <> ""
            Dim text = Function(c As Integer) Trim(osheet.Cells(r, c).DisplayText)
            Dim row As DataRow = deductees.NewRow()
            row("S. No.") = text(colDeducteeChallanSrNo)
            row("DEDUCTEE_SR_NO") = text(colDeducteeSrNo)
            row("SECTION_CODE") = text(colDeducteeSection)
            row("DEDUCTEE_CODE") = text(colDeducteeCode)
            row("DEDUCTEE_NAME") = text(colDeducteeName)
            row("deductee_pan") = text(colDeducteePan)
            row("PAYMENT_DATE") = If(IsDate(text(colDeducteeDate)), CObj(CDate(text(colDeducteeDate))), DBNull.Value)
            row("AMOUNT_PAID") = Val(Replace(text(colDeducteeAmount), ",", ""))
            row("TDS") = Val(Replace(text(colDeducteeTax), ",", ""))
            deductees.Rows.Add(row)
            r += 1
        End While
        globalVar.DT_OutDetails = deductees
        dtChallanMatchData = New DataTable()
        dtChallanMatchData.Columns.Add("ActualPendingTdsAmount", GetType(Double))
    End Sub

#End Region

#Region "The text file's sheets, tables and year"

    ' The sheets bound when the workbook loads: the parameters (deductor) sheet, the challan sheet and the deductee sheet.
    Private ReadOnly Property ws_DeductorSheet As Worksheet
        Get
            Return Parameters_Sheet
        End Get
    End Property

    Private ReadOnly Property deductorsheet_c As Worksheet
        Get
            Return Parameters_Sheet
        End Get
    End Property

    Private ReadOnly Property ws_ChallanSheet As Worksheet
        Get
            Return objParamSheet
        End Get
    End Property

    Private ReadOnly Property GetData As Worksheet
        Get
            Return objParamSheet
        End Get
    End Property

    Private ReadOnly Property DEDUCTEES_RANGE As Worksheet
        Get
            Return osheet
        End Get
    End Property

    Private ReadOnly Property wb_ExcelWorkbook As IWorkbook
        Get
            Return sheet
        End Get
    End Property

    ''' <summary>The sheet GetSheetInfo last found.</summary>
    Private ws_ExcelDataSheet As Worksheet
    Private vouchersheet_c As Worksheet

    ''' <summary>The names of the workbook's sheets, in order.</summary>
    Private ReadOnly Property sheetArray As String()
        Get
            Return SpreadsheetControl1.Document.Worksheets.Cast(Of Worksheet)().Select(Function(w) w.Name).ToArray()
        End Get
    End Property

    ''' <summary>Sets ws to the workbook's sheet of that name, when it has one.</summary>
    Private Sub GetSheetInfo(ByVal workbook As IWorkbook, ByVal sheetName As String, ByRef ws As Worksheet)
        For Each candidate As Worksheet In workbook.Worksheets
            If candidate.Name = sheetName Then ws = candidate
        Next
    End Sub

    ' The sheets the batch header looks up, each named by itself.
    Private Const PendingAmtLoc As String = "PendingAmtLoc"
    Private Const L3 As String = "L3"

    ''' <summary>The challans, one row each (LoadReturnTables): the bank book, the depositor details and the challans out.</summary>
    Private dtBankBookReport As DataTable

    Private ReadOnly Property dtDepositorDetails As DataTable
        Get
            Return dtBankBookReport
        End Get
    End Property

    Private ReadOnly Property DT_OutChallan As DataTable
        Get
            Return dtBankBookReport
        End Get
    End Property

    ''' <summary>The deductees, one row each (LoadReturnTables); "S. No." is the serial of the deductee's challan.</summary>
    Private ReadOnly Property DeducteeDataTable As DataTable
        Get
            Return globalVar.DT_OutDetails
        End Get
    End Property

    Private ReadOnly Property dtTds As DataTable
        Get
            Return globalVar.DT_OutDetails
        End Get
    End Property

    ''' <summary>The challans matched with pending amounts; none are matched here.</summary>
    Private dtChallanMatchData As DataTable
    Private dtChallan27EQSearchedData As DataTable
    Private dtTDSchallandetailsData As DataTable
    Private Const CONST_GrossAmount As String = "CONST_GrossAmount"

    ''' <summary>The financial year the return is for (its first year), as the verification read it.</summary>
    Private ReadOnly Property FYTo As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property

    Private ReadOnly Property FYFrom As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property

    Private ReadOnly Property yearOfDeductionCBC As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property

    ''' <summary>The form of the return, from the form type in the save and validate handlers' terms.</summary>
    Private ReadOnly Property formtypell As String
        Get
            Return Mid(ModGlobal.enumSheettype, 4)
        End Get
    End Property

#End Region

#Region "The headers"

    ''' <summary>The line serial of the file: the file header is 1, the batch header and every later line the next.</summary>
    Private Property c_SrNo As Double
        Get
            Return SlNo
        End Get
        Set(value As Double)
            SlNo = value
        End Set
    End Property

    Private Property VouSrNo_cbc As Double
        Get
            Return SlNo
        End Get
        Set(value As Double)
            SlNo = value
        End Set
    End Property

    ''' <summary>The separator after each field of the headers.</summary>
    Private ReadOnly Property fileheader As String
        Get
            Return FieldSeparator()
        End Get
    End Property

    Private ReadOnly Property M_VarConstChar As String
        Get
            Return FieldSeparator()
        End Get
    End Property

    ' The headers' fixed texts, each named by itself.
    Private Const DescriptorsHeader As String = "DescriptorsHeader"
    Private Const batchBalHeader As String = "batchBalHeader"
    Private Const physical_voucher_header As String = "physical_voucher_header"
    Private Const voucherHeader As String = "voucherHeader"
    Private Const acct_details As String = "acct_details"
    Private Const deductee_header As String = "deductee_header"
    Private Const ProductDetailsHeader As String = "ProductDetailsHeader"
    Private Const SECTIONLESS_UPLOAD_HEADER As String = "SECTIONLESS_UPLOAD_HEADER"
    Private Const SECTIONLESS_FRESH_HEADER As String = "SECTIONLESS_FRESH_HEADER"
    Private Const SECTIONLESS_FILEMOVEMENT_HEADER As String = "SECTIONLESS_FILEMOVEMENT_HEADER"
    Private Const TAG_BATCH_HEADER As String = "TAG_BATCH_HEADER"
    Private Const TAG_Challan_Amount As String = "TAG_Challan_Amount"
    Private Const TAG_NA_NOT_APPLICABLE As String = "TAG_NA_NOT_APPLICABLE"
    Private Const TAG_NOT_PAID As String = "TAG_NOT_PAID"
    Private Const TAG_DETAIL_REQUIRED As String = "TAG_DETAIL_REQUIRED"
    Private Const TAG_Y_O_A As String = "TAG_Y_O_A"
    Private Const TAG_P_O_A As String = "TAG_P_O_A"
    Private Const TAG_D_Through_P As String = "TAG_D_Through_P"

    ''' <summary>The mode of payment; none is chosen, so the plain voucher header is written.</summary>
    Private txtPayMode As String = ""
    Private IsAnnexureB As Boolean
    Private UltimateSlNo As String = ""
    ''' <summary>Set once the challan sheet's third row is filled (CreateBatchHeader).</summary>
    Private gFlgdeutsch As Double
    Private gCurrentState As String = ""
    Private RGName As String = ""
    Private gVoucherNo As String = ""
    Private frm_23EQueryString As String = ""
    Private filetypeinputtreqd As Boolean

    ''' <summary>A cell's text as the batch header writes it: trimmed, Nothing as empty.</summary>
    Private Function ImportToDataTable(ByVal text As Object) As String
        Return NullToString(text)
    End Function

    Private Function ResolveCode(ByVal code As String) As String
        Return ConvertCode(code)
    End Function

    Private Function GetCodeValue(ByVal code As String) As String
        Return ConvertCode(code)
    End Function

    Private Function TakeLeft(ByVal text As String, ByVal length As Integer) As String
        Return Strings.Left(text, length)
    End Function

    ''' <summary>The interest the challans were debited with.</summary>
    Private Function totalinterestDebitOnIndicator() As Double
        Return Val(NullCheckString(dtBankBookReport.Compute("Sum(interest_late_compare)", "")))
    End Function

#End Region

#Region "The challan and deductee lines"

    ''' <summary>The one writer of the text file (GetTextdata opens it).</summary>
    Private ReadOnly Property fwCBC As IO.TextWriter
        Get
            Return globalVar.W_file
        End Get
    End Property

    ''' <summary>Which deductee lines follow each challan line: those of the regular return.</summary>
    Private flagCreateFileCBC As String = "ctd"
    Private MaxLineInTcs As Double
    Private AccNoEntered As Boolean
    Private challanSrNoText As String = ""
    Private DrTemp As DataRow

    Private Sub ResetTcsCounters()
        MaxLineInTcs = 0
    End Sub

    Private Function PadWithZeros(ByVal text As String, ByVal length As Integer) As String
        Return PreAddZero(text, length)
    End Function

    ''' <summary>The section as the cell gives it, trimmed.</summary>
    Private Function GetSectionText(ByVal text As String) As String
        Return Trim(text)
    End Function

    ''' <summary>The number of deductee rows of the challan.</summary>
    Private Function getTotalDeducteeSpace(ByVal challanSerialNo As Double) As Double
        Return GetTotalDeducteeWithNilRecord(challanSerialNo)
    End Function

    ''' <summary>The value in that column of the challan that comes count-th in serial order; empty past the last.</summary>
    Private Function GetChallanValue(ByVal column As String, ByVal count As Double) As Object
        Dim ordered As New DataView(dtBankBookReport) With {.Sort = "csr"}
        If count < 1 OrElse count > ordered.Count Then Return ""
        Return ordered(CInt(count) - 1)(column)
    End Function

    ''' <summary>
    ''' The deductee lines of one challan of the regular return, one per deductee row whose challan serial
    ''' is challanSrNo: line number, (no record type), batch, the challan's text (which carries its own
    ''' separator), the deductee's serial in the challan, code, PAN, name, section, amount paid, tax, date of
    ''' payment. The lines go to fwCBC, numbered on from lineNo, which is left at the next line's number.
    ''' </summary>
    Private Function CreateTcsDetailsRegular(ByVal challanSrNo As Object, ByVal batchText As String, ByRef lineNo As Double, ByVal challanText As String, ByRef isAccNoEnter As Boolean, ByVal tempRow As DataRow) As String
        Dim lines As New StringBuilder
        Dim serial As Integer = 0
        For Each row As DataRow In DeducteeDataTable.Rows
            If Val(row("S. No.")) <> Val(challanSrNo) Then Continue For
            lineNo += 1
            serial += 1
            lines.Append(lineNo & vbTab)
            lines.Append("" & vbTab)
            lines.Append(batchText & vbTab)
            lines.Append(challanText)
            lines.Append(serial & vbTab)
            lines.Append(row("DEDUCTEE_CODE") & vbTab)
            lines.Append(UCase(row("deductee_pan")) & vbTab)
            lines.Append(CleanText(row("DEDUCTEE_NAME")) & vbTab)
            lines.Append(Trim(getSectionCode(row("SECTION_CODE"))) & vbTab)
            lines.Append(FormatNumber(row("AMOUNT_PAID"), 2, TriState.True, TriState.False, TriState.False) & vbTab)
            lines.Append(FormatNumber(row("TDS"), 2, TriState.True, TriState.False, TriState.False) & vbTab)
            lines.Append(If(IsDBNull(row("PAYMENT_DATE")), "", CDate(row("PAYMENT_DATE")).ToString("ddMMyy")) & vbTab)
            lines.Append(vbTab & Environment.NewLine)
        Next
        lineNo += 1
        fwCBC.Write(lines)
        Return lines.ToString()
    End Function

    ' The deductee lines of the other returns (26QC, 26QC under 64A, and the books-not-entered flow): none
    ' are written, and lineNo moves on to the next line's number.
    Private Function CreateTcsDetailsSeriof26QC(ByVal challanSrNo As Object, ByVal batchText As String, ByRef lineNo As Double, ByVal challanText As String, ByRef isAccNoEnter As Boolean, ByVal tempRow As DataRow) As String
        lineNo += 1
        Return ""
    End Function

    Private Function CreateTcsDetailsSeriof26qc_64a(ByVal challanSrNo As Object, ByVal batchText As String, ByRef lineNo As Double, ByVal challanText As String, ByRef isAccNoEnter As Boolean, ByVal tempRow As DataRow) As String
        lineNo += 1
        Return ""
    End Function

    Private Function CreateTcsDetailsSeriof264(ByVal challanSrNo As Object, ByVal batchText As String, ByRef lineNo As Double, ByVal challanText As String, ByRef isAccNoEnter As Boolean, ByVal tempRow As DataRow, ByVal depositDate As String) As String
        lineNo += 1
        Return ""
    End Function

#End Region

#Region "GetTextdata's other formats (1007-1010, interest and late-fee records)"

    Private varIsFirst As Boolean
    Private varAllowRecord As Boolean
    Private varRecordCheck As Boolean
    Private varVatOption As Boolean
    Private NextRowNo As Double
    Private CNoOfRowsFromQul As Double
    Private PVSerialNumber As String = ""

    ''' <summary>Whether rows came from a qualifying sheet; none is read here.</summary>
    Private Function ChkQul() As Boolean
        Return False
    End Function

    ''' <summary>Today's date as the headers write it (ddMMyyyy).</summary>
    Private Function CommonConvertTextDate() As String
        Return DateTime.Now.ToString("ddMMyyyy")
    End Function

    ' The comparison, interest and late-fee records of the 1009 format: none are written.
    Private Sub ComparisonCall(ByVal recordType As Integer, ByVal text As String, ByVal rows As Double, ByRef recordCheck As Boolean, ByRef allowRecord As Boolean, ByRef isFirst As Boolean)
    End Sub

    Private Function CreateInterestDetails(ByVal rows As Double, ByVal kind As Integer, ByVal text As String, ByVal path As String) As String
        Return ""
    End Function

    Private Function CreateLateFeeDetails(ByVal rows As Double, ByVal text As String, ByVal path As String, ByVal year As Double) As String
        Return ""
    End Function

    Private Function CreateAdditionalFeeDetails(ByVal rows As Double, ByVal text As String, ByVal path As String, ByVal year As Double) As String
        Return ""
    End Function

    Private Function CreateLateFeeDetailsOld(ByVal rows As Double, ByVal text As String, ByVal path As String, ByVal year As Double) As String
        Return ""
    End Function

    ' The late-fee record's fields (GetTextdata, with no challans).
    Private StrCheckDate As String = ""
    Private StrBatchNo As String = ""
    Private StrBatchSlNo As String = ""
    Private StrTDSDepositorSlNo As String = ""
    Private StrDeductorTan As String = ""
    Private StrSectionCode As String = ""
    Private StrMinorAssessYear As String = ""
    Private StrMajorAssessYear As String = ""
    Private StrAcknowledgementNo As String = ""
    Private StrRecordField01 As String = ""
    Private StrRecordField02 As String = ""
    Private StrRecordField03 As String = ""
    Private StrRecordField05 As String = ""
    Private StrRecordField06 As String = ""
    Private StrRecordField07 As String = ""
    Private StrRecordField08 As String = ""
    Private StrRecordField09 As String = ""
    Private StrRecordField10 As String = ""
    Private StrRecordField11 As String = ""
    Private StrRecordField12 As String = ""
    Private StrRecordField13 As String = ""
    Private StrRecordField14 As String = ""
    Private StrRecordField15 As String = ""
    Private StrRecordField16 As String = ""
    Private StrRecordField17 As String = ""
    Private StrRecordField18 As String = ""
    Private StrRecordField19 As String = ""
    Private StrRecordField20 As String = ""
    Private StrRecordField21 As String = ""
    Private StrRecordField22 As String = ""
    Private StrRecordField23 As String = ""
    Private StrRecordField24 As String = ""
    Private StrRecordField25 As String = ""
    Private StrRecordField26 As String = ""
    Private StrRecordField27 As String = ""
    Private StrRecordField28 As String = ""
    Private StrRecordField29 As String = ""
    Private StrRecordField30 As String = ""
    Private StrRecordField31 As String = ""
    Private StrRecordField32 As String = ""
    Private StrRecordField33 As String = ""
    Private StrRecordField34 As String = ""
    Private StrRecordField35 As String = ""
    Private StrRecordField36 As String = ""
    Private StrRecordField37 As String = ""
    Private StrRecordField38 As String = ""
    Private StrRecordField39 As String = ""
    Private StrRecordField40 As String = ""
    Private StrRecordField41 As String = ""
    Private StrRecordField42 As String = ""
    Private StrRecordField43 As String = ""
    Private StrRecordField44 As String = ""
    Private StrRecordField45 As String = ""
    Private StrRecordField46 As String = ""
    Private StrRecordField47 As String = ""
    Private StrRecordField48 As String = ""
    Private StrRecordField49 As String = ""
    Private StrRecordField50 As String = ""
    Private StrRecordField51 As String = ""
    Private StrRecordField52 As String = ""
    Private StrRecordField53 As String = ""
    Private StrRecordField54 As String = ""
    Private StrRecordField55 As String = ""
    Private StrRecordField56 As String = ""
    Private StrRecordField57 As String = ""
    Private StrRecordField58 As String = ""
    Private StrRecordField59 As String = ""
    Private StrRecordField60 As String = ""
    Private StrRecordField61 As String = ""
    Private StrRecordField62 As String = ""
    Private StrRecordField63 As String = ""
    Private StrRecordField64 As String = ""
    Private StrRecordField65 As String = ""
    Private StrRecordField66 As String = ""
    Private StrRecordField67 As String = ""
    Private StrRecordField68 As String = ""

#End Region

#Region "The query of the Master sheet (Genereate_Query)"

    Private Ssheet As IWorkbook
    ''' <summary>The rows Genereate_Query reads from the Master sheet.</summary>
    Private RegularExcel_Table As New DataTable
    Private FocusLevel_Str As String = ""

    Private Sub MyErrorHandler(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>Opens the program's database connection (the ledger database setting) when it is closed.</summary>
    Private Sub NewConnection()
        Dim connection = ModDatabase.dbObject.Connection
        If connection.State <> ConnectionState.Open Then
            connection.ConnectionString = My.Settings.LedgerConnectionString
            connection.Open()
        End If
    End Sub

    Private Sub CloseConnection()
        ModDatabase.dbObject.Connection.Close()
    End Sub

    ''' <summary>The level of a designation: 0, as no levels are kept.</summary>
    Private Function GetEmployeeLevelId(ByVal designation As String) As Double
        Return 0
    End Function

#End Region

End Class
End Namespace
