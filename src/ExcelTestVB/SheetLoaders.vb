' The workbooks, sheets, tables, column names and log helpers of the main form's sheet loaders, in the
' classes and namespaces the loaders import.

Namespace ExcelTestVB
''' <summary>The column names of the employee table, each named by its own name.</summary>
Partial Public NotInheritable Class clsExcel
    ''' <summary>
    ''' Each value is its constant's own name, letter for letter. A DataTable column or header found
    ''' through one of these must carry exactly this text. Renaming a constant is harmless only
    ''' while its value stays the same.
    ''' </summary>
    Public Const UTILITY_Total1From As String = "UTILITY_Total1From"
    Public Const UTILITY_Total1In As String = "UTILITY_Total1In"
    Public Const UTILITY_Total1Out As String = "UTILITY_Total1Out"
    Public Const UTILITY_Total1To As String = "UTILITY_Total1To"
    ''' <summary>
    ''' The digits 1 and 2 are part of the text. A name built from a base text plus a digit matches
    ''' these only for 1 and 2, because this class has no text ending in 3.
    ''' </summary>
    Public Const UTILITY_Total2From As String = "UTILITY_Total2From"
    Public Const UTILITY_Total2In As String = "UTILITY_Total2In"
    Public Const UTILITY_Total2Out As String = "UTILITY_Total2Out"
    Public Const UTILITY_Total2To As String = "UTILITY_Total2To"
    ''' <summary>
    ''' This text and the nested class's Utility_Total_On_In1 differ only in letter case. Code must
    ''' not rely on case-insensitive name matching to tell the two columns apart. The same holds for
    ''' the pair ending in 2.
    ''' </summary>
    Public Const UTILITY_Total_On_In1 As String = "UTILITY_Total_On_In1"
    Public Const UTILITY_Total_On_In2 As String = "UTILITY_Total_On_In2"
    ''' <summary>
    ''' Unlike its neighbours, this value begins with Utility_ in mixed case, so lookups must use it
    ''' exactly as written.
    ''' </summary>
    Public Const Utility_Interest_Related_To_Deabored As String = "Utility_Interest_Related_To_Deabored"

    Partial Public NotInheritable Class clsExcelConstants
        ''' <summary>
        ''' Because this class is nested in clsExcel, callers reach its constants as
        ''' clsExcel.clsExcelConstants.Name. The outer class's constants, such as
        ''' UTILITY_Total1From, are not reachable through the nested class's name.
        ''' </summary>
        Public Const ENCRYPTED_EMPLOYEE_REFERENCE_NO As String = "ENCRYPTED_EMPLOYEE_REFERENCE_NO"
        ''' <summary>
        ''' The two ENCRYPTED_ texts have no UTILITY_ prefix, so a filter that picks columns by that
        ''' prefix leaves them out.
        ''' </summary>
        Public Const ENCRYPTED_IDENTIFICATION_NUMBER As String = "ENCRYPTED_IDENTIFICATION_NUMBER"
        Public Const UTILITY_Amount_Of_Interest_Given As String = "UTILITY_Amount_Of_Interest_Given"
        ''' <summary>
        ''' The refund texts end in 1 and 3 only, so a loop over 1 to 3 finds no refund constant for
        ''' 2. The deposit amount, deposit date, month, surcharge and cess sets each have 1, 2 and
        ''' 3.
        ''' </summary>
        Public Const UTILITY_Amount_Of_Refund_Issued1 As String = "UTILITY_Amount_Of_Refund_Issued1"
        Public Const UTILITY_Amount_Of_Refund_Issued3 As String = "UTILITY_Amount_Of_Refund_Issued3"
        Public Const UTILITY_Amount_Of_Tds_Deposited1 As String = "UTILITY_Amount_Of_Tds_Deposited1"
        Public Const UTILITY_Amount_Of_Tds_Deposited2 As String = "UTILITY_Amount_Of_Tds_Deposited2"
        Public Const UTILITY_Amount_Of_Tds_Deposited3 As String = "UTILITY_Amount_Of_Tds_Deposited3"
        ''' <summary>
        ''' UTILITY_Ceritificate_No, UTILITY_Certificate_No1 and UTILITY_Certificate_Number are
        ''' different strings, so each names its own column.
        ''' </summary>
        Public Const UTILITY_Ceritificate_No As String = "UTILITY_Ceritificate_No"
        Public Const UTILITY_Ceritificate_No_Series As String = "UTILITY_Ceritificate_No_Series"
        Public Const UTILITY_Ceritificate_Option As String = "UTILITY_Ceritificate_Option"
        Public Const UTILITY_Certificate_Issue_Date As String = "UTILITY_Certificate_Issue_Date"
        Public Const UTILITY_Certificate_No1 As String = "UTILITY_Certificate_No1"
        Public Const UTILITY_Certificate_No2 As String = "UTILITY_Certificate_No2"
        Public Const UTILITY_Certificate_No3 As String = "UTILITY_Certificate_No3"
        Public Const UTILITY_Certificate_Number As String = "UTILITY_Certificate_Number"
        Public Const UTILITY_Date_Of_Issue_Of_ITR1_Letter As String = "UTILITY_Date_Of_Issue_Of_ITR1_Letter"
        Public Const UTILITY_Date_Of_Tds_Deposited1 As String = "UTILITY_Date_Of_Tds_Deposited1"
        Public Const UTILITY_Date_Of_Tds_Deposited2 As String = "UTILITY_Date_Of_Tds_Deposited2"
        Public Const UTILITY_Date_Of_Tds_Deposited3 As String = "UTILITY_Date_Of_Tds_Deposited3"
        Public Const UTILITY_Deduction_Of_Tax_Education_Cess As String = "UTILITY_Deduction_Of_Tax_Education_Cess"
        Public Const UTILITY_Deduction_Of_Tax_Interest As String = "UTILITY_Deduction_Of_Tax_Interest"
        Public Const UTILITY_Deduction_Of_Tax_Other_Amount As String = "UTILITY_Deduction_Of_Tax_Other_Amount"
        Public Const UTILITY_Deduction_Of_Tax_Total_Tax_Deposited As String = "UTILITY_Deduction_Of_Tax_Total_Tax_Deposited"
        Public Const UTILITY_Dividend_Amount As String = "UTILITY_Dividend_Amount"
        Public Const UTILITY_Edu_Cess1 As String = "UTILITY_Edu_Cess1"
        Public Const UTILITY_Edu_Cess2 As String = "UTILITY_Edu_Cess2"
        Public Const UTILITY_Edu_Cess3 As String = "UTILITY_Edu_Cess3"
        Public Const UTILITY_Email_Address As String = "UTILITY_Email_Address"
        Public Const UTILITY_Employee_First_Name As String = "UTILITY_Employee_First_Name"
        Public Const UTILITY_Employee_Last_Name As String = "UTILITY_Employee_Last_Name"
        Public Const UTILITY_Employee_Middle_Name As String = "UTILITY_Employee_Middle_Name"
        Public Const UTILITY_Employee_Residential_Status As String = "UTILITY_Employee_Residential_Status"
        Public Const UTILITY_Employer_Category As String = "UTILITY_Employer_Category"
        Public Const UTILITY_Father_First_Name As String = "UTILITY_Father_First_Name"
        Public Const UTILITY_Father_Last_Name As String = "UTILITY_Father_Last_Name"
        Public Const UTILITY_Father_Middle_Name As String = "UTILITY_Father_Middle_Name"
        Public Const UTILITY_Form_Type As String = "UTILITY_Form_Type"
        Public Const UTILITY_ITR1_Letter_Number As String = "UTILITY_ITR1_Letter_Number"
        Public Const UTILITY_Is_Senior_Citizen As String = "UTILITY_Is_Senior_Citizen"
        Public Const UTILITY_Key_No As String = "UTILITY_Key_No"
        Public Const UTILITY_Main_Scheme As String = "UTILITY_Main_Scheme"
        ''' <summary>
        ''' In the month, deposit date, deposit amount, surcharge and cess sets, the digit is the
        ''' last character. Removing it gives the base text shared by the set.
        ''' </summary>
        Public Const UTILITY_Month_Deducted1 As String = "UTILITY_Month_Deducted1"
        Public Const UTILITY_Month_Deducted2 As String = "UTILITY_Month_Deducted2"
        Public Const UTILITY_Month_Deducted3 As String = "UTILITY_Month_Deducted3"
        Public Const UTILITY_Other_Amount As String = "UTILITY_Other_Amount"
        Public Const UTILITY_POSB_Account_no As String = "UTILITY_POSB_Account_no"
        Public Const UTILITY_Reference_No As String = "UTILITY_Reference_No"
        ''' <summary>
        ''' The first 80GR text contains Section, while the texts for 2 and 3 start with Utility_
        ''' and omit it. No single base text plus a digit yields all three.
        ''' </summary>
        Public Const UTILITY_Section80GRAdjusted1 As String = "UTILITY_Section80GRAdjusted1"
        Public Const UTILITY_Surcharge1 As String = "UTILITY_Surcharge1"
        Public Const UTILITY_Surcharge2 As String = "UTILITY_Surcharge2"
        Public Const UTILITY_Surcharge3 As String = "UTILITY_Surcharge3"
        Public Const UTILITY_Taxable_Employee As String = "UTILITY_Taxable_Employee"
        Public Const UTILITY_Total_Interest_Deducted_On_Loan As String = "UTILITY_Total_Interest_Deducted_On_Loan"
        Public Const UTILITY_Total_Interest_Paid_On_Loan_By_Bank As String = "UTILITY_Total_Interest_Paid_On_Loan_By_Bank"
        Public Const UTILITY_Total_Interest_Paid_Or_Deducted As String = "UTILITY_Total_Interest_Paid_Or_Deducted"
        Public Const UTILITY_Total_Other_Deduction As String = "UTILITY_Total_Other_Deduction"
        Public Const Utility_80GRAdjusted2 As String = "Utility_80GRAdjusted2"
        Public Const Utility_80GRAdjusted3 As String = "Utility_80GRAdjusted3"
        ''' <summary>
        ''' From here on the values begin with Utility_ rather than UTILITY_. A prefix test using
        ''' ordinal comparison treats these as a separate group.
        ''' </summary>
        Public Const Utility_Balance_Payment_Employer As String = "Utility_Balance_Payment_Employer"
        Public Const Utility_Book_Entry_Date As String = "Utility_Book_Entry_Date"
        Public Const Utility_Book_Entry_Date_TDS As String = "Utility_Book_Entry_Date_TDS"
        Public Const Utility_Book_Serial_No As String = "Utility_Book_Serial_No"
        Public Const Utility_Book_Serial_No_TDS As String = "Utility_Book_Serial_No_TDS"
        Public Const Utility_Branch_Name As String = "Utility_Branch_Name"
        Public Const Utility_Bsr_Code As String = "Utility_Bsr_Code"
        Public Const Utility_Challan_Date As String = "Utility_Challan_Date"
        Public Const Utility_Challan_No As String = "Utility_Challan_No"
        Public Const Utility_Cheque_Dd_Date As String = "Utility_Cheque_Dd_Date"
        Public Const Utility_Cheque_Dd_No As String = "Utility_Cheque_Dd_No"
        Public Const Utility_Deductor_Email_Address As String = "Utility_Deductor_Email_Address"
        Public Const Utility_Employer_City As String = "Utility_Employer_City"
        ''' <summary>
        ''' Utility_First_Name, Utility_Middle_Name and Utility_Last_Name are texts separate from
        ''' the UTILITY_Employee_ and UTILITY_Father_ name columns.
        ''' </summary>
        Public Const Utility_First_Name As String = "Utility_First_Name"
        Public Const Utility_Gp_Wp1 As String = "Utility_Gp_Wp1"
        Public Const Utility_Gp_Wp2 As String = "Utility_Gp_Wp2"
        Public Const Utility_Gp_Wp3 As String = "Utility_Gp_Wp3"
        Public Const Utility_Interest1 As String = "Utility_Interest1"
        Public Const Utility_Last_Name As String = "Utility_Last_Name"
        Public Const Utility_Middle_Name As String = "Utility_Middle_Name"
        Public Const Utility_Remarks As String = "Utility_Remarks"
        ''' <summary>
        ''' This has the same letters as clsExcel.UTILITY_Total_On_In1 in a different case. Which
        ''' class the caller qualifies with decides which text it gets.
        ''' </summary>
        Public Const Utility_Total_On_In1 As String = "Utility_Total_On_In1"
        Public Const Utility_Total_On_In2 As String = "Utility_Total_On_In2"
        Public Const Utility_Total_Tax_Deposit_Amount_Govt As String = "Utility_Total_Tax_Deposit_Amount_Govt"
        Public Const Utility_Voucher_No_TDS As String = "Utility_Voucher_No_TDS"
        Public Const Utility_Voucher_Serial_No As String = "Utility_Voucher_Serial_No"
    End Class
End Class

''' <summary>The column names of the asset grid table, each named by its own name.</summary>
Partial Public NotInheritable Class AppSetting
    ''' <summary>
    ''' Every value equals its name, and the prefixes vary in case and underscores: GLCOL_, GL_Col_,
    ''' GL__Col_, Gl_Col_, Gl_col_, glCol_ and GlCol_. Each text must be copied exactly, and an
    ''' ordinal StartsWith test on GL_Col_ matches only some of these columns.
    ''' </summary>
    Public Const GLCOL_DrorCr As String = "GLCOL_DrorCr"
    Public Const GL_Col_AcquisitionCost As String = "GL_Col_AcquisitionCost"
    Public Const GL_Col_AdditionAmt As String = "GL_Col_AdditionAmt"
    Public Const GL_Col_AdditiondeletionDate As String = "GL_Col_AdditiondeletionDate"
    Public Const GL_Col_AnnexureEntryType As String = "GL_Col_AnnexureEntryType"
    Public Const GL_Col_AnnexureItNo As String = "GL_Col_AnnexureItNo"
    Public Const GL_Col_AnnexureRes2_6 As String = "GL_Col_AnnexureRes2_6"
    Public Const GL_Col_AnnexureSNo As String = "GL_Col_AnnexureSNo"
    Public Const GL_Col_AnnexureTaxIndctr As String = "GL_Col_AnnexureTaxIndctr"
    Public Const GL_Col_AnnexureTypeFlag As String = "GL_Col_AnnexureTypeFlag"
    Public Const GL_Col_AssetOtherIncome As String = "GL_Col_AssetOtherIncome"
    Public Const GL_Col_AssetRAddition As String = "GL_Col_AssetRAddition"
    Public Const GL_Col_AssetRAmortization As String = "GL_Col_AssetRAmortization"
    Public Const GL_Col_AssetRAsOnPreYr As String = "GL_Col_AssetRAsOnPreYr"
    Public Const GL_Col_AssetRTotalBalance As String = "GL_Col_AssetRTotalBalance"
    Public Const GL_Col_CeilingLimit As String = "GL_Col_CeilingLimit"
    Public Const GL_Col_CmpAddition As String = "GL_Col_CmpAddition"
    Public Const GL_Col_CmpAmortization As String = "GL_Col_CmpAmortization"
    Public Const GL_Col_CmpAsopreYr As String = "GL_Col_CmpAsopreYr"
    Public Const GL_Col_CmpCurrentYrDeprAmt As String = "GL_Col_CmpCurrentYrDeprAmt"
    Public Const GL_Col_CmpDeletion As String = "GL_Col_CmpDeletion"
    Public Const GL_Col_CmpDeprRate As String = "GL_Col_CmpDeprRate"
    Public Const GL_Col_CmpDeprUpto As String = "GL_Col_CmpDeprUpto"
    Public Const GL_Col_CmpImpairment As String = "GL_Col_CmpImpairment"
    Public Const GL_Col_CmpTotalBalance As String = "GL_Col_CmpTotalBalance"
    Public Const GL_Col_CmpntAcquisitionCost As String = "GL_Col_CmpntAcquisitionCost"
    Public Const GL_Col_CmpntOpeningCarryingAmt As String = "GL_Col_CmpntOpeningCarryingAmt"
    Public Const GL_Col_DeletionCarryingAmt As String = "GL_Col_DeletionCarryingAmt"
    ''' <summary>
    ''' GL_Col_DeprRate, GL_Col_DepreciationRate, GL_Col_CmpDeprRate, GL_Col_PAstRDeprRate and
    ''' GL_Col_TAXDepreciationRate are five different texts, each for its own column.
    ''' </summary>
    Public Const GL_Col_DeprRate As String = "GL_Col_DeprRate"
    Public Const GL_Col_DepreciationRate As String = "GL_Col_DepreciationRate"
    ''' <summary>
    ''' The quarter columns run from Q1 to Q4 for both ExpeAmt and RecAmt, with the quarter digit as
    ''' the last character of each text.
    ''' </summary>
    Public Const GL_Col_ExpeAmtQ1 As String = "GL_Col_ExpeAmtQ1"
    Public Const GL_Col_ExpeAmtQ2 As String = "GL_Col_ExpeAmtQ2"
    Public Const GL_Col_ExpeAmtQ3 As String = "GL_Col_ExpeAmtQ3"
    Public Const GL_Col_ExpeAmtQ4 As String = "GL_Col_ExpeAmtQ4"
    Public Const GL_Col_Flexi As String = "GL_Col_Flexi"
    Public Const GL_Col_FlexiHelp As String = "GL_Col_FlexiHelp"
    Public Const GL_Col_ImpairivesAmt As String = "GL_Col_ImpairivesAmt"
    Public Const GL_Col_InitialOpeningMA501 As String = "GL_Col_InitialOpeningMA501"
    ''' <summary>
    ''' The InitialUnit texts differ only in their trailing code, so the whole text must match.
    ''' GL_Col_InitialOpeningMA501 is a separate text.
    ''' </summary>
    Public Const GL_Col_InitialUnitMA001 As String = "GL_Col_InitialUnitMA001"
    Public Const GL_Col_InitialUnitMA002 As String = "GL_Col_InitialUnitMA002"
    Public Const GL_Col_InitialUnitMA105 As String = "GL_Col_InitialUnitMA105"
    Public Const GL_Col_InitialUnitMA501 As String = "GL_Col_InitialUnitMA501"
    Public Const GL_Col_LowValueAsset As String = "GL_Col_LowValueAsset"
    Public Const GL_Col_MA551asset As String = "GL_Col_MA551asset"
    Public Const GL_Col_ManualMnthToBeConsidered As String = "GL_Col_ManualMnthToBeConsidered"
    Public Const GL_Col_NetYr1 As String = "GL_Col_NetYr1"
    Public Const GL_Col_NetYr2 As String = "GL_Col_NetYr2"
    Public Const GL_Col_OpeningAmt As String = "GL_Col_OpeningAmt"
    Public Const GL_Col_PAstRDeprRate As String = "GL_Col_PAstRDeprRate"
    Public Const GL_Col_ReassessPrevDepre As String = "GL_Col_ReassessPrevDepre"
    Public Const GL_Col_RecAmtQ1 As String = "GL_Col_RecAmtQ1"
    Public Const GL_Col_RecAmtQ2 As String = "GL_Col_RecAmtQ2"
    Public Const GL_Col_RecAmtQ3 As String = "GL_Col_RecAmtQ3"
    Public Const GL_Col_RecAmtQ4 As String = "GL_Col_RecAmtQ4"
    Public Const GL_Col_ReferenceSubPlanCodeName As String = "GL_Col_ReferenceSubPlanCodeName"
    Public Const GL_Col_ScrapValuerate As String = "GL_Col_ScrapValuerate"
    Public Const GL_Col_TAXDepreciationRate As String = "GL_Col_TAXDepreciationRate"
    Public Const GL_Col_TotQTRAmt As String = "GL_Col_TotQTRAmt"
    ''' <summary>
    ''' This value has two underscores after GL and must be written that way to match.
    ''' </summary>
    Public Const GL__Col_DHeadSno As String = "GL__Col_DHeadSno"
    Public Const GL_col_AssetRDeletion As String = "GL_col_AssetRDeletion"
    ''' <summary>
    ''' GlCol_RefIdOnly and glCol_RefID differ in case and length, so an ordinal match on one never
    ''' finds the other.
    ''' </summary>
    Public Const GlCol_RefIdOnly As String = "GlCol_RefIdOnly"
    Public Const Gl_Col_FlagNo As String = "Gl_Col_FlagNo"
    Public Const Gl_Col_MA501Asset As String = "Gl_Col_MA501Asset"
    Public Const Gl_Col_ReferenceOption As String = "Gl_Col_ReferenceOption"
    Public Const Gl_col_AsOnPreYr As String = "Gl_col_AsOnPreYr"
    Public Const Gl_col_nature As String = "Gl_col_nature"
    ''' <summary>
    ''' GridColIndex and GridDetRowIndex carry no GL prefix, so a filter on the GL prefixes leaves
    ''' them out.
    ''' </summary>
    Public Const GridColIndex As String = "GridColIndex"
    Public Const GridDetRowIndex As String = "GridDetRowIndex"
    Public Const glCol_AccumulatedDeprArbitary As String = "glCol_AccumulatedDeprArbitary"
    Public Const glCol_RefID As String = "glCol_RefID"
    Public Const glCol_Tag As String = "glCol_Tag"
