' Fills summary columns of the "Annexure A1" worksheet and handles closing the form. Both fill
' routines walk the sheet's rows from a fixed start row. Each reads a row's code from column A and
' stops at the first blank code or at a "TOTAL" label in column B. remarks writes amounts passed
' in by the caller into the one matching row, while remarks_1_31 writes a count and per-code sums
' from dtdel into every row. Both store the sheet in the shared xlSheet field. The close handler
' can save first and then ends the process, and two identical functions check financial-year
' strings.
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Source rows for remarks_1_31. Each row's Form26AStr is matched against the sheet's codes,
    ''' and its Amount3, Amount6, Amount9, Amount12 and Amount15 columns are summed per code, so
    ''' this table must be filled before remarks_1_31 runs.
    ''' </summary>
    Private dtdel As System.Data.DataTable
    ''' <summary>
    ''' Holds the code of the row remarks_1_31 is filling, and still holds the last row's code after
    ''' the loop ends.
    ''' </summary>
    Private Form26Acode As String
    Private intRow As Integer

    ''' <summary>
    ''' On Error Resume Next skips any failing statement and carries on, so a failed cell write
    ''' leaves that cell unchanged without notice. The code is compared with upper-cased column A
    ''' text, so a code passed in lower case matches no row.
    ''' </summary>
    Private Sub remarks(ByVal Form26ACcode As String, ByVal Amt1 As Double, ByVal Amt2 As Double, ByVal Amt3 As Double, ByVal Amt4 As Double, ByVal Amt5 As Double, ByVal Amt6 As Double, ByVal Amt7 As Double, ByVal Amt8 As Double)
        On Error Resume Next
        With SpreadsheetControl1.Document
            xlSheet = .Worksheets.Item("Annexure A1")
            Dim LastRow = xlSheet.GetDataRange

            ' Rows start at index 4 and stop two rows above the last used row. Only the first
            ' matching row is written, and GoTo out then leaves the loop.
            For i As Double = 4 To LastRow.BottomRowIndex - 2
                If UCase(Trim(xlSheet.Cells(i, 0).DisplayText.ToString)) = "" Or UCase(Trim(xlSheet.Cells(i, 1).DisplayText.ToString)) = "TOTAL" Then
                    Exit For
                ElseIf UCase(Trim(xlSheet.Cells(i, 0).DisplayText.ToString)) = Form26ACcode Then
                    ' Amt1 to Amt8 go to columns R through Y, in that order.
                    xlSheet.Cells(i, 17).Value = Val(Amt1)  '"R"
                    xlSheet.Cells(i, 18).Value = Val(Amt2)  '"S"
                    xlSheet.Cells(i, 19).Value = Val(Amt3)
                    xlSheet.Cells(i, 20).Value = Val(Amt4)
                    xlSheet.Cells(i, 21).Value = Val(Amt5)
                    xlSheet.Cells(i, 22).Value = Val(Amt6)
                    xlSheet.Cells(i, 23).Value = Val(Amt7)
                    xlSheet.Cells(i, 24).Value = Val(Amt8)
                    GoTo out
                End If
            Next
