' Reads the Annexure V worksheet of the spreadsheet control into an in-memory array of
' Annexure_V_Type records, one record per data row. Split_PAN resets the shared counter and array
' and calls InitiateSalaryType. It then formats column D and walks the rows from the third sheet
' row down, copying the display text of column indices 0 through 57 into named fields and
' reporting progress through PB_Update. The array and counter are class fields, so other code in
' the form can read the records after the call. Slot zero is never filled, so readers start at
' index 1.
Imports ExcelTestVB.Frm_ExcelUtility
Imports WatiN.Core
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils.MVVM.Services
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Office.Utils
Imports WebControlCS.ClsSendBrasaTiaTime
Imports ExcelTestVB.ClsExcelMacroUtility
Imports DevExpress.Utils.Filtering.Internal
Imports ExcelTestVB.UserForms

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "Function to split data in PAN column"
    ''' <summary>
    ''' Count of records read so far, which is also the highest filled index of Annexure_V_Array; it
    ''' is held as a Double, so each index use goes through CInt.
    ''' </summary>
    Dim mAnnextureV As Double
    ''' <summary>
    ''' Records from the Annexure V sheet, filled from index 1 upward; index 0 keeps a default
    ''' entry.
    ''' </summary>
    Dim Annexure_V_Array() As Annexure_V_Type
    Private Sub Split_PAN()
        ' Resetting both shared fields makes a repeat call start from a one-slot array instead of
        ' appending to the previous run's records.
        mAnnextureV = 0
        ReDim Annexure_V_Array(mAnnextureV)

        Call InitiateSalaryType()

        ' cln is a form-level worksheet reference; it is pointed at the Annexure V sheet here and
        ' cleared at the end of the routine.
        cln = SpreadsheetControl1.Document.Worksheets(Get_Excel_Sheet_Name(clsExcel.enumExcelSheetName.AnnexureV))
        Dim mRowCnt As Integer
        ' BottomRowIndex is zero-based, so it is the index of the last used row, not a row count;
        ' the loop uses it as an inclusive bound.
        Dim mLastRowRcnt As Integer = cln.GetDataRange.BottomRowIndex

        ' mLastSrno receives the same zero-based bottom row index, not the number of records that
        ' end up being read.
        mLastSrno = mLastRowRcnt
        ' Column D is the same column the loop below tests for blanks, and it is formatted before
        ' any row is read.
        xlRange_FillFontWidth(Get_Excel_Sheet_Name(clsExcel.enumExcelSheetName.AnnexureV), "D:D", "15")
        ' Cell indices are zero-based, so starting at 2 skips the first two sheet rows. Example:
        ' data on sheet rows 3 to 5 gives indices 2 to 4, which fill array slots 1 to 3.
        For mRowCnt = 2 To mLastRowRcnt
            ' The first row whose column index 3 is blank after trimming ends the read, even if
            ' later rows hold data, so rows must be contiguous.
            If Trim(cln.Cells(mRowCnt, 3).DisplayText.ToString) = "" Then Exit For
            mAnnextureV = mAnnextureV + 1
            ' The total shown is the bottom row index, while the running figure is the record
            ' count, so after a full read the two differ by one.
            Call PB_Update("Creating Annexure V ... for: " & mLastRowRcnt & " Row: " & mAnnextureV)
            ' ReDim Preserve grows the array by one slot per row and keeps the records already
            ' copied.
            ReDim Preserve Annexure_V_Array(mAnnextureV)
            ' Each field takes DisplayText, the formatted text shown in the cell, so dates and
            ' amounts keep their sheet formatting instead of their underlying values.
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Order_No = cln.Cells(mRowCnt, 0).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_PAN = cln.Cells(mRowCnt, 1).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_No = cln.Cells(mRowCnt, 2).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Emp_Ref_No = cln.Cells(mRowCnt, 3).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Emp_Title = cln.Cells(mRowCnt, 4).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Emp_Fname = cln.Cells(mRowCnt, 5).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Emp_Lname = cln.Cells(mRowCnt, 6).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_DOB = cln.Cells(mRowCnt, 7).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Father_Name = cln.Cells(mRowCnt, 8).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Proof_of_Address = cln.Cells(mRowCnt, 9).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Address1 = cln.Cells(mRowCnt, 10).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Address2 = cln.Cells(mRowCnt, 11).DisplayText
            ' City_Town_District has no column of its own; it is the two address cells joined
            ' directly, with no separator.
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_City_Town_District = cln.Cells(mRowCnt, 10).DisplayText & cln.Cells(mRowCnt, 11).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_State = cln.Cells(mRowCnt, 12).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Pincode = cln.Cells(mRowCnt, 13).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Phone_No = cln.Cells(mRowCnt, 14).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Email = cln.Cells(mRowCnt, 15).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Flat_Door_Block = cln.Cells(mRowCnt, 16).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Road_Street_Lane = cln.Cells(mRowCnt, 17).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Area_Location = cln.Cells(mRowCnt, 18).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Header_Code = cln.Cells(mRowCnt, 19).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Code1 = cln.Cells(mRowCnt, 20).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Code2 = cln.Cells(mRowCnt, 21).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Code3 = cln.Cells(mRowCnt, 22).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Code4 = cln.Cells(mRowCnt, 23).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Code5 = cln.Cells(mRowCnt, 24).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_192_Salary_Total = cln.Cells(mRowCnt, 25).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_192_TDS = cln.Cells(mRowCnt, 26).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_192_Surcharge = cln.Cells(mRowCnt, 27).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_192_Cess = cln.Cells(mRowCnt, 28).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Certificatenumber_204 = cln.Cells(mRowCnt, 29).DisplayText
            ' Only four fields are replaced by NA when blank: this certificate number, the 192
            ' deduction date, the 194B scholarship value and the 195 cess. Every other blank cell
            ' stays an empty string.
            If Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Certificatenumber_204 = "" Then
                Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Certificatenumber_204 = NA
            End If
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Date_Deduction_Made_192 = cln.Cells(mRowCnt, 30).DisplayText
            If Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Date_Deduction_Made_192 = "" Then
                Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Date_Deduction_Made_192 = NA
            End If
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194A_banks_etc = cln.Cells(mRowCnt, 31).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194A_Deposit = cln.Cells(mRowCnt, 32).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194A_Interest_Payment = cln.Cells(mRowCnt, 33).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194A_TDS = cln.Cells(mRowCnt, 34).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194A_Surcharge = cln.Cells(mRowCnt, 35).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194A_Cess = cln.Cells(mRowCnt, 36).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Date_Deduction_Made_194A = cln.Cells(mRowCnt, 37).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194B_Prizes = cln.Cells(mRowCnt, 38).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194B_TDS = cln.Cells(mRowCnt, 39).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194B_Eductional_Scholarship = cln.Cells(mRowCnt, 40).DisplayText
            If Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194B_Eductional_Scholarship = "" Then
                Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194B_Eductional_Scholarship = NA
            End If
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Date_Deduction_Made_194B = cln.Cells(mRowCnt, 41).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_94C_Transporters = cln.Cells(mRowCnt, 42).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194C_TDS = cln.Cells(mRowCnt, 43).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_194D_TDS = cln.Cells(mRowCnt, 44).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Date_Deduction_Made_194C = cln.Cells(mRowCnt, 45).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Certificate_Number_195 = cln.Cells(mRowCnt, 46).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_195_Payment_to_NonResident = cln.Cells(mRowCnt, 47).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_195_TDS = cln.Cells(mRowCnt, 48).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_195_Surcharge = cln.Cells(mRowCnt, 49).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_195_Cess = cln.Cells(mRowCnt, 50).DisplayText
            If Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_195_Cess = "" Then
                Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_195_Cess = NA
            End If
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Date_Deduction_Made_195 = cln.Cells(mRowCnt, 51).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_196_Payments_to_Non_Indian = cln.Cells(mRowCnt, 52).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_196_TDS = cln.Cells(mRowCnt, 53).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_196_Surcharge = cln.Cells(mRowCnt, 54).DisplayText
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Section_196_Cess = cln.Cells(mRowCnt, 55).DisplayText

            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_Date_Deduction_Made_196 = cln.Cells(mRowCnt, 56).DisplayText
            ' Column index 57 is the last one read; any columns beyond it are ignored.
            Annexure_V_Array(CInt(mAnnextureV)).Annexure_V_D = cln.Cells(mRowCnt, 57).DisplayText
        Next mRowCnt
        ' Clearing the form-level worksheet reference means any later code that uses cln must
        ' assign it first.
        cln = Nothing
    End Sub
#End Region
End Class
End Namespace