End Class

''' <summary>The sheets the director XBRL import reads.</summary>
Partial Public NotInheritable Class objCommon
    ''' <summary>The parameters sheet of the open workbook.</summary>
    Public Shared ReadOnly Property Sheet_Name As DevExpress.Spreadsheet.Worksheet
        Get
            ' As a property, it looks the sheet up in CommonClass.wb16BABACE on every read rather
            ' than keeping one. It therefore follows whatever workbook that field holds at the
            ' time, and a Nothing workbook fails here with NullReferenceException.
            Return CommonClass.wb16BABACE.Worksheets(A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(26429))
        End Get
    End Property

    ''' <summary>The director sheet being imported.</summary>
    Public Shared Sheet_Name_xbrl As DevExpress.Spreadsheet.Worksheet
    ''' <summary>The year code of the import: the first four characters of the financial year cell.</summary>
    Public Shared BoneCode_XBRL As String = ""
End Class
End Namespace

Namespace ExcelTestVB.Common
''' <summary>The ledger import's workbook, table, row count and progress.</summary>
Partial Public NotInheritable Class GlobalModule
    ''' <summary>
    ''' This field is shared, so every import in the process sees and replaces the same workbook.
    ''' </summary>
    Public Shared CurrentWorkbook As DevExpress.Spreadsheet.IWorkbook
    ''' <summary>The ledger rows read from the sheet.</summary>
    Public Shared LedgerTable As New DataTable
    ''' <summary>
    ''' ImportedRowCount and ProgressValue are shared counters. ResetStatus clears only
    ''' ProgressValue, so ImportedRowCount keeps its last value until other code sets it.
    ''' </summary>
    Public Shared ImportedRowCount As Integer
    Public Shared ProgressValue As Integer

    ''' <summary>Makes LedgerTable anew with the columns the ledger import fills.</summary>
    Public Shared Sub PrepareImport()
        ' Making a new table instead of clearing the old one drops the previous import's rows from
        ' LedgerTable. Any reference taken earlier still points at the old table and its rows.
        LedgerTable = New DataTable
        ' Each key yields one column text through StringDecoder. The order of this list is the
        ' column order, so index-based access to LedgerTable depends on it.
        For Each key As Integer In {
            66667, 59920, 59933, 59946, 59961, 59984, 60016, 62424, 62481, 62532, 70714, 70797,
            60474, 60027, 62611, 62658, 62727, 62776, 62839, 62894, 62935, 60106, 60050, 60077,
            60159, 62121, 62166, 61954, 60242, 63047, 62331, 63101, 62358, 63160, 62389, 63233,
            63312, 64382, 64432, 63349, 63381, 63423, 63455, 63497, 63556, 63529, 64467, 64538,
            64507, 64132, 64249, 64196, 62227, 62003, 60321, 62040, 23944, 60340, 60349, 60370,
            41958, 60517, 62278, 60428, 60556, 60603, 60670, 60705, 60732, 60761, 60788, 60817,
            60844, 60873, 60900, 60929, 60990, 61021, 61044, 61069, 61092, 61117, 61140, 61165,
            61188, 61213, 61290, 61337, 61382, 61423, 61472, 61503, 61564, 61849}
            Dim name As String = StringDecoder.GetString(key)
            ' DataColumnCollection.Add throws DuplicateNameException for a name already present.
            ' The Contains test lets two keys that give the same text share one column instead of
            ' failing the import. Columns are typed Object, so any cell value fits.
            If Not LedgerTable.Columns.Contains(name) Then LedgerTable.Columns.Add(name, GetType(Object))
        Next
    End Sub

    ''' <summary>Puts the import's progress back to its start.</summary>
    Public Shared Sub ResetStatus()
        ProgressValue = 0
    End Sub
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The name of a column of the annexure table.</summary>
Public Class AnnexureColumn
    Public Sub New(ByVal name As String)
        ' The name is set only here. The property is read-only, so a column name cannot change
        ' after construction; Nothing is stored as given.
        CreateAnnextureTDS_Cash_itThresholdAdentry = name
    End Sub

    Public ReadOnly Property CreateAnnextureTDS_Cash_itThresholdAdentry As String
End Class

''' <summary>The workbook and sheets the AAR reader works on.</summary>
Public Class AarSheetSet
    ''' <summary>
    ''' These are public instance fields, so each AarSheetSet holds its own workbook and sheets,
    ''' assigned by the caller before a read uses them.
    ''' </summary>
    Public CurrentWorkbook As DevExpress.Spreadsheet.IWorkbook
    Public CurrentWorksheet As DevExpress.Spreadsheet.Worksheet
    Public CurrentTSASheet As DevExpress.Spreadsheet.Worksheet

    ''' <summary>A cell's text as the reader compares it: trimmed, in capitals.</summary>
    Public Function The_String_Value_of_first_Row(ByVal text As String) As String
        ' Trim drops leading and trailing spaces and UCase turns the rest to capitals, so a cell
        ' reading " tsa " gives "TSA" and equals SheetNames.TSA. Visual Basic's Trim returns an
        ' empty string for Nothing, so an empty cell yields "" rather than an error.
        Return UCase(Trim(text))
    End Function

    Public Sub UpdateStatus(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        ' The three arguments pass through unchanged; their format and destination are left to
        ' LogFile.ShowLog.
        LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>Ends the update the failed read had begun.</summary>
    Public Sub ResetAfterError()
        ' The test for Nothing means a read that failed before any workbook was assigned raises no
        ' second exception here. EndUpdate closes the batch that a matching BeginUpdate opened.
        If CurrentWorkbook IsNot Nothing Then CurrentWorkbook.EndUpdate()
    End Sub
End Class

''' <summary>The names of the sheets the AAR reader reads, each named by its own name.</summary>
Partial Public NotInheritable Class SheetNames
    ''' <summary>
    ''' Both values are already in capitals, so they compare equal to text passed through
    ''' The_String_Value_of_first_Row without further case handling.
    ''' </summary>
    Public Const C_R_24_AAR As String = "C_R_24_AAR"
    Public Const TSA As String = "TSA"
