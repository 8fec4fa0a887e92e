' Builds the "DD" lines of a quarterly text export from the rows of fgsheet__NewFormat and streams
' them to the class-level writer sw. Rows are filtered to one quarter and sorted. Each qualifying
' row then becomes one separator-delimited line: many class-level field strings are filled and
' concatenated in a fixed order. Which fields get data depends on FYStartYear thresholds (2013,
' 2016, 2023) and on row values. Output is flushed in blocks of 50000 records, and when the
' quarter is flagged as having no records a trailer from Write_EndofFileError follows the records.
Imports WebControl_CS.WebForm
Imports System.Text
Imports WatiN.Core
Imports System.Data.OleDb
Imports DevExpress.Data.Extensions.MapItemExtensions
Imports DevExpress.CodeParser
Imports DevExpress.XtraSpreadsheet.Forms
Imports DevExpress.XtraSpreadsheet.Import.Rtf.OpenXmlElements
Imports DevExpress.XtraSpreadsheet.Model
Imports ExcelTestVB.WebForm
Imports unvell.ReoGrid.Actions
Imports unvell.ReoGrid.Rendering
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports DevExpress.Utils.CommonDialogs.Internal

Namespace ExcelTestVB

Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns whatever text is still buffered after the final flush; most output goes straight to
    ''' sw. startrow offsets the line numbers so they continue after lines the caller has already
    ''' written. islastrow and islastqtr are passed on to the trailer, and on the last quarter a row
    ''' with a non-positive column 21003 no longer ends the loop.
    ''' </summary>
    Private Function GetTDSdata_EPF_Regular_New_Fast_Export(ByVal lookupValueqtr As Integer, ByVal RangeNameStr As String, ByVal startrow As Integer, Optional ByVal QTR_val As String = "", Optional ByVal islastrow As Boolean = False, Optional ByVal islastqtr As Boolean = False) As String


        ' td and deducteeNameText are declared outside the Try so the Catch can name the row that
        ' failed.
        Dim td As String = ""
        Dim deducteeNameText As String
        Dim isfoundnext As Boolean
        ' Marker counts records since the last flush and starts at 0 as a Double default.
        Dim Marker As Double
        Dim Rate As String
        Try
            Dim yr As Integer
            ' Strips the "-24Q" suffix and reads the leading number, so "2023-24Q" gives 2023; the
            ' default empty QTR_val gives 0.
            yr = Val(Replace(QTR_val, "-24Q", ""))
            Dim sb As New System.Text.StringBuilder
            Dim srno As Double = 1.0
            ' ProgressRow_RT is class state and is reset at the start of each call.
            ProgressRow_RT = 0.0
            ' Record line numbers start one after startrow, so startrow 5 gives a first line
            ' number of 6.
            SrnoVal = startrow + 1


            Dim cffto As Scripting.FileSystemObject
            cffto = New Scripting.FileSystemObject
            Dim Lastrowqtr As Integer = Sheet_NewFormat.GetDataRange().BottomRowIndex
            ' Keeps rows whose column 65267 is empty or equals the requested quarter, ordered by
            ' the integer value of column 64733. The query is deferred and runs when the loop
            ' below enumerates it.
            Dim Filterdata = From r As DataRow In fgsheet__NewFormat.AsEnumerable
                     Where r.Item(65267) = "" OrElse Val(r.Item(65267)) = lookupValueqtr
                     Order By CInt(r.Item(64733))
          Select r

            ' DataTable.Compute with an empty filter sums the named column over all rows of
            ' Tds_totalAmountCol_NewFormat; the result is only compared with quarter and year
            ' numbers further down.
            Dim totalamount As Double = Val(NullCheckString(Tds_totalAmountCol_NewFormat.Compute("Sum(" & ColName(62709) & ")", "")))

            Dim Filterdata_po = From r As DataRow In fgsheet__NewFormat.AsEnumerable
                  Where r.Item(63393) > 0
              Select r

            ' Any row with a positive column 63393 whose columns 14266 and 65267 both read as zero
            ' marks the quarter as having no records. Empty text counts as zero under Val.
            For Each r As DataRow In Filterdata_po
                If Val(r.Item(14266)) = 0 And Val(r.Item(65267)) = 0 Then
                    Is_No_Record_Qtr = True
                    Exit For
                End If
            Next

            For Each p As DataRow In Filterdata
                ' isfoundnext is False until it is set just before leaving the loop, so this test
                ' in effect ends the loop only when islastqtr is False. On the last quarter such
                ' rows are skipped, because the check further down requires a positive column
                ' 21003.
                If Val("" & p.Item(21003)) <= 0 AndAlso (Not islastqtr Or isfoundnext) Then
                    Is_No_Record_Qtr = True
                    isfoundnext = True
                    Exit For
                End If

                ' A row with an empty or zero quarter column and a positive column 21003 turns
                ' islastrow on, and that value reaches Write_EndofFileError.
                If Val("" & p.Item(65267)) = 0 And Val(("" & p.Item(21003))) > 0 Then
                    islastrow = True
                End If
                ' A row with both column 22734 and column 20822 blank ends the export for this
                ' call; later rows are not read.
                If p.Item(22734).Trim = "" And p.Item(20822).Trim = "" Then
                    Exit For
                End If
                If Val("" & p.Item(21003)) > 0 Then
                    If Trim(p.Item(22734)) = "" Then
                        Exit For
                    End If

                    ' Rows that passed the filter only because column 65267 is empty produce a
                    ' line only when lookupValueqtr is 0, since Val("") is 0.
                    If Val("" & p.Item(65267)) = lookupValueqtr Then

                        ' Every field below is a class-level string that ends with
                        ' FieldSeparator(), so the concatenation further down yields one delimited
                        ' record.
                        RecordLineNo = SrnoVal & FieldSeparator()
                        RecordType = "DD" & FieldSeparator()
                        BatchNumber = RangeNameStr & FieldSeparator()
                        QuarterStr = QTR_val
                        DeducteeSrNo = srno & FieldSeparator()
                        If SrnoVal = 17 Then
                            QuarterStr = QTR_val
                        End If
                        ModeStatus = "O" & FieldSeparator()
                        EmployeeSrNo = "" & FieldSeparator()
                        EmployeeRefNo = Val(p.Item(64708)) & FieldSeparator()
                        LastPAN = "" & FieldSeparator()
                        ' The PAN is trimmed and upper-cased; td keeps the same value for the
                        ' error message.
                        PAN = Trim(CStr(p.Item(20851))).ToUpper & FieldSeparator()
                        PANRefNo = "" & FieldSeparator()
                        Category = FindString(Trim(CStr(p.Item(64733))), 10) & FieldSeparator()

                        Dim stra() As String = Split(ReplaceString(ReplaceString(ReplaceString(Trim(CStr(p.Item(20822))), vbCr, ""), vbLf, ""), vbTab, ""), "/", , CompareMethod.Text)
                        td = ""
                        td = Trim(CStr(p.Item(20851))).ToUpper
                        deducteeNameText = ""
                        deducteeNameText = CleanText(Trim(CStr(p.Item(20822))))
                        ' Carriage returns, line feeds and tabs are removed so a multi-line name
                        ' cannot split the record.
                        DeducteeName = ReplaceString(ReplaceString(ReplaceString(Trim(deducteeNameText), vbCr, ""), vbLf, ""), vbTab, "") & FieldSeparator()

                        ' FormatNumber gives two decimals with a leading zero, no parentheses and
                        ' no digit grouping, so "1234.5" becomes "1234.50".
                        TDSAmount = FormatNumber(Trim(CStr(p.Item(14266))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        Rate = FormatNumber(Trim(CStr(p.Item(23944))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        SRFRate = FormatNumber(Trim(CStr(p.Item(32454))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        ExcessAmount = FormatNumber(Trim(CStr(p.Item(64750))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        E_Appliciblerate = "" & FieldSeparator()
                        TDSonExcess = FormatNumber(Trim(CStr(p.Item(24022))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        LowerTaxAppliedVal = "" & FieldSeparator()
                        CertificateNoLowerTax = "" & FieldSeparator()
                        AmountPaid = FormatNumber(Trim(CStr(p.Item(20960))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        ' The date is formatted as dd-MM-yyyy and then its separators are removed,
                        ' so 5 March 2020 becomes "05032020". An empty or DBNull cell makes CDate
                        ' throw, which lands in the Catch.
                        PaymentDate = ReplaceString(ReplaceString(ReplaceString(CDate(p.Item(23172)).ToString("dd-MM-yyyy"), "-", ""), ".", ""), " ", "") & FieldSeparator()
                        DeductionDate = ReplaceString(ReplaceString(ReplaceString(CDate(p.Item(20913)).ToString("dd-MM-yyyy"), "-", ""), ".", ""), " ", "") & FieldSeparator()
                        DepositDate = "" & FieldSeparator()
                        ' This field uses four decimals, so "10" becomes "10.0000".
                        DeductionRate = FormatNumber(Trim(CStr(p.Item(21003))), 4, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                        GrossingUpFlag = NullToString(p.Item(65656)) & FieldSeparator()

                        ' From FYStartYear 2013 onward transdate is blank; for 2012 and earlier it
                        ' comes from column 64799.
                        If FYStartYear > 2012 Then
                            transdate = "" & FieldSeparator()
                        Else
                            transdate = Trim(CStr(p.Item(64799))) & FieldSeparator()
                        End If
                        ReasonBlank = "" & FieldSeparator()
                        ReasonCode = Trim(CStr(p.Item(64832))) & FieldSeparator()
                        Filler1 = "" & FieldSeparator()
                        Filler2 = "" & FieldSeparator()

                        TransactionDate = ""
                        ' The year split matches the one above: up to 2012 the challan fields are
                        ' blank, and from 2013 they come from the row.
                        If FYStartYear < 2013 Then
                            TransactionDate = "" & FieldSeparator()
                            ChallanNo = "" & FieldSeparator()
                            ChequeDDNo = "" & FieldSeparator()
                            BSRCode = "" & FieldSeparator()
                            TotalTDS = "" & FieldSeparator()
                            InterestPaidbyDeductor = "" & FieldSeparator()
                        Else
                            TransactionDate = Trim(ReplaceDateseparator(CStr(p.Item(22734)))) & FieldSeparator()
                            ChallanNo = CleanText(Trim(CStr(p.Item(21048)))).Replace("/", "") & FieldSeparator()
                            ChequeDDNo = Trim(CStr(p.Item(65925))) & FieldSeparator()
                            BSRCode = FormatBSR(Trim(CStr(p.Item(65940)))) & FieldSeparator()
                            TotalTDS = Trim(CStr(p.Item(65969))) & FieldSeparator()
                            InterestPaidbyDeductor = FormatInterest(Trim(CStr(p.Item(65996)))) & FieldSeparator()
                        End If

                        ' For FYStartYear below 2016 none of the fields set in this block are
                        ' assigned here, so the concatenation uses whatever values they already
                        ' hold in class state.
                        If FYStartYear >= 2016 Then
                            Dim PE_date_remitanceamt As String = ""
                            PE_date_remitanceamt = ""
                            PE_date_remitanceamt = "" & Trim(UCase(NullToString(p.Item(66019))))
                            PE_date_remitanceamt = Trim(PE_date_remitanceamt)
                            ' Seven columns are trimmed, upper-cased and joined with "/"; empty
                            ' cells leave adjacent slashes, so "A", "" and "B" start the string as
                            ' "A//B".
                            PE_date_remitanceamt = PE_date_remitanceamt & "/" & Trim(UCase(NullToString(p.Item(66032))))
                            PE_date_remitanceamt = Trim(PE_date_remitanceamt)
                            PE_date_remitanceamt = PE_date_remitanceamt & "/" & Trim(UCase(NullToString(p.Item(66061))))
                            PE_date_remitanceamt = Trim(PE_date_remitanceamt)
                            PE_date_remitanceamt = PE_date_remitanceamt & "/" & Trim(UCase(NullToString(p.Item(66090))))
                            PE_date_remitanceamt = Trim(PE_date_remitanceamt)
                            PE_date_remitanceamt = PE_date_remitanceamt & "/" & Trim(UCase(NullToString(p.Item(66115))))
                            PE_date_remitanceamt = Trim(PE_date_remitanceamt)
                            PE_date_remitanceamt = PE_date_remitanceamt & "/" & Trim(UCase(NullToString(p.Item(66148))))
                            PE_date_remitanceamt = Trim(PE_date_remitanceamt)
                            PE_date_remitanceamt = PE_date_remitanceamt & "/" & Trim(UCase(NullToString(p.Item(66159))))
                            PE_date_remitanceamt = Trim(PE_date_remitanceamt)

                            ' Certificate fields are filled only when column 21003 is below 20 and
                            ' the quarter is 1, 2 or 3; otherwise they are blank. Both branches
                            ' fill the remaining fields the same way.
                            If FYStartYear >= 2016 And Val(p.Item(21003)) < 20 And (lookupValueqtr = 1 Or lookupValueqtr = 2 Or lookupValueqtr = 3) Then

                                CertificatenumberOther = Trim(NullToString(p.Item(66166))) & FieldSeparator()
                                certificatedateOther = Trim(UCase(NullToString(p.Item(66181)))) & FieldSeparator()
                                cert_remitanceamtOther = PE_date_remitanceamt & FieldSeparator()
                                cert_dateOther = Trim(UCase(NullToString(p.Item(66200)))) & FieldSeparator()

                                ' Chaptervii_C gets a value only when column 22734 reads "22", and
                                ' is "0.00" when column 64875 is empty.
                                If p.Item(22734).Trim = "22" Then
                                    If p.Item(64875) <> "" Then
                                        Chaptervii_C = FormatNumber(Trim(CStr(p.Item(64875))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                                    Else
                                        Chaptervii_C = "0.00" & FieldSeparator()
                                    End If
                                Else
                                    Chaptervii_C = "" & FieldSeparator()
                                End If
                                ' These two amounts are filled only when column 22734 reads
                                ' "31/24Q", with "0.00" standing for an empty cell.
                                If p.Item(22734).Trim = "31/24Q" Then
                                    If p.Item(66215) <> "" Then
                                        GrossAmtUnderChiV_OtherQtrs = FormatNumber(Trim(CStr(p.Item(66215))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                                    Else
                                        GrossAmtUnderChiV_OtherQtrs = "0.00" & FieldSeparator()
                                    End If
                                Else
                                    GrossAmtUnderChiV_OtherQtrs = "" & FieldSeparator()
                                End If

                                If p.Item(22734).Trim = "31/24Q" Then
                                    If p.Item(66270) <> "" Then
                                        TDS_deposited_GovtTreasury = FormatNumber(Trim(CStr(p.Item(66270))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                                    Else
                                        TDS_deposited_GovtTreasury = "0.00" & FieldSeparator()
                                    End If
                                Else
                                    TDS_deposited_GovtTreasury = "" & FieldSeparator()
                                End If

                                TotalcolB_colC = "" & FieldSeparator()
                                TotalcolA_colC = "" & FieldSeparator()
                                Dates_TotalTDS = "" & FieldSeparator()
                                ' The challan number from column 65510 is written only from
                                ' FYStartYear 2023 onward.
                                If FYStartYear >= 2023 Then
                                    Cheque_DD_Details_ChallanNo = Trim(UCase(NullToString(p.Item(65510)))) & FieldSeparator()
                                Else
                                    Cheque_DD_Details_ChallanNo = "" & FieldSeparator()
                                End If
                                Total_ColA_ColB_ColC_ColD__IncomeTaxAct = "" & FieldSeparator()
                                Cheque_DD_Details_challanNote_12_CNHeader = "" & FieldSeparator()
                                Cheque_DD_Details_Challan_Note12_cheque_DD = "" & FieldSeparator()
                                Cheque_DD_Details_DateChallan = "" & FieldSeparator()
                            Else
                                CertificatenumberOther = "" & FieldSeparator()
                                certificatedateOther = "" & FieldSeparator()
                                cert_remitanceamtOther = "" & FieldSeparator()
                                cert_dateOther = "" & FieldSeparator()

                                If p.Item(22734).Trim = "22" Then
                                    If p.Item(64875) <> "" Then
                                        Chaptervii_C = FormatNumber(Trim(CStr(p.Item(64875))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                                    Else
                                        Chaptervii_C = "0.00" & FieldSeparator()
                                    End If
                                Else
                                    Chaptervii_C = "" & FieldSeparator()
                                End If
                                If p.Item(22734).Trim = "31/24Q" Then
                                    If p.Item(66215) <> "" Then
                                        GrossAmtUnderChiV_OtherQtrs = FormatNumber(Trim(CStr(p.Item(66215))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                                    Else
                                        GrossAmtUnderChiV_OtherQtrs = "0.00" & FieldSeparator()
                                    End If
                                Else
                                    GrossAmtUnderChiV_OtherQtrs = "" & FieldSeparator()
                                End If

                                If p.Item(22734).Trim = "31/24Q" Then
                                    If p.Item(66270) <> "" Then
                                        TDS_deposited_GovtTreasury = FormatNumber(Trim(CStr(p.Item(66270))), 2, TriState.True, TriState.False, TriState.False) & FieldSeparator()
                                    Else
                                        TDS_deposited_GovtTreasury = "0.00" & FieldSeparator()
                                    End If
                                Else
                                    TDS_deposited_GovtTreasury = "" & FieldSeparator()
                                End If

                                TotalcolB_colC = "" & FieldSeparator()
                                TotalcolA_colC = "" & FieldSeparator()
                                Dates_TotalTDS = "" & FieldSeparator()
                                If FYStartYear >= 2023 Then
                                    Cheque_DD_Details_ChallanNo = Trim(UCase(NullToString(p.Item(65510)))) & FieldSeparator()
                                Else
                                    Cheque_DD_Details_ChallanNo = "" & FieldSeparator()
                                End If
                                Total_ColA_ColB_ColC_ColD__IncomeTaxAct = "" & FieldSeparator()
                                Cheque_DD_Details_challanNote_12_CNHeader = "" & FieldSeparator()
                                Cheque_DD_Details_Challan_Note12_cheque_DD = "" & FieldSeparator()
                                Cheque_DD_Details_DateChallan = "" & FieldSeparator()
                            End If
                        End If

                        ' The order of this concatenation fixes the column order of the record.
                        ' CR, LF and tab are stripped once more over the whole line before a
                        ' single newline is appended, so each record stays on exactly one line.
                        sb.Append(ReplaceString(ReplaceString(ReplaceString(RecordLineNo & RecordType & BatchNumber & QuarterStr & DeducteeSrNo & ModeStatus &
                           EmployeeSrNo & EmployeeRefNo & LastPAN & PAN & PANRefNo & Category & DeducteeName & TDSAmount &
                           Rate & SRFRate & ExcessAmount & E_Appliciblerate & TDSonExcess & LowerTaxAppliedVal & CertificateNoLowerTax &
                           AmountPaid & PaymentDate & DeductionDate & DepositDate & DeductionRate & GrossingUpFlag & transdate &
                           ReasonBlank & ReasonCode & Filler1 & Filler2 & TransactionDate & ChallanNo & ChequeDDNo & BSRCode &
                           TotalTDS & InterestPaidbyDeductor & CertificatenumberOther & certificatedateOther & cert_remitanceamtOther &
                           cert_dateOther & Chaptervii_C & GrossAmtUnderChiV_OtherQtrs & TDS_deposited_GovtTreasury &
                           TotalcolB_colC & TotalcolA_colC & Dates_TotalTDS & Cheque_DD_Details_ChallanNo &
                           Total_ColA_ColB_ColC_ColD__IncomeTaxAct & Cheque_DD_Details_challanNote_12_CNHeader &
                           Cheque_DD_Details_Challan_Note12_cheque_DD & Cheque_DD_Details_DateChallan, vbCr, ""), vbLf, ""), vbTab, "") &
                           Environment.NewLine)

                        ' DeducteeRecordCount rises only when FYStartYear is after 2012 and the
                        ' quarter number equals totalamount. A zero count later forces
                        ' stop_filehead back to 1.
                        If FYStartYear > 2012 And lookupValueqtr = totalamount Then
                            DeducteeRecordCount += 1
                        End If
                        ' srno numbers records within this call and SrnoVal numbers lines across
                        ' the file. stop_filehead keeps the next serial, so after three records it
                        ' is 4.
                        SrnoVal = SrnoVal + 1
                        srno += 1.0
                        stop_filehead = srno
                        ' When Marker has reached 50000, the buffer is written to sw and cleared,
                        ' which keeps memory bounded for large sheets. The record just appended
                        ' goes out with that block.
                        If Marker = 50000 Then
                            Marker = 0
                            sw.Write(sb)
                            sb.Clear()
                        End If
                        Marker += 1

                    End If
                End If
            Next

            ' The trailer is added only when the quarter was flagged as having no records,
            ' FYStartYear is after 2012, and the year parsed from QTR_val equals totalamount.
            If Is_No_Record_Qtr And FYStartYear > 2012 And yr = totalamount Then
                If DeducteeRecordCount = 0 Then
                    stop_filehead = 1.0
                End If
                ' Pending records are written before the trailer is appended, so the trailer
                ' follows them in sw.
                If Marker < 50000 Then
                    Marker = 0
                    sw.Write(sb)
                    sb.Clear()
                End If
                ' 11111.0 is passed through to Write_EndofFileError unchanged.
                sb.Append(Write_EndofFileError(stop_filehead, 11111.0, RangeNameStr, QTR_val, SrnoVal, islastrow, islastqtr))
            End If
            ' Final flush. When Marker is below 50000 everything goes to sw and the returned
            ' string is empty. When Marker is exactly 50000 the buffered text is returned to the
            ' caller instead.
            If Marker < 50000 Then
                Marker = 0
                sw.Write(sb)
                sb.Clear()
            End If
            Return sb.ToString
        Catch ex As Exception
            ' On any failure processing stops, the message shows ExcelRowIndex + 2 with the row's
            ' name and PAN, and the error is logged with SrnoVal. The function then returns
            ' Nothing.
            ProcessTerminate()
            MsgBox("Error Creating Batch File On " & (ExcelRowIndex + 2) & "th Row : " & Trim(deducteeNameText) & " of " & Trim(td) & " : " & ex.Message)
            ErrorToText(ex, Me.Name, "Row No : " & SrnoVal)
        End Try

    End Function

End Class

End Namespace
