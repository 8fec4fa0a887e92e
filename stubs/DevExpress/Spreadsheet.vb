' Stand-in for the DevExpress spreadsheet document model (DevExpress.Spreadsheet), which is not to be
' had here: the members the program calls, over a ClosedXML workbook that does the loading, saving,
' formatting and filtering. Row and column indexes are zero-based, as the program's callers expect.
Imports ClosedXML.Excel

Namespace DevExpress.Spreadsheet

    ''' <summary>
    ''' Only Xlsm is declared here, unlike the DevExpress enum, which also lists Xlsx, Xls, Csv and
    ''' other formats. This stub's load and save ignore the value anyway.
    ''' </summary>
    Public Enum DocumentFormat
        Xlsm
    End Enum

    ''' <summary>
    ''' Only Visible is declared here, unlike DevExpress, which also has Hidden and VeryHidden.
    ''' VisibilityType converts by number, so Visible (0) maps to ClosedXML's Visible.
    ''' </summary>
    Public Enum WorksheetVisibilityType
        Visible
    End Enum

    ''' <summary>
    ''' Only four members are declared here, unlike DevExpress, which also has Fill, Justify,
    ''' CenterContinuous and Distributed. Alignment.Horizontal maps to and from ClosedXML's values
    ''' by member name.
    ''' </summary>
    Public Enum SpreadsheetHorizontalAlignment
        General
        Left
        Center
        Right
    End Enum

    Public Class Alignment
        Private ReadOnly owner As Global.DevExpress.Spreadsheet.Range

        Friend Sub New(owner As Global.DevExpress.Spreadsheet.Range)
            Me.owner = owner
        End Sub

        Public Property Horizontal As SpreadsheetHorizontalAlignment
            Get
                Return CType([Enum].Parse(GetType(SpreadsheetHorizontalAlignment), owner.Cell.Style.Alignment.Horizontal.ToString()), SpreadsheetHorizontalAlignment)
            End Get
            Set(value As SpreadsheetHorizontalAlignment)
                If owner.XLRange Is Nothing Then Return
                owner.XLRange.Style.Alignment.Horizontal = CType([Enum].Parse(GetType(XLAlignmentHorizontalValues), value.ToString()), XLAlignmentHorizontalValues)
            End Set
        End Property
    End Class

    Public Enum WorksheetProtectionPermissions
        [Default] = 0
    End Enum

    ''' <summary>
    ''' Only Equal and NotEqual are declared, unlike DevExpress, which also has greater-than,
    ''' less-than and other operators. ApplyCustomFilter treats any value other than NotEqual as
    ''' Equal.
    ''' </summary>
    Public Enum FilterComparisonOperator
        Equal
        NotEqual
    End Enum

    Public Enum FilterValue
        FilterByBlank
    End Enum

    Public Class ActiveSheetChangedEventArgs
        Inherits EventArgs
    End Class

    Public Interface IWorkbook
        ReadOnly Property Worksheets As WorksheetCollection
        ''' <summary>All sheets of the workbook; the stand-in has worksheets only.</summary>
        ReadOnly Property Sheets As WorksheetCollection
        Sub BeginUpdate()
        Sub EndUpdate()
        Function LoadDocument(fileName As String, format As DocumentFormat) As Boolean
        Sub SaveDocument(fileName As String, format As DocumentFormat)
    End Interface

    Public Class Workbook
        Implements IWorkbook
        Implements DevExpress.Utils.IBatchUpdateable

        Friend Book As XLWorkbook
        Private sheets As WorksheetCollection
        Private updateLevel As Integer
        Friend Event Changed As EventHandler
        Friend Event Loaded As EventHandler

        Public Sub New()
            SetBook(New XLWorkbook())
            Book.AddWorksheet("Sheet1")
        End Sub

        Private Sub SetBook(book As XLWorkbook)
            Me.Book = book
            sheets = New WorksheetCollection(Me)
        End Sub

        Public ReadOnly Property Worksheets As WorksheetCollection Implements IWorkbook.Worksheets, IWorkbook.Sheets
            Get
                Return sheets
            End Get
        End Property

        Public Sub BeginUpdate() Implements IWorkbook.BeginUpdate, DevExpress.Utils.IBatchUpdateable.BeginUpdate
            updateLevel += 1
        End Sub

        Public Sub EndUpdate() Implements IWorkbook.EndUpdate, DevExpress.Utils.IBatchUpdateable.EndUpdate
            If updateLevel > 0 Then updateLevel -= 1
            If updateLevel = 0 Then OnChanged()
        End Sub

        Friend Sub OnChanged()
            If updateLevel = 0 Then RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' The format argument is ignored and True is returned without any check of its own,
        ''' whereas DevExpress reads the file in the format passed. SetBook builds a new sheet
        ''' collection, so Worksheet objects taken before the load still wrap the old book's sheets.
        ''' </summary>
        Public Function LoadDocument(fileName As String, format As DocumentFormat) As Boolean Implements IWorkbook.LoadDocument
            SetBook(New XLWorkbook(fileName))
            RaiseEvent Loaded(Me, EventArgs.Empty)
            Return True
        End Function

        ''' <summary>
        ''' The format argument is ignored here, unlike DevExpress, which writes the document in the
        ''' format passed; ClosedXML writes its own workbook package to fileName.
        ''' </summary>
        Public Sub SaveDocument(fileName As String, format As DocumentFormat) Implements IWorkbook.SaveDocument
            Book.SaveAs(fileName)
        End Sub
    End Class

    Public Class WorksheetCollection
        Implements IEnumerable(Of Worksheet)

        Private ReadOnly owner As Workbook
        Private ReadOnly wrappers As New Dictionary(Of IXLWorksheet, Worksheet)

        Friend Sub New(owner As Workbook)
            Me.owner = owner
        End Sub

        Friend ReadOnly Property Workbook As Workbook
            Get
                Return owner
            End Get
        End Property

        Friend Function Wrap(sheet As IXLWorksheet) As Worksheet
            If sheet Is Nothing Then Return Nothing
            If Not wrappers.ContainsKey(sheet) Then wrappers(sheet) = New Worksheet(Me, sheet)
            Return wrappers(sheet)
        End Function

        Default Public ReadOnly Property Item(index As Integer) As Worksheet
            Get
                Return Wrap(owner.Book.Worksheets.Worksheet(index + 1))
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Worksheet
            Get
                Dim sheet As IXLWorksheet = Nothing
                If Not owner.Book.Worksheets.TryGetWorksheet(name, sheet) Then
                    Throw New ArgumentException("No worksheet named " & name)
                End If
                Return Wrap(sheet)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return owner.Book.Worksheets.Count
            End Get
        End Property

        Public Function Contains(name As String) As Boolean
            Return owner.Book.Worksheets.Contains(name)
        End Function

        Public Event ActiveChanged As EventHandler(Of ActiveSheetChangedEventArgs)

        Public Property ActiveWorksheet As Worksheet
            Get
                Dim active = owner.Book.Worksheets.FirstOrDefault(Function(s) s.TabActive)
                Return Wrap(If(active, owner.Book.Worksheets.First()))
            End Get
            Set(value As Worksheet)
                Dim old As String = ActiveWorksheet.Name
                For Each s In owner.Book.Worksheets
                    s.TabActive = (s Is value.Sheet)
                    s.TabSelected = s.TabActive
                Next
                If old <> value.Name Then RaiseEvent ActiveChanged(Me, New ActiveSheetChangedEventArgs())
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Worksheet) Implements IEnumerable(Of Worksheet).GetEnumerator
            Return owner.Book.Worksheets.Select(Function(s) Wrap(s)).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly collection As WorksheetCollection
        Friend ReadOnly Sheet As IXLWorksheet
        Private filter As SheetAutoFilter
        Private selected As Global.DevExpress.Spreadsheet.Range

        Friend Sub New(collection As WorksheetCollection, sheet As IXLWorksheet)
            Me.collection = collection
            Me.Sheet = sheet
            Me.Cells = New CellCollection(Me)
        End Sub

        Friend ReadOnly Property Workbook As Workbook
            Get
                Return collection.Workbook
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Sheet.Name
            End Get
        End Property

        Public ReadOnly Property Cells As CellCollection

        ''' <summary>A range by its A1 reference ("B6", "C:Q", "A1:D9") or defined name; a reference that is
        ''' neither gives a range of no cells.</summary>
        Default Public ReadOnly Property Range(reference As String) As Global.DevExpress.Spreadsheet.Range
            Get
                Dim target As IXLRange = Nothing
                Try
                    target = Sheet.Range(reference)
                Catch ex As ArgumentException
                End Try
                Return New Global.DevExpress.Spreadsheet.Range(Me, target)
            End Get
        End Property

        Public ReadOnly Property AutoFilter As SheetAutoFilter
            Get
                If filter Is Nothing Then filter = New SheetAutoFilter(Me)
                Return filter
            End Get
        End Property

        Public Property VisibilityType As WorksheetVisibilityType
            Get
                Return CType(CInt(Sheet.Visibility), WorksheetVisibilityType)
            End Get
            Set(value As WorksheetVisibilityType)
                Sheet.Visibility = CType(CInt(value), XLWorksheetVisibility)
            End Set
        End Property

        Public Property SelectedCell As Global.DevExpress.Spreadsheet.Range
            Get
                If selected Is Nothing Then selected = Cells(0, 0)
                Return selected
            End Get
            Set(value As Global.DevExpress.Spreadsheet.Range)
                selected = value
                Workbook.OnChanged()
            End Set
        End Property

        ''' <summary>Where the control scrolls to when it next shows this sheet (once).</summary>
        Public Property ScrollTarget As Global.DevExpress.Spreadsheet.Range

        Public Sub ScrollTo(target As Global.DevExpress.Spreadsheet.Range)
            ScrollTarget = target
            Workbook.OnChanged()
        End Sub

        ''' <summary>Protects the sheet: its cells cannot be edited until it is unprotected.</summary>
        Public Sub Protect(password As String, permissions As WorksheetProtectionPermissions)
            ' The permissions argument is ignored, unlike DevExpress, which applies it. A sheet
            ' that is already protected is left as it is, keeping its earlier password.
            If Not Sheet.IsProtected Then Sheet.Protect(password)
        End Sub

        Public ReadOnly Property Rows As RowCollection
            Get
                Return New RowCollection(Me)
            End Get
        End Property

        Public Sub FreezeRows(rowOffset As Integer)
            If rowOffset < 0 Then Sheet.SheetView.FreezeRows(0) Else Sheet.SheetView.FreezeRows(rowOffset + 1)
        End Sub

        Public Sub Clear(target As Global.DevExpress.Spreadsheet.Range)
            If target.XLRange IsNot Nothing Then target.XLRange.Clear()
            Workbook.OnChanged()
        End Sub

        ''' <summary>From A1 to the last used cell; A1 alone on an empty sheet.</summary>
        Public Function GetDataRange() As Global.DevExpress.Spreadsheet.Range
            Dim last = Sheet.LastCellUsed()
            If last Is Nothing Then Return Cells(0, 0)
            Return New Global.DevExpress.Spreadsheet.Range(Me, Sheet.Range(Sheet.Cell(1, 1), last))
        End Function
    End Class

    Public Class RowCollection
        Private ReadOnly owner As Worksheet

        Friend Sub New(owner As Worksheet)
            Me.owner = owner
        End Sub

        ''' <summary>A row of the sheet, by zero-based index.</summary>
        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return New Row(owner, index)
            End Get
        End Property

        ''' <summary>The index of the last row that holds anything; -1 on an empty sheet.</summary>
        Public ReadOnly Property LastUsedIndex As Integer
            Get
                Dim last = owner.Sheet.LastRowUsed()
                Return If(last Is Nothing, -1, last.RowNumber() - 1)
            End Get
        End Property
    End Class

    Public Class Row
        Private ReadOnly owner As Worksheet
        Private ReadOnly index As Integer

        Friend Sub New(owner As Worksheet, index As Integer)
            Me.owner = owner
            Me.index = index
        End Sub

        Public Property Visible As Boolean
            Get
                Return Not owner.Sheet.Row(index + 1).IsHidden
            End Get
            Set(value As Boolean)
                If value Then owner.Sheet.Row(index + 1).Unhide() Else owner.Sheet.Row(index + 1).Hide()
                owner.Workbook.OnChanged()
            End Set
        End Property
    End Class

    Public Class CellCollection
        Private ReadOnly owner As Worksheet

        Friend Sub New(owner As Worksheet)
            Me.owner = owner
        End Sub

        Default Public ReadOnly Property Item(rowIndex As Integer, columnIndex As Integer) As Cell
            Get
                Return New Cell(owner, owner.Sheet.Cell(rowIndex + 1, columnIndex + 1))
            End Get
        End Property

        Default Public ReadOnly Property Item(reference As String) As Cell
            Get
                Return New Cell(owner, owner.Sheet.Cell(reference))
            End Get
        End Property
    End Class

    Public Class Range
        Friend ReadOnly Owner As Worksheet
        Friend ReadOnly XLRange As IXLRange

        Friend Sub New(owner As Worksheet, range As IXLRange)
            Me.Owner = owner
            Me.XLRange = range
        End Sub

        ''' <summary>The first cell; for a range of no cells, a blank cell of no sheet.</summary>
        Friend ReadOnly Property Cell As IXLCell
            Get
                Return FirstCell
            End Get
        End Property

        Protected ReadOnly Property FirstCell As IXLCell
            Get
                If XLRange Is Nothing Then Return NoCell
                Return XLRange.FirstCell()
            End Get
        End Property

        Private Shared ReadOnly NoCell As IXLCell = New XLWorkbook().AddWorksheet("-").Cell(1, 1)

        Public ReadOnly Property TopRowIndex As Integer
            Get
                If XLRange Is Nothing Then Return -1
                Return XLRange.RangeAddress.FirstAddress.RowNumber - 1
            End Get
        End Property

        Public ReadOnly Property BottomRowIndex As Integer
            Get
                If XLRange Is Nothing Then Return -1
                Return XLRange.RangeAddress.LastAddress.RowNumber - 1
            End Get
        End Property

        Public ReadOnly Property LeftColumnIndex As Integer
            Get
                If XLRange Is Nothing Then Return -1
                Return XLRange.RangeAddress.FirstAddress.ColumnNumber - 1
            End Get
        End Property

        Public ReadOnly Property RightColumnIndex As Integer
            Get
                If XLRange Is Nothing Then Return -1
                Return XLRange.RangeAddress.LastAddress.ColumnNumber - 1
            End Get
        End Property

        Public Function GetReferenceA1() As String
            If XLRange Is Nothing Then Return ""
            ' A single cell is named alone ("A3"), as the spreadsheet names it.
            If XLRange.RangeAddress.FirstAddress.Equals(XLRange.RangeAddress.LastAddress) Then Return XLRange.RangeAddress.FirstAddress.ToStringRelative()
            Return XLRange.RangeAddress.ToStringRelative()
        End Function

        ''' <summary>The text the sheet shows for the first cell, with its number format applied.</summary>
        Public ReadOnly Property DisplayText As String
            Get
                Return FirstCell.GetFormattedString()
            End Get
        End Property

        Public Property Value As CellValue
            Get
                Return New CellValue(FirstCell.Value)
            End Get
            Set(v As CellValue)
                SetValue(If(v Is Nothing, Nothing, v.Raw))
            End Set
        End Property

        Public Sub SetValue(v As Object)
            If TypeOf v Is CellValue Then v = DirectCast(v, CellValue).Raw
            If XLRange Is Nothing Then Return
            XLRange.Value = CellValue.ToXL(v)
            Owner.Workbook.OnChanged()
        End Sub

        Public Property FillColor As Color
            Get
                Dim fill = FirstCell.Style.Fill
                If fill.PatternType = XLFillPatternValues.None Then Return Color.Empty
                Dim c = fill.BackgroundColor
                If c.ColorType = XLColorType.Color Then Return c.Color
                Return Color.Empty
            End Get
            Set(value As Color)
                If XLRange Is Nothing Then Return
                If value.IsEmpty OrElse value.A = 0 Then
                    XLRange.Style.Fill.PatternType = XLFillPatternValues.None
                Else
                    XLRange.Style.Fill.BackgroundColor = XLColor.FromColor(value)
                End If
                Owner.Workbook.OnChanged()
            End Set
        End Property

        Public ReadOnly Property Alignment As Alignment
            Get
                Return New Alignment(Me)
            End Get
        End Property

        Public Property NumberFormat As String
            Get
                Return FirstCell.Style.NumberFormat.Format
            End Get
            Set(value As String)
                If XLRange IsNot Nothing Then XLRange.Style.NumberFormat.Format = value
            End Set
        End Property

        ''' <summary>The width of the range's columns, in characters.</summary>
        Public Property ColumnWidthInCharacters As Double
            Get
                If XLRange Is Nothing Then Return 0
                Return XLRange.FirstColumn().WorksheetColumn().Width
            End Get
            Set(value As Double)
                If XLRange Is Nothing Then Return
                For Each column In XLRange.Columns()
                    column.WorksheetColumn().Width = value
                Next
                Owner.Workbook.OnChanged()
            End Set
        End Property
    End Class

    Public Class Cell
        Inherits Global.DevExpress.Spreadsheet.Range

        Friend Sub New(owner As Worksheet, cell As IXLCell)
            MyBase.New(owner, cell.AsRange())
        End Sub
    End Class

    ''' <summary>A cell's value: empty, text, number, date or logical.</summary>
    Public Class CellValue
        Friend ReadOnly Raw As Object

        Public Sub New(v As Object)
            If TypeOf v Is XLCellValue Then v = FromXL(DirectCast(v, XLCellValue))
            Raw = v
        End Sub

        Private Shared Function FromXL(v As XLCellValue) As Object
            If v.IsBlank Then Return Nothing
            If v.IsText Then Return v.GetText()
            If v.IsNumber Then Return v.GetNumber()
            If v.IsDateTime Then Return v.GetDateTime()
            If v.IsBoolean Then Return v.GetBoolean()
            If v.IsTimeSpan Then Return v.GetTimeSpan()
            Return v.ToString()
        End Function

        Friend Shared Function ToXL(v As Object) As XLCellValue
            If v Is Nothing Then Return Blank.Value
            If TypeOf v Is String Then Return CStr(v)
            If TypeOf v Is Date Then Return CDate(v)
            If TypeOf v Is Boolean Then Return CBool(v)
            If TypeOf v Is TimeSpan Then Return DirectCast(v, TimeSpan)
            If Information.IsNumeric(v) AndAlso Not TypeOf v Is Char Then Return CDbl(v)
            Return v.ToString()
        End Function

        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return TypeOf Raw Is Date
            End Get
        End Property

        Public Overrides Function ToString() As String
            If Raw Is Nothing Then Return ""
            Return Convert.ToString(Raw)
        End Function

        ''' <summary>
        ''' Only String and Double convert implicitly to CellValue here, unlike DevExpress's
        ''' CellValue, which also converts implicitly from Boolean, DateTime, Integer and other
        ''' types. Any other value must go through the constructor or SetValue.
        ''' </summary>
        Public Shared Widening Operator CType(v As String) As CellValue
            Return New CellValue(v)
        End Operator

        Public Shared Widening Operator CType(v As Double) As CellValue
            Return New CellValue(v)
        End Operator

        Public Shared Narrowing Operator CType(v As CellValue) As String
            Return If(v Is Nothing, "", v.ToString())
        End Operator
    End Class

    Public Class SheetAutoFilter
        Private ReadOnly owner As Worksheet

        Friend Sub New(owner As Worksheet)
            Me.owner = owner
            SortState = New AutoFilterSortState(Me)
        End Sub

        Friend ReadOnly Property Filter As IXLAutoFilter
            Get
                Return If(owner.Sheet.AutoFilter.IsEnabled, owner.Sheet.AutoFilter, Nothing)
            End Get
        End Property

        Public ReadOnly Property Enabled As Boolean
            Get
                Return owner.Sheet.AutoFilter.IsEnabled
            End Get
        End Property

        Public ReadOnly Property SortState As AutoFilterSortState

        ''' <summary>Puts a new filter over the range, in place of any other (whole columns stop at the last used row).</summary>
        Public Sub Apply(target As Global.DevExpress.Spreadsheet.Range)
            Dim r = target.XLRange
            If r Is Nothing Then Return
            Dim last = owner.Sheet.LastRowUsed()
            If r.RangeAddress.LastAddress.RowNumber >= XLHelper.MaxRowNumber AndAlso last IsNot Nothing Then
                r = owner.Sheet.Range(r.RangeAddress.FirstAddress.RowNumber, r.RangeAddress.FirstAddress.ColumnNumber,
                                      last.RowNumber(), r.RangeAddress.LastAddress.ColumnNumber)
            End If
            RemoveFilter()
            r.SetAutoFilter(True)
            owner.Workbook.OnChanged()
        End Sub

        Public Sub Disable()
            RemoveFilter()
            owner.Workbook.OnChanged()
        End Sub

        ''' <summary>
        ''' Takes the sheet's filter off and shows its rows. ClosedXML's Clear keeps the column filters and
        ''' the sort of the old range, which a filter set later would carry over, so the sheet gets a new,
        ''' empty filter of ClosedXML's (its type and setter are not public).
        ''' </summary>
        Private Sub RemoveFilter()
            If owner.Sheet.AutoFilter.IsEnabled Then
                owner.Sheet.AutoFilter.Clear()
                owner.Sheet.Rows().Unhide()
            End If
            Dim slot = owner.Sheet.GetType().GetProperty("AutoFilter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
            slot.SetValue(owner.Sheet, Activator.CreateInstance(slot.PropertyType, True))
        End Sub

        Default Public ReadOnly Property Columns(index As Integer) As AutoFilterColumn
            Get
                Return New AutoFilterColumn(Me, index)
            End Get
        End Property

        Friend Sub Changed()
            owner.Workbook.OnChanged()
        End Sub
    End Class

    Public Class AutoFilterColumn
        Private ReadOnly owner As SheetAutoFilter
        Private ReadOnly index As Integer

        Friend Sub New(owner As SheetAutoFilter, index As Integer)
            Me.owner = owner
            Me.index = index
        End Sub

        ''' <summary>Shows the rows whose cell meets the first condition and (or, when andOperator is False) the second.</summary>
        Public Sub ApplyCustomFilter(criteria1 As Object, operator1 As FilterComparisonOperator, criteria2 As Object, operator2 As FilterComparisonOperator, andOperator As Boolean)
            Dim f = owner.Filter
            If f Is Nothing Then Return
            Dim column = f.Column(index + 1)
            column.Clear()
            Dim first = If(operator1 = FilterComparisonOperator.NotEqual, column.NotEqualTo(Criteria(criteria1), False), column.EqualTo(Criteria(criteria1), False))
            Dim second = If(andOperator, first.And, first.Or)
            If operator2 = FilterComparisonOperator.NotEqual Then second.NotEqualTo(Criteria(criteria2), False) Else second.EqualTo(Criteria(criteria2), False)
            f.Reapply()
            owner.Changed()
        End Sub

        ''' <summary>A criterion as the filter compares it: text without its quotes; FilterByBlank as empty text.</summary>
        Private Shared Function Criteria(value As Object) As XLCellValue
            If TypeOf value Is FilterValue Then Return ""
            Return CStr(value).Trim(""""c)
        End Function
    End Class

    Public Class AutoFilterSortState
        Private ReadOnly owner As SheetAutoFilter

        Friend Sub New(owner As SheetAutoFilter)
            Me.owner = owner
        End Sub

        ''' <summary>Sorts the filtered rows by a column of the filter range.</summary>
        Public Sub Sort(columnIndex As Integer, descending As Boolean)
            Dim f = owner.Filter
            If f Is Nothing Then Return
            f.Sort(columnIndex + 1, If(descending, XLSortOrder.Descending, XLSortOrder.Ascending))
            owner.Changed()
        End Sub
    End Class
End Namespace

Namespace DevExpress.Utils
    Public Interface IBatchUpdateable
        Sub BeginUpdate()
        Sub EndUpdate()
    End Interface
End Namespace
