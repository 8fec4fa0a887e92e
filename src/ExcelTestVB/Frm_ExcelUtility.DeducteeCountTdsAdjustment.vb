' Checks and totals amounts in the DevExpress spreadsheet held by SpreadsheetControl1. One routine
' marks amount cells in the shared worksheet gblobjWBSheet that exceed a limit column, filling
' them red and logging each one. Another counts rows on the Challan sheet that carry a given
' challan serial number. A third adds the matching adjustment from arrTDSAdjust to a total, so
' that array must be filled first.
Imports DevExpress.Office.Utils
Imports DevExpress.Spreadsheet
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Private arrTDSAdjust() As TDSAdjustment

    ''' <summary>
    ''' The limit is in column 7 for Salary workbooks and column 8 otherwise. Val reads non-numeric
    ''' text as 0, and the Catch ignores any error.
    ''' </summary>
    Private Sub SetCellColor(ByVal i As Double, ByVal Col As Double)
        'red color
        Try

            If gblExcelType = "Salary" Then
                If Val(gblobjWBSheet.Cells(i, Col).Value.ToString) > Val(gblobjWBSheet.Cells(i, 7).Value.ToString) Then
                    gblobjWBSheet.Cells(i, Col).FillColor = Color.Red
                    WriteExceptionLog("Amount Check", i + 1, gblobjWBSheet.Cells(i, Col).Value.ToString, "Amount too Large", gblobjWBSheet.Cells(i, Col).GetReferenceA1.ToString, "Error")
                End If
            Else
                If Val(gblobjWBSheet.Cells(i, Col).Value.ToString) > Val(gblobjWBSheet.Cells(i, 8).Value.ToString) Then
                    gblobjWBSheet.Cells(i, Col).FillColor = Color.Red
                    WriteExceptionLog("Amount Check", i + 1, gblobjWBSheet.Cells(i, Col).Value.ToString, "Amount too Large", gblobjWBSheet.Cells(i, Col).GetReferenceA1.ToString, "Error")
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    Public Function getDeducteeRecord(ByVal ChallanSerialNo As Double) As Double
        On Error Resume Next

        Dim WB As IWorkbook = SpreadsheetControl1.Document
        gblobjWBSheetNonsalary = WB.Worksheets("Challan")
        Dim tRange As Range = gblobjWBSheetNonsalary.GetDataRange
        Dim lastRow As Integer
        ' Rows are scanned from index 3. For example, a bottom row index of 10 gives rows 3 to 8.
        lastRow = tRange.BottomRowIndex - 2
        Dim i As Double
        Dim cnt As Double
        For i = 3 To lastRow
            ' A blank or repeated "Sr. No." cell in column 1 ends the data block.
            If UCase(Trim(gblobjWBSheetNonsalary.Cells(i, 1).Value.ToString)) = "" Or UCase(Trim(gblobjWBSheetNonsalary.Cells(i, 1).Value.ToString)) = UCase("Sr. No.") Then
                Exit For
            End If
            ' Rows are counted only when column 18 is numeric and equals the serial number.
            ' Because of On Error Resume Next, a failing statement is skipped rather than stopping
            ' the count.
            If IsNumeric(Trim(gblobjWBSheetNonsalary.Cells(i, 18).Value.ToString)) AndAlso CDbl(Trim(gblobjWBSheetNonsalary.Cells(i, 18).Value.ToString)) = (ChallanSerialNo) Then  'note
                cnt += 1
            End If
        Next i
        getDeducteeRecord = cnt

    End Function
    Private Function CalculateAdjustedAmount(ByVal TotalAmount As Double) As Double
        Dim i As Integer
        Dim s As Double
        s = TotalAmount
        For i = 0 To UBound(arrTDSAdjust)
            ' Only the first matching entry counts. For example, a total of 1000 with a matching
            ' entry of 50 returns 1050.
            If arrTDSAdjust(i).Acknowledgement = "1234" Then
                s = TotalAmount + (arrTDSAdjust(i).AdjustedAmount)
                Exit For                ' added on 02-06-2015 
            Else
                s = TotalAmount
            End If


        Next i
        CalculateAdjustedAmount = s
    End Function
End Class
End Namespace
