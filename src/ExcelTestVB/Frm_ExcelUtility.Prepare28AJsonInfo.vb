' Reads one worksheet of the form's spreadsheet control row by row into OBJArrALLJSONInfo, one
' record per row, and derives a few totals along the way. Prepare_28AJSONInfo resets the shared
' counter FinalBspLine and the array, then calls InitiateSalaryType and RemoveDateFieldsDevExpXL
' before reading. It calls DeleteUnUsedRowsDevExpXL afterwards on both the normal path and the
' error path. Records sit at indexes 1 to FinalBspLine; index 0 is created by the reset and never
' filled, so code reading the array should start at 1. CompleteRangeSalType and FinalRIndex are
' form-level members set here, and they still point at the sheet and its last data row after the
' method returns.
Imports unvell.ReoGrid
Imports System.Data.OleDb
Imports BrasatiaPostActivity
Imports System.Security.Cryptography.X509Certificates

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the array from scratch on each call, because the ReDim below drops records from any
    ''' earlier call. If an exception is thrown partway through the sheet, the records already read
    ''' stay in the array and FinalBspLine counts them.
    ''' </summary>
    Private Sub Prepare_28AJSONInfo()
        Try
            ' Resetting to 0 and sizing the array to one element makes index 0 a placeholder. The
            ' loop increments before it writes, so the first sheet row lands at index 1.
            FinalBspLine = 0
            ReDim OBJArrALLJSONInfo(FinalBspLine)
            InitiateSalaryType()
            ' The sheet is looked up by name in the control's document, and every cell read below
            ' comes from it.
            CompleteRangeSalType = SpreadsheetControl1.Document.Worksheets.Item("37460")
            ' FinalRIndex is the bottom row of the sheet's used range and only bounds the loop;
            ' the blank check inside the loop can end reading sooner.
            FinalRIndex = CompleteRangeSalType.GetDataRange.BottomRowIndex
            ' Called before any cell is read, so any change it makes to the workbook is already
            ' visible in the DisplayText values taken below.
            RemoveDateFieldsDevExpXL("37354", "33894", "37446")
            ' Starts at row index 2, so the first two rows are never read. If FinalRIndex is below
            ' 2, the body never runs and the array keeps only its unused element 0.
            For I_ As Integer = 2 To FinalRIndex

                ' Column 3 is the end marker: the first row whose column 3 text is blank after
                ' trimming stops the whole read, and filled rows below it are ignored. For
                ' example, if rows 2, 3 and 5 are filled but row 4 is blank in column 3, only two
                ' records are built.
                If Trim(CompleteRangeSalType.Cells(I_, 3).DisplayText.ToString) = "" Then
                    Exit For
                End If

                ' Growing the array by one with Preserve keeps earlier records and leaves its
                ' upper bound equal to FinalBspLine after each row.
                FinalBspLine += 1
                ReDim Preserve OBJArrALLJSONInfo(FinalBspLine)

                ' Every field comes from DisplayText, the cell's text as shown on the sheet, so
                ' the sheet's own number formatting carries into the record.
                OBJArrALLJSONInfo(FinalBspLine).PStatus = CompleteRangeSalType.Cells(I_, 0).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).PYear = CompleteRangeSalType.Cells(I_, 1).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).PMonth = CompleteRangeSalType.Cells(I_, 2).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NIotype = CompleteRangeSalType.Cells(I_, 3).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).DODMDO = CompleteRangeSalType.Cells(I_, 4).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NTDSLNo = CompleteRangeSalType.Cells(I_, 5).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NTTCHSec192bd = CompleteRangeSalType.Cells(I_, 6).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NTTCHSec193 = CompleteRangeSalType.Cells(I_, 7).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NTTCHSec194 = CompleteRangeSalType.Cells(I_, 8).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NTTCHSuchotherthan192b193194 = CompleteRangeSalType.Cells(I_, 9).DisplayText.ToString
                ' Columns 6 to 9 are summed. For example, columns 6, 7, 8 and 9 holding blank,
                ' "100", "50" and blank give 150, since Val of blank text is 0.
                OBJArrALLJSONInfo(FinalBspLine).NTTCHSum1 = Val(OBJArrALLJSONInfo(FinalBspLine).NTTCHSec192bd) + Val(OBJArrALLJSONInfo(FinalBspLine).NTTCHSec193) + Val(OBJArrALLJSONInfo(FinalBspLine).NTTCHSec194) + Val(OBJArrALLJSONInfo(FinalBspLine).NTTCHSuchotherthan192b193194)
                ' Sum2 is a plain copy of Sum1, and Sum2 is the value that feeds the total two
                ' lines down.
                OBJArrALLJSONInfo(FinalBspLine).NTTCHSum2 = OBJArrALLJSONInfo(FinalBspLine).NTTCHSum1
                ' Columns 10 and 12 are never read. Column 11 is added to the sum on the next
                ' line, and from column 13 onward each column maps to one field in sheet order.
                OBJArrALLJSONInfo(FinalBspLine).NSEC192VC = CompleteRangeSalType.Cells(I_, 11).DisplayText.ToString
                ' Adds column 11 to the column 6 to 9 total. Continuing the example above, 150
                ' plus a column 11 value of 25 gives 175, while a blank column 11 leaves 150.
                OBJArrALLJSONInfo(FinalBspLine).NTDEDSec192 = Val(OBJArrALLJSONInfo(FinalBspLine).NTTCHSum2) + Val(OBJArrALLJSONInfo(FinalBspLine).NSEC192VC)
                OBJArrALLJSONInfo(FinalBspLine).NSEC2DVIA = CompleteRangeSalType.Cells(I_, 13).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2DVIB = CompleteRangeSalType.Cells(I_, 14).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2DVIC = CompleteRangeSalType.Cells(I_, 15).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2DVID = CompleteRangeSalType.Cells(I_, 16).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2DVIE = CompleteRangeSalType.Cells(I_, 17).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2DVIF = CompleteRangeSalType.Cells(I_, 18).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2 = CompleteRangeSalType.Cells(I_, 19).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2D0 = CompleteRangeSalType.Cells(I_, 20).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2DIA = CompleteRangeSalType.Cells(I_, 21).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC2DIB = CompleteRangeSalType.Cells(I_, 22).DisplayText.ToString
                ' Totals columns 20, 21 and 22 through Val, so blank cells count as 0; for
                ' example, 1000, blank and 200 give 1200.
                OBJArrALLJSONInfo(FinalBspLine).NSEC2D = Val(OBJArrALLJSONInfo(FinalBspLine).NSEC2D0) + Val(OBJArrALLJSONInfo(FinalBspLine).NSEC2DIA) + Val(OBJArrALLJSONInfo(FinalBspLine).NSEC2DIB)
                ' Columns 23 to 63 are copied one to one into fields in sheet order, so moving a
                ' column on the sheet means changing its index here.
                OBJArrALLJSONInfo(FinalBspLine).NSEC10A = CompleteRangeSalType.Cells(I_, 23).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIA = CompleteRangeSalType.Cells(I_, 24).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIB = CompleteRangeSalType.Cells(I_, 25).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIC = CompleteRangeSalType.Cells(I_, 26).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVID = CompleteRangeSalType.Cells(I_, 27).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIE = CompleteRangeSalType.Cells(I_, 28).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIF = CompleteRangeSalType.Cells(I_, 29).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIG = CompleteRangeSalType.Cells(I_, 30).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIH = CompleteRangeSalType.Cells(I_, 31).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVII = CompleteRangeSalType.Cells(I_, 32).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIJ = CompleteRangeSalType.Cells(I_, 33).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIK = CompleteRangeSalType.Cells(I_, 34).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIL = CompleteRangeSalType.Cells(I_, 35).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIM = CompleteRangeSalType.Cells(I_, 36).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVIN = CompleteRangeSalType.Cells(I_, 37).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVI = CompleteRangeSalType.Cells(I_, 38).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AVII2 = CompleteRangeSalType.Cells(I_, 39).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10AA = CompleteRangeSalType.Cells(I_, 40).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10MON = CompleteRangeSalType.Cells(I_, 41).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10ROY = CompleteRangeSalType.Cells(I_, 42).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAAU = CompleteRangeSalType.Cells(I_, 43).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FARR = CompleteRangeSalType.Cells(I_, 44).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA8 = CompleteRangeSalType.Cells(I_, 45).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA1 = CompleteRangeSalType.Cells(I_, 46).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA2 = CompleteRangeSalType.Cells(I_, 47).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA3 = CompleteRangeSalType.Cells(I_, 48).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA4 = CompleteRangeSalType.Cells(I_, 49).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA5 = CompleteRangeSalType.Cells(I_, 50).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA6 = CompleteRangeSalType.Cells(I_, 51).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA7 = CompleteRangeSalType.Cells(I_, 52).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAA8A = CompleteRangeSalType.Cells(I_, 53).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAB = CompleteRangeSalType.Cells(I_, 54).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAC = CompleteRangeSalType.Cells(I_, 55).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAD = CompleteRangeSalType.Cells(I_, 56).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAE = CompleteRangeSalType.Cells(I_, 57).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAF = CompleteRangeSalType.Cells(I_, 58).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAG = CompleteRangeSalType.Cells(I_, 59).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAH = CompleteRangeSalType.Cells(I_, 60).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FAI = CompleteRangeSalType.Cells(I_, 61).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FA = CompleteRangeSalType.Cells(I_, 62).DisplayText.ToString
                ' A blank column 62 is replaced by CDbl(0), so this field is never left empty.
                ' Columns 63, 73 and 83 below follow the same rule.
                If OBJArrALLJSONInfo(FinalBspLine).NSEC10FA = "" Then
                    OBJArrALLJSONInfo(FinalBspLine).NSEC10FA = CDbl(0)
                End If
                OBJArrALLJSONInfo(FinalBspLine).NSEC10FB = CompleteRangeSalType.Cells(I_, 63).DisplayText.ToString
                If OBJArrALLJSONInfo(FinalBspLine).NSEC10FB = "" Then
                    OBJArrALLJSONInfo(FinalBspLine).NSEC10FB = CDbl(0)
                End If
                ' Column 64 is stored after passing through Val, so blank or non-numeric text
                ' becomes 0 here.
                OBJArrALLJSONInfo(FinalBspLine).NSEC10ADMISSABLE = Val(CompleteRangeSalType.Cells(I_, 64).DisplayText.ToString)
                ' Columns 65 to 72 are read only when column 64 is positive. For example, 5000 in
                ' column 64 reads all eight cells, while 0, blank or a negative value sets them to
                ' empty text even if those cells hold values.
                If Val(OBJArrALLJSONInfo(FinalBspLine).NSEC10ADMISSABLE) > 0 Then
                    OBJArrALLJSONInfo(FinalBspLine).NSEC89YRMO = CompleteRangeSalType.Cells(I_, 65).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC89PLSCF = CompleteRangeSalType.Cells(I_, 66).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).CSEC89PC = CompleteRangeSalType.Cells(I_, 67).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC89HC = CompleteRangeSalType.Cells(I_, 68).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC89OTHC = CompleteRangeSalType.Cells(I_, 69).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC892AUDIT = CompleteRangeSalType.Cells(I_, 70).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC892P = CompleteRangeSalType.Cells(I_, 71).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC2PCA = CompleteRangeSalType.Cells(I_, 72).DisplayText.ToString
                Else
                    OBJArrALLJSONInfo(FinalBspLine).NSEC89YRMO = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC89PLSCF = ""
                    OBJArrALLJSONInfo(FinalBspLine).CSEC89PC = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC89HC = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC89OTHC = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC892AUDIT = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC892P = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC2PCA = ""
                End If
                OBJArrALLJSONInfo(FinalBspLine).NSECAYRON = CompleteRangeSalType.Cells(I_, 73).DisplayText.ToString
                If OBJArrALLJSONInfo(FinalBspLine).NSECAYRON = "" Then
                    OBJArrALLJSONInfo(FinalBspLine).NSECAYRON = CDbl(0)
                End If
                ' Column 74 gates columns 75 to 82 in the same way that column 64 gates columns 65
                ' to 72.
                OBJArrALLJSONInfo(FinalBspLine).NSECAH = Val(CompleteRangeSalType.Cells(I_, 74).DisplayText.ToString)

                If Val(OBJArrALLJSONInfo(FinalBspLine).NSECAH) > 0 Then
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88YRMO = CompleteRangeSalType.Cells(I_, 75).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88MP = CompleteRangeSalType.Cells(I_, 76).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88MA = CompleteRangeSalType.Cells(I_, 77).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88MCPA = CompleteRangeSalType.Cells(I_, 78).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88PFPS = CompleteRangeSalType.Cells(I_, 79).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88NOA = CompleteRangeSalType.Cells(I_, 80).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88C = CompleteRangeSalType.Cells(I_, 81).DisplayText.ToString
                    OBJArrALLJSONInfo(FinalBspLine).NSEC882AUDIT = CompleteRangeSalType.Cells(I_, 82).DisplayText.ToString
                Else
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88YRMO = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88MP = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88MA = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88MCPA = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88PFPS = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88NOA = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC88C = ""
                    OBJArrALLJSONInfo(FinalBspLine).NSEC882AUDIT = ""
                End If
                OBJArrALLJSONInfo(FinalBspLine).NTTAXDISCHARGED = CompleteRangeSalType.Cells(I_, 83).DisplayText.ToString
                If OBJArrALLJSONInfo(FinalBspLine).NTTAXDISCHARGED = "" Then
                    OBJArrALLJSONInfo(FinalBspLine).NTTAXDISCHARGED = CDbl(0)
                End If
                ' Columns 84 to 91 are copied without defaults, so each field holds the cell's
                ' text as shown, which is empty for a blank cell.
                OBJArrALLJSONInfo(FinalBspLine).NSECTWOE3I = CompleteRangeSalType.Cells(I_, 84).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSECTWOE3IA = CompleteRangeSalType.Cells(I_, 85).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSECTWOE3IB = CompleteRangeSalType.Cells(I_, 86).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSECTWOE3IC = CompleteRangeSalType.Cells(I_, 87).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSECTWOE3ID = CompleteRangeSalType.Cells(I_, 88).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSECTWOE3IE = CompleteRangeSalType.Cells(I_, 89).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).NSECTWOE3IF = CompleteRangeSalType.Cells(I_, 90).DisplayText.ToString
                OBJArrALLJSONInfo(FinalBspLine).CSEC17 = CompleteRangeSalType.Cells(I_, 91).DisplayText.ToString
            Next
            ' Runs after the loop ends, whether it stopped at the blank marker or at FinalRIndex.
            ' The Catch block below calls it as well, so it also runs after a failure.
            DeleteUnUsedRowsDevExpXL()


        Catch ex As Exception
            ' Gets the same two arguments that RemoveDateFieldsDevExpXL received before reading.
            ' The exception is handled here and not rethrown, so the method returns normally with
            ' whatever records were built before the failure.
            DisplayExceptionDevExpXL(ex, "33894", "37446")
            DeleteUnUsedRowsDevExpXL()
        End Try
    End Sub
End Class
End Namespace
