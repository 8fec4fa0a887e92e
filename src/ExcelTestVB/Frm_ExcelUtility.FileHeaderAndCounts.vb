' Builds the pieces of a delimited upload file from worksheet and table data held on the form.
' CreateFileheader writes the header line, ChallanNextOrder gives section headers or the next
' serial, and the counting functions supply totals. These methods read shared state filled
' elsewhere: tc_Array, dtTds, dtTYPE_DESCRIPTION, txtPayMode and DEDUCTEES_RANGE.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports BrasatiaDownload.Ext
Imports MySql.Data.MySqlClient
Imports System.Text
Imports DevExpress.Spreadsheet
Imports DevExpress.Office

Imports ExcelTestVB.STR_MASTER

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Form-level counter that TotalTDSDeductee reuses as its inner loop variable, so its value
    ''' changes whenever that function runs.
    ''' </summary>
    Dim k As Integer
    Dim tc_Array() As MODULE_PCS.tdsclss
    Dim dtTYPE_DESCRIPTION As DataTable


    ''' <summary>
    ''' Matching ignores case and surrounding spaces. Any other value returns UltimateSlNo followed
    ''' by currRow plus one, because + binds tighter than &amp;. With currRow "4" the result ends in
    ''' "5". Under On Error Resume Next, a failure leaves the result as "" or as whatever was
    ''' assigned before it.
    ''' </summary>
    Private Function ChallanNextOrder(iWhat As String) As String

        ChallanNextOrder = ""
        On Error Resume Next

        If UCase(Trim(iWhat)) = "UPLOAD" Then
            ChallanNextOrder = SECTIONLESS_UPLOAD_HEADER & vbCrLf
        ElseIf UCase(Trim(iWhat)) = "FRESH" Then
            ChallanNextOrder = SECTIONLESS_FRESH_HEADER & vbCrLf
        ElseIf UCase(Trim(iWhat)) = "FILEMOVEMENT" Then
            ChallanNextOrder = SECTIONLESS_FILEMOVEMENT_HEADER & vbCrLf
        Else
            ChallanNextOrder = UltimateSlNo & val(MODULE_PCS.currRow) + 1
        End If

    End Function

    ''' <summary>
    ''' Counts distinct non-empty PANs after trimming and upper-casing them. For example, "abc",
    ''' "ABC " and "XYZ" become "ABC", "ABC", "XYZ"; the second copy is blanked, so the count is 2.
    ''' If tc_Array is Nothing, UBound throws, a message box is shown, and the function returns 0.
    ''' </summary>
    Private Function TotalTDSDeductee() As Double

        Dim deducteePans(0) As String

        Try
            Dim ii As Integer = UBound(tc_Array)

            For iii = 0 To ii
                ReDim Preserve deducteePans(iii)
                deducteePans(iii) = UCase(Trim(tc_Array(iii).pan))
            Next

            Dim tcount As Double = 0

            ii = UBound(tc_Array)
            For iii = 0 To ii
                ' Every later copy of a PAN is cleared, so only its first occurrence is counted.
                For k = iii + 1 To UBound(tc_Array)
                    If deducteePans(k) = deducteePans(iii) Then
                        If k < UBound(tc_Array) Then
                            deducteePans(k) = ""
                        Else
                            deducteePans(k) = ""
                        End If
                    End If
                Next
            Next


            For iii = 0 To UBound(tc_Array)
                If Len(deducteePans(iii)) > 0 Then tcount = tcount + 1
            Next

            TotalTDSDeductee = tcount

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when any dtTds row has a deductee_pan whose Val is 0, as with blank or
    ''' letter-led text, and a non-empty master_acct_code. Both pay-mode branches apply the same
    ''' test, and any exception yields False.
    ''' </summary>
    Private Function Is_Demat_Challan() As Boolean

        Try
            Dim iRows As Integer
            Dim sheet As Worksheet = osheet
            iRows = sheet.GetDataRange.BottomRowIndex - 1

            If txtPayMode = "Book Entry" Then

                For Each dlTds_Row As DataRow In dtTds.Rows
                    If Val("" & dlTds_Row("deductee_pan")) = 0 And (dlTds_Row("master_acct_code").ToString <> "") Then
                        Return True
                    End If
                Next
            Else
                'Additional Check for Physical Challan
                For Each dlTds_Row As DataRow In dtTds.Rows

                    If Val("" & dlTds_Row("deductee_pan")) = 0 And (dlTds_Row("master_acct_code").ToString <> "") Then
                        Return True
                    End If
                Next
            End If

            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Writes one line in which every field is followed by fileheader. It resets SlNo to 1 first.
    ''' </summary>
    Public Function CreateFileheader() As String

        Dim sb As New StringBuilder
        SlNo = 1

        sb.Append(SlNo & fileheader)

        sb.Append(DescriptorsHeader & fileheader)

        If txtPayMode = "TRUE" Then
            sb.Append(batchBalHeader & fileheader)
        ElseIf txtPayMode = "Book Entry" Then
            sb.Append(physical_voucher_header & fileheader)
        Else
            sb.Append(voucherHeader & fileheader)
        End If

        sb.Append(acct_details & fileheader)
        ' Today's date as ddMMyyyy, for example 05032024.
        sb.Append(ReplaceString(ReplaceString(DateTime.Now.ToString("dd/MM/yyyy"), "/", ""), " ", "") & fileheader)
        sb.Append(section_separator & fileheader)
        sb.Append(deductee_header & fileheader)

        ' Reads row 0, column 1 of DEDUCTEES_RANGE. This only ever sets IsAnnexureB to True and
        ' never clears it.
        If UCase(Trim(DEDUCTEES_RANGE.Cells(0, 1).DisplayText.ToString)) = "ANNEXURE B" Then
            IsAnnexureB = True
        End If

        sb.Append(DEDUCTEES_RANGE.Cells(0, 1).DisplayText.ToString & fileheader)

        sb.Append(section_separator & fileheader)
        ' Nine trailing separators pad out the line before the newline.
        sb.Append(ProductDetailsHeader & fileheader & fileheader & fileheader & fileheader & fileheader & fileheader & fileheader & fileheader & fileheader & Environment.NewLine)

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Returns the number of type-description rows. If there are none but dtTds has rows, it
    ''' returns 1; otherwise 0. dtTYPE_DESCRIPTION must be assigned before this is called.
    ''' </summary>
    Public Function TotalNochallan() As String

        Dim TotalChallanCount As Integer = 0

        If dtTYPE_DESCRIPTION.Rows.Count > 0 Then
            TotalChallanCount = dtTYPE_DESCRIPTION.Rows.Count
        ElseIf dtTds.Rows.Count > 0 Then
            TotalChallanCount = 1
        End If


        Return TotalChallanCount.ToString

    End Function


End Class
End Namespace
