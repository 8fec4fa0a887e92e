Imports DevExpress.Spreadsheet

' The form's state and helpers for the salary (24Q) checks (verifySalaryNew_2018_old,
' verifySection194P_Details, verifySalaryNew, verifySalary and their column helpers).
' The four checks do the same steps, each calling them by its own name; those names hand on to
' one helper per step.

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "The checks as the verification calls them"
    ''' <summary>The salary check for 2018 on, as VerifyData_Brasatia_ETDS calls it: verifySalaryNew_2018_old.</summary>
    Public Sub verifySalaryNew_2018()
        verifySalaryNew_2018_old()
    End Sub

    ''' <summary>Column Columns(0) less the columns listed after it: CalculateSubstractNew.</summary>
    Function CalculateSubstract(ByVal r As Double, ByVal c As Double, ByVal Columns As String) As Double
        Return CalculateSubstractNew(r, c, Columns)
    End Function

    ''' <summary>
    ''' The same difference as CalculateSubstract, read from the 194P sheet (as CalculateTotal194P
    ''' reads its sum there): column Arr(0) less the other listed columns.
    ''' </summary>
    Function CalculateSubstract_194P(ByVal r As Double, ByVal c As Double, ByVal Columns As String) As Double
        On Error Resume Next
        Dim str As Double
        Dim Arr As Object
        Dim i As Double
        Arr = Split(Columns, StringResources.GetText(49150))
        str = Val(rag.formatnumber(book_datatable.sheet_194j_P.Cells(r, Arr(0)).DisplayText))
        For i = 1 To UBound(Arr)
            str = str - Val(rag.formatnumber(book_datatable.sheet_194j_P.Cells(r, Arr(i)).DisplayText))
        Next
        CalculateSubstract_194P = str
    End Function
#End Region

#Region "Error list: every adder hands on to AddtoListError (sheet, row, text, message, cell, extra)"
    Private Sub WebGridColumn(ByVal sheet As Object, ByVal row As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal extra As Object)
        AddtoListError(sheet, row, text, message, cell, extra)
    End Sub

    Private Sub InsertError(ByVal sheet As Object, ByVal row As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal extra As Object)
        AddtoListError(sheet, row, text, message, cell, extra)
    End Sub

    Private Sub ShowWarning(ByVal sheet As Object, ByVal row As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal extra As Object)
        AddtoListError(sheet, row, text, message, cell, extra)
    End Sub

    Private Sub AddException(ByVal sheet As Object, ByVal row As Object, ByVal text As Object, ByVal message As Object, ByVal cell As Object, ByVal extra As Object)
        AddtoListError(sheet, row, text, message, cell, extra)
    End Sub
#End Region

#Region "PAN checks: each check's call of IsPanNo"
    Private Function CheckName(ByVal text As String) As Boolean
        Return IsPanNo(text)
    End Function

    Private Function validateNumeric(ByVal text As String) As Boolean
        Return IsPanNo(text)
    End Function

    Private Function IsValidPan(ByVal text As String) As Boolean
        Return IsPanNo(text)
    End Function

    Private Function CheckCode_194P(ByVal text As String) As Boolean
        Return IsPanNo(text)
    End Function

    Private Function ValidatePan(ByVal text As String) As Boolean
        Return IsPanNo(text)
    End Function

    Private Function CheckDigit(ByVal text As String) As Boolean
        Return IsPanNo(text)
    End Function
#End Region

#Region "Cell text"
    ''' <summary>
    ''' A cell's text made fit to compare and to write out: control characters (tabs, line breaks)
    ''' dropped, runs of spaces made one, and the ends trimmed. Nothing (or DBNull) gives "".
    ''' </summary>
    Friend Shared Function CleanText(ByVal text As Object) As String
        If text Is Nothing OrElse IsDBNull(text) Then Return ""
        Dim chars = CStr(text).Where(Function(ch) Not Char.IsControl(ch)).ToArray()
        Return System.Text.RegularExpressions.Regex.Replace(New String(chars), " {2,}", " ").Trim()
    End Function

    ''' <summary>The text at a fixed length: padded with spaces, or cut, to length characters.</summary>
    Friend Shared Function FixLength(ByVal text As Object, ByVal length As Integer) As String
        Dim s As String = If(text Is Nothing OrElse IsDBNull(text), "", CStr(text))
        Return Strings.Left(s.PadRight(length), length)
    End Function

    ''' <summary>The employee reference column at its fixed length (verifySalaryNew): FixLength.</summary>
    Private Function ToProperCase(ByVal text As Object, ByVal length As Integer) As String
        Return FixLength(text, length)
    End Function
#End Region

#Region "Progress and log of a check"
    ''' <summary>
    ''' Shows that a check is running (the wait cursor) and writes its progress text, when there is
    ''' one, to the log. The other checks call it as ExcelColumn.ErrorListing, AppendLogStr and FocusOnTop.
    ''' </summary>
    Friend Shared Sub updateStatus(ByVal text As String)
        Cursor.Current = Cursors.WaitCursor
        If text <> "" Then LogFile.ShowLog(text, "Frm_ExcelUtility", "updateStatus")
    End Sub

    Private Sub AppendLogStr(ByVal text As String)
        updateStatus(text)
    End Sub

    Private Sub FocusOnTop(ByVal text As String)
        updateStatus(text)
    End Sub

    ''' <summary>Ends the running-check display: the cursor is the default again. Also ExcelColumn.AutoFit, Util.EndProgress and stopexcel.</summary>
    Friend Shared Sub StopStatusTimer()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub stopexcel()
        StopStatusTimer()
    End Sub

    ''' <summary>A check's start, end or failure, to the program's log (message, source, detail).</summary>
    Friend Shared Sub WriteLog(ByVal message As Object, Optional ByVal source As Object = "", Optional ByVal detail As Object = "")
        LogFile.ShowLog(message, source, detail)
    End Sub

    Private Sub ErrorReport(ByVal ex As Object, ByVal source As Object, ByVal detail As Object)
        WriteLog(ex, source, detail)
    End Sub

    Private Sub SectionPosting(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        WriteLog(message, source, detail)
    End Sub

    Private Sub CatchExceptionForNewTempFunc(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        WriteLog(message, source, detail)
    End Sub

    Private Sub CatchExceptionForSuccessFunc(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        WriteLog(message, source, detail)
    End Sub

    Private Sub CatchExceptionFuncFrErr(ByVal ex As Object, ByVal source As Object, ByVal detail As Object)
        WriteLog(ex, source, detail)
    End Sub
#End Region

#Region "Hidden strings of the 194P check: numbered string tables"
    Private Function months(ByVal key As Integer) As String
        Return StringDecoder.GetString(key)
    End Function

    Private Function telanganamonths(ByVal key As Integer) As String
        Return StringDecoder.GetString(key)
    End Function

    ''' <summary>What the 194P check writes into a blank optional cell.</summary>
    Private Const NOTREQ As String = "NOTREQ"
#End Region

#Region "Sheets of the loaded workbook the salary checks read"
    Private ReadOnly Property workbook_vb As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    Private ReadOnly Property m_activeWorkbook As IWorkbook
        Get
            Return SpreadsheetControl1.Document
        End Get
    End Property

    ' The sheet whose cell (30, 1) holds the return's year: the verify's main sheet
    ' (ModGlobal.wsMain), from which VerifyData_Brasatia_ETDS reads the year the same way.
    Private ReadOnly Property activesheet_vb As Worksheet
        Get
            Return ModGlobal.wsMain
        End Get
    End Property

    Private ReadOnly Property infoWorksheet As Worksheet
        Get
            Return ModGlobal.wsMain
        End Get
    End Property

    Private ReadOnly Property ws As Worksheet
        Get
            Return ModGlobal.wsMain
        End Get
    End Property

    ''' <summary>The 194P sheet verifySection194P_Details checks (book_datatable.sheet_194j_P, which CalculateTotal194P reads).</summary>
    Private Property rng As Worksheet
        Get
            Return book_datatable.sheet_194j_P
        End Get
        Set(value As Worksheet)
            book_datatable.sheet_194j_P = value
        End Set
    End Property

    ''' <summary>The sheet whose data range bounds the 194P rows: the 194P sheet.</summary>
    Private ReadOnly Property worksheet_vb As Worksheet
        Get
            Return rng
        End Get
    End Property

    ''' <summary>The salary sheet verifySalaryNew checks (ExcelColumn.Worksheet1, which CalculateTotal reads).</summary>
    Private Property tmpWorksheet As Worksheet
        Get
            Return ExcelColumn.Worksheet1
        End Get
        Set(value As Worksheet)
            ExcelColumn.Worksheet1 = value
        End Set
    End Property
#End Region

#Region "State of the salary checks"
    ' verifySection194P_Details: the rows walked, and the last row checked.
    Private Section194p_cnt As Integer
    Private cnt194P As Integer
    Private LastRow194P As Integer
    Private TDSYearID As Integer

    ' verifySalaryNew_2018_old: the salary type list, sized by ExcelFileName.
    Private ExcelFileName As Integer
    Private typeOfSalaryList() As SalaryModule.SalaryTypeInfo

    ' verifySalaryNew: the rows done, the log array and its size, the row offsets, and whether
    ' the check went past the first row.
    Private totCount As Integer
    Private count_Log As Integer
    Private strArr() As String
    Private Scolid As Integer
    Private IndCol As Integer
    Private IsErrorInSheet1 As Boolean

    ' verifySalary: the rows done, and whether the check went past the first row.
    Private VerifiedRowCount As Integer
    Private IsSalaryVerified As Boolean
#End Region

End Class
End Namespace
