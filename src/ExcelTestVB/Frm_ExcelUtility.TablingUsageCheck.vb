' Checks one usage cell of spdata against allowed values that depend on sFormName, paints bad
' cells red and logs them with tabling_Usage_Error_sheet. For forms other than the two named, a
' blank cell is filled with DEPOSITOR instead of being flagged.
#If COMPANY = "SOUTHINDIA" Then
Imports System.Data.OleDb
#End If

Imports DevExpress.XtraSpreadsheet.Model
Imports ExcelTestVB.Frm_ExcelUtility
Imports ExcelTestVB.GlobleDeclaration
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Events
Imports DevExpress.Spreadsheet
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Private Sub tabling_Usage_plastic(ByVal y As Double, ByVal x As Double)
        ' Any exception raised inside this block is swallowed, so that cell is left unmarked and
        ' unlogged.
        Try
            Dim UsageValue As String

            ' Trimming and UCase make the check ignore case and outer spaces, so " yes " becomes
            ' "YES".
            UsageValue = UCase(Trim(spdata.Cells(y, x).Value.ToString))

            If sFormName = "PMV_26Q_Quarterly_EmployerScheme" Then
                ' The spacing and bracket variants are listed one by one because matching is by
                ' exact string only.
                If Not (UsageValue = "YES" Or UsageValue = "NO" Or UsageValue = "YESD" Or UsageValue = "YESW" Or UsageValue = "YES W/ AWARD" Or UsageValue = "YES W/ WAIVER" Or UsageValue = "YES  W/ AWARD" Or UsageValue = "YES  W/ WAIVER" Or UsageValue = "YES  W/WAIVER" Or UsageValue = "YESW/AWARD" Or UsageValue = "YESW/ WAIVER" Or UsageValue = "YES( W/ AWARD)" Or UsageValue = "YES ( W/WAIVER)" Or UsageValue = "YES  (W/ AWARD)" Or UsageValue = "YESW/ WAIVER)" Or UsageValue = "YES ( W/AWARD)" Or UsageValue = "YESW/WAIVER)" And UsageValue <> "") Then
                    spdata.Cells(y, x).FillColor = Color.Red
                    ' The row is passed as y + 1, and the logged value is read from spdataOriginal
                    ' at the same cell rather than the uppercased text.
                    Call tabling_Usage_Error_sheet("Error Sheet", y + 1, spdataOriginal.Cells(y, x).Value.ToString, "Enter Proper value", spdata.Cells(y, x).GetReferenceA1.ToString, "Tabling Usage")
                End If
            ElseIf sFormName = "GSTR-1" Then
                'GSTR-1
                If Not (UsageValue = "YES" Or UsageValue = "NO" Or UsageValue = "NIL" Or UsageValue = "NIL RETURN" Or UsageValue = "Y" Or UsageValue = "N") Then
                    spdata.Cells(y, x).FillColor = Color.Red
                    Call tabling_Usage_Error_sheet("Error Sheet", y + 1, spdataOriginal.Cells(y, x).Value.ToString, "Enter Proper value", spdata.Cells(y, x).GetReferenceA1.ToString, "Tabling Usage")
                End If
            ElseIf UsageValue <> "DEPOSITOR" Then
                ' A blank cell gets the default DEPOSITOR rather than an error entry.
                If UsageValue = "" Then
                    spdata.Cells(y, x).SetValue("DEPOSITOR")
                Else
                    spdata.Cells(y, x).FillColor = Color.Red
                    Call tabling_Usage_Error_sheet("Error Sheet", y + 1, spdataOriginal.Cells(y, x).Value.ToString, "Enter Proper value", spdata.Cells(y, x).GetReferenceA1.ToString, "Tabling Usage")
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
End Namespace
