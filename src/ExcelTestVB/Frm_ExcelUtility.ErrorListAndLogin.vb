Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ' The error list's double-click and the certificate download read these.
    Private wb As IWorkbook

    ''' <summary>The deductor's details (the parameters sheet).</summary>
    Private ReadOnly Property WSD As Worksheet
        Get
            Return Parameters_Sheet
        End Get
    End Property

    ''' <summary>The sheet the error list has just made active.</summary>
    Private ReadOnly Property WSD1 As Worksheet
        Get
            Return SpreadsheetControl1.ActiveWorksheet
        End Get
    End Property

    Private ReadOnly Property WSD2 As Worksheet
        Get
            Return SpreadsheetControl1.ActiveWorksheet
        End Get
    End Property

    Private ReadOnly Property WSD3 As Worksheet
        Get
            Return SpreadsheetControl1.ActiveWorksheet
        End Get
    End Property

    ''' <summary>The form type of the open return.</summary>
    Private ReadOnly Property g_applicableforms As String
        Get
            Return ModGlobal.formType
        End Get
    End Property

    ''' <summary>Whom the return's deductions are from: TDS deductees unless the certificate download sets otherwise.</summary>
    Private g_STaxDeductee As String = "TDS"

    Private Property FrmDepartmentLogin As frm_DepartmentLogin
        Get
            Return GlobalVariables.frmObjDepartmentLogin
        End Get
        Set(value As frm_DepartmentLogin)
            GlobalVariables.frmObjDepartmentLogin = value
        End Set
    End Property

    Private g_generated As Boolean
    Private g_DeductorName As String = ""
    ' The year the certificates are asked for, and the rows after it.
    Private StringGlobaleLFVREMRow As Integer
    Private StringGlobaleLVAVREMRow As Integer
    Private StringGlobaleLVAVREMRow1 As Double

    ''' <summary>The year the certificates are asked for: the login form's FinYear.</summary>
    Private Property StringGlobaleLVAVREMRowEND As String
        Get
            Return FinYear
        End Get
        Set(value As String)
            FinYear = value
        End Set
    End Property

    ''' <summary>Clears the error list before the portal is visited.</summary>
    Private Sub errVanishDefault()
        LVErrorList.Items.Clear()
        pnlErrorList.Visible = False
    End Sub

    Private Sub errVanish()
        errVanishDefault()
    End Sub

    Private Sub errVanishAlternate()
        errVanishDefault()
    End Sub

    Private Sub RPALogging(ByVal message As Object, ByVal source As String, ByVal detail As String)
        LogFile.ShowLog(message, source, detail)
    End Sub

End Class
End Namespace
