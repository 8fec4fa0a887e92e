' Reads each filled row of the liabilities worksheet in the spreadsheet control into the
' dtLiabilities table, with one DataRow per sheet row. Reading starts at row index 2 and stops at
' the first row whose columns 0, 2 and 4 are all blank. While rows are read, the document is held
' in a batch update. When a row has no interest amount or day count but does have a property type,
' its PAN is replaced by a lookup on the deductor worksheet that matches the deposited TDS amount.
Imports ExcelTestVB.ClsMain
Imports System.Data.OleDb
Imports System.Threading

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Dim cce1b84289db57db281ceea738c3c22ac As Integer
    Dim RowsRead As Double

    ''' <summary>
    ''' PrepareLiabilityTable runs before any row is added, and the status is refreshed before and
    ''' after reading.
    ''' </summary>
    Private Sub CreateLiabilityData()

        ClsMain.LogBLC("Started.", Me.Name, "CreateLiabilityData()")
        PrepareLiabilityTable()
        ClsMain.LogBLC("Complete.", Me.Name, "CreateLiabilityData()")
        Dim pClass As String = ""
        Dim lastRowForLiabilities As Integer
        Dim sFinal As New System.Text.StringBuilder()
        Dim x As Integer = 0
        Dim batchStarted As Boolean = False
        Dim eventWaitHandle As Threading.ManualResetEvent = Nothing
        Try
            RowsRead = 0


            DocBLC = SpreadsheetControl1.Document
            WsBLC = DocBLC.Worksheets(WsLiabilities)
            Dim rg As DevExpress.Spreadsheet.Range
            rg = WsBLC.GetDataRange()

            ' This is only an upper bound for the loop, which normally ends sooner at the
            ' blank-row check. For example, a bottom data row index of 50 allows scanning up to
            ' index 150.
            lastRowForLiabilities = WsBLC.GetDataRange.BottomRowIndex + 100
            ApplyLiabilityFormat()

            ' The batch flag records that BeginUpdate has run, so EndUpdate is called exactly
            ' once, either after the loop or in the Catch block.
            CType(DocBLC, DevExpress.Utils.IBatchUpdateable).BeginUpdate()
            batchStarted = True
            Dim ev(0) As IntPtr
            eventWaitHandle = New Threading.ManualResetEvent(False)
            ev(0) = eventWaitHandle.SafeWaitHandle.DangerousGetHandle()

            cce1b84289db57db281ceea738c3c22ac = 0
            RefreshStatus()
            ClsMain.LogBLC("Reading liabilities.", Me.Name, "CheckStuff()")

            ' Cell indexes are zero-based, so rows 0 and 1 are never read.
            For x = 2 To lastRowForLiabilities

                ' A row that is blank in these three columns ends the read even if its other
                ' columns hold data.
                Select Case Trim(WsBLC.Cells(x, 0).DisplayText.ToString) = "" And _
                Trim(WsBLC.Cells(x, 4).DisplayText.ToString) = "" And _
                Trim(WsBLC.Cells(x, 2).DisplayText.ToString) = ""

                    Case True
                        Exit For
                End Select


                ' RowsRead fills both No and GridNo, so rows are numbered 1, 2, 3 in read order
                ' whatever their sheet row.
                RowsRead = RowsRead + 1

                Dim row As DataRow = dtLiabilities.NewRow()

                Dim NumLiabilitiesTyp As Integer = CInt(RowsRead)


                row("No") = RowsRead
                row("Financial_Year") = WsBLC.Cells(x, 0).DisplayText

                row("GridNo") = RowsRead

                row("Date") = WsBLC.Cells(x, 1).DisplayText

                row("InstTyp") = WsBLC.Cells(x, 2).DisplayText.ToUpper
                row("InstName") = WsBLC.Cells(x, 3).DisplayText

                row("PAN") = WsBLC.Cells(x, 4).DisplayText
                ' Val reads the leading numeric part of the text and gives 0 for empty or
                ' non-numeric text. For example, "12abc" becomes 12.
                row("InterestAmount") = Val(WsBLC.Cells(x, 5).DisplayText)
                row("DeducteeTyp") = WsBLC.Cells(x, 6).DisplayText
                row("InterestTyp") = WsBLC.Cells(x, 7).DisplayText
                row("Percentage") = Val(WsBLC.Cells(x, 8).DisplayText)
                row("Remark") = WsBLC.Cells(x, 9).DisplayText.ToString
                row("OtherAmountTyp") = Val(WsBLC.Cells(x, 10).DisplayText)
                row("InterestFromIncomeTaxRefund") = Val(WsBLC.Cells(x, 11).DisplayText)
                row("InterestFromOthers") = Val(WsBLC.Cells(x, 12).DisplayText)
                row("TotalAmount") = Val(WsBLC.Cells(x, 13).DisplayText)
                row("AccountNo") = WsBLC.Cells(x, 14).DisplayText


                row("ITK_5A") = Val(WsBLC.Cells(x, 15).DisplayText)
                row("PropertyAddress") = WsBLC.Cells(x, 16).DisplayText
                row("propertyType") = WsBLC.Cells(x, 17).DisplayText
                row("NumberOfDays") = Val(WsBLC.Cells(x, 18).DisplayText.ToString & "")
                row("UndertheHeadSource") = WsBLC.Cells(x, 19).DisplayText

                ' Only the first non-empty column 19 value is kept, and only if no head source was
                ' already set before this read.
                If ClsMain.sHeadSource.Trim() = "" Then
                    If WsBLC.Cells(x, 19).DisplayText.ToString <> "" Then
                        ClsMain.sHeadSource = WsBLC.Cells(x, 19).DisplayText.ToString
                    End If
                End If

                row("TDSDeposited") = WsBLC.Cells(x, 20).DisplayText
                row("TDSAmountDeposited") = Val(WsBLC.Cells(x, 21).DisplayText)
                row("ManuallyAddedInterestAmount") = Val(WsBLC.Cells(x, 22).DisplayText)
                row("SecAdjustment") = Val(WsBLC.Cells(x, 23).DisplayText)

                ' The PAN lookup runs only when interest and days both parse to 0 and column 17 is
                ' filled.
                If Val(row("InterestAmount")) = 0 And Val(row("NumberOfDays")) = 0 And WsBLC.Cells(x, 17).DisplayText <> "" Then
                    row("PAN") = GetPANByTDSAmount(Val(row("TDSAmountDeposited")))
                End If

                dtLiabilities.Rows.Add(row)

            Next

            ' AcceptChanges marks the added rows as Unchanged; it is skipped when no row was read.
            If RowsRead > 0 Then
                dtLiabilities.AcceptChanges()
            End If

            CType(DocBLC, DevExpress.Utils.IBatchUpdateable).EndUpdate()
            batchStarted = False

            RefreshStatus()

            ' The message depends on ClsMain.dLiabilityCount rather than on RowsRead.
            If ClsMain.dLiabilityCount < 1 Then
                MsgBox("Liabilty detail not found....Please check it once again.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")
            End If

        Catch Excep As Exception
            If batchStarted Then CType(DocBLC, DevExpress.Utils.IBatchUpdateable).EndUpdate()
            RefreshStatus()
            ClsMain.LogBLC(Excep, Me.Name, "CheckStuff()")
            MsgBox(Excep.Message.ToString)
        Finally
            If eventWaitHandle IsNot Nothing Then eventWaitHandle.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The deductor worksheet is scanned from row index 2 through one row past its data range. The
    ''' amount is compared with column 12 when sFlowType is "B" and with column 13 otherwise. The
    ''' result is column 0 of the first matching row, or an empty string when no row matches.
    ''' </summary>
    Private Function GetPANByTDSAmount(TDSAmountDeposited As Double) As String

        Dim tempPAN As String = ""
        Dim ret As String
        Try

            WsTDS = DocBLC.Worksheets(WsDeductor)
            Dim lastRowDeductorValidation As Integer = WsTDS.GetDataRange.BottomRowIndex + 1
            If sFlowType = "B" Then
                For i As Integer = 2 To lastRowDeductorValidation
                    ' The match uses exact Double equality. For example, 1500 matches only a cell
                    ' whose text parses to exactly 1500.
                    If Val(WsTDS.Cells(i, 12).Value.ToString) = TDSAmountDeposited Then
                        tempPAN = WsTDS.Cells(i, 0).Value.ToString

                        Exit For
                    End If
                Next
            Else
                For i As Integer = 2 To lastRowDeductorValidation
                    If Val(WsTDS.Cells(i, 13).Value.ToString) = TDSAmountDeposited Then
                        tempPAN = WsTDS.Cells(i, 0).Value.ToString

                        Exit For
                    End If
                Next
            End If
            ret = tempPAN
        Catch er As Exception

        End Try
        Return ret

    End Function
End Class
End Namespace
