' Generate Text File: the return text file, its writer, and the classes its builders read.

''' <summary>The TDS rows the deductee count reads, and the row the serials count from.</summary>
Public NotInheritable Class MODULE_PCS
    Public Shared currRow As Integer

    Public Class tdsclss
        Public pan As String = ""
    End Class
End Class

''' <summary>The text file GetTextdata writes, its writer, and what its other formats read.</summary>
Public NotInheritable Class globalVar
    ''' <summary>The return text file: beside the workbook, under its name, with the extension .txt.</summary>
    Public Shared ReadOnly Property pFullFilePath As String
        Get
            Return IO.Path.ChangeExtension(ModGlobal.gstrCurrentFileName, ".txt")
        End Get
    End Property

    ''' <summary>The one writer of the text file, open while GetTextdata writes it.</summary>
    Public Shared W_file As IO.TextWriter

    ''' <summary>The deductee rows (Frm_ExcelUtility.LoadReturnTables).</summary>
    Public Shared DT_OutDetails As DataTable

    ''' <summary>The challan format (1007 to 1010) of the other returns; the regular return has none.</summary>
    Public Shared ChallanFormat As String = ""
    Public Shared VarInterestType As String = ""
    Public Shared CNoOfRows As Double

    ''' <summary>The year the late-fee records compare with: the return's financial year.</summary>
    Public Shared ReadOnly Property VarLateFeeAmt As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property

    Public Shared ReadOnly Property ExcelBook As DevExpress.Spreadsheet.IWorkbook
        Get
            Return ModGlobal.workbook
        End Get
    End Property

    ''' <summary>The challan (deposit) sheet.</summary>
    Public Shared ReadOnly Property GrdDepositSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ModGlobal.workbook.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29630))
        End Get
    End Property

    Public Shared Sub WriteLog(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        ExcelTestVB.LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>The log is written line by line, so nothing waits to be flushed.</summary>
    Public Shared Sub FlushLog()
    End Sub

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function
End Class

''' <summary>The line count of GetTextdata's other formats: globalVar's.</summary>
Public NotInheritable Class CountVar
    Public Shared Property CNoOfRows As Double
        Get
            Return globalVar.CNoOfRows
        End Get
        Set(value As Double)
            globalVar.CNoOfRows = value
        End Set
    End Property
End Class

''' <summary>The monthly amounts the salary counts read; the table starts empty.</summary>
Public NotInheritable Class objclsMNC_Download
    Public Shared MonthlyAmountAsPerFrmTrackerForTDS As New DataTable
End Class

Namespace ProjectForSATAXUtility
    ''' <summary>The column names and filters of the salary counts, each named by itself.</summary>
    Public NotInheritable Class clsLocal
        Public Const head80GGUserNo As String = "head80GGUserNo"
        Public Const DeductorTrailerFilterRowForSummary As String = "DeductorTrailerFilterRowForSummary"
        Public Const hdDeducteeName As String = "hdDeducteeName"
        Public Const hdQ5Head As String = "hdQ5Head"
    End Class
End Namespace
