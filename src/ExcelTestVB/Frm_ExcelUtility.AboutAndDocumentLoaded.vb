' Handles window and spreadsheet events for the Excel utility form. Several handlers keep the form
' maximized and in front: on activation, on a minimum-size change, and on closing, where the save
' handler also runs before the form goes. A one-shot Timer4 tick may offer a modal department
' login dialog, and then always starts Timer2 with a one-second interval. The Result field holds
' the answer to that prompt. Other handlers uppercase a text box, refresh the spreadsheet after a
' load, keep the active sheet visible, and show the About dialog on a form click.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Commands

Imports System.Transactions
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Security.Cryptography
Imports DevExpress.XtraSpreadsheet
Imports ExtExpress

Imports unvell.ReoGrid
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Events
Imports unvell.ReoGrid.Data

Imports DevExpress.XtraSpreadsheet.Export
Imports System.Drawing.Printing
Imports DevExpress.XtraSpreadsheet.Tables
Imports DevExpress.XtraSpreadsheet.API.Native.Implementation
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.Spreadsheet.Functions
Imports DevExpress.XtraSpreadsheet.Import.Xlsx
Imports DevExpress.XtraSpreadsheet.Import.Excel
Imports System.Runtime.InteropServices.Marshal
Imports DevExpress.Data.Linq.Helpers
Imports System.Data.OleDb

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Private Result As System.Windows.Forms.DialogResult

#Region "upparcase text box"
    ''' <summary>
    ''' Uppercases the text as it is typed. The caret position is saved first because assigning Text
    ''' moves it, and restoring it lets the user keep typing in place.
    ''' </summary>
    Private Sub txtPan_TextChanged(sender As System.Object, e As System.EventArgs)
        Dim caretPos As Integer = txtPan.SelectionStart
        txtPan.Text = txtPan.Text.ToUpper
        txtPan.SelectionStart = caretPos
    End Sub
#End Region
#Region "About Form show"
    Private Sub Me_Click(sender As Object, e As System.EventArgs) Handles MyBase.Click
        GlobalVariables.frmObjAbout = New FormAbout
        ' The dialog result is not used; the call only blocks until the About form closes.
        Dim rt As System.Windows.Forms.DialogResult = GlobalVariables.frmObjAbout.ShowDialog
    End Sub
#End Region
#Region "Update Form When Opened or a Tab is Clicked"
    Private Sub SpreadsheetControl1_DocumentLoaded(sender As System.Object, e As System.EventArgs) Handles SpreadsheetControl1.DocumentLoaded
        SpreadsheetControl1.Refresh()
    End Sub
    Private Sub GroupBox2_Click(sender As System.Object, e As System.EventArgs) Handles groupBox2.Click
    End Sub
    Private Sub Frm_ExcelUtility_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Me.BringToFront()
        Me.Focus()
    End Sub

    Private Sub Frm_ExcelUtility_MaximumSizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.MaximumSizeChanged

    End Sub

    Private Sub Frm_ExcelUtility_MinimumSizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.MinimumSizeChanged
        WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()

    End Sub

    Private Sub Frm_ExcelUtility_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        WindowState = FormWindowState.Maximized
        Me.BringToFront()
        Me.Focus()
        ' Closing runs the same code as the Save button, passing the closing event arguments
        ' through as its e.
        btn_Save_Click(sender, e)

    End Sub

#End Region
#Region "Two centre toolbar lines error resolved here"

    Private Sub SpreadsheetControl1_ActiveSheetChanged(sender As System.Object, e As DevExpress.Spreadsheet.ActiveSheetChangedEventArgs) Handles SpreadsheetControl1.ActiveSheetChanged
        ' Any sheet that becomes active is set to Visible, so a hidden sheet selected in code
        ' still shows.
        SpreadsheetControl1.ActiveWorksheet.VisibilityType = DevExpress.Spreadsheet.WorksheetVisibilityType.Visible
    End Sub

#End Region
#Region "Timer4 Department Login Form on 29911 After Bank go to Department_DataEntry If not open any tag"
    Private Sub Timer4_Tick(sender As System.Object, e As System.EventArgs) Handles Timer4.Tick
        ' Stopping first makes this tick run only once for each start of Timer4.
        Timer4.Stop()
        Timer4.Enabled = False

        If GlobalVariables.EntryOption.Trim = "29911" Then
            ' For this bank code the login prompt is skipped, but Timer2 still starts below.
            If GlobalVariables.BankCode <> "17663" Then
                Result = MessageBox.Show("Department Login is not Open" & vbNewLine & "Do you want to Open?",
                                      "Department Login", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                If Result = System.Windows.Forms.DialogResult.Yes Then
                    GlobalVariables.frmObjDepartmentLogin = New frm_DepartmentLogin
                    Dim rt As System.Windows.Forms.DialogResult = GlobalVariables.frmObjDepartmentLogin.ShowDialog()
                End If
            End If
            ' Both paths start Timer2 with a one-second interval. The early Return only avoids
            ' repeating the stop calls below.
            Timer2.Enabled = True
            Timer2.Interval = 1000
            Return
        End If
        Timer4.Stop()
        Timer4.Enabled = False
        Timer2.Enabled = True
        Timer2.Interval = 1000

    End Sub
#End Region

End Class
End Namespace
