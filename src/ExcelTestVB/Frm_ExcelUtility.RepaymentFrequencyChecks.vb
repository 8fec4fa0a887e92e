' Both routines inspect one duration cell of the sheet in gWorkSheet. They read its display text
' as a number and, when the value does not fit, paint the cell red and log it through
' Add_LogDetail_To_Grid. fn_Check_RepaymentFrequency pairs that number with the fourth character
' of the trimmed line value to pick a repayment input-form string. If no pairing matches, it falls
' back to the character alone. fn_Check_Payroll_Setting only checks that the duration is 1 or 2.
' In both routines gProcess_Type chooses which log category string is sent.
Imports System.Windows.Forms
Imports System.Data.SqlClient

Imports System.Data.OleDb

Imports System.IO.File

Imports System.Environment
Imports System.Enum

Imports WatiN.Core
Imports System.Net.Mail

Imports System.Runtime.Serialization.Formatters.Binary

Imports unvell.ReoGrid
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Formula

Imports DevExpress.Spreadsheet

Imports DevExpress.Export
Imports DevExpress.XtraPrinting
Imports DevExpress.Utils

Imports System.Text.Encoding

Imports System.Data.Common

Imports Microsoft.Win32
Imports System.Xml.Serialization
Imports System.Math
Imports DevExpress.Spreadsheet.Functions
Imports System.Web
Imports System.Drawing

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the form string chosen below, or the initial empty string when no branch assigns
    ''' one. Row and column arrive as Double and index the sheet directly.
    ''' </summary>
    Private Function fn_Check_RepaymentFrequency(curr_Cell_Row_Index As Double, curr_Cell_Col_Index As Double, curr_Cell_Line_Value As String) As String

        ' DisplayText is the formatted text the sheet shows, so the number tested below is the
        ' displayed value. Every test against it is an exact equality with a whole number.
        Dim repayment_frequency_duration As Double = Fn_Convert_To_Double(gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).DisplayText)

        ' Set by the first pass when a duration and character pairing matches. It is the only
        ' thing that decides whether the character-only fallback runs.
        Dim tabSelected As Boolean = False

        Dim curr_Repayment_Input_Form_String As String = ""

        ' Three whole-line values are tested first and give 52772 whatever the duration. Lines
        ' matching them never reach the character tests.
        If (curr_Cell_Line_Value = Fn_Get_String(39991) Or curr_Cell_Line_Value = Fn_Get_String(40033) Or curr_Cell_Line_Value = Fn_Get_String(40012)) Then

            curr_Repayment_Input_Form_String = Fn_Get_String(52772)
            tabSelected = True

        Else

            ' Mid is 1-based, so for a value that trims to "ABCDE" the character compared is "D".
            ' The chain is ordered, and the first true branch wins.
            If repayment_frequency_duration = 2 And Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38272) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(56390)
                tabSelected = True
            ElseIf repayment_frequency_duration = 3 And Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38492) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(56395)
                tabSelected = True
            ElseIf repayment_frequency_duration = 10 And Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38495) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(52772)
                tabSelected = True
            ElseIf repayment_frequency_duration = 4 And (Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(29911) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(42567) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38495) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38281) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38275)) Then
                tabSelected = True
                curr_Repayment_Input_Form_String = Fn_Get_String(56400)
            ElseIf repayment_frequency_duration = 5 And Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(29911) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(56405)
                tabSelected = True
            ElseIf repayment_frequency_duration = 6 And Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(42567) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(56410)
                tabSelected = True
            ElseIf repayment_frequency_duration = 1 And Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(42567) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(56415)
                tabSelected = True
            ElseIf repayment_frequency_duration = 7 And Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38287) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(56420)
                tabSelected = True
            ElseIf repayment_frequency_duration = 8 And (Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(29911) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38281)) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(56425)
                tabSelected = True
            ElseIf repayment_frequency_duration = 9 And Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38278) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(56430)
                tabSelected = True
            ElseIf repayment_frequency_duration = 10 And (Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38489) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38275) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38495)) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(52772)
                tabSelected = True
            ElseIf repayment_frequency_duration = 10 And (curr_Cell_Line_Value = Fn_Get_String(39991) Or curr_Cell_Line_Value = Fn_Get_String(40033) Or curr_Cell_Line_Value = Fn_Get_String(40012)) Then
                curr_Repayment_Input_Form_String = Fn_Get_String(52772)
                tabSelected = True
            End If

            ' Fallback when the duration and character did not pair up, for example duration 5
            ' with the 38272 character. Here the character alone decides, and that case gets
            ' 56390, as it would for duration 2. Only the last branch raises an error.
            If Not tabSelected Then

                If Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38272) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(56390)
                ElseIf Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38492) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(56395)
                ElseIf Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38495) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(52772)
                ElseIf Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(42567) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(56415)
                ElseIf Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38287) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(56420)
                ElseIf Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38281) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(56425)
                ElseIf Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38278) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(56430)
                ElseIf Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38489) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38275) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38495) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(52772)
                ElseIf curr_Cell_Line_Value = Fn_Get_String(39991) Or curr_Cell_Line_Value = Fn_Get_String(40033) Or curr_Cell_Line_Value = Fn_Get_String(40012) Then
                    curr_Repayment_Input_Form_String = Fn_Get_String(52772)
                ElseIf Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(29911) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(42567) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38495) Or Mid(Trim(curr_Cell_Line_Value), 4, 1) = Fn_Get_String(38281) Then
                    ' The error form string is still returned to the caller after the cell is
                    ' marked.
                    curr_Repayment_Input_Form_String = Fn_Get_String(52777)

                    ' Both branches paint the cell red and log the same three-part message joined
                    ' with newlines. They differ only in the category string, 29661 or 29760. The
                    ' logged row is curr_Cell_Row_Index + 1, one more than the index used to
                    ' address the cell.
                    If gProcess_Type = Fn_Get_String(17699) Then
                        gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).FillColor = Color.Red
                        Add_LogDetail_To_Grid(Fn_Get_String(29661), curr_Cell_Row_Index + 1, gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).DisplayText.ToString, Fn_Get_String(56435) & Environment.NewLine & Fn_Get_String(56538) & Environment.NewLine & Fn_Get_String(56613), gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).GetReferenceA1().ToString, Fn_Get_String(17711))
                    Else
                        gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).FillColor = Color.Red
                        Add_LogDetail_To_Grid(Fn_Get_String(29760), curr_Cell_Row_Index + 1, gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).DisplayText.ToString, Fn_Get_String(56435) & Environment.NewLine & Fn_Get_String(56538) & Environment.NewLine & Fn_Get_String(56613), gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).GetReferenceA1().ToString, Fn_Get_String(17711))
                    End If
                End If

            End If

        End If

        ' The result is returned by assigning to the function name, so whatever the chain above
        ' left in the variable is what the caller receives.
        fn_Check_RepaymentFrequency = curr_Repayment_Input_Form_String

    End Function

    ''' <summary>
    ''' Validates a duration for the payroll setting and does not return a value. The only effects
    ''' are the red fill and the log entry, and only when the value is neither 1 nor 2.
    ''' </summary>
    Private Sub fn_Check_Payroll_Setting(curr_Cell_Row_Index As Double, curr_Cell_Col_Index As Double)

        ' Same display-text conversion as the repayment check. A formatted value that converts to
        ' something other than exactly 1 or 2 fails, for example 1.5.
        Dim current_duration As Double = Fn_Convert_To_Double(gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).DisplayText)

        If gProcess_Type = Fn_Get_String(17699) Then

            ' The rejection rule is the same for both process types: 3 gives true for both
            ' comparisons and is flagged, while 2 stops at the second comparison.
            If current_duration <> 1 AndAlso current_duration <> 2 Then
                ' Highligt the duration cell
                gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).FillColor = Color.Red

                ' This branch logs with category 29661 and a literal message. The other process
                ' type logs with category 29760 and the 56729 message.
                Add_LogDetail_To_Grid(Fn_Get_String(29661), curr_Cell_Row_Index + 1, gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).DisplayText.ToString, "Repayment Duration month is assigned incorrectly ie. if it monthly then repayment month should be 1 or 2. You have selected different", gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).GetReferenceA1().ToString, Fn_Get_String(17711))

                ' Nothing follows the If block, so this early exit behaves the same as falling
                ' through to the end of the sub.
                Return
            End If

        ElseIf current_duration <> 1 AndAlso current_duration <> 2 Then
            ' Highligt the duration cell
            gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).FillColor = Color.Red

            ' Same red fill and row-plus-one reporting as the first branch, using the cell's A1
            ' reference as the location.
            Add_LogDetail_To_Grid(Fn_Get_String(29760), curr_Cell_Row_Index + 1, gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).DisplayText.ToString, Fn_Get_String(56729), gWorkSheet.Cells(curr_Cell_Row_Index, curr_Cell_Col_Index).GetReferenceA1().ToString, Fn_Get_String(17711))

        End If

    End Sub

End Class
End Namespace
