Imports DevExpress.Spreadsheet
Imports ExcelTestVB

' The state and helpers the salary (24Q) checks reach through their classes (ExcelColumn, Util, ...).
' Each check keeps its own handle on the salary sheet; they are one sheet, the one the running check
' set, so that the column helpers (CalculateTotal, CalculateSubstractNew) read the row being checked.

''' <summary>State and helpers of verifySalaryNew_2018_old.</summary>
Public NotInheritable Class ExcelColumn
    ''' <summary>The salary sheet being checked (also tmpWorksheet, Util.SalSheet and book_datatable.sheet_datatable).</summary>
    Public Shared Property Worksheet1 As Worksheet

    ''' <summary>The workbook the check reads its salary sheet from.</summary>
    Public Shared spreadsheet1 As IWorkbook

    ''' <summary>The return's year, the first four characters of the main sheet's cell (30, 1).</summary>
    Public Shared FyYear As Integer

    ''' <summary>The row being checked, counted from the first data row.</summary>
    Public Shared appActivity As Integer

    ''' <summary>The sheet that holds the return's year: the verify's main sheet.</summary>
    Public Shared ReadOnly Property DeductorWorksheet As Worksheet
        Get
            Return ModGlobal.wsMain
        End Get
    End Property

    ''' <summary>The employee reference at its fixed length: Frm_ExcelUtility.FixLength.</summary>
    Public Shared Function SpaceString(ByVal text As Object, ByVal length As Integer) As String
        Return Frm_ExcelUtility.FixLength(text, length)
    End Function

    ''' <summary>The check's start and end, to the log (verifySalaryNew calls it WriteLog with the same keys).</summary>
    Public Shared Sub MergeRange(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        Frm_ExcelUtility.WriteLog(message, source, detail)
    End Sub

    ''' <summary>The check's failure, to the log.</summary>
    Public Shared Sub HandleError(ByVal ex As Object, ByVal source As Object, ByVal detail As Object)
        Frm_ExcelUtility.WriteLog(ex, source, detail)
    End Sub

    ''' <summary>The check's progress (verifySalaryNew calls it updateStatus).</summary>
    Public Shared Sub ErrorListing(ByVal text As String)
        Frm_ExcelUtility.updateStatus(text)
    End Sub

    ''' <summary>The end of the check's progress (verifySalaryNew calls it StopStatusTimer).</summary>
    Public Shared Sub AutoFit()
        Frm_ExcelUtility.StopStatusTimer()
    End Sub
End Class

''' <summary>State and helpers of verifySalary.</summary>
Public NotInheritable Class Util
    Public Shared SalYear As Integer
    Public Shared CurrentRow As Integer
    Public Shared RowCount As Integer

    ''' <summary>The salary sheet being checked: ExcelColumn.Worksheet1.</summary>
    Public Shared Property SalSheet As Worksheet
        Get
            Return ExcelColumn.Worksheet1
        End Get
        Set(value As Worksheet)
            ExcelColumn.Worksheet1 = value
        End Set
    End Property

    ''' <summary>The workbook the main window shows.</summary>
    Public Shared ReadOnly Property Book As IWorkbook
        Get
            Return CommonClass.wb16BABACE
        End Get
    End Property

    Public Shared Function FixLength(ByVal text As Object, ByVal length As Integer) As String
        Return Frm_ExcelUtility.FixLength(text, length)
    End Function

    Public Shared Sub EndProgress()
        Frm_ExcelUtility.StopStatusTimer()
    End Sub
End Class

''' <summary>The sheets and year the column helpers (CalculateTotal, CalculateTotal194P, CalculateSubstractNew, isDateRange) read.</summary>
Public NotInheritable Class book_datatable
    ''' <summary>The salary sheet being checked: ExcelColumn.Worksheet1.</summary>
    Public Shared ReadOnly Property sheet_datatable As Worksheet
        Get
            Return ExcelColumn.Worksheet1
        End Get
    End Property

    ''' <summary>The 194P sheet being checked (rng of verifySection194P_Details).</summary>
    Public Shared sheet_194j_P As Worksheet

    ''' <summary>The sheet isDateRange reads; nothing sets it, and nothing calls isDateRange.</summary>
    Public Shared sheet_360 As Worksheet

    ''' <summary>The return's year, as the verification read it (ModGlobal.financialYear).</summary>
    Public Shared ReadOnly Property Version As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property
End Class

Public NotInheritable Class rag
    ''' <summary>A cell's amount as plain digits: its thousands separators and spaces taken out, so Val reads it whole.</summary>
    Public Shared Function formatnumber(ByVal text As Object) As String
        If text Is Nothing OrElse IsDBNull(text) Then Return ""
        Return CStr(text).Replace(",", "").Replace(" ", "")
    End Function
End Class

Partial Public NotInheritable Class TextHelper
    Public Shared Function CleanText(ByVal text As Object) As String
        Return Frm_ExcelUtility.CleanText(text)
    End Function
End Class

Public NotInheritable Class TextUtil
    Public Shared Function CleanText(ByVal text As Object) As String
        Return Frm_ExcelUtility.CleanText(text)
    End Function
End Class

''' <summary>
''' The keys verifySalary reads its sheet name, messages, column lists and log texts by, and its
''' numbered string table. A key is named by itself; GetText hands it on to the one look-up.
''' </summary>
Public NotInheritable Class VariableHelper
    Public Shared Function GetText(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Const SalVeri As String = "SalVeri"
    Public Const SalVeriFunc As String = "SalVeriFunc"
    Public Const vsostr As String = "vsostr"
    Public Const CheckSheetTemplate As String = "CheckSheetTemplate"
    Public Const TotalRowsMsg As String = "TotalRowsMsg"
    Public Const VerifiedRowsMsg As String = "VerifiedRowsMsg"
    Public Const ErrorLevel As String = "ErrorLevel"
    Public Const ExceptionIDMissing As String = "ExceptionIDMissing"
    Public Const AmountExceptionType As String = "AmountExceptionType"
    Public Const SlNoBlankMsg As String = "SlNoBlankMsg"
    Public Const InvalidPanMsg As String = "InvalidPanMsg"
    Public Const EmpCodeBlankMsg As String = "EmpCodeBlankMsg"
    Public Const Column4Msg As String = "Column4Msg"
    Public Const Column4Value1 As String = "Column4Value1"
    Public Const Column4Value2 As String = "Column4Value2"
    Public Const Column4Value3 As String = "Column4Value3"
    Public Const Column4Value4 As String = "Column4Value4"
    Public Const BlankValueMsg As String = "BlankValueMsg"
    Public Const ZeroAmountMsg As String = "ZeroAmountMsg"
    Public Const Col10Columns As String = "Col10Columns"
    Public Const Col11Columns As String = "Col11Columns"
    Public Const Col13Columns As String = "Col13Columns"
    Public Const Col14LimitMsg As String = "Col14LimitMsg"
    Public Const Col15LimitMsg As String = "Col15LimitMsg"
    Public Const Col17Columns As String = "Col17Columns"
    Public Const Col18Columns As String = "Col18Columns"
    Public Const Col23Columns As String = "Col23Columns"
    Public Const Col25Columns As String = "Col25Columns"
End Class
