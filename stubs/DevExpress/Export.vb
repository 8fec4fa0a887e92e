' Stand-in for DevExpress.Spreadsheet.Export: the conversion-error arguments of a sheet-to-table export.
Namespace DevExpress.Spreadsheet.Export

    Public Enum DataTableExporterAction
        [Continue]
        [Stop]
    End Enum

    Public Class CellValueConversionErrorEventArgs
        Inherits EventArgs

        Public ReadOnly Property Cell As Cell
        Public Property DataTableValue As Object
        Public Property Action As DataTableExporterAction = DataTableExporterAction.Stop
    End Class
End Namespace
