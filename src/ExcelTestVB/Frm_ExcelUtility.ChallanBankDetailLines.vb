' Builds the bank-detail lines of a challan for the form's output, each handed to
' UpdatePdfOuterBankDetailLine as an array of strings plus a line count. Data comes from the
' ChallanBankDetails array and from the gdtitems_BANK table, with rows whose column named by
' gArrConstPropName(ctest.i_Bdes_Req_ItsumShow) is "STATUS" filtered out. The global gRectified
' switches every routine. When it equals ctest.con_NO_Code, the lines carry only that code and the
' counts come from StoredBankCount rather than from the data.
Imports System.Text

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Walked from 0 to UBound by the bank-name routines, which match BDBankName ignoring case and
    ''' surrounding spaces.
    ''' </summary>
    Dim ChallanBankDetails() As cChallanDetail

    ''' <summary>
    ''' Returned by both count functions in place of a real count when gRectified equals
    ''' con_NO_Code.
    ''' </summary>
    Dim StoredBankCount As Double
    Dim c6f2f208ba5fa169bc53426b4e110d9f0() As String
    Private c24cc1c307c0c0eeb9162a55e36b341c4 As String
    Private ce506f9c8775f446d40b34416db27d56f As String

    ''' <summary>
    ''' Counts how many of columns S1 to S15 hold a positive number. Val reads only a leading
    ''' number, so for S1="3", S2="abc", S3="0.5" the result is 2.
    ''' </summary>
    Private Function ParanoidVal(ByRef str As DataRow) As Double
        Dim vCount As Double = 0
        Try

            If Val("" & str("S1")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S2")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S3")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S4")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S5")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S6")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S7")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S8")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S9")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S10")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S11")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S12")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S13")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S14")) > 0 Then
                vCount = vCount + 1
            End If
            If Val("" & str("S15")) > 0 Then
                vCount = vCount + 1
            End If

            ParanoidVal = vCount

        Catch ex As Exception

        End Try

    End Function

    'This function will put the description of the lines of BANK-DETAIL
    '--------------------------------------------------------------------------
    Private Function GetBankStatusString(ByVal qs_pageNo As Double, ByVal iCount As Double, ByVal qs_roll As String, ByVal qs_prop As String) As String
        ' Any failing statement is skipped and execution continues, so the returned text may be
        ' partial rather than raising an error.
        On Error Resume Next

        Dim Dests(20) As String
        Dim getcount As Double
        Dim i As Integer = 0
        Dim sb As New StringBuilder

        getcount = 0
        i = 0

        getcount = 0

        Dim resultRows As EnumerableRowCollection(Of DataRow) = gdtitems_BANK.AsEnumerable() _
       .Where(Function(dtResult) dtResult.Field(Of String)(gArrConstPropName(ctest.i_Bdes_Req_ItsumShow)) <> "STATUS")
        Dim rows As IEnumerable(Of DataRow) _
     = From dtResult In resultRows _
     Select dtResult

        Dim recStatus As String = ""
        ' The status is the first non-blank ITEM13 among the filtered rows. If every row is blank,
        ' it stays "".
        For Each rows1 In rows
            If Trim(rows1("ITEM13")) <> "" Then
                recStatus = Trim(rows1("ITEM13"))
                Exit For
            End If
        Next
        ' Under con_NO_Code the line holds only that code, with a count of 1.
        If gRectified = ctest.con_NO_Code Then
            Dests(getcount) = ctest.con_NO_Code
            getcount = getcount + 1
            sb.Append(UpdatePdfOuterBankDetailLine(getcount, Dests, qs_pageNo, iCount, qs_prop, qs_roll))

        Else
            ' Otherwise the line holds the single status string, and the count passed on is fixed
            ' at 1.
            Dests(getcount) = recStatus
            getcount = getcount + 1
            getcount = 1
            i = 1
            sb.Append(UpdatePdfOuterBankDetailLine(i, Dests, qs_pageNo, iCount, qs_prop, qs_roll))

        End If

        ' The text is written to gOraIo as well as being returned to the caller.
        gOraIo.Write(sb)
        Return sb.ToString()
        ctest.CloseRecordset()


    End Function

    ''' <summary>
    ''' Builds the bank-name line as a list of names in ChallanBankDetails order, skipping a name
    ''' when it matches the one last added.
    ''' </summary>
    Private Function GetBankNameString(ByVal qs_pageNo As Double, ByVal iCount As Double, ByVal qs_roll As String, ByVal qs_prop As String) As String
        On Error Resume Next
        Dim vStatus As String
        Dim Dests(20) As String

        Dim getcount As Double
        Dim j As Double
        Dim i As Integer = 0
        Dim sb As New StringBuilder

        getcount = 0
        i = 0
        getcount = 0

        ' Under con_NO_Code only the code is emitted, although element 0 of ChallanBankDetails is
        ' still read.
        If gRectified = ctest.con_NO_Code Then
            vStatus = ChallanBankDetails(0).BDStatus
            Dests(getcount) = ctest.con_NO_Code
            getcount = getcount + 1
            sb.Append(UpdatePdfOuterBankDetailLine(getcount, Dests, qs_pageNo, iCount, qs_prop, qs_roll))
        Else
            vStatus = ChallanBankDetails(0).BDBankName
            Dests(getcount) = vStatus
            getcount = getcount + 1

            ' Only consecutive repeats collapse. For names A, A, B, A the list becomes A, B, A.
            ' Dests has slots 0 to 20.
            For j = 0 To UBound(ChallanBankDetails)
                If UCase(Trim(ChallanBankDetails(j).BDBankName)) = UCase(Trim(vStatus)) Then
                Else
                    vStatus = ChallanBankDetails(j).BDBankName
                    Dests(getcount) = vStatus
                    getcount = getcount + 1
                End If

            Next
            ' The count passed on comes from GetBankNameLineCount, not from the number of names
            ' gathered here.
            i = GetBankNameLineCount()
            sb.Append(UpdatePdfOuterBankDetailLine(i, Dests, qs_pageNo, iCount, qs_prop, qs_roll))
        End If

        Return sb.ToString()

    End Function
    ''' <summary>
    ''' Counts the gdtitems_BANK rows that are not STATUS rows; the count does not depend on
    ''' bankName.
    ''' </summary>
    Private Function GetBankRowCount(ByVal bankName As String) As Double
        On Error Resume Next
        Dim resultRows As EnumerableRowCollection(Of DataRow) = gdtitems_BANK.AsEnumerable() _
       .Where(Function(dtResult) dtResult.Field(Of String)(gArrConstPropName(ctest.i_Bdes_Req_ItsumShow)) <> "STATUS") _
       .Select(Function(dtResult) dtResult)

        ' Under con_NO_Code the stored StoredBankCount is returned instead of a
        ' row count.
        If gRectified = ctest.con_NO_Code Then
            GetBankRowCount = StoredBankCount
        Else

            GetBankRowCount = resultRows.Count
        End If
    End Function

    ''' <summary>
    ''' Counts ChallanBankDetails entries whose bank name equals bankName, ignoring case and
    ''' surrounding spaces.
    ''' </summary>
    Private Function GetBankChallanCount(ByVal bankName As String) As Double

        On Error Resume Next
        Dim i As Double
        If gRectified = ctest.con_NO_Code Then
            GetBankChallanCount = StoredBankCount

        Else
            ' For example, with bankName " sbi" and entries "SBI", "Axis" and "sbi ", the count is
            ' 2.
            For i = 0 To UBound(ChallanBankDetails)
                If UCase(Trim(bankName)) = UCase(Trim(ChallanBankDetails(i).BDBankName)) Then
                    GetBankChallanCount = GetBankChallanCount + 1
                End If
            Next

        End If

    End Function
End Class
End Namespace
