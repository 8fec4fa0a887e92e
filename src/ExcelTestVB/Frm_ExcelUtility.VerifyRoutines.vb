Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>What the checks know of the verification in progress; the challan, section and date
    ''' checks name it Thswip, SheetState and SpreadSheetContainer.</summary>
    Private NotInheritable Class VerifyContext
        ''' <summary>
        ''' The form that owns the sheet. The sheet properties below all read and write this form's
        ''' single verifySheet field, so a change made through one name shows through every other.
        ''' </summary>
        Private ReadOnly owner As Frm_ExcelUtility

        Public Sub New(owner As Frm_ExcelUtility)
            Me.owner = owner
        End Sub

        ''' <summary>
        ''' Setting this property changes the form's verifySheet. Every later check that reads
        ''' verifySheet, ActiveSheet or grid then works on the new sheet.
        ''' </summary>
        Public Property Worksheets_Grid As Worksheet
            Get
                Return owner.verifySheet
            End Get
            Set(value As Worksheet)
                owner.verifySheet = value
            End Set
        End Property

        ''' <summary>
        ''' ActiveSheet and grid are read-only views of the same sheet that Worksheets_Grid reads.
        ''' </summary>
        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return owner.verifySheet
            End Get
        End Property

        Public ReadOnly Property grid As Worksheet
            Get
                Return owner.verifySheet
            End Get
        End Property

        ''' <summary>
        ''' This is read from ModGlobal on each access, so it follows any later change to the global
        ''' workbook.
        ''' </summary>
        Public ReadOnly Property ReoGrid As IWorkbook
            Get
                Return ModGlobal.workbook
            End Get
        End Property

        Public ReadOnly Property FinancialYear As String
            Get
                Return ModGlobal.financialYear
            End Get
        End Property

        ''' <summary>
        ''' Val reads only the leading digits of the financial year. So "2023" gives 2024, and a
        ''' blank or non-numeric year gives 1.
        ''' </summary>
        Public ReadOnly Property AssessmentYearCheck As Double
            Get
                Return Val(ModGlobal.financialYear) + 1
            End Get
        End Property

        Public ReadOnly Property ZoneCode As String
            Get
                Return ModGlobal.formType
            End Get
        End Property

        Public ReadOnly Property NumberdesignFormat As String = ""
        Public Property NumberOfChallanVerificationRowStart As Integer

        ''' <summary>
        ''' All three values are passed straight to LogFile.ShowLog.
        ''' </summary>
        Public Sub LogMessage(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
            LogFile.ShowLog(message, source, detail)
        End Sub

        Public Sub ShowStatus(ByVal message As String)
            ModGlobal.UpdateStatus(message)
        End Sub
    End Class

    ''' <summary>
    ''' Thswip creates this on first use and then keeps it. Thswip, SheetState and
    ''' SpreadSheetContainer therefore all return this one context.
    ''' </summary>
    Private verifyState As VerifyContext

    Private ReadOnly Property Thswip As VerifyContext
        Get
            If verifyState Is Nothing Then verifyState = New VerifyContext(Me)
            Return verifyState
        End Get
    End Property

    Private ReadOnly Property SheetState As VerifyContext
        Get
            Return Thswip
        End Get
    End Property

    Private ReadOnly Property SpreadSheetContainer As VerifyContext
        Get
            Return Thswip
        End Get
    End Property

    ' The challan verification's totals and its rows, one per verified challan.
    Private NumberOfChallanVerificationRowTotal As Integer
    Private TotalOfChallanAmountSum As Double
    Private ChallanVerificationDataTable As DataTable
    Private Sno As String

    ''' <summary>Starts the challan rows anew, with a column for each challan field the check records.</summary>
    Private Sub DgvError2()
        ' Replacing the table discards every earlier challan row and column, so a second call
        ' starts from an empty table.
        ChallanVerificationDataTable = New DataTable()
        ' Each key is looked up through ExcelUtility_Work_Sheet to get a column name. The table
        ' gets one Object column per key, in this order.
        For Each key In {20896, 22734, 32429, 23944, 32454, 32481, 32516, 32557, 32572, 32625, 32648, 32663, 32710, 32791, 32818, 24276, 32853, 32872, 32897, 32930, 32975, 33042, 33071, 33094, 33153}
            ChallanVerificationDataTable.Columns.Add(ExcelUtility_Work_Sheet(key), GetType(Object))
        Next
    End Sub

    Private Sub ChallanError(ByVal r As Double, ByVal c As Double, ByVal message As String)
        ' CInt rounds to the nearest even integer, so a row of 2.5 becomes 2.
        Dim cell As Cell = verifySheet.Cells(CInt(r), CInt(c))
        cell.FillColor = Color.Red
        ' Cell indexes are zero-based, so the reported row is r + 1. For example, r = 3 is
        ' reported as row 4.
        ErrorMessage2(verifySheet.Name, r + 1, cell.DisplayText, message, cell.GetReferenceA1(), "")
    End Sub

    Private Sub CheckAccountNo(ByVal r As Double, ByVal c As Double)
        ' Only a cell that is blank after trimming is flagged. Any other text passes.
        If Trim(verifySheet.Cells(CInt(r), CInt(c)).DisplayText) = "" Then ChallanError(r, c, "Blank")
    End Sub

    ''' <summary>A BSR code is seven digits.</summary>
    Private Sub CheckChallanBSR(ByVal r As Double, ByVal c As Double)
        ' The pattern is anchored at both ends. "1234567" passes, while "123456", "12345678", a
        ' blank cell or any non-digit fails.
        If Not System.Text.RegularExpressions.Regex.IsMatch(Trim(verifySheet.Cells(CInt(r), CInt(c)).DisplayText), "^\d{7}$") Then ChallanError(r, c, "BSR code must be 7 digits")
    End Sub

    ''' <summary>A challan serial number is up to five digits.</summary>
    Private Sub CheckChallanChallanNo(ByVal r As Double, ByVal c As Double)
        ' "7" and "00007" pass. "123456", a blank cell or any non-digit fails.
        If Not System.Text.RegularExpressions.Regex.IsMatch(Trim(verifySheet.Cells(CInt(r), CInt(c)).DisplayText), "^\d{1,5}$") Then ChallanError(r, c, "Challan serial number must be 1 to 5 digits")
    End Sub

    Private Sub CheckDepositType(ByVal r As Double, ByVal c As Double)
        If Trim(verifySheet.Cells(CInt(r), CInt(c)).DisplayText) = "" Then ChallanError(r, c, "Blank")
    End Sub

    Private Sub CheckChallan281(ByVal r As Double, ByVal c As Double)
        Dim text As String = Trim(verifySheet.Cells(CInt(r), CInt(c)).DisplayText)
        ' A blank cell is allowed here. Only non-blank text that IsNumeric rejects, such as "12a",
        ' is flagged.
        If text <> "" AndAlso Not IsNumeric(text) Then ChallanError(r, c, "Must be numeric")
    End Sub

    ''' <summary>A challan (BSR code and serial number) appears once.</summary>
    Private Sub CheckAmountChallanDuplicate(ByVal r As Double, ByVal c As Double)
        ' The key always comes from columns 10 and 11, whatever c is. The c argument only chooses
        ' which cell is marked.
        Dim bsr As String = Trim(verifySheet.Cells(CInt(r), 10).DisplayText), serial As String = Trim(verifySheet.Cells(CInt(r), 11).DisplayText)
        ' Only earlier rows, from row 3 on, are compared. So only the later copy of a duplicate is
        ' flagged, and Exit For limits it to one error per row. When r is 3 or less, the loop does
        ' not run.
        For earlier As Integer = 3 To CInt(r) - 1
            If Trim(verifySheet.Cells(earlier, 10).DisplayText) = bsr AndAlso Trim(verifySheet.Cells(earlier, 11).DisplayText) = serial Then
                ChallanError(r, c, "Challan repeated")
                Exit For
            End If
        Next
    End Sub

    Private Sub CheckTotalOfBlockColumn(ByVal r As Double, ByVal c As Double)
        ' Block totals get the same round-off check as any other amount.
        CheckAmountroundoff(r, c)
    End Sub

    ''' <summary>The verification routines by form type.</summary>
    Private Sub VerifyChallan()
        CheckChallanVerification()
    End Sub

    Private Sub VerifyDeductor24Q()
        ' The argument is the row holding the financial year. 24Q uses row 30, 26Q row 29, and 27Q
        ' and 27EQ row 28.
        VerifyDeductorDetails(30)
    End Sub

    Private Sub VerifyDeductor26Q()
        VerifyDeductorDetails(29)
    End Sub

    Private Sub VerifyDeductor27Q()
        VerifyDeductorDetails(28)
    End Sub

    Private Sub VerifyDeductor27EQ()
        VerifyDeductorDetails(28)
    End Sub

    ''' <summary>The deductor's name, the financial year (on the form type's row) and the quarter must be given.</summary>
    Private Sub VerifyDeductorDetails(ByVal yearRow As Integer)
        ' This points verifySheet at the main sheet. Later checks that go through VerifyContext
        ' read this sheet until something sets it again.
        verifySheet = ModGlobal.wsMain
        ' Rows 2 and 31 are checked for every form type. The value is always read from column 1.
        For Each row As Integer In {2, yearRow, 31}
            Dim cell As Cell = verifySheet.Cells(row, 1)
            If Trim(cell.DisplayText) = "" Then
                cell.FillColor = Color.Red
                ' The row is reported one-based, as in ChallanError. The displayed-text argument
                ' is empty because the cell is blank.
                AddError(verifySheet.Name, row + 1, "", "Blank", cell.GetReferenceA1(), "")
            End If
        Next
    End Sub

    Private Sub VerifyDeductee24Q()
        VerifyDeducteeRows()
    End Sub

    Private Sub VerifyDeductee26Q()
        VerifyDeducteeRows()
    End Sub

    Private Sub VerifyDeductee27Q()
        VerifyDeducteeRows()
    End Sub

    ' The deductee sheet's columns the checks read: payment date, amount paid, tax.
    Private Const colDeducteeDate As Integer = 7
    Private Const colDeducteeAmount As Integer = 8
    Private Const colDeducteeTax As Integer = 9
    ''' <summary>
    ''' This is a zero-based index, so the first deductee sits on sheet row 6.
    ''' </summary>
    Private Const rowFirstDeductee As Integer = 5

    ''' <summary>The deductee rows, from the first until a row with no serial number.</summary>
    Private Function DeducteeRows() As List(Of Integer)
        ' As a side effect, verifySheet now points at the deductee sheet. The callers' CheckAmount
        ' and CheckQuarterDate calls rely on this to read that sheet.
        verifySheet = ModGlobal.workbook.Worksheets(cDeductee)
        Dim rows As New List(Of Integer)
        Dim r As Integer = rowFirstDeductee
        ' The scan stops at the first blank serial in column 2. Rows after a gap are never
        ' checked, and an empty first row gives an empty list.
        While Trim(verifySheet.Cells(r, 2).DisplayText) <> ""
            rows.Add(r)
            r += 1
        End While
        Return rows
    End Function

    Private Sub VerifyDeducteeRows()
        ' DeducteeRows has already switched verifySheet, so both amount checks run on the deductee
        ' sheet.
        For Each r In DeducteeRows()
            CheckAmount(r, colDeducteeAmount)
            CheckAmount(r, colDeducteeTax)
        Next
    End Sub

    Private Sub VerifyYearWise24Q(ByVal year As String)
        VerifyYearWise(year)
    End Sub

    Private Sub VerifyYearWise27EQ(ByVal year As String)
        VerifyYearWise(year)
    End Sub

    ''' <summary>Each payment date must fall in the return's quarter of the year.</summary>
    Private Sub VerifyYearWise(ByVal year As String)
        For Each r In DeducteeRows()
            ' The date column is checked on the same rows that VerifyDeducteeRows uses for
            ' amounts.
            CheckQuarterDate(r, colDeducteeDate)
        Next
    End Sub

End Class
End Namespace
