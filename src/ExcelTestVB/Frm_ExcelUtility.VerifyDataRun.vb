' Validates the spreadsheet in SpreadsheetControl1 for one of four form types held in
' ModGlobal.formType. VerifyData_Brasatia_ETDS chooses the main worksheet and reads the financial
' year from a fixed cell in column 1. One form also reads its quarter from the sheet. It then runs
' the deductor, challan, deductee and year-wise checks in that fixed order for the chosen form.
' Errors are collected in LVErrorList, which is cleared at the start of each run, and progress is
' reported through ModGlobal.UpdateStatus between ShowProgress and HideProgress. The form-level
' flags and totals are shared with the class's other verification methods, and ResetSummaryTotals
' zeroes the totals and one summary cell.
Imports System.IO
Imports System
Imports System.String
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports WindowsApplication1.HRAReader
Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic
Imports DevExpress.Data.Linq.Helpers
Imports DevExpress.Compression.Internal
Imports DevExpress.XtraSpreadsheet.Model


Imports Scripting
Imports unvell.ReoGrid
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Formula
Imports System.Data.SqlClient


Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Declaration of sheet object variables"

    'Form level variables to access from any methods, sub end functions
    Dim flagSection192B As Boolean
    ''' <summary>
    ''' Read after the salary checks of the first form type; while it is False a Yes/No prompt is
    ''' shown.
    ''' </summary>
    Dim flagSectionFormatError As Boolean

    ''' <summary>
    ''' Running totals for the summary; ResetSummaryTotals sets both, and counter, back to zero.
    ''' </summary>
    Private totalAmountPaid As Double
    Private totalTaxDeducted As Double
    Private counter As Integer

#End Region

#Region "Verify data"
    ''' <summary>
    ''' Runs a whole validation pass. Any exception is caught, the progress display is hidden and
    ''' the error is logged under the form's name, so nothing propagates to the caller.
    ''' </summary>
    Public Sub VerifyData_Brasatia_ETDS()
        Try
            ' All later sheet lookups go through ModGlobal.workbook, so it must point at the
            ' control's document before the main sheet is chosen.
            ModGlobal.workbook = SpreadsheetControl1.Document

            If ModGlobal.formType = StringTable.Lookup(17699) Then
                ModGlobal.wsMain = ModGlobal.workbook.Worksheets(StringTable.Lookup(26394))
            Else
                ModGlobal.wsMain = ModGlobal.workbook.Worksheets(StringTable.Lookup(26429))
            End If

            Dim fso As New Scripting.FileSystemObject

            ' The flag is set True here and tested after SystemDriveRoot. If anything called in
            ' between sets it False, the run stops before the error list is cleared.
            ModFlags.continueValidation = True
            ModGlobal.UpdateStatus(StringTable.Lookup(14318), StringTable.Lookup(68019), StringTable.Lookup(68068))
            ModGlobal.ShowProgress()

            Dim systemDrive As String = SystemDriveRoot()

            If Not ModFlags.continueValidation Then
                Exit Sub
            End If

            LVErrorList.Items.Clear()
            ' Records which form type was validated last.
            ModGlobal.lastFormType = ModGlobal.formType

            ModGlobal.UpdateStatus(StringTable.Lookup(4238), StringTable.Lookup(4238), StringTable.Lookup(4238))
            ' The validation state is reset before any verify step runs.
            ResetValidation()
            ModGlobal.UpdateStatus(StringTable.Lookup(14286), StringTable.Lookup(14286), StringTable.Lookup(14286))
            ModGlobal.UpdateStatus(StringTable.Lookup(14318), StringTable.Lookup(14318), StringTable.Lookup(14318))

            If ModGlobal.formType = StringTable.Lookup(17663) Then

                ' The year is the first four characters of the cell's display text, so "2019-20"
                ' gives "2019". An empty cell gives "", which ends the run with a message.
                ModGlobal.financialYear = VB.Left(ModGlobal.wsMain.Cells(30, 1).DisplayText.ToString(), 4)
                ModGlobal.quarter = ModGlobal.wsMain.Cells(31, 1).DisplayText.ToString()

                If ModGlobal.financialYear = "" Then
                    ModGlobal.HideProgress()
                    Dim result As MsgBoxResult = MsgBox(StringTable.Lookup(68558), MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' flagSection192B is cleared before each form's checks in every branch.
                flagSection192B = False

                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(72624), StringTable.Lookup(14632))
                VerifyDeductor24Q()
                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(72677), StringTable.Lookup(14632))
                VerifyChallan()
                ModGlobal.UpdateStatus(StringTable.Lookup(27073), StringTable.Lookup(72728), StringTable.Lookup(72777))
                VerifyDeductee24Q()
                ModGlobal.UpdateStatus(StringTable.Lookup(27532), StringTable.Lookup(72836), StringTable.Lookup(72883))

                ' Salary checks run only for one quarter value, and the year picks the version.
                ' For example, 2019 is at least 2018, so it runs verifySalaryNew_2018 and
                ' verifySection194P_Details. Years 2013 to 2017 use verifySalaryNew, and 2012 or
                ' earlier use verifySalary. If the year text is not numeric, CDbl throws and the
                ' catch block logs it.
                If ModGlobal.quarter = StringTable.Lookup(12059) Then

                    If CDbl(ModGlobal.financialYear) >= 2018 Then
                        verifySalaryNew_2018()
                        verifySection194P_Details()
                    ElseIf CDbl(ModGlobal.financialYear) > 2012 And CDbl(ModGlobal.financialYear) < 2018 Then
                        verifySalaryNew()
                    Else
                        verifySalary()
                    End If

                    If Not flagSectionFormatError Then
                        MessageBox.Show(StringTable.Lookup(72938) & Environment.NewLine & StringTable.Lookup(73015), StringTable.Lookup(20366), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    End If

                End If

                ' This form uses VerifyYearWise24Q; the other forms use VerifyYearWise or
                ' VerifyYearWise27EQ.
                VerifyYearWise24Q(ModGlobal.financialYear)
                ModGlobal.UpdateStatus(StringTable.Lookup(27579), StringTable.Lookup(27579), StringTable.Lookup(27579))
                ' wsSummary is pointed at the summary sheet only after all checks for this form
                ' have run.
                ModGlobal.wsSummary = ModGlobal.workbook.Worksheets(StringTable.Lookup(29630))
                ModGlobal.HideProgress()

            ElseIf ModGlobal.formType = StringTable.Lookup(17675) Then

                ' This form reads its year from row index 29. The remaining two branches use row
                ' index 28.
                ModGlobal.financialYear = VB.Left(ModGlobal.wsMain.Cells(29, 1).DisplayText.ToString(), 4)

                If ModGlobal.financialYear = "" Then
                    ModGlobal.HideProgress()
                    MsgBox(StringTable.Lookup(68558), MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                flagSection192B = False

                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(73112), StringTable.Lookup(14632))
                VerifyDeductor26Q()
                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(73179), StringTable.Lookup(14632))
                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(14632), StringTable.Lookup(14632))
                VerifyChallan()
                ModGlobal.UpdateStatus(StringTable.Lookup(27073), StringTable.Lookup(73244), StringTable.Lookup(27073))
                VerifyDeductee26Q()
                ModGlobal.UpdateStatus(StringTable.Lookup(27532), StringTable.Lookup(73293), StringTable.Lookup(27532))
                VerifyYearWise(ModGlobal.financialYear)
                ModGlobal.HideProgress()
                ModGlobal.UpdateStatus(StringTable.Lookup(27579), StringTable.Lookup(27579), StringTable.Lookup(27579))
                ' Closes the shared database connection once the year-wise check has finished.
                ModDatabase.dbObject.Connection.Close()

            ElseIf ModGlobal.formType = StringTable.Lookup(17687) Then

                ModGlobal.financialYear = VB.Left(ModGlobal.wsMain.Cells(28, 1).DisplayText.ToString(), 4)

                If ModGlobal.financialYear = "" Then
                    ModGlobal.HideProgress()
                    Dim result As MsgBoxResult = MsgBox(StringTable.Lookup(68558), MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' The error list is cleared again here, after the year has been validated.
                LVErrorList.Items.Clear()
                flagSection192B = False

                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(73342), StringTable.Lookup(14632))
                VerifyDeductor27Q()
                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(73395), StringTable.Lookup(14632))
                VerifyChallan()
                ModGlobal.UpdateStatus(StringTable.Lookup(27073), StringTable.Lookup(73446), StringTable.Lookup(27073))
                VerifyDeductee27Q()
                ModGlobal.UpdateStatus(StringTable.Lookup(27532), StringTable.Lookup(73495), StringTable.Lookup(27532))
                VerifyYearWise(ModGlobal.financialYear)
                ModGlobal.UpdateStatus(StringTable.Lookup(27579), StringTable.Lookup(27579), StringTable.Lookup(27579))
                ModDatabase.dbObject.Connection.Close()

            Else

                ' Any formType value not matched above falls into this branch.
                ModGlobal.financialYear = VB.Left(ModGlobal.wsMain.Cells(28, 1).DisplayText.ToString(), 4)

                If ModGlobal.financialYear = "" Then
                    ModGlobal.HideProgress()
                    Dim result As MsgBoxResult = MsgBox(StringTable.Lookup(68558), MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                flagSection192B = False

                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(14632), StringTable.Lookup(73542))
                VerifyDeductor27EQ()
                ModGlobal.UpdateStatus(StringTable.Lookup(14632), StringTable.Lookup(14632), StringTable.Lookup(73617))
                ModGlobal.UpdateStatus(StringTable.Lookup(27073), StringTable.Lookup(27073), StringTable.Lookup(73690))
                VerifyChallan()
                ModGlobal.UpdateStatus(StringTable.Lookup(27073), StringTable.Lookup(27073), StringTable.Lookup(72777))
                VerifyDeductee27Q()
                ModGlobal.UpdateStatus(StringTable.Lookup(27532), StringTable.Lookup(27532), StringTable.Lookup(73743))
                VerifyYearWise27EQ(ModGlobal.financialYear)
                ModGlobal.UpdateStatus(StringTable.Lookup(27579), StringTable.Lookup(27579), StringTable.Lookup(73800))
                ModDatabase.dbObject.Connection.Close()

            End If

            ' Ends the workbook update and hides progress once the chosen branch completes.
            ModGlobal.workbook.EndUpdate()
            ModGlobal.HideProgress()

        Catch ex As Exception
            ' Progress is hidden on failure as well, so the display does not stay open after an
            ' exception.
            ModGlobal.HideProgress()
            ModGlobal.WriteErrorLog(ex, Me.Name, StringTable.Lookup(73859))
        End Try
    End Sub
#End Region

#Region "Reset summary totals"
    ''' <summary>
    ''' Points wsSummary at the summary sheet, zeroes the form-level totals and writes 0 into one
    ''' summary cell.
    ''' </summary>
    Private Sub ResetSummaryTotals()
        ModGlobal.wsSummary = SpreadsheetControl1.Document.Worksheets(StringTable.Lookup(29630))

        totalTaxDeducted = 0
        totalAmountPaid = 0
        counter = 0

        ' BottomRowIndex is zero-based, but the address built from it is one-based. For example, a
        ' bottom index of 40 (sheet row 41) gives lastRow 37, and the cell set to 0 is in sheet
        ' row 37, four rows above the last used row.
        Dim lastRow As Integer = ModGlobal.wsSummary.GetDataRange().BottomRowIndex - 3
        ModGlobal.wsSummary.Range(StringTable.Lookup(73904) & lastRow.ToString()).Value = 0
    End Sub
#End Region

End Class
End Namespace
