' Event handlers for a spreadsheet form: saving re-applies auto filters to the deductee ranges and
' writes the workbook as XLSM; re-validation finds an ADP text file and launches Income_Reg.exe on
' it; a timer tick performs the first load. The form-level sheet type in enumSheettype picks the
' ranges, sheets and cells used. gstrCurrentFileName is both the path that Timer1_Tick loads and
' the path that btn_Save_Click overwrites. sheet2714QC is a shared field that both the save and
' the re-validate handlers reassign before reading from it.
Imports unvell.ReoGrid
Imports System.Data.OleDb
Imports DevExpress.Spreadsheet
Imports System.IO

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Public Sub btn_Save_Click(sender As Object, e As EventArgs) Handles SaveExcelToolStripMenuItem.Click, btn_Save.Click
        Try
            ' Nothing happens unless the user answers Yes.
            If MsgBox("Do you want to save changes?", MsgBoxStyle.Information + vbYesNo) = vbYes Then
                assignBoolStatus("")
                Dim irowcount As Integer = 0
                ' The filter changes below are wrapped in one BeginUpdate/EndUpdate pair on the
                ' workbook.
                BindingSource1.BeginUpdate()
                If enumSheettype = "TDS24Q" Then
                    ' BottomRowIndex is zero-based, so adding one gives the A1-style row number.
                    ' For example, a bottom index of 20 builds "A8:J21", and the filter header
                    ' sits on row 8.
                    irowcount = rangeDeductee.GetDataRange().BottomRowIndex
                    Dim myrange1 As Range = rangeDeductee.Range("A8:J" + (irowcount + 1).ToString())
                    rangeDeductee.AutoFilter.Apply(myrange1)
                    irowcount = 0

                    irowcount = rangeDeductee2.GetDataRange().BottomRowIndex
                    Dim myrange As Range = rangeDeductee2.Range("A8:K" + (irowcount + 1).ToString())
                    rangeDeductee2.AutoFilter.Apply(myrange)

                    sheet2714QC = BindingSource1.Worksheets("Sheet2714QC")
                    ' Cells(31, 1) is zero-based, so this is cell B32. The 27D filter starts at
                    ' row 27 and is applied only when that cell reads "ANNUAL STATEMENT", ignoring
                    ' case and surrounding spaces.
                    If (sheet2714QC.Cells(31, 1).DisplayText.ToString().ToUpper().Trim = "ANNUAL STATEMENT") Then
                        sheet27D = BindingSource1.Worksheets("Sheet27D")
                        irowcount = sheet27D.GetDataRange().BottomRowIndex
                        Dim myrange2 As Range = sheet27D.Range("A27:D" + (irowcount + 1).ToString())
                        sheet27D.AutoFilter.Apply(myrange2)
                    End If
                ElseIf enumSheettype = "TDS26Q" Then

                    ' TDS26Q filters the same two ranges as TDS24Q but never touches Sheet27D.
                    ' Sheet types not listed here get no filtering at all.
                    irowcount = rangeDeductee.GetDataRange().BottomRowIndex
                    Dim myrange As Range = rangeDeductee.Range("A8:J" + (irowcount + 1).ToString())
                    rangeDeductee.AutoFilter.Apply(myrange)

                    irowcount = 0

                    irowcount = rangeDeductee2.GetDataRange().BottomRowIndex
                    Dim myrange1 As Range = rangeDeductee2.Range("A8:K" + (irowcount + 1).ToString())
                    rangeDeductee2.AutoFilter.Apply(myrange1)

                ElseIf enumSheettype = "TDS27EQ" Or enumSheettype = "TDS27Q" Then
                    irowcount = rangeDeductee.GetDataRange().BottomRowIndex

                    Dim myrange As Range = rangeDeductee.Range("A8:J" + (irowcount + 1).ToString())
                    rangeDeductee.AutoFilter.Apply(myrange)

                    irowcount = 0

                    irowcount = rangeDeductee2.GetDataRange().BottomRowIndex
                    Dim myrange1 As Range = rangeDeductee2.Range("A8:K" + (irowcount + 1).ToString())
                    rangeDeductee2.AutoFilter.Apply(myrange1)
                End If
                BindingSource1.EndUpdate()

                ' This overwrites the loaded file in XLSM format. Any exception from filtering or
                ' saving ends up in the Catch, which only shows its message.
                SpreadsheetControl1.Document.SaveDocument(gstrCurrentFileName, DocumentFormat.Xlsm)
                Windows_spreadsheet()
                Dim result As MsgBoxResult = MsgBox("Save Changes sucessfully Completed..", MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            Dim result As MsgBoxResult = MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub btnReValidate_Click(sender As Object, e As EventArgs) Handles ValidateTextFileToolStripMenuItem.Click, btnReValidate.Click

        Dim dialog As New System.Windows.Forms.OpenFileDialog()

        Dim strINIFilePath As String = ""
        Dim strpath As String
        ' The system drive root is a drive such as "C:\". The
        ' MultipleInformationEntryINI file is preferred, with the CCREMAINDER copy as the
        ' fallback.
        If File.Exists(SystemDriveRoot() + "Programfiles\ZENLELIX\MultipleInformationEntryINI\FilePath.ini") = True Then
            strpath = SystemDriveRoot() + "Programfiles\ZENLELIX\MultipleInformationEntryINI\FilePath.ini"
        Else
            strpath = SystemDriveRoot() + "Programfiles\ZENLELIX\CCREMAINDER\IncomeReg\FilePath.ini"
        End If

        ' If neither INI file exists, strINIFilePath stays empty, and so do all three paths
        ' derived from it.
        If File.Exists(strpath) = True Then
            Dim objReaderIni As New StreamReader(strpath)
            strINIFilePath = objReaderIni.ReadLine
            objReaderIni.Close()
            objReaderIni.Dispose()
        End If
        ' Sibling folders are derived by swapping the "\IT\" segment of the INI path. strPath1
        ' drops the segment entirely and is later prefixed directly to the executable name.
        Dim strVerifyDirPath As String = Replace(strINIFilePath, "\IT\", "\CSV 2009\")
        Dim stadpFileDirname As String = Replace(strINIFilePath, "\IT\", "\ADP 2009\")
        Dim strPath1 As String = Replace(strINIFilePath, "\IT\", "")



        If (File.Exists(strVerifyDirPath) = False) Then
            strVerifyDirPath = Replace(strINIFilePath, UCase("\IT\"), "\CSV 2009\")
            stadpFileDirname = Replace(strINIFilePath, UCase("\IT\"), "\ADP 2009\")
            strPath1 = Replace(strINIFilePath, "\IT\", "")
        End If

        Dim spreadsheetControl As DevExpress.Spreadsheet.IWorkbook = SpreadsheetControl1.Document
        ' TDS27Q reads its header cells from Sheet26QC; every other type reads them from
        ' Sheet2714QC.
        If enumSheettype = "TDS27Q" Then
            sheet2714QC = spreadsheetControl.Worksheets("Sheet26QC")
        Else
            sheet2714QC = spreadsheetControl.Worksheets("Sheet2714QC")
        End If

        ' For TDS24Q the year comes from the first four characters of B31 and the PAN from B32.
        ' Other types take the year from B30.
        If enumSheettype = "TDS24Q" Then
            ' Left returns a shorter text as it stands.
            strTDSYEAR = Microsoft.VisualBasic.Left((CType(sheet2714QC.Cells(30, 1), DevExpress.Spreadsheet.Range)).DisplayText.ToString, 4)
            strPANo = (CType(sheet2714QC.Cells(31, 1), DevExpress.Spreadsheet.Range)).DisplayText.ToString
        Else
            strTDSYEAR = Microsoft.VisualBasic.Left((CType(sheet2714QC.Cells(29, 1), DevExpress.Spreadsheet.Range)).DisplayText.ToString, 4)
        End If
        ' A year such as "FY20" fails this check, so the method stops before any file is chosen or
        ' any process is started.
        If Not IsNumeric(strTDSYEAR) Then
            MsgBox("PLEASE CHECK FINANCIAL YEAR")
            dialog.Dispose()
            Exit Sub
        End If

        Dim strADPFile As String = gstrADPFileName
        Dim incomeRegFolder As String = strADPFile
        Dim adpFileMode As String = "Text Files"
        ' When gstrADPFileName exists, the file is used directly and
        ' stadpADPFileWithOrWithoutValue picks the mode. Otherwise a dialog suggests a name set
        ' per sheet type, and the mode stays "Text Files".
        If Not File.Exists(strADPFile) Then
            If enumSheettype = "TDS24Q" Then
                dialog.FileName = "TDS 27Q ADP"
            ElseIf enumSheettype = "TDS26Q" Then
                dialog.FileName = "TDS 24Q ADP"
            ElseIf enumSheettype = "TDS27EQ" Then
                dialog.FileName = "TDS 26Q ADP"
            Else
                dialog.FileName = "Text Files"
            End If
            dialog.Filter = "txt files (*.txt)|*.txt"

            ' Cancelling the dialog aborts re-validation.
            If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                strADPFile = dialog.FileName
            Else
                dialog.Dispose()
                Exit Sub
            End If

        ElseIf (CBool(stadpADPFileWithOrWithoutValue) = False) Then
            adpFileMode = "Text Files"
        Else
            adpFileMode = "Text Files With Value"
        End If
        Dim processStartInfo As System.Diagnostics.ProcessStartInfo =
                        New System.Diagnostics.ProcessStartInfo()

        If (Len(strADPFile) > 0) Then

            ' Keeps the text before the last backslash (that backslash is dropped), lower-cases it
            ' and appends "IncomeReg\". For example, "C:\Data\Q1.txt" gives "c:\dataIncomeReg\".
            ' When the length is zero, incomeRegFolder keeps the earlier value.
            incomeRegFolder = LCase(Microsoft.VisualBasic.Left(strADPFile, (Microsoft.VisualBasic.Len(strADPFile) -
                                                                  Microsoft.VisualBasic.InStr(1,
                                                                  StrReverse(strADPFile),
                                                                  "\")))) + "IncomeReg\"
        End If

        ' The year was checked to be numeric above.
        If (CDbl(strTDSYEAR) > 2009) Then

            ' The arguments are eight comma-separated fields, and the ADP path appears twice. A
            ' year above 2009, for example 2018, passes 2017 and the CSV 2009 folder.
            processStartInfo.FileName = strPath1 + "Income_Reg.exe"
            processStartInfo.Arguments = 0 & "," & 2017 & "," & 0 & "," & strADPFile & "," & incomeRegFolder & "," & strADPFile & "," & strVerifyDirPath & "," & adpFileMode
            processStartInfo.WindowStyle = ProcessWindowStyle.Normal

            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(processStartInfo)

        Else
            ' A year of 2009 or earlier passes 2009 and the ADP 2009 folder instead.
            processStartInfo.FileName = strPath1 + "Income_Reg.exe"
            processStartInfo.Arguments = 0 & "," & 2009 & "," & 0 & "," & strADPFile & "," & incomeRegFolder & "," & strADPFile & "," & stadpFileDirname & "," & adpFileMode
            processStartInfo.WindowStyle = ProcessWindowStyle.Normal

            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(processStartInfo)

        End If
        ' Both buttons are enabled as soon as the process is launched. The code does not wait for
        ' it to exit or check its result.
        BtnVerifyData.Enabled = True
        btn_GenerateText.Enabled = True

        dialog.Dispose()

    End Sub

    Public Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        assignStringValue("uctl1", "All", "")
        assignBoolStatus("")
        ' The timer is switched off first, so this load runs once even though it is a tick
        ' handler.
        Timer1.Enabled = False
        Me.WindowState = FormWindowState.Maximized
        pnlErrorList.Visible = False
        assignStringValue("frmMdiParent", "Excel", "")
        ' A leftover ExcelExport.xls in the startup folder is deleted before the workbook is
        ' reloaded.
        If File.Exists(Application.StartupPath + "\ExcelExport.xls") = True Then
            File.Delete(Application.StartupPath + "\ExcelExport.xls")
        End If

        assignStringValue("myCrilliAsAGoddess", "", "")
        assignStringValue("frmMdiParent", "Excel", "")
        ' The workbook must be loaded before Excel_Load, Windows_spreadsheet and CallInstandReport
        ' run, and they run in that order.
        Dim bCheck As Boolean = SpreadsheetControl1.Document.LoadDocument(gstrCurrentFileName, DocumentFormat.Xlsm)
        assignStringValue("f8401219458de93311b5b59fcf94901b3", "Excel", "")
        GC.Collect()
        addValueToHashTable("8ef06f07557bb136d153ff3e4c53ee4f", "MainTitle")
        assignStringValue("frmMdiParent", "MainTitle", "")
        Excel_Load()

        assignStringValue("f8401219458de93311b5b59fcf94901b3", "MainTitle", "")
        Windows_spreadsheet()
        CallInstandReport()

    End Sub

    Public Sub btnADP_Click(sender As Object, e As EventArgs) Handles ADPToolStripMenuItem.Click, btnADP.Click
        Try
            ' Failures inside TDSADPFile are only written to the error log, so the user sees no
            ' message.
            assignStringValue("ctrlREGISTRATION.txtPANNo.Text", "", ",")
            TDSADPFile()
            assignStringValue("WebUserControl11.txtPANNo.Text", "", ",")
        Catch ex As Exception
            WriteErrorLog(ex, Me.Name, "Function:btnADP_Click")
        End Try

    End Sub

    Private Sub LblClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblClose.Click
        ' Hiding the error list resets groupBox2 to its fixed position and height.
        pnlErrorList.Visible = False
        groupBox2.Top = 629
        groupBox2.Height = 55
    End Sub

    ''' <summary>
    ''' Because Cancel is left untouched, the document always closes.
    ''' </summary>
    Private Sub SpreadsheetControl1_DocumentClosing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SpreadsheetControl1.DocumentClosing

    End Sub

    Private Sub BtnVerifyData_MouseCaptureChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnVerifyData.MouseCaptureChanged

    End Sub

    ''' <summary>
    ''' Clicking the challan combo checks its radio button and puts the label text into the deductee
    ''' combo.
    ''' </summary>
    Private Sub cboChallanNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChallanNo.Click
        rbochallanno.Checked = True
        cboDeductee.Text = "CHALLAN DETAILS"
    End Sub

    ''' <summary>
    ''' This mirrors cboChallanNo_Click with the roles of the two combos reversed.
    ''' </summary>
    Private Sub cboDeductee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDeductee.Click
        rdoNameofParty.Checked = True
        cboChallanNo.Text = "DEDUCTEE DETAILS"
    End Sub

    ''' <summary>
    ''' There is no Handles clause here, so this runs only if it is attached with AddHandler.
    ''' </summary>
    Private Sub SelectPAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        rdoPAN.Checked = True
    End Sub
End Class

End Namespace
