' The classes the main form's record writers read their sheets, years, separators, counters and text
' helpers from, in the namespaces the writers import.

Namespace ExcelTestVB
''' <summary>The output log the salary detail writer reports to: a text file beside the program.</summary>
Public NotInheritable Class tw_OutputLogger
    Private Shared _writer As IO.StreamWriter

    Public Shared ReadOnly Property Writer As IO.TextWriter
        Get
            If _writer Is Nothing Then
                _writer = New IO.StreamWriter(IO.Path.Combine(Application.StartupPath, "Output.log"), True) With {.AutoFlush = True}
            End If
            Return _writer
        End Get
    End Property

    Public Shared Sub Write(ByVal text As String)
        Writer.WriteLine(text)
    End Sub

    Public Shared Sub Close()
        If _writer IsNot Nothing Then _writer.Close()
        _writer = Nothing
    End Sub
End Class

''' <summary>The field separator of the deduction lines.</summary>
Public NotInheritable Class clsDat
    Public Shared ReadOnly Property seprator As String
        Get
            Return FieldSeparator()
        End Get
    End Property
End Class

''' <summary>The return format's version: the financial year being worked on.</summary>
Public NotInheritable Class clsVersion
    Public Shared ReadOnly Property GetVersion As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property
End Class

''' <summary>The assessment year of the return.</summary>
Public NotInheritable Class BU
    Public Shared ReadOnly Property ITR_AY As Double
        Get
            Return ModGlobal.dblAssessmentYear
        End Get
    End Property
End Class

''' <summary>The record type values of the 24Q deduction lines.</summary>
Public NotInheritable Class clsTDSReturn
    Public Const SIDValue24Q As String = "SID"
    Public Const SIDValue24QOld As String = "SD"
End Class

Public NotInheritable Class clsTDSReturnScope
    ''' <summary>The column that says the concessional rate applies.</summary>
    Public Const csConcessional As String = "Concessional"
End Class

''' <summary>The columns of an employee row that the deduction lines read, and the identifiers those lines carry;
''' each is named by its own name.</summary>
Public NotInheritable Class clsTDSReturnZip
    Public Const csDeductionsAmount As String = "DeductionsAmount"
    Public Const csDeductionsCurrent As String = "DeductionsCurrent"
    Public Const csDeductionsIdentifier As String = "DeductionsIdentifier"
    Public Const csDeductionsIdentifier2 As String = "DeductionsIdentifier2"
    Public Const csDeductionsIdentifier3 As String = "DeductionsIdentifier3"
    Public Const csDeductionsInterest As String = "DeductionsInterest"
    Public Const csDeductionsNonCurrent As String = "DeductionsNonCurrent"
    Public Const csDeductionsOther As String = "DeductionsOther"
    Public Const csDeductionsPenalty As String = "DeductionsPenalty"
    Public Const csDeductionsRow10 As String = "DeductionsRow10"
    Public Const csDeductionsRow11 As String = "DeductionsRow11"
    Public Const csDeductionsRow12 As String = "DeductionsRow12"
    Public Const csDeductionsRow13 As String = "DeductionsRow13"
    Public Const csDeductionsRow14 As String = "DeductionsRow14"
    Public Const csDeductionsRow15 As String = "DeductionsRow15"
    Public Const csDeductionsRow8 As String = "DeductionsRow8"
    Public Const csDeductionsRow9 As String = "DeductionsRow9"
    Public Const csDeductionsSched As String = "DeductionsSched"
    Public Const csInterestIdentifier As String = "InterestIdentifier"
    Public Const csOldDeductions1 As String = "OldDeductions1"
    Public Const csOldDeductions2 As String = "OldDeductions2"
    Public Const csOldDeductions3 As String = "OldDeductions3"
    Public Const csOldIdentifier1 As String = "OldIdentifier1"
    Public Const csOldIdentifier2 As String = "OldIdentifier2"
    Public Const csOldIdentifier3 As String = "OldIdentifier3"
    Public Const csOtherIdentifier As String = "OtherIdentifier"
    Public Const csPenaltyIdentifier As String = "PenaltyIdentifier"
    Public Const csRateCurrent As String = "RateCurrent"
    Public Const csRateInterest As String = "RateInterest"
    Public Const csRateOther As String = "RateOther"
    Public Const csRatePenalty As String = "RatePenalty"
    Public Const csRateRow10 As String = "RateRow10"
    Public Const csRateRow11 As String = "RateRow11"
    Public Const csRateRow12 As String = "RateRow12"
    Public Const csRateRow13 As String = "RateRow13"
    Public Const csRateRow14 As String = "RateRow14"
    Public Const csRateRow15 As String = "RateRow15"
    Public Const csRateRow8 As String = "RateRow8"
    Public Const csRateRow9 As String = "RateRow9"
    Public Const csRateSchedule As String = "RateSchedule"
    Public Const csRow10Identifier As String = "Row10Identifier"
    Public Const csRow11Identifier As String = "Row11Identifier"
    Public Const csRow12Identifier As String = "Row12Identifier"
    Public Const csRow13Identifier As String = "Row13Identifier"
    Public Const csRow14Identifier As String = "Row14Identifier"
    Public Const csRow15Identifier As String = "Row15Identifier"
    Public Const csRow8Identifier As String = "Row8Identifier"
    Public Const csRow9Identifier As String = "Row9Identifier"
    Public Const csSurchargeAddSur As String = "SurchargeAddSur"
    Public Const csSurchargeNonCurrent As String = "SurchargeNonCurrent"
    Public Const csSurchargeRow15 As String = "SurchargeRow15"
    Public Const csTaxAddSur As String = "TaxAddSur"
    Public Const csTaxCurrent As String = "TaxCurrent"
    Public Const csTaxInterest As String = "TaxInterest"
    Public Const csTaxNonCurrent As String = "TaxNonCurrent"
    Public Const csTaxOther As String = "TaxOther"
    Public Const csTaxPenalty As String = "TaxPenalty"
    Public Const csTaxRow10 As String = "TaxRow10"
    Public Const csTaxRow11 As String = "TaxRow11"
    Public Const csTaxRow12 As String = "TaxRow12"
    Public Const csTaxRow13 As String = "TaxRow13"
    Public Const csTaxRow14 As String = "TaxRow14"
    Public Const csTaxRow8 As String = "TaxRow8"
    Public Const csTaxRow9 As String = "TaxRow9"
    Public Const csTaxSchedule As String = "TaxSchedule"
    Public Const csUnmatchedIdentifier As String = "UnmatchedIdentifier"
