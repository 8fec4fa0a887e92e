Imports System.Text
Imports DevExpress.Spreadsheet

' Part 11 (main form pieces 52-104): the form-level names those pieces use unqualified and no file declares.
' No job reaches these pieces; the names hold only what their callers use.

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Shared helpers of the record writers"

    ''' <summary>The separator between the fields of a record (the pieces' GetTab is the field separator).</summary>
    Private Function GetTab() As String
        Return FieldSeparator()
    End Function

    ''' <summary>The text with every occurrence of find replaced; an empty find leaves the text as it is.</summary>
    Private Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Dim value As String = If(text Is Nothing OrElse IsDBNull(text), "", CStr(text))
        If value = "" OrElse find = "" Then Return value
        Return Replace(value, find, replacement)
    End Function

    Private Function ReplaceString(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ReplaceText(text, find, replacement)
    End Function

    ''' <summary>The text without the characters that XML 1.0 does not allow.</summary>
    Private Function XML_Invalidchar_replace(ByVal text As String) As String
        If text Is Nothing Then Return ""
        Dim sb As New StringBuilder(text.Length)
        For Each ch As Char In text
            If Xml.XmlConvert.IsXmlChar(ch) Then sb.Append(ch)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Logs an exception of a record writer (the log the whole program writes to).</summary>
    Private Sub ErrorForm(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>The financial year being worked on (its first calendar year), as the record writers compare it.</summary>
    Private ReadOnly Property CurrentFinancialYear As String
        Get
            Return financialYear
        End Get
    End Property

#End Region

#Region "Piece 53: salary detail lines"

    ''' <summary>The employee's salary sub-records after the detail line. Their layout is in no file, so none
    ''' are written: the text is empty and the next record number (ttc1) stays at Y.</summary>
    Private Function SaveSalaryRecords(ByVal Y As Double, ByVal dv1 As String, ByVal serial As String, ByVal chr As String, ByVal row As DataRow) As String
        ttc1 = Y
        Return ""
    End Function

    Private Function SaveSalaryRecordsNext(ByVal Y As Double, ByVal dv1 As String, ByVal serial As String, ByVal chr As String, ByVal row As DataRow) As String
        ttc1 = Y
        Return ""
    End Function

    ''' <summary>The employee's total income on the row: the sum of its numeric cells.</summary>
    Private Function GetTotalIncome(ByVal row As DataRow) As Double
        Dim total As Double
        For Each value As Object In row.ItemArray
            If Not IsDBNull(value) AndAlso IsNumeric(value) Then total += CDbl(value)
        Next
        Return total
    End Function

    ''' <summary>The deductions on the row; the row names no deduction column, so none.</summary>
    Private Function GetDeductionAmt(ByVal row As DataRow) As Double
        Return 0
    End Function

    Private Function GetTaxableIncome(ByVal row As DataRow) As Double
        Return GetTotalIncome(row) - GetDeductionAmt(row)
    End Function

#End Region

#Region "Pieces 55-61: deduction, challan and bank lines"

    ''' <summary>The last serial the supplementary (deduction) lines used.</summary>
    Private LastSupplementrySrNo As Double
    ''' <summary>The running number the last multi-section challan lines reached.</summary>
    Private LastDeducteeID As Double
    ''' <summary>The last serial the challan detail rows used.</summary>
    Private mLastChallanSrNo As Double
    ''' <summary>The value a concessional-rate column holds when it is ticked.</summary>
    Private Const gCheck As String = "Y"

    ''' <summary>The challans of the return, by index, with their amounts under each tax head.</summary>
    Private MyChallanDetail() As ChallanHeadAmounts

    ''' <summary>Whether the return is a correction; compared with ctest.con_NO_Code.</summary>
    Private gRectified As String = ""
    ''' <summary>The bank rows of the challans (ITEM13 holds the status).</summary>
    Private gdtitems_BANK As New DataTable
    ''' <summary>The names of the bank rows' columns, by ctest index.</summary>
    Private Shared ReadOnly gArrConstPropName() As String = {"PROPERTY"}
    ''' <summary>Where the bank lines are written besides the returned text.</summary>
    Private gOraIo As IO.TextWriter = IO.TextWriter.Null

    ''' <summary>One bank detail line: the line number, the first count entries of Dests, the page, and the roll/property keys.</summary>
    Private Function UpdatePdfOuterBankDetailLine(ByVal count As Double, ByVal Dests() As String, ByVal pageNo As Double, ByVal iCount As Double, ByVal prop As String, ByVal roll As String) As String
        Dim sb As New StringBuilder()
        sb.Append(pageNo & FieldSeparator() & iCount & FieldSeparator() & roll & FieldSeparator() & prop)
        For k As Integer = 0 To CInt(count) - 1
            If k > UBound(Dests) Then Exit For
            sb.Append(FieldSeparator() & Dests(k))
        Next
        Return sb.ToString() & CRLF()
    End Function

    ''' <summary>The number of bank names: the bank rows without the STATUS row.</summary>
    Private Function GetBankNameLineCount() As Double
        Return gdtitems_BANK.AsEnumerable().Count(Function(r) r.Field(Of String)(gArrConstPropName(ctest.i_Bdes_Req_ItsumShow)) <> "STATUS")
    End Function

#End Region

#Region "Pieces 91-99: sheet-to-table loaders"

    ''' <summary>The challan collection table the challan sheet is read into (piece 99).</summary>
    Private ResChalanCltSheet As DataTable

    ''' <summary>A hidden string of the XBRL import, by table and id: it hands on to the one look-up with the id.</summary>
    Private Function AssignValue_Internal(ByVal table As Integer, ByVal id As Integer) As String
        Return StringDecoder.GetString(id)
    End Function

    ''' <summary>A hidden string keyed by text: it hands on to the one look-up.</summary>
    Private Function AssignValue_Maintained(ByVal key As String) As String
        Return StringDecoder.GetString(key)
    End Function

    ''' <summary>Logs a message (or an exception) of the loaders.</summary>
    Private Sub Error_Msg(ByVal message As Object, ByVal source As Object, ByVal procedure As Object)
        WriteErrorLog(message, source, procedure)
    End Sub

    Private Sub WriteLog(ByVal message As Object, Optional ByVal source As Object = "", Optional ByVal procedure As Object = "")
        LogFile.ShowLog(message, source, procedure)
    End Sub

    ''' <summary>The form has no progress bar: the wait cursor shows that a load is running.</summary>
    Private Sub prgbar_Open()
        Me.Cursor = Cursors.WaitCursor
    End Sub

    Private Sub prgbar_Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>The load's last status line; the form shows no status, so it is only kept.</summary>
    Private strStatusLine As String = ""

    Private Sub status_mast_update(ByVal text As String)
        strStatusLine = text
    End Sub

    ''' <summary>The text with only its letters and spaces.</summary>
    Private Function cls_ConvertToAlphabateXBRL(ByVal text As String) As String
        If text Is Nothing Then Return ""
        Return New String(text.Where(Function(ch) Char.IsLetter(ch) OrElse ch = " "c).ToArray())
    End Function

#End Region

End Class
End Namespace
