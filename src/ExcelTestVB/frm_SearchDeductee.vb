Imports System
Imports System.Data
Imports System.Data.Odbc

Namespace ExcelTestVB
Public Class frm_SearchDeductee

    Private Sub CHanged()
        cboDeductee.Items.Clear()
    End Sub

    Private Sub frm_SearchDeductee_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clearing first stops items from an earlier load being added twice if the form loads
            ' again.
            cboDeductee.Items.Clear()
            Show_MSG("Search Deductee")


            ' The items are copied from the combo that frm_TaxRecon.FillCombo builds for
            ' "DoSearch"; Cast(Of String) throws if any item is not a String, and the Catch
            ' reports that.
            cboDeductee.Items.AddRange(My.Forms.frm_TaxRecon.FillCombo("DoSearch").Items.Cast(Of String).ToArray())
            ' An empty list makes this throw; the Catch below reports the message.
            cboDeductee.SelectedIndex = 0
            Hide_MSG()
        Catch ex As Exception

            ' Hiding here too closes the "Search Deductee" message when loading fails before the
            ' Try finishes.
            Hide_MSG()
            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The search is run by frm_TaxRecon with the combo text, which may be typed rather than
    ''' picked.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click

        ' The whole text entered is searched.
        My.Forms.frm_TaxRecon.SearchDeducteebyFilter(cboDeductee.Text, "")

    End Sub

End Class
End Namespace