End Class

''' <summary>The codes of the challan bank lines.</summary>
Public NotInheritable Class ctest
    Public Const con_NO_Code As String = "N"
    ''' <summary>The index, in gArrConstPropName, of the bank rows' property column.</summary>
    Public Const i_Bdes_Req_ItsumShow As Integer = 0

    ''' <summary>The bank rows are a DataTable: there is no recordset to close.</summary>
    Public Shared Sub CloseRecordset()
    End Sub
End Class
End Namespace

Namespace ExcelTestVB.Common
''' <summary>The year the challan lines compare with.</summary>
Partial Public NotInheritable Class GlobalVariables
    Public Shared ReadOnly Property FinancialYear As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The return being saved: its type, year, challan date, consolidated sheet and challans.</summary>
Partial Public NotInheritable Class frmExcelSave
    Public Shared ReturnType As String = ""
    Public Shared ChallanDate As String = ""
    Public Shared dtChallan As New DataTable

    Public Shared ReadOnly Property year As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property

    ''' <summary>The parameters sheet of the open workbook.</summary>
    Public Shared ReadOnly Property frmConsolidated As DevExpress.Spreadsheet.Worksheet
        Get
            Return objCommon.Sheet_Name
        End Get
    End Property

    ''' <summary>The text with every occurrence of find replaced; an empty find leaves the text as it is.
    ''' The record writers' other ReplaceText functions hand on to this one.</summary>
    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Dim value As String = If(text Is Nothing OrElse IsDBNull(text), "", CStr(text))
        If value = "" OrElse find = "" Then Return value
        Return Replace(value, find, replacement)
    End Function

    ''' <summary>The form's code: its name without the word "Form" and without spaces.</summary>
    Public Shared Function GetFormCode(ByVal formName As String) As String
        Return UCase(Replace(Replace(formName, "Form", "", Compare:=CompareMethod.Text), " ", ""))
    End Function

    ''' <summary>Empties the deductee detail record.</summary>
    Public Shared Sub ClearRecord()
        For Each f As Reflection.FieldInfo In GetType(DeducteeDetail).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            f.SetValue(Nothing, "")
        Next
    End Sub
End Class

''' <summary>The form and dates of the refund lines.</summary>
Partial Public NotInheritable Class ComVar
    Public Shared strFormName As String = ""
    Public Shared strDeptDate As String = ""

    Public Shared ReadOnly Property ddtTDSREgYEAR As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property
End Class

