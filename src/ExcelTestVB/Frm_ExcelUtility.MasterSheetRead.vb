' Reads the "Master" worksheet of the spreadsheet control into RegularExcel_Table, one DataRow per
' sheet row, and provides a helper that turns database values into strings. Genereate_Query walks
' the rows from the third sheet row down and stops at the first row whose columns 0, 2 and 4 are
' all blank. It maps fixed column positions to named table columns and uses Val for numeric
' fields. It also fills FocusLevel_Str from the sheet when that field is still blank. Document
' updates are held between BeginUpdate and EndUpdate, and EndUpdate runs on both the success and
' the error path.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web
Imports BrasatiaPostActivity.Utility
Imports DevExpress.Spreadsheet.Forms
Imports DevExpress.Spreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Model
Imports unvell.ReoGrid
Imports unvell.ReoGrid.IO.OpenXML.Schema
Imports DevExpress.Utils
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.DrawingSystem
Imports System.Text

Namespace ExcelTestVB

Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Private Sub Genereate_Query()
        NewConnection()
        Dim Sb As New System.Text.StringBuilder
        Dim irow As Integer = 0
        ' Records whether BeginUpdate has run, so the error handler calls EndUpdate only when it
        ' is needed.
        Dim updateStarted As Boolean = False

        Try

            RowsRead = 0
            Ssheet = SpreadsheetControl1.Document
            WorkSheet = Ssheet.Worksheets("Master")
            Dim DRange As DevExpress.Spreadsheet.Range = WorkSheet.GetDataRange

            ' The loop bound goes 100 rows past the data range. For example, if BottomRowIndex is
            ' 49, irow runs from 2 to 149. The blank-row test below normally ends the loop
            ' earlier.
            Dim lastdatarow As Integer = (WorkSheet.GetDataRange.BottomRowIndex) + 100
            Ssheet.BeginUpdate()
            updateStarted = True

            Dim JobDone As New System.Threading.ManualResetEvent(False)
            Dim ManualEvents() As IntPtr = {JobDone.SafeWaitHandle.DangerousGetHandle}
            cce1b84289db57db281ceea738c3c22ac = 0
            Call MyErrorHandler("", "", "Results")
            ' Cell indexes are zero-based, so irow 2 is the third sheet row. The first two rows
            ' are skipped.
            For irow = 2 To lastdatarow

                ' All three key cells must be blank to stop. A row with only a segment, a sales
                ' org or a dealer code is still read.
                If Trim(WorkSheet.Cells(irow, 0).DisplayText.ToString) = "" And Trim(WorkSheet.Cells(irow, 4).DisplayText.ToString) = "" And Trim(WorkSheet.Cells(irow, 2).DisplayText.ToString) = "" Then
                    Exit For
                End If

                Dim CurrRow As DataRow
                Dim ShtRow As Integer

                RowsRead = RowsRead + 1
                CurrRow = RegularExcel_Table.NewRow()
                ' SNo holds a running count of rows read, not the sheet row index. For example,
                ' sheet row index 2 gives SNo 1.
                ShtRow = RowsRead
                CurrRow("SNo") = RowsRead
                CurrRow("Segment") = WorkSheet.Cells(irow, 0).DisplayText
                CurrRow("State") = RowsRead
                ' Val reads the leading number of the text and gives 0 for blank or non-numeric
                ' text. For example, "12abc" becomes 12 and "" becomes 0.
                CurrRow("Category") = Val(WorkSheet.Cells(irow, 1).DisplayText)
                CurrRow("SalesOrg") = WorkSheet.Cells(irow, 2).DisplayText.ToUpper
                CurrRow("City_Code") = WorkSheet.Cells(irow, 3).DisplayText
                CurrRow("Dealer_Code") = WorkSheet.Cells(irow, 4).DisplayText
                CurrRow("DealerCode_GIS") = Val(WorkSheet.Cells(irow, 5).DisplayText)
                CurrRow("Department") = WorkSheet.Cells(irow, 6).DisplayText
                CurrRow("Login_Status") = WorkSheet.Cells(irow, 7).DisplayText.Trim
                CurrRow("Sales_Rep") = Val(WorkSheet.Cells(irow, 8).DisplayText)

                CurrRow("JessiID") = WorkSheet.Cells(irow, 9).DisplayText.ToString
                CurrRow("Dealer_AssetNo") = Val(WorkSheet.Cells(irow, 10).DisplayText)
                CurrRow("FocusDealer") = Val(WorkSheet.Cells(irow, 11).DisplayText)
                CurrRow("Category_Class") = Val(WorkSheet.Cells(irow, 12).DisplayText)
                CurrRow("Sales_Potential") = Val(WorkSheet.Cells(irow, 13).DisplayText)
                CurrRow("Position") = WorkSheet.Cells(irow, 14).DisplayText
                CurrRow("Employe_No") = Val(WorkSheet.Cells(irow, 15).DisplayText)
                CurrRow("Head_Quater") = WorkSheet.Cells(irow, 16).DisplayText
                CurrRow("Designation") = WorkSheet.Cells(irow, 17).DisplayText
                CurrRow("Employee_LevelId") = Val(WorkSheet.Cells(irow, 18).DisplayText)

                ' The level is looked up from the designation only when both the GIS dealer code
                ' and the level evaluate to 0 and a designation is present. For example, GIS ""
                ' with level "" and designation text present triggers GetEmployeeLevelId.
                If Val(CurrRow("DealerCode_GIS")) = 0 And Val(CurrRow("Employee_LevelId")) = 0 And WorkSheet.Cells(irow, 17).DisplayText <> "" Then
                    CurrRow("Employee_LevelId") = GetEmployeeLevelId(CurrRow("Designation").ToString())
                End If

                CurrRow("Status") = WorkSheet.Cells(irow, 19).DisplayText

                ' FocusLevel_Str is a class field and is set only while blank. It takes column 19
                ' from the first row that has it, and later rows and later calls leave it
                ' unchanged.
                If FocusLevel_Str.Trim = "" Then
                    If WorkSheet.Cells(irow, 19).DisplayText.ToString() <> "" Then
                        FocusLevel_Str = WorkSheet.Cells(irow, 19).DisplayText.ToString()

                    End If
                End If

                CurrRow("Joining_Date") = WorkSheet.Cells(irow, 20).DisplayText
                CurrRow("DealerCode_Move") = WorkSheet.Cells(irow, 21).DisplayText
                CurrRow("DealerName_Move") = WorkSheet.Cells(irow, 22).DisplayText
                CurrRow("MOnth_Move") = WorkSheet.Cells(irow, 23).DisplayText.ToString
                CurrRow("SalesRep_Move") = WorkSheet.Cells(irow, 24).DisplayText
                CurrRow("Zone_Move") = WorkSheet.Cells(irow, 25).DisplayText
                CurrRow("State_Move") = WorkSheet.Cells(irow, 26).DisplayText
                CurrRow("Segment_Move") = WorkSheet.Cells(irow, 27).DisplayText
                CurrRow("Category_Move") = WorkSheet.Cells(irow, 28).DisplayText
                CurrRow("CLass_Move") = WorkSheet.Cells(irow, 29).DisplayText
                CurrRow("HigherDealer") = WorkSheet.Cells(irow, 30).DisplayText
                CurrRow("Dealer_Potential") = Val(WorkSheet.Cells(irow, 31).DisplayText)

                ' This assignment replaces the MOnth_Move value taken from column 23, so the row
                ' keeps column 34's text.
                CurrRow("MOnth_Move") = WorkSheet.Cells(irow, 34).DisplayText
                ' Value.ToString gives the raw cell value rather than its formatted display text.
                CurrRow("DSE_Emp_Code") = WorkSheet.Cells(irow, 35).Value.ToString()
                CurrRow("DSE_Emp_Name") = WorkSheet.Cells(irow, 36).Value.ToString()
                CurrRow("Mobile_No") = Val(WorkSheet.Cells(irow, 37).DisplayText)


                CurrRow("Normal_ProjectworkWeight") = Val(WorkSheet.Cells(irow, 38).DisplayText)
                CurrRow("carry_forward") = Val(WorkSheet.Cells(irow, 39).DisplayText)
                If WorkSheet.Cells(irow, 40).DisplayText.Trim.ToUpper() = "Dse" Or WorkSheet.Cells(irow, 40).DisplayText.Trim.ToUpper() = "DSE" Then
                    CurrRow("Designation_Info") = "DSE"
                Else
                    CurrRow("Designation_Info") = "ASE"
                End If
                RegularExcel_Table.Rows.Add(CurrRow)

            Next
            ' AcceptChanges marks the added rows as unchanged. It is skipped when no row was read.
            If RowsRead > 0 Then
                RegularExcel_Table.AcceptChanges()

            End If
            Call MyErrorHandler("", "", "Results")


            ' The flag is cleared before EndUpdate, so an exception thrown by EndUpdate itself
            ' does not cause a second EndUpdate in the handler.
            updateStarted = False
            Ssheet.EndUpdate()
        Catch ex As Exception
            If updateStarted Then Ssheet.EndUpdate()
            ' CloseConnection runs only on the error path here.
            CloseConnection()
            Call MyErrorHandler(ex, Me.Name, "Results")
            MsgBox(ex.Message.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Maps DBNull and Nothing to an empty string and converts the other supported types to text.
    ''' </summary>
    Public Function NullCheckString(ByVal NewVal As Object) As String
        If TypeOf (NewVal) Is System.DBNull OrElse NewVal Is Nothing Then
            NullCheckString = ""
        Else
            If TypeOf (NewVal) Is System.String Then
                NullCheckString = NewVal

            ElseIf TypeOf (NewVal) Is System.DateTime Then
                ' The DateTime is converted through the implicit conversion to String, so its
                ' format follows the current culture.
                NullCheckString = NewVal

            ElseIf TypeOf (NewVal) Is System.Boolean Then
                If NewVal = True Then
                    NullCheckString = "True"
                Else
                    NullCheckString = "False"
                End If
            ElseIf TypeOf (NewVal) Is System.Int32 Or TypeOf (NewVal) Is System.Decimal Or TypeOf (NewVal) Is System.Int64 Or TypeOf (NewVal) Is System.Double Or TypeOf (NewVal) Is System.Single Or TypeOf (NewVal) Is Long Or TypeOf (NewVal) Is Integer Or TypeOf (NewVal) Is Int16 Or TypeOf (NewVal) Is SByte Then
                ' Str adds a leading space for non-negative numbers. For example, 5 gives " 5" and
                ' -5 gives "-5". Any type not listed, such as Byte, gets no assignment and returns
                ' Nothing.
                NullCheckString = Str(NewVal)
            End If
        End If
    End Function
End Class

End Namespace
