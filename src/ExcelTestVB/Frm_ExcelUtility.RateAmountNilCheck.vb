' Flags spreadsheet cells red when paired figures disagree. One routine compares two amounts from
' the form and marks a given cell when they differ. The other checks columns 9 and 14 of a row for
' a zero on only one side. It marks the related cell, reports it through VerifiedFillField and
' writes a comment marker into column 19.
Imports unvell.ReoGrid
Imports unvell.ReoGrid.CellTypes
Imports System.Data.OleDb
Imports WebtelPostActivity
Imports RegistrationCommn
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Model
Imports WebtelDownload.Ext
Imports MySql.Data.MySqlClient
Imports ExcelTestVB.PublicClass
Imports System.Data.Common
Imports Express
Imports ExtExpress.ExtDb

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    Private Sub SetValueCompareAMT(ByVal row As Double, ByVal col As Double)
        ' A failed CDec conversion, such as blank or non-numeric text, skips that statement
        ' instead of throwing, so the cell keeps its current fill.
        On Error Resume Next

        ' Every user branch applies the same test: red fill whenever the two amounts differ, no
        ' change when they are equal.
        If CboUser.Text = "s_garnetro_mantra" Then
            If CDec(Garnetroekyc.Text.ToString()) > CDec(Garnetro_TDS_Amt.Text.ToString()) Then
                Spreadsheet.Cells(row, col).FillColor = Color.Red
            ElseIf CDec(Garnetroekyc.Text.ToString()) < CDec(Garnetro_TDS_Amt.Text.ToString()) Then
                Spreadsheet.Cells(row, col).FillColor = Color.Red
            End If
        ElseIf CboUser.Text = "s_elvofen_rally" Then
            If CDec(Garnetroekyc.Text.ToString()) > CDec(Garnetro_TDS_Amt.Text.ToString()) Then
                Spreadsheet.Cells(row, col).FillColor = Color.Red
            ElseIf CDec(Garnetroekyc.Text.ToString()) < CDec(Garnetro_TDS_Amt.Text.ToString()) Then
                Spreadsheet.Cells(row, col).FillColor = Color.Red
            End If
        Else
            If CDec(Garnetroekyc.Text.ToString()) > CDec(Garnetro_TDS_Amt.Text.ToString()) Then
                Spreadsheet.Cells(row, col).FillColor = Color.Red
            ElseIf CDec(Garnetroekyc.Text.ToString()) < CDec(Garnetro_TDS_Amt.Text.ToString()) Then
                Spreadsheet.Cells(row, col).FillColor = Color.Red
            End If

        End If
    End Sub

    Public Sub CheckRateAmountNill(ByVal r As Double)
        ' Val reads leading digits and yields 0 for text without them, so a blank cell counts as
        ' zero here.
        Dim RateAmount As Double = Val(Spreadsheet.Cells(r, 14).DisplayText.ToString())
        Dim TACurrentFinance As Double = Val(Spreadsheet.Cells(r, 9).DisplayText.ToString())
        ' Example: column 9 showing 0 and column 14 showing 250 fills column 11 red and reports
        ' it.
        If TACurrentFinance = 0 Then
            If RateAmount <> 0 Then
                Spreadsheet.Cells(r, 11).FillColor = Color.Red
                VerifiedFillField("s_Mess_Rate_Amount_minus_Check.Text", r + 1, Spreadsheet.Cells(r, 11).DisplayText.ToString(), "s_Rate_Amount_is_minus_due_to_TA_current_0", Spreadsheet.Cells(r, 11).GetReferenceA1().ToString(), "s_Give_Verification_Comment")
            End If
            ' This is set whenever column 9 is zero, even when no mismatch was found.
            Spreadsheet.Cells(r, 19).SetValue("s_Give_Verification_Comment")
        End If
        ' When both values are zero, both checks run, nothing is filled, and column 19 is written
        ' twice with the same value.
        If RateAmount = 0 Then
            If TACurrentFinance <> 0 Then
                Spreadsheet.Cells(r, 9).FillColor = Color.Red
                VerifiedFillField("s_Mess_Rate_Amount_minus_Check.Text", r + 1, Spreadsheet.Cells(r, 9).DisplayText.ToString(), "TA Current Finance Amount is minus due to Rate Amt as 0", Spreadsheet.Cells(r, 9).GetReferenceA1().ToString(), "s_Give_Verification_Comment")
            End If
            Spreadsheet.Cells(r, 19).SetValue("s_Give_Verification_Comment")
        End If
    End Sub
End Class
End Namespace