''' <summary>The challan master sheet the nil-challan batch header reads.</summary>
Partial Public NotInheritable Class FileConvt
    Public Shared ITChallanMast As DevExpress.Spreadsheet.Worksheet
End Class

''' <summary>The year the 3A lines compare with.</summary>
Partial Public NotInheritable Class tdsConfig
    Public Shared ReadOnly Property gv_financialYear As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property
End Class

''' <summary>The record and the sheet the 26Q parse works on.</summary>
Partial Public NotInheritable Class clsExcelHandler
    Public Shared ObjClsRecord As New DeducteeTextRecord
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property ActiveDataTab As DevExpress.Spreadsheet.Worksheet
        Get
            Return CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property
End Class

''' <summary>The text file the 26Q lines are written to; it starts as the null writer, which writes nowhere.</summary>
Partial Public NotInheritable Class FileHandler
    Public Shared oWriter As IO.TextWriter = IO.TextWriter.Null
End Class

''' <summary>The progress of the 26Q parse; the form shows none, so it is only kept.</summary>
Partial Public NotInheritable Class clsActivityHandler
    Public Shared Progress As String = ""

    Public Shared Sub UpdateProgress(ByVal text As String)
        Progress = text
    End Sub
End Class
End Namespace

Namespace AppCore
''' <summary>The sheet, year and helpers the challan deductee lines use.</summary>
Partial Public NotInheritable Class GlobalModule
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property ActiveSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ExcelTestVB.CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    Public Shared ReadOnly Property AssessmentYear As Double
        Get
            Return ModGlobal.dblAssessmentYear
        End Get
    End Property

    ''' <summary>The number of the last challan.</summary>
    Public Shared LastChallanNo As Double

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    ''' <summary>The text cut or padded with spaces on the right to the given length.</summary>
    Public Shared Function CheckDate(ByVal text As String, ByVal length As Integer) As String
        Return ExcelTestVB.Frm_ExcelUtility.FixLength(text, length)
    End Function

    Public Shared Function ConvertCode(ByVal text As String) As String
        Return A.ModuleGeneral.ConvertCode(text)
    End Function

    Public Shared Sub AddLog(ByVal text As String)
        ExcelTestVB.LogFile.ShowLog(text, "GlobalModule", "")
    End Sub

    Public Shared Sub LogError(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        ModGlobal.WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>There is no wait window: the main window's cursor goes back to normal.</summary>
    Public Shared Sub HideWaitForm()
        My.Forms.Frm_ExcelUtility.Cursor = Cursors.Default
    End Sub
End Class

''' <summary>The counters and text helpers of the challan deductee lines.</summary>
Partial Public NotInheritable Class DataModule
    Public Shared RecordCounter As Double
    Public Shared NilRecordCount As Double

    ''' <summary>The text trimmed, without line breaks and tabs.</summary>
    Public Shared Function CleanText(ByVal text As String) As String
        Return Trim(If(text, "").Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, ""))
    End Function

    ''' <summary>A cell's text as the text file writes it: trimmed, in capitals.</summary>
    Public Shared Function NormalizeText(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    Public Shared Function FormatCellText(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function
End Class
End Namespace

''' <summary>A cell's value without line breaks and tabs, trimmed.</summary>
Partial Public NotInheritable Class TextHelper
    Public Shared Function CleanValue(ByVal text As String) As String
        Return AppCore.DataModule.CleanText(text)
    End Function
End Class

Namespace Modules
''' <summary>The sheets, table, writer and helpers of the deductee lines.</summary>
Partial Public NotInheritable Class MainModule
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property SourceSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ExcelTestVB.CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    Public Shared TargetSheet As DevExpress.Spreadsheet.Worksheet
    ''' <summary>The deductee rows the lines are made from.</summary>
    Public Shared ScratchTable As New DataTable
    ''' <summary>The text file the lines are written to; it starts as the null writer, which writes nowhere.</summary>
    Public Shared OutputWriter As IO.TextWriter = IO.TextWriter.Null

    Public Shared ReadOnly Property FinancialYear As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property

    Public Shared Function CleanText(ByVal text As Object) As String
        Return AppCore.DataModule.CleanText(If(text Is Nothing OrElse IsDBNull(text), "", CStr(text)))
    End Function

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    Public Shared Sub WriteLog(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        ExcelTestVB.LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>There is no status line: the main window's cursor goes back to normal.</summary>
    Public Shared Sub ResetStatus()
        My.Forms.Frm_ExcelUtility.Cursor = Cursors.Default
    End Sub
End Class

''' <summary>The line counters of the deductee lines.</summary>
Partial Public NotInheritable Class RecordCounters
    Public Shared LineNumber As Double
    Public Shared MatchCount As Double
