' Checks the code cells in the first worksheet of the spreadsheet control one cell at a time. Each
' failing cell is coloured red and an error remark is recorded through InsertRemarks. ValidDate
' compares the code with cutoff dates taken from column 7 of the same row, or with the year held
' in cls_Excel.crctQtr. Blank cells in years before 2013 receive a default code.
Imports System.Data.OleDb

Imports DevExpress.Data
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraSpreadsheet.Commands
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Holds the upper-cased text of the last cell checked by the code-list branch and is written
    ''' nowhere else.
    ''' </summary>
    Private correctDesig As String

#Region "Functions"

    Private Sub ValidDate(ByVal counter As Double, ByVal colNo As Double)
        ' Any runtime error, such as a non-numeric crctQtr or unreadable date text, is ignored and
        ' execution carries on, so ValidDate never raises to its caller.
        On Error Resume Next
        Dim str As String

        ' The row index is zero-based here, and the +1 in each InsertRemarks call turns it into
        ' the sheet's visible row number.
        str = UCase(Trim(objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText.ToString))
        If str = "CHLN" Or str = "CHVAT" Or str = "JVDP" Or str = "CNSI" Then
            ' The text of column 7 is converted to a date for this comparison. For example, a row
            ' dated 20-Mar-2013 is earlier than the cutoff, so the code cell (not the date cell)
            ' is marked.
            If Trim(objSpreadSheet.Document.Worksheets(0).Cells(counter, 7).DisplayText.ToString) < CDate("21-Mar-2013") Then
                objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).FillColor = Color.Red
                Call InsertRemarks("Date", counter + 1, objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText.ToString, "Selected Date can't be less thn 21-Mar-2013", objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).GetReferenceA1().ToString, "Error")
            End If
        ElseIf str = "AJVD" Then
            ' AJVD uses the same check as the codes above, but with a later cutoff.
            If Trim(objSpreadSheet.Document.Worksheets(0).Cells(counter, 7).DisplayText.ToString) < CDate("28-Apr-2013") Then
                objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).FillColor = Color.Red
                Call InsertRemarks("Date", counter + 1, objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText.ToString, "Selected Date can't be less thn 28-Apr-2013", objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).GetReferenceA1().ToString, "Error")
            End If
        ElseIf UCase(Trim(objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText)) = "PSCHLN" Then
            ' PSCHLN is accepted only when crctQtr is 2012 or less; a value of 2013 marks the
            ' cell.
            If CDbl(cls_Excel.crctQtr) > 2012 Then
                objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).FillColor = Color.Red
                Call InsertRemarks("Designation", counter + 1, objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText.ToString, "is not applicable in this quarter", objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).GetReferenceA1().ToString, "Error")
            End If
        ElseIf Len(Trim(objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText)) > 1 Then
            ' This branch handles any other code with two or more characters after trimming. From
            ' 2013 on the code must appear in the list below; before 2013 every such code is
            ' marked.
            If CDbl(cls_Excel.crctQtr) > 2012 Then
                correctDesig = UCase(objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText)
                If UCase(Trim(correctDesig)) = "CHALLAN" Or UCase(Trim(correctDesig)) = "CHQPAY" Or _
                UCase(Trim(correctDesig)) = "BANKER" Or UCase(Trim(correctDesig)) = "D.D" Or _
                 UCase(Trim(correctDesig)) = "PIC" Or UCase(Trim(correctDesig)) = "VRNO" Or UCase(Trim(correctDesig)) = "CHQ" Or _
                UCase(Trim(correctDesig)) = "PART-I" Or UCase(Trim(correctDesig)) = "PARTI-I" Or UCase(Trim(correctDesig)) = "PART-II" Or _
               UCase(Trim(correctDesig)) = "PARTI-II" Or UCase(Trim(correctDesig)) = "I.D" Or _
               UCase(Trim(correctDesig)) = "PART-III" Or UCase(Trim(correctDesig)) = "PARTI" Or _
                UCase(Trim(correctDesig)) = "CHLN" Or UCase(Trim(correctDesig)) = "JVDP" Or _
                 UCase(Trim(correctDesig)) = "CHVAT" Or UCase(Trim(correctDesig)) = "CNSI" Then
                    ' A listed code leaves the cell's fill colour as it was.
                    Exit Sub
                Else
                    objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).FillColor = Color.Red
                    Call InsertRemarks("Designation", counter + 1, objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText.ToString, "is not applicable in this quarter", objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).GetReferenceA1().ToString, "Error")
                End If
            Else
                objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).FillColor = Color.Red
                Call InsertRemarks("Designation", counter + 1, objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText.ToString, "is not applicable in this quarter", objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).GetReferenceA1().ToString, "Error")
            End If
        ElseIf UCase(Trim(objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText)) = "" Then
            ' In years before 2013 a blank cell gets the default PSCHLN. In later years it is
            ' marked, and the remark carries the empty text.
            If CDbl(cls_Excel.crctQtr) < 2013 Then
                objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).SetValue("PSCHLN")
            Else
                objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).FillColor = Color.Red
                Call InsertRemarks("Designation", counter + 1, objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).DisplayText.ToString, "is not applicable in this quarter", objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).GetReferenceA1().ToString, "Error")
            End If
        Else
            ' Only text of exactly one character reaches this line, and its fill is reset to
            ' white.
            objSpreadSheet.Document.Worksheets(0).Cells(counter, colNo).FillColor = Color.White
        End If

    End Sub

#End Region


End Class
End Namespace
