' Prepares the form's spreadsheet for one certificate type. Excel_Load first rotates files under
' the startup folder: the current file becomes a backup, and a new file is copied to a fixed
' target. A number read from the backup's XML is stored in dblAssessmentYear. The method then
' optionally reloads the macro workbook into SpreadsheetControl1 and picks worksheets according to
' strCertificateFor. It fills the labels and the window title from the parameters sheet and sets
' number formats on column ranges sized from each sheet's used rows. The fields sheet, osheet,
' Parameters_Sheet, objParamSheet, objperkAndly and strMajorYear are left set as form state, and
' the deductee and challan combos are filled last.
Imports System.IO
Imports System.Data.OleDb
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports STRGS = System.String
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Works in two stages. The file stage runs inside Try; its errors are logged and swallowed, so
    ''' loading still goes on. The spreadsheet stage has no handler here, so its exceptions reach
    ''' the caller. If the backup file is missing, dblAssessmentYear keeps whatever value it held
    ''' before this call.
    ''' </summary>
    Sub Excel_Load()
        ' Every path is Application.StartupPath joined to a looked-up string by plain
        ' concatenation. No separator is added between the two parts.
        Dim strExistFilePath As String = Application.StartupPath + A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30798)
        Dim strNewFilePath As String = Application.StartupPath + A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30833)
        Dim strBackFilePath As String = Application.StartupPath + A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30876)

        ' With XmlResolver set to Nothing, Load below does not fetch external resources that the
        ' file refers to, such as a DTD.
        Dim ObjXml As New Xml.XmlDocument
        ObjXml.XmlResolver = Nothing
        Try



            ' The old backup is deleted first because File.Copy without the overwrite flag throws
            ' when the destination already exists. The existing file is then deleted, so after
            ' this block its content survives only as the backup. If there is no existing file,
            ' any older backup is left untouched, and that older backup is the one read below.
            If File.Exists(strExistFilePath) = True Then
                If File.Exists(strBackFilePath) = True Then
                    File.Delete(strBackFilePath)
                End If
                File.Copy(strExistFilePath, strBackFilePath)
                File.Delete(strExistFilePath)
            End If
            LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(4238), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
            ' The same delete-then-copy pattern puts the new file at a fixed target path. The
            ' source file is kept, so running this again repeats the copy.
            If File.Exists(strNewFilePath) = True Then
                If File.Exists(Application.StartupPath + A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30946)) = True Then
                    File.Delete(Application.StartupPath + A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30946))
                End If
                File.Copy(strNewFilePath, Application.StartupPath + A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30946))
            End If
            LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(14286), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")

            ' After the rotation above, the backup holds what was the existing file.
            ' GetElementsByTagName(...)(0) gives Nothing when no element has that tag.
            ' Double.Parse throws on text that is not a number in the current culture. In either
            ' case the catch below logs the error and leaves dblAssessmentYear unchanged.
            If File.Exists(strBackFilePath) = True Then
                ObjXml.Load(strBackFilePath)

                dblAssessmentYear = Double.Parse(ObjXml.GetElementsByTagName(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30987))(0).InnerText)
            End If
            LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(14318), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
        Catch ex As Exception
            ' Logs the exception and does not rethrow. Execution continues into the spreadsheet
            ' stage even after a partly finished rotation, for example when the copy succeeded but
            ' the following delete failed.
            LogFile.ShowLog(ex, A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31012), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925))
        End Try


        Dim objFso As New Scripting.FileSystemObject()
        Dim strDate As STRGS = Today.ToShortDateString()

        LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(14632), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")

        ' Runs only when bln_New is set. It clears the active sheet's used range, starts a blank
        ' document, and loads strMacrosFilePath as a macro-enabled workbook. CloseCellEditor then
        ' commits any cell edit still open in the control.
        If bln_New Then
            'Make a call to open the same referred document Once again, 
            'to resolve the known issues of Copy/Paste functionality
            SpreadsheetControl1.ActiveWorksheet.Clear(SpreadsheetControl1.ActiveWorksheet.GetDataRange())
            SpreadsheetControl1.CreateNewDocument()
            SpreadsheetControl1.Document.LoadDocument(strMacrosFilePath, DocumentFormat.Xlsm)
            Dim isSucceeded As Boolean = SpreadsheetControl1.CloseCellEditor(DevExpress.XtraSpreadsheet.CellEditorEnterValueMode.Default)
        End If
        ' sheet refers to the control's whole workbook, not a single worksheet. BeginUpdate pairs
        ' with the EndUpdate after the branches, so all the formatting below is applied as one
        ' batch.
        sheet = SpreadsheetControl1.Document
        Me.SpreadsheetControl1.Document.BeginUpdate()
        LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27073), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
        ' Visible is the default. Only the first certificate branch hides this button and moves
        ' btn_close to 20 pixels right of the hidden button's left edge.
        BtnCertificateDetail.Visible = True
        ' The branches differ in four ways: the row the financial year is read from, the
        ' worksheets used, the ranges formatted, and the row margin. The first three branches use
        ' the same main and parameters sheet names. Any other value of strCertificateFor,
        ' including an empty one, falls to the Else branch.
        If (strCertificateFor = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17663)) Then
            BtnCertificateDetail.Visible = False
            btn_close.Left = BtnCertificateDetail.Left + 20
            osheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29760))
            Parameters_Sheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26429))
            ' Cells(row, column) is zero-based here, so Cells(2,1) is B3, Cells(30,1) is B31 and
            ' Cells(31,1) is B32. DisplayText is the text as shown after formatting, not the raw
            ' value.
            lblAssessName.Text = Parameters_Sheet.Cells(2, 1).DisplayText.ToString
            lblFinYear.Text = Parameters_Sheet.Cells(30, 1).DisplayText.ToString
            Label6.Text = strCertificateFor
            Label5.Text = Parameters_Sheet.Cells(31, 1).DisplayText.ToString
            ' Example of the title: name cell "N", year cell "Y", certificate "C", B32 "T" and
            ' dblAssessmentYear 5 give the fixed prefix followed by "N - Y - C - T  AY 5". CStr
            ' drops a zero fraction from the Double. When the name is empty, a shorter prefix is
            ' used, Label3 gets fixed text and the name label is cleared.
            If (Parameters_Sheet.Cells(2, 1).DisplayText.ToString <> "") Then
                Me.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31128) + Parameters_Sheet.Cells(2, 1).DisplayText.ToString + " - " + Parameters_Sheet.Cells(30, 1).DisplayText.ToString + " - " + strCertificateFor + " - " + Parameters_Sheet.Cells(31, 1).DisplayText.ToString + "  AY " + CStr(dblAssessmentYear)
            Else
                Me.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31265) + CStr(dblAssessmentYear)
                Label3.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(19006)
                lblAssessName.Text = ""
            End If

            objParamSheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29630))
            ' Sets fixed-address ranges on the parameters sheet. The same few format strings, such
            ' as the ones looked up at 12934, 31458 and 31494, recur in every branch.
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31390)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31407)).Alignment.Horizontal = SpreadsheetHorizontalAlignment.Right
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31424)).Alignment.Horizontal = SpreadsheetHorizontalAlignment.Right
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31441)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31477)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31494)

            ' The margin adds 100 rows past the data. For example, a BottomRowIndex of 49 (last
            ' used row 50) gives 149. Each address below is a fixed column prefix with this number
            ' appended, so the formatted ranges end 99 rows after the data.
            Dim irow_count As Integer = osheet.GetDataRange().BottomRowIndex + 100
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31505) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31514) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31523) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31532) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)

            ' The extra sheet is only touched when B32, upper-cased and trimmed, equals a fixed
            ' value. Otherwise objperkAndly keeps whatever it held before. irow_count is
            ' recomputed from this sheet's own used range, again with a margin of 100.
            If Parameters_Sheet.Cells(31, 1).DisplayText.ToString.ToUpper.Trim = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12059) Then
                objperkAndly = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29793))
                irow_count = objperkAndly.GetDataRange().BottomRowIndex + 100
                objperkAndly.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31505) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
                objperkAndly.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31541) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
                objperkAndly.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31550) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
                objperkAndly.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31563) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            End If
        ElseIf strCertificateFor = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17675) Then
            ' This branch reads the financial year from B30 (Cells(29,1)) and writes progress
            ' markers to the log as it goes.
            osheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29760))
            Parameters_Sheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26429))
            lblAssessName.Text = Parameters_Sheet.Cells(2, 1).DisplayText.ToString
            lblFinYear.Text = Parameters_Sheet.Cells(29, 1).DisplayText.ToString
            Label6.Text = strCertificateFor
            Label5.Text = Parameters_Sheet.Cells(31, 1).DisplayText.ToString
            LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27532), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
            If Parameters_Sheet.Cells(2, 1).DisplayText.ToString <> "" Then
                Me.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31128) + Parameters_Sheet.Cells(2, 1).DisplayText.ToString + " - " + Parameters_Sheet.Cells(29, 1).DisplayText.ToString + " - " + strCertificateFor + " - " + Parameters_Sheet.Cells(31, 1).DisplayText.ToString + "  AY " + CStr(dblAssessmentYear)
            Else
                Me.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31265) + CStr(dblAssessmentYear)
                Label3.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(19006)
                lblAssessName.Text = ""
            End If
            ' This branch and the two after it move the selection to a fixed cell. The first
            ' branch leaves the selection where it was.
            osheet.SelectedCell = osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31576))
            LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27579), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
            ' Refresh repaints the form at once, so the labels and title set above show up even
            ' though the workbook update batch is still open.
            Me.Refresh()
            objParamSheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29630))
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31581)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31598)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31494)
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31615)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31632)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)

            LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27592), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
            ' Uses the same margin of 100 as the first branch. For example, a last used row index
            ' of 9 gives addresses ending in 109.
            Dim irow_count As Integer = osheet.GetDataRange().BottomRowIndex + 100
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31541) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31523) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31505) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31649) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31658)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31681) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31690) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(27605), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
        ElseIf strCertificateFor = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(17687) Then
            ' This branch reads the financial year from B29 (Cells(28,1)) and sets fewer
            ' parameter-sheet formats than the branch above.
            osheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29760))
            Parameters_Sheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26429))
            lblAssessName.Text = Parameters_Sheet.Cells(2, 1).DisplayText.ToString
            lblFinYear.Text = Parameters_Sheet.Cells(28, 1).DisplayText.ToString
            Label6.Text = strCertificateFor
            Label5.Text = Parameters_Sheet.Cells(31, 1).DisplayText.ToString
            If Parameters_Sheet.Cells(2, 1).DisplayText.ToString <> "" Then
                Me.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31128) + Parameters_Sheet.Cells(2, 1).DisplayText.ToString + " - " + Parameters_Sheet.Cells(28, 1).DisplayText.ToString + " - " + strCertificateFor + " - " + Parameters_Sheet.Cells(31, 1).DisplayText.ToString + "  AY " + CStr(dblAssessmentYear)
            Else
                Me.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31265) + CStr(dblAssessmentYear)
                Label3.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(19006)
                lblAssessName.Text = ""
            End If
            osheet.SelectedCell = osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31576))

            objParamSheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29630))
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31581)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31615)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)

            ' This bound gets no added margin. Adding 1 turns the zero-based last index into that
            ' row's 1-based number.
            Dim irow_count As Integer = osheet.GetDataRange().BottomRowIndex + 1
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31541) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31523) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31681) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31690) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
        Else
            ' This branch uses a different pair of main and parameters worksheets from the three
            ' branches above, but reads the year from the same B29 cell as the third branch.
            osheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29661))
            Parameters_Sheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26394))
            lblAssessName.Text = Parameters_Sheet.Cells(2, 1).DisplayText.ToString
            lblFinYear.Text = Parameters_Sheet.Cells(28, 1).DisplayText.ToString
            Label6.Text = strCertificateFor
            Label5.Text = Parameters_Sheet.Cells(31, 1).DisplayText.ToString
            If Parameters_Sheet.Cells(2, 1).DisplayText.ToString <> "" Then
                Me.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31128) + Parameters_Sheet.Cells(2, 1).DisplayText.ToString + " - " + Parameters_Sheet.Cells(28, 1).DisplayText.ToString + " - " + strCertificateFor + " - " + Parameters_Sheet.Cells(31, 1).DisplayText.ToString + "  AY " + CStr(dblAssessmentYear)
            Else
                Me.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31265) + CStr(dblAssessmentYear)
                Label3.Text = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(19006)
                lblAssessName.Text = ""
            End If
            osheet.SelectedCell = osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31576))

            objParamSheet = sheet.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(29630))
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31581)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31615)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            objParamSheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31598)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31494)

            ' As in the branch above, there is no margin. A BottomRowIndex of 49 gives 50, so the
            ' ranges end exactly at the last used row.
            Dim irow_count As Integer = osheet.GetDataRange().BottomRowIndex + 1
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31699) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31690) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31708) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31717) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31726) & irow_count).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31458)
            ' These three ranges have fixed addresses with no computed row bound, so their size
            ' does not depend on the data.
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31735)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31494)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31746)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31494)
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31757)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31494)
            ' This range reaches one row past the data. With irow_count 50 the address ends in 51.
            osheet.Range(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31768) + CStr(irow_count + 1)).NumberFormat = A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(12934)
        End If
        ' The open financial year that ADP checks: the first four characters of the year read above.
        strMajorYear = Microsoft.VisualBasic.Left(lblFinYear.Text, 4)
        ' Save is enabled only when the load reaches this point. An exception earlier in the
        ' spreadsheet stage leaves the button as it was.
        btn_Save.Enabled = True
        ' Closes the batch opened by BeginUpdate. The combo fills below run only after it has
        ' closed.
        Me.SpreadsheetControl1.Document.EndUpdate()
        LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31781), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
        ' The deductee combo is filled before the challan combo, and each fill is preceded by its
        ' own progress log entry.
        FillDeducteeCombo()
        LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31796), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
        FillChallanCombo()

        LogFile.ShowLog(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(31811), A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(30925), "")
    End Sub



End Class
End Namespace
