' Checks and normalises each data row of the salary-verification worksheet in place, colouring
' faulty cells red and recording one exception per failed rule through AddException. verifySalary
' walks the rows from the third sheet row down. It stops at the first row whose columns 0 and 3
' are both blank, and in each row it visits columns 0 to 25 in ascending order. Some columns are
' rewritten with totals or differences that CalculateTotal and CalculateSubstract build from other
' columns of the same row. Its result is left in shared form state: VerifiedRowCount,
' IsSalaryVerified, Util.SalYear, Util.SalSheet and the row pointers in Util.
Imports DevExpress.Spreadsheet
Imports ExcelTestVB.Frm_ExcelUtility.EclMod
Imports BrasatiaPostActivity.CommonFunction
Imports DevExpress.Spreadsheet.TextBox
Imports DevExpress.XtraSpreadsheet
Imports System.Deployment.Application
Imports System.Math
Imports BrasatiaPostActivity
Imports RegistrationCommn.clDBCon
Imports RegistrationCommn.clsGlobal

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "verifySalary"
    ''' <summary>
    ''' Row and column indexes are Doubles, so they are implicitly converted to integers wherever
    ''' they index Cells.
    ''' </summary>
    Sub verifySalary()
        'variable delared  
        Dim c As Double
        Dim e As Double

        Dim totalSal As Double = 0.0
        Dim totalDed As Double = 0.0
        ' Reset on every call, so the count and the final IsSalaryVerified flag describe only this
        ' run.
        VerifiedRowCount = 0

        ' Takes the first four characters of the display text in cell (30, 1) of ws; that text
        ' needs at least four characters or Substring throws, and this runs before the Try block.
        Util.SalYear = ws.Cells(30, 1).DisplayText.ToString.Substring(0, 4)
        Util.SalSheet = Util.Book.Worksheets(VariableHelper.GetText(VariableHelper.SalVeri))
        ' Because the loop below runs to lastRow + 1, it ends on BottomRowIndex itself; for a data
        ' range whose bottom row index is 10, lastRow is 9 and rows 2 through 10 are visited.
        Dim lastRow As Integer = Util.SalSheet.GetDataRange().BottomRowIndex - 1

        Try

            CatchExceptionForNewTempFunc(VariableHelper.SalVeri, VariableHelper.vsostr, VariableHelper.CheckSheetTemplate)

            FocusOnTop("")

            For c = 2 To lastRow + 1

                ' Both column 0 and column 3 must be blank to end the scan, so a row with either
                ' filled is still processed and reported.
                If Trim(Util.SalSheet.Cells(c, 0).DisplayText.ToString()) = "" And Trim(Util.SalSheet.Cells(c, 3).DisplayText.ToString()) = "" Then
                    Exit For
                Else
                    ' Data rows are counted from zero, so the first data row (c = 2) sets
                    ' CurrentRow and RowCount to 0.
                    Util.CurrentRow = c - 2
                    Util.RowCount = c - 2

                    ' Logged before this row is counted, so the verified figure is the number of
                    ' rows finished before the current one, against lastRow as the total.
                    AppendLogStr(VariableHelper.GetText(VariableHelper.TotalRowsMsg) & lastRow & VariableHelper.GetText(VariableHelper.VerifiedRowsMsg) & VerifiedRowCount)

                    ' The order matters: totals written in lower columns (10, 13, 17) are already
                    ' in place when later columns are computed from them, and column 22 is checked
                    ' before column 23 reads it.
                    For e = 0 To 25

                        Select Case e
                            Case 0

                                ' Column 0 is repainted white first, so a red fill from an earlier
                                ' run is cleared when the value is now present.
                                Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.White

                                If TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText) = "" Then

                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    ' Exceptions report c + 1, the one-based sheet row number,
                                    ' together with the cell's A1 reference.
                                    AddException(VariableHelper.GetText(VariableHelper.ExceptionIDMissing), c + 1, Util.SalSheet.Cells((c), (e)).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.SlNoBlankMsg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))
                                End If
                            Case 1

                                ' The trimmed, upper-cased text is written back before validation,
                                ' so the sheet keeps the normalised value even when the check
                                ' fails.
                                Util.SalSheet.Cells(c, e).SetValue((Trim(Util.SalSheet.Cells(c, e).DisplayText.ToString()).ToUpper()))

                                If Not IsValidPan(UCase(TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText))) Then

                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    AddException(VariableHelper.GetText(VariableHelper.ExceptionIDMissing), c + 1, Util.SalSheet.Cells(c, e).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.InvalidPanMsg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))

                                End If

                                ' Called after the validity check whatever its result.
                                CheckHigherRatePan(c, e)

                            Case 2
                                ' Blank cells are left untouched; only non-empty values are passed
                                ' through FixLength with a length of 10.
                                If Len(TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText)) > 0 Then
                                    Util.SalSheet.Cells(c, e).SetValue((Util.FixLength(TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText), 10)))
                                End If

                            Case 3

                                If TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText) = "" Then

                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    AddException(VariableHelper.GetText(VariableHelper.ExceptionIDMissing), c + 1, Util.SalSheet.Cells(c, e).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.EmpCodeBlankMsg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))
                                Else
                                    ' A non-blank value is replaced by what xplaceName returns for
                                    ' its cleaned text.
                                    Util.SalSheet.Cells(c, e).SetValue((xplaceName(TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText))))

                                End If

                            Case 4

                                If TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText) = "" Then

                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    AddException(VariableHelper.GetText(VariableHelper.ExceptionIDMissing), c + 1, Util.SalSheet.Cells(c, e).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.Column4Msg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))

                                End If

                                ' This check is independent of the blank check above, so one cell
                                ' can add two exceptions with the same message.
                                If Not (TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText) = VariableHelper.GetText(VariableHelper.Column4Value1) Or
                                        TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText) = VariableHelper.GetText(VariableHelper.Column4Value2) Or
                                         TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText) = VariableHelper.GetText(VariableHelper.Column4Value3) Or
                                         TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText) = VariableHelper.GetText(VariableHelper.Column4Value4)) Then

                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    AddException(VariableHelper.GetText(VariableHelper.ExceptionIDMissing), c + 1, Util.SalSheet.Cells(c, e).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.Column4Msg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))

                                End If

                            Case 5, 6

                                If TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText) = "" Then


                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    AddException(VariableHelper.GetText(VariableHelper.ExceptionIDMissing), c + 1, Util.SalSheet.Cells(c, e).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.BlankValueMsg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))

                                End If
                            ' Val reads only the leading numeric part of the text, so non-numeric
                            ' text counts as 0 in this and the later amount checks.
                            Case 7
                                CheckAmountSalary(c, e)
                                ' Zero is reported as an error; a positive amount is painted
                                ' white; a negative amount keeps whatever fill CheckAmountSalary
                                ' left.
                                If Val(TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText)) = 0 Then

                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    AddException(VariableHelper.GetText(VariableHelper.AmountExceptionType), c + 1, Util.SalSheet.Cells(c, e).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.ZeroAmountMsg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))
                                ElseIf Val(TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText)) > 0 Then
                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.White

                                End If
                            Case 8, 9
                                CheckAmountSalary(c, e)
                            Case 10
                                CheckAmountSalary(c, e)
                                ' Overwrites column 10 with the sum that CalculateTotal builds
                                ' from the column list held under Col10Columns.
                                Util.SalSheet.Cells(c, e).SetValue(CalculateTotal(c, e, VariableHelper.GetText(VariableHelper.Col10Columns)))
                            Case 11

                                CheckAmountSalary(c, e)
                                ' Column 11 is replaced with the result of CalculateSubstract over
                                ' the columns named by Col11Columns, and can use the column 10
                                ' total written just before.
                                Util.SalSheet.Cells(c, e).SetValue(CalculateSubstract(c, e, VariableHelper.GetText(VariableHelper.Col11Columns)))
                            ' Columns 12, 16, 19 to 21 and 24 are neither checked nor rewritten.
                            Case 12

                            Case 13
                                CheckAmountSalary(c, e)
                                Util.SalSheet.Cells(c, e).SetValue(CalculateTotal(c, e, VariableHelper.GetText(VariableHelper.Col13Columns)))
                            Case 14


                                ' Amounts above 100000 are flagged; exactly 100000 passes.
                                If Val(TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText)) > 100000 Then
                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    AddException(VariableHelper.GetText(VariableHelper.AmountExceptionType), c + 1, Util.SalSheet.Cells(c, e).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.Col14LimitMsg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))

                                End If


                            Case 15

                                ' Amounts above 20000 are flagged; exactly 20000 passes.
                                If Val(TextUtil.CleanText(Util.SalSheet.Cells((c), (e)).DisplayText)) > 20000 Then
                                    Util.SalSheet.Cells(c, e).FillColor = System.Drawing.Color.Red
                                    AddException(VariableHelper.GetText(VariableHelper.AmountExceptionType), c + 1, Util.SalSheet.Cells(c, e).DisplayText.ToString(), VariableHelper.GetText(VariableHelper.Col15LimitMsg), Util.SalSheet.Cells((c), (e)).GetReferenceA1.ToString, VariableHelper.GetText(VariableHelper.ErrorLevel))

                                End If

                            Case 16

                            Case 17

                                Util.SalSheet.Cells(c, e).SetValue(CalculateTotal(c, e, VariableHelper.GetText(VariableHelper.Col17Columns)))
                            Case 18


                                Util.SalSheet.Cells(c, e).SetValue(CalculateSubstract(c, e, VariableHelper.GetText(VariableHelper.Col18Columns)))
                            Case 19, 20, 21


                            Case 22
                                CheckAmountSalary(c, e)

                            Case 23

                                ' Cleared for each row so no earlier row's figures carry over.
                                totalSal = 0.0
                                totalDed = 0.0

                                ' The deduction is read from column 22, already checked in this
                                ' pass.
                                totalDed = Val(TextUtil.CleanText(Util.SalSheet.Cells((c), 22).DisplayText))

                                totalSal = CalculateTotal(c, e, VariableHelper.GetText(VariableHelper.Col23Columns))
                                ' Net value is the column total minus the column 22 deduction; for
                                ' a total of 50000 and a deduction of 2000 the cell receives
                                ' 48000.
                                Util.SalSheet.Cells(c, e).SetValue(Val(totalSal - totalDed))


                            Case 24

                            Case 25

                                Util.SalSheet.Cells(c, e).SetValue(CalculateSubstract(c, e, VariableHelper.GetText(VariableHelper.Col25Columns)))

                        End Select
                    Next

                    ' Counted only after all 26 columns ran without an exception being thrown,
                    ' even if the row raised validation exceptions.
                    VerifiedRowCount += 1

                End If

            Next

            Util.EndProgress()
            CatchExceptionForSuccessFunc(VariableHelper.SalVeri, VariableHelper.vsostr, VariableHelper.SalVeriFunc)

            ' A sheet whose first data row is already blank leaves the count at 0, so salary is
            ' marked unverified.
            If VerifiedRowCount > 0 Then
                IsSalaryVerified = True
            Else
                IsSalaryVerified = False
            End If


        Catch ex As System.Exception
            ' The progress display is closed on both paths; on failure IsSalaryVerified keeps its
            ' previous value and the user sees the exception message.
            Util.EndProgress()
            CatchExceptionFuncFrErr(ex, VariableHelper.vsostr, VariableHelper.SalVeriFunc)
            MsgBox(ex.Message.ToString)
        End Try


    End Sub

#End Region
End Class
End Namespace
