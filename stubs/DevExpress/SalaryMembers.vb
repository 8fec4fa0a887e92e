' Stand-in for DevExpress.Spreadsheet (see Spreadsheet.vb): the members the salary checks call besides.

Namespace DevExpress.Spreadsheet

    Partial Public Interface IWorkbook
        ''' <summary>The workbook's sheets; the checks read only how many there are.</summary>
        ReadOnly Property Sheets As WorksheetCollection
    End Interface

    Partial Public Class Workbook
        ' Through IWorkbook only: the class keeps its own field named sheets.
        Private ReadOnly Property IWorkbook_Sheets As WorksheetCollection Implements IWorkbook.Sheets
            Get
                Return Worksheets
            End Get
        End Property
    End Class
End Namespace
