' Checks rows of the form's spreadsheet: one function scans a worksheet for cells still holding
' the fill-in marker. Two routines mark cells red on the book-details sheet when a challan number
' or challan mode code fails its rule. The challan-number check also adds an exception-report
' entry, while the mode check only colours the cell. The sheet fields these routines read must
' already be assigned before they are called.
Imports WatiN.Core
Imports System.Data.OleDb

Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.WebService

Imports System.Drawing.Printing
Imports System.Drawing

Imports WebControlCS.GridView

Imports DevExpress.XtraSpreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Private iState As Integer

    ''' <summary>
    ''' Scans rows from index 4 and returns False at the first row whose given column equals
    ''' sTofill. It stops at the first row with an empty column 1, so rows below a gap are never
    ''' checked. On Error Resume Next makes a failing statement continue with the next one instead
    ''' of raising.
    ''' </summary>
    Function CheckBookEntryForAIN(ByVal DocFormatColIndx As Integer) As Boolean
        On Error Resume Next

        Dim wb As DevExpress.Spreadsheet.IWorkbook = Me.SpreadsheetControl1.Document

        SplShhet = wb.Worksheets(sSheet16)

        Dim rng2 As DevExpress.Spreadsheet.Range
        rng2 = (SplShhet.GetDataRange())

        Dim iLastGridRow As Integer
        iLastGridRow = rng2.BottomRowIndex

        ' The default is True, so a sheet with no data rows from index 4, or no marker, passes.
        CheckBookEntryForAIN = True

        For i As Integer = 4 To iLastGridRow
            If UCase(Trim(SplShhet.Cells(i, 1).Value.ToString)) = "" Then
                Exit For
            End If
            If UCase(Trim(SplShhet.Cells(i, DocFormatColIndx).Value.ToString)) = sTofill Then
                CheckBookEntryForAIN = False
                Exit For
            End If
        Next
    End Function

    Private Sub ValidateChallanNo(ByVal iRow As Double, ByVal iChallanColIndx As Double)
        Try
            ' Cell (1,1) of the book-details sheet holds the reference value that the challan
            ' number must embed.
            Dim sBookID As String = Trim(ShheetBookDetails.Cells(1, 1).Value.ToString)
            Dim sChallanNo As String = Trim(ShheetBookDetails.Cells(iRow, iChallanColIndx).Value.ToString)
            ' A valid number has 15 characters. The length is measured after trimming, so padded
            ' input is judged without its spaces.
            If Len(sChallanNo) <> 15 Then
                ShheetBookDetails.Cells(iRow, iChallanColIndx).FillColor = System.Drawing.Color.Red
                ' Cells are zero-based here, so iRow + 1 gives the row number the report shows.
                fill_ExcepReportEntry(sTDS, iRow + 1, ShheetChallanDetails.Cells(iRow, iChallanColIndx).Value.ToString, sChallanNo, ShheetChallanDetails.Cells(iRow, iChallanColIndx).GetReferenceA1.ToString, sChallNoFromat)
                Return
            End If
            Dim strPan As String
            Dim strbsrcode As String
            Dim strrest As String
            ' This takes characters 3 to 12. For a 15-character value, two leading characters,
            ' then the ten compared with sBookID, then three trailing ones.
            strPan = Mid(sChallanNo, 3, 10)
            strbsrcode = Microsoft.VisualBasic.Right(sChallanNo, 3)
            If strPan <> sBookID Then
                ShheetBookDetails.Cells(iRow, iChallanColIndx).FillColor = System.Drawing.Color.Red
                fill_ExcepReportEntry(sTDS, iRow + 1, ShheetChallanDetails.Cells(iRow, iChallanColIndx).Value.ToString, sChallanNo, ShheetChallanDetails.Cells(iRow, iChallanColIndx).GetReferenceA1.ToString, sChallNoFromat)
            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Sub ValidateChallanMode(ByVal iRow As Double, ByVal iChallanColIndx As Double)

        ' The value is compared untrimmed and exactly, so " 5001" or a numeric 20 shown as "20"
        ' fails.
        Dim sChallanMode As String = ShheetBookDetails.Cells(iRow, iChallanColIndx).Value.ToString
        Select Case sChallanMode

            Case Is = "0020"
            Case Is = "0030"
            Case Is = "5001", Is = "5002", Is = "5003"
            Case Is = "5004"
            Case Is = "5005"
            Case Is = "5006"
            Case Is = "5007"
            Case Is = "5008"
            Case Is = "5009"
            Case Is = "5010"
            Case Is = "5011"
            Case Is = "5012"
            Case Is = "5013"
            Case Is = "5014"
            Case Is = "5015"
            Case Is = "5016"
            Case Is = "5017"
            Case Is = "5018"
            Case Is = "5019"
            Case Is = "5020"
            Case Is = "5021"
            Case Is = "5022"
            Case Is = "5023"
            Case Is = "5024"
            Case Is = "5025"
            Case Is = "5026"
            Case Is = "5027"
            Case Is = "5028"
            Case Is = "5029"
            Case Is = "5030"
            Case Is = "5031", Is = "5032"
            Case Is = "5033"
            Case Is = "5034"
            Case Is = "5035"
            ' Any code not listed above is coloured red only, with no report entry.
            Case Else
                ShheetBookDetails.Cells(iRow, iChallanColIndx).FillColor = System.Drawing.Color.Red
        End Select
    End Sub

End Class

End Namespace