out:
        End With
    End Sub
    Private Sub remarks_1_31()
        Try
            xlSheet = xlBook.Worksheets.Item("Annexure A1")

            ' Starts at row index 3, one row earlier than remarks, and runs to the last used row
            ' unless a blank code or TOTAL ends it first.
            For i As Double = 3 To xlSheet.GetDataRange.BottomRowIndex
                If PrnDt.UTrim(xlSheet.Cells(i, 0).DisplayText) = "" Or PrnDt.UTrim(xlSheet.Cells(i, 1).DisplayText) = "TOTAL" Then
                    Exit For
                End If
                Form26Acode = PrnDt.UTrim(xlSheet.Cells(i, 0).DisplayText)
                ' With cellname "AmountLineage3", every value lands one column to the left (Q to
                ' X) of the default layout (R to Y). In both layouts the first value is the count
                ' of matching dtdel rows, and the fourth and fifth values are fixed at 0. For
                ' example, code "X" with two dtdel rows whose Amount3 values are 100 and 50 writes
                ' 2 and then 150.
                If cellname = "AmountLineage3" Then
                    xlSheet.Cells(i, 16).Value = dtdel.Select("Form26AStr=" & Chr(39) & Form26Acode & Chr(39)).Length
                    xlSheet.Cells(i, 17).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount3)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                    xlSheet.Cells(i, 18).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount6)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                    xlSheet.Cells(i, 19).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount9)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                    xlSheet.Cells(i, 20).Value = 0
                    xlSheet.Cells(i, 21).Value = 0
                    xlSheet.Cells(i, 22).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount12)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                    xlSheet.Cells(i, 23).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount15)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                Else
                    xlSheet.Cells(i, 17).Value = dtdel.Select("Form26AStr=" & Chr(39) & Form26Acode & Chr(39)).Length
                    xlSheet.Cells(i, 18).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount3)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                    xlSheet.Cells(i, 19).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount6)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                    xlSheet.Cells(i, 20).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount9)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                    xlSheet.Cells(i, 21).Value = 0
                    xlSheet.Cells(i, 22).Value = 0
                    xlSheet.Cells(i, 23).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount12)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                    xlSheet.Cells(i, 24).Value = PrnDt.ValToAmt_D(dtdel.Compute("SUM(Amount15)", "Form26AStr=" & Chr(39) & Form26Acode & Chr(39)))
                End If
            Next i
        Catch ex As Exception
            ' Any error ends the whole loop, so rows after the failing one stay unfilled.
            catchmessage(ex, Me.Name, "remarks_1_31")
        End Try

    End Sub
    ''' <summary>
    ''' Handles both the close button and the Exit menu item.
    ''' </summary>
    Public Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click, ExitToolStripMenuItem.Click
        Try
            btn_close.Refresh()
            ' Reading Handle forces the button's window handle to be created if it does not exist
            ' yet.
            Dim ptr As System.IntPtr = btn_close.Handle
            catchmessage("", "Frm_ExcelUtility", "")
            Dim iReturn As MsgBoxResult = MsgBox("Do you want to save the Sheet....", MsgBoxStyle.Information + MsgBoxStyle.YesNo)
            catchmessage("CLOSE BUTTON CLICKED", "btn_close_Click", "")
            If iReturn = MsgBoxResult.Yes Then
                catchmessage("Yes", "btn_close_Click", "")

                btn_Save_Click(sender, e)
            End If
            ' The process ends after the save on Yes, and without saving on No.
            Environment.Exit(0)
        Catch ex As Exception
            ' An error here skips Environment.Exit, so the form stays open after the message is
            ' shown.
            Dim iReturn As MsgBoxResult = MsgBox(ex.Message.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts only two hyphen-separated, four-character parts whose numeric values are nonzero and
    ''' consecutive. For example, "2019-2020" passes, while "2019-2021" and "19-20" fail.
    ''' </summary>
    Private Function ChkFinYrs(ByVal datestring As String) As Boolean
        Dim fin() As String
        fin = datestring.Split(Chr(45))
        If fin.Length = 2 Then
            If fin(0).Length <> 4 Or fin(1).Length <> 4 Or Val(fin(0)) = 0 Or Val(fin(1)) = 0 Then Return False
            If Val(fin(0)) + 1 <> Val(fin(1)) Then Return False
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Performs the same check as ChkFinYrs, step for step.
    ''' </summary>
    Private Function chktoyr(ByVal datestring As String) As Boolean
        Dim fin() As String
        fin = datestring.Split(Chr(45))
        If fin.Length = 2 Then
            If fin(0).Length <> 4 Or fin(1).Length <> 4 Or Val(fin(0)) = 0 Or Val(fin(1)) = 0 Then Return False
            If Val(fin(0)) + 1 <> Val(fin(1)) Then Return False
            Return True
        Else
            Return False
        End If
    End Function
End Class
End Namespace
