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

    ''' <summary>
    ''' Checks one cell at zero-based row y, column x, against the rules for the current form. A bad
    ''' cell is turned red and gets a row in the error sheet.
    ''' </summary>
    Private Sub tabling_Usage_plastic(ByVal y As Double, ByVal x As Double)
        Try
            Dim A As String

            ' Only leading and trailing spaces are trimmed, so inner spacing must match exactly.
            ' For example, "YES  W/ AWARD" with two spaces is listed separately.
            A = UCase(Trim(spdata.Cells(y, x).Value.ToString))

            If sFormName = "PMV_26Q_Quarterly_EmployerScheme" Then
                If Not (A = "YES" Or A = "NO" Or A = "YESD" Or A = "YESW" Or A = "YES W/ AWARD" Or A = "YES W/ WAIVER" Or A = "YES  W/ AWARD" Or A = "YES  W/ WAIVER" Or A = "YES  W/WAIVER" Or A = "YESW/AWARD" Or A = "YESW/ WAIVER" Or A = "YES( W/ AWARD)" Or A = "YES ( W/WAIVER)" Or A = "YES  (W/ AWARD)" Or A = "YESW/ WAIVER)" Or A = "YES ( W/AWARD)" Or A = "YESW/WAIVER)" And A <> "") Then
                    spdata.Cells(y, x).FillColor = Color.Red
                    ' Logs the raw text from spdataOriginal, and y + 1 gives the one-based row
                    ' number.
                    Call tabling_Usage_Error_sheet("Error Sheet", y + 1, spdataOriginal.Cells(y, x).Value.ToString, "Enter Proper value", spdata.Cells(y, x).GetReferenceA1.ToString, "Tabling Usage")
                End If
            ElseIf sFormName = "GSTR-1" Then
                'GSTR-1
                If Not (A = "YES" Or A = "NO" Or A = "NIL" Or A = "NIL RETURN" Or A = "Y" Or A = "N") Then
                    spdata.Cells(y, x).FillColor = Color.Red
                    Call tabling_Usage_Error_sheet("Error Sheet", y + 1, spdataOriginal.Cells(y, x).Value.ToString, "Enter Proper value", spdata.Cells(y, x).GetReferenceA1.ToString, "Tabling Usage")
                End If
            ElseIf A <> "DEPOSITOR" Then
                ' In other forms a blank cell gets the default instead of being flagged.
                If A = "" Then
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
