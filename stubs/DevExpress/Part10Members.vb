' Stand-in members for DevExpress types that the main form's pieces 5-48 (part 10) call.

Namespace DevExpress.XtraEditors

    ''' <summary>Stand-in for the DevExpress text box: its value as EditValue.</summary>
    Public Class TextEdit
        Inherits System.Windows.Forms.TextBox

        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing, "", value.ToString())
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.Spreadsheet

    Partial Public Class RowCollection
        ''' <summary>A row of the sheet, by zero-based index.</summary>
        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return New Row(owner, index)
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

End Namespace

Namespace DevExpress.Spreadsheet

    Partial Public Class Range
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

End Namespace


Namespace DevExpress.Spreadsheet

    Partial Public Class CellValue
        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return TypeOf Raw Is Date
            End Get
        End Property
    End Class

End Namespace
