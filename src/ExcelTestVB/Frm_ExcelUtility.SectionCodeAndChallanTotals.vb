Imports System.Data
Imports System.Data.OleDb
Imports System.Math
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Utils
Imports DevExpress.Utils

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ChallanDepositAmount and TotalChallanDepositAmount call Compute on these two tables, so each
    ''' must hold a DataTable before those functions run, because Compute on a Nothing table raises
    ''' a NullReferenceException.
    ''' </summary>
    Dim ChallanMasterResultDataTable, ChallanDetailsResultDataTable As DataTable
    Private StateIndex As Integer

    ''' <summary>
    ''' Maps a section code to its canonical spelling by testing the branches from top to bottom and
    ''' returning on the first match. Two unbracketed spellings are widened, "194IA" to "194I(A)"
    ''' and "194IB" to "194I(B)", and the 194B(A) and 194B(B) results depend on FYFrom.
    ''' </summary>
    Public Function getSectionCode(ByVal section As String) As String
        ' Input that matches no branch falls through and returns Nothing rather than raising.
        On Error Resume Next
        ' The match ignores case and surrounding spaces, so " 194j(a) " returns "194J(A)".
        If UCase(Trim(section)) = UCase("195") Then
            Return UCase("195")
        ElseIf UCase(Trim(section)) = UCase("195N") Then
            Return UCase("195N")
        ElseIf UCase(Trim(section)) = UCase("195IA") Then
            ' This code is returned with a space, as "195 IA".
            Return "195 IA"
        ElseIf UCase(Trim(section)) = UCase("26QD") Then
            Return "26QD"
        ElseIf UCase(Trim(section)) = UCase("26QE") Then
            Return "26QE"
        ElseIf UCase(Trim(section)) = UCase("194C") Then
            Return "194C"
        ElseIf UCase(Trim(section)) = UCase("194N") Then
            Return "194N"
        ElseIf UCase(Trim(section)) = UCase("194J") Then
            Return "194J"
        ElseIf UCase(Trim(section)) = UCase("194J(A)") Then
            Return "194J(A)"
        ElseIf UCase(Trim(section)) = UCase("194J(B)") Then
            Return "194J(B)"
        ElseIf UCase(Trim(section)) = UCase("194I(A)") Then
            Return "194I(A)"
        ElseIf UCase(Trim(section)) = UCase("194I(B)") Then
            Return "194I(B)"
        ElseIf UCase(Trim(section)) = UCase("194IA") Then
            ' The unbracketed input maps to the bracketed code, so " 194ia" returns "194I(A)", the
            ' same result as "194I(A)" itself.
            Return "194I(A)"
        ElseIf UCase(Trim(section)) = UCase("194IB") Then
            Return "194I(B)"
        ElseIf UCase(Trim(section)) = UCase("194A") Then
            Return "194A"
        ElseIf UCase(Trim(section)) = UCase("194A-OT") Then
            Return "194A-OT"
        ElseIf UCase(Trim(section)) = UCase("194H") Then
            Return "194H"
        ElseIf UCase(Trim(section)) = UCase("194B") Then
            Return "194B"
        ElseIf UCase(Trim(section)) = UCase("194LA") Then
            Return "194LA"
        ElseIf UCase(Trim(section)) = UCase("194LBA(1)") Then
            Return "194LBA(1)"
        ElseIf UCase(Trim(section)) = UCase("194LBA(2)") Then
            Return "194LBA(2)"
        ElseIf UCase(Trim(section)) = UCase("194LBB") Then
            Return "194LBB"
        ElseIf UCase(Trim(section)) = UCase("194LBC(1)") Then
            Return "194LBC(1)"
        ElseIf UCase(Trim(section)) = UCase("194LBC(2)") Then
            Return "194LBC(2)"
        ElseIf UCase(Trim(section)) = UCase("194O") Then
            Return "194O"
        ElseIf UCase(Trim(section)) = UCase("194Q") Then
            Return "194Q"
        ElseIf UCase(Trim(section)) = UCase("194DA") Then
            Return "194DA"
        ElseIf UCase(Trim(section)) = UCase("194K") Then
            Return "194K"
        ElseIf UCase(Trim(section)) = UCase("194BA(1)") Then
            Return "194BA(1)"
        ElseIf UCase(Trim(section)) = UCase("194BA(2)") Then
            Return "194BA(2)"
        ElseIf UCase(Trim(section)) = UCase("194BB") Then
            Return "194BB"
        ElseIf UCase(Trim(section)) = UCase("194EE") Then
            Return "194EE"
        ElseIf UCase(Trim(section)) = UCase("194F") Then
            Return "194F"
        ElseIf UCase(Trim(section)) = UCase("194BB") Or UCase(Trim(section)) = UCase("194B(A)") Or UCase(Trim(section)) = UCase("194B(B)") Then


            ' Only 194B(A) and 194B(B) get here, because 194BB matches earlier. When Val(FYFrom)
            ' is above 2012 the sub-suffix is kept. Otherwise both collapse to "194B".
            If Val(FYFrom) > 2012 Then
                If UCase(Trim(section)) = UCase("194B(A)") Then
                    Return "194B(A)"
                ElseIf UCase(Trim(section)) = UCase("194B(B)") Then
                    Return "194B(B)"
                End If
            Else
                If UCase(Trim(section)) = UCase("194B") Then
                    Return "194B"
                ElseIf UCase(Trim(section)) = UCase("194B(A)") Then
                    ' For example, with FYFrom "2012-13" Val gives 2012, which is not above 2012,
                    ' so "194b(a)" comes back as "194B". With "2013-14" it would keep "194B(A)".
                    Return "194B"
                ElseIf UCase(Trim(section)) = UCase("194B(B)") Then
                    Return "194B"
                End If
            End If
        ElseIf UCase(Trim(section)) = UCase("194EE") Then
            Return "194EE"
        ElseIf UCase(Trim(section)) = UCase("194G") Then
            Return "194G"
        ElseIf UCase(Trim(section)) = UCase("194D") Then
            Return "194D"
        ElseIf UCase(Trim(section)) = UCase("194OA") Then
            Return "194OA"
        ElseIf UCase(Trim(section)) = UCase("194M") Then
            Return "194M"
        ElseIf UCase(Trim(section)) = UCase("194N1") Then
            Return "194N1"
        ElseIf UCase(Trim(section)) = UCase("194P") Then
            Return "194P"
        End If
    End Function

    ''' <summary>
    ''' Counts deductee rows whose "S. No." value equals the challan serial. Val reads only the
    ''' leading number, so a blank cell counts as 0 and matches serial 0.
    ''' </summary>
    Public Function GetTotalDeducteeWithNilRecord(ByVal ChallanSerialNo As Double) As Double
        Dim LastSheetRowIndex As Double
        Dim NoOfRows As Double = 0

        LastSheetRowIndex = GetData.GetDataRange.BottomRowIndex

        ' The query runs only when Count is called below, so it reads DeducteeDataTable as it is
        ' at that moment. For example, with serial 2 and S. No. values "2", "2a" and "3", Val
        ' gives 2, 2 and 3, so the count is 2.
        Dim ChallanDeducteeRows = From Rows In DeducteeDataTable.AsEnumerable() Where Val(Rows("S. No.")) = ChallanSerialNo Select Rows

        ' Count gives an Integer, which Val turns into the Double the function returns.
        NoOfRows = Val(ChallanDeducteeRows.Count())
        Return NoOfRows
    End Function


    Private Function ChallanDepositAmount() As Double
        ' An empty filter sums every row. With no rows, Sum yields DBNull, which passes through
        ' NullCheckString before Val.
        ChallanDepositAmount = Val(NullCheckString(ChallanMasterResultDataTable.Compute("Sum([Debit in Rs.])", "")))
    End Function

    Public Function TotalChallanDepositAmount() As Double
        ' This follows the same pattern as ChallanDepositAmount, summing the Amount column of
        ' every row in the challan details table. The DBNull sum of an empty table goes through
        ' NullCheckString before Val.
        TotalChallanDepositAmount = Val(NullCheckString(ChallanDetailsResultDataTable.Compute("Sum(Amount)", "")))
    End Function


    ''' <summary>
    ''' Strips every apostrophe, trims, then left-pads with zeros to num characters. For example,
    ''' ("'42", 5) gives "00042". Longer input is returned whole, not cut: ("123456", 5) gives
    ''' "123456".
    ''' </summary>
    Public Function PreAddZero(ByVal str As String, ByVal num As Integer) As String

        Dim extraString As String = ""
        ' Apostrophes are removed before trimming, so "' 7 " first becomes " 7 " and then "7", and
        ' spaces left behind by the removed apostrophe are cleared too.
        str = Trim(Replace(str, "'", ""))
        ' With num at 0 or below this test is never true, because Len is never negative, so the
        ' cleaned string is returned unchanged.
        If Len(str) < num Then
            ' The loop runs num - Len(str) times and adds one zero for each missing character. For
            ' "42" and num 5 it runs 3 times and builds "000".
            For i As Integer = 1 To num - Len(str)
                extraString = extraString + "0"
            Next
            Return extraString + str
        Else
            Return str
        End If
    End Function

End Class
End Namespace
