' Validates one PAN cell on Sheet1 and writes a one-letter flag on the same row. The cell text is
' cleaned, trimmed and upper-cased first. A ten-character value gets flag "T". An empty value, a
' T/T2/T3 placeholder or any other length gets "B". The flag goes to column 62 when sheetXver is
' 2018 or later, otherwise to column 29.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
Imports System.Exception
Imports DevExpress.Spreadsheet
Imports System.Math
Imports WatiN.Core
Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports DevExpress.Data
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared form field that holds the normalised cell text; each call overwrites it.
    ''' </summary>
    Private HigherRatePanText As String
    Private currentIndex As Integer

    Sub CheckHigherRatePan(r As Double, c As Double)
        HigherRatePanText = CStr(ConvertToExcel(CleanText(Range_Sheet1.Cells(r, c).DisplayText), "", Trim("")))
        HigherRatePanText = CStr(ConvertToExcel(Trim(HigherRatePanText), "", Trim("")))
        HigherRatePanText = UCase(HigherRatePanText)
        ' An empty cell also gets the placeholder "T" written into the checked cell itself.
        If Len(HigherRatePanText) = 0 Then
            Range_Sheet1.Cells(r, c).SetValue("T")
            If (CDbl(sheetXver) >= 2018) Then
                Range_Sheet1.Cells(r, 62).SetValue("B")
            Else
                Range_Sheet1.Cells(r, 29).SetValue("B")
            End If
        ElseIf Len(HigherRatePanText) <> 10 AndAlso HigherRatePanText <> "T" AndAlso HigherRatePanText <> "T2" AndAlso HigherRatePanText <> "T3" Then
            ' Reached for any length except 10, unless the text is a placeholder. For example, a
            ' 9-character value is logged with row r + 1.
            WriteLogServer("HigherRateMultiYearFillingIsInvalidat_row:", r + 1, Range_Sheet1.Cells(r, c).DisplayText.ToString(), "UsingForPAN", Range_Sheet1.Cells(r, c).GetReferenceA1().ToString, "HigherRateMultiYear")
            If (CDbl(sheetXver) >= 2018) Then
                Range_Sheet1.Cells(r, 62).SetValue("B")
            Else
                Range_Sheet1.Cells(r, 29).SetValue("B")
            End If
        Else
            ' Here the text is either a placeholder or exactly ten characters long.
            If HigherRatePanText = "T" Or HigherRatePanText = "T2" Or HigherRatePanText = "T3" Then
                If (CDbl(sheetXver) >= 2018) Then
                    Range_Sheet1.Cells(r, 62).SetValue("B")
                Else
                    Range_Sheet1.Cells(r, 29).SetValue("B")
                End If
            Else
                If (CDbl(sheetXver) >= 2018) Then
                    Range_Sheet1.Cells(r, 62).SetValue("T")
                Else
                    Range_Sheet1.Cells(r, 29).SetValue("T")
                End If
            End If
        End If
    End Sub


End Class
End Namespace
