' Shows a list of TDS certificates in a list view, lets the user pick one by double-clicking, and
' can export the list to an .xlsx workbook. A caller fills the form through filldata with a
' DataTable whose columns 1 to 12 map onto the list's columns. After the form closes, the caller
' reads the chosen row's values from the public string fields. Those fields are cleared on load
' and on each double-click, so they stay empty unless a row was actually picked.
Imports ExtExpress
Imports WebControlCS
Imports unvell.ReoGrid
Imports unvell.ReoGrid.IO

Namespace ExcelTestVB
Public Class FrmCertification

    ''' <summary>
    ''' DS and DSEx are replaced with new, empty DataSets at the start of every filldata call.
    ''' </summary>
    Dim DS As DataSet
    Dim DSNonChk As DataSet
    Dim DSEx As DataSet

    Dim strsql As String
    Dim strGetLedgerGroups As String
    Dim TDSQTR As String
    Dim TDSyear As String

    ''' <summary>
    ''' These public fields are the form's output. They are filled from the selected list row on
    ''' double-click and read by the caller after the form closes.
    ''' </summary>
    Public certificate As String
    Public section As String
    Public SecDesc As String
    Public Cerrate As String
    Public dtefrm As String
    Public dteto As String
    Public CertificateLimit As String

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the list's columns and rows from DT. Row i of DT becomes item i with serial number
    ''' i+1, and DT columns 1 to 12 become sub-items 1 to 12. DT column 0 is not shown. Any
    ''' exception is reported in a message box, so the list may be left partly filled.
    ''' </summary>
    Public Sub filldata(ByVal DT As DataTable, Optional ByVal Qtr As String = "")
        Dim IsTallyLG As Boolean = False

        DS = New DataSet
        DSEx = New DataSet
        ' For Q1 to Q3 both period strings are built from YOC, and for Q4 from the year of
        ' fromDate. Any other Qtr value, including the default empty string, leaves the previous
        ' values of TDSQTR and TDSyear unchanged.
        If ApplicationName = "EXPRESS" Then
            If Qtr = "Q1" Then
                TDSQTR = "" & YOC
                TDSyear = "" & YOC
            ElseIf Qtr = "Q2" Then
                TDSQTR = "" & YOC
                TDSyear = "" & YOC
            ElseIf Qtr = "Q3" Then
                TDSQTR = "" & YOC
                TDSyear = "" & YOC
            ElseIf Qtr = "Q4" Then
                TDSQTR = "" & Year(fromDate.ToString)
                TDSyear = "" & Year(fromDate.ToString)
            End If
        Else
            If Qtr = "Q1" Then
                TDSQTR = "" & YOC & ""
                TDSyear = "" & YOC & ""
            ElseIf Qtr = "Q2" Then
                TDSQTR = "" & YOC & ""
                TDSyear = "" & YOC & ""
            ElseIf Qtr = "Q3" Then
                TDSQTR = "" & YOC & ""
                TDSyear = "" & YOC & ""
            ElseIf Qtr = "Q4" Then
                TDSQTR = "" & Year(fromDate.ToString) & ""
                TDSyear = "" & Year(fromDate.ToString) & ""
            End If
        End If
        Dim strTotal As String
        Try

            ' Columns are cleared as well as items, so repeated calls do not stack duplicate
            ' headers.
            lvCertificate.Items.Clear()
            lvCertificate.Columns.Clear()
            Dim Colheader As ColumnHeader
            ' Widths are fractions of the list's current width and add up to 0.99. For example, a
            ' 1000-pixel list gives the S.No. column 30 pixels and Deductee Name 170 pixels.
            Colheader = lvCertificate.Columns.Add("S.No.", CInt(lvCertificate.Width * 0.03), HorizontalAlignment.Right)
            lvCertificate.Columns.Add("Certificate No.", CInt(lvCertificate.Width * 0.08), HorizontalAlignment.Left)
            lvCertificate.Columns.Add("Certificate Type", CInt(lvCertificate.Width * 0.05), HorizontalAlignment.Right)
            lvCertificate.Columns.Add("PAN No.", CInt(lvCertificate.Width * 0.07), HorizontalAlignment.Left)
            lvCertificate.Columns.Add("Deductee Name", CInt(lvCertificate.Width * 0.17), HorizontalAlignment.Left)
            lvCertificate.Columns.Add("From Date", CInt(lvCertificate.Width * 0.06), HorizontalAlignment.Right)
            lvCertificate.Columns.Add("To Date", CInt(lvCertificate.Width * 0.06), HorizontalAlignment.Right)
            lvCertificate.Columns.Add("Section", CInt(lvCertificate.Width * 0.04), HorizontalAlignment.Left)
            lvCertificate.Columns.Add("Section Description", CInt(lvCertificate.Width * 0.16), HorizontalAlignment.Left)
            lvCertificate.Columns.Add("Cert. %", CInt(lvCertificate.Width * 0.05), HorizontalAlignment.Right)
            lvCertificate.Columns.Add("Limit", CInt(lvCertificate.Width * 0.06), HorizontalAlignment.Right)
            lvCertificate.Columns.Add("Cons. Amount", CInt(lvCertificate.Width * 0.08), HorizontalAlignment.Right)
            lvCertificate.Columns.Add("TDS Amount", CInt(lvCertificate.Width * 0.08), HorizontalAlignment.Right)


            If IsTallyLG = True Then
                lvCertificate.Columns.Add("Cons. Amount", CInt(lvCertificate.Width * 0.06), HorizontalAlignment.Right)
                lvCertificate.Columns.Add("TDS Amt.", CInt(lvCertificate.Width * 0.06), HorizontalAlignment.Right)
                lvCertificate.Columns.Add("Certificate Amount Exceeded", CInt(lvCertificate.Width * 0.1), HorizontalAlignment.Left)
            End If

            Dim Lvitm As ListViewItem
            ' With an empty DT, the list keeps only its headers and Label2 is not updated.
            If DT.Rows.Count > 0 Then
                lvCertificate.Items.Clear()
                If DT.Rows.Count Then
                    Dim i, j As Integer
                    For i = 0 To DT.Rows.Count - 1
                        ' The item text is the 1-based serial number. Sub-item k then holds DT
                        ' column k, which the double-click handler and the export rely on by
                        ' index.
                        Lvitm = lvCertificate.Items.Add((i + 1) & "")
                        Lvitm.SubItems.Add("" & DT.Rows(i)(1))
                        Lvitm.SubItems.Add("" & DT.Rows(i)(2))
                        Lvitm.SubItems.Add("" & DT.Rows(i)(3))
                        Lvitm.SubItems.Add("" & DT.Rows(i)(4))
                        Lvitm.SubItems.Add("" & DT.Rows(i)(5))
                        Lvitm.SubItems.Add("" & DT.Rows(i)(6))
                        Lvitm.SubItems.Add("" & DT.Rows(i)(7))
                        Lvitm.SubItems.Add("" & DT.Rows(i)(8))
                        ' The certificate percentage is shown with four decimals and the limit and
                        ' amounts with two, without digit grouping or parentheses. For example,
                        ' 1.5 becomes "1.5000" and 12345.678 becomes "12345.68".
                        Lvitm.SubItems.Add(FormatNumber(DT.Rows(i)(9), 4, TriState.True, TriState.False, TriState.False) & "")
                        Lvitm.SubItems.Add(FormatNumber(DT.Rows(i)(10), 2, TriState.True, TriState.False, TriState.False) & "")

                        Lvitm.SubItems.Add(FormatNumber(DT.Rows(i)(11), 2, TriState.True, TriState.False, TriState.False) & "")
                        ' The TDS amount is copied as raw text without number formatting.
                        Lvitm.SubItems.Add("" & DT.Rows(i)(12))

                        If IsTallyLG = True Then
                            Dim strAmt As String = "", LoopQty As Double = 0, BookQty As Double = 0

                            For j = 0 To DSEx.Tables(0).Rows.Count - 1
                                If (DS.Tables(0).Rows(i)(0).ToString.ToUpper = DSEx.Tables(0).Rows(j)(1).ToString.ToUpper And DS.Tables(0).Rows(i)(2).ToString.ToUpper = DSEx.Tables(0).Rows(j)(2).ToString.ToUpper And DS.Tables(0).Rows(i)(6).ToString.ToUpper = DSEx.Tables(0).Rows(j)(3).ToString.ToUpper) Then
                                    LoopQty = Val(DSEx.Tables(0).Rows(j)(0))
                                    BookQty = (DS.Tables(0).Rows(i)(9) - (DS.Tables(0).Rows(i)(10) + LoopQty))
                                Else
                                    BookQty = (DS.Tables(0).Rows(i)(9) - (DS.Tables(0).Rows(i)(10) + LoopQty))
                                End If
                            Next

                            Lvitm.SubItems.Add(FormatNumber((BookQty), 2, TriState.True, TriState.False, TriState.False) & "")
                            Lvitm.SubItems.Add(FormatNumber(LoopQty, 2, TriState.True, TriState.False, TriState.False) & "")

                            If (BookQty < 0) Then
                                Lvitm.ForeColor = Color.FromArgb(255, 0, 0)

                                strAmt = " Limit Crossed on Book Value "

                                Lvitm.SubItems.Add(strAmt & "")
                            End If
                        End If
                    Next

                    If IsTallyLG = True Then
                        lvCertificate.Columns(13).Text = "Certificate Amt. (As Per Books Qtr-wise - " & Qtr & ")"
                    End If

                    ' Label2 ends up reading, for example, "List of Certificate Numbers (Total:
                    ' 5)".
                    strTotal = lvCertificate.Items.Count & ")"
                    Label2.Text = "List of Certificate Numbers (Total: " & strTotal
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Load Error: " & ex.Message)
        End Try

    End Sub

    Private Sub FrmCertification_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A failure while applying the theme is ignored so the form still opens.
            Theme.ApplyTheme(Me, AppTheme)
        Catch ex As Exception

        End Try

        ' Clearing the output fields on load means that closing the form without a pick returns
        ' empty strings.
        certificate = ""
        section = ""
        Cerrate = ""
        dtefrm = ""
        dteto = ""
        CertificateLimit = ""


    End Sub

    ''' <summary>
    ''' Escape closes the form without choosing a row, so the output fields keep whatever they held
    ''' before.
    ''' </summary>
    Private Sub FrmCertification_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected row's text into the output fields by fixed sub-item index: 1 certificate
    ''' number, 7 section, 9 percentage, 5 and 6 the dates, and 10 the limit. SecDesc is not set
    ''' here.
    ''' </summary>
    Private Sub lvCertificate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvCertificate.DoubleClick
        certificate = ""
        section = ""
        Cerrate = ""
        dtefrm = ""
        dteto = ""
        CertificateLimit = ""

        Dim I As Integer
        ' Every item is scanned, so if several rows are selected, the last selected one wins.
        For I = 0 To lvCertificate.Items.Count - 1
            If lvCertificate.Items(I).Selected Then
                certificate = Trim(lvCertificate.Items(I).SubItems(1).Text)
                section = lvCertificate.Items(I).SubItems(7).Text
                Cerrate = lvCertificate.Items(I).SubItems(9).Text
                dtefrm = lvCertificate.Items(I).SubItems(5).Text
                dteto = lvCertificate.Items(I).SubItems(6).Text
                CertificateLimit = lvCertificate.Items(I).SubItems(10).Text
            End If
        Next
        ' The form closes only when a non-blank certificate number was picked. A blank number
        ' after trimming keeps the form open.
        If certificate <> "" Then Me.Close()

    End Sub

    Private Sub lvCertificate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvCertificate.SelectedIndexChanged

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        GetLedgerCetificate()
    End Sub

    ''' <summary>
    ''' Copies the list view into a new ReoGrid worksheet and lets the user save it as an .xlsx
    ''' file. Row 0 holds the column headers, and list item i goes to worksheet row i+1.
    ''' </summary>
    Private Sub GetLedgerCetificate()
        Try
            Dim objSFD As New SaveFileDialog
            Dim result As DialogResult

            ' With nothing to export, the user is told so and no dialog or grid is created.
            If Me.lvCertificate.Items.Count = 0 Then
                result = MessageBox.Show("No Data Found for Export to ReoGrid Excel!!!", "Spectrum-Express")
                objSFD.Dispose()
                Exit Sub
            End If
            Dim grid As ReoGridControl = New ReoGridControl()
            Dim sheet As Worksheet
            grid.Worksheets.Clear()
            sheet = grid.NewWorksheet()
            ' The sheet is sized for the header row, the data rows and one extra row. That extra
            ' row is also covered by the border range below.
            sheet.SetRows(Me.lvCertificate.Items.Count + 2)
            Dim rangeBorder As RangePosition
            ' Headers are written bold on a light grey background, one cell per list column.
            For k As Int32 = 0 To Me.lvCertificate.Columns.Count - 1
                sheet.Cells(0, k).Data = Me.lvCertificate.Columns(k).Text
                sheet.Cells(0, k).Style.Bold = True
                sheet.Cells(0, k).Style.BackColor = Color.LightGray
            Next
            ' fill data
            For i As Integer = 0 To lvCertificate.Items.Count - 1
                For j As Integer = 0 To Me.lvCertificate.Columns.Count - 1
                    ' An item can have fewer sub-items than there are columns, so cells past its
                    ' last sub-item are left empty rather than read out of range.
                    If lvCertificate.Items(i).SubItems.Count > j Then
                        sheet.Cells(i + 1, j).Data = Me.lvCertificate.Items(i).SubItems(j).Text

                    End If
                    ' Each column is auto-fitted once, during the pass over the last item, after
                    ' all its data has been written.
                    If i = lvCertificate.Items.Count - 1 Then
                        Dim b As Boolean = sheet.AutoFitColumnWidth(j)
                    End If
                Next

            Next
            ' The border range starts at row 0 and column 0 and spans the list's item count plus 2
            ' rows and every column. This outlines the header, the data and the extra row.
            rangeBorder = New RangePosition(0, 0, Me.lvCertificate.Items.Count + 2, Me.lvCertificate.Columns.Count)
            sheet.SetRangeBorders(rangeBorder, unvell.ReoGrid.BorderPositions.All, RangeBorderStyle.BlackSolid)

            sheet.Name = "Certificates"
            With objSFD
                .FileName = "Certificate"
                .Filter = "Excel - Mirosoft Compatible File (*.xlsx)|*.xlsx"

            End With

            ' If the user cancels the dialog, nothing is saved and the grid is simply disposed.
            If objSFD.ShowDialog() = DialogResult.OK Then
                grid.Save(objSFD.FileName, FileFormat.Excel2007)
                MessageBox.Show("File Saved Successfully.")
                ' After saving, the file is opened with whatever program the system associates
                ' with .xlsx files.
                Process.Start(objSFD.FileName)
            End If
            grid.Dispose()
            objSFD.Dispose()
        Catch ex As Exception
            ' Any failure while building or saving the sheet is reported in a message box.
            MessageBox.Show("Export Error: " & ex.Message)
        End Try
    End Sub

    Private Sub FrmCertification_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate

    End Sub

    Private Sub FrmCertification_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated

    End Sub

End Class
End Namespace
