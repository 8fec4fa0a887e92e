' Builds separator-delimited audit text for one challan row, one line per deposit component whose
' amount is above zero. Each of the two functions checks three amount fields of the same DataRow
' in a fixed order. Each emitted line carries two numbers: a running row number continued from the
' caller's RowIndex, and a LoopRow counter that restarts at 1 in every call. Because RowIndex is
' passed by value, the last number used comes back only through the LastRowIndex field.
Imports System.Data.OleDb
Imports System.Array
Imports System.Text
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Drawing.Color
Imports RegistrationCommn
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports BrasatiaDownload.Ext
Imports BrasatiaPostActivity
Imports Scripting
Imports DevExpress.Office
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports System.Web.Services
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Graphics
Imports unvell.ReoGrid.Editor
Imports unvell.ReoGrid.IO
Imports unvell.ReoGrid.DataFormat


Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the last row number used by the latest call of either builder that finished. It is
    ''' left unchanged when a call throws, because the assignment sits at the end of the Try block.
    ''' </summary>
    Private LastRowIndex As Double
    ''' <summary>
    ''' In both builders, parameters of the same names shadow this field and cpankan75 below, so
    ''' neither function reads or writes these two fields.
    ''' </summary>
    Private cpankan55 As String
    Private cpankan75 As String
    Private mStatus As Integer

    Private Function Form16_27_BAuditFooter(ByVal RowIndex As Double, ByVal cpankan55 As String, ByVal cpankan75 As String, ByVal cpankan76 As String, ByRef dtrow_Challan As DataRow) As String
        Dim fs
        fs = New Scripting.FileSystemObject
        Dim GHH, GHH11, GHH12, GHH13, GHH14, GHH15, GHH16, TEMPSTR
        Dim SB As New StringBuilder
        Dim LoopRow As Double

        LoopRow = 1
        Try

            ' Val on the field text turns a null, empty or non-numeric value into 0, so such a
            ' component produces no line.
            If Val("" & dtrow_Challan(Common.StringTable.GetString(60050))) > 0 Then

                ' RowIndex grows only when a line is emitted, so skipped components leave no gaps
                ' in the numbering.
                RowIndex += 1
                GHH = RowIndex & Common.TextFormat.Separator()
                GHH11 = Common.StringTable.GetString(64557) & Common.TextFormat.Separator()
                GHH12 = cpankan55 & Common.TextFormat.Separator()
                ' cpankan75 gets no separator after it, so it runs straight into the LoopRow value
                ' that follows.
                GHH13 = cpankan75
                GHH14 = LoopRow & Common.TextFormat.Separator()
                GHH15 = Common.StringTable.GetString(64564) & Common.TextFormat.Separator()
                ' From 2020 on, the amount cell may be left blank. This depends on a value read by
                ' late-bound property access two levels into the field at key 61849, and on the
                ' year: a match with entry 18211 blanks it from 2023 on, while a match with entry
                ' 43636 blanks it only for 2020 to 2022. Example: year 2021 with the 43636 value
                ' gives an empty amount cell, but year 2024 with that value prints the amount.
                If Common.GlobalVariables.FinancialYear >= 2020 Then
                    If "" & CallByName(CallByName(dtrow_Challan(Common.StringTable.GetString(61849)), Common.StringTable.GetString(32782), CallType.Get), Common.StringTable.GetString(61834), CallType.Get) = Common.StringTable.GetString(18211) And Common.GlobalVariables.FinancialYear >= 2023 Then
                        ' The binary If yields the separator, or an empty string if Separator
                        ' returns Nothing, so the amount column stays in the line but is empty.
                        GHH16 = If(Common.TextFormat.Separator(), "")
                    ElseIf "" & CallByName(CallByName(dtrow_Challan(Common.StringTable.GetString(61849)), Common.StringTable.GetString(32782), CallType.Get), Common.StringTable.GetString(61834), CallType.Get) = Common.StringTable.GetString(43636) And Common.GlobalVariables.FinancialYear >= 2020 And Common.GlobalVariables.FinancialYear <= 2022 Then
                        GHH16 = If(Common.TextFormat.Separator(), "")
                    Else
                        ' These FormatNumber arguments give two decimals, a leading zero below
                        ' one, a minus sign rather than parentheses, and no digit grouping. For
                        ' example, 1234.5 becomes 1234.50.
                        GHH16 = FormatNumber(CStr(Val("" & dtrow_Challan(Common.StringTable.GetString(60050)))), 2, True, False, False) & Common.TextFormat.Separator()
                    End If
                Else
                    GHH16 = FormatNumber(CStr(Val("" & dtrow_Challan(Common.StringTable.GetString(60050)))), 2, True, False, False) & Common.TextFormat.Separator()
                End If
                TEMPSTR = ""
                ' Each line ends with Environment.NewLine, unlike the lines built by
                ' Form16_27_BAudit.
                SB.Append(GHH & GHH11 & GHH12 & GHH13 & GHH14 & GHH15 & GHH16 & TEMPSTR & Environment.NewLine)

                LoopRow += 1

            End If

            ' The second component follows the same rules as the first, including the
            ' year-dependent blank amount, and continues both counters.
            If Val("" & dtrow_Challan(Common.StringTable.GetString(60077))) > 0 Then

                RowIndex += 1
                GHH = RowIndex & Common.TextFormat.Separator()
                GHH11 = Common.StringTable.GetString(64557) & Common.TextFormat.Separator()
                GHH12 = cpankan55 & Common.TextFormat.Separator()
                GHH13 = cpankan75
                GHH14 = LoopRow & Common.TextFormat.Separator()
                GHH15 = Common.StringTable.GetString(64577) & Common.TextFormat.Separator()
                If Common.GlobalVariables.FinancialYear >= 2020 Then
                    If "" & CallByName(CallByName(dtrow_Challan(Common.StringTable.GetString(61849)), Common.StringTable.GetString(32782), CallType.Get), Common.StringTable.GetString(61834), CallType.Get) = Common.StringTable.GetString(18211) And Common.GlobalVariables.FinancialYear >= 2023 Then
                        GHH16 = If(Common.TextFormat.Separator(), "")
                    ElseIf "" & CallByName(CallByName(dtrow_Challan(Common.StringTable.GetString(61849)), Common.StringTable.GetString(32782), CallType.Get), Common.StringTable.GetString(61834), CallType.Get) = Common.StringTable.GetString(43636) And Common.GlobalVariables.FinancialYear >= 2020 And Common.GlobalVariables.FinancialYear <= 2022 Then
                        GHH16 = If(Common.TextFormat.Separator(), "")
                    Else
                        GHH16 = FormatNumber(Val("" & dtrow_Challan(Common.StringTable.GetString(60077))), 2, True, False, False) & Common.TextFormat.Separator()
                    End If
                Else
                    GHH16 = FormatNumber(Val("" & dtrow_Challan(Common.StringTable.GetString(60077))), 2, True, False, False) & Common.TextFormat.Separator()
                End If
                TEMPSTR = ""
                Val("" & dtrow_Challan(Common.StringTable.GetString(60050)))
                SB.Append(GHH & GHH11 & GHH12 & GHH13 & GHH14 & GHH15 & GHH16 & TEMPSTR & Environment.NewLine)
                LoopRow += 1


            End If

            ' The third component has no blanking rule: both year branches format the amount the
            ' same way. LoopRow is not advanced afterwards, since no line follows.
            If Val("" & dtrow_Challan(Common.StringTable.GetString(60106))) > 0 Then
                RowIndex += 1
                GHH = RowIndex & Common.TextFormat.Separator()
                GHH11 = Common.StringTable.GetString(64557) & Common.TextFormat.Separator()
                GHH12 = cpankan55 & Common.TextFormat.Separator()
                GHH13 = cpankan75
                GHH14 = LoopRow & Common.TextFormat.Separator()
                GHH15 = Common.StringTable.GetString(64592) & Common.TextFormat.Separator()
                If Common.GlobalVariables.FinancialYear >= 2020 Then
                    GHH16 = FormatNumber(Val("" & dtrow_Challan(Common.StringTable.GetString(60106))), 2, True, False, False) & Common.TextFormat.Separator()
                Else
                    GHH16 = FormatNumber(Val("" & dtrow_Challan(Common.StringTable.GetString(60106))), 2, True, False, False) & Common.TextFormat.Separator()
                End If
                TEMPSTR = ""
                Dim TEMP101 As Double = Val("" & dtrow_Challan(Common.StringTable.GetString(60106)))
                SB.Append(GHH & GHH11 & GHH12 & GHH13 & GHH14 & GHH15 & GHH16 & TEMPSTR & Environment.NewLine)
            End If

            ' Set only after all three checks. Example: RowIndex 10 with only the first and third
            ' amounts positive gives lines numbered 11 and 12 with LoopRow 1 and 2, and
            ' LastRowIndex becomes 12. With no positive amounts it equals the incoming RowIndex
            ' and the result is an empty string.
            LastRowIndex = RowIndex
            Form16_27_BAuditFooter = SB.ToString

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Builds the same numbered lines for three other components. Here no line break is added
    ''' between lines.
    ''' </summary>
    Private Function Form16_27_BAudit(ByVal RowIndex As Double, ByVal cpankan55 As String, ByVal cpankan75 As String, ByVal cpankan76 As String, ByRef dtrow_Challan As DataRow) As String
        Dim fs

        fs = New Scripting.FileSystemObject
        Dim GHH, GHH11, GHH12, GHH13, GHH14, GHH15, GHH16, TEMPSTR, TEMPSTR1, TEMPSTR2 As String
        Dim SB As New StringBuilder
        Dim LoopRow As Double

        LoopRow = 1

        Try
            ' Same gating as the footer builder: a component emits a line only when its field
            ' converts to a value above 0. The three fields are checked in this order, and each
            ' shares the first column's label entry.
            If Val("" & dtrow_Challan(Common.StringTable.GetString(64290))) > 0 Then

                RowIndex += 1
                GHH = RowIndex & Common.TextFormat.Separator()
                GHH11 = Common.StringTable.GetString(64307) & Common.TextFormat.Separator()
                ' Here neither cpankan55 nor cpankan75 gets a separator, so both join into one run
                ' of text before the LoopRow value.
                GHH12 = cpankan55
                GHH13 = cpankan75
                GHH14 = LoopRow & Common.TextFormat.Separator()
                GHH15 = Common.StringTable.GetString(64314) & Common.TextFormat.Separator()
                ' No year-dependent blanking applies to these components, so the amount is always
                ' formatted to two decimals.
                GHH16 = FormatNumber(Val("" & dtrow_Challan(Common.StringTable.GetString(64290))), 2, True, False, False) & Common.TextFormat.Separator()
                TEMPSTR = ""
                ' TEMPSTR1 and TEMPSTR2 are never assigned, so they stay Nothing and add no text
                ' to the concatenated line.
                SB.Append(GHH & GHH11 & GHH12 & GHH13 & GHH14 & GHH15 & GHH16 & TEMPSTR & TEMPSTR1 & TEMPSTR2)
                LoopRow += 1
            End If

            If Val("" & dtrow_Challan(Common.StringTable.GetString(64325))) > 0 Then
                RowIndex += 1
                GHH = RowIndex & Common.TextFormat.Separator()
                GHH11 = Common.StringTable.GetString(64307) & Common.TextFormat.Separator()
                GHH12 = cpankan55
                GHH13 = cpankan75
                GHH14 = LoopRow & Common.TextFormat.Separator()
                GHH15 = Common.StringTable.GetString(64342) & Common.TextFormat.Separator()
                GHH16 = FormatNumber(Val("" & dtrow_Challan(Common.StringTable.GetString(64325))), 2, True, False, False) & Common.TextFormat.Separator()
                TEMPSTR = ""
                SB.Append(GHH & GHH11 & GHH12 & GHH13 & GHH14 & GHH15 & GHH16 & TEMPSTR & TEMPSTR1 & TEMPSTR2)
                LoopRow += 1

            End If

            ' The third component uses label entry 64183 and is numbered like the first two.
            If Val("" & dtrow_Challan(Common.StringTable.GetString(64353))) > 0 Then
                RowIndex += 1
                GHH = RowIndex & Common.TextFormat.Separator()
                GHH11 = Common.StringTable.GetString(64307) & Common.TextFormat.Separator()
                GHH12 = cpankan55
                GHH13 = cpankan75
                GHH14 = LoopRow & Common.TextFormat.Separator()
                GHH15 = Common.StringTable.GetString(64183) & Common.TextFormat.Separator()
                GHH16 = FormatNumber(Val("" & dtrow_Challan(Common.StringTable.GetString(64353))), 2, True, False, False) & Common.TextFormat.Separator()
                TEMPSTR = ""
                SB.Append(GHH & GHH11 & GHH12 & GHH13 & GHH14 & GHH15 & GHH16 & TEMPSTR & TEMPSTR1 & TEMPSTR2)
                LoopRow += 1

            End If
            ' Hands back the last row number in the same way as the footer builder. On any
            ' exception the error is swallowed, the function returns Nothing, and LastRowIndex
            ' keeps its earlier value.
            LastRowIndex = RowIndex
            Form16_27_BAudit = SB.ToString

        Catch ex As Exception
        End Try

    End Function


End Class
End Namespace
