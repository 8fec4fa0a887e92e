' Stand-in for the DevExpress spreadsheet members that the main form's pieces 52-104 (issue 11) call and
' the stand-in lacked: the workbook's sheet collection (piece 93) and its batch update interface (piece 104).

Namespace DevExpress.Spreadsheet
    Partial Public Interface IWorkbook
        ''' <summary>All sheets of the workbook; the stand-in has worksheets only.</summary>
        ReadOnly Property Sheets As WorksheetCollection
    End Interface

    Partial Public Class Workbook
        Implements DevExpress.Utils.IBatchUpdateable

        Private Sub BatchBeginUpdate() Implements DevExpress.Utils.IBatchUpdateable.BeginUpdate
            BeginUpdate()
        End Sub

        Private Sub BatchEndUpdate() Implements DevExpress.Utils.IBatchUpdateable.EndUpdate
            EndUpdate()
        End Sub

        Private ReadOnly Property AllSheets As WorksheetCollection Implements IWorkbook.Sheets
            Get
                Return Worksheets
            End Get
        End Property
    End Class
End Namespace
