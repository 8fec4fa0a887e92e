' Stand-in for unvell.ReoGrid (the ReoGrid spreadsheet control), which is not to be had here: the members
' the two certificate forms use to build a sheet in memory and save it as an .xlsx file, the saving
' handed on to ClosedXML. Row and column indexes are zero-based, as in ReoGrid.
Imports ClosedXML.Excel

Namespace unvell.ReoGrid

    Public Enum BorderPositions
        All
    End Enum

    Public Structure RangeBorderStyle
        Public Shared ReadOnly BlackSolid As New RangeBorderStyle With {.Color = Color.Black}
        Public Color As Color
    End Structure

    Public Structure RangePosition
        Public Row As Integer
        Public Col As Integer
        Public Rows As Integer
        Public Cols As Integer

        Public Sub New(row As Integer, col As Integer, rows As Integer, cols As Integer)
            Me.Row = row
            Me.Col = col
            Me.Rows = rows
            Me.Cols = cols
        End Sub
    End Structure

    Public Class CellStyle
        Public Property Bold As Boolean
        Public Property BackColor As Color = Color.Empty
    End Class

    Public Class Cell
        Public Property Data As Object
        Public ReadOnly Property Style As New CellStyle
    End Class

    Public Class CellCollection
        Friend ReadOnly Items As New Dictionary(Of Point, Cell)

        Default Public ReadOnly Property Item(row As Integer, col As Integer) As Cell
            Get
                Dim key As New Point(col, row)
                If Not Items.ContainsKey(key) Then Items(key) = New Cell()
                Return Items(key)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Public Property Name As String
        Public ReadOnly Property Cells As New CellCollection
        Friend ReadOnly FitColumns As New List(Of Integer)
        Friend ReadOnly Borders As New List(Of KeyValuePair(Of RangePosition, RangeBorderStyle))

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        ''' <summary>
        ''' Only drops cells in rows at or past count; no row count is kept, unlike ReoGrid, where
        ''' this sets the sheet's row count.
        ''' </summary>
        Public Sub SetRows(count As Integer)
            For Each key In Cells.Items.Keys.Where(Function(k) k.Y >= count).ToList()
                Cells.Items.Remove(key)
            Next
        End Sub

        ''' <summary>
        ''' Fits nothing now: the column is recorded and fitted by ClosedXML on Save, byAction is
        ''' ignored, and the result is always True.
        ''' </summary>
        Public Function AutoFitColumnWidth(col As Integer, Optional byAction As Boolean = False) As Boolean
            If Not FitColumns.Contains(col) Then FitColumns.Add(col)
            Return True
        End Function

        ''' <summary>
        ''' Positions is ignored: Save draws thin inside and outside borders on the whole range,
        ''' unlike ReoGrid, where positions picks the sides.
        ''' </summary>
        Public Sub SetRangeBorders(range As RangePosition, positions As BorderPositions, style As RangeBorderStyle)
            Borders.Add(New KeyValuePair(Of RangePosition, RangeBorderStyle)(range, style))
        End Sub
    End Class

    Public Class WorksheetCollection
        Inherits ObjectModel.Collection(Of Worksheet)
    End Class

    Public Class ReoGridControl
        Inherits Control

        Public ReadOnly Property Worksheets As New WorksheetCollection

        Public Sub New()
            Worksheets.Add(New Worksheet("Sheet1"))
        End Sub

        Public Function NewWorksheet() As Worksheet
            Dim sheet As New Worksheet("Sheet" & (Worksheets.Count + 1))
            Worksheets.Add(sheet)
            Return sheet
        End Function

        Public Sub Save(path As String, format As IO.FileFormat)
            Using book As New XLWorkbook()
                For Each sheet In Worksheets
                    Dim ws = book.AddWorksheet(sheet.Name)
                    For Each entry In sheet.Cells.Items
                        Dim cell = ws.Cell(entry.Key.Y + 1, entry.Key.X + 1)
                        cell.Value = XLCellValue.FromObject(entry.Value.Data)
                        cell.Style.Font.Bold = entry.Value.Style.Bold
                        If Not entry.Value.Style.BackColor.IsEmpty Then cell.Style.Fill.BackgroundColor = XLColor.FromColor(entry.Value.Style.BackColor)
                    Next
                    For Each border In sheet.Borders
                        Dim r = border.Key
                        Dim range = ws.Range(r.Row + 1, r.Col + 1, r.Row + r.Rows, r.Col + r.Cols)
                        range.Style.Border.OutsideBorder = XLBorderStyleValues.Thin
                        range.Style.Border.InsideBorder = XLBorderStyleValues.Thin
                        range.Style.Border.OutsideBorderColor = XLColor.FromColor(border.Value.Color)
                        range.Style.Border.InsideBorderColor = XLColor.FromColor(border.Value.Color)
                    Next
                    For Each col In sheet.FitColumns
                        ws.Column(col + 1).AdjustToContents()
                    Next
                Next
                book.SaveAs(path)
            End Using
        End Sub
    End Class
End Namespace

Namespace unvell.ReoGrid.IO

    Public Enum FileFormat
        Excel2007
    End Enum
End Namespace