End Class

Partial Public NotInheritable Class TextHelper
    Public Shared Function ToText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CStr(value)
    End Function
End Class
End Namespace

Namespace Core
''' <summary>The table, writer and helpers of the reference lines.</summary>
Partial Public NotInheritable Class ModMain
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property DataSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ExcelTestVB.CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    ''' <summary>The deductee rows the lines are made from.</summary>
    Public Shared DeducteeTable As New DataTable
    ''' <summary>The text file the lines are written to; it starts as the null writer, which writes nowhere.</summary>
    Public Shared OutWriter As IO.TextWriter = IO.TextWriter.Null
    ''' <summary>The last date (as year, month and day digits) whose rows are taken.</summary>
    Public Shared UptoDate As Double

    Public Shared ReadOnly Property FinYear As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property

    Public Shared Function CleanText(ByVal text As Object) As String
        Return AppCore.DataModule.CleanText(If(text Is Nothing OrElse IsDBNull(text), "", CStr(text)))
    End Function

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    Public Shared Function PadZero(ByVal text As Object, ByVal length As Integer) As String
        Return If(text Is Nothing OrElse IsDBNull(text), "", CStr(text)).PadLeft(length, "0"c)
    End Function
End Class

''' <summary>The step the program is at.</summary>
Partial Public NotInheritable Class AppState
    Public Shared ProcessCode As Double
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The serial, codes and helpers of the dummy deductee lines.</summary>
Partial Public NotInheritable Class TdsGlobals
    Public Shared SalesTaxDNo As Double

    ''' <summary>The section code, from getSectionCodeFY2013's table.</summary>
    Public Shared Function GetSectionCode(ByVal section As Object) As String
        Return My.Forms.Frm_ExcelUtility.getSectionCodeFY2013(If(section Is Nothing OrElse IsDBNull(section), "", CStr(section)))
    End Function

    ''' <summary>An acknowledgement number as the text file writes it: its digits only.</summary>
    Public Shared Function FormatAckNo(ByVal text As String) As String
        Return New String(If(text, "").Where(Function(ch) Char.IsDigit(ch)).ToArray())
    End Function

    ''' <summary>A flag as the text file writes it: trimmed, in capitals.</summary>
    Public Shared Function FormatFlag(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function
End Class

''' <summary>The row the TDS array lines are at.</summary>
Partial Public NotInheritable Class GlobalVars
    Public Shared outcount As Integer
End Class

''' <summary>The sheet, year and helpers of the TDS array lines.</summary>
Partial Public NotInheritable Class oDataGrid
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property DataSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    Public Shared ReadOnly Property Financialyear As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property

    Public Shared Function PadText(ByVal text As String, ByVal length As Integer) As String
        Return Global.Core.ModMain.PadZero(text, length)
    End Function

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return frmExcelSave.ReplaceText(text, find, replacement)
    End Function
End Class

''' <summary>The row number and code helpers of the TDS array lines.</summary>
Partial Public NotInheritable Class ModTDS
    Public Shared RowNumber As Double

    Public Shared Function GetSectionCode(ByVal section As String) As String
        Return TdsGlobals.GetSectionCode(section)
    End Function

    ''' <summary>A remittance or country code as the text file writes it: trimmed, in capitals.</summary>
    Public Shared Function GetRemittanceCode(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    Public Shared Function GetCountryCode(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function
End Class
End Namespace

Namespace Utility
''' <summary>The sheet, deductee rows and text helpers of the dummy deductee lines.</summary>
Partial Public NotInheritable Class GeneralFunc
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property WrkSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ExcelTestVB.CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    ''' <summary>The deductee rows the lines are made from.</summary>
    Public Shared DtDeductee As New DataTable

    Public Shared Function ReplaceStr(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    ''' <summary>A name with only its letters, digits and spaces.</summary>
    Public Shared Function CleanName(ByVal text As String) As String
        Return New String(If(text, "").Where(Function(ch) Char.IsLetterOrDigit(ch) OrElse ch = " "c).ToArray())
    End Function

    ''' <summary>The text without underscores, cut to the given length.</summary>
    Public Shared Function RemoveUnderScore(ByVal text As String, ByVal length As Integer) As String
        Return Strings.Left(Replace(If(text, ""), "_", ""), length)
    End Function
End Class
End Namespace

''' <summary>A value as text, trimmed; Nothing and DBNull give an empty text.</summary>
Partial Public NotInheritable Class TextFunc
    Public Shared Function NullToStr(ByVal value As Object) As String
        Return A.modSecundario.NullToString(value)
    End Function
End Class
