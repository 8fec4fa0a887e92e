' Checks cell text against fixed formats with regular expressions and runs the text-file export,
' which always runs a verification pass first. The export handler sets the pipe-mode flag, clears
' VerifySuccess, calls the verify handler, then reads VerifySuccess to decide whether
' ExcelUtility.ExportDatagrid runs.
Imports unvell.ReoGrid
Imports unvell.ReoGrid.CellTypes
Imports WebControlCS.Common
Imports System.Text.RegularExpressions
Imports BrasatiaPostActivity.CreateExcel
Imports System.Data.OleDb
Imports unvell.ReoGridEditor
Imports System.Globalization
Imports ExcelTestVB.ExcelUtility
Imports ExcelTestVB.A_Dtl.A_Dtl
Imports ExcelTestVB.ExcelCell.ExcelCell
Imports ExcelTestVB.MasterGlobal.MasterData
Imports ExcelTestVB.ExcelDownloadFromDB.ExcelDownloadFromDB
Imports ExcelTestVB.BtnExportExcelFromDB.BtnExportExcelFromDB
Imports ExcelTestVB.GrdSelectoToClipboard.GrdSelectioToClipboard

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    Dim BtnExportInPipeMode As Boolean
    ''' <summary>
    ''' Shared between the export handler and the verify handler; export resets it to False before
    ''' each verification so a True left from an earlier run cannot let export proceed.
    ''' </summary>
    Dim VerifySuccess As Boolean

#Region "Write custom format Regular expression"
    Private Function IsPanNo(pan_no As String) As Boolean
        'pan card pattern is first 5 char alp 4 digit end with alp
        If Regex.IsMatch(pan_no, "^[a-zA-Z]{5}\d{4}[a-zA-Z]{1}$") Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function IsMobileNo(phoneNo As String) As Boolean
        ' Placeholder values count as valid, but the match is exact and case-sensitive, so "na" or
        ' " NA" fall through to the digit check and fail.
        If phoneNo = "NA" Or phoneNo = "N.A." Or phoneNo = "N.A" Then
            Return True
        ElseIf Regex.IsMatch(phoneNo, "^[6-9][0-9]{9}$") Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsLandLine(PhoneNo As String) As Boolean
        ' Four digits, one hyphen, six digits, e.g. "0124-456789".
        If Regex.IsMatch(PhoneNo, "^[0-9]{4}\-{1}[0-9]{6}$") Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsValidDate(CellText As String) As Boolean
        Dim re As Regex = New Regex("^[0-3]?[0-9]\-(?:Jan|Feb|Mar|Apr|May|Jun|Jul|Aug|Sep|Oct|Nov|Dec)\-[0-9]{2}$")
        Dim isValid = re.IsMatch(CellText.Trim())
        Dim date1 As DateTime
        ' The result depends only on this exact parse of the untrimmed text with en-US month
        ' names, so "05-Mar-24" passes but " 05-Mar-24" fails.
        If Not DateTime.TryParseExact(CellText, "dd-MMM-yy", New CultureInfo("en-US"),
                                         DateTimeStyles.None, date1) Then

            Return False
        End If

        Return True
    End Function

    Private Function IsValidTurNoOrder(turNo As String) As Boolean
        Return True
    End Function

    Private Function IsValidTurNumOrder(turNum As String) As Boolean
        Return True
    End Function

    Private Sub GrdSelectedToClipboard()

    End Sub
#End Region


    Public Sub btn_export_Click(sender As Object, e As EventArgs) Handles GenerateTextFileToolStripMenuItem.Click, btn_GenerateText.Click

        BtnExportInPipeMode = True

        VerifySuccess = False
        BtnVerify_Click(sender, e)

        ' Export stops with a prompt unless the verify pass set the flag back to True.
        If VerifySuccess = False Then
            Dim msg = MsgBox("Please Verify the Data First")
            Exit Sub
        End If

        Dim IsExportSucess As Boolean = ExcelUtility.ExportDatagrid()

    End Sub


End Class
End Namespace
