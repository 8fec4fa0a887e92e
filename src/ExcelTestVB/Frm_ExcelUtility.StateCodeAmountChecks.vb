' Checks amount, rate and master-ID cells in the form's spreadsheets and reads named sheets from
' the workbook at AxurepathXLSAD through the Jet OLE DB provider. CheckValidState loads the
' workbook's sheet list into DtAllMastersName, and CheckValidStateSalary reuses that list without
' reloading it, so CheckValidState must run first. The Check* cell routines share the CStrAmount
' field, first turning empty cells into "0" where a matching ifValueIsZero* helper exists. They
' then paint the cell red when its cleaned text is not numeric or is negative. AddtoListError
' appends a numbered row to LVErrorList for each reported problem.
Imports System.Data.OleDb
Imports DevExpress.Spreadsheet
Imports System.IO
Imports System.Web
Imports System.Drawing
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Menu
Imports System.Net.Mail
Imports DevExpress.Spreadsheet.Presentation

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps keys to integer IDs; CheckUniqueError1 searches only its values, so it must be filled
    ''' before that function runs or the call throws.
    ''' </summary>
    Dim DctAllMastersID As Dictionary(Of String, Integer)
    Dim DtAllMasters As DataTable
    ''' <summary>
    ''' Scratch text shared by every Check* routine and overwritten on each call, so it holds only
    ''' the most recently checked cell.
    ''' </summary>
    Dim CStrAmount As String
    ''' <summary>
    ''' Sheet list from GetOleDbSchemaTable, kept between calls so that CheckValidStateSalary can
    ''' test for a sheet without reopening the schema.
    ''' </summary>
    Dim DtAllMastersName As DataTable
    Dim mintIndex As Integer

    Private Sub CheckValidState()
        Try

            Dim dt As New DataTable
            Using MyConnection As New OleDbConnection
                Dim MyExtention As String
                MyExtention = Path.GetExtension(AxurepathXLSAD)
                Dim MyWorksheet As String = "Statecode$"
                ' Jet reports each Excel sheet as a table whose name ends in "$", which is why the
                ' worksheet name above carries that suffix.
                MyConnection.ConnectionString = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & AxurepathXLSAD & ";Extended Properties=Excel 8.0;"
                Call OpenActiveSheetRegister(sheet_SUMMARY, "REGISTER")
                MyConnection.Open()
                Call OpenActiveSheetRegister("Statecode", "REGISTER")
                DtAllMastersName = MyConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)
                ' The connection is closed once the schema is read; OleDbDataAdapter.Fill opens a
                ' closed connection itself and closes it again, so the later query still works.
                MyConnection.Close()
                Call OpenActiveSheetRegister("DetailsSheet", "REGISTER")

                Dim listOfTables As List(Of DataRow) = DtAllMastersName.Select.ToList()
                ' Column 2 of the Tables schema is TABLE_NAME; the query runs only when a sheet
                ' named exactly "Statecode$" (after trimming) exists, otherwise dt stays empty.
                If listOfTables.Exists(Function(p) p.Item(2).ToString().Trim = Trim(MyWorksheet)) Then
                    Using MyCommand As New OleDbCommand
                        MyCommand.CommandText = "select * From [" & MyWorksheet & "]"
                        MyCommand.Connection = MyConnection
                        Using MyAdapter As New OleDbDataAdapter
                            MyAdapter.SelectCommand = MyCommand
                            dt = New DataTable
                            Dim count As Integer = MyAdapter.Fill(dt)
                            Call OpenActiveSheetRegister("DetailsSheet", "REGISTER")
                        End Using
                    End Using
                End If
            End Using
            ' The rows are handed on only when the sheet had data; the table is then released and
            ' a collection forced.
            If dt.Rows.Count > 0 Then
                CheckValidState(dt)
                dt = Nothing
                GC.Collect()
            End If

        Catch ex As Exception
            ' Any failure, such as a missing workbook, ends the method with a message box and
            ' nothing is passed on.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub CheckValidState(Datatable1 As DataTable)

    End Sub

    Private Sub CheckValidStateSalary()
        Try
            Dim dt94 As New DataTable
            Using MyConnection As New OleDbConnection
                Dim MyExtention As String
                MyExtention = Path.GetExtension(AxurepathXLSAD)
                Dim MyWorksheet = csr
                MyConnection.ConnectionString = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & AxurepathXLSAD & ";Extended Properties=Excel 8.0;"
                Call OpenActiveSheetRegister(sheet_SUMMARY, "REGISTER")
                Call OpenActiveSheetRegister("DetailsSheet", "REGISTER")

                ' Relies on the list cached by CheckValidState; if that has not run, this line
                ' throws and the Catch below shows the message.
                Dim listOfTables As List(Of DataRow) = DtAllMastersName.Select.ToList()
                If listOfTables.Exists(Function(p) p.Item(2).ToString().Trim = Trim(MyWorksheet)) Then
                    Using MyCommand As New OleDbCommand
                        MyCommand.CommandText = "select * From [" & MyWorksheet & "]"
                        MyCommand.Connection = MyConnection
                        Using MyAdapter As New OleDbDataAdapter
                            MyAdapter.SelectCommand = MyCommand
                            dt94 = New DataTable
                            ' The connection was never opened in this method, so Fill opens and
                            ' closes it around the query.
                            Dim count As Integer = MyAdapter.Fill(dt94)
                            Call OpenActiveSheetRegister("DetailsSheet", "REGISTER")
                        End Using
                    End Using
                End If
            End Using
            If dt94.Rows.Count > 0 Then
                dt94 = Nothing
                GC.Collect()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub CheckValidState94(rows94 As DataRow, signal As Integer)

    End Sub

    Public Sub ifValueIsZero(ByVal r As Double, ByVal c As Double)
        ' Errors are swallowed, so a missing sheet name or a cell whose Value cannot be read
        ' leaves the cell unchanged instead of stopping the caller.
        On Error Resume Next
        ' Row and column arrive as Double and are converted to the integer cell indexes; only a
        ' cell whose text is empty gets "0".
        If Len(Me.SpreadsheetControl1.Document.Worksheets(ExcelActiveSheetName).Cells(r, c).Value.ToString()) = 0 Then
            Me.SpreadsheetControl1.Document.Worksheets(ExcelActiveSheetName).Cells(r, c).Value = "0"
        End If
    End Sub

    Public Sub ifValueIsZeroChallan(ByVal r As Double, ByVal c As Double)
        On Error Resume Next
        If Len(Me.SpreadsheetControlChallan.Document.Worksheets(ExcelActiveSheetNameChallan).Cells(r, c).Value.ToString()) = 0 Then
            Me.SpreadsheetControlChallan.Document.Worksheets(ExcelActiveSheetNameChallan).Cells(r, c).Value = "0"
        End If
    End Sub

    Public Sub ifValueIsZeroSalary(ByVal r As Double, ByVal c As Double)
        On Error Resume Next
        If Len(Me.SpreadsheetControlSALARY.Document.Worksheets(ExcelActiveSheetNameSalary).Cells(r, c).Value.ToString()) = 0 Then
            Me.SpreadsheetControlSALARY.Document.Worksheets(ExcelActiveSheetNameSalary).Cells(r, c).Value = "0"
        End If
    End Sub

    Public Sub CheckAmountChallan(ByVal r As Double, ByVal c As Double)

        ' Filling an empty cell with "0" first means that a blank amount passes as zero instead of
        ' being marked red by the final Else branch.
        Call ifValueIsZeroChallan(r, c)

        CStrAmount = CleanNumberString(ExcelActiveSheetChallan.Cells(r, c).DisplayText)
        ' "abc" is red because it is not numeric, "-5" is red because it is negative, and "120"
        ' stays as it is.
        If Len(CStrAmount) > 0 Then
            If Not IsNumeric(CStrAmount) Then
                ExcelActiveSheetChallan.Cells(r, c).FillColor = Color.Red
            Else
                ' Zero is accepted; only values below zero are marked.
                If Val(CStrAmount) < 0 Then
                    ExcelActiveSheetChallan.Cells(r, c).FillColor = Color.Red
                End If
            End If
        Else
            ExcelActiveSheetChallan.Cells(r, c).FillColor = Color.Red
        End If

    End Sub

    ''' <summary>
    ''' The zero-fill writes through SpreadsheetControl1 to the sheet named ExcelActiveSheetName,
    ''' while the checks below read ExcelActiveSheet.
    ''' </summary>
    Public Sub CheckAmount(ByVal r As Double, ByVal c As Double)
        Call ifValueIsZero(r, c)

        ' DisplayText is cleaned before Val reads it, so formatting characters do not cut the
        ' number short; "-250.5" gives -250.5, which is marked red.
        CStrAmount = CleanNumberString(ExcelActiveSheet.Cells(r, c).DisplayText)
        If Len(CStrAmount) > 0 Then
            If Not IsNumeric(CStrAmount) Then
                ExcelActiveSheet.Cells(r, c).FillColor = Color.Red
            Else
                If Val(CStrAmount) < 0 Then
                    ExcelActiveSheet.Cells(r, c).FillColor = Color.Red
                End If
            End If
        Else
            ExcelActiveSheet.Cells(r, c).FillColor = Color.Red
        End If
    End Sub

    Public Sub CheckAmountSalary(ByVal r As Double, ByVal c As Double)
        Call ifValueIsZeroSalary(r, c)

        CStrAmount = CleanNumberString(ExcelActiveSheetSalary.Cells(r, c).DisplayText)

        If Len(CStrAmount) > 0 Then
            If Not IsNumeric(CStrAmount) Then
                ExcelActiveSheetSalary.Cells(r, c).FillColor = Color.Red
            Else
                If Val(CStrAmount) < 0 Then

                    ExcelActiveSheetSalary.Cells(r, c).FillColor = Color.Red
                End If
            End If

        Else
            ExcelActiveSheetSalary.Cells(r, c).FillColor = Color.Red
        End If

    End Sub

    ''' <summary>
    ''' Unlike the other amount checks, this one has no zero-fill step, so a blank cell here ends in
    ''' the Else branch and is painted red.
    ''' </summary>
    Public Sub CheckAmountSalary_194P(ByVal r As Double, ByVal c As Double)


        CStrAmount = CleanNumberString(ExcelActive194P.Cells(r, c).DisplayText)

        If Len(CStrAmount) > 0 Then
            If Not IsNumeric(CStrAmount) Then
                ExcelActive194P.Cells(r, c).FillColor = Color.Red
            Else
                If Val(CStrAmount) < 0 Then

                    ExcelActive194P.Cells(r, c).FillColor = Color.Red
                End If
            End If

        Else
            ExcelActive194P.Cells(r, c).FillColor = Color.Red
        End If

    End Sub

    Public Sub CheckRateAmount(ByVal r As Double, ByVal c As Double)
        ' Reads the cell's raw Value rather than its DisplayText, and compares column 0 (the row's
        ' type) upper-cased against fixed codes.
        CStrAmount = CleanNumberString(ExcelActiveSheet.Cells(r, c).Value)
        If UCase(ExcelActiveSheet.Cells(r, 0).DisplayText) = CD_ForCompanies Then
            ' Val reads the leading number of the year selection; from 2013 on, a company rate
            ' above 1 is red, so 1.5 is marked and 0.5 is not. Company rows never get the
            ' non-numeric or negative checks.
            If Val(cmbYear) >= 2013 Then
                If Val(CStrAmount) > 1 Then
                    ExcelActiveSheet.Cells(r, c).FillColor = Color.Red
                    Exit Sub
                End If
            End If
        Else
            If UCase(ExcelActiveSheet.Cells(r, 0).DisplayText) = CD_RealEstate Then
                ' CDate on column 6 throws if that text is not a date, and nothing here catches
                ' it, so the error reaches the caller; real-estate rows then leave without any
                ' rate check.
                Dim lintCompare As Integer = Date.Compare(CDate(Trim(ExcelActiveSheet.Cells(r, 6).DisplayText.ToString)), CDate(CD_1Oct2020))
                Exit Sub
            End If
            ' For other row types an empty value is left unmarked, unlike CheckAmount.
            If Len(CStrAmount) > 0 Then
                If Not IsNumeric(CStrAmount) Then
                    ExcelActiveSheet.Cells(r, c).FillColor = Color.Red
                Else
                    If Val(CStrAmount) < 0 Then
                        ExcelActiveSheet.Cells(r, c).FillColor = Color.Red
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub CheckUniqueError(ByVal r As Double, ByVal c As Double)

        ' A cell that cannot be converted to Double is skipped silently instead of raising an
        ' error.
        On Error Resume Next
        ' Marks the cell when it exceeds column 5 of the same row; 500 against 400 is red, while
        ' equal values pass.
        If CDbl(Me.SpreadsheetControl1.Document.Worksheets(ExcelActiveSheetName).Cells(r, c).Value) > CDbl(Me.SpreadsheetControl1.Document.Worksheets(ExcelActiveSheetName).Cells(r, 5).Value) Then
            Me.SpreadsheetControl1.Document.Worksheets(ExcelActiveSheetName).Cells(r, c).FillColor = Color.Red
        End If

    End Sub

    Private Function CheckUniqueError1(ByVal r As Double, ByVal c As Double) As Boolean
        Dim Result As Boolean
        Dim IsError1 As Boolean = False
        ' Val gives a Double that is rounded to Integer for ContainsValue, so "12.4" matches ID
        ' 12; the search is a linear scan of the values.
        If DctAllMastersID.ContainsValue(Val(ExcelActiveSheet.Cells(r, c).DisplayText)) Then
            IsError1 = True
        End If

        ' Which column decides depends on AAddDesg: 10 for contractors, 14 for DD_194NP, and 13
        ' otherwise. A zero there makes the result True whether or not the ID was found.
        If AAddDesg = CD_Contractor Then
            If Val(ExcelActiveSheet.Cells(r, 10).Value.ToString) = 0 Then
                Result = True
            Else
                Result = IsError1
            End If
        ElseIf AAddDesg = CStr(DD_194NP) Then
            If Val(ExcelActiveSheet.Cells(r, 14).Value.ToString) = 0 Then
                Result = True
            Else
                Result = IsError1
            End If
        Else
            If Val(ExcelActiveSheet.Cells(r, 13).Value.ToString) = 0 Then
                Result = True
            Else
                Result = IsError1
            End If
        End If
        Return Result
    End Function

    Private Sub AddtoListError(ByVal lstrCheck As String, ByVal lintSrNo As Integer, ByVal lstrSeqNo As String, ByVal lstrDeducteeName As String, ByVal lstrDeductee As String, ByVal lstrValue As String)
        Dim lint_Row As Integer
        ' Numbering is taken from the current item count, so the first error is "1" and numbers
        ' stay in sequence only while items are appended and never removed.
        lint_Row = LVErrorList.Items.Count + 1


        Dim lstERRItemNew As System.Windows.Forms.ListViewItem = LVErrorList.Items.Add(lint_Row.ToString)
        ' Sub-items are added in a fixed order (check, serial, sequence, name, deductee, value),
        ' which must match LVErrorList's column order.
        Dim lstiItemCheck As System.Windows.Forms.ListViewItem.ListViewSubItem = lstERRItemNew.SubItems.Add(lstrCheck)
        Dim lstiSRNo As System.Windows.Forms.ListViewItem.ListViewSubItem = lstERRItemNew.SubItems.Add(lintSrNo.ToString)
        Dim lstiSeqNo As System.Windows.Forms.ListViewItem.ListViewSubItem = lstERRItemNew.SubItems.Add(lstrSeqNo)
        Dim lstiItemName As System.Windows.Forms.ListViewItem.ListViewSubItem = lstERRItemNew.SubItems.Add(lstrDeducteeName)
        Dim lstiItemCode As System.Windows.Forms.ListViewItem.ListViewSubItem = lstERRItemNew.SubItems.Add(lstrDeductee)
        lstERRItemNew.SubItems.Add(lstrValue)

    End Sub

End Class
End Namespace
