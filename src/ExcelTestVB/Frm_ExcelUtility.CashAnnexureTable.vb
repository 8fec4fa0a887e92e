' Builds the empty column layout of a form-level DataTable kept in dataTableAnnexture3, taking
' each column's name from a Cell_No member's CreateAnnextureTDS_Cash_itThresholdAdentry value and
' fixing its .NET type. The one method replaces whatever table the field held, so code that fills
' or reads that table must run after it. It adds no rows.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Imports DevExpress.Spreadsheet

Imports DevExpress.XtraSpreadsheet.API.Native
Imports DevExpress.Spreadsheet.Functions
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Utility
Imports unvell.ReoGrid.CellTypes
Imports unvell.ReoGrid.Tools
Imports unvell.ReoGrid.Print
Imports unvell.ReoGrid.Data
Imports unvell.ReoGrid.Events
Imports unvell.ReoGrid.Interaction
Imports unvell.ReoGrid.DataFormat
Imports WatiN.Core
Imports WatiN.Core.Constraints
Imports System.Data.SqlClient



Namespace ExcelTestVB


Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the table built below. It stays Nothing until
    ''' CreateAnnextureTDS_Cash_itThresholdAdentry1 runs, and each later run swaps in a fresh, empty
    ''' instance.
    ''' </summary>
    Private dataTableAnnexture3 As DataTable

    ''' <summary>
    ''' Adds 28 columns in a fixed order, so each column's ordinal comes from its position here: the
    ''' first Integer column is index 0 and the last String column is index 27. Code that reads or
    ''' writes the table by index depends on this order.
    ''' </summary>
    Private Sub CreateAnnextureTDS_Cash_itThresholdAdentry1()

        ' If Columns.Add throws, for example a DuplicateNameException when two Cell_No values hold
        ' the same name, the empty Catch hides the error. The field then keeps a partly built
        ' table holding only the columns added before the failure.
        Try
            ' Dropping the old table before creating a new one means any rows from an earlier run
            ' are gone after this method.
            dataTableAnnexture3 = Nothing
            dataTableAnnexture3 = New DataTable()

            ' Index 0 is an Integer column, so values put in it must convert to Int32.
            dataTableAnnexture3.Columns.Add(Cell_No001.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Integer))

            ' Index 1 is text, and indexes 2 to 8 are seven Decimal columns.
            Dim lstrColumn1 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No002.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))
            Dim lstrColumn2 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No003.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            Dim lstrColumn3 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No004.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            Dim lstrColumn4 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No005.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            Dim lstrColumn5 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No006.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            Dim lstrColumn6 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No007.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            Dim lstrColumn7 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No008.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            Dim lstrColumn8 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No009.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))

            ' Indexes 9 to 16 are eight consecutive String columns.
            Dim lstrColumn10 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No011.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))
            dataTableAnnexture3.Columns.Add(Cell_No012.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))
            dataTableAnnexture3.Columns.Add(Cell_No013.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))

            Dim lstrColumn11 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No014.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))
            Dim lstrColumn12 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No015.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))
            Dim lstrColumn13 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No016.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))
            Dim lstrColumn14 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No017.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))
            Dim lstrColumn15 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No018.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))
            ' Index 17 is Integer, and index 18 starts a run of Decimal columns that ends at index
            ' 24.
            Dim lstrColumn17 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No020.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Integer))
            dataTableAnnexture3.Columns.Add(Cell_No021.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))

            Dim lstrColumn18 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No022.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            Dim lstrColumn19 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No023.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            dataTableAnnexture3.Columns.Add(Cell_No024.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            dataTableAnnexture3.Columns.Add(Cell_No025.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))

            Dim lstrColumn20 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No026.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            Dim lstrColumn21 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No027.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Decimal))
            ' Indexes 25 and 26 are Int32, which is the same type as Integer at index 0 and index
            ' 17.
            dataTableAnnexture3.Columns.Add(Cell_No028.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Int32))
            dataTableAnnexture3.Columns.Add(Cell_No029.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(Int32))


            ' Index 27 is the last column, a String, which brings the total to 28 columns.
            Dim lstrColumn22 As DataColumn = dataTableAnnexture3.Columns.Add(Cell_No030.CreateAnnextureTDS_Cash_itThresholdAdentry, GetType(String))


        Catch ex As Exception

        End Try

    End Sub

End Class

End Namespace
