' Builds the text of a batch header with one field per line, taken from form-level settings and
' from fixed cells of the FileConvt.ITChallanMast grid. CreateBatchHeaderforNilChallan raises the
' shared sCREATIONofBatchFileSNo counter and writes fixed tokens and two quoted batch paths. It
' then copies cells in a fixed order, trimming, upper-casing or formatting them, so each value's
' meaning comes only from its line position. Several fields depend on challanPaymentMode,
' challanPAN and the year limits 2009 and 2012. As a side effect, the method also sets the
' Challanpurpose flag.
Imports BrasatiaDownload
Imports BrasatiaPostActivity
Imports System.IO.Stream
Imports WebControlCS
Imports RegistrationCommn
Imports WatiN.Core
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports MySql.Data.MySqlClient
Imports unvell.ReoGrid
Imports Express
Imports System.Text

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    Public Function CreateBatchHeaderforNilChallan() As String
        Dim strCommandLine1 As System.Text.StringBuilder = New System.Text.StringBuilder()
        ' The counter is shared across calls and raised before it is written, so each header uses
        ' up one number. From zero, the first call writes 1.
        sCREATIONofBatchFileSNo += 1
        strCommandLine1.Append(sCREATIONofBatchFileSNo & System.Environment.NewLine)
        strCommandLine1.Append("TOKC" & System.Environment.NewLine)
        strCommandLine1.Append(ChrW(34) & "D:\DataToChallan\Batch\BATCH" & ChrW(34) & System.Environment.NewLine)
        strCommandLine1.Append(ChrW(34) & "D:\DataToChallan\Batch\BATCH" & ChrW(34) & System.Environment.NewLine)
        ' Only these four modes write a line here. Any other value writes nothing, which moves
        ' every later field up by one line.
        If challanPaymentMode = "ECP" Then
            strCommandLine1.Append("ECP" & System.Environment.NewLine)
        ElseIf challanPaymentMode = "DC" Then
            strCommandLine1.Append("DC" & System.Environment.NewLine)
        ElseIf challanPaymentMode = "CC" Then
            strCommandLine1.Append("CC" & System.Environment.NewLine)
        ElseIf challanPaymentMode = "OC" Then
            strCommandLine1.Append("OC" & System.Environment.NewLine)
        End If
        ' A line holding only a double-quote character is what this method writes wherever a field
        ' is left empty.
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)


        ' When challanPAN is blank after trimming, the employer PAN goes through PreAddZero with
        ' width 15. Otherwise an empty quote line takes its place.
        If UCase(Trim(challanPAN)) = "" Then
            strCommandLine1.Append(PreAddZero(challanEmployerPAN, 15) & System.Environment.NewLine)
        Else
            strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        End If
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)

        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        ' DisplayText is used here instead of Value, so the cell's text goes in as the grid shows
        ' it.
        strCommandLine1.Append(FileConvt.ITChallanMast.Cells(0, 1).DisplayText.ToString() & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        ' A blank cell becomes the literal "NA" wrapped in double quotes, not a lone quote line.
        If Trim(FileConvt.ITChallanMast.Cells(1, 1).Value.ToString()) = "" Then
            strCommandLine1.Append((ChrW(34)) & "NA" & (ChrW(34)) & System.Environment.NewLine)
        Else
            strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(1, 1).Value.ToString())) & System.Environment.NewLine)
        End If

        ' Builds the year and the year plus one, then splits them apart. For example, challanYear
        ' "2012" gives YearPair(0) = "2012" and YearPair(1) = "2013".
        Dim YearPair() As String = Split(challanYear & "Action" & (Val(challanYear) + 1), "Action", -1, CompareMethod.Text)
        Dim YearFrom As String
        Dim YearTo As String
        YearFrom = YearPair(0)
        YearTo = YearPair(1)
        ' Both parts are shifted forward by one year. For challanYear "2012", this writes "2013"
        ' followed by the last two digits of 2014, giving "201314".
        strCommandLine1.Append(Val(YearFrom) + 1 & Microsoft.VisualBasic.Right(Val(YearTo) + 1, 2) & System.Environment.NewLine)

        ' This writes the unshifted pair. For "2012" it gives "2012" followed by "13", so
        ' "201213".
        strCommandLine1.Append(YearFrom & Microsoft.VisualBasic.Right((YearTo), 2) & System.Environment.NewLine)

        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(31, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(2, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(3, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(4, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(5, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(6, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(7, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(8, 1).Value.ToString())) & System.Environment.NewLine)
        ' The amount cell goes through ConvertToAmount and then FormatAmount with 2, and is not
        ' written raw.
        strCommandLine1.Append(FormatAmount(ConvertToAmount(Trim(Trim(FileConvt.ITChallanMast.Cells(9, 1).Value.ToString()))), 2) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(10, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(13, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(11, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(12, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(14, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(UCase(Trim(FileConvt.ITChallanMast.Cells(15, 1).Value.ToString())))) & System.Environment.NewLine)
        ' The comparison is made after upper-casing and trimming. Challanpurpose is kept in form
        ' state, not returned, so it keeps whatever value the latest call set.
        If Trim(UCase(Trim(FileConvt.ITChallanMast.Cells(15, 1).Value.ToString()))) = "NORTHWIND ASSURANCE" Or Trim(UCase(Trim(FileConvt.ITChallanMast.Cells(15, 1).Value.ToString()))) = "FABRIKAM ASSURERS" Then
            Challanpurpose = True
        Else
            Challanpurpose = False
        End If
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(16, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(17, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(18, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(19, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(20, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(21, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(22, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append(FormatAmount(ConvertToAmount(Trim(FileConvt.ITChallanMast.Cells(23, 1).Value.ToString())), 2) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(24, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(27, 1).Value.ToString())) & System.Environment.NewLine)
        ' The three lines below are chosen by year. Above 2009, they are cell (26,1) and two quote
        ' lines. Otherwise they are cells (42,1), (25,1) and (26,1).
        If challanYear > 2009 Then
            strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(26, 1).Value.ToString())) & System.Environment.NewLine)
        Else
            strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(42, 1).Value.ToString())) & System.Environment.NewLine)
        End If
        If challanYear > 2009 Then
            strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        Else
            strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(25, 1).Value.ToString())) & System.Environment.NewLine)
        End If
        If challanYear > 2009 Then
            strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        Else
            strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(26, 1).Value.ToString())) & System.Environment.NewLine)
        End If
        ' Only the exact spellings "Nil" and "NIL" select cell (14,1). Any other text, including
        ' "nil", writes the literal "NIL".
        If Trim(FileConvt.ITChallanMast.Cells(13, 2).Value.ToString()) = "Nil" Or Trim(FileConvt.ITChallanMast.Cells(13, 2).Value.ToString()) = "NIL" Then
            strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(14, 1).Value.ToString())) & System.Environment.NewLine)
        Else
            strCommandLine1.Append("NIL" & System.Environment.NewLine)
        End If
        ' The deposit total is rounded to a whole number before two decimals are shown, with no
        ' grouping. Math.Round rounds halves to even by default, so 1234.56 gives "1235.00" and
        ' 1234.5 gives "1234.00".
        strCommandLine1.Append(FormatNumber(Math.Round(TotalChallanDepositAmount(), 0), 2, TriState.True, TriState.False, TriState.False) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        ' Each branch writes exactly two lines, so the fields after this block keep their
        ' positions whatever the mode or major head.
        If challanPaymentMode = "ECP" Then
            If challanMajorHead = "0021" Then
                ' A zero arrear-and-current total writes "0" in place of the
                ' CountofGrossIncomeForC4 result.
                If TotalArrrearandCurrentTaxAmount = 0 Then
                    strCommandLine1.Append("0" & System.Environment.NewLine)
                Else
                    strCommandLine1.Append(CountofGrossIncomeForC4() & System.Environment.NewLine)
                End If

                strCommandLine1.Append(FormatNumber(CalcTotalArrearandCurrentTaxAmount(), 2, TriState.True, TriState.False, TriState.False) & System.Environment.NewLine)
            Else
                strCommandLine1.Append("0" & System.Environment.NewLine)
                strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
            End If
        Else
            strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
            strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        End If

        strCommandLine1.Append("NIL" & System.Environment.NewLine)
        ' The two cases differ only in case: "Nil" when challanPAN is blank, "NIL" when it is set.
        If UCase(Trim(challanPAN)) = "" Then
            strCommandLine1.Append("Nil" & System.Environment.NewLine)
        Else
            strCommandLine1.Append("NIL" & System.Environment.NewLine)
        End If
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        ' The value in cell (15,1) picks whether the amount from cell (9,1) is repeated here. For
        ' ECP the amount is formatted to two places. Other modes write the raw ConvertToAmount
        ' result.
        If Trim(UCase(Trim(FileConvt.ITChallanMast.Cells(15, 1).Value.ToString()))) = "FABRIKAM ASSURERS" Or Trim(UCase(Trim(FileConvt.ITChallanMast.Cells(15, 1).Value.ToString()))) = "CONTOSO ASSURANCE" Or Trim(UCase(Trim(FileConvt.ITChallanMast.Cells(15, 1).Value.ToString()))) = "WOODGROVE ASSURANCE" Or Trim(UCase(Trim(FileConvt.ITChallanMast.Cells(15, 1).Value.ToString()))) = "NIL" Then
            If challanPaymentMode = "ECP" Then
                strCommandLine1.Append(FormatAmount(ConvertToAmount(Trim(Trim(FileConvt.ITChallanMast.Cells(9, 1).Value.ToString()))), 2) & System.Environment.NewLine)
            Else
                strCommandLine1.Append(ConvertToAmount(Trim(Trim(FileConvt.ITChallanMast.Cells(9, 1).Value.ToString()))) & System.Environment.NewLine)
            End If
        Else
            strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        End If
        strCommandLine1.Append(UCase(Trim(FileConvt.ITChallanMast.Cells(38, 1).Value.ToString())) & System.Environment.NewLine)
        strCommandLine1.Append(UCase(Trim(FileConvt.ITChallanMast.Cells(39, 1).Value.ToString())) & System.Environment.NewLine)
        ' GetAccountType maps the upper-cased cell text. Cell (41,1) is written only when the
        ' mapped value is exactly "SAVING BANK", and a quote line is written otherwise.
        Dim PCCode As String = GetAccountType(UCase(Trim(FileConvt.ITChallanMast.Cells(40, 1).Value.ToString())))
        strCommandLine1.Append(PCCode & System.Environment.NewLine)
        If PCCode = "SAVING BANK" Then
            strCommandLine1.Append(Trim(FileConvt.ITChallanMast.Cells(41, 1).Value.ToString()) & System.Environment.NewLine)
        Else
            strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        End If
        strCommandLine1.Append(Trim(FileConvt.ITChallanMast.Cells(16, 2).Value.ToString()) & System.Environment.NewLine)
        strCommandLine1.Append(Trim(FileConvt.ITChallanMast.Cells(42, 1).Value.ToString()) & System.Environment.NewLine)
        strCommandLine1.Append(Trim(FileConvt.ITChallanMast.Cells(43, 1).Value.ToString()) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        ' For whole years, exactly one line comes from this block. It is a quote line before 2013,
        ' and from 2013 on it is a value from cell (51,1) for ECP or cell (49,1) for other modes.
        If challanYear < 2013 Then
            strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
        End If
        If challanYear > 2012 Then
            If challanPaymentMode = "ECP" Then
                ' Val gives 0 for "0.00" and for text that does not start with a number, so such
                ' cells write a quote line as blank ones do.
                If ((Trim(FileConvt.ITChallanMast.Cells(51, 1).DisplayText) = "") Or (Trim(FileConvt.ITChallanMast.Cells(51, 1).DisplayText) = "0") Or (Val(Trim(FileConvt.ITChallanMast.Cells(51, 1).DisplayText)) = 0)) Then
                    strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
                Else
                    strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(51, 1).DisplayText.ToString())) & System.Environment.NewLine)
                End If
            Else
                If ((Trim(FileConvt.ITChallanMast.Cells(49, 1).DisplayText) = "") Or (Trim(FileConvt.ITChallanMast.Cells(49, 1).DisplayText) = "0") Or (Val(Trim(FileConvt.ITChallanMast.Cells(49, 1).DisplayText)) = 0)) Then
                    strCommandLine1.Append((ChrW(34)) & System.Environment.NewLine)
                Else
                    strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(49, 1).DisplayText.ToString())) & System.Environment.NewLine)
                End If
            End If
        End If
        ' The extra NewLine ends the returned header with an empty line.
        strCommandLine1.Append((Trim(FileConvt.ITChallanMast.Cells(18, 2).Value.ToString())) & System.Environment.NewLine & System.Environment.NewLine)
        Return strCommandLine1.ToString()
    End Function
End Class
End Namespace
