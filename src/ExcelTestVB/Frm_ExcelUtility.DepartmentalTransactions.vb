' Copies rows from one worksheet of the spreadsheet control into the shared table dtFormNinec,
' after first clearing the temporary departmental transaction details. Each sheet column maps to
' one table field: some are parsed as numbers with Val, the rest are kept as display text. The
' department type decides which column fills one field. readspreadsheetcontent runs after loading
' on both the success and the error path.
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives one new row per non-blank sheet row; AcceptChanges is applied only when this pass
    ''' added rows.
    ''' </summary>
    Dim dtFormNinec As DataTable
    Dim iRows As Double

    Private Sub DepartmentalWorkingNoRemove()
        Dim strComamnd As New System.Text.StringBuilder
        DeletethedatafromtemporaryDepartmentalTransactionsDetails()


        Dim dr As DataRow
        Dim i As Double
        i = 2
        ' Reset on each call, so it counts only the rows added in this pass.
        iRows = 0
        objBook = SpreadsheetControl1.Document
        objSheet = objBook.Worksheets(iStr06)
        Dim LastRowIndex As Integer = objSheet.GetDataRange.BottomRowIndex
        Try
            LogException(iStr209, iStr86, iStr401)
            ' Starts at zero-based row 3 and stops at the first blank column-0 cell, so any data
            ' after a gap is ignored; with rows 3 and 4 filled and row 5 blank, iRows ends at 2.
            For i = 3 To LastRowIndex
                If Trim(objSheet.Cells(i, 0).DisplayText.ToString) = "" Then Exit For


                dr = dtFormNinec.NewRow
                dr(iStr30) = Val(objSheet.Cells(i, 0).DisplayText)

                ' Matching this department type takes the field from column 25 instead of column
                ' 1.
                If strDeptType = iStr50 Then
                    dr(iStr663) = objSheet.Cells(i, 25).DisplayText
                Else
                    dr(iStr663) = objSheet.Cells(i, 1).DisplayText
                End If


                ' Val gives 0 for non-numeric text and reads leading digits, so "12abc" stores 12.
                dr(iStr630) = Val(objSheet.Cells(i, 2).DisplayText)
                dr(iStr619) = Val(objSheet.Cells(i, 3).DisplayText)
                dr(iStr634) = Val(objSheet.Cells(i, 4).DisplayText)
                dr(iStr664) = Val(objSheet.Cells(i, 5).DisplayText)
                dr(iStr668) = Val(objSheet.Cells(i, 6).DisplayText)
                dr(iStr673) = Val(objSheet.Cells(i, 7).DisplayText)
                dr(iStr679) = Val(objSheet.Cells(i, 8).DisplayText)
                dr(iStr686) = objSheet.Cells(i, 9).DisplayText
                dr(iStr700) = objSheet.Cells(i, 10).DisplayText
                dr(iStr716) = objSheet.Cells(i, 11).DisplayText
                dr(iStr750) = objSheet.Cells(i, 12).DisplayText
                dr(iStr802) = objSheet.Cells(i, 13).DisplayText & ""
                dr(iStr818) = objSheet.Cells(i, 14).DisplayText & ""
                dr(iStr658) = objSheet.Cells(i, 15).DisplayText & ""
                dr(iStr825) = objSheet.Cells(i, 16).DisplayText & ""
                dr(iStr838) = Val(objSheet.Cells(i, 17).DisplayText & "")
                dr(iStr854) = Val(objSheet.Cells(i, 18).DisplayText & "")
                dr(iStr867) = Val(objSheet.Cells(i, 19).DisplayText & "")
                dr(iStr886) = Val(objSheet.Cells(i, 20).DisplayText & "")
                dr(iStr1058) = Val(objSheet.Cells(i, 21).DisplayText & "")
                dr(iStr1108) = Val(objSheet.Cells(i, 22).DisplayText & "")
                dr(iStr1161) = Val(objSheet.Cells(i, 23).DisplayText & "")
                dr(iStr1208) = Val(objSheet.Cells(i, 24).DisplayText & "")
                dtFormNinec.Rows.Add(dr)
                iRows = iRows + 1.0R
            Next

            readspreadsheetcontent()
            ' Marks the added rows as unchanged; skipped when none were added.
            If iRows > 0.0R Then
                dtFormNinec.AcceptChanges()
            End If

            LogException(iStr702, iStr86, iStr401)
        Catch myerror As Exception
            Dim flow = MsgBox(myerror.Message.ToString)
            LogException(myerror, Me.Name, iStr401)
            readspreadsheetcontent()
        End Try
    End Sub

End Class
End Namespace
