' Loads the "TDS_Regular" sheet of the form's DevExpress spreadsheet into the dt_FillExcelData
' table, one DataRow per sheet row. FillExcelData_Multi suspends spreadsheet updates and walks
' rows from index 2 down to the first row whose columns 0, 2 and 4 are all blank. For each row it
' maps fixed column positions onto the table's named columns and normalizes the yes/no flag cells.
' It reports progress through ChangeActivityStatus before and after the scan, and it shows the
' activity log at the end on both success and failure.
Imports ExcelTestVB.CustomHelpers
Imports BrasatiaPost.PostActivity.clsPostActivity
Imports unvell.ReoGrid
Imports unvell.ReoGrid.IO
Imports unvell.ReoGrid.IO.OpenXML.Schema
Imports Microsoft.Win32
Imports MySql.Data.MySqlClient
Imports System.Math
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles
Imports System.Data.OleDb
Imports BrasatiaPost.PostActivity
Imports System.Web
Imports System.Net.Mail
Imports WatiN.Core
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to 0 at the start of each load, and the load sets it nowhere else.
    ''' </summary>
    Private blnImportSuccess_PK As Integer
    ''' <summary>
    ''' Counts the rows added in the current load. Its running value becomes both c_ID and
    ''' c_ActivityID, so the rows are numbered 1, 2, 3 and so on in sheet order.
    ''' </summary>
    Private d_RowCount As Double
    Private i_RowPointer As Integer

    'Multi Support of TDS Regular

    Private Sub FillExcelData_Multi()
        Call clearActiveLog()
        Dim c As Integer = 0
        Dim blnUpdating As Boolean = False
        Try
            d_RowCount = 0
            ExApp = SpreadsheetControl1.Document
            wSheet = ExApp.Worksheets.Item("TDS_Regular")
            wSheet.GetDataRange()

            ' BeginUpdate is paired with EndUpdate on both paths. blnUpdating records that
            ' BeginUpdate was called, so the Catch block ends only an update that was actually
            ' begun.
            ExApp.BeginUpdate()
            blnUpdating = True

            ' Upper bound of the scan. With a data range ending at row index 50, the loop may run
            ' to 150, but it normally stops earlier at the first blank row.
            Dim lastRowPurchaseGrid As Integer = wSheet.GetDataRange().BottomRowIndex + 100
            Dim mEvent1 As New System.Threading.ManualResetEvent(False)
            Dim hList(0) As IntPtr
            hList(0) = mEvent1.SafeWaitHandle.DangerousGetHandle()

            blnImportSuccess_PK = 0

            Call ChangeActivityStatus("Data", "4", "")

            ' Cell indexes are zero-based, so starting at 2 skips the sheet's first two rows.
            For c = 2 To lastRowPurchaseGrid
                ' A row ends the import only when columns 0, 2 and 4 are all blank after trimming.
                ' A row with any of those three filled is imported even if every other cell is
                ' empty.
                If Trim(wSheet.Cells(c, 0).DisplayText.ToString()) = "" And Trim(wSheet.Cells(c, 4).DisplayText.ToString()) = "" And Trim(wSheet.Cells(c, 2).DisplayText.ToString()) = "" Then
                    Exit For
                End If
                Select Case 1
                    Case 1
                        d_RowCount = d_RowCount + 1
                        Dim Row1 As System.Data.DataRow = dt_FillExcelData.NewRow()

                        Row1(c_ID) = d_RowCount
                        Row1(c_RowID) = wSheet.Cells(c, 0).DisplayText
                        Row1(c_ActivityID) = d_RowCount
                        ' Text fields are stored as shown. For the numeric fields Val keeps only
                        ' the leading numeric part, so "12abc" gives 12, and blank text gives 0.
                        Row1(c_Customer_Name) = wSheet.Cells(c, 1).DisplayText
                        ' PAN is upper-cased, so "abcde1234f" is stored as "ABCDE1234F".
                        Row1(c_PAN_No) = wSheet.Cells(c, 2).DisplayText.ToUpper()
                        Row1(c_Is_Compnay) = wSheet.Cells(c, 3).DisplayText
                        Row1(c_Date_Of_Birth) = wSheet.Cells(c, 4).DisplayText
                        Row1(c_Father_Name) = wSheet.Cells(c, 5).DisplayText
                        Row1(c_Section_Code) = Val(wSheet.Cells(c, 6).DisplayText)
                        Row1(c_Nature_Of_Payment) = wSheet.Cells(c, 7).DisplayText
                        Row1(c_Mobile_No) = wSheet.Cells(c, 8).DisplayText
                        Row1(c_Email_ID) = wSheet.Cells(c, 9).DisplayText
                        ' Unlike the other amounts, the TDS amount is kept as the shown text
                        ' rather than passed through Val.
                        Row1(c_TDS_Amount) = wSheet.Cells(c, 10).DisplayText.ToString()
                        Row1(c_Total_Amount_Credited) = Val(wSheet.Cells(c, 11).DisplayText)
                        Row1(c_Total_TDS_Deposited) = Val(wSheet.Cells(c, 12).DisplayText)
                        Row1(c_Amount_Credited) = Val(wSheet.Cells(c, 13).DisplayText)
                        Row1(c_Date_Of_Credit) = wSheet.Cells(c, 14).DisplayText
                        Row1(c_Add1) = wSheet.Cells(c, 15).DisplayText
                        Row1(c_Add_State) = Val(wSheet.Cells(c, 16).DisplayText)
                        Row1(c_Add2) = wSheet.Cells(c, 17).DisplayText
                        Row1(c_Add3) = wSheet.Cells(c, 18).DisplayText
                        Row1(c_Add_PinCode) = Val(wSheet.Cells(c, 19).DisplayText)
                        Row1(c_Add_Country) = wSheet.Cells(c, 20).DisplayText

                        ' The first non-blank country text seen in column 20 is copied into
                        ' gClass_PublicMethods, but only while that field is still blank. Because
                        ' it is not reset here, a value from an earlier load is kept.
                        If gClass_PublicMethods.Trim() = "" Then
                            If wSheet.Cells(c, 20).DisplayText.ToString() <> "" Then
                                gClass_PublicMethods = wSheet.Cells(c, 20).DisplayText.ToString()
                            End If
                        End If

                        Row1(c_Email_Address) = wSheet.Cells(c, 21).DisplayText

                        ' Flag columns 29, 30 and 31 accept "Yes"/"Y" or "No"/"N" in any case and
                        ' with surrounding spaces, and store "Y" or "N". Anything else, including
                        ' a blank cell, becomes an empty string.
                        If UCase(Trim(wSheet.Cells(c, 29).DisplayText)) = "YES" Or UCase(Trim(wSheet.Cells(c, 29).DisplayText)) = "Y" Then
                            Row1(c_Select) = "Y"
                        ElseIf UCase(Trim(wSheet.Cells(c, 29).DisplayText)) = "NO" Or UCase(Trim(wSheet.Cells(c, 29).DisplayText)) = "N" Then
                            Row1(c_Select) = "N"
                        Else
                            Row1(c_Select) = ""
                        End If

                        If UCase(Trim(wSheet.Cells(c, 30).DisplayText)) = "YES" Or UCase(Trim(wSheet.Cells(c, 30).DisplayText)) = "Y" Then
                            Row1(c_PostStatus) = "Y"
                        ElseIf UCase(Trim(wSheet.Cells(c, 30).DisplayText)) = "NO" Or UCase(Trim(wSheet.Cells(c, 30).DisplayText)) = "N" Then
                            Row1(c_PostStatus) = "N"
                        Else
                            Row1(c_PostStatus) = ""
                        End If

                        If UCase(Trim(wSheet.Cells(c, 31).DisplayText)) = "YES" Or UCase(Trim(wSheet.Cells(c, 31).DisplayText)) = "Y" Then
                            Row1(c_Is_Deductor) = "Y"
                        ElseIf UCase(Trim(wSheet.Cells(c, 31).DisplayText)) = "NO" Or UCase(Trim(wSheet.Cells(c, 31).DisplayText)) = "N" Then
                            Row1(c_Is_Deductor) = "N"
                        Else
                            Row1(c_Is_Deductor) = ""
                        End If
                        Row1(c_Deductor_Email_ID) = wSheet.Cells(c, 32).DisplayText
                        Row1(c_Deducte_Name) = wSheet.Cells(c, 33).DisplayText

                        ' Column 34 works differently: only "Yes"/"Y" gives "Y", and blank or any
                        ' other text gives "N".
                        If UCase(Trim(wSheet.Cells(c, 34).DisplayText)) = "YES" Or UCase(Trim(wSheet.Cells(c, 34).DisplayText)) = "Y" Then
                            Row1(c_IsVT_Accno_Freeze_All) = "Y"
                        Else
                            Row1(c_IsVT_Accno_Freeze_All) = "N"
                        End If
                        dt_FillExcelData.Rows.Add(Row1)
                End Select
            Next
            ' AcceptChanges marks the added rows as unchanged. It is skipped when no row was read.
            If d_RowCount > 0 Then dt_FillExcelData.AcceptChanges()

            ExApp.EndUpdate()
            blnUpdating = False
            mEvent1.Dispose()

            Call ExportLogShow()

            Call ChangeActivityStatus("Completed", "4", "")

            ' The message box is shown, and i_CountActiveLogCall incremented, only when
            ' i_ActiveLog is below 1 after the scan.
            If i_ActiveLog < 1 Then
                i_CountActiveLogCall = i_CountActiveLogCall + 1
                MsgBox("Check your ActiveLog Panel For Error Information", vbInformation, "Error-Information")
            End If
        Catch ex As Exception
            ' Rows added before the failure stay in dt_FillExcelData without AcceptChanges. The
            ' log is still shown, and the exception is passed to ChangeActivityStatus before its
            ' message is displayed.
            If blnUpdating Then ExApp.EndUpdate()
            Call ExportLogShow()
            Call ChangeActivityStatus(ex, Me.Name, "")
            MsgBox(ex.Message.ToString())
        End Try
    End Sub

End Class
End Namespace
