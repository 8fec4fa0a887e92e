' Computes per-row figures from worksheet cells held by book_datatable. Each Calculate function
' splits a column list on a separator from StringResources, reads the displayed text of those
' cells in row r, converts it with rag.formatnumber and Val, then adds or subtracts the values.
' xplaceName tidies a delimited string by dropping blank parts. Every function that declares On
' Error Resume Next skips a failing statement, and the variable that statement would have set
' keeps its prior value.
Imports Microsoft.Office.Interop
Imports excel = Microsoft.Office.Interop.Excel
Imports System
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports WebControlCS
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Transactions
Imports WatiN.Core
Imports WatiN.Core.Interfaces
Imports System.Threading.Thread
Imports WebtelDownload.Ext
Imports System.Globalization.CultureInfo
Imports DevExpress.SpreadsheetSource
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraPrinting
Imports DevExpress.Office
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress
Imports Ionic.Zip
Imports DevExpress.Spreadsheet.Charts
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the first listed column minus the next two, or minus the next three when Version is
    ''' 2018 or later. For example, cells of 1000, 100, 50 and 20 give 830 from 2018 on and 850
    ''' before. If Columns has too few parts, the failing sum is skipped and stays zero.
    ''' </summary>
    Function CalculateSubstractNew(ByVal r As Double, ByVal c As Double, ByVal Columns As String) As Double
        ''ON ERROR 
        On Error Resume Next
        Dim difference As Double
        Dim Arr As Object
        Dim deductionSum As Double, a2 As Double
        Dim i As Double
        Arr = Split(Columns, StringResources.GetText(49150))
        If book_datatable.Version >= 2018 Then
            deductionSum = Val(rag.formatnumber((book_datatable.sheet_datatable.Cells(r, Arr(1)).DisplayText))) + Val(rag.formatnumber((book_datatable.sheet_datatable.Cells(r, Arr(2)).DisplayText))) + Val(rag.formatnumber((book_datatable.sheet_datatable.Cells(r, Arr(3)).DisplayText)))
        Else
            deductionSum = Val(rag.formatnumber((book_datatable.sheet_datatable.Cells(r, Arr(1)).DisplayText))) + Val(rag.formatnumber((book_datatable.sheet_datatable.Cells(r, Arr(2)).DisplayText)))
        End If
        difference = Val(rag.formatnumber((book_datatable.sheet_datatable.Cells(r, Arr(0)).DisplayText))) - Val(deductionSum)
        CalculateSubstractNew = difference
    End Function

    ''' <summary>
    ''' Sums every listed column in row r. Val turns text with no leading number into zero, so blank
    ''' cells add nothing and an empty column list gives zero.
    ''' </summary>
    Function CalculateTotal(ByVal r As Double, ByVal c As Double, ByVal Columns As String) As Double
        ''ON ERROR 
        On Error Resume Next
        Dim total As Double
        Dim Arr As Object
        Dim i As Double
        Arr = Split(Columns, StringResources.GetText(49150))
        For i = 0 To UBound(Arr)
            total = total + Val(rag.formatnumber((book_datatable.sheet_datatable.Cells(r, Arr(i)).DisplayText)))
        Next
        CalculateTotal = total
    End Function
    ''' <summary>
    ''' Uses the same summation as CalculateTotal, but reads row r of sheet_194j_P.
    ''' </summary>
    Function CalculateTotal194P(ByVal r As Double, ByVal c As Double, ByVal Columns As String) As Double
        ''ON ERROR 
        On Error Resume Next
        Dim total As Double
        Dim Arr As Object
        Dim i As Double
        Arr = Split(Columns, StringResources.GetText(49150))
        For i = 0 To UBound(Arr)
            total = total + Val(rag.formatnumber((book_datatable.sheet_194j_P.Cells(r, Arr(i)).DisplayText)))
        Next
        CalculateTotal194P = total
    End Function
    Private Sub isDateRange(ByVal Row As Double, ByVal Column As Double)

        Try
            Dim sStartDate As Date
            Dim sEndDate As Date
            Dim myDate As Date
            sStartDate = StringResources.GetText(49153) & book_datatable.Version
            sEndDate = StringResources.GetText(49166) & (book_datatable.Version + 1)
            myDate = rag.formatnumber(book_datatable.sheet_360.Cells(Row, Column).DisplayText)
            If IsDate(myDate) Then
                If myDate >= sStartDate And myDate <= sEndDate Then

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Turns each GetText(49190) into the GetText(21415) separator, splits on it and rejoins only
    ''' the non-blank parts, which keep their spaces. With separator S, "aSSb" becomes "aSb", but
    ''' "aSbS" stays "aSbS" because the separator after b is added before the blank last part is
    ''' seen. All-blank input returns Nothing.
    ''' </summary>
    Public Function xplaceName(sValue As String) As String
        On Error Resume Next
        Dim i As Double
        Dim Arr As Object
        If InStr(1, sValue, StringResources.GetText(49190)) > 0 Then
            Arr = Split(Replace(sValue, StringResources.GetText(49190), StringResources.GetText(21415)), StringResources.GetText(21415))
        Else
            Arr = Split(sValue, StringResources.GetText(21415))
        End If
        For i = 0 To UBound(Arr)
            If i = UBound(Arr) And Len(Trim(Arr(i))) <> 0 Then
                xplaceName = xplaceName & Arr(i)
            ElseIf Len(Trim(Arr(i))) <> 0 Then
                xplaceName = xplaceName & Arr(i) & StringResources.GetText(21415)
            End If
        Next
    End Function
    Public Sub CheckBlank(ByVal r As Double, ByVal c As Double)

    End Sub

End Class
End Namespace
