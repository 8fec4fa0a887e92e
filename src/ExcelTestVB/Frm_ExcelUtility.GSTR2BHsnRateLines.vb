' Both functions turn one bill's tax amounts into tab-separated text lines, one line for each rate
' bucket whose amount is above zero. Purchase2314_GetHSNItems reads the bill from BillArray at a
' given index. GetHSNItems_GSTR2BJson reads it from a DataRow and adds a supplier column. Each
' line carries a running serial, blank date and bill columns, the buyer text, a per-bill line
' number, a rate label and the formatted taxable value. Each function stores the last serial it
' wrote in lastHsnSerial.
#Region "Imports"
Imports System.Text
#End Region

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Declaration"

    ''' <summary>
    ''' Holds the last serial written by either function, which overwrites it at the end of each
    ''' run.
    ''' </summary>
    Dim lastHsnSerial As Double

    ''' <summary>
    ''' Indexed by the index argument of Purchase2314_GetHSNItems, so it must hold an element at
    ''' that index or the access throws.
    ''' </summary>
    Dim BillArray() As FullSalesData

    ''' <summary>
    ''' Both functions declare parameters with these same names, so inside them the parameters
    ''' shadow these fields.
    ''' </summary>
    Dim strBuyer_City As String
    Dim strBuyer As String

#End Region

#Region "Function"

    ''' <summary>
    ''' Buckets are written in a fixed order, labelled 9, 14 and 5; AmountOther gets the label 5.
    ''' With index omitted, the first bill is read.
    ''' </summary>
    Private Function Purchase2314_GetHSNItems(ByVal i As Double, ByVal strBuyer_City As String, ByVal strBuyer As String, ByVal ContactNo As String, Optional ByVal index As Double = 0) As String
        ' Turns off any active error handler, so any error in the body goes straight to the
        ' caller.
        On Error GoTo 0

        Dim fsoDB As New Scripting.FileSystemObject

        Dim j As Double
        Dim tmpSalesID, _GSTR2B_Date, _Bill_No_, _Supplier_Name, _Line_No, _Rate, _TXBLVL, _Column1
        Dim dblAmount As Double
        Dim sb As New StringBuilder()

        ' Line numbers restart at 1 for each bill, so the first emitted line is 1 whichever bucket
        ' it comes from.
        j = 1

        If Val(BillArray(index).Amount9) > 0 Then
            i = i + 1
            tmpSalesID = i & GetTab()
            _GSTR2B_Date = "" & GetTab()
            _Bill_No_ = "" & GetTab()
            _Supplier_Name = strBuyer
            _Line_No = j & GetTab()
            _Rate = "9" & GetTab()
            ' And evaluates both sides, so CDbl(FinancialYear) runs even when the type is not a
            ' return. A FinancialYear that is not numeric throws here. " return " is trimmed and
            ' upper-cased to RETURN and matches.
            If BillArray(index).TransactionType.Trim().ToUpper() = "RETURN" And CDbl(FinancialYear) >= 2020 Then
                _TXBLVL = "" & GetTab()
            Else
                ' Two decimals, with a leading zero and no digit grouping, so an Amount9 of 1234.5
                ' becomes 1234.50. The same format is used for the other buckets.
                _TXBLVL = FormatNumber(CStr(Val(BillArray(index).Amount9)), 2, TriState.True, TriState.False, TriState.False) & GetTab()
            End If
            _Column1 = ""
            sb.Append(tmpSalesID & _GSTR2B_Date & _Bill_No_ & _Supplier_Name & _Line_No & _Rate & _TXBLVL & _Column1 & Environment.NewLine)
            j = j + 1
        End If

        If Val(BillArray(index).Amount14) > 0 Then
            i = i + 1
            tmpSalesID = i & GetTab()
            _GSTR2B_Date = "" & GetTab()
            _Bill_No_ = "" & GetTab()
            _Supplier_Name = strBuyer
            _Line_No = j & GetTab()
            _Rate = "14" & GetTab()
            If BillArray(index).TransactionType.Trim().ToUpper() = "RETURN" And CDbl(FinancialYear) >= 2020 Then
                _TXBLVL = "" & GetTab()
            Else
                _TXBLVL = FormatNumber(Val(BillArray(index).Amount14), 2, TriState.True, TriState.False, TriState.False) & GetTab()
            End If
            _Column1 = ""
            dblAmount = Val(BillArray(index).Amount9)
            sb.Append(tmpSalesID & _GSTR2B_Date & _Bill_No_ & _Supplier_Name & _Line_No & _Rate & _TXBLVL & _Column1 & Environment.NewLine)
            j = j + 1
        End If

        If Val(BillArray(index).AmountOther) > 0 Then
            i = i + 1
            tmpSalesID = i & GetTab()
            _GSTR2B_Date = "" & GetTab()
            _Bill_No_ = "" & GetTab()
            _Supplier_Name = strBuyer
            _Line_No = j & GetTab()
            _Rate = "5" & GetTab()
            If BillArray(index).TransactionType.Trim().ToUpper() = "RETURN" And CDbl(FinancialYear) >= 2020 Then
                _TXBLVL = "" & GetTab()
            Else
                _TXBLVL = FormatNumber(Val(BillArray(index).AmountOther), 2, TriState.True, TriState.False, TriState.False) & GetTab()
            End If
            _Column1 = ""
            dblAmount = Val(BillArray(index).AmountOther)
            sb.Append(tmpSalesID & _GSTR2B_Date & _Bill_No_ & _Supplier_Name & _Line_No & _Rate & _TXBLVL & _Column1 & Environment.NewLine)
        End If

        ' i is passed ByVal, so the advanced serial reaches the caller only through lastHsnSerial. Starting
        ' at i = 4 with Amount9 and AmountOther above zero writes serials 5 and 6 and leaves lastHsnSerial
        ' at 6.
        lastHsnSerial = i
        ' Returns an empty string when no bucket is above zero, but lastHsnSerial is still reset
        ' to the incoming i.
        Purchase2314_GetHSNItems = sb.ToString()
    End Function

