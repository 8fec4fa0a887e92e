Imports System.Data.OleDb
Imports System.Math


Imports System.IO
Imports System.Data.SqlClient
Imports System.Web.Services.Protocols

Imports System.Threading
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Text.RegularExpressions.Regex
Imports System.Web.Services

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Dim strAssessYear As String
    Dim dtDeducteeTAN As DataTable
    Dim blnProcessStopped As Boolean
    Dim intIndex As Integer

    ''' <summary>
    ''' Each step types into whichever window is active when it runs. "%s" is Alt+S in SendKeys
    ''' notation.
    ''' </summary>
    Public Sub setKeys(ByVal i As Integer)
        Try
            CommonClass.Insertvisit("Key seted " + i.ToString, Me.Name, "")
            If i = 1 Then
                ' Blocks the calling thread for one second before typing the download path.
                System.Threading.Thread.Sleep(1000)

                ' SendKeys treats + ^ % ~ ( ) [ ] { } as commands, so each is sent in braces to be
                ' typed as it stands.
                SendKeys.Send(System.Text.RegularExpressions.Regex.Replace(LCase(CommonClass.DownPath), "[+^%~(){}\[\]]", "{$0}"))
                CommonClass.Insertvisit("Key seted " + "enter" + LCase(CommonClass.DownPath), Me.Name, "")
            ElseIf i = 2 Then
                SendKeys.Send("%s")
            ElseIf i = 3 Then

                SendKeys.Send("%s")
            ElseIf i = 4 Then
                CommonClass.Insertvisit("Key seted " + LCase(FileModule.Filename), Me.Name, "")
                ' If the file is missing, nothing is typed.
                If System.IO.File.Exists(FileModule.Filename) Then
                    SendKeys.Send(System.Text.RegularExpressions.Regex.Replace(FileModule.Filename, "[+^%~(){}\[\]]", "{$0}"))
                Else
                    SendKeys.Send("")
                End If

            ElseIf i = 5 Then
                SendKeys.Send("%s")
            ElseIf i = 6 Then

                SendKeys.Send("%s")

            ElseIf i = 7 Then
                SendKeys.Send(strAssessYear)


            ElseIf i = 8 Then
                SendKeys.Send("%s")
            ElseIf i = 9 Then
                SendKeys.Send("%s")
            ElseIf i = 10 Then
                SendKeys.Send("%s")

            ElseIf i = 11 Then
                SendKeys.Send("%s")
            ElseIf i = 12 Then
                SendKeys.Send("%s")
            ElseIf i = 13 Then

                ' Str(32) gives " 32", with a leading sign space. This last step also disables
                ' Timer3, so stop-signal polling ends here.
                SendKeys.Send(Str(32))
                Timer3.Enabled = False

            End If

        Catch ex As Exception
            CommonClass.Insertvisit("Error While setkey Form_load " + ex.Message.ToString, Me.Name, "")
        End Try
    End Sub

    Private Sub Timer3_TickBlockCd(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' RunWorkerAsync throws if the worker is still running, so ticks that arrive during a
        ' check are skipped.
        If Not BkgdworkerBlockCd.IsBusy Then
            BkgdworkerBlockCd.RunWorkerAsync()
        End If
    End Sub

    Private Sub BkgdworkerBlockCd_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BkgdworkerBlockCd.DoWork
        Try
            ' DoWork runs on a pool thread and only sets a flag. Any exception during the check is
            ' swallowed, so a failed check counts as not stopped.
            If ProcessStop.IsStopped(ProcessStop.StopPath) Then
                blnProcessStopped = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub BkgdworkerBlockCd_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BkgdworkerBlockCd.RunWorkerCompleted
        ' This runs on the UI thread, so the message box is shown here rather than in DoWork.
        ' blnProcessStopped is never cleared, but End runs before that matters.
        If blnProcessStopped = True Then
            MsgBox("Process is stop..", MsgBoxStyle.OkOnly)
            End
        End If
    End Sub

    Public Sub SendOption(ByVal _FileName As String, ByVal _FormName As String)
        CommonClass.Insertvisit("SendOption", "Frm_ExcelUtility", "")
        LogClass.Writetolog("SendOption", True)
        ' Stored on CommonClass, so later reads in this form use this file and form name.
        CommonClass.Filename = _FileName
        CommonClass.FormName = _FormName
    End Sub

    Private Sub SpecialExcel()

    End Sub

    Private Sub ReadExcelFileTds()
        Try
            Dim dts As New DataTable()
            Using ExcelConnect As New OleDbConnection()
                Dim ExcelExtension As String = System.IO.Path.GetExtension(CommonClass.Filename)
                Dim deducteeSheetName As String = "DeducteeInput"
                ' Needs the ACE OLEDB 12.0 provider. HDR=YES makes the first sheet row the column
                ' names.
                ExcelConnect.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + CommonClass.Filename + ";Extended Properties=""Excel 12.0;HDR=YES"";"
                LogClass.Writetolog("Sub: ReadExcelFileTds", False)
                LogClass.Writetolog("Sub: ReadExcelFileTds ConnStr", False)
                Dim deducteeRows As List(Of DataRow) = dtDeducteeTAN.Select().ToList()
                ' Select() returns every row, so the sheet is read only when dtDeducteeTAN has at
                ' least one row. If dtDeducteeTAN is Nothing, the error reaches the message box
                ' below.
                If deducteeRows.Exists(Function(row) row IsNot Nothing) Then
                    Using dCmd As New OleDbCommand()
                        ' OLE DB addresses a whole worksheet as [SheetName$].
                        dCmd.CommandText = "Select * from [" + deducteeSheetName + "$]"
                        dCmd.Connection = ExcelConnect
                        Using exceldataAdapter As New OleDbDataAdapter()
                            exceldataAdapter.SelectCommand = dCmd
                            dts = New DataTable
                            Dim nort As Integer = exceldataAdapter.Fill(dts)
                            LogClass.Writetolog("No of records Excel Sheet", False)
                        End Using
                    End Using
                End If
            End Using
            If dts.Rows.Count > 0 Then
                dts = Nothing
                GC.Collect()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub OpenRecentfile(path As String, returntype As String)
        Dim recentList As New RecentFileList
        CommonClass.Filename = path
        CommonClass.FormName = returntype
        Excel_Load()
    End Sub
    Public Function FillCombo(colname As String) As ComboBox
        Dim dr As Double
        Dim dtExcel, dtexcelg As New DataTable

        Dim col1 As DataColumn = dtExcel.Columns.Add("No", GetType(Integer))
        Dim col2 As DataColumn = dtExcel.Columns.Add("Name", GetType(String))

        Dim col21 As DataColumn = dtexcelg.Columns.Add("No", GetType(Integer))

        If CommonClass.FormName = "Send Notices Email25Apr" Then
            CommonClass.shtScalar = CommonClass.wb16BABACE.Worksheets("DeducteeInput")
            Dim wb16BAWwWiTcSHEET As DevExpress.Spreadsheet.Worksheet = SpreadsheetControl1.Document.Worksheets(4)
        ElseIf CommonClass.FormName = "SendScrollsEmail05Nov" Then
            CommonClass.shtScalar = CommonClass.wb16BABACE.Worksheets("DeducteeInput")
            Dim wb16BAWwWiTcSHEET As DevExpress.Spreadsheet.Worksheet = SpreadsheetControl1.Document.Worksheets(4)
        Else
            CommonClass.shtScalar = CommonClass.wb16BABACE.Worksheets("DeducteeInput")
            Dim wb16BAWwWiTcSHEET As DevExpress.Spreadsheet.Worksheet = SpreadsheetControl1.Document.Worksheets(4)
        End If

        Dim dataRange11 As DevExpress.Spreadsheet.Range = CommonClass.shtScalar.GetDataRange()
        dr = 0
        ' BottomRowIndex is zero-based and inclusive. If data ends at Excel row 10, it returns 9.
        dr = dataRange11.BottomRowIndex

        cboChallan.DataSource = Nothing
        cboChallan.DataBindings.Clear()

        Dim dtForCmbStrip As New DataTable
        If colname = "Challan.BankBSR" Then
            cboChallan.Items.Add("Select")
            ' Cell indexes are zero-based, so starting at 2 skips the first two sheet rows. Column
            ' 4 is column E. With data to Excel row 10, this reads rows 3 to 10.
            For RowCount As Double = 2 To dr
                Dim FilRow As DataRow = dtExcel.NewRow
                FilRow("No") = RowCount
                FilRow("Name") = CType(CommonClass.shtScalar.Cells.Item(RowCount, 4), DevExpress.Spreadsheet.Cell).DisplayText.Trim
                dtExcel.Rows.Add(FilRow)
            Next
            dtExcel.AcceptChanges()

            ' Repeated names collapse to one entry.
            Dim nameList = dtExcel.AsEnumerable().Select(Function(r) r.Field(Of String)("Name")).Distinct().ToList()
            cboChallan.DataSource = nameList

        Else
            CommonClass.shtScalarG = CommonClass.wb16BABACE.Worksheets("28G")
            Dim dataRange11G As DevExpress.Spreadsheet.Range = CommonClass.shtScalarG.GetDataRange()

            dr = 0
            dr = dataRange11G.BottomRowIndex
            Dim iIndex As Integer = cboChallan.Items.Add("Select")
            ' The 28G sheet skips its first three rows and reads column A.
            For RowCount As Double = 3 To dr
                Dim FilRow As DataRow = dtexcelg.NewRow
                ' The text is converted into an Integer column. Non-numeric text throws, and
                ' FillCombo has no handler, so the error reaches the caller.
                FilRow("No") = CType(CommonClass.shtScalarG.Cells.Item(RowCount, 0), DevExpress.Spreadsheet.Cell).DisplayText
                dtexcelg.Rows.Add(FilRow)
            Next
            dtexcelg.AcceptChanges()

            Dim noList28G = dtexcelg.AsEnumerable().Select(Function(r) r.Field(Of Integer)("No")).Distinct().ToList()
            cboChallan.DataSource = noList28G
        End If
        Return cboChallan
    End Function
    Public Sub FillDeducteeCombo()
        Dim dr As Double
        Dim dtCmbDeductee As New DataTable
        Dim dtCmbCo As New DataTable
        Try
            Dim Rowdt As DataRow
            Dim col1 As DataColumn = dtCmbDeductee.Columns.Add("No", GetType(Integer))
            Dim col2 As DataColumn = dtCmbDeductee.Columns.Add("Name", GetType(String))

            Dim col11 As DataColumn = dtCmbCo.Columns.Add("No", GetType(Integer))

            If CommonClass.FormName = "Send Notices Email25Apr" Then
                CommonClass.shtScalar = CommonClass.wb16BABACE.Worksheets("DeducteeInput")
                Dim wb16BAWwWiTcSHEET As DevExpress.Spreadsheet.Worksheet = SpreadsheetControl1.Document.Worksheets(4)
            ElseIf CommonClass.FormName = "SendScrollsEmail05Nov" Then
                CommonClass.shtScalar = CommonClass.wb16BABACE.Worksheets("DeducteeInput")
                Dim wb16BAWwWiTcSHEET As DevExpress.Spreadsheet.Worksheet = SpreadsheetControl1.Document.Worksheets(4)
            Else
                CommonClass.shtScalar = CommonClass.wb16BABACE.Worksheets("DeducteeInput")
                Dim wb16BAWwWiTcSHEET As DevExpress.Spreadsheet.Worksheet = SpreadsheetControl1.Document.Worksheets(4)
            End If

            Dim dataRange11 As DevExpress.Spreadsheet.Range = CommonClass.shtScalar.GetDataRange()
            Dim Rowcount As Double

            cboDeductee.DataSource = Nothing
            cboDeductee.DataBindings.Clear()

            ' Same rows and column as the challan list: from index 2 to the last data row, column
            ' E.
            For Rowcount = 2 To dataRange11.BottomRowIndex
                Dim Filrowrt As DataRow = dtCmbDeductee.NewRow
                Filrowrt("No") = Rowcount
                Filrowrt("Name") = CType(CommonClass.shtScalar.Cells.Item(Rowcount, 4), DevExpress.Spreadsheet.Cell).DisplayText.Trim
                dtCmbDeductee.Rows.Add(Filrowrt)
            Next
            dtCmbDeductee.AcceptChanges()

            Dim deducteeNameList = dtCmbDeductee.AsEnumerable().Select(Function(r) r.Field(Of String)("Name")).Distinct().ToList()
            cboDeductee.DataSource = deducteeNameList
            ' No entry stays selected, so that picking the first one selects it.
            cboDeductee.SelectedIndex = -1
            ' Set after binding so the box shows "Select" without a matching list entry.
            cboDeductee.Text = "Select"

        Catch ex As Exception
            ' Errors are logged, not rethrown, so the deductee list may be left empty.
            CommonClass.Insertvisit(ex, Me.Name, "Error While FillDeducteeCombo ")
        End Try
    End Sub

End Class


End Namespace
