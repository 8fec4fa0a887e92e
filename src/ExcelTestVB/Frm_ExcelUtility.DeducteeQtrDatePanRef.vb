' Validates single worksheet cells for a deductee sheet: a transaction date must fall in the
' period chosen on infoSheet, and a PAN reference must be present or absent depending on a flag
' column in the same row. Each method reads one cell at row r, column c of workSheet. When the
' check fails, it paints the cell red and records an error through AddError, reporting row r+1 and
' the cell's A1 reference. The methods share workSheet, infoSheet, qtr, PublicRelease and the
' SheetInfo/Addinfo text tables.
Imports System.Data.OleDb
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Drawing
Imports unvell.ReoGrid.CellTypes
Imports unvell.ReoGrid.Formula
Imports unvell.ReoGrid.Main
Imports ExcelTestVB.Frm_ExcelUtility
Imports unvell.ReoGrid.Events
Imports System.Data.DataTableExtensions
Imports System.Math
Imports DevExpress
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Office
Imports DevExpress.Office.Utils


Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the trimmed, upper-cased text of the cell most recently checked by
    ''' CheckQTRDateDeductee; being a field, it is overwritten on every call.
    ''' </summary>
    Private DateCellText As String

    ''' <summary>
    ''' The cell is reset to white first, so a cell flagged on an earlier pass loses its red fill
    ''' once it passes. Because of On Error Resume Next, any statement that throws is skipped and
    ''' the checks go on, for example a DateDiff whose bound text is not a date.
    ''' </summary>
    Sub CheckQTRDateDeductee(ByVal r As Double, ByVal c As Double)
        On Error Resume Next
        workSheet.Cells(r, c).FillColor = Color.White
        DateCellText = UCase(Trim(workSheet.Cells(r, c).DisplayText.ToString))
        ' Text that is not a date at all is flagged here without any range comparison.
        If Not IsDate(DateCellText) Then
            workSheet.Cells(r, c).FillColor = Color.Red
            If PublicRelease = "REGULAR" Then
                ' Only the message argument depends on the release mode: SheetInfo(326) for
                ' REGULAR, SheetInfo(325) otherwise.
                AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).DisplayText.ToString(), SheetInfo(326), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
            Else
                AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).DisplayText.ToString(), SheetInfo(325), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
            End If

        Else

            Dim QtrFromDate As String
            Dim QtrToDate As String

            ' The bounds QtrFromDate and QtrToDate depend on the text in cell (31, 1) of infoSheet, compared after
            ' trimming and upper-casing.
            If UCase(Trim(infoSheet.Cells(31, 1).DisplayText.ToString())) = SheetInfo(22) Then
                QtrFromDate = SheetInfo(23) + qtr
                QtrToDate = SheetInfo(24) + qtr
            ElseIf UCase(Trim(infoSheet.Cells(31, 1).DisplayText.ToString())) = SheetInfo(25) Then
                QtrFromDate = SheetInfo(26) + qtr
                QtrToDate = SheetInfo(27) + qtr
            ElseIf UCase(Trim(infoSheet.Cells(31, 1).DisplayText.ToString())) = SheetInfo(28) Then
                QtrFromDate = SheetInfo(29) + qtr
                QtrToDate = SheetInfo(30) + qtr
            Else
                ' In this fallback branch, & binds more loosely than +, so the suffix is the
                ' numeric value of qtr plus one. For example, qtr "3" appends 4.
                QtrFromDate = SheetInfo(31) & Val(qtr) + 1
                QtrToDate = SheetInfo(32) & Val(qtr) + 1
            End If

            ' A date before QtrFromDate is flagged in every release mode.
            If DateDiff(SheetInfo(33), QtrFromDate, DateCellText) < 0 Then
                workSheet.Cells(r, c).FillColor = Color.Red
                If PublicRelease = "REGULAR" Then
                    AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).DisplayText.ToString(), SheetInfo(326), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                Else
                    AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).DisplayText.ToString(), SheetInfo(325), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                End If
            Else
                ' Outside REGULAR mode a date must fall within QtrFromDate..QtrToDate, both ends inclusive. In
                ' REGULAR mode any date on or after QtrFromDate passes.
                If PublicRelease <> "REGULAR" Then
                    If (DateDiff(SheetInfo(33), QtrFromDate, DateCellText) >= 0 And DateDiff(SheetInfo(33), QtrToDate, DateCellText) <= 0) Then
                        ' Leaving early keeps the white fill set at the top and records no error.
                        Exit Sub
                    Else
                        workSheet.Cells(r, c).FillColor = Color.Red
                        If PublicRelease = "REGULAR" Then
                            AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).DisplayText.ToString(), SheetInfo(326), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                        Else
                            AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).DisplayText.ToString(), SheetInfo(325), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                        End If
                    End If
                ElseIf PublicRelease = "RELEASE2" Then
                    If (DateDiff(SheetInfo(33), QtrFromDate, DateCellText) >= 0 And DateDiff(SheetInfo(33), QtrToDate, DateCellText) <= 0) Then
                        Exit Sub
                    End If

                    workSheet.Cells(r, c).FillColor = Color.Red
                    If PublicRelease = "REGULAR" Then
                        AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).DisplayText.ToString(), SheetInfo(326), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                    Else
                        AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).DisplayText.ToString(), SheetInfo(325), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                    End If
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' The flag comes from column 2 of the same row. A PAN reference is required only when that
    ''' flag equals SheetInfo(38), (39) or (40). In that case a blank value or one longer than 10
    ''' characters is flagged. Any exception inside the Try is swallowed, and the fill is never
    ''' reset to white here.
    ''' </summary>
    Sub CheckPanRef(ByVal r As Double, ByVal c As Double)
        Dim panRef As String = UCase(workSheet.Cells(r, c).DisplayText)
        Dim rowFlag As String = UCase(workSheet.Cells(r, 2).DisplayText)

        Try
            If (rowFlag = SheetInfo(38) Or rowFlag = SheetInfo(39) Or rowFlag = SheetInfo(40)) Then
                If panRef = "" Then
                    workSheet.Cells(r, c).FillColor = Color.Red
                    AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).Value.ToString(), SheetInfo(44), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                ElseIf Len(UCase(Trim(panRef))) > 10 Then
                    workSheet.Cells(r, c).FillColor = Color.Red
                    AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).Value.ToString(), SheetInfo(44), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                End If
            Else
                If panRef <> "" Then
                    ' For rows whose flag is not one of the three values, any existing PAN
                    ' reference is erased instead of being reported.
                    workSheet.Cells(r, c).Value = ""
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same rule as CheckPanRef, but reads the flag from column 3 and passes both texts
    ''' through CleanText before upper-casing.
    ''' </summary>
    Sub CheckPanRefSalary(ByVal r As Double, ByVal c As Double)
        Dim panRef As String = UCase(CleanText(workSheet.Cells(r, c).DisplayText))
        Dim rowFlag As String = UCase(CleanText(workSheet.Cells(r, 3).DisplayText))

        Try
            If (rowFlag = SheetInfo(38) Or rowFlag = SheetInfo(39) Or rowFlag = SheetInfo(40)) Then
                If panRef = "" Then
                    workSheet.Cells(r, c).FillColor = Color.Red
                    AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).Value.ToString(), SheetInfo(44), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                End If
                ' This is a separate If rather than ElseIf, but a blank value has length 0, so a
                ' single cell never gets both errors.
                If (Len(panRef) > 10) Then
                    workSheet.Cells(r, c).FillColor = Color.Red
                    AddError(Addinfo(24), r + 1, workSheet.Cells(r, c).Value.ToString(), SheetInfo(44), workSheet.Cells(r, c).GetReferenceA1().ToString(), Addinfo(45))
                End If
            Else
                If panRef <> "" Then
                    workSheet.Cells(r, c).Value = ""
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
