' Handles clicks on the form's spreadsheet and clear-search controls. A spreadsheet click sets the
' active worksheet's visibility to Visible, and the clear-search button passes all its work to
' ClearDeducteeFilter. The handlers share no state beyond the form's own controls.
Imports WebtelPostActivity
Imports System.Data.OleDb
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Rendering
Imports unvell.ReoGrid.CellTypes
Imports unvell.Common
Imports unvell.ReoGrid.DataFormat
Imports WebtelDownload.EXT
Imports RegistrationCommn
Imports System.Web.Services
Imports WatiN.Core
Imports System.Threading
Imports DevExpress.Spreadsheet
Imports Webtel_DB_Interaction
Imports ExtExpress.GetCertificate

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in this class can attach to its events.
    ''' </summary>
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox

    Private Sub groupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles groupBox2.Enter

    End Sub

    Private Sub SpreadsheetControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpreadsheetControl1.Click

        ' This is set again on every click, whatever the sheet's current visibility.
        SpreadsheetControl1.ActiveWorksheet.VisibilityType = WorksheetVisibilityType.Visible


    End Sub
    Private Sub BtnClearSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClearSearch.Click
        ClearDeducteeFilter()
    End Sub

End Class
End Namespace
