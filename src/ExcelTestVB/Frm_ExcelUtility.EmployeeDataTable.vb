' Builds the column schema of the employee DataTable that the form keeps in dtbEmployee, giving an
' empty table whose columns are named by constants from clsExcel and its nested clsExcelConstants.
' Each column is typed as Decimal, String or Integer. The method creates structure only and adds
' no rows, so code that fills or reads dtbEmployee needs GetEmployeeDataEmployees to have run
' first. That code must also address columns by the same constants. Each Add appends, so a
' column's ordinal equals its place in the call sequence, which matters to any reader that goes by
' index.
Imports System.Data
Imports System.Data.OleDb
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Core
Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.Commands
Imports DevExpress.Spreadsheet.Functions
Imports DevExpress.Mvvm.Native
Imports DevExpress.CodeParser
Imports unvell.ReoGrid
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Data
Imports _Excel = Microsoft.Office.Interop.Excel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports System.Windows.Threading
Imports DevExpress.XtraEditors.Controls

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form-level table shared across the partial class; it stays Nothing until
    ''' GetEmployeeDataEmployees runs. After each call it points to a fresh table.
    ''' </summary>
    Dim dtbEmployee As DataTable


    ''' <summary>
    ''' Recreates dtbEmployee from scratch on every call, adding the columns one by one in a fixed
    ''' order. Callers holding the previous table keep that old instance; only the field is
    ''' repointed. The method returns nothing, and its result is the state of the field.
    ''' </summary>
    Private Sub GetEmployeeDataEmployees()
        ' Every Add sits inside this Try. If one throws, for example because two constants resolve
        ' to the same column name and the collection rejects the duplicate, control jumps to the
        ' Catch. dtbEmployee then keeps only the columns added before the failing call.
        Try
            ' The Nothing assignment is immediately replaced on the next line, so the field never
            ' stays Nothing once the method has passed here.
            dtbEmployee = Nothing
            dtbEmployee = New DataTable
            ' Each returned DataColumn is kept in a local, but the table identifies a column only
            ' by the constant passed as its name. The local's name does not decide which column it
            ' is.
            Dim empCode As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.ENCRYPTED_IDENTIFICATION_NUMBER, GetType(Decimal))
            Dim empHRMSCode As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.ENCRYPTED_EMPLOYEE_REFERENCE_NO, GetType(Decimal))

            ' The three name parts are separate String columns, so a full name is never stored in
            ' one field. Code joining them must handle null or empty parts itself.
            Dim firstNameColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_First_Name, GetType(String))
            Dim middleNameColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Middle_Name, GetType(String))
            Dim lastNameColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Last_Name, GetType(String))
            Dim fatherFirstNameColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Father_First_Name, GetType(String))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Father_Middle_Name, GetType(String))
            Dim fatherLastNameColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Father_Last_Name, GetType(String))
            ' Declared Decimal, so any value written into this column must convert to Decimal.
            ' Assigning text that cannot convert makes the row assignment throw rather than store
            ' the text.
            Dim seniorCitizenColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Is_Senior_Citizen, GetType(Decimal))
            Dim certificateNo1Column As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Certificate_No1, GetType(Decimal))

            Dim certificateNo2Column As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Certificate_No2, GetType(Decimal))
            Dim certificateNo3Column As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Certificate_No3, GetType(Decimal))
            Dim residentialStatusColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Employee_Residential_Status, GetType(Decimal))

            Dim bsrCodeColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Bsr_Code, GetType(Decimal))
            Dim challanNoColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Challan_No, GetType(Decimal))
            ' Because this column is Decimal, a date read back from it comes out as a number. Any
            ' conversion to a calendar date has to happen outside this table.
            Dim challanDateColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Challan_Date, GetType(Decimal))
            Dim empEmployerCategory As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Employer_Category, GetType(Decimal))
            ' The email column is String, unlike its Decimal neighbours, so it accepts any text
            ' without conversion.
            Dim deductorEmailColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Deductor_Email_Address, GetType(String))
            Dim bookSerialNoColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Book_Serial_No, GetType(Decimal))
            Dim voucherSerialNoColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Voucher_Serial_No, GetType(Decimal))
            Dim bookEntryDateColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Book_Entry_Date, GetType(Decimal))
            Dim employeeFirstNameColumn As DataColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Employee_First_Name, GetType(String))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Employee_Middle_Name, GetType(String))
            ' From this point locals are declared and assigned on separate lines. The effect is
            ' identical to the single-line form above: the column is appended when Add runs.
            Dim employeeLastNameColumn As DataColumn
            employeeLastNameColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Employee_Last_Name, GetType(String))
            Dim emailAddressColumn As DataColumn
            emailAddressColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Email_Address, GetType(String))
            Dim mainSchemeColumn As DataColumn
            mainSchemeColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Main_Scheme, GetType(Decimal))
            Dim empstartDate As DataColumn
            ' The local named empstartDate holds the column named by UTILITY_POSB_Account_no. Go
            ' by the constant when locating this column, not by the local's name.
            empstartDate = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_POSB_Account_no, GetType(Decimal))
            Dim empEndDate As DataColumn
            empEndDate = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Certificate_Number, GetType(Decimal))
            Dim Quarter As DataColumn
            Quarter = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Certificate_Issue_Date, GetType(Decimal))
            Dim Reconcile As DataColumn
            Reconcile = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Form_Type, GetType(Decimal))

            Dim SerialNumber As DataColumn
            SerialNumber = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Taxable_Employee, GetType(Decimal))
            ' Some columns, like this one, are added without keeping the returned DataColumn. They
            ' still take their ordinal slot in sequence.
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Ceritificate_No, GetType(Decimal))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Ceritificate_No_Series, GetType(Decimal))
            Dim certificateOptionColumn As DataColumn
            certificateOptionColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Ceritificate_Option, GetType(Decimal))
            Dim keyNoColumn As Data.DataColumn
            keyNoColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Key_No, GetType(Decimal))

            Dim EmployeeNameOnCertificate As DataColumn
            ' The column added here is named by UTILITY_Reference_No and typed Decimal, whatever
            ' the local suggests.
            EmployeeNameOnCertificate = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Reference_No, GetType(Decimal))
            Dim bookSerialNoTdsColumn As DataColumn
            bookSerialNoTdsColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Book_Serial_No_TDS, GetType(Decimal))
            Dim voucherNoTdsColumn As DataColumn
            voucherNoTdsColumn = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Voucher_No_TDS, GetType(Decimal))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Book_Entry_Date_TDS, GetType(Decimal))

            Dim monthDeducted1Column As DataColumn
            monthDeducted1Column = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Month_Deducted1, GetType(Decimal))
            Dim monthDeducted2Column As DataColumn
            monthDeducted2Column = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Month_Deducted2, GetType(Decimal))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Month_Deducted3, GetType(Decimal))
            Dim GovService As DataColumn
            ' The three deposit dates, amounts, surcharges and education cess values come in
            ' numbered triples (1, 2, 3), added in numeric order within each group. Index-based
            ' readers rely on that sequence.
            GovService = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Date_Of_Tds_Deposited1, GetType(Decimal))

            Dim DED_FBT As DataColumn
            DED_FBT = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Date_Of_Tds_Deposited2, GetType(Decimal))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Date_Of_Tds_Deposited3, GetType(Decimal))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Amount_Of_Tds_Deposited1, GetType(Decimal))
            Dim Class_18 As DataColumn
            Class_18 = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Amount_Of_Tds_Deposited2, GetType(Decimal))


            Dim Amount_of_Part_B_TDS1 As DataColumn
            Amount_of_Part_B_TDS1 = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Amount_Of_Tds_Deposited3, GetType(Decimal))

            ' A Surcharge1 column is added without a local; Surcharge2 and Surcharge3 follow and
            ' complete the triple.
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Surcharge1, GetType(Decimal))

            Dim Amount_of_Part_B_TDS3 As DataColumn
            Amount_of_Part_B_TDS3 = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Surcharge2, GetType(Decimal))
            Dim EmployeeNameOnBook As DataColumn
            EmployeeNameOnBook = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Surcharge3, GetType(Decimal))
            Dim EmployeeResidentialStatus As DataColumn
            EmployeeResidentialStatus = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Edu_Cess1, GetType(Decimal))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Edu_Cess2, GetType(Decimal))


            Dim EmployerCategory As DataColumn
            EmployerCategory = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Edu_Cess3, GetType(Decimal))
            Dim EmployeeGender As DataColumn
            EmployeeGender = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Interest1, GetType(Decimal))
            ' These two amount columns sit between Interest1 and Other Amount. Their position is
            ' fixed only by this call order.
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Total_Tax_Deposit_Amount_Govt, GetType(Decimal))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Balance_Payment_Employer, GetType(Decimal))
            Dim EmployeeFatherFirstName As DataColumn
            EmployeeFatherFirstName = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Other_Amount, GetType(Decimal))
            Dim EmployeeFatherMiddleName As DataColumn
            EmployeeFatherMiddleName = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Cheque_Dd_No, GetType(Decimal))
            Dim EmployeeFatherLastName As DataColumn
            EmployeeFatherLastName = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Cheque_Dd_Date, GetType(Decimal))
            ' Branch name is String, so it takes free text, while the cheque number and date just
            ' before it are Decimal.
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Branch_Name, GetType(String))

            Dim CertificateNumber As DataColumn
            CertificateNumber = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Deduction_Of_Tax_Interest, GetType(Decimal))
            Dim CertificateNumberSeries As DataColumn
            CertificateNumberSeries = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Remarks, GetType(String))
            Dim CertificateNumberOption As DataColumn
            CertificateNumberOption = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Employer_City, GetType(String))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Deduction_Of_Tax_Education_Cess, GetType(Decimal))
            Dim CertificateNumberIssueDate As DataColumn
            ' The other-amount and total-tax-deposited deduction columns are String, while the
            ' interest deduction and education cess columns around them are Decimal. Values placed
            ' in them keep their text form with no numeric conversion.
            CertificateNumberIssueDate = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Deduction_Of_Tax_Other_Amount, GetType(String))
            Dim CertificateNumberValidUpTo As DataColumn
            CertificateNumberValidUpTo = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Deduction_Of_Tax_Total_Tax_Deposited, GetType(String))


            Dim Status As DataColumn
            ' The first Integer column. Assigned values must fit Int32, so a fractional or
            ' out-of-range number fails conversion on assignment.
            Status = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Total_On_In1, GetType(Integer))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Total_On_In2, GetType(String))
            dtbEmployee.Columns.Add(clsExcel.UTILITY_Total1From, GetType(String))
            Dim ReportIdentifier As DataColumn
            ReportIdentifier = dtbEmployee.Columns.Add(clsExcel.UTILITY_Total1To, GetType(String))

            Dim InserialNumber As DataColumn
            InserialNumber = dtbEmployee.Columns.Add(clsExcel.UTILITY_Total1Out, GetType(String))
            dtbEmployee.Columns.Add(clsExcel.UTILITY_Total1In, GetType(String))
            Dim StateAbbreviation As DataColumn
            StateAbbreviation = dtbEmployee.Columns.Add(clsExcel.UTILITY_Total2From, GetType(String))
            dtbEmployee.Columns.Add(clsExcel.UTILITY_Total2To, GetType(String))
            Dim OctroiReduciableInstructional As DataColumn
            OctroiReduciableInstructional = dtbEmployee.Columns.Add(clsExcel.UTILITY_Total2Out, GetType(String))
            Dim VATAppReduciableInstructional As DataColumn
            VATAppReduciableInstructional = dtbEmployee.Columns.Add(clsExcel.UTILITY_Total2In, GetType(String))
            Dim OtherReduciableInstructional As DataColumn
            ' The second Integer column, while the two related 80GR columns that follow are
            ' String. The numbered triple therefore has mixed types.
            OtherReduciableInstructional = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Section80GRAdjusted1, GetType(Integer))

            Dim NPSReduciableInstructional As DataColumn
            NPSReduciableInstructional = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_80GRAdjusted2, GetType(String))
            Dim OtherReduciableInstructionalNon As DataColumn
            OtherReduciableInstructionalNon = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_80GRAdjusted3, GetType(String))
            Dim TotalCredited As DataColumn
            TotalCredited = dtbEmployee.Columns.Add(clsExcel.UTILITY_Total_On_In1, GetType(String))
            Dim FreightAmount As DataColumn
            FreightAmount = dtbEmployee.Columns.Add(clsExcel.UTILITY_Total_On_In2, GetType(String))
            Dim LoadingUnloadingAmount As DataColumn
            LoadingUnloadingAmount = dtbEmployee.Columns.Add(clsExcel.Utility_Interest_Related_To_Deabored, GetType(String))
            ' The dividend amount and the three Gp_Wp columns after it are String, so numeric
            ' totals over them need explicit parsing by the caller.
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Dividend_Amount, GetType(String))
            Dim PackingForwardingAmountNonVat As DataColumn
            PackingForwardingAmountNonVat = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Gp_Wp1, GetType(String))
            Dim OtherProfessionalCharges As DataColumn
            OtherProfessionalCharges = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Gp_Wp2, GetType(String))
            Dim BranchName As DataColumn
            BranchName = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.Utility_Gp_Wp3, GetType(String))

            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Total_Interest_Paid_On_Loan_By_Bank, GetType(String))
            Dim ProcessingCharges As DataColumn
            ProcessingCharges = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Total_Interest_Deducted_On_Loan, GetType(String))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Total_Other_Deduction, GetType(String))
            dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Total_Interest_Paid_Or_Deducted, GetType(Decimal))

            Dim FolioNo As DataColumn
            ' The ITR1 letter number and its issue date are both Decimal, so the date again has to
            ' be held in numeric form.
            FolioNo = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_ITR1_Letter_Number, GetType(Decimal))
            Dim DPClientIDNoOption As DataColumn
            DPClientIDNoOption = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Date_Of_Issue_Of_ITR1_Letter, GetType(Decimal))
            Dim DPClientIDNo As DataColumn
            DPClientIDNo = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Amount_Of_Refund_Issued1, GetType(Decimal))
            Dim CompanyName As DataColumn
            ' Refund issued 1 is Decimal, but refund issued 3 is String, and no refund issued 2
            ' column is added in this sequence.
            CompanyName = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Amount_Of_Refund_Issued3, GetType(String))
            Dim NoOfShares As DataColumn
            ' The final column, interest given, is String and takes the last ordinal. After this
            ' line the method ends with the full schema in place and zero rows.
            NoOfShares = dtbEmployee.Columns.Add(clsExcel.clsExcelConstants.UTILITY_Amount_Of_Interest_Given, GetType(String))
        Catch ex As Exception

        End Try
    End Sub


End Class
End Namespace