End Class
End Namespace

Namespace ExcelTestVB.CoreDevexpress
''' <summary>The workbook and sheets the TDS reader works on.</summary>
Partial Public NotInheritable Class BaseClass
    ''' <summary>
    ''' These are shared fields: one workbook and two sheets for the whole process, so a second TDS
    ''' read replaces what the first one set.
    ''' </summary>
    Public Shared ExcelBook As DevExpress.Spreadsheet.IWorkbook
    Public Shared ExcelWorkSheet As DevExpress.Spreadsheet.Worksheet
    Public Shared ExcelWorkSheet_TDSRef As DevExpress.Spreadsheet.Worksheet
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The workbook, sheet, table, column names and log helpers of the regular TDS reader.</summary>
Partial Public NotInheritable Class CustomHelpers
    ''' <summary>
    ''' The workbook and sheet are shared, so the regular TDS reader and any other code using
    ''' CustomHelpers work on the same objects.
    ''' </summary>
    Public Shared ExApp As DevExpress.Spreadsheet.IWorkbook
    Public Shared wSheet As DevExpress.Spreadsheet.Worksheet
    ''' <summary>The text of the public-methods cell, once read.</summary>
    Public Shared gClass_PublicMethods As String = ""
    ''' <summary>How many entries the activity log holds, and how often its prompt was shown.</summary>
    Public Shared i_ActiveLog As Double
    ''' <summary>
    ''' Both counters are Double. ChangeActivityStatus raises i_ActiveLog by one per call and
    ''' clearActiveLog sets it to zero; no method here changes i_CountActiveLogCall.
    ''' </summary>
    Public Shared i_CountActiveLogCall As Double

    ' The columns of the regular TDS rows, each named by its own name.
    Public Const c_ID As String = "ID"
    ''' <summary>
    ''' The values are plain column texts with no prefix, and they are the names NewTable adds.
    ''' </summary>
    Public Const c_RowID As String = "RowID"
    Public Const c_ActivityID As String = "ActivityID"
    Public Const c_Customer_Name As String = "Customer_Name"
    Public Const c_PAN_No As String = "PAN_No"
    Public Const c_Is_Compnay As String = "Is_Compnay"
    Public Const c_Date_Of_Birth As String = "Date_Of_Birth"
    Public Const c_Father_Name As String = "Father_Name"
    Public Const c_Section_Code As String = "Section_Code"
    Public Const c_Nature_Of_Payment As String = "Nature_Of_Payment"
    Public Const c_Mobile_No As String = "Mobile_No"
    Public Const c_Email_ID As String = "Email_ID"
    Public Const c_TDS_Amount As String = "TDS_Amount"
    Public Const c_Total_Amount_Credited As String = "Total_Amount_Credited"
    Public Const c_Total_TDS_Deposited As String = "Total_TDS_Deposited"
    Public Const c_Amount_Credited As String = "Amount_Credited"
    Public Const c_Date_Of_Credit As String = "Date_Of_Credit"
    Public Const c_Add_State As String = "Add_State"
    Public Const c_Add1 As String = "Add1"
    Public Const c_Add2 As String = "Add2"
    Public Const c_Add3 As String = "Add3"
    Public Const c_Add_PinCode As String = "Add_PinCode"
    Public Const c_Add_Country As String = "Add_Country"
    Public Const c_Email_Address As String = "Email_Address"
    Public Const c_Select As String = "Select"
    Public Const c_PostStatus As String = "PostStatus"
    Public Const c_Is_Deductor As String = "Is_Deductor"
    Public Const c_Deductor_Email_ID As String = "Deductor_Email_ID"
    Public Const c_Deducte_Name As String = "Deducte_Name"
    Public Const c_IsVT_Accno_Freeze_All As String = "IsVT_Accno_Freeze_All"

    ''' <summary>The regular TDS rows read from the sheet.</summary>
    Public Shared dt_FillExcelData As DataTable = NewTable()

    ''' <summary>
    ''' It is called from the dt_FillExcelData initializer when the class's shared fields are set
    ''' up. The names are Const, fixed at compile time, so they are ready whatever order the fields
    ''' initialize in.
    ''' </summary>
    Private Shared Function NewTable() As DataTable
        Dim table As New DataTable
        ' The three address columns come first, so column 0 is Add1, not ID, and code that reads
        ' by position must follow this order. Every name in the list is distinct, as Add requires;
        ' a repeat would throw DuplicateNameException.
        For Each name As String In {c_Add1, c_Add2, c_Add3, c_ID, c_RowID, c_ActivityID, c_Customer_Name, c_PAN_No, c_Is_Compnay, c_Date_Of_Birth, c_Father_Name, c_Section_Code, c_Nature_Of_Payment, c_Mobile_No, c_Email_ID, c_TDS_Amount, c_Total_Amount_Credited, c_Total_TDS_Deposited, c_Amount_Credited, c_Date_Of_Credit, c_Add_State, c_Add_PinCode, c_Add_Country, c_Email_Address, c_Select, c_PostStatus, c_Is_Deductor, c_Deductor_Email_ID, c_Deducte_Name, c_IsVT_Accno_Freeze_All}
            table.Columns.Add(name, GetType(Object))
        Next
        Return table
    End Function

    ''' <summary>Records a step of the activity (or an exception) in the log, and counts it.</summary>
    Public Shared Sub ChangeActivityStatus(ByVal message As Object, ByVal source As Object, ByVal detail As String)
        ' The counter rises before the log call, so if ShowLog throws, the count already includes
        ' that entry.
        i_ActiveLog += 1
        LogFile.ShowLog(message, source, detail)
    End Sub

    Public Shared Sub clearActiveLog()
        ' Only i_ActiveLog is cleared; i_CountActiveLogCall keeps its value.
        i_ActiveLog = 0
    End Sub

    ''' <summary>There is no activity log panel: the log is the program's log file.</summary>
    Public Shared Sub ExportLogShow()
        ' Concatenating the Double gives its plain text, so three recorded entries log "Activity
        ' log: 3 entries".
        LogFile.ShowLog("Activity log: " & i_ActiveLog & " entries", "CustomHelpers", "")
    End Sub
