' Turns the challan amounts held for one entry of InvoiceChallans into separator-delimited text
' rows, and counts or sums challan and tax fields. Fun_Get_ChallanRowFY2019 writes one row per
' positive amount and leaves the last row index it used in LastChallanRowIndex, so the caller can
' continue numbering from there. The two count functions tally filled slots.
' Fun_GetChlnCountFY2019 uses FinancialYr to choose between ten BSR-code columns and three number
' columns. The two tax functions add up positive tax columns of a DataRow, either all fifteen or
' only the first three. InvoiceChallans must be filled before the row and count functions run.
Imports System.Data.SqlClient

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written at the end of Fun_Get_ChallanRowFY2019. If no amount was positive, it equals the
    ''' RwIndx that was passed in.
    ''' </summary>
    Dim LastChallanRowIndex As Double
    ''' <summary>
    ''' Indexed by InvIndx, which is a Double that VB converts to an integer index.
    ''' </summary>
    Dim InvoiceChallans() As clsFmtDtl
    Dim ce029c65d911d4a77fe1bc6c5ff1a9d5d As String
    Dim c2612f25c7e07993e8f11c193c45a159c As String

    ''' <summary>
    ''' RwIndx is passed ByVal, so callers see the new index only through LastChallanRowIndex. For
    ''' example, with RwIndx=10 and amounts "500", "" and "250.5", it writes two rows: index 11 with
    ''' sequence 1 and amount 500.00, then index 12 with sequence 2 and amount 250.50.
    ''' LastChallanRowIndex then becomes 12.
    ''' </summary>
    Private Function Fun_Get_ChallanRowFY2019(ByVal RwIndx As Double, ByVal TalNo1 As String, ByVal TalNo2 As String, ByVal Section As String, Optional ByVal InvIndx As Double = 0) As String
        ' With this in place, a failing statement is skipped instead of raising an error. A bad
        ' index or field can therefore give partial text rather than an exception.
        On Error Resume Next
        Dim Str As New System.Text.StringBuilder
        Dim Fso As Scripting.FileSystemObject
        Fso = New Scripting.FileSystemObject

        ' Numbers the rows of this one call from 1, separate from the running RwIndx.
        Dim RwCnt As Double = 1
        Dim ColLet1, ColLet2, ColLet3, ColLet4, ColLet5, ColLet6, ColLet7 As String
        Dim ColLet8, ColLet9, ColLet10 As String

        If Val(InvoiceChallans(InvIndx).ChlnAmt1) > 0 Then
            RwIndx += 1
            ColLet1 = RwIndx & GetColSeparator()
            ColLet2 = Fld_TalnoNo & GetColSeparator()
            ' TalNo1 and TalNo2 get no separator here, so they go into the row exactly as the
            ' caller passed them.
            ColLet3 = TalNo1
            ColLet4 = TalNo2
            ColLet5 = RwCnt & GetColSeparator()
            ColLet6 = Fld_ChlnAmt & GetColSeparator()
            ' The arguments ask for two decimals, a leading zero, a minus sign rather than
            ' parentheses, and no digit grouping. So 1234.5 becomes "1234.50".
            ColLet7 = FormatNumber(Val(InvoiceChallans(InvIndx).ChlnAmt1), 2, TriState.True, TriState.False, TriState.False) & GetColSeparator()
            ColLet8 = ""
            ' No line break is added between rows here, so the rows are joined directly one after
            ' another.
            Str.Append(ColLet1 & ColLet2 & ColLet3 & ColLet4 & ColLet5 & ColLet6 & ColLet7 & ColLet8 & ColLet9 & ColLet10)
            RwCnt += 1
        End If
        ' The slots are checked in order 1, 2, 3, so the sequence numbers follow slot order and
        ' skip empty slots. If only slot 3 is positive, its row gets sequence 1.
        If Val(InvoiceChallans(InvIndx).ChlnAmt2) > 0 Then
            RwIndx += 1
            ColLet1 = RwIndx & GetColSeparator()
            ColLet2 = Fld_TalnoNo & GetColSeparator()
            ColLet3 = TalNo1
            ColLet4 = TalNo2
            ColLet5 = RwCnt & GetColSeparator()
            ColLet6 = Fld_ChlnAmt2 & GetColSeparator()
            ColLet7 = FormatNumber(Val(InvoiceChallans(InvIndx).ChlnAmt2), 2, TriState.True, TriState.False, TriState.False) & GetColSeparator()
            ColLet8 = ""
            Str.Append(ColLet1 & ColLet2 & ColLet3 & ColLet4 & ColLet5 & ColLet6 & ColLet7 & ColLet8 & ColLet9 & ColLet10)
            RwCnt += 1
        End If
        If Val(InvoiceChallans(InvIndx).ChlnAmt3) > 0 Then
            RwIndx += 1
            ColLet1 = RwIndx & GetColSeparator()
            ColLet2 = Fld_TalnoNo & GetColSeparator()
            ColLet3 = TalNo1
            ColLet4 = TalNo2
            ColLet5 = RwCnt & GetColSeparator()
            ColLet6 = Fld_ChlnAmt3 & GetColSeparator()
            ColLet7 = FormatNumber(Val(InvoiceChallans(InvIndx).ChlnAmt3), 2, TriState.True, TriState.False, TriState.False) & GetColSeparator()
            ColLet8 = ""
            Str.Append(ColLet1 & ColLet2 & ColLet3 & ColLet4 & ColLet5 & ColLet6 & ColLet7 & ColLet8 & ColLet9 & ColLet10)
            RwCnt += 1
        End If

        ' Kept in a field so the next call or a later row can continue from this index.
        LastChallanRowIndex = RwIndx
        Return Str.ToString
    End Function

    ''' <summary>
    ''' Val reads the leading number of each id, so blank or non-numeric ids count as 0 and are
    ''' skipped. For ids "12", "" and "0" the result is 1.
    ''' </summary>
    Private Function Fun_GetNoOfChallanFY2019(ByVal InvIndx As Double) As Double
        Dim co, j As Double

        If Val(InvoiceChallans(InvIndx).ChlnId1) > 0 Then
            j += 1
        End If

        If Val(InvoiceChallans(InvIndx).ChlnId2) > 0 Then
            j += 1
        End If

        If Val(InvoiceChallans(InvIndx).ChlnId3) > 0 Then
            j += 1
        End If

        co = j
        Return co
    End Function

    ''' <summary>
    ''' The "" &amp; prefix turns a DBNull cell into an empty string, so Val returns 0 instead of
    ''' failing. From FinancialYr 2018 onward it counts positive BSR codes among ten columns; for
    ''' earlier years it counts positive challan numbers among three. For example, a code "0510308"
    ''' reads as 510308 and is counted.
    ''' </summary>
    Private Function Fun_GetChlnCountFY2019(ByRef DRow As DataRow) As Double
        Dim co, j As Double

        If FinancialYr >= 2018 Then
            If Val("" & DRow(Fld_ChlnBsrCode1)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode2)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode3)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode4)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode5)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode6)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode7)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode8)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode9)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnBsrCode10)) > 0 Then
                j += 1
            End If
        Else
            If Val("" & DRow(Fld_ChlnNo1)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnNo2)) > 0 Then
                j += 1
            End If

            If Val("" & DRow(Fld_ChlnNo3)) > 0 Then
                j += 1
            End If
        End If

        co = j
        Return co
    End Function

    ''' <summary>
    ''' Zero and negative amounts are left out of the sum. For example, 100, -20, blank and 50.5
    ''' give 150.5. TotAmt is set only after every addition, so if any column access throws, the
    ''' result is 0, not a partial sum.
    ''' </summary>
    Private Function Fun_GetTotalTaxAmt(ByRef DRow As DataRow) As Double
        Dim TotAmt, TaxAmt As Double
        TaxAmt = 0
        Try
            If Val("" & DRow(Fld_TaxAmt1)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt1))
            End If
            If Val("" & DRow(Fld_TaxAmt2)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt2))
            End If
            If Val("" & DRow(Fld_TaxAmt3)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt3))
            End If
            If Val("" & DRow(Fld_TaxAmt4)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt4))
            End If
            If Val("" & DRow(Fld_TaxAmt5)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt5))
            End If
            If Val("" & DRow(Fld_TaxAmt6)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt6))
            End If
            If Val("" & DRow(Fld_TaxAmt7)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt7))
            End If
            If Val("" & DRow(Fld_TaxAmt8)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt8))
            End If
            If Val("" & DRow(Fld_TaxAmt9)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt9))
            End If
            If Val("" & DRow(Fld_TaxAmt10)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt10))
            End If
            If Val("" & DRow(Fld_TaxAmt11)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt11))
            End If
            If Val("" & DRow(Fld_TaxAmt12)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt12))
            End If
            If Val("" & DRow(Fld_TaxAmt13)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt13))
            End If
            If Val("" & DRow(Fld_TaxAmt14)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt14))
            End If
            If Val("" & DRow(Fld_TaxAmt15)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt15))
            End If
            TotAmt = TaxAmt
        Catch ex As Exception

        End Try

        Return TotAmt
    End Function

    ''' <summary>
    ''' Same rule as Fun_GetTotalTaxAmt, limited to the first three tax columns. It also returns 0
    ''' if an access throws.
    ''' </summary>
    Private Function Fun_GetMainTaxAmt(ByRef DRow As DataRow) As Double
        Dim TotAmt, TaxAmt As Double
        TaxAmt = 0
        Try
            If Val("" & DRow(Fld_TaxAmt1)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt1))
            End If
            If Val("" & DRow(Fld_TaxAmt2)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt2))
            End If
            If Val("" & DRow(Fld_TaxAmt3)) > 0 Then
                TaxAmt += Val("" & DRow(Fld_TaxAmt3))
            End If
            TotAmt = TaxAmt
        Catch ex As Exception

        End Try

        Return TotAmt
    End Function

End Class
End Namespace
