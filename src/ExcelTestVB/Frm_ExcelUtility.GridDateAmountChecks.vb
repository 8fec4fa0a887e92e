' Checks spreadsheet grid cells one at a time by row and column, filling failing cells red and, in
' most checks, logging a row error through AppendRowError with a one-based row number and the
' cell's A1 reference. The date checks parse the cell's display text as a date and compare it with
' today and with FinancialYear. The amount check needs non-empty numeric text, and another check
' limits text to seven characters. SetPanNumber writes the sum of six neighbouring columns into
' the target cell and then flags a zero sum. All checks share CellDisplayText, and Dt_State_Name
' must be filled with an ExcelG column before SetPanNumber runs.
Imports System.Data.OleDb
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Editor
Imports unvell.ReoGrid.Chart
Imports unvell.ReoGrid.Formula
Imports unvell.ReoGrid.DataFormat
Imports MySql.Data.MySqlClient
Imports System.Data
Imports System.Data.DataTable
Imports WatiN.Core
Imports System.Web
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Private Dt_State_Name As DataTable
    ''' <summary>
    ''' Holds the trimmed text of the cell being checked; each check overwrites it, so it only shows
    ''' the latest call.
    ''' </summary>
    Private CellDisplayText As String
    Private i As Integer

    Public Sub CheckDate(ByVal r As Double, ByVal c As Double)
        Dim bv2007 As Boolean = False
        ' The text is trimmed so that leading or trailing spaces do not make IsDate fail.
        CellDisplayText = Trim(SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString)
        Try
            If IsDate(CellDisplayText) = False Then
                SpreadSheetContainer.grid.Cells(r, c).FillColor = Color.Red
            Else
                ' DateDiff by day gives the second date minus the first, so a cell two days after
                ' today gives 2 and counts as a future date.
                If DateDiff(DateInterval.Day, Date.Today, CDate(CellDisplayText)) > 0 Or DateDiff(DateInterval.Day, CDate("" & SpreadSheetContainer.FinancialYear), CDate(CellDisplayText)) < 0 Then
                ElseIf bv2007 Then
                    If DateDiff(DateInterval.Day, CDate("" & CStr(CDbl(SpreadSheetContainer.FinancialYear) + 1)), CDate(CellDisplayText)) > 0 Or DateDiff(DateInterval.Day, CDate("" & SpreadSheetContainer.FinancialYear), CDate(CellDisplayText)) < 0 Then
                        SpreadSheetContainer.grid.Cells(r, c).FillColor = Color.White
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' CDate throws on text that is not a date, and the Catch swallows the error, so the cell keeps
    ''' its current fill.
    ''' </summary>
    Private Sub ifValueIsZeroDate(r As Double, c As Double)
        Try
            If Trim(SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString()) = "" Or CDate(SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString()) > Date.Today Then
                SpreadSheetContainer.grid.Cells(r, c).FillColor = Color.Red
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub ApplyBoundaryValidation(r As Double, c As Double)
        ' The length is taken after trimming, so "12345678" (8 characters) is flagged and
        ' "1234567" passes.
        If Len(Trim(SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString())) > 7 Then
            SpreadSheetContainer.grid.Cells(r, c).FillColor = Color.Red
            ' r + 1 turns the zero-based grid row into the row number shown in the error list.
            AppendRowError(TotalRows, r + 1, SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString(), "Reason: Values for this field are Boundary Limited.", SpreadSheetContainer.grid.Cells(r, c).GetReferenceA1().ToString(), "-")
        End If
    End Sub
    Private Sub SetPanNumber(r As Double, c As Double)

        ' The format picks which columns are summed: columns 1 to 6 for "EXCEL SR PER ROW",
        ' otherwise 2 to 7. Val reads only the leading number, so "5", "abc" and "3" add up to 8.
        If SpreadSheetContainer.NumberdesignFormat = "EXCEL SR PER ROW" Then
            SpreadSheetContainer.grid.Cells(r, c).SetValue(CStr(Val(SpreadSheetContainer.grid.Cells(r, 1).DisplayText.ToString _
 ) + Val(SpreadSheetContainer.grid.Cells(r, 2).DisplayText.ToString) + Val(SpreadSheetContainer.grid.Cells(r, 3).DisplayText.ToString _
 ) + Val(SpreadSheetContainer.grid.Cells(r, 4).DisplayText.ToString) + Val(SpreadSheetContainer.grid.Cells(r, 5).DisplayText.ToString _
 ) + Val(SpreadSheetContainer.grid.Cells(r, 6).DisplayText.ToString)))
        Else
            SpreadSheetContainer.grid.Cells(r, c).SetValue(CStr(Val(SpreadSheetContainer.grid.Cells(r, 2).DisplayText.ToString _
 ) + Val(SpreadSheetContainer.grid.Cells(r, 3).DisplayText.ToString) + Val(SpreadSheetContainer.grid.Cells(r, 4).DisplayText.ToString _
 ) + Val(SpreadSheetContainer.grid.Cells(r, 5).DisplayText.ToString) + Val(SpreadSheetContainer.grid.Cells(r, 6).DisplayText.ToString _
 ) + Val(SpreadSheetContainer.grid.Cells(r, 7).DisplayText.ToString)))
        End If
        ' The zero-sum error applies only when column 2 has text and column 0 matches an ExcelG
        ' row. Apostrophes are doubled so that a name containing one cannot break the Select
        ' filter.
        If Trim(SpreadSheetContainer.grid.Cells(r, 2).DisplayText.ToString()) <> "" Then
            If Dt_State_Name.Select("ExcelG = '" & Replace(SpreadSheetContainer.grid.Cells(r, 0).DisplayText, "'", "''") & "'").Length > 0 Then
                If (Val(SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString) = 0) Then
                    SpreadSheetContainer.grid.Cells(r, c).FillColor = Color.Red
                    AppendRowError(TotalRows, r + 1, SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString(), "Reason: Values for this field are Mandatory.", SpreadSheetContainer.grid.Cells(r, c).GetReferenceA1().ToString(), "-")
                End If
            End If
        End If
    End Sub
    Public Sub CheckAmountroundoff(ByVal r As Double, ByVal c As Double)
        ' With On Error Resume Next, any failing statement, including one inside
        ' ifValueIsZeroChallan, is skipped and the check carries on.
        On Error Resume Next
        ifValueIsZeroChallan(r, c)
        CellDisplayText = Trim(SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString)
        ' Blank text and non-numeric text are both flagged with the same "numeric" reason.
        If Len(CellDisplayText) > 0 Then
            If Len(CellDisplayText) = 0 Then CellDisplayText = 0
            If IsNumeric(CellDisplayText) = False Then
                SpreadSheetContainer.grid.Cells(r, c).FillColor = Color.Red
                AppendRowError(TotalRows, r + 1, SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString(), "Reason: Values for this field should be numeric.", SpreadSheetContainer.grid.Cells(r, c).GetReferenceA1().ToString(), "-")
            End If
        Else
            SpreadSheetContainer.grid.Cells(r, c).FillColor = Color.Red
            AppendRowError(TotalRows, r + 1, SpreadSheetContainer.grid.Cells(r, c).DisplayText.ToString(), "Reason: Values for this field should be numeric.", SpreadSheetContainer.grid.Cells(r, c).GetReferenceA1().ToString(), "-")
        End If
    End Sub
End Class
End Namespace
