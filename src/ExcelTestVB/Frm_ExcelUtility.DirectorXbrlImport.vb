' Copies a block of rows from a named worksheet in SpreadsheetControl1's document into the
' form-level table tblAdd, one DataRow per sheet row, storing most columns as text or as numbers
' parsed with Val. Before any rows are read, it takes the first four characters of a cell on
' objCommon.Sheet_Name into objCommon.BoneCode_XBRL, and a failure there ends the import. Row
' reading runs between BeginUpdate and EndUpdate on the workbook and is framed by prgbar_Open and
' prgbar_Close. tblAdd must already exist with every column named here, because this code only
' adds rows to it.
#Region "Imports"

Imports System
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports System.Data.OleDb

Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.Office.Utils
Imports DevExpress.Office.Layout
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraSpreadsheet.Services

Imports System.Net.Mail

#End Region

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only filled here, never created, so it must hold its schema before
    ''' LoadSAPUpload_DirectorXBRL runs.
    ''' </summary>
    Dim tblAdd As DataTable
    Dim directorRowsAdded As Double

    Private Sub LoadSAPUpload_DirectorXBRL()
        Call prgbar_Open()
        directorRowsAdded = 0
        Try
            ' Cells is zero-based, so this reads row 31, column B. Substring(0, 4) throws when the
            ' display text is shorter than four characters, and the Catch then closes the progress
            ' bar and leaves before BeginUpdate, so no EndUpdate is needed.
            objCommon.BoneCode_XBRL = objCommon.Sheet_Name.Cells(30, 1).DisplayText.ToString.Substring(0, 4)
        Catch ex As Exception
            Call prgbar_Close()
            Call Error_Msg(ex, Me.Name, AssignValue_Internal(70 + 92, 1642 + 92))
            MsgBox(ex.Message.ToString)
            Exit Sub
        End Try
        Dim myWorkBook As IWorkbook = SpreadsheetControl1.Document
        ' This line and the next sit outside any Try, so an exception here goes to the caller
        ' while the progress bar is still open.
        objCommon.Sheet_Name_xbrl = myWorkBook.Worksheets.Item(AssignValue_Maintained(AssignValue_Internal(70, 822) & AssignValue_Internal(70 + 92, 1131)))
        ' BottomRowIndex is the zero-based index of the last used row, and the loop starts at
        ' index 2. A range ending at index 120 gives rows 2 to 120, which is at most 119 table
        ' rows.
        Dim maxRows = objCommon.Sheet_Name_xbrl.GetDataRange.BottomRowIndex
        ' Suspends control updates while cells are read. The Finally at the end always pairs it
        ' with EndUpdate.
        myWorkBook.BeginUpdate()
        Call Error_Msg(AssignValue_Internal(238 + 92, 483 + 92), AssignValue_Internal(70 + 92, 33273), AssignValue_Internal(70 + 92, 1642 + 92))
        Call status_mast_update("")
        directorRowsAdded = 0
        Try


            Dim i As Double

            For i = 2 To maxRows

                ' The first row whose columns A and D are both blank after trimming ends the
                ' import, even if used rows follow it.
                If Strings.Trim(objCommon.Sheet_Name_xbrl.Cells(i, 0).DisplayText.ToString) = "" And Strings.Trim(objCommon.Sheet_Name_xbrl.Cells(i, 3).DisplayText.ToString) = "" Then
                    Exit For
                Else
                    ' The addition runs before the joins, so a maxRows of 120 shows 121.
                    ' directorRowsAdded counts the rows already added, not including this one.
                    Call status_mast_update(AssignValue_Internal(70 + 92, 1504) & maxRows + 1 & AssignValue_Internal(70 + 92, 1562) & directorRowsAdded)
                End If

                ' The new row takes tblAdd's schema, and each column is then set by name.
                Dim ROW1 As DataRow = tblAdd.NewRow()
                ROW1.Item(AssignValue_Internal(70 + 92, 47 + 92)) = (objCommon.Sheet_Name_xbrl.Cells(i, 0).DisplayText.ToString)
                ROW1.Item(AssignValue_Internal(70 + 92, 356 + 92)) = (objCommon.Sheet_Name_xbrl.Cells(i, 1).DisplayText.ToString)
                ROW1.Item(AssignValue_Internal(70 + 92, 369 + 92)) = (objCommon.Sheet_Name_xbrl.Cells(i, 2).DisplayText.ToString)

                ROW1.Item(AssignValue_Internal(70 + 92, 382 + 92)) = cls_ConvertToAlphabateXBRL(objCommon.Sheet_Name_xbrl.Cells(i, 3).DisplayText.ToString)
                ROW1.Item(AssignValue_Internal(70 + 92, 395 + 92)) = (objCommon.Sheet_Name_xbrl.Cells(i, 4).DisplayText.ToString)
                ROW1.Item(AssignValue_Internal(70 + 92, 418 + 92)) = (objCommon.Sheet_Name_xbrl.Cells(i, 5).DisplayText.ToString)
                ROW1.Item(AssignValue_Internal(70 + 92, 450 + 92)) = (objCommon.Sheet_Name_xbrl.Cells(i, 6).DisplayText.ToString)
                ' Val reads only the leading numeric part of the display text, so "12abc" gives
                ' 12, blank gives 0, and a formatted "1,234" gives 1.
                ROW1.Item(AssignValue_Internal(70 + 92, 461 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 7).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 484 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 8).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 511 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 9).DisplayText.ToString))
                ' These three columns are always set to zero rather than read from the sheet.
                ROW1.Item(AssignValue_Internal(70 + 92, 2915 + 92)) = 0
                ROW1.Item(AssignValue_Internal(70 + 92, 2966 + 92)) = 0
                ROW1.Item(AssignValue_Internal(70 + 92, 540 + 92)) = 0
                ROW1.Item(AssignValue_Internal(70 + 92, 593 + 92)) = Val(ROW1.Item(AssignValue_Internal(70 + 92, 484 + 92))) + Val(ROW1.Item(AssignValue_Internal(70 + 92, 511 + 92)))
                ROW1.Item(AssignValue_Internal(70 + 92, 626 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 11).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 653 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 12).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 676 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 13).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 4680 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 14).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 4715 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 15).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 4743 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 16).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 709 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 17).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 738 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 18).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 755 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 19).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 2251 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 20).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 774 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 21).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 783 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 22).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 804 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 23).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 5159 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 24).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 5185 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 24).DisplayText.ToString))
                ROW1.Item(AssignValue_Internal(70 + 92, 862 + 92)) = Val((objCommon.Sheet_Name_xbrl.Cells(i, 25).DisplayText.ToString))


                ' The row stays in the Added state until AcceptChanges.
                tblAdd.Rows.Add(ROW1)
                directorRowsAdded += 1
            Next i

            ' AcceptChanges marks every row in tblAdd as Unchanged, so GetChanges or a RowState
            ' check will no longer show these rows as new.
            If directorRowsAdded > 0 Then

                tblAdd.AcceptChanges()

            End If

            Call prgbar_Close()

            Call Error_Msg(AssignValue_Internal(70 + 92, 1612 + 92), AssignValue_Internal(70 + 92, 33273), AssignValue_Internal(70 + 92, 1642 + 92))
        Catch ex As Exception
            Call prgbar_Close()
            Call Error_Msg(ex, Me.Name, AssignValue_Internal(70 + 92, 1642 + 92))
            MsgBox(ex.Message.ToString)
        Finally
            ' Runs on both success and failure, so the workbook is never left in update mode once
            ' BeginUpdate has run.
            myWorkBook.EndUpdate()
        End Try

    End Sub


End Class
End Namespace
