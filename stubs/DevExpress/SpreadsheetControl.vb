' Stand-in for the DevExpress spreadsheet control (DevExpress.XtraSpreadsheet), which is not to be had
' here: it shows and edits the active sheet of its workbook in a plain grid, with sheet tabs below.
Imports DevExpress.Spreadsheet

Namespace DevExpress.XtraSpreadsheet

    ''' <summary>
    ''' Only Visible is defined here; the DevExpress enum also has Auto and Hidden.
    ''' </summary>
    Public Enum SpreadsheetScrollbarVisibility
        Visible
    End Enum

    Public Enum CellEditorEnterValueMode
        [Default]
        Cancel
    End Enum

    Public Class SpreadsheetControl
        Inherits System.Windows.Forms.Control

        Private WithEvents grid As New DataGridView()
        Private WithEvents tabs As New TabControl()
        Private WithEvents book As Workbook
        Private updateLevel As Integer
        Private shownSheet As String
        Private refreshing As Boolean

        Public Event DocumentLoaded As EventHandler
        Public Event DocumentClosing As System.ComponentModel.CancelEventHandler
        Public Event ActiveSheetChanged(sender As Object, e As ActiveSheetChangedEventArgs)

        Public Sub New()
            grid.Dock = DockStyle.Fill
            grid.VirtualMode = True
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.RowHeadersWidth = 60
            tabs.Dock = DockStyle.Bottom
            tabs.Alignment = TabAlignment.Bottom
            tabs.Height = 24
            Controls.Add(grid)
            Controls.Add(tabs)
            SetBook(New Workbook())
        End Sub

        Public ReadOnly Property Options As New SpreadsheetControlOptions()

        Public ReadOnly Property Document As IWorkbook
            Get
                Return book
            End Get
        End Property

        Public ReadOnly Property ActiveWorksheet As Worksheet
            Get
                Return book.Worksheets.ActiveWorksheet
            End Get
        End Property

        Private Sub SetBook(newBook As Workbook)
            If book IsNot Nothing Then RemoveHandler book.Worksheets.ActiveChanged, AddressOf OnActiveChanged
            book = newBook
            AddHandler book.Worksheets.ActiveChanged, AddressOf OnActiveChanged
            RefreshView()
        End Sub

        Public Sub CreateNewDocument()
            Dim e As New System.ComponentModel.CancelEventArgs()
            RaiseEvent DocumentClosing(Me, e)
            If Not e.Cancel Then SetBook(New Workbook())
        End Sub

        Public Function CloseCellEditor(mode As CellEditorEnterValueMode) As Boolean
            If mode = CellEditorEnterValueMode.Cancel Then grid.CancelEdit() Else grid.EndEdit()
            Return True
        End Function

        Public Sub BeginUpdate()
            updateLevel += 1
        End Sub

        Public Sub EndUpdate()
            If updateLevel > 0 Then updateLevel -= 1
            If updateLevel = 0 Then RefreshView()
        End Sub

        Private Sub book_Loaded(sender As Object, e As EventArgs) Handles book.Loaded
            SetBook(book)
            RaiseEvent DocumentLoaded(Me, EventArgs.Empty)
        End Sub

        Private Sub book_Changed(sender As Object, e As EventArgs) Handles book.Changed
            If updateLevel = 0 Then RefreshView()
        End Sub

        Private Sub OnActiveChanged(sender As Object, e As ActiveSheetChangedEventArgs)
            RefreshView()
            RaiseEvent ActiveSheetChanged(Me, e)
        End Sub

        ''' <summary>Lays the active sheet into the grid: its used range, hidden rows, selection and scroll target.</summary>
        Private Sub RefreshView()
            If refreshing Then Return
            refreshing = True
            Try
                ShowSheet()
            Finally
                refreshing = False
            End Try
        End Sub

        Private Sub ShowSheet()
            Dim sheet = ActiveWorksheet
            Dim used = sheet.GetDataRange()
            Dim rows = used.BottomRowIndex + 1, columns = used.RightColumnIndex + 1
            grid.SuspendLayout()
            If shownSheet <> sheet.Name OrElse grid.RowCount <> rows OrElse grid.ColumnCount <> columns Then
                grid.Rows.Clear()
                grid.ColumnCount = columns
                For c = 0 To columns - 1
                    grid.Columns(c).HeaderText = ColumnLetter(c)
                    grid.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                grid.RowCount = rows
                For r = 0 To rows - 1
                    grid.Rows(r).HeaderCell.Value = CStr(r + 1)
                Next
                shownSheet = sheet.Name
            End If
            For r = 0 To rows - 1
                Dim hidden = sheet.Sheet.Row(r + 1).IsHidden
                If grid.Rows(r).Visible = hidden Then grid.Rows(r).Visible = Not hidden
            Next
            grid.Invalidate()
            Dim target = If(sheet.ScrollTarget, sheet.SelectedCell)
            ' A scroll happens once; then the cell the user picks is the current one.
            sheet.ScrollTarget = Nothing
            If target.TopRowIndex >= 0 AndAlso target.LeftColumnIndex >= 0 AndAlso target.TopRowIndex < rows AndAlso target.LeftColumnIndex < columns AndAlso grid.Rows(target.TopRowIndex).Visible Then
                grid.CurrentCell = grid(target.LeftColumnIndex, target.TopRowIndex)
            End If
            grid.ResumeLayout()
            Dim names = book.Worksheets.Where(Function(s) s.VisibilityType = WorksheetVisibilityType.Visible).Select(Function(s) s.Name).ToList()
            If Not names.SequenceEqual(tabs.TabPages.Cast(Of TabPage)().Select(Function(t) t.Name)) Then
                tabs.TabPages.Clear()
                For Each sheetName In names
                    tabs.TabPages.Add(sheetName, sheetName)
                Next
            End If
            tabs.SelectedIndex = tabs.TabPages.IndexOfKey(sheet.Name)
        End Sub

        Private Shared Function ColumnLetter(index As Integer) As String
            Dim text = ""
            index += 1
            While index > 0
                text = Chr(65 + (index - 1) Mod 26) & text
                index = (index - 1) \ 26
            End While
            Return text
        End Function

        Private Sub grid_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grid.CellValueNeeded
            e.Value = ActiveWorksheet.Cells(e.RowIndex, e.ColumnIndex).DisplayText
        End Sub

        ''' <summary>
        ''' Typed text becomes a number if Double.TryParse reads it in the current culture,
        ''' otherwise plain text; unlike DevExpress, text starting with = gives no formula, and
        ''' dates or booleans stay text.
        ''' </summary>
        Private Sub grid_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles grid.CellValuePushed
            Dim text = CStr(e.Value)
            Dim number As Double
            If Double.TryParse(text, number) Then
                ActiveWorksheet.Cells(e.RowIndex, e.ColumnIndex).SetValue(number)
            Else
                ActiveWorksheet.Cells(e.RowIndex, e.ColumnIndex).SetValue(text)
            End If
        End Sub

        Private Sub grid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grid.CellFormatting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim fill = ActiveWorksheet.Cells(e.RowIndex, e.ColumnIndex).FillColor
            If Not fill.IsEmpty Then e.CellStyle.BackColor = fill
        End Sub

        Private Sub grid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid.CellClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                ActiveWorksheet.SelectedCell = ActiveWorksheet.Cells(e.RowIndex, e.ColumnIndex)
            End If
            OnClick(e)
        End Sub

        Private Sub tabs_Selected(sender As Object, e As TabControlEventArgs) Handles tabs.Selected
            If Not refreshing AndAlso e.TabPage IsNot Nothing AndAlso e.TabPage.Name <> ActiveWorksheet.Name Then
                book.Worksheets.ActiveWorksheet = book.Worksheets(e.TabPage.Name)
            End If
        End Sub
    End Class

    Public Class SpreadsheetControlOptions
        ''' <summary>
        ''' Stored only: nothing in this stub reads it, so cell text is parsed and shown in the
        ''' current culture, unlike DevExpress, where this culture drives that parsing and
        ''' formatting.
        ''' </summary>
        Public Property Culture As System.Globalization.CultureInfo
        Public ReadOnly Property HorizontalScrollbar As New ScrollbarOptions()
        Public ReadOnly Property VerticalScrollbar As New ScrollbarOptions()
        Public ReadOnly Property Import As New ImportOptions()
    End Class

    Public Class ScrollbarOptions
        ''' <summary>
        ''' Stored only: the grid's scroll bars do not follow it, unlike DevExpress, where this
        ''' setting decides whether the bar is shown.
        ''' </summary>
        Public Property Visibility As SpreadsheetScrollbarVisibility
    End Class

    Public Class ImportOptions
        Public ReadOnly Property Csv As New EncodingOptions()
        Public ReadOnly Property Txt As New EncodingOptions()
    End Class

    Public Class EncodingOptions
        Public Property Encoding As System.Text.Encoding
    End Class
End Namespace
