' Counts and totals salary and monthly TDS rows by filtering DataTables with expressions built
' from clsLocal constants. CountofGrossIncomeForC4 reads dtSalaryDetailsBk, which must be filled
' before the call. The other two functions read
' objclsMNC_Download.MonthlyAmountAsPerFrmTrackerForTDS.
Imports ExcelTestVB.Frm_ExcelUtility
Imports System.Data.OleDb
Imports System.Math
Imports System.Threading.Thread
Imports BrasatiaPostActivity

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

#Region "Declaration"
    Dim dtSalaryDetailsBk As DataTable
#End Region
    Function CountofGrossIncomeForC4() As Double
        Dim f_Count = 0.0
        Dim drFiltered_Check() As DataRow = Nothing
        ' Matches only the rows whose head80GGUserNo column holds the text '0'.
        drFiltered_Check = dtSalaryDetailsBk.[Select](ProjectForSATAXUtility.clsLocal.head80GGUserNo + "='0'")
        If drFiltered_Check.Count > 0 Then
            f_Count = drFiltered_Check.Count
        End If
        Return f_Count
    End Function
    Private Function GetCountOfMonthAfterChecking(ByVal strcDt As Double) As Double
        ' The filter joins a constant, strcDt as text and another constant, so the row count
        ' depends on how these pieces concatenate.
        Dim iCount = (New DataView(objclsMNC_Download.MonthlyAmountAsPerFrmTrackerForTDS) With {
            .RowFilter = ProjectForSATAXUtility.clsLocal.DeductorTrailerFilterRowForSummary & strcDt & ProjectForSATAXUtility.clsLocal.head80GGUserNo
        }).Count
        Return Val(iCount)
    End Function
    Private Function GetCountAsPerDeducteeNameFromDataBase(ByVal strDeducteeName80 As String, ByVal strcDt As Double) As Double
        Dim dt As DataTable = objclsMNC_Download.MonthlyAmountAsPerFrmTrackerForTDS
        ' Doubling single quotes stops an apostrophe in the name from ending the filter literal,
        ' and Nothing becomes an empty name.
        Dim strfilter = ProjectForSATAXUtility.clsLocal.hdDeducteeName + If(strDeducteeName80, "").Replace("'", "''") + ProjectForSATAXUtility.clsLocal.head80GGUserNo
        Dim strExpression = ProjectForSATAXUtility.clsLocal.hdQ5Head & strcDt
        If strExpression Is Nothing Then : strExpression = "" : End If
        ' Compute evaluates the aggregate over the filtered rows. Val yields 0 for text that does
        ' not start with a number.
        Dim dTotalAmount_80 As Double = Val(NullCheckString(dt.Compute(strExpression, strfilter)))
        dTotalAmount_80 = Val(dTotalAmount_80)
        Return dTotalAmount_80
    End Function
End Class
End Namespace