#End Region


#Region "GSTR 2B"

    ''' <summary>
    ''' Emits only the 14 and 5 buckets. It puts strBuyer_City in its own tab-terminated column
    ''' ahead of strBuyer. drRow is only read here.
    ''' </summary>
    Private Function GetHSNItems_GSTR2BJson(ByVal i As Double, ByVal strBuyer_City As String, ByVal strBuyer As String, ByVal ContactNo As String, ByRef drRow As DataRow) As String

        Dim fsoDB As New Scripting.FileSystemObject

        Dim strResult As String = Nothing
        Dim j As Double
        Dim tmpSalesID, _GSTR2B_Date, _Supplier_GSTN, _Supplier_Name, _Line_No, _Rate, _TXBLVL, _Column1
        Dim dblAmount As Double
        Dim sb As New StringBuilder()

        j = 1

        Try

#Region "14 %"
            ' Prefixing "" turns a DBNull cell into an empty string, which Val reads as 0, so the
            ' bucket is skipped.
            If Val("" & drRow("Amount14")) > 0 Then
                i = i + 1
                tmpSalesID = CStr(i) & GetTab()
                _GSTR2B_Date = "" & GetTab()
                _Supplier_GSTN = strBuyer_City & GetTab()
                _Supplier_Name = strBuyer
                _Line_No = CStr(j) & GetTab()
                _Rate = "14" & GetTab()
                ' Unlike the array version, a CREDIT NOTE also blanks the taxable value from
                ' FinancialYear 2020 onward.
                If (("" & drRow("TransactionType").Trim.ToUpper) = "RETURN" Or ("" & drRow("TransactionType").Trim.ToUpper) = "CREDIT NOTE") And CDbl(FinancialYear) >= 2020 Then
                    _TXBLVL = "" & GetTab()
                Else
                    _TXBLVL = FormatNumber(Val("" & drRow("Amount14")), 2, TriState.True, TriState.False, TriState.False) & GetTab()
                End If
                _Column1 = ""
                dblAmount = Val("" & drRow("Amount14"))
                sb.Append(tmpSalesID & _GSTR2B_Date & _Supplier_GSTN & _Supplier_Name & _Line_No & _Rate & _TXBLVL & _Column1 & Environment.NewLine)
                j = j + 1
            End If
#End Region

#Region "Other"
            If Val("" & drRow("AmountOther")) > 0 Then
                i = i + 1
                tmpSalesID = CStr(i) & GetTab()
                _GSTR2B_Date = "" & GetTab()
                _Supplier_GSTN = strBuyer_City & GetTab()
                _Supplier_Name = strBuyer
                _Line_No = CStr(j) & GetTab()
                _Rate = "5" & GetTab()
                If (("" & drRow("TransactionType").Trim.ToUpper) = "RETURN" Or ("" & drRow("TransactionType").Trim.ToUpper) = "CREDIT NOTE") And CDbl(FinancialYear) >= 2020 Then
                    _TXBLVL = "" & GetTab()
                Else
                    _TXBLVL = FormatNumber(Val("" & drRow("AmountOther")), 2, TriState.True, TriState.False, TriState.False) & GetTab()
                End If
                _Column1 = ""
                dblAmount = Val("" & drRow("AmountOther"))
                sb.Append(tmpSalesID & _GSTR2B_Date & _Supplier_GSTN & _Supplier_Name & _Line_No & _Rate & _TXBLVL & _Column1 & Environment.NewLine)
            End If
#End Region

            ' Set only when every step has succeeded.
            lastHsnSerial = i
            strResult = sb.ToString()
        Catch ex As Exception
            ' Rethrowing with a bare Throw keeps the original stack trace.
            Throw
        End Try

        ' If any step throws, the exception reaches the caller instead of partial text, and lastHsnSerial
        ' keeps its earlier value.
        Return strResult
    End Function

#End Region


End Class

End Namespace