End Class

''' <summary>The workbook, sheets, table and log of the liability reader.</summary>
Partial Public NotInheritable Class ClsMain
    ''' <summary>
    ''' The liability reader's workbook and sheets are shared, so a new read assigns over the
    ''' previous ones.
    ''' </summary>
    Public Shared DocBLC As DevExpress.Spreadsheet.IWorkbook
    Public Shared WsBLC As DevExpress.Spreadsheet.Worksheet
    Public Shared WsTDS As DevExpress.Spreadsheet.Worksheet
    ''' <summary>The names of the liabilities and deductor sheets, each named by its own name.</summary>
    Public Const WsLiabilities As String = "Liabilities"
    ''' <summary>
    ''' The reader finds the liabilities and deductor sheets by these exact texts.
    ''' </summary>
    Public Const WsDeductor As String = "Deductor"
    ''' <summary>The flow the deductor check follows.</summary>
    Public Shared sFlowType As String = ""
    Public Shared sHeadSource As String = ""
    ''' <summary>
    ''' This holds the row count as of the last RefreshStatus call and does not follow dtLiabilities
    ''' by itself.
    ''' </summary>
    Public Shared dLiabilityCount As Double
    ''' <summary>The liability rows read from the sheet.</summary>
    Public Shared dtLiabilities As New DataTable

    ''' <summary>Makes dtLiabilities anew with the columns the reader fills.</summary>
    Public Shared Sub PrepareLiabilityTable()
        ' Replacing the table rather than clearing it leaves dLiabilityCount at the old count
        ' until RefreshStatus runs. After 5 rows and a new PrepareLiabilityTable, dLiabilityCount
        ' is still 5 even though the table is empty.
        dtLiabilities = New DataTable
        For Each name As String In {"No", "Financial_Year", "GridNo", "Date", "InstTyp", "InstName", "PAN", "InterestAmount", "DeducteeTyp", "InterestTyp", "Percentage", "Remark", "OtherAmountTyp", "InterestFromIncomeTaxRefund", "InterestFromOthers", "TotalAmount", "AccountNo", "ITK_5A", "PropertyAddress", "propertyType", "NumberOfDays", "UndertheHeadSource", "TDSDeposited", "TDSAmountDeposited", "ManuallyAddedInterestAmount", "SecAdjustment"}
            ' Every column is typed Object, so text, numbers or dates can be stored as read from
            ' the sheet without conversion here.
            dtLiabilities.Columns.Add(name, GetType(Object))
        Next
    End Sub

    Public Shared Sub LogBLC(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>The count of liabilities read so far.</summary>
    Public Shared Sub RefreshStatus()
        ' Rows.Count counts the collection as it stands, so rows marked deleted but not yet
        ' accepted are still included.
        dLiabilityCount = dtLiabilities.Rows.Count
    End Sub

    ''' <summary>The liability rows keep the sheet's own formats: none is applied.</summary>
    Public Shared Sub ApplyLiabilityFormat()
    End Sub
End Class
End Namespace
