Imports System.Text
Imports DevExpress.Spreadsheet

' The main form's record writers (the lines and records of the text exports) and sheet loaders (the sheets
' read into tables): their fields, constants and helpers.

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Shared helpers of the record writers"

    ''' <summary>The separator between the fields of a record.</summary>
    Private Function GetTab() As String
        Return FieldSeparator()
    End Function

    ''' <summary>The text with every occurrence of find replaced: frmExcelSave.ReplaceText.</summary>
    Private Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    Private Function ReplaceString(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ReplaceText(text, find, replacement)
    End Function

    ''' <summary>The text without the characters that XML 1.0 does not allow.</summary>
    Private Function XML_Invalidchar_replace(ByVal text As String) As String
        If text Is Nothing Then Return ""
        Dim sb As New StringBuilder(text.Length)
        For Each ch As Char In text
            If Xml.XmlConvert.IsXmlChar(ch) Then sb.Append(ch)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Logs an exception of a record writer (the log the whole program writes to).</summary>
    Private Sub ErrorForm(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>The financial year being worked on (its first calendar year), as the record writers compare it.</summary>
    Private ReadOnly Property CurrentFinancialYear As String
        Get
            Return financialYear
        End Get
    End Property

#End Region

#Region "Salary detail lines"

    ''' <summary>The employee's salary sub-records after the detail line: none are written; the text is empty
    ''' and the next record number (ttc1) stays at Y.</summary>
    Private Function SaveSalaryRecords(ByVal Y As Double, ByVal dv1 As String, ByVal serial As String, ByVal chr As String, ByVal row As DataRow) As String
        ttc1 = Y
        Return ""
    End Function

    Private Function SaveSalaryRecordsNext(ByVal Y As Double, ByVal dv1 As String, ByVal serial As String, ByVal chr As String, ByVal row As DataRow) As String
        ttc1 = Y
        Return ""
    End Function

    ''' <summary>The employee's total income and deductions on the row: both are 0, as the writer names none
    ''' of the row's columns.</summary>
    Private Function GetTotalIncome(ByVal row As DataRow) As Double
        Return 0
    End Function

    Private Function GetDeductionAmt(ByVal row As DataRow) As Double
        Return 0
    End Function

    Private Function GetTaxableIncome(ByVal row As DataRow) As Double
        Return GetTotalIncome(row) - GetDeductionAmt(row)
    End Function

#End Region

#Region "Deduction, challan and bank lines"

    ''' <summary>The last serial the supplementary (deduction) lines used.</summary>
    Private LastSupplementrySrNo As Double
    ''' <summary>The running number the last multi-section challan lines reached.</summary>
    Private LastDeducteeID As Double
    ''' <summary>The last serial the challan detail rows used.</summary>
    Private mLastChallanSrNo As Double
    ''' <summary>The value a concessional-rate column holds when it is ticked.</summary>
    Private Const gCheck As String = "Y"

    ''' <summary>The challans of the return, by index, with their amounts under each tax head.</summary>
    Private MyChallanDetail() As ChallanHeadAmounts

    ''' <summary>Whether the return is a correction; compared with ctest.con_NO_Code.</summary>
    Private gRectified As String = ""
    ''' <summary>The bank rows of the challans (ITEM13 holds the status).</summary>
    Private gdtitems_BANK As New DataTable
    ''' <summary>The names of the bank rows' columns, by ctest index.</summary>
    Private Shared ReadOnly gArrConstPropName() As String = {"PROPERTY"}
    ''' <summary>Where the bank lines are written besides the returned text.</summary>
    Private gOraIo As IO.TextWriter = IO.TextWriter.Null

    ''' <summary>One bank detail line: the line number, the first count entries of Dests, the page, and the roll/property keys.</summary>
    Private Function UpdatePdfOuterBankDetailLine(ByVal count As Double, ByVal Dests() As String, ByVal pageNo As Double, ByVal iCount As Double, ByVal prop As String, ByVal roll As String) As String
        Dim sb As New StringBuilder()
        sb.Append(pageNo & FieldSeparator() & iCount & FieldSeparator() & roll & FieldSeparator() & prop)
        For k As Integer = 0 To CInt(count) - 1
            If k > UBound(Dests) Then Exit For
            sb.Append(FieldSeparator() & Dests(k))
        Next
        Return sb.ToString() & CRLF()
    End Function

    ''' <summary>The number of bank names: the bank rows without the STATUS row.</summary>
    Private Function GetBankNameLineCount() As Double
        Return gdtitems_BANK.AsEnumerable().Count(Function(r) r.Field(Of String)(gArrConstPropName(ctest.i_Bdes_Req_ItsumShow)) <> "STATUS")
    End Function

#End Region

#Region "Sheet loaders: shared helpers"

    ''' <summary>The challan collection table the challan sheet is read into.</summary>
    Private ResChalanCltSheet As DataTable

    ''' <summary>A hidden string of the XBRL import, by table and id: it hands on to the one look-up with the id.</summary>
    Private Function AssignValue_Internal(ByVal table As Integer, ByVal id As Integer) As String
        Return StringDecoder.GetString(id)
    End Function

    ''' <summary>A hidden string keyed by text: it hands on to the one look-up.</summary>
    Private Function AssignValue_Maintained(ByVal key As String) As String
        Return StringDecoder.GetString(key)
    End Function

    ''' <summary>Logs a message (or an exception) of the loaders.</summary>
    Private Sub Error_Msg(ByVal message As Object, ByVal source As Object, ByVal procedure As Object)
        WriteErrorLog(message, source, procedure)
    End Sub


    ''' <summary>The form has no progress bar: the wait cursor shows that a load is running.</summary>
    Private Sub prgbar_Open()
        Me.Cursor = Cursors.WaitCursor
    End Sub

    Private Sub prgbar_Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>The load's last status line; the form shows no status, so it is only kept.</summary>
    Private strStatusLine As String = ""

    Private Sub status_mast_update(ByVal text As String)
        strStatusLine = text
    End Sub

    ''' <summary>The text with only its letters and spaces.</summary>
    Private Function cls_ConvertToAlphabateXBRL(ByVal text As String) As String
        If text Is Nothing Then Return ""
        Return New String(text.Where(Function(ch) Char.IsLetter(ch) OrElse ch = " "c).ToArray())
    End Function

#End Region

#Region "Challan, deductee, refund and batch lines"

    ''' <summary>The financial year being worked on, as a number.</summary>
    Private ReadOnly Property FinancialYr As Double
        Get
            Return Val(financialYear)
        End Get
    End Property

    ' The columns of a challan row, each named by its own name.
    Private Const Fld_ChlnAmt As String = "ChlnAmt"
    Private Const Fld_ChlnAmt2 As String = "ChlnAmt2"
    Private Const Fld_ChlnAmt3 As String = "ChlnAmt3"
    Private Const Fld_ChlnBsrCode1 As String = "ChlnBsrCode1"
    Private Const Fld_ChlnBsrCode10 As String = "ChlnBsrCode10"
    Private Const Fld_ChlnBsrCode2 As String = "ChlnBsrCode2"
    Private Const Fld_ChlnBsrCode3 As String = "ChlnBsrCode3"
    Private Const Fld_ChlnBsrCode4 As String = "ChlnBsrCode4"
    Private Const Fld_ChlnBsrCode5 As String = "ChlnBsrCode5"
    Private Const Fld_ChlnBsrCode6 As String = "ChlnBsrCode6"
    Private Const Fld_ChlnBsrCode7 As String = "ChlnBsrCode7"
    Private Const Fld_ChlnBsrCode8 As String = "ChlnBsrCode8"
    Private Const Fld_ChlnBsrCode9 As String = "ChlnBsrCode9"
    Private Const Fld_ChlnNo1 As String = "ChlnNo1"
    Private Const Fld_ChlnNo2 As String = "ChlnNo2"
    Private Const Fld_ChlnNo3 As String = "ChlnNo3"
    Private Const Fld_TalnoNo As String = "TalnoNo"
    Private Const Fld_TaxAmt1 As String = "TaxAmt1"
    Private Const Fld_TaxAmt10 As String = "TaxAmt10"
    Private Const Fld_TaxAmt11 As String = "TaxAmt11"
    Private Const Fld_TaxAmt12 As String = "TaxAmt12"
    Private Const Fld_TaxAmt13 As String = "TaxAmt13"
    Private Const Fld_TaxAmt14 As String = "TaxAmt14"
    Private Const Fld_TaxAmt15 As String = "TaxAmt15"
    Private Const Fld_TaxAmt2 As String = "TaxAmt2"
    Private Const Fld_TaxAmt3 As String = "TaxAmt3"
    Private Const Fld_TaxAmt4 As String = "TaxAmt4"
    Private Const Fld_TaxAmt5 As String = "TaxAmt5"
    Private Const Fld_TaxAmt6 As String = "TaxAmt6"
    Private Const Fld_TaxAmt7 As String = "TaxAmt7"
    Private Const Fld_TaxAmt8 As String = "TaxAmt8"
    Private Const Fld_TaxAmt9 As String = "TaxAmt9"

    ''' <summary>The field separator of the deductee lines.</summary>
    Private ReadOnly Property rowDevider As String
        Get
            Return FieldSeparator()
        End Get
    End Property

    ' The fields of the summary line, and the two values the other-section blocks take.
    Private strTopField1 As String = ""
    Private strTopField2 As String = ""
    Private strTopField3 As String = ""
    Private strTopField4 As String = ""
    Private strTopField5 As String = ""
    Private strOtherParam1 As String = ""
    Private strOtherParam2 As String = ""
    ''' <summary>The deductees of a section, one per first-dimension entry.</summary>
    Private arrDeductee(,) As String = New String(-1, -1) {}

    ''' <summary>The blocks of the other return types: none are written, so they are empty.</summary>
    Private Function BuildOtherSectionA(ByVal recordType As Integer, ByVal text As String, ByVal lineNo As Integer, ByVal sectionNo As String, ByVal param1 As String, ByVal param2 As String) As String
        Return ""
    End Function

    Private Function BuildOtherSectionB(ByVal recordType As Integer, ByVal text As String, ByVal lineNo As Integer, ByVal sectionNo As String, ByVal param1 As String, ByVal param2 As String) As String
        Return ""
    End Function

    Private Function BuildOtherSectionC(ByVal recordType As Integer, ByVal text As String, ByVal lineNo As Integer, ByVal sectionNo As String, ByVal param1 As String, ByVal param2 As String) As String
        Return ""
    End Function

    ''' <summary>The date in the text, or the text itself when it is no date.</summary>
    Private Function getDateValue(ByVal value As Object) As Object
        If IsDate(value) Then Return CDate(value)
        Return value
    End Function

    Private Function getSectionNo(ByVal section As Object) As String
        Return getSectionCodeFY2013(CStr(section))
    End Function

    ''' <summary>The section as it is named in the sheet, trimmed.</summary>
    Private Function getSectionName(ByVal section As Object) As String
        Return Trim(CStr(section))
    End Function

    ''' <summary>The field separator of the refund lines.</summary>
    Private ReadOnly Property BlankString As String
        Get
            Return FieldSeparator()
        End Get
    End Property

    ''' <summary>The date pattern of the refund lines.</summary>
    Private Const FormatPattern As String = "dd/MM/yyyy"

    Private prcAddNextLine22 As String = ""
    Private prcAddNextLine23 As String = ""
    Private prcAddNextLine24 As String = ""
    Private prcAddNextLine25 As String = ""
    Private prcAddNextLine26 As String = ""

    ''' <summary>The deductee and challan rows of the refund lines.</summary>
    Private ccdd() As RefundLine = {}

    Private Function getDeptDateRefund(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ReplaceText(text, find, replacement)
    End Function

    ''' <summary>The department's date as a date, or the text as it is when it is no date.</summary>
    Private Function getSerialNumForDA(ByVal value As Object) As Object
        Return getDateValue(value)
    End Function

    ''' <summary>The text without control characters, trimmed.</summary>
    Private Function cleanString(ByVal text As Object) As String
        Dim value As String = If(text Is Nothing OrElse IsDBNull(text), "", CStr(text))
        Return Trim(New String(value.Where(Function(ch) Not Char.IsControl(ch)).ToArray()))
    End Function

    ' The challan the nil-challan batch header is made for.
    Private Challanpurpose As Boolean
    Private challanYear As Double
    Private challanPAN As String = ""
    Private challanEmployerPAN As String = ""
    Private challanPaymentMode As String = ""
    Private challanMajorHead As String = ""
    Private TotalArrrearandCurrentTaxAmount As Double
    ''' <summary>The serial of the batch files made in this run.</summary>
    Private sCREATIONofBatchFileSNo As Double

    Private Function CalcTotalArrearandCurrentTaxAmount() As Double
        Return TotalArrrearandCurrentTaxAmount
    End Function

    ''' <summary>The account type as the challan sheet writes it.</summary>
    Private Function GetAccountType(ByVal text As String) As String
        Return Trim(text)
    End Function

    ''' <summary>The amount in the text: grouping commas dropped, Val of the rest.</summary>
    Private Function ConvertToAmount(ByVal text As Object) As Double
        Return Val(Replace(If(text Is Nothing OrElse IsDBNull(text), "", CStr(text)), ",", ""))
    End Function

    Private Function FormatAmount(ByVal amount As Object, ByVal decimals As Integer) As String
        Return FormatNumber(Val(amount), decimals, TriState.True, TriState.False, TriState.False)
    End Function

#End Region

#Region "Annexure, 26Q deductee and 3A records"

    ''' <summary>The bill rows the annexure records are made from.</summary>
    Private dtb_pbillexcel As New DataTable
    ''' <summary>The deductee rows of the 26Q records.</summary>
    Private dtExcelData As New DataTable
    ''' <summary>The serial the last detail writer reached.</summary>
    Private LastSrNo As Double
    ''' <summary>The line number the last 26Q writer reached.</summary>
    Private gCounter As Double

    ''' <summary>The text files the records are written to; they start as the null writer, which writes nowhere.</summary>
    Private FileWriter As IO.TextWriter = IO.TextWriter.Null
    Private objWriter As IO.TextWriter = IO.TextWriter.Null

    Private Sub CloseFile()
        FileWriter.Close()
        FileWriter = IO.TextWriter.Null
    End Sub

    Private Sub CloseWriter()
        objWriter.Close()
        objWriter = IO.TextWriter.Null
    End Sub

    Private Sub WriteToFile(ByVal text As String)
        LogFile.ShowLog(text, Me.Name, "")
    End Sub

    Private Sub PrintLog(ByVal text As String)
        LogFile.ShowLog(text, Me.Name, "")
    End Sub

    Private Sub ErrorLog(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    Private Sub writeToErrorLogFile_VB(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>The text cut or padded with spaces on the right to the given length.</summary>
    Private Function SetLength(ByVal text As Object, ByVal length As Integer) As String
        Return FixLength(text, length)
    End Function


    ''' <summary>The text with each run of white space made one space.</summary>
    Private Function SpaceReplace(ByVal text As Object) As String
        Dim value As String = If(text Is Nothing OrElse IsDBNull(text), "", CStr(text))
        Return System.Text.RegularExpressions.Regex.Replace(value, "\s+", " ")
    End Function

    ''' <summary>The row's value of the annexure record; the row names no such column, so it is empty.</summary>
    Private Function GetRowValue(ByVal row As DataRow) As String
        Return ""
    End Function

    ''' <summary>The deductee's remark of the 26Q record; the row names no remark column, so it is empty.</summary>
    Private Function fun_Get_DD_Remark(ByVal row As DataRow) As String
        Return ""
    End Function

    ''' <summary>The detail lines after an annexure record: none are written and the serial (LastSrNo) stays
    ''' where it was.</summary>
    Private Function GenerateALLEmailBody2(ByVal iSrNo As Double, ByVal FName As String, ByVal recordNo As String, ByVal ToWhom As String, ByVal row As DataRow) As String
        LastSrNo = iSrNo
        Return ""
    End Function

    Private Function GenerateALLEmailBody3(ByVal iSrNo As Double, ByVal FName As String, ByVal recordNo As String, ByVal ToWhom As String, ByVal row As DataRow) As String
        LastSrNo = iSrNo
        Return ""
    End Function

    ''' <summary>The second and third lines of a 26Q deductee: none are written and the line number (gCounter)
    ''' stays where it was.</summary>
    Private Function fun_TDS_26Q_Regu_Excel_Data_Line2(ByVal counter As Double, ByVal cnnstring As String, ByVal recordNo As String, ByVal AckNumbers As String, ByVal row As DataRow) As String
        gCounter = counter
        Return ""
    End Function

    Private Function fun_TDS_26Q_Regu_Excel_Data_Line3(ByVal counter As Double, ByVal cnnstring As String, ByVal recordNo As String, ByVal AckNumbers As String, ByVal row As DataRow) As String
        gCounter = counter
        Return ""
    End Function

    ''' <summary>The line number after the second line: the one gCounter holds.</summary>
    Private Function fun_TDS_26Q_Regu_Excel_NextCounter(ByVal counter As Double, ByVal cnnstring As String, ByVal recordNo As String, ByVal AckNumbers As String, ByVal row As DataRow) As Double
        Return gCounter
    End Function

    ''' <summary>The field separator of the 3A lines.</summary>
    Private Function excelTabString() As String
        Return FieldSeparator()
    End Function

    ''' <summary>The 26Q form sheet the 3A lines read, and its rows.</summary>
    Private sheetExcel_26QForm As Worksheet
    Private dtExcel_26QForm As New DataTable
    Private flgErrExcelData As Boolean
    Private annexurecount As Double
    Private lineCounter As Double

    ' The values the 3A lines write, and the date format with the characters taken out of it.
    Private Const excelRecordType As String = "DD"
    Private Const excelModeString As String = "O"
    Private Const excelRemarkMatch As String = "A"
    Private Const excelDefaultAmount As String = "0.00"
    Private Const excelDateFormat As String = "dd/MM/yyyy"
    Private Const excelDateStrip1 As String = "/"
    Private Const excelDateStrip2 As String = "-"
    Private Const excelDateStrip3 As String = "."
    Private tempexcelcoldednum As String = ""

    ' The columns of the 26Q form rows, each named by its own name.
    Private Const excelcolremarkcode_3A As String = "remarkcode_3A"
    Private Const excelcoldeducamt_3A As String = "deducamt_3A"
    Private Const excelcolchalnum As String = "chalnum"
    Private Const excelcoldeducamt As String = "deducamt"
    Private Const excelcolsoe As String = "soe"
    Private Const excelcolpan As String = "pan"
    Private Const excelcolpanrefno As String = "panrefno"
    Private Const excelcolname As String = "name"
    Private Const excelcolcpnamt As String = "cpnamt"
    Private Const excelcolderudedcp As String = "derudedcp"
    Private Const excelcolsurchargecp As String = "surchargecp"
    Private Const excelcolhecpcp As String = "hecpcp"
    Private Const excelcoldrgrosscp As String = "drgrosscp"
    Private Const excelcolcpnrat As String = "cpnrat"
    Private Const excelcoldtoc As String = "dtoc"
    Private Const excelcolpayday As String = "payday"
    Private Const excelcolcertno As String = "certno"
    Private Const excelcoldednum_3A As String = "dednum_3A"

    ''' <summary>The text with only its letters, digits and spaces.</summary>
    Private Function RemoveSpecialChars(ByVal text As Object) As String
        Return Global.Utility.GeneralFunc.CleanName(Global.Modules.TextHelper.ToText(text))
    End Function

    ' The fields of the annexure record and of the 26Q deductee record.
    Private Field01 As String = ""
    Private Field02 As String = ""
    Private Field03 As String = ""
    Private Field04 As String = ""
    Private Field05 As String = ""
    Private Field06 As String = ""
    Private Field07 As String = ""
    Private Field08 As String = ""
    Private Field09 As String = ""
    Private Field10 As String = ""
    Private Field11 As String = ""
    Private Field12 As String = ""
    Private Field13 As String = ""
    Private Field14 As String = ""
    Private Field15 As String = ""
    Private Field16 As String = ""
    Private Field17 As String = ""
    Private Field18 As String = ""
    Private Field19 As String = ""
    Private Field20 As String = ""
    Private Field21 As String = ""
    Private Field22 As String = ""
    Private Field23 As String = ""
    Private Field24 As String = ""
    Private Field25 As String = ""
    Private Field26 As String = ""
    Private Field27 As String = ""
    Private Field28 As String = ""
    Private Field29 As String = ""
    Private Field30 As String = ""
    Private Field31 As String = ""
    Private Field32 As String = ""
    Private Field33 As String = ""
    Private Field34 As String = ""
    Private Field35 As String = ""
    Private Field36 As String = ""
    Private Field37 As String = ""
    Private Field38 As String = ""
    Private Field39 As String = ""
    Private Field40 As String = ""
    Private Field41 As String = ""
    Private Field42 As String = ""
    Private Field43 As String = ""
    Private Field44 As String = ""
    Private Field45 As String = ""
    Private Field46 As String = ""
    Private Field47 As String = ""
    Private Field48 As String = ""
    Private Field49 As String = ""
    Private Field50 As String = ""
    Private Field51 As String = ""
    Private Field52 As String = ""
    Private Field53 As String = ""
    Private Field54 As String = ""
    Private Field55 As String = ""
    Private Field56 As String = ""
    Private Field57 As String = ""
    Private Field58 As String = ""
    Private Field59 As String = ""
    Private Field60 As String = ""
    Private Field61 As String = ""
    Private Field62 As String = ""
    Private Field63 As String = ""
    Private Field64 As String = ""
    Private Field65 As String = ""
    Private Field66 As String = ""
    Private Field67 As String = ""
    Private Field68 As String = ""
    Private Field69 As String = ""
    Private Field70 As String = ""
    Private Field71 As String = ""
    Private Field72 As String = ""
    Private Field73 As String = ""
    Private Field74 As String = ""
    Private Field75 As String = ""
    Private Field76 As String = ""
    Private Field77 As String = ""
    Private Field78 As String = ""
    Private Field79 As String = ""
    Private DD_LineNo As String = ""
    Private DD_RecordType As String = ""
    Private DD_BatchNo As String = ""
    Private DD_RecordNo As String = ""
    Private DD_Mode As String = ""
    Private DD_EmpSerialNo As String = ""
    Private DD_PAN As String = ""
    Private DD_PANRefNo As String = ""
    Private DD_Name As String = ""
    Private DD_Field10 As String = ""
    Private DD_Field11 As String = ""
    Private DD_Field12 As String = ""
    Private DD_Field13 As String = ""
    Private DD_Field14 As String = ""
    Private DD_Field15 As String = ""
    Private DD_Field16 As String = ""
    Private DD_Field17 As String = ""
    Private DD_Field18 As String = ""
    Private DD_Field19 As String = ""
    Private DD_Field20 As String = ""
    Private DD_Field21 As String = ""
    Private DD_Field22 As String = ""
    Private DD_Field23 As String = ""
    Private DD_Field24 As String = ""
    Private DD_Field25 As String = ""
    Private DD_Field26 As String = ""
    Private DD_Field27 As String = ""
    Private DD_Field28 As String = ""
    Private DD_Field29 As String = ""
    Private DD_Field30 As String = ""
    Private DD_Field31 As String = ""
    Private DD_Field32 As String = ""
    Private DD_Field33 As String = ""
    Private DD_Field34 As String = ""
    Private DD_Field35 As String = ""
    Private DD_Field36 As String = ""
    Private DD_Field37 As String = ""
    Private DD_Field38 As String = ""
    Private DD_Field39 As String = ""
    Private DD_Field40 As String = ""
    Private DD_Field41 As String = ""
    Private DD_Field42 As String = ""
    Private DD_Field43 As String = ""
    Private DD_Field44 As String = ""
    Private DD_Field45 As String = ""
    Private DD_Field46 As String = ""
    Private DD_Field47 As String = ""
    Private DD_Field48 As String = ""
    Private DD_Field49 As String = ""
    Private DD_Field50 As String = ""
    Private DD_Field51 As String = ""
    Private DD_Field52 As String = ""
    Private DD_Field53 As String = ""
    Private DD_Field54 As String = ""
    Private DD_Field55 As String = ""
    Private DD_Field56 As String = ""
    Private DD_Field57 As String = ""
    Private DD_Field58 As String = ""
    Private DD_Field59 As String = ""
    Private DD_Field60 As String = ""
    Private DD_Field61 As String = ""
    Private DD_Field62 As String = ""
    Private DD_Field63 As String = ""
    Private DD_Field64 As String = ""
    Private DD_Field65 As String = ""
    Private DD_Field66 As String = ""
    Private DD_Field67 As String = ""
    Private DD_Field68 As String = ""
    Private DD_Field69 As String = ""
    Private DD_Field70 As String = ""
    Private DD_Field71 As String = ""
    Private DD_Field72 As String = ""
    Private DD_Field73 As String = ""
    Private DD_Field74 As String = ""
    Private DD_Field75 As String = ""
    Private DD_Field76 As String = ""
    Private DD_Field77 As String = ""
    Private DD_Field78 As String = ""
    Private DD_Field79 As String = ""

#End Region

#Region "Challan detail lines"

    ''' <summary>The challan sheet the challan detail lines read.</summary>
    Private ExcelSheet As Worksheet
    ''' <summary>The challan lines built so far, by index.</summary>
    Private SQL_Array_DATA() As ChallanLine = {}
    Private ChallanArrayIndex As Double
    Private LineNumber As Double
    Private HasChallanRows As Boolean
    Private iCntDDO As Double
    Private iRwC As Double
    ''' <summary>The contact id whose rows are counted for the DDO lines.</summary>
    Private TotalRip As Double

    ' The values the challan lines write and compare with.
    Private NewChallanx_ As String = ""
    Private DefaultChallanFlag As String = ""
    Private Const BlankAmountText As String = "0.00"
    Private Const ShortDeductionMark As String = "Y"
    Private Const NoShortDeductionMark As String = "N"
    Private Const PartA As String = "PARTA"
    Private Const PartC As String = "PARTC"
    Private Const SHORT_DEDUCTION As String = "SHORT_DEDUCTION"
    Private ReadOnly PartC_9() As String = {"PARTC_9"}

    Private ReadOnly Property FinancialY As String
        Get
            Return financialYear
        End Get
    End Property

    ' The characters taken out of dates and names (the same three the other writers take out).
    Private Function DateChar1() As String
        Return "/"
    End Function

    Private Function DateChar2() As String
        Return "-"
    End Function

    Private Function DateChar3() As String
        Return "."
    End Function

    Private Function StripChar1() As String
        Return DateChar1()
    End Function

    Private Function StripChar2() As String
        Return DateChar2()
    End Function

    Private Function StripChar3() As String
        Return DateChar3()
    End Function

    ' The section codes whose rows carry the deduction marks, each named by its own name.
    Private Function SpecialCode1() As String
        Return "SPECIALCODE1"
    End Function

    Private Function SpecialCode2() As String
        Return "SPECIALCODE2"
    End Function

    Private Function SpecialCode3() As String
        Return "SPECIALCODE3"
    End Function

    ''' <summary>The code of a challan's section as the sheet writes it.</summary>
    Private Function LookupCode(ByVal text As Object) As String
        Return UCase(Trim(CStr(text)))
    End Function

    ''' <summary>The code in a "name (code)" text, or the text itself when it has none.</summary>
    Private Function ExtractCode(ByVal text As String) As String
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(If(text, ""), "\(([^)]*)\)")
        If m.Success Then Return m.Groups(1).Value
        Return If(text, "")
    End Function

    ''' <summary>The closing DDO lines: none are written.</summary>
    Private Function BuildDdoLines(ByVal serial As Double, ByVal recordType As Integer, ByVal lookup As String, ByVal summary As String, ByVal lineNo As Double, ByVal skip As Boolean, ByVal save As Boolean) As String
        Return ""
    End Function

    ''' <summary>Records the step the bulk upload reached.</summary>
    Private Sub NecWebSave_Replace(ByVal text As String)
        LogFile.ShowLog(text, Me.Name, "")
    End Sub

    Private Sub NecGap_ColumnName(ByVal column As String, ByVal text As String, ByVal category As String)
        LogFile.ShowLog(text, category, column)
    End Sub

    ''' <summary>Ends a failed run: the wait cursor goes.</summary>
    Private Sub StopProcessing()
        prgbar_Close()
    End Sub

#End Region

#Region "Deductee lines of the time-pad and EPF exports"

    ''' <summary>The sheet the time-pad lines read, its row table and its rate table.</summary>
    Private ActivWorkSheet As Worksheet
    Private objData_Temp As New DataTable
    Private objData_Rates As New DataTable
    ''' <summary>The deductee record the first rows of the time-pad lines are read into.</summary>
    Private udtDeductee As New TimePadDeductee
    ''' <summary>The text files the time-pad and EPF lines are written to; they start as the null writer, which writes nowhere.</summary>
    Private swOutFile As IO.TextWriter = IO.TextWriter.Null
    Private sw As IO.TextWriter = IO.TextWriter.Null
    Private nCountrecord As Double
    Private gnDeducteeNo As Double
    Private gnTotalLineCnt As Double
    Private nLastSrNo As Double
    Private lTotalFound As Boolean

    Private ReadOnly Property gFinYear As String
        Get
            Return financialYear
        End Get
    End Property

    ' The fields of a time-pad line.
    Private sSection As String = ""
    Private sLineNo As String = ""
    Private sRecordType As String = ""
    Private sType As String = ""
    Private sVoucher As String = ""
    Private sDeducteeSrNo As String = ""
    Private sMode As String = ""
    Private sBlank1 As String = ""
    Private sDeducteeCode As String = ""
    Private sBlank2 As String = ""
    Private sBlank3 As String = ""
    Private sRefNo As String = ""
    Private sPartyName As String = ""
    Private sTdsAmt As String = ""
    Private sSurcharge As String = ""
    Private sCess As String = ""
    Private sTotalTax As String = ""
    Private sBlank4 As String = ""
    Private sTaxDeposited As String = ""
    Private sBlank5 As String = ""
    Private sTotalTaxDeposited As String = ""
    Private sAmountPaid As String = ""
    Private sPaymentDate As String = ""
    Private sDeductionDate As String = ""
    Private sBlank6 As String = ""
    Private sRate As String = ""
    Private sGrossingUp As String = ""
    Private sBookEntry As String = ""
    Private sBlank7 As String = ""
    Private sRemark As String = ""
    Private sFlag1 As String = ""
    Private sFlag2 As String = ""
    Private sCertNo As String = ""
    Private sTreatyFlag As String = ""
    Private sCertSrNo As String = ""
    Private sCertDate As String = ""
    Private sBlank8 As String = ""
    Private sBlank9 As String = ""
    Private sBlank10 As String = ""
    Private sBlank11 As String = ""
    Private sBlank12 As String = ""
    Private sBlank13 As String = ""
    Private sSectionCode As String = ""
    Private sBlank14 As String = ""
    Private sBlank15 As String = ""
    Private sBlank16 As String = ""
    Private sBlank17 As String = ""
    Private sNewField As String = ""
    Private sBlank18 As String = ""
    Private sBlank19 As String = ""
    Private sBlank20 As String = ""
    Private sBlank21 As String = ""

    ''' <summary>The value as text, trimmed (NullCheckString gives numbers a leading space).</summary>
    Private Function ObjToString(ByVal value As Object) As String
        Return Trim(NullCheckString(value))
    End Function

    Private Function NullToString(ByVal value As Object) As String
        Return A.modSecundario.NullToString(value)
    End Function

    Private Function AddLeadZero(ByVal text As Object, ByVal length As Integer) As String
        Return PreAddZero(text, length)
    End Function


    ''' <summary>The first length characters of the text.</summary>
    Private Function FindString(ByVal text As String, ByVal length As Integer) As String
        Return Strings.Left(text, length)
    End Function

    ''' <summary>The date text without its separators.</summary>
    Private Function ReplaceDateseparator(ByVal text As String) As String
        Return ReplaceText(ReplaceText(ReplaceText(text, DateChar1(), ""), DateChar2(), ""), DateChar3(), "")
    End Function

    ''' <summary>The bank's BSR code: seven digits.</summary>
    Private Function FormatBSR(ByVal text As String) As String
        Return PreAddZero(text, 7)
    End Function

    Private Function FormatInterest(ByVal text As String) As String
        Return FormatAmount(text, 2)
    End Function

    ''' <summary>The total lines of the time-pad and the end-of-file lines of the EPF export: none are
    ''' written.</summary>
    Private Function cTotalLine(ByVal serial As Double, ByVal recordType As Integer, ByVal lineType As String, ByVal voucher As String, ByVal lineNo As Double, ByVal totalMatch As Boolean, ByVal justOne As Boolean) As String
        Return ""
    End Function

    Private Function Write_EndofFileError(ByVal serial As Double, ByVal recordType As Double, ByVal rangeName As String, ByVal quarter As String, ByVal lineNo As Double, ByVal lastRow As Boolean, ByVal lastQuarter As Boolean) As String
        Return ""
    End Function

    Private Sub WriteErrorLog_Start()
        LogFile.ShowLog("Error log start", Me.Name, "")
    End Sub

    Private Sub ProcessTerminate()
        prgbar_Close()
    End Sub

    Private Sub ErrorToText(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>The EPF sheet, its rows and its totals.</summary>
    Private Sheet_NewFormat As Worksheet
    Private fgsheet__NewFormat As New DataTable
    Private Tds_totalAmountCol_NewFormat As New DataTable

    Private ReadOnly Property FYStartYear As Double
        Get
            Return Val(financialYear)
        End Get
    End Property

    Private ExcelRowIndex As Double
    Private ProgressRow_RT As Double
    Private SrnoVal As Double
    Private DeducteeRecordCount As Double
    Private stop_filehead As Double
    Private Is_No_Record_Qtr As Boolean

    ' The fields of an EPF deductee line (some are shared with the TDS array and assessee lines).
    Private BSRCode As String = ""
    Private RecordLineNo As String = ""
    Private RecordType As String = ""
    Private BatchNumber As String = ""
    Private QuarterStr As String = ""
    Private DeducteeSrNo As String = ""
    Private ModeStatus As String = ""
    Private EmployeeSrNo As String = ""
    Private EmployeeRefNo As String = ""
    Private LastPAN As String = ""
    Private PAN As String = ""
    Private PANRefNo As String = ""
    Private Category As String = ""
    Private TDSAmount As String = ""
    Private SRFRate As String = ""
    Private ExcessAmount As String = ""
    Private E_Appliciblerate As String = ""
    Private TDSonExcess As String = ""
    Private LowerTaxAppliedVal As String = ""
    Private CertificateNoLowerTax As String = ""
    Private AmountPaid As String = ""
    Private PaymentDate As String = ""
    Private DeductionDate As String = ""
    Private DepositDate As String = ""
    Private DeductionRate As String = ""
    Private GrossingUpFlag As String = ""
    Private transdate As String = ""
    Private ReasonBlank As String = ""
    Private ReasonCode As String = ""
    Private Filler1 As String = ""
    Private Filler2 As String = ""
    Private TransactionDate As String = ""
    Private ChallanNo As String = ""
    Private ChequeDDNo As String = ""
    Private TotalTDS As String = ""
    Private InterestPaidbyDeductor As String = ""
    Private CertificatenumberOther As String = ""
    Private certificatedateOther As String = ""
    Private cert_remitanceamtOther As String = ""
    Private cert_dateOther As String = ""
    Private Chaptervii_C As String = ""
    Private GrossAmtUnderChiV_OtherQtrs As String = ""
    Private TDS_deposited_GovtTreasury As String = ""
    Private TotalcolB_colC As String = ""
    Private TotalcolA_colC As String = ""
    Private Dates_TotalTDS As String = ""
    Private Cheque_DD_Details_ChallanNo As String = ""
    Private Total_ColA_ColB_ColC_ColD__IncomeTaxAct As String = ""
    Private Cheque_DD_Details_challanNote_12_CNHeader As String = ""
    Private Cheque_DD_Details_Challan_Note12_cheque_DD As String = ""
    Private Cheque_DD_Details_DateChallan As String = ""

#End Region

#Region "Challan deductee, 26Q parse and zipped invoice lines"

    ' The fields of a challan deductee line.
    Private mField01 As String = ""
    Private mField02 As String = ""
    Private mField03 As String = ""
    Private mField04 As String = ""
    Private mField05 As String = ""
    Private mField06 As String = ""
    Private mField07 As String = ""
    Private mField08 As String = ""
    Private mField09 As String = ""
    Private mField10 As String = ""
    Private mField11 As String = ""
    Private mField12 As String = ""
    Private mField13 As String = ""
    Private mField14 As String = ""
    Private mField15 As String = ""
    Private mField16 As String = ""
    Private mField17 As String = ""
    Private mField18 As String = ""
    Private mField19 As String = ""
    Private mField20 As String = ""
    Private mField21 As String = ""
    Private mField22 As String = ""
    Private mField23 As String = ""
    Private mField24 As String = ""
    Private mField25 As String = ""
    Private mField26 As String = ""
    Private mField27 As String = ""
    Private mField28 As String = ""
    Private mField29 As String = ""
    Private mField30 As String = ""
    Private mField31 As String = ""
    Private mField32 As String = ""
    Private mField33 As String = ""
    Private mField34 As String = ""
    Private mField35 As String = ""
    Private mField36 As String = ""
    Private mField37 As String = ""
    Private mField38 As String = ""
    Private mField39 As String = ""
    Private mField40 As String = ""
    Private mField41 As String = ""
    Private mField42 As String = ""
    Private mField43 As String = ""
    Private mField44 As String = ""
    Private mField45 As String = ""
    Private mField46 As String = ""
    Private mField47 As String = ""
    Private mSerialCounter As Double
    Private mLastDeducteeSerial As Double
    Private mHasNilRecord As Boolean
    ''' <summary>The sheet row the challan deductee lines are at.</summary>
    Private CurrentRow As Integer

    ''' <summary>The nil-deduction record after the last challan: none is written, so it is empty.</summary>
    Private Function BuildNilDeducteeText(ByVal serial As Double, ByVal recordType As Integer, ByVal challanNo As String, ByVal challanText As String, ByVal lineNo As Double, ByVal hasTaxDeducted As Boolean, ByVal includeNil As Boolean) As String
        Return ""
    End Function

    ' The fields of a 26Q deductee line that sit outside ObjClsRecord.
    Private str1 As String = ""
    Private str2 As String = ""
    Private str3 As String = ""
    Private str4 As String = ""
    Private str5 As String = ""
    Private str6 As String = ""
    Private str7 As String = ""
    Private str8 As String = ""
    Private str9 As String = ""
    Private str10 As String = ""
    Private str11 As String = ""
    Private str12 As String = ""
    Private str13 As String = ""
    Private str14 As String = ""
    Private str15 As String = ""
    Private str16 As String = ""
    Private str17 As String = ""
    Private str18 As String = ""
    Private str19 As String = ""
    Private str20 As String = ""
    Private str21 As String = ""
    Private str22 As String = ""
    Private str23 As String = ""
    Private str24 As String = ""
    Private str25 As String = ""
    Private str26 As String = ""
    Private str27 As String = ""
    Private str28 As String = ""
    Private str29 As String = ""
    Private str30 As String = ""
    Private str31 As String = ""
    Private str32 As String = ""
    Private str33 As String = ""
    Private str34 As String = ""
    Private str35 As String = ""
    Private str36 As String = ""
    Private str37 As String = ""
    Private str38 As String = ""
    Private str39 As String = ""
    Private str40 As String = ""
    Private str41 As String = ""
    Private str42 As String = ""
    Private str43 As String = ""
    Private str44 As String = ""
    Private str45 As String = ""
    Private str46 As String = ""
    Private str47 As String = ""
    Private str48 As String = ""
    Private str49 As String = ""
    Private str50 As String = ""
    Private str51 As String = ""
    Private str52 As String = ""
    Private str53 As String = ""
    Private G_Record_Counter As Double
    ''' <summary>The challan count of the 26Q parse.</summary>
    Private TotalChallan As Double
    Private AssessmentYear_MoreThan_2012 As Double
    Private dblLastCounter As Double
    Private blnHasZeroRecord As Boolean

    Private ReadOnly Property strAssessmentYear As Double
        Get
            Return dblAssessmentYear
        End Get
    End Property

    Private Function ConvertToString(ByVal value As Object) As String
        Return NullCheckString(value)
    End Function

    Private Function ReplaceChars(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ReplaceText(text, find, replacement)
    End Function

    Private Function ConvertSection(ByVal section As Object) As String
        Return getSectionCodeFY2013(NullCheckString(section))
    End Function

    ''' <summary>A flag as the text file writes it: trimmed, in capitals.</summary>
    Private Function ConvertFlag(ByVal value As Object) As String
        Return UCase(Trim(NullCheckString(value)))
    End Function

    Private Function ConvertCode(ByVal value As Object) As String
        Return A.ModuleGeneral.ConvertCode(NullToString(value))
    End Function

    ''' <summary>The PAN cut or padded to its length.</summary>
    Private Function GetPANWithValidation(ByVal pan As Object, ByVal length As Integer) As String
        Return SetLength(pan, length)
    End Function

    ''' <summary>The sheet the zipped invoice lines read, and the lines built so far.</summary>
    Private grd_finsheet As Worksheet
    Private zp() As ZippedInvoiceLine = {}
    Private ZippedInvIndex As Double
    Private TotalRowCount As Double
    Private DeducteeCount As Double
    Private flgdch As Boolean

    ' The fields of a zipped invoice line written outside zp.
    Private HDBill As String = ""
    Private ZNarr As String = ""
    Private ZParty As String = ""
    Private ZCRDR As String = ""
    Private ZAmnt As String = ""
    Private ZStDate As String = ""
    Private ZRecMode As String = ""
    Private ZBlank1 As String = ""
    Private ZChlNo As String = ""
    Private ZBlank2 As String = ""
    Private ZChlDt As String = ""
    Private ZBlank3 As String = ""
    Private ZSeqNo As String = ""
    Private ZLSNo As String = ""
    Private ZAddcrg As String = ""
    Private ZTotal As String = ""
    Private ZHamali As String = ""
    Private ZErrExp As String = ""
    Private ZStax As String = ""
    Private Zothr As String = ""
    Private ZOthVal As String = ""
    Private Zletcharge As String = ""
    Private ZPkg As String = ""
    Private ZDTyp As String = ""
    Private ZBillDate As String = ""
    Private ZCrdt As String = ""
    Private Zcsrn As String = ""
    Private ZADTyp As String = ""
    Private ZDteChk As String = ""
    Private ZBillName As String = ""
    Private ZBilDesc As String = ""
    Private ZConsgn As String = ""
    Private ZCSrNa As String = ""
    Private ZBrkgnname As String = ""
    Private ZBrokno As String = ""
    Private Ztype As String = ""
    Private ZDeclVal As String = ""
    Private ZLorryHire As String = ""
    Private ZLorRmks As String = ""
    Private Zremrk As String = ""
    Private ZLRREM As String = ""
    Private zletter As String = ""
    Private ZPMt As String = ""
    Private ZADt As String = ""
    Private ZPD As String = ""
    Private ZLRRem1 As String = ""
    Private ZDtlsnderadd As String = ""

    Private Function fn4excln(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ReplaceText(text, find, replacement)
    End Function

    ''' <summary>The name in a "name (code)" text: the part before the code, trimmed.</summary>
    Private Function GetPartyName(ByVal text As String) As String
        Dim value As String = If(text, "")
        Dim i As Integer = value.IndexOf("("c)
        If i >= 0 Then value = value.Substring(0, i)
        Return Trim(value)
    End Function

    ''' <summary>A row type or reason code as the text file writes it: trimmed, in capitals.</summary>
    Private Function GetRowTypeCode(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    Private Function GetReasonCode(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    Private Sub write_to_file(ByVal text As String)
        LogFile.ShowLog(text, Me.Name, "")
    End Sub

#End Region

#Region "Acknowledgement, deductee and reference lines"

    ''' <summary>The 24Q sheet and the credit rows the acknowledgement lines read.</summary>
    Private Sheet24Q As Worksheet
    Private dtCreditData As New DataTable
    ''' <summary>The acknowledgement lines built so far, by index.</summary>
    Private acknofile() As AcknowledgementLine = {}
    Private AckFileIndex As Double
    ''' <summary>The text file the acknowledgement lines are written to; it starts as the null writer, which writes nowhere.</summary>
    Private CreateFile As IO.TextWriter = IO.TextWriter.Null
    Private blnDataFound As Boolean
    ''' <summary>The last row number the acknowledgement lines compare with.</summary>
    Private LastRowNo As Double
    Private LastAckNo As Double
    Private ExtraRecordCount As Double

    ' The fields of an acknowledgement line written outside acknofile.
    Private ACKData As String = ""
    Private Ack1 As String = ""
    Private Ack2 As String = ""
    Private Ack3 As String = ""
    Private Ack4 As String = ""
    Private Ack5 As String = ""
    Private Ack6 As String = ""
    Private Ack7 As String = ""
    Private Ack8 As String = ""
    Private Ack9 As String = ""
    Private Ack10 As String = ""
    Private Ack11 As String = ""
    Private Ack12 As String = ""
    Private Ack13 As String = ""
    Private Ack14 As String = ""
    Private Ack15 As String = ""
    Private Ack16 As String = ""
    Private Ack17 As String = ""
    Private Ack18 As String = ""
    Private Ack19 As String = ""
    Private Ack20 As String = ""
    Private Ack21 As String = ""
    Private Ack22 As String = ""
    Private Ack23 As String = ""
    Private Ack24 As String = ""
    Private Ack25 As String = ""
    Private Ack26 As String = ""
    Private Ack27 As String = ""
    Private Ack28 As String = ""
    Private Ack29 As String = ""
    Private Ack30 As String = ""
    Private Ack31 As String = ""
    Private Ack32 As String = ""
    Private Ack33 As String = ""
    Private Ack34 As String = ""
    Private Ack35 As String = ""
    Private Ack36 As String = ""
    Private Ack37 As String = ""
    Private Ack38 As String = ""
    Private Ack39 As String = ""
    Private Ack40 As String = ""
    Private Ack41 As String = ""

    Private ReadOnly Property finYr As String
        Get
            Return financialYear
        End Get
    End Property


    ''' <summary>The period id of a year and quarter, as the credit rows' PERIODID holds it.</summary>
    Private Function GetPeriodID(ByVal year As String, ByVal quarterName As String) As String
        Return year & quarterName
    End Function

    Private Function CheckNull(ByVal value As Object) As String
        Return NullCheckString(value)
    End Function

    Private Function CleanName(ByVal text As Object) As String
        Return RemoveSpecialChars(text)
    End Function

    ''' <summary>A name as the text file writes it: trimmed, in capitals.</summary>
    Private Function FormatName(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    Private Function PadZero(ByVal text As Object, ByVal length As Integer) As String
        Return PreAddZero(text, length)
    End Function

    Private Function ReplaceCharactorsInLine(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ReplaceText(text, find, replacement)
    End Function

    ' The fields of a deductee line and of a reference line.
    Private recordField01 As String = ""
    Private recordField02 As String = ""
    Private recordField03 As String = ""
    Private recordField04 As String = ""
    Private recordField05 As String = ""
    Private recordField06 As String = ""
    Private recordField07 As String = ""
    Private recordField08 As String = ""
    Private recordField09 As String = ""
    Private recordField10 As String = ""
    Private recordField11 As String = ""
    Private recordField12 As String = ""
    Private recordField13 As String = ""
    Private recordField14 As String = ""
    Private recordField15 As String = ""
    Private recordField16 As String = ""
    Private recordField17 As String = ""
    Private recordField18 As String = ""
    Private recordField19 As String = ""
    Private recordField20 As String = ""
    Private recordField21 As String = ""
    Private recordField22 As String = ""
    Private recordField23 As String = ""
    Private recordField24 As String = ""
    Private recordField25 As String = ""
    Private recordField26 As String = ""
    Private recordField27 As String = ""
    Private recordField28 As String = ""
    Private recordField29 As String = ""
    Private recordField30 As String = ""
    Private recordField31 As String = ""
    Private recordField32 As String = ""
    Private recordField33 As String = ""
    Private recordField34 As String = ""
    Private recordField35 As String = ""
    Private recordField36 As String = ""
    Private recordField37 As String = ""
    Private recordField38 As String = ""
    Private recordField39 As String = ""
    Private recordField40 As String = ""
    Private recordField41 As String = ""
    Private recordField42 As String = ""
    Private recordField43 As String = ""
    Private recordField44 As String = ""
    Private recordField45 As String = ""
    Private recordField46 As String = ""
    Private recordField47 As String = ""
    Private recordField48 As String = ""
    Private recordField49 As String = ""
    Private recordField50 As String = ""
    Private recordField51 As String = ""
    Private recordField52 As String = ""
    Private recordField53 As String = ""
    Private Col01 As String = ""
    Private Col02 As String = ""
    Private Col03 As String = ""
    Private Col04 As String = ""
    Private Col05 As String = ""
    Private Col06 As String = ""
    Private Col07 As String = ""
    Private Col08 As String = ""
    Private Col09 As String = ""
    Private Col10 As String = ""
    Private Col11 As String = ""
    Private Col12 As String = ""
    Private Col13 As String = ""
    Private Col14 As String = ""
    Private Col15 As String = ""
    Private Col16 As String = ""
    Private Col17 As String = ""
    Private Col18 As String = ""
    Private Col19 As String = ""
    Private Col20 As String = ""
    Private Col21 As String = ""
    Private Col22 As String = ""
    Private Col23 As String = ""
    Private Col24 As String = ""
    Private Col25 As String = ""
    Private Col26 As String = ""
    Private Col27 As String = ""
    Private Col28 As String = ""
    Private Col29 As String = ""
    Private Col30 As String = ""
    Private Col31 As String = ""
    Private Col32 As String = ""
    Private Col33 As String = ""
    Private Col34 As String = ""
    Private Col35 As String = ""
    Private Col36 As String = ""
    Private Col37 As String = ""
    Private Col38 As String = ""
    Private Col39 As String = ""
    Private Col40 As String = ""
    Private Col41 As String = ""
    Private Col42 As String = ""
    Private Col43 As String = ""
    Private Col44 As String = ""
    Private Col45 As String = ""
    Private Col46 As String = ""
    Private Col47 As String = ""
    Private Col48 As String = ""
    Private Col49 As String = ""
    Private Col50 As String = ""
    Private Col51 As String = ""
    Private Col52 As String = ""
    Private Col53 As String = ""
    Private lastSerialNo As Double
    Private zeroRowFound As Boolean
    Private currentRowIndex As Double
    ''' <summary>The totals the deductee lines check against.</summary>
    Private summaryTable As New DataTable
    Private LastRefSlNo As Double
    Private blnStopRead As Boolean
    ''' <summary>The serial of the zero-amount reference lines.</summary>
    Private SlNo As Double

    ''' <summary>The closing lines after the last deductee: none are written.</summary>
    Private Function BuildClosingLines(ByVal serial As Double, ByVal recordType As Integer, ByVal batch As String, ByVal lineNo As Double, ByVal challanText As String, ByVal hasZero As Boolean, ByVal allowZero As Boolean) As String
        Return ""
    End Function

#End Region

#Region "Dummy deductee and TDS array lines"

    ''' <summary>The year the dummy deductee lines compare with.</summary>
    Private ReadOnly Property GetTDS_FYYear As String
        Get
            Return financialYear
        End Get
    End Property

    Private DummyDeductCnt As Double
    Private LastRcNo As Double
    Private IsDummyFound As Boolean

    ''' <summary>The TDS lines built so far, by index.</summary>
    Private arrayTDS() As TdsArrayLine = {}
    Private ITSectionCode As Double
    Private IsTDSArrayFilled As Boolean

    ' The fields of a TDS line written outside arrayTDS (some are shared with the assessee lines and the TDS loader).
    Private DeducteeCode As String = ""
    Private SectionCode As String = ""
    Private TypOfRec As String = ""
    Private RecordMode As String = ""
    Private LastDeducteePAN As String = ""
    Private LastPANRefNo As String = ""
    Private LastTotalTaxDeducted As String = ""
    Private LastTotalTaxDeposited As String = ""
    Private TotalPurchaseValue As String = ""
    Private DateOfDeduction As String = ""
    Private GrossingUpIndicator As String = ""
    Private BookEntryFlag As String = ""
    Private FurnishingDate As String = ""
    Private Remarks2 As String = ""
    Private Remarks3 As String = ""
    Private CertificateNo As String = ""
    Private RemittanceRate As String = ""
    Private RemittanceNature As String = ""
    Private AcknowledgementNo As String = ""
    Private CountryCode As String = ""
    Private PayHeadCode1 As String = ""
    Private PayHeadCode2 As String = ""
    Private PayHeadDetail As String = ""
    Private PayHeadCode3 As String = ""
    Private RecordIndicator As String = ""
    Private ChallanRecordNo As String = ""
    Private SequenceNo As String = ""
    Private DeducteePAN As String = ""
    Private DedudateeRefNo As String = ""
    Private Surcharge As String = ""
    Private EducationCess As String = ""
    Private TotalTaxDeposited As String = ""
    Private DeductionRatePercent As String = ""
    Private Reason As String = ""

    ''' <summary>The pay head code of a transaction: its text trimmed, in capitals.</summary>
    Private Function GetPayHeadCode(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    ''' <summary>The dummy deductee lines' fields written outside DDRec, and the DDRec record.</summary>
    Public NotInheritable Class SitManegement
        Public Shared g_01 As String = ""
        Public Shared g_02 As String = ""
        Public Shared g_03 As String = ""
        Public Shared g_04 As String = ""
        Public Shared g_05 As String = ""
        Public Shared g_06 As String = ""
        Public Shared g_07 As String = ""
        Public Shared g_08 As String = ""
        Public Shared g_09 As String = ""
        Public Shared g_10 As String = ""
        Public Shared g_11 As String = ""
        Public Shared g_12 As String = ""
        Public Shared g_13 As String = ""
        Public Shared g_14 As String = ""
        Public Shared g_15 As String = ""
        Public Shared g_16 As String = ""
        Public Shared g_17 As String = ""
        Public Shared g_18 As String = ""
        Public Shared g_19 As String = ""
        Public Shared g_20 As String = ""
        Public Shared g_21 As String = ""
        Public Shared g_22 As String = ""
        Public Shared g_23 As String = ""
        Public Shared g_24 As String = ""
        Public Shared g_25 As String = ""
        Public Shared g_26 As String = ""
        Public Shared g_27 As String = ""
        Public Shared g_28 As String = ""
        Public Shared g_29 As String = ""
        Public Shared g_30 As String = ""
        Public Shared g_31 As String = ""
        Public Shared g_32 As String = ""
        Public Shared g_33 As String = ""
        Public Shared g_34 As String = ""
        Public Shared g_35 As String = ""
        Public Shared g_36 As String = ""
        Public Shared g_37 As String = ""
        Public Shared g_38 As String = ""
        Public Shared g_39 As String = ""
        Public Shared g_40 As String = ""
        Public Shared g_41 As String = ""
        Public Shared g_42 As String = ""

        ''' <summary>The dummy deductee line being built: one field per position.</summary>
        Public NotInheritable Class DDRec
        Public Shared SecCode As String = ""
        Public Shared g_01 As String = ""
        Public Shared g_02 As String = ""
        Public Shared g_03 As String = ""
        Public Shared g_04 As String = ""
        Public Shared g_05 As String = ""
        Public Shared g_06 As String = ""
        Public Shared g_07 As String = ""
        Public Shared g_08 As String = ""
        Public Shared g_09 As String = ""
        Public Shared g_10 As String = ""
        Public Shared g_11 As String = ""
        Public Shared g_12 As String = ""
        Public Shared g_13 As String = ""
        Public Shared g_14 As String = ""
        Public Shared g_15 As String = ""
        Public Shared g_16 As String = ""
        Public Shared g_17 As String = ""
        Public Shared g_18 As String = ""
        Public Shared g_19 As String = ""
        Public Shared g_20 As String = ""
        Public Shared g_21 As String = ""
        Public Shared g_22 As String = ""
        Public Shared g_23 As String = ""
        Public Shared g_24 As String = ""
        Public Shared g_25 As String = ""
        Public Shared g_26 As String = ""
        Public Shared g_27 As String = ""
        Public Shared g_28 As String = ""
        Public Shared g_29 As String = ""
        Public Shared g_30 As String = ""
        Public Shared g_31 As String = ""
        Public Shared g_32 As String = ""
        Public Shared g_33 As String = ""
        Public Shared g_34 As String = ""
        Public Shared g_35 As String = ""
        Public Shared g_36 As String = ""
        Public Shared g_37 As String = ""
        Public Shared g_38 As String = ""
        Public Shared g_39 As String = ""
        Public Shared g_40 As String = ""
        Public Shared g_41 As String = ""
        Public Shared g_42 As String = ""
        Public Shared g_43 As String = ""
        Public Shared g_44 As String = ""
        Public Shared g_45 As String = ""
        Public Shared g_46 As String = ""
        Public Shared g_47 As String = ""
        Public Shared g_48 As String = ""
        Public Shared g_49 As String = ""
        Public Shared g_50 As String = ""
        Public Shared g_51 As String = ""
        Public Shared g_52 As String = ""
        Public Shared g_53 As String = ""
        End Class
    End Class

#End Region

#Region "TCS collection lines and assessee lines"

    ''' <summary>The party rows the TCS collection lines are made from.</summary>
    Private INDT As New DataTable

    ''' <summary>The active sheet of the open workbook.</summary>
    Private ReadOnly Property ActiveSheet As Worksheet
        Get
            Return SpreadsheetControl1.Document.Worksheets.ActiveWorksheet
        End Get
    End Property

    Private ReadOnly Property CurrentFY As Double
        Get
            Return Val(financialYear)
        End Get
    End Property

    Private SrNo As Double
    Private HasRows As Boolean
    Private LastEntryNo As Double

    ' The fields of a TCS collection line.
    Private cSectionCode As String = ""
    Private cBatch As String = ""
    Private cRecordHeader As String = ""
    Private cFileName As String = ""
    Private cCollectorAIN As String = ""
    Private strRow As String = ""
    Private cCollectionTotal As String = ""
    Private strBlank As String = ""
    Private strAllIn As String = ""
    Private strMID As String = ""
    Private strPName As String = ""
    Private strAIN As String = ""
    Private strPan As String = ""
    Private strMinorHead As String = ""
    Private cAmt As String = ""
    Private cSProvAmt As String = ""
    Private cTCSAmt As String = ""
    Private cInterestAmt As String = ""
    Private cTSChallanTransferred As String = ""
    Private cOtherAmt As String = ""
    Private cDateChallanTransferred As String = ""
    Private cTotalAmt As String = ""
    Private cTotalDeposit As String = ""
    Private cDateReceipt As String = ""
    Private cDateDeposit As String = ""
    Private cTSRefNo As String = ""
    Private cRate As String = ""
    Private cMisc As String = ""
    Private cSerialNo As String = ""
    Private cSpace As String = ""
    Private cTransCode As String = ""
    Private cFiller1 As String = ""
    Private cFiller2 As String = ""
    Private cLateFeeClass As String = ""
    Private cStatus As String = ""
    Private cDeducteeCode As String = ""
    Private cDeducteeMasterDateAdded As String = ""
    Private cPanChnalResubmit As String = ""
    Private cDeducteeName As String = ""
    Private CNeddNewD As String = ""
    Private cNeddAckNo As String = ""
    Private cNeddDateAdded As String = ""

    Private Function ToStringValue(ByVal value As Object) As String
        Return NullCheckString(value)
    End Function

    Private Function AddLeadingZero(ByVal text As Object, ByVal length As Integer) As String
        Return PreAddZero(text, length)
    End Function

    Private Function AddPreZero(ByVal text As Object, ByVal length As Integer) As String
        Return PreAddZero(text, length)
    End Function

    Private Function ReplaceStr(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ReplaceText(text, find, replacement)
    End Function

    ''' <summary>The minor head of a head of account: its code trimmed, in capitals.</summary>
    Private Function Set_HOA_BOT_CT_MID(ByVal headCode As String) As String
        Return UCase(Trim(headCode))
    End Function

    ''' <summary>The TDS sheet and master rows the assessee lines read.</summary>
    Private MyTDSSheet As Worksheet
    Private dtMaster As New DataTable
    ''' <summary>The assessee lines built so far, by index.</summary>
    Private arrDXC() As AssesseeLine = {}
    Private DXCIndex As Double
    Private ItemIndex As Double
    Private LastRowCount As Double
    Private boolAccountBanksAedNotExported As Boolean

    Private ReadOnly Property FinancialYearStart As String
        Get
            Return financialYear
        End Get
    End Property

    ' The fields of an assessee line written outside arrDXC.
    Private AssNo As String = ""
    Private TLNo As String = ""
    Private RuleName As String = ""
    Private TLSerial As String = ""
    Private MyRowNo As String = ""
    Private IsCalc As String = ""
    Private BilNo As String = ""
    Private BillPeriod As String = ""
    Private CompanyAddress As String = ""
    Private Reference As String = ""
    Private BookedExpenses As String = ""
    Private TdsDeducted As String = ""
    Private RateOfTds As String = ""
    Private PartNoOfChallan As String = ""
    Private TdsDeposited As String = ""
    Private StorDate As String = ""
    Private AmountCredited As String = ""
    Private BankDate As String = ""
    Private DateTrans As String = ""
    Private RateActApp As String = ""
    Private CertificateNumber As String = ""
    Private RemitNoChnNo As String = ""
    Private BranchCode As String = ""
    Private remark1 As String = ""
    Private remark2 As String = ""
    Private NatureOfPayment As String = ""
    Private AmtTransferedDedDate As String = ""
    Private BankName As String = ""
    Private MyMasterSheetDate As String = ""
    Private MyAssesseeNo As String = ""
    Private DedType As String = ""
    Private CompanyPan As String = ""
    Private Tds As String = ""
    Private RuleTds As String = ""

    Private Sub SaveDetails(ByVal text As String)
        LogFile.ShowLog(text, Me.Name, "")
    End Sub

    ''' <summary>The text with XML's special characters written as entities.</summary>
    Private Function FormatXMLStr(ByVal text As Object) As String
        Return Security.SecurityElement.Escape(NullCheckString(text))
    End Function

#End Region

#Region "Ledger CSV and quarterly record lines"

    ''' <summary>The parameters sheet of the open workbook, as the ledger and quarterly lines name it.</summary>
    Private ReadOnly Property CTRL_SHEET As Worksheet
        Get
            Return objCommon.Sheet_Name
        End Get
    End Property

    Private ReadOnly Property xlInfoSheet As Worksheet
        Get
            Return objCommon.Sheet_Name
        End Get
    End Property

    ''' <summary>The sheet and rows the ledger lines read.</summary>
    Private CURR_SHEET As Worksheet
    Private CURR_EX_TAB As New DataTable
    ''' <summary>The text file the ledger lines are written to; it starts as the null writer, which writes nowhere.</summary>
    Private logMessage As IO.TextWriter = IO.TextWriter.Null

    Private ReadOnly Property CURR_FIN_YEAR As String
        Get
            Return financialYear
        End Get
    End Property

    Private Default_Row_Count As Double
    Private CURR_CSV_Row_IX As Double
    Private CURR_CSV_Year_Count As Double
    Private CURR_EX_Row_IX As Double
    Private Last_SrlNo As Double
    Private Has_Default_Entry As Boolean
    ''' <summary>The export format and the nature id of the ledger lines.</summary>
    Private EXPORT_FORMAT As String = ""
    Private NATURE_ID As Double

    ' The fields of a ledger line written outside DefaultRow.
    Private TDS_Rule As String = ""
    Private REF As String = ""
    Private ENTRY_TYPE As String = ""
    Private branchYear As String = ""
    Private Account_No As String = ""
    Private Account_SrNo As String = ""
    Private ENTRY_MODE As String = ""
    Private ACCOUNT_CD As String = ""
    Private ACCOUNT_NM As String = ""
    Private DESCRIPT As String = ""
    Private PARY_CD As String = ""
    Private ACCNTCATNAME As String = ""
    Private ParentName As String = ""
    Private CATEGORY_CD As String = ""
    Private OpeningBalance As String = ""
    Private DR As String = ""
    Private CR As String = ""
    Private DRTYPE As String = ""
    Private Total_DR As String = ""
    Private CRTYPE As String = ""
    Private CHILD_DR As String = ""
    Private Total_CR As String = ""
    Private VDATE As String = ""
    Private TRANDT As String = ""
    Private FILENM As String = ""
    Private NARRATION As String = ""
    Private HEADNM As String = ""
    Private SHORTNM As String = ""
    Private ORDBY As String = ""
    Private CLONO As String = ""
    Private LR As String = ""
    Private PINVNO As String = ""
    Private TDS_Sections As String = ""
    Private Sinvno As String = ""
    Private SLS_PUR As String = ""
    Private DOC_NO As String = ""
    Private PAYMENT_BY As String = ""
    Private CHEQUE_NO As String = ""
    Private Param_chqdate As String = ""
    Private RECONCILE As String = ""
    Private ReconDate As String = ""
    Private CRMemoNo As String = ""
    Private BODY As String = ""
    Private CHALFILNO As String = ""
    Private GR_NO As String = ""
    Private Guid_HEAD_ID As String = ""
    Private Guid_Branch_ID As String = ""
    Private BANK_NM As String = ""
    Private BANK_ADDRESS As String = ""
    Private BANK_ACNO As String = ""
    Private BANK_IFSC As String = ""
    Private LINKED_CD As String = ""

    Private Sub LogError(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>The code in a "name (code)" text, as the ledger and party codes are written.</summary>
    Private Function GetLedgerCode(ByVal text As Object) As String
        Return ExtractCode(NullCheckString(text))
    End Function

    Private Function GetPartyCode(ByVal text As Object) As String
        Return ExtractCode(NullCheckString(text))
    End Function

    Private Function GetAccountCode(ByVal text As Object) As String
        Return ExtractCode(NullCheckString(text))
    End Function

    ''' <summary>The name in a "name (code)" text.</summary>
    Private Function GetLedgerName(ByVal text As Object) As String
        Return GetPartyName(NullCheckString(text))
    End Function

    ''' <summary>A name as the text file writes it: trimmed, in capitals.</summary>
    Private Function PadName(ByVal text As Object) As String
        Return FormatName(NullCheckString(text))
    End Function

    Private Function PadCode(ByVal text As Object, ByVal length As Integer) As String
        Return PreAddZero(text, length)
    End Function

    ''' <summary>A date as the ledger and quarterly lines write it.</summary>
    Private Function FormatDate(ByVal value As Date) As String
        Return value.ToString(FormatPattern)
    End Function

    Private Function getDateFormat(ByVal value As Date) As String
        Return FormatDate(value)
    End Function

    ''' <summary>The field separator of the quarterly lines.</summary>
    Private Function BN() As String
        Return FieldSeparator()
    End Function

    Private Function NormalizeText(ByVal text As Object) As String
        Return CleanText(text)
    End Function

    Private Function ReplaceAll(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ReplaceText(text, find, replacement)
    End Function

    Private Function FixedText(ByVal text As Object, ByVal length As Integer) As String
        Return SetLength(text, length)
    End Function

    ''' <summary>A rate's code as the text file writes it: the rate with two decimals.</summary>
    Private Function GetRateCode(ByVal text As Object) As String
        Return FormatAmount(NullCheckString(text), 2)
    End Function

    ''' <summary>The rows the quarterly lines are made from, and the row they are at.</summary>
    Private DtExcel As New DataTable
    Private DCTDS As New SheetRowCursor

    Private ReadOnly Property gYear As String
        Get
            Return financialYear
        End Get
    End Property

    Private gBatchNo As Double
    Private gCountRecordNumber As Double
    Private gChallanCount As Double
    Private gLastMonth As Double
    Private gLastRowNumber As Double
    Private gCountInvoiceNumber As Boolean
    Private qtHeader As String = ""
    Private qtDeductee As String = ""
    Private qtInvoice As String = ""
    Private gFormNo As String = ""

    ' The fields of a quarterly line written outside qRecord.
    Private qsHighEduCess As String = ""
    Private qsTdsType As String = ""
    Private qsRowNumber As String = ""
    Private qsPaymentType As String = ""
    Private qsSection As String = ""
    Private qsTdsExchangeRate As String = ""
    Private qsHsn As String = ""
    Private qsReverseChargeYN As String = ""
    Private qsTdsYn As String = ""
    Private qsValueExTaxInr As String = ""
    Private qsTdsDeductedInInr As String = ""
    Private qsValueExTaxInForeign As String = ""
    Private qsActualDeductionInForeign As String = ""
    Private qsTdsDeductibleInForeign As String = ""
    Private qsRateOfTax As String = ""
    Private qsTaxDeductedAtSource As String = ""
    Private qsTaxDeposited As String = ""
    Private qsDateCr As String = ""
    Private qsDateDeduction As String = ""
    Private qsTypeOfPaymentEcf As String = ""
    Private qsLinkType As String = ""
    Private qsCertificateNo As String = ""
    Private qsDateOfIssue As String = ""
    Private qsTypeOfPayment As String = ""
    Private qsCertificateNoEcf As String = ""
    Private qsRefrenceNumberEcf As String = ""
    Private qsBsrCode As String = ""
    Private qsFeeDeductedPayable As String = ""
    Private qsSurcharge As String = ""
    Private qsCessAdd As String = ""
    Private qsTotalTaxesDeposit As String = ""
    Private qsDateDeductionDftc As String = ""
    Private qsPanDeductee As String = ""
    Private qsPanStatus As String = ""
    Private qsFiller1 As String = ""
    Private qsFiller2 As String = ""
    Private qsFiller3 As String = ""
    Private qsFiller4 As String = ""
    Private qsFiller5 As String = ""

    ''' <summary>Records that a handler caught an exception (the ledger lines call it with nothing to add).</summary>
    Private Sub CatchMessage()
        catchmessage("", Me.Name, "")
    End Sub

#End Region

#Region "Sheet loaders: regular return, shareholder and annexure tables"

    ''' <summary>A table with the given columns, each holding any value.</summary>
    Private Shared Function NewTableOf(ByVal columns() As String) As DataTable
        Dim table As New DataTable
        For Each name As String In columns
            table.Columns.Add(name, GetType(Object))
        Next
        Return table
    End Function

    ''' <summary>The regular return rows, with the columns the reader fills.</summary>
    Private tblTDS24QXlsxDemo1Regular As New DataTable

    Private Sub CreateTblTDSXlsxDemo1Regular()
        tblTDS24QXlsxDemo1Regular = NewTableOf({"ReceiptNumber", "DateOfPayment", "DateOfDeduction", "Address", "ParentStateDDO", "CodeOfParentSBr", "ItChallanNumber", "SurchargeChallanNumber", "SurchargeVerificationNumber", "Bsr", "BsrSurcharge", "TaxDeposited", "Surcharge", "EducationCess", "IntrestOnTaxPayable", "IntrestOnDelayDeduction", "Fee", "Penalty", "Interest", "OfficeOfDDO", "MajorHead", "MinorHead", "Remarks", "DeductionSection", "DeductorReferenceNumber", "AadhaarStatus", "HasPan", "PanStatus", "PensionerType", "DateOfBirth", "ZeroandLowerRate", "TotalAmountPaidCredited", "AmountPaid", "TaxDeducted", "IntrestOnDelayDeductionTaxDeducted", "TaxDeposit", "IntrestOnDelayDeductionTaxDeposit", "EduCessTaxPayable", "RateOfDeduction", "DividendConsideredAmount", "Natureofpayment", "TaxDeductionDeposited", "DateOfDeduction1", "ReceiptNumber1", "TaxDeducted1", "dblSurcharge1", "EducationCess1", "InterestOnDelayedDeduction1", "InterestOnDelayedDeposit1", "TaxDeposited1", "LowerRate", "DividendAmount", "DateOfDeduction2", "ReceiptNumber2", "TaxDeducted2", "dblSurcharge2", "EducationCess2", "InterestOnDelayedDeduction2", "InterestOnDelayedDeposit2", "TaxDeposited2", "LowerRate2", "NatureOfPayment2", "AmountPaid2", "TaxDeduct2", "LowerTaxDeductionRate", "LowerTaxDeductionCertificateNo", "TaxDeductionLowerRate", "IncomeTaxDetermined"})
    End Sub

    ''' <summary>The sheet the regular return is read from, its name, and the fiscal year the parameters sheet (gWorksheet) gives.</summary>
    Private dmworksheet As Worksheet
    Private gstrSheetTDSRegular As String = ""
    Private gstrFiscalYear As String = ""
    Private RowCnt As Double

    Private ReadOnly Property gWorksheet As Worksheet
        Get
            Return objCommon.Sheet_Name
        End Get
    End Property

    Private ReadOnly Property SheetNameTDSXlsxFileRegular As String
        Get
            Return gstrSheetTDSRegular
        End Get
    End Property

    ''' <summary>The value a blank rate code is stored as.</summary>
    Private Const NotApplicable As String = "NA"

    ''' <summary>No cell borders are drawn, so there are none to take off.</summary>
    Private Sub SetAllBorderTypeNone(ByVal sheetName As String, ByVal range As String, ByVal style As String)
    End Sub

    Private Sub ErrorDetails(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>The shareholder rows, with the columns the reader fills.</summary>
    Private Dt_TDS_Share As DataTable = NewTableOf({"Company_Id", "Share", "Date", "PanNo", "PanStatus", "DeductionRate", "ResidentialStatus", "IT_Total", "VAT_Total", "PAN_Total", "SHBN_Total", "Gross_Interest", "TDS_Deduction", "Remark1", "Remark2", "Bill_no", "Cn1", "Cn2", "Cn3", "CN4", "Cn5", "Cn6", "Cn7", "Cn8", "p1", "p2", "Extra_23", "Extra_24", "Extra_25", "p3", "p4", "v1", "v2", "v3", "v4", "s1", "s2", "s3", "s4", "B1", "B2", "B3", "B4", "SCB", "C_D_IDBI", "jan", "feb", "mar", "apr", "Extra_46", "Extra_47", "Extra_48", "Extra_49", "Extra_50", "Extra_51", "Extra_52", "Extra_53", "Extra_54", "Extra_55", "Extra_56", "Extra_57", "Extra_58", "Extra_59", "Extra_60", "Extra_61", "Extra_62", "Extra_63", "Extra_64", "Extra_65", "Extra_66", "Extra_67"})
    Private Document As IWorkbook
    Private ws1 As Worksheet
    ''' <summary>The shareholder sheet's name.</summary>
    Private SheetName_TDS_Share As String = ""
    Private Count_Total As Double
    Private ResultTotal As Double
    Private YearDate As String = ""


    ''' <summary>Brings the spreadsheet to the front, as the readers start.</summary>
    Private Sub Set_Focus_Excel_Sheet()
        SpreadsheetControl1.Focus()
    End Sub

    ''' <summary>Ends a failed read: the wait cursor goes.</summary>
    Private Sub Ent_Ctrl_L()
        prgbar_Close()
    End Sub

    Private Sub Write_Log(ByVal message As Object, ByVal source As Object, ByVal procedure As Object)
        LogFile.ShowLog(message, source, procedure)
    End Sub

    ' The annexure table's columns, each named by its own name.
    Private ReadOnly Cell_No001 As New AnnexureColumn("Cell_No001")
    Private ReadOnly Cell_No002 As New AnnexureColumn("Cell_No002")
    Private ReadOnly Cell_No003 As New AnnexureColumn("Cell_No003")
    Private ReadOnly Cell_No004 As New AnnexureColumn("Cell_No004")
    Private ReadOnly Cell_No005 As New AnnexureColumn("Cell_No005")
    Private ReadOnly Cell_No006 As New AnnexureColumn("Cell_No006")
    Private ReadOnly Cell_No007 As New AnnexureColumn("Cell_No007")
    Private ReadOnly Cell_No008 As New AnnexureColumn("Cell_No008")
    Private ReadOnly Cell_No009 As New AnnexureColumn("Cell_No009")
    Private ReadOnly Cell_No011 As New AnnexureColumn("Cell_No011")
    Private ReadOnly Cell_No012 As New AnnexureColumn("Cell_No012")
    Private ReadOnly Cell_No013 As New AnnexureColumn("Cell_No013")
    Private ReadOnly Cell_No014 As New AnnexureColumn("Cell_No014")
    Private ReadOnly Cell_No015 As New AnnexureColumn("Cell_No015")
    Private ReadOnly Cell_No016 As New AnnexureColumn("Cell_No016")
    Private ReadOnly Cell_No017 As New AnnexureColumn("Cell_No017")
    Private ReadOnly Cell_No018 As New AnnexureColumn("Cell_No018")
    Private ReadOnly Cell_No020 As New AnnexureColumn("Cell_No020")
    Private ReadOnly Cell_No021 As New AnnexureColumn("Cell_No021")
    Private ReadOnly Cell_No022 As New AnnexureColumn("Cell_No022")
    Private ReadOnly Cell_No023 As New AnnexureColumn("Cell_No023")
    Private ReadOnly Cell_No024 As New AnnexureColumn("Cell_No024")
    Private ReadOnly Cell_No025 As New AnnexureColumn("Cell_No025")
    Private ReadOnly Cell_No026 As New AnnexureColumn("Cell_No026")
    Private ReadOnly Cell_No027 As New AnnexureColumn("Cell_No027")
    Private ReadOnly Cell_No028 As New AnnexureColumn("Cell_No028")
    Private ReadOnly Cell_No029 As New AnnexureColumn("Cell_No029")
    Private ReadOnly Cell_No030 As New AnnexureColumn("Cell_No030")

#End Region

#Region "Sheet loaders: TDS, AAR and departmental tables"

    ' The columns of the TDS table and the values the TDS reader compares with, each named by its own name.
    Private Const C_TotalTaxDepositBook As String = "TotalTaxDepositBook"
    Private Const DateOfDeposit As String = "DateOfDeposit"
    Private Const TransferVoucherChallanNo As String = "TransferVoucherChallanNo"
    Private Const C_TDSSheet As String = "TDSSheet"
    Private Const C_Misc_TDSRef As String = "Misc_TDSRef"
    Private Const C_TDSRowNo As String = "TDSRowNo"
    Private Const C_TDSSheetName As String = "TDSSheetName"
    Private Const Column1 As String = "Column1"
    Private Const strNameOfDeductee As String = "strNameOfDeductee"
    Private Const C_PANOfDeductee As String = "PANOfDeductee"
    Private Const C_DeducteeRefernceNo As String = "DeducteeRefernceNo"
    Private Const C_GrossAmount As String = "GrossAmount"
    Private Const C_SurchargeAmount As String = "SurchargeAmount"
    Private Const C_EducationCessAmount As String = "EducationCessAmount"
    Private Const C_TotalTax As String = "TotalTax"
    Private Const C_InterestAmount As String = "InterestAmount"
    Private Const C_OtherAmount As String = "OtherAmount"
    Private Const C_coltdsRow As String = "coltdsRow"
    Private Const C_ImportSuccesMsz As String = "ImportSuccesMsz"
    Private Const C_TDSDateType1 As String = "TDSDateType1"
    Private Const C_TDSDateType2 As String = "TDSDateType2"
    Private Const C_TDSDateType3 As String = "TDSDateType3"
    Private Const C_TDSMMyY As String = "mmyy"
    Private Const C_TDSYM As String = "ym"
    Private Const C_TDSYmD As String = "ymd"
    Private Const C_TDSmY As String = "my"
    Private Const C_TDSmyy As String = "myy"
    Private Const C_TDSmmy As String = "mmy"
    Private Const C_Tdsm As String = "m"
    Private Const C_TDSMyM As String = "mym"
    Private objSplittFYEAR As Double
    Private objDefaultFyear As Double
    ''' <summary>The TDS rows read from the sheet.</summary>
    Private dt_Tds_Data As New DataTable

    ''' <summary>Makes dt_Tds_Data anew with the TDS reader's columns.</summary>
    Private Sub cls_Create_Remove_DataTable()
        dt_Tds_Data = NewTableOf({C_TDSRowNo, C_TDSSheetName, Column1, strNameOfDeductee, C_PANOfDeductee, C_DeducteeRefernceNo, C_GrossAmount, C_SurchargeAmount, C_EducationCessAmount, C_TotalTax, C_InterestAmount, C_OtherAmount, C_TotalTaxDepositBook, DateOfDeposit, TransferVoucherChallanNo})
    End Sub

    Private Function get_Lower(ByVal text As Object) As String
        Return LCase(NullCheckString(text))
    End Function

    Private Function get_String(ByVal text As Object) As String
        Return NullCheckString(text)
    End Function

    Private Sub Save_LogEntry(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>The log is written at once; there is no queue to clear.</summary>
    Private Sub ClearLogQue()
    End Sub

    ' The columns of the AAR table and the form codes the AAR reader compares with, each named by its own name.
    Private Const TAXDEDUCTEDAT_ISSPANHOLDEROTHR As String = "TAXDEDUCTEDAT_ISSPANHOLDEROTHR"
    Private Const PANNumber As String = "PANNumber"
    Private Const EICPersonal As String = "EICPersonal"
    Private Const ASSESSEE_NAME As String = "ASSESSEE_NAME"
    Private Const FATHER_NAME As String = "FATHER_NAME"
    Private Const FlatDoorBuilding As String = "FlatDoorBuilding"
    Private Const TowmRoadStreet As String = "TowmRoadStreet"
    Private Const AreaLocality As String = "AreaLocality"
    Private Const CITY As String = "CITY"
    Private Const STATE As String = "STATE"
    Private Const PINCode As String = "PINCode"
    Private Const TELEPHONE_NUM As String = "TELEPHONE_NUM"
    Private Const MOBIL_NUM As String = "MOBIL_NUM"
    Private Const EMAIL_ID As String = "EMAIL_ID"
    Private Const GSTN As String = "GSTN"
    Private Const DDOREGNo As String = "DDOREGNo"
    Private Const RuleNO As String = "RuleNO"
    Private Const TDS_CIRCLE_WARDNUM As String = "TDS_CIRCLE_WARDNUM"
    Private Const NATURE_OF_PAYMENT As String = "NATURE_OF_PAYMENT"
    Private Const RateAsAttrct_NO_PAN_HLDR As String = "RateAsAttrct_NO_PAN_HLDR"
    Private Const RateAsAttrctOTH_THAN_NO_PAN_HLDR As String = "RateAsAttrctOTH_THAN_NO_PAN_HLDR"
    Private Const RateAsPer_DTAA_NO_PAN_HLDR As String = "RateAsPer_DTAA_NO_PAN_HLDR"
    Private Const RateAsPer_DTAA_OTH_THAN_NO_PAN_HLDR As String = "RateAsPer_DTAA_OTH_THAN_NO_PAN_HLDR"
    Private Const AMTTDSDEPFORPrd As String = "AMTTDSDEPFORPrd"
    Private Const FirstFormCode As String = "FirstFormCode"
    Private Const EICForFirstForm As String = "EICForFirstForm"
    Private Const OtherFormCode1 As String = "OtherFormCode1"
    Private Const OtherFormCode2 As String = "OtherFormCode2"
    Private Const OtherFormCode3 As String = "OtherFormCode3"
    Private Const OtherFormCode4 As String = "OtherFormCode4"
    Private Const OtherFormCode5 As String = "OtherFormCode5"
    Private Const OtherFormCode6 As String = "OtherFormCode6"
    Private Const EICForOtherForms As String = "EICForOtherForms"
    Private Const EICDefault As String = "EICDefault"
    Private Const LogFillStarted As String = "LogFillStarted"
    Private Const LogFillFinished As String = "LogFillFinished"
    Private Const LogSource As String = "LogSource"
    Private Const LogDetail As String = "LogDetail"
    Private Const NACode As String = "NA"
    Private Const DefaultPINCode As String = "000000"
    Private Const RowErrorMessage As String = "Error in row "
    ''' <summary>The workbook and sheets the AAR reader works on.</summary>
    Private ReadOnly SAppMngr_ExcelUtility As New AarSheetSet

    Private Sub LogRequestPanPcBsepwise()
        LogFile.ShowLog("AAR read started", Me.Name, "FillC_R_24_AAR")
    End Sub

    ' The departmental reader's hidden strings: each is the one look-up's text for its number.
    Private ReadOnly Property iStr06 As String
        Get
            Return StringDecoder.GetString(6)
        End Get
    End Property
    Private ReadOnly Property iStr209 As String
        Get
            Return StringDecoder.GetString(209)
        End Get
    End Property
    Private ReadOnly Property iStr86 As String
        Get
            Return StringDecoder.GetString(86)
        End Get
    End Property
    Private ReadOnly Property iStr401 As String
        Get
            Return StringDecoder.GetString(401)
        End Get
    End Property
    Private ReadOnly Property iStr30 As String
        Get
            Return StringDecoder.GetString(30)
        End Get
    End Property
    Private ReadOnly Property iStr50 As String
        Get
            Return StringDecoder.GetString(50)
        End Get
    End Property
    Private ReadOnly Property iStr663 As String
        Get
            Return StringDecoder.GetString(663)
        End Get
    End Property
    Private ReadOnly Property iStr630 As String
        Get
            Return StringDecoder.GetString(630)
        End Get
    End Property
    Private ReadOnly Property iStr619 As String
        Get
            Return StringDecoder.GetString(619)
        End Get
    End Property
    Private ReadOnly Property iStr634 As String
        Get
            Return StringDecoder.GetString(634)
        End Get
    End Property
    Private ReadOnly Property iStr664 As String
        Get
            Return StringDecoder.GetString(664)
        End Get
    End Property
    Private ReadOnly Property iStr668 As String
        Get
            Return StringDecoder.GetString(668)
        End Get
    End Property
    Private ReadOnly Property iStr673 As String
        Get
            Return StringDecoder.GetString(673)
        End Get
    End Property
    Private ReadOnly Property iStr679 As String
        Get
            Return StringDecoder.GetString(679)
        End Get
    End Property
    Private ReadOnly Property iStr686 As String
        Get
            Return StringDecoder.GetString(686)
        End Get
    End Property
    Private ReadOnly Property iStr700 As String
        Get
            Return StringDecoder.GetString(700)
        End Get
    End Property
    Private ReadOnly Property iStr716 As String
        Get
            Return StringDecoder.GetString(716)
        End Get
    End Property
    Private ReadOnly Property iStr750 As String
        Get
            Return StringDecoder.GetString(750)
        End Get
    End Property
    Private ReadOnly Property iStr802 As String
        Get
            Return StringDecoder.GetString(802)
        End Get
    End Property
    Private ReadOnly Property iStr818 As String
        Get
            Return StringDecoder.GetString(818)
        End Get
    End Property
    Private ReadOnly Property iStr658 As String
        Get
            Return StringDecoder.GetString(658)
        End Get
    End Property
    Private ReadOnly Property iStr825 As String
        Get
            Return StringDecoder.GetString(825)
        End Get
    End Property
    Private ReadOnly Property iStr838 As String
        Get
            Return StringDecoder.GetString(838)
        End Get
    End Property
    Private ReadOnly Property iStr854 As String
        Get
            Return StringDecoder.GetString(854)
        End Get
    End Property
    Private ReadOnly Property iStr867 As String
        Get
            Return StringDecoder.GetString(867)
        End Get
    End Property
    Private ReadOnly Property iStr886 As String
        Get
            Return StringDecoder.GetString(886)
        End Get
    End Property
    Private ReadOnly Property iStr1058 As String
        Get
            Return StringDecoder.GetString(1058)
        End Get
    End Property
    Private ReadOnly Property iStr1108 As String
        Get
            Return StringDecoder.GetString(1108)
        End Get
    End Property
    Private ReadOnly Property iStr1161 As String
        Get
            Return StringDecoder.GetString(1161)
        End Get
    End Property
    Private ReadOnly Property iStr1208 As String
        Get
            Return StringDecoder.GetString(1208)
        End Get
    End Property
    Private ReadOnly Property iStr702 As String
        Get
            Return StringDecoder.GetString(702)
        End Get
    End Property
    ''' <summary>The department type of the departmental rows.</summary>
    Private strDeptType As String = ""
    Private objBook As IWorkbook
    Private objSheet As Worksheet

    ''' <summary>Empties the departmental rows read before.</summary>
    Private Sub DeletethedatafromtemporaryDepartmentalTransactionsDetails()
        If dtFormNinec IsNot Nothing Then dtFormNinec.Clear()
    End Sub

    Private Sub LogException(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        WriteErrorLog(message, source, detail)
    End Sub

    ''' <summary>Shows the spreadsheet's content again after a read.</summary>
    Private Sub readspreadsheetcontent()
        SpreadsheetControl1.Refresh()
    End Sub

#End Region

End Class
End Namespace
