' Part 11 (main form pieces 52-104): the records, modules and classes those pieces name and no file declares.
' Each holds only the members the pieces use.

Namespace ExcelTestVB

''' <summary>One bill of the sales data: its amounts by rate and its transaction type (piece 58).</summary>
Public Class FullSalesData
    Public Amount9 As String = ""
    Public Amount14 As String = ""
    Public AmountOther As String = ""
    Public TransactionType As String = ""
End Class

''' <summary>The format detail of one invoice: up to three challans, each with its id and amount (piece 60).</summary>
Public Class clsFmtDtl
    Public ChlnId1 As String = ""
    Public ChlnId2 As String = ""
    Public ChlnId3 As String = ""
    Public ChlnAmt1 As String = ""
    Public ChlnAmt2 As String = ""
    Public ChlnAmt3 As String = ""
End Class

''' <summary>One bank of the challan details: its number, name and status (piece 61).</summary>
Public Class cChallanDetail
    Public BDBankNum As String = ""
    Public BDBankName As String = ""
    Public BDStatus As String = ""
End Class

''' <summary>The output log the salary detail writer reports to: a text file beside the program.</summary>
Public NotInheritable Class tw_OutputLogger
    Private Shared _writer As IO.StreamWriter

    Public Shared ReadOnly Property Writer As IO.TextWriter
        Get
            If _writer Is Nothing Then
                _writer = New IO.StreamWriter(IO.Path.Combine(Application.StartupPath, "Output.log"), True) With {.AutoFlush = True}
            End If
            Return _writer
        End Get
    End Property

    Public Shared Sub Write(ByVal text As String)
        Writer.WriteLine(text)
    End Sub

    Public Shared Sub Close()
        If _writer IsNot Nothing Then _writer.Close()
        _writer = Nothing
    End Sub
End Class

''' <summary>The field separator of the deduction lines (piece 55).</summary>
Public NotInheritable Class clsDat
    Public Shared ReadOnly Property seprator As String
        Get
            Return FieldSeparator()
        End Get
    End Property
End Class

''' <summary>The return format's version: the financial year being worked on.</summary>
Public NotInheritable Class clsVersion
    Public Shared ReadOnly Property GetVersion As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property
End Class

''' <summary>The assessment year of the return (piece 56).</summary>
Public NotInheritable Class BU
    Public Shared ReadOnly Property ITR_AY As Double
        Get
            Return ModGlobal.dblAssessmentYear
        End Get
    End Property
End Class

''' <summary>The record type values of the 24Q deduction lines (piece 55).</summary>
Public NotInheritable Class clsTDSReturn
    Public Const SIDValue24Q As String = "SID"
    Public Const SIDValue24QOld As String = "SD"
End Class

Public NotInheritable Class clsTDSReturnScope
    ''' <summary>The column that says the concessional rate applies.</summary>
    Public Const csConcessional As String = "Concessional"
End Class

''' <summary>The columns of an employee row that the deduction lines read, and the identifiers those lines carry
''' (piece 55); each is named by its own name.</summary>
Public NotInheritable Class clsTDSReturnZip
    Public Const csDeductionsAmount As String = "DeductionsAmount"
    Public Const csDeductionsCurrent As String = "DeductionsCurrent"
    Public Const csDeductionsIdentifier As String = "DeductionsIdentifier"
    Public Const csDeductionsIdentifier2 As String = "DeductionsIdentifier2"
    Public Const csDeductionsIdentifier3 As String = "DeductionsIdentifier3"
    Public Const csDeductionsInterest As String = "DeductionsInterest"
    Public Const csDeductionsNonCurrent As String = "DeductionsNonCurrent"
    Public Const csDeductionsOther As String = "DeductionsOther"
    Public Const csDeductionsPenalty As String = "DeductionsPenalty"
    Public Const csDeductionsRow10 As String = "DeductionsRow10"
    Public Const csDeductionsRow11 As String = "DeductionsRow11"
    Public Const csDeductionsRow12 As String = "DeductionsRow12"
    Public Const csDeductionsRow13 As String = "DeductionsRow13"
    Public Const csDeductionsRow14 As String = "DeductionsRow14"
    Public Const csDeductionsRow15 As String = "DeductionsRow15"
    Public Const csDeductionsRow8 As String = "DeductionsRow8"
    Public Const csDeductionsRow9 As String = "DeductionsRow9"
    Public Const csDeductionsSched As String = "DeductionsSched"
    Public Const csInterestIdentifier As String = "InterestIdentifier"
    Public Const csOldDeductions1 As String = "OldDeductions1"
    Public Const csOldDeductions2 As String = "OldDeductions2"
    Public Const csOldDeductions3 As String = "OldDeductions3"
    Public Const csOldIdentifier1 As String = "OldIdentifier1"
    Public Const csOldIdentifier2 As String = "OldIdentifier2"
    Public Const csOtherIdentifier As String = "OtherIdentifier"
    Public Const csPenaltyIdentifier As String = "PenaltyIdentifier"
    Public Const csRateCurrent As String = "RateCurrent"
    Public Const csRateInterest As String = "RateInterest"
    Public Const csRateOther As String = "RateOther"
    Public Const csRatePenalty As String = "RatePenalty"
    Public Const csRateRow10 As String = "RateRow10"
    Public Const csRateRow11 As String = "RateRow11"
    Public Const csRateRow12 As String = "RateRow12"
    Public Const csRateRow13 As String = "RateRow13"
    Public Const csRateRow14 As String = "RateRow14"
    Public Const csRateRow15 As String = "RateRow15"
    Public Const csRateRow8 As String = "RateRow8"
    Public Const csRateSchedule As String = "RateSchedule"
    Public Const csRow10Identifier As String = "Row10Identifier"
    Public Const csRow11Identifier As String = "Row11Identifier"
    Public Const csRow12Identifier As String = "Row12Identifier"
    Public Const csRow13Identifier As String = "Row13Identifier"
    Public Const csRow14Identifier As String = "Row14Identifier"
    Public Const csRow15Identifier As String = "Row15Identifier"
    Public Const csRow8Identifier As String = "Row8Identifier"
    Public Const csRow9Identifier As String = "Row9Identifier"
    Public Const csSurchargeAddSur As String = "SurchargeAddSur"
    Public Const csSurchargeNonCurrent As String = "SurchargeNonCurrent"
    Public Const csSurchargeRow15 As String = "SurchargeRow15"
    Public Const csTaxAddSur As String = "TaxAddSur"
    Public Const csTaxCurrent As String = "TaxCurrent"
    Public Const csTaxInterest As String = "TaxInterest"
    Public Const csTaxNonCurrent As String = "TaxNonCurrent"
    Public Const csTaxOther As String = "TaxOther"
    Public Const csTaxPenalty As String = "TaxPenalty"
    Public Const csTaxRow10 As String = "TaxRow10"
    Public Const csTaxRow11 As String = "TaxRow11"
    Public Const csTaxRow12 As String = "TaxRow12"
    Public Const csTaxRow13 As String = "TaxRow13"
    Public Const csTaxRow14 As String = "TaxRow14"
    Public Const csTaxRow8 As String = "TaxRow8"
    Public Const csTaxRow9 As String = "TaxRow9"
    Public Const csTaxSchedule As String = "TaxSchedule"
    Public Const csUnmatchedIdentifier As String = "UnmatchedIdentifier"
End Class

''' <summary>A challan's amounts under each tax head: the tax, its base and the extra on it (piece 57).</summary>
Public Class ChallanHeadAmounts
    Public BankName As String = ""
    Public ChallanAmount_CGST As String = ""
    Public ChallanAmount_Cess As String = ""
    Public ChallanAmount_ECS As String = ""
    Public ChallanAmount_Edu_Cess As String = ""
    Public ChallanAmount_HSC As String = ""
    Public ChallanAmount_IGST As String = ""
    Public ChallanAmount_IT As String = ""
    Public ChallanAmount_Inc As String = ""
    Public ChallanAmount_Int As String = ""
    Public ChallanAmount_Oth As String = ""
    Public ChallanAmount_SGST As String = ""
    Public ChallanAmount_Tax As String = ""
    Public ChallanAmount_UTGST As String = ""
    Public ChallanBase_CGST As String = ""
    Public ChallanBase_Cess As String = ""
    Public ChallanBase_ECS As String = ""
    Public ChallanBase_HSC As String = ""
    Public ChallanBase_IGST As String = ""
    Public ChallanBase_IT As String = ""
    Public ChallanBase_Inc As String = ""
    Public ChallanBase_Oth As String = ""
    Public ChallanBase_SGST As String = ""
    Public ChallanBase_UTGST As String = ""
    Public ChallanExtra_CGST As String = ""
    Public ChallanExtra_Cess As String = ""
    Public ChallanExtra_HSC As String = ""
End Class

''' <summary>The codes of the challan bank lines (piece 61).</summary>
Public NotInheritable Class ctest
    Public Const con_NO_Code As String = "N"
    ''' <summary>The index, in gArrConstPropName, of the bank rows' property column.</summary>
    Public Const i_Bdes_Req_ItsumShow As Integer = 0

    ''' <summary>The bank rows are a DataTable: there is no recordset to close.</summary>
    Public Shared Sub CloseRecordset()
    End Sub
End Class

End Namespace

Namespace ExcelTestVB.Common
''' <summary>The year the challan lines compare with (piece 59).</summary>
Partial Public NotInheritable Class GlobalVariables
    Public Shared ReadOnly Property FinancialYear As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The column names of the employee table (piece 96), each named by its own name.</summary>
Partial Public NotInheritable Class clsExcel
    Public Const UTILITY_Total1From As String = "UTILITY_Total1From"
    Public Const UTILITY_Total1In As String = "UTILITY_Total1In"
    Public Const UTILITY_Total1Out As String = "UTILITY_Total1Out"
    Public Const UTILITY_Total1To As String = "UTILITY_Total1To"
    Public Const UTILITY_Total2From As String = "UTILITY_Total2From"
    Public Const UTILITY_Total2In As String = "UTILITY_Total2In"
    Public Const UTILITY_Total2Out As String = "UTILITY_Total2Out"
    Public Const UTILITY_Total2To As String = "UTILITY_Total2To"
    Public Const UTILITY_Total_On_In1 As String = "UTILITY_Total_On_In1"
    Public Const UTILITY_Total_On_In2 As String = "UTILITY_Total_On_In2"
    Public Const Utility_Interest_Related_To_Deabored As String = "Utility_Interest_Related_To_Deabored"

    Partial Public NotInheritable Class clsExcelConstants
        Public Const ENCRYPTED_EMPLOYEE_REFERENCE_NO As String = "ENCRYPTED_EMPLOYEE_REFERENCE_NO"
        Public Const ENCRYPTED_IDENTIFICATION_NUMBER As String = "ENCRYPTED_IDENTIFICATION_NUMBER"
        Public Const UTILITY_Amount_Of_Interest_Given As String = "UTILITY_Amount_Of_Interest_Given"
        Public Const UTILITY_Amount_Of_Refund_Issued1 As String = "UTILITY_Amount_Of_Refund_Issued1"
        Public Const UTILITY_Amount_Of_Refund_Issued3 As String = "UTILITY_Amount_Of_Refund_Issued3"
        Public Const UTILITY_Amount_Of_Tds_Deposited1 As String = "UTILITY_Amount_Of_Tds_Deposited1"
        Public Const UTILITY_Amount_Of_Tds_Deposited2 As String = "UTILITY_Amount_Of_Tds_Deposited2"
        Public Const UTILITY_Amount_Of_Tds_Deposited3 As String = "UTILITY_Amount_Of_Tds_Deposited3"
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
        Public Const UTILITY_Month_Deducted1 As String = "UTILITY_Month_Deducted1"
        Public Const UTILITY_Month_Deducted2 As String = "UTILITY_Month_Deducted2"
        Public Const UTILITY_Month_Deducted3 As String = "UTILITY_Month_Deducted3"
        Public Const UTILITY_Other_Amount As String = "UTILITY_Other_Amount"
        Public Const UTILITY_POSB_Account_no As String = "UTILITY_POSB_Account_no"
        Public Const UTILITY_Reference_No As String = "UTILITY_Reference_No"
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
        Public Const Utility_First_Name As String = "Utility_First_Name"
        Public Const Utility_Gp_Wp1 As String = "Utility_Gp_Wp1"
        Public Const Utility_Gp_Wp2 As String = "Utility_Gp_Wp2"
        Public Const Utility_Gp_Wp3 As String = "Utility_Gp_Wp3"
        Public Const Utility_Interest1 As String = "Utility_Interest1"
        Public Const Utility_Last_Name As String = "Utility_Last_Name"
        Public Const Utility_Middle_Name As String = "Utility_Middle_Name"
        Public Const Utility_Remarks As String = "Utility_Remarks"
        Public Const Utility_Total_On_In1 As String = "Utility_Total_On_In1"
        Public Const Utility_Total_On_In2 As String = "Utility_Total_On_In2"
        Public Const Utility_Total_Tax_Deposit_Amount_Govt As String = "Utility_Total_Tax_Deposit_Amount_Govt"
        Public Const Utility_Voucher_No_TDS As String = "Utility_Voucher_No_TDS"
        Public Const Utility_Voucher_Serial_No As String = "Utility_Voucher_Serial_No"
    End Class
End Class

''' <summary>The column names of the asset grid table (piece 97), each named by its own name.</summary>
Partial Public NotInheritable Class AppSetting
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
    Public Const GL_Col_DeprRate As String = "GL_Col_DeprRate"
    Public Const GL_Col_DepreciationRate As String = "GL_Col_DepreciationRate"
    Public Const GL_Col_ExpeAmtQ1 As String = "GL_Col_ExpeAmtQ1"
    Public Const GL_Col_ExpeAmtQ2 As String = "GL_Col_ExpeAmtQ2"
    Public Const GL_Col_ExpeAmtQ3 As String = "GL_Col_ExpeAmtQ3"
    Public Const GL_Col_ExpeAmtQ4 As String = "GL_Col_ExpeAmtQ4"
    Public Const GL_Col_Flexi As String = "GL_Col_Flexi"
    Public Const GL_Col_FlexiHelp As String = "GL_Col_FlexiHelp"
    Public Const GL_Col_ImpairivesAmt As String = "GL_Col_ImpairivesAmt"
    Public Const GL_Col_InitialOpeningMA501 As String = "GL_Col_InitialOpeningMA501"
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
    Public Const GL__Col_DHeadSno As String = "GL__Col_DHeadSno"
    Public Const GL_col_AssetRDeletion As String = "GL_col_AssetRDeletion"
    Public Const GlCol_RefIdOnly As String = "GlCol_RefIdOnly"
    Public Const Gl_Col_FlagNo As String = "Gl_Col_FlagNo"
    Public Const Gl_Col_MA501Asset As String = "Gl_Col_MA501Asset"
    Public Const Gl_Col_ReferenceOption As String = "Gl_Col_ReferenceOption"
    Public Const Gl_col_AsOnPreYr As String = "Gl_col_AsOnPreYr"
    Public Const Gl_col_nature As String = "Gl_col_nature"
    Public Const GridColIndex As String = "GridColIndex"
    Public Const GridDetRowIndex As String = "GridDetRowIndex"
    Public Const glCol_AccumulatedDeprArbitary As String = "glCol_AccumulatedDeprArbitary"
    Public Const glCol_RefID As String = "glCol_RefID"
    Public Const glCol_Tag As String = "glCol_Tag"
End Class

''' <summary>The sheets the director XBRL import reads (piece 91).</summary>
Partial Public NotInheritable Class objCommon
    ''' <summary>The parameters sheet of the open workbook.</summary>
    Public Shared ReadOnly Property Sheet_Name As DevExpress.Spreadsheet.Worksheet
        Get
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
''' <summary>The ledger import's workbook, sheet and table (piece 94 imports these by name).</summary>
Partial Public NotInheritable Class GlobalModule
    Public Shared CurrentWorkbook As DevExpress.Spreadsheet.IWorkbook
    Public Shared CurrentWorksheet As DevExpress.Spreadsheet.Worksheet
    ''' <summary>The ledger rows read from the sheet.</summary>
    Public Shared LedgerTable As New DataTable
    Public Shared ImportedRowCount As Integer
    Public Shared ProgressValue As Integer

    ''' <summary>The parameters sheet of the open workbook (it holds the financial year).</summary>
    Public Shared ReadOnly Property InfoWorksheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return objCommon.Sheet_Name
        End Get
    End Property

    ''' <summary>Makes LedgerTable anew with the columns the ledger import fills.</summary>
    Public Shared Sub PrepareImport()
        LedgerTable = New DataTable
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
''' <summary>The deductee detail record of the other-section lines (piece 62): one field per position.</summary>
Partial Public NotInheritable Class DeducteeDetail
    Public Shared Field1 As String = ""
    Public Shared Field2 As String = ""
    Public Shared Field3 As String = ""
    Public Shared Field4 As String = ""
    Public Shared Field5 As String = ""
    Public Shared Field6 As String = ""
    Public Shared Field7 As String = ""
    Public Shared Field8 As String = ""
    Public Shared Field9 As String = ""
    Public Shared Field10 As String = ""
    Public Shared Field11 As String = ""
    Public Shared Field12 As String = ""
    Public Shared Field13 As String = ""
    Public Shared Field14 As String = ""
    Public Shared Field15 As String = ""
    Public Shared Field16 As String = ""
    Public Shared Field17 As String = ""
    Public Shared Field18 As String = ""
    Public Shared Field19 As String = ""
    Public Shared Field20 As String = ""
    Public Shared Field21 As String = ""
    Public Shared Field22 As String = ""
    Public Shared Field23 As String = ""
    Public Shared Field24 As String = ""
    Public Shared Field25 As String = ""
    Public Shared Field26 As String = ""
    Public Shared Field27 As String = ""
    Public Shared Field28 As String = ""
    Public Shared Field29 As String = ""
    Public Shared Field30 As String = ""
    Public Shared Field31 As String = ""
    Public Shared Field32 As String = ""
    Public Shared Field33 As String = ""
    Public Shared Field34 As String = ""
    Public Shared Field35 As String = ""
    Public Shared Field36 As String = ""
    Public Shared Field37 As String = ""
    Public Shared Field38 As String = ""
    Public Shared Field39 As String = ""
    Public Shared Field40 As String = ""
    Public Shared Field41 As String = ""
    Public Shared Field42 As String = ""
    Public Shared Field43 As String = ""
    Public Shared Field44 As String = ""
    Public Shared Field45 As String = ""
    Public Shared Field46 As String = ""
    Public Shared Field47 As String = ""
    Public Shared Field48 As String = ""
    Public Shared Field49 As String = ""
    Public Shared Field50 As String = ""
    Public Shared Field51 As String = ""
    Public Shared Field52 As String = ""
    Public Shared Field53 As String = ""
End Class

''' <summary>The return being saved: its type, year, challan date, consolidated sheet and challans (piece 62).</summary>
Partial Public NotInheritable Class frmExcelSave
    Public Shared ReturnType As String = ""
    Public Shared ChallanDate As String = ""
    Public Shared dtChallan As New DataTable

    Public Shared ReadOnly Property year As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property

    ''' <summary>The parameters sheet of the open workbook.</summary>
    Public Shared ReadOnly Property frmConsolidated As DevExpress.Spreadsheet.Worksheet
        Get
            Return objCommon.Sheet_Name
        End Get
    End Property

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Dim value As String = If(text Is Nothing OrElse IsDBNull(text), "", CStr(text))
        If value = "" OrElse find = "" Then Return value
        Return Replace(value, find, replacement)
    End Function

    ''' <summary>The form's code: its name without the word "Form" and without spaces.</summary>
    Public Shared Function GetFormCode(ByVal formName As String) As String
        Return UCase(Replace(Replace(formName, "Form", "", Compare:=CompareMethod.Text), " ", ""))
    End Function

    ''' <summary>Empties the deductee detail record.</summary>
    Public Shared Sub ClearRecord()
        For Each f As Reflection.FieldInfo In GetType(DeducteeDetail).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            f.SetValue(Nothing, "")
        Next
    End Sub
End Class

''' <summary>The form and dates of the refund lines (piece 64).</summary>
Partial Public NotInheritable Class ComVar
    Public Shared strFormName As String = ""
    Public Shared strDeptDate As String = ""

    Public Shared ReadOnly Property ddtTDSREgYEAR As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property
End Class

''' <summary>One row of the refund lines (piece 64): the deductee's and the challan's fields.</summary>
Public Class RefundLine
    Public aAddress As String = ""
    Public aAmtPaid As String = ""
    Public aAreaCode As String = ""
    Public aAreaCode1 As String = ""
    Public aBSRCode As String = ""
    Public aBnkAccNo As String = ""
    Public aBnkCol As String = ""
    Public aChallanNo As String = ""
    Public aCol36 As String = ""
    Public aCol37 As String = ""
    Public aCol38 As String = ""
    Public aCol39 As String = ""
    Public aCol40 As String = ""
    Public aCol41 As String = ""
    Public aCol42 As String = ""
    Public aCol43 As String = ""
    Public aCol44 As String = ""
    Public aCol45 As String = ""
    Public aCol46 As String = ""
    Public aCol47 As String = ""
    Public aDateDeposit As String = ""
    Public aDeductee As String = ""
    Public aEduCess As String = ""
    Public aEmail As String = ""
    Public aEmail1 As String = ""
    Public aHSCess As String = ""
    Public aIntCh As String = ""
    Public aModeDeposit As String = ""
    Public aNatureDeduct As String = ""
    Public aNo As String = ""
    Public aOthCh As String = ""
    Public aPan As String = ""
    Public aPayInd As String = ""
    Public aPin As String = ""
    Public aRmarks As String = ""
    Public aSRNo As String = ""
    Public aSurcharge As String = ""
    Public aTDSDeducted As String = ""
    Public aTDSDeposit As String = ""
    Public aTelCode As String = ""
    Public aTelCode1 As String = ""
    Public aTelExt As String = ""
    Public aTelExt1 As String = ""
    Public aTelNo As String = ""
    Public aTelNo1 As String = ""
    Public aTranDate As String = ""
    Public cch As String = ""
    Public dcSrNo As String = ""
End Class

''' <summary>The challan master sheet the nil-challan batch header reads (piece 67); nothing sets it yet.</summary>
Partial Public NotInheritable Class FileConvt
    Public Shared ITChallanMast As DevExpress.Spreadsheet.Worksheet
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The 3A line being built (piece 63): one field per position.</summary>
Partial Public NotInheritable Class tempRow
    Public Shared c1 As String = ""
    Public Shared c2 As String = ""
    Public Shared c3 As String = ""
    Public Shared c4 As String = ""
    Public Shared c5 As String = ""
    Public Shared c6 As String = ""
    Public Shared c7 As String = ""
    Public Shared c8 As String = ""
    Public Shared c9 As String = ""
    Public Shared c10 As String = ""
    Public Shared c11 As String = ""
    Public Shared c12 As String = ""
    Public Shared c13 As String = ""
    Public Shared c14 As String = ""
    Public Shared c15 As String = ""
    Public Shared c16 As String = ""
    Public Shared c17 As String = ""
    Public Shared c18 As String = ""
    Public Shared c19 As String = ""
    Public Shared c20 As String = ""
    Public Shared c21 As String = ""
    Public Shared c22 As String = ""
    Public Shared c23 As String = ""
    Public Shared c24 As String = ""
    Public Shared c25 As String = ""
    Public Shared c26 As String = ""
    Public Shared c27 As String = ""
    Public Shared c28 As String = ""
    Public Shared c29 As String = ""
    Public Shared c30 As String = ""
    Public Shared c31 As String = ""
    Public Shared c32 As String = ""
    Public Shared c33 As String = ""
    Public Shared c34 As String = ""
    Public Shared c35 As String = ""
    Public Shared c36 As String = ""
    Public Shared c37 As String = ""
    Public Shared c38 As String = ""
    Public Shared c39 As String = ""
    Public Shared c40 As String = ""
    Public Shared c41 As String = ""
    Public Shared c42 As String = ""
    Public Shared c43 As String = ""
    Public Shared c44 As String = ""
    Public Shared c45 As String = ""
    Public Shared c46 As String = ""
    Public Shared c47 As String = ""
    Public Shared c48 As String = ""
    Public Shared c49 As String = ""
    Public Shared c50 As String = ""
    Public Shared c51 As String = ""
    Public Shared c52 As String = ""
    Public Shared c53 As String = ""
    Public Shared c54 As String = ""
End Class

''' <summary>The year the 3A lines compare with (piece 63).</summary>
Partial Public NotInheritable Class tdsConfig
    Public Shared ReadOnly Property gv_financialYear As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>One challan detail line (piece 72): one field per position.</summary>
Public Class ChallanLine
    Public Field01 As String = ""
    Public Field02 As String = ""
    Public Field03 As String = ""
    Public Field04 As String = ""
    Public Field05 As String = ""
    Public Field06 As String = ""
    Public Field07 As String = ""
    Public Field08 As String = ""
    Public Field09 As String = ""
    Public Field10 As String = ""
    Public Field11 As String = ""
    Public Field12 As String = ""
    Public Field13 As String = ""
    Public Field14 As String = ""
    Public Field15 As String = ""
    Public Field16 As String = ""
    Public Field17 As String = ""
    Public Field18 As String = ""
    Public Field19 As String = ""
    Public Field20 As String = ""
    Public Field21 As String = ""
    Public Field22 As String = ""
    Public Field23 As String = ""
    Public Field24 As String = ""
    Public Field25 As String = ""
    Public Field26 As String = ""
    Public Field27 As String = ""
    Public Field28 As String = ""
    Public Field29 As String = ""
    Public Field30 As String = ""
    Public Field31 As String = ""
    Public Field32 As String = ""
    Public Field33 As String = ""
    Public Field34 As String = ""
    Public Field35 As String = ""
    Public Field36 As String = ""
    Public Field37 As String = ""
    Public Field38 As String = ""
    Public Field39 As String = ""
    Public Field40 As String = ""
    Public Field41 As String = ""
    Public Field42 As String = ""
    Public Field43 As String = ""
    Public Field44 As String = ""
    Public Field45 As String = ""
    Public Field46 As String = ""
    Public Field47 As String = ""
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The deductee record of the time-pad lines (piece 71): one field per position.</summary>
Public Class TimePadDeductee
    Public sAmountPaid As String = ""
    Public sBlank1 As String = ""
    Public sBlank2 As String = ""
    Public sBlank3 As String = ""
    Public sBlank4 As String = ""
    Public sBlank5 As String = ""
    Public sBlank6 As String = ""
    Public sBlank7 As String = ""
    Public sBlank8 As String = ""
    Public sBlank9 As String = ""
    Public sBlank10 As String = ""
    Public sBlank11 As String = ""
    Public sBlank12 As String = ""
    Public sBlank13 As String = ""
    Public sBlank14 As String = ""
    Public sBlank15 As String = ""
    Public sBlank16 As String = ""
    Public sBlank17 As String = ""
    Public sBlank18 As String = ""
    Public sBlank19 As String = ""
    Public sBlank20 As String = ""
    Public sBlank21 As String = ""
    Public sBookEntry As String = ""
    Public sCertDate As String = ""
    Public sCertNo As String = ""
    Public sCertSrNo As String = ""
    Public sCess As String = ""
    Public sDeducteeCode As String = ""
    Public sDeducteeSrNo As String = ""
    Public sDeductionDate As String = ""
    Public sFlag1 As String = ""
    Public sFlag2 As String = ""
    Public sGrossingUp As String = ""
    Public sLineNo As String = ""
    Public sMode As String = ""
    Public sNewField As String = ""
    Public sPan As String = ""
    Public sPartyName As String = ""
    Public sPaymentDate As String = ""
    Public sRate As String = ""
    Public sRecordType As String = ""
    Public sRefNo As String = ""
    Public sRemark As String = ""
    Public sSection As String = ""
    Public sSectionCode As String = ""
    Public sSectionCode2 As String = ""
    Public sSurcharge As String = ""
    Public sTaxDeposited As String = ""
    Public sTdsAmt As String = ""
    Public sTotalTax As String = ""
    Public sTotalTaxDeposited As String = ""
    Public sTreatyFlag As String = ""
    Public sType As String = ""
    Public sVoucher As String = ""
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>One zipped invoice line (piece 76): one field per position.</summary>
Public Class ZippedInvoiceLine
    Public HDBill As String = ""
    Public ZADTyp As String = ""
    Public ZADt As String = ""
    Public ZAddcrg As String = ""
    Public ZAmnt As String = ""
    Public ZBilDesc As String = ""
    Public ZBillDate As String = ""
    Public ZBillName As String = ""
    Public ZBlank1 As String = ""
    Public ZBlank2 As String = ""
    Public ZBlank3 As String = ""
    Public ZBrkgnname As String = ""
    Public ZBrokno As String = ""
    Public ZCRDR As String = ""
    Public ZCSrNa As String = ""
    Public ZChlDt As String = ""
    Public ZChlNo As String = ""
    Public ZConsgn As String = ""
    Public ZCrdt As String = ""
    Public ZDTyp As String = ""
    Public ZDeclVal As String = ""
    Public ZDteChk As String = ""
    Public ZDtlsnderadd As String = ""
    Public ZErrExp As String = ""
    Public ZHamali As String = ""
    Public ZLRREM As String = ""
    Public ZLRRem1 As String = ""
    Public ZLSNo As String = ""
    Public ZLorRmks As String = ""
    Public ZLorryHire As String = ""
    Public ZNarr As String = ""
    Public ZOthVal As String = ""
    Public ZPD As String = ""
    Public ZPMt As String = ""
    Public ZParty As String = ""
    Public ZPkg As String = ""
    Public ZRecMode As String = ""
    Public ZSeqNo As String = ""
    Public ZStDate As String = ""
    Public ZStax As String = ""
    Public ZTotal As String = ""
    Public Zcsrn As String = ""
    Public Zletcharge As String = ""
    Public Zothr As String = ""
    Public Zremrk As String = ""
    Public Ztype As String = ""
    Public zletter As String = ""
End Class

''' <summary>One 26Q deductee line (piece 75): one field per position.</summary>
Public Class DeducteeTextRecord
    Public str1 As String = ""
    Public str2 As String = ""
    Public str3 As String = ""
    Public str4 As String = ""
    Public str5 As String = ""
    Public str6 As String = ""
    Public str7 As String = ""
    Public str8 As String = ""
    Public str9 As String = ""
    Public str10 As String = ""
    Public str11 As String = ""
    Public str12 As String = ""
    Public str13 As String = ""
    Public str14 As String = ""
    Public str15 As String = ""
    Public str16 As String = ""
    Public str17 As String = ""
    Public str18 As String = ""
    Public str19 As String = ""
    Public str20 As String = ""
    Public str21 As String = ""
    Public str22 As String = ""
    Public str23 As String = ""
    Public str24 As String = ""
    Public str25 As String = ""
    Public str26 As String = ""
    Public str27 As String = ""
    Public str28 As String = ""
    Public str29 As String = ""
    Public str30 As String = ""
    Public str31 As String = ""
    Public str32 As String = ""
    Public str33 As String = ""
    Public str34 As String = ""
    Public str35 As String = ""
    Public str36 As String = ""
    Public str37 As String = ""
    Public str38 As String = ""
    Public str39 As String = ""
    Public str40 As String = ""
    Public str41 As String = ""
    Public str42 As String = ""
    Public str43 As String = ""
    Public str44 As String = ""
    Public str45 As String = ""
    Public str46 As String = ""
    Public str47 As String = ""
    Public str48 As String = ""
    Public str49 As String = ""
    Public str50 As String = ""
    Public str51 As String = ""
    Public str52 As String = ""
    Public str53 As String = ""
    Public str54 As String = ""
End Class

''' <summary>The record and the sheet the 26Q parse works on (piece 75 imports these by name).</summary>
Partial Public NotInheritable Class clsExcelHandler
    Public Shared ObjClsRecord As New DeducteeTextRecord
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property ActiveDataTab As DevExpress.Spreadsheet.Worksheet
        Get
            Return CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property
End Class

''' <summary>The text file the 26Q lines are written to (piece 75). Nothing opens it yet, so it writes nowhere.</summary>
Partial Public NotInheritable Class FileHandler
    Public Shared oWriter As IO.TextWriter = IO.TextWriter.Null
End Class

''' <summary>The progress of the 26Q parse (piece 75); the form shows none, so it is only kept.</summary>
Partial Public NotInheritable Class clsActivityHandler
    Public Shared Progress As String = ""

    Public Shared Sub UpdateProgress(ByVal text As String)
        Progress = text
    End Sub
End Class
End Namespace

Namespace AppCore
''' <summary>The sheet, year and helpers the challan deductee lines use (piece 74 imports AppCore).</summary>
Partial Public NotInheritable Class GlobalModule
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property ActiveSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ExcelTestVB.CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    Public Shared ReadOnly Property AssessmentYear As Double
        Get
            Return ModGlobal.dblAssessmentYear
        End Get
    End Property

    ''' <summary>The number of the last challan; nothing sets it yet.</summary>
    Public Shared LastChallanNo As Double

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    ''' <summary>The text cut or padded with spaces on the right to the given length.</summary>
    Public Shared Function CheckDate(ByVal text As String, ByVal length As Integer) As String
        Dim value As String = If(text, "")
        If value.Length > length Then Return value.Substring(0, length)
        Return value.PadRight(length)
    End Function

    Public Shared Function ConvertCode(ByVal text As String) As String
        Return A.ModuleGeneral.ConvertCode(text)
    End Function

    Public Shared Sub AddLog(ByVal text As String)
        ExcelTestVB.LogFile.ShowLog(text, "GlobalModule", "")
    End Sub

    Public Shared Sub LogError(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        ModGlobal.WriteErrorLog(ex, formName, procedure)
    End Sub

    ''' <summary>There is no wait window: the main window's cursor goes back to normal.</summary>
    Public Shared Sub HideWaitForm()
        My.Forms.Frm_ExcelUtility.Cursor = Cursors.Default
    End Sub
End Class

''' <summary>The counters and text helpers of the challan deductee lines (piece 74).</summary>
Partial Public NotInheritable Class DataModule
    Public Shared RecordCounter As Double
    Public Shared NilRecordCount As Double

    ''' <summary>The text trimmed, without line breaks and tabs.</summary>
    Public Shared Function CleanText(ByVal text As String) As String
        Return Trim(If(text, "").Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, ""))
    End Function

    ''' <summary>A cell's text as the text file writes it: trimmed, in capitals.</summary>
    Public Shared Function NormalizeText(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    Public Shared Function FormatCellText(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function
End Class
End Namespace

''' <summary>A cell's value without line breaks and tabs, trimmed (piece 74).</summary>
Partial Public NotInheritable Class TextHelper
    Public Shared Function CleanValue(ByVal text As String) As String
        Return AppCore.DataModule.CleanText(text)
    End Function
End Class

Namespace ExcelTestVB
''' <summary>One acknowledgement line (piece 77): one field per position.</summary>
Public Class AcknowledgementLine
    Public ACKData As String = ""
    Public Ack1 As String = ""
    Public Ack2 As String = ""
    Public Ack3 As String = ""
    Public Ack4 As String = ""
    Public Ack5 As String = ""
    Public Ack6 As String = ""
    Public Ack7 As String = ""
    Public Ack8 As String = ""
    Public Ack9 As String = ""
    Public Ack10 As String = ""
    Public Ack11 As String = ""
    Public Ack12 As String = ""
    Public Ack13 As String = ""
    Public Ack14 As String = ""
    Public Ack15 As String = ""
    Public Ack16 As String = ""
    Public Ack17 As String = ""
    Public Ack18 As String = ""
    Public Ack19 As String = ""
    Public Ack20 As String = ""
    Public Ack21 As String = ""
    Public Ack22 As String = ""
    Public Ack23 As String = ""
    Public Ack24 As String = ""
    Public Ack25 As String = ""
    Public Ack26 As String = ""
    Public Ack27 As String = ""
    Public Ack28 As String = ""
    Public Ack29 As String = ""
    Public Ack30 As String = ""
    Public Ack31 As String = ""
    Public Ack32 As String = ""
    Public Ack33 As String = ""
    Public Ack34 As String = ""
    Public Ack35 As String = ""
    Public Ack36 As String = ""
    Public Ack37 As String = ""
    Public Ack38 As String = ""
    Public Ack39 As String = ""
    Public Ack40 As String = ""
    Public Ack41 As String = ""
    Public Ack42 As String = ""
    Public Ack43 As String = ""
    Public Ack44 As String = ""
    Public Ack45 As String = ""
    Public Ack46 As String = ""
    Public Ack47 As String = ""
    Public Ack48 As String = ""
    Public Ack49 As String = ""
    Public Ack50 As String = ""
    Public Ack51 As String = ""
    Public Ack52 As String = ""
    Public Ack53 As String = ""
End Class

''' <summary>The reference line being built (piece 79): one field per position.</summary>
Partial Public NotInheritable Class DedRow
    Public Shared Col01 As String = ""
    Public Shared Col02 As String = ""
    Public Shared Col03 As String = ""
    Public Shared Col04 As String = ""
    Public Shared Col05 As String = ""
    Public Shared Col06 As String = ""
    Public Shared Col07 As String = ""
    Public Shared Col08 As String = ""
    Public Shared Col09 As String = ""
    Public Shared Col10 As String = ""
    Public Shared Col11 As String = ""
    Public Shared Col12 As String = ""
    Public Shared Col13 As String = ""
    Public Shared Col14 As String = ""
    Public Shared Col15 As String = ""
    Public Shared Col16 As String = ""
    Public Shared Col17 As String = ""
    Public Shared Col18 As String = ""
    Public Shared Col19 As String = ""
    Public Shared Col20 As String = ""
    Public Shared Col21 As String = ""
    Public Shared Col22 As String = ""
    Public Shared Col23 As String = ""
    Public Shared Col24 As String = ""
    Public Shared Col25 As String = ""
    Public Shared Col26 As String = ""
    Public Shared Col27 As String = ""
    Public Shared Col28 As String = ""
    Public Shared Col29 As String = ""
    Public Shared Col30 As String = ""
    Public Shared Col31 As String = ""
    Public Shared Col32 As String = ""
    Public Shared Col33 As String = ""
    Public Shared Col34 As String = ""
    Public Shared Col35 As String = ""
    Public Shared Col36 As String = ""
    Public Shared Col37 As String = ""
    Public Shared Col38 As String = ""
    Public Shared Col39 As String = ""
    Public Shared Col40 As String = ""
    Public Shared Col41 As String = ""
    Public Shared Col42 As String = ""
    Public Shared Col43 As String = ""
    Public Shared Col44 As String = ""
    Public Shared Col45 As String = ""
    Public Shared Col46 As String = ""
    Public Shared Col47 As String = ""
    Public Shared Col48 As String = ""
    Public Shared Col49 As String = ""
    Public Shared Col50 As String = ""
    Public Shared Col51 As String = ""
    Public Shared Col52 As String = ""
    Public Shared Col53 As String = ""
    Public Shared SectionValue As String = ""
End Class
End Namespace

Namespace Modules
''' <summary>The sheets, table, writer and helpers of the deductee lines (piece 78).</summary>
Partial Public NotInheritable Class MainModule
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property SourceSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ExcelTestVB.CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    Public Shared TargetSheet As DevExpress.Spreadsheet.Worksheet
    ''' <summary>The deductee rows the lines are made from; nothing fills it yet.</summary>
    Public Shared ScratchTable As New DataTable
    ''' <summary>The text file the lines are written to. Nothing opens it yet, so it writes nowhere.</summary>
    Public Shared OutputWriter As IO.TextWriter = IO.TextWriter.Null

    Public Shared ReadOnly Property FinancialYear As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property

    Public Shared Function CleanText(ByVal text As Object) As String
        Return AppCore.DataModule.CleanText(If(text Is Nothing OrElse IsDBNull(text), "", CStr(text)))
    End Function

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    Public Shared Sub WriteLog(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        ExcelTestVB.LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>There is no status line: the main window's cursor goes back to normal.</summary>
    Public Shared Sub ResetStatus()
        My.Forms.Frm_ExcelUtility.Cursor = Cursors.Default
    End Sub
End Class

''' <summary>The line counters of the deductee lines (piece 78).</summary>
Partial Public NotInheritable Class RecordCounters
    Public Shared LineNumber As Double
    Public Shared MatchCount As Double
End Class

Partial Public NotInheritable Class TextHelper
    Public Shared Function ToText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CStr(value)
    End Function
End Class
End Namespace

Namespace Core
''' <summary>The table, writer and helpers of the reference lines (piece 79).</summary>
Partial Public NotInheritable Class ModMain
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property DataSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ExcelTestVB.CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    ''' <summary>The deductee rows the lines are made from; nothing fills it yet.</summary>
    Public Shared DeducteeTable As New DataTable
    ''' <summary>The text file the lines are written to. Nothing opens it yet, so it writes nowhere.</summary>
    Public Shared OutWriter As IO.TextWriter = IO.TextWriter.Null
    ''' <summary>The last date (as year, month and day digits) whose rows are taken; nothing sets it yet.</summary>
    Public Shared UptoDate As Double

    Public Shared ReadOnly Property FinYear As Double
        Get
            Return Val(ModGlobal.financialYear)
        End Get
    End Property

    Public Shared Function CleanText(ByVal text As Object) As String
        Return AppCore.DataModule.CleanText(If(text Is Nothing OrElse IsDBNull(text), "", CStr(text)))
    End Function

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    Public Shared Function PadZero(ByVal text As Object, ByVal length As Integer) As String
        Return If(text Is Nothing OrElse IsDBNull(text), "", CStr(text)).PadLeft(length, "0"c)
    End Function
End Class

''' <summary>The step the program is at (piece 79); nothing sets it yet.</summary>
Partial Public NotInheritable Class AppState
    Public Shared ProcessCode As Double
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>One TDS line (piece 81): one field per position.</summary>
Public Class TdsArrayLine
    Public AcknowledgementNo As String = ""
    Public AmountPaid As String = ""
    Public BatchNumber As String = ""
    Public BookEntryFlag As String = ""
    Public CertificateNo As String = ""
    Public ChallanRecordNo As String = ""
    Public CountryCode As String = ""
    Public DateOfDeduction As String = ""
    Public DeducteeCode As String = ""
    Public DeducteeName As String = ""
    Public DeducteePAN As String = ""
    Public DeductionRatePercent As String = ""
    Public DedudateeRefNo As String = ""
    Public DepositDate As String = ""
    Public EducationCess As String = ""
    Public EmployeeSrNo As String = ""
    Public FurnishingDate As String = ""
    Public GrossingUpIndicator As String = ""
    Public LastDeducteePAN As String = ""
    Public LastPANRefNo As String = ""
    Public LastTotalTaxDeducted As String = ""
    Public LastTotalTaxDeposited As String = ""
    Public OtherAmount As String = ""
    Public PayHeadCode1 As String = ""
    Public PayHeadCode2 As String = ""
    Public PayHeadCode3 As String = ""
    Public PayHeadDetail As String = ""
    Public PaymentDate As String = ""
    Public Reason As String = ""
    Public RecordIndicator As String = ""
    Public RecordMode As String = ""
    Public Remarks2 As String = ""
    Public Remarks3 As String = ""
    Public RemittanceNature As String = ""
    Public RemittanceRate As String = ""
    Public Reserved1 As String = ""
    Public Reserved2 As String = ""
    Public Reserved3 As String = ""
    Public SectionCode As String = ""
    Public SectionName As String = ""
    Public SequenceNo As String = ""
    Public Surcharge As String = ""
    Public TDSAmount As String = ""
    Public TotalPurchaseValue As String = ""
    Public TotalTaxDeducted As String = ""
    Public TotalTaxDeposited As String = ""
    Public TypOfRec As String = ""
End Class

''' <summary>The serial, codes and helpers of the dummy deductee lines (piece 80).</summary>
Partial Public NotInheritable Class TdsGlobals
    Public Shared SalesTaxDNo As Double

    ''' <summary>The section code (the code table of piece 87).</summary>
    Public Shared Function GetSectionCode(ByVal section As Object) As String
        Return My.Forms.Frm_ExcelUtility.getSectionCodeFY2013(If(section Is Nothing OrElse IsDBNull(section), "", CStr(section)))
    End Function

    ''' <summary>An acknowledgement number as the text file writes it: its digits only.</summary>
    Public Shared Function FormatAckNo(ByVal text As String) As String
        Return New String(If(text, "").Where(Function(ch) Char.IsDigit(ch)).ToArray())
    End Function

    ''' <summary>A flag as the text file writes it: trimmed, in capitals.</summary>
    Public Shared Function FormatFlag(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function
End Class

''' <summary>The row the TDS array lines are at (piece 81).</summary>
Partial Public NotInheritable Class GlobalVars
    Public Shared outcount As Integer
End Class

''' <summary>The sheet, year and helpers of the TDS array lines (piece 81).</summary>
Partial Public NotInheritable Class oDataGrid
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property DataSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    Public Shared ReadOnly Property Financialyear As String
        Get
            Return ModGlobal.financialYear
        End Get
    End Property

    Public Shared Function PadText(ByVal text As String, ByVal length As Integer) As String
        Return If(text, "").PadLeft(length, "0"c)
    End Function

    Public Shared Function ReplaceText(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return frmExcelSave.ReplaceText(text, find, replacement)
    End Function
End Class

''' <summary>The row number and code helpers of the TDS array lines (piece 81).</summary>
Partial Public NotInheritable Class ModTDS
    Public Shared RowNumber As Double

    Public Shared Function GetSectionCode(ByVal section As String) As String
        Return TdsGlobals.GetSectionCode(section)
    End Function

    ''' <summary>A remittance or country code as the text file writes it: trimmed, in capitals.</summary>
    Public Shared Function GetRemittanceCode(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    Public Shared Function GetCountryCode(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function
End Class
End Namespace

Namespace Utility
''' <summary>The sheet, deductee rows and text helpers of the dummy deductee lines (piece 80 imports Utility).</summary>
Partial Public NotInheritable Class GeneralFunc
    ''' <summary>The active sheet of the open workbook.</summary>
    Public Shared ReadOnly Property WrkSheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ExcelTestVB.CommonClass.wb16BABACE.Worksheets.ActiveWorksheet
        End Get
    End Property

    ''' <summary>The deductee rows the lines are made from; nothing fills it yet.</summary>
    Public Shared DtDeductee As New DataTable

    Public Shared Function ReplaceStr(ByVal text As Object, ByVal find As String, ByVal replacement As String) As String
        Return ExcelTestVB.frmExcelSave.ReplaceText(text, find, replacement)
    End Function

    ''' <summary>A name with only its letters, digits and spaces.</summary>
    Public Shared Function CleanName(ByVal text As String) As String
        Return New String(If(text, "").Where(Function(ch) Char.IsLetterOrDigit(ch) OrElse ch = " "c).ToArray())
    End Function

    ''' <summary>The text without underscores, cut to the given length.</summary>
    Public Shared Function RemoveUnderScore(ByVal text As String, ByVal length As Integer) As String
        Return Strings.Left(Replace(If(text, ""), "_", ""), length)
    End Function
End Class
End Namespace

''' <summary>A value as text; Nothing and DBNull give an empty text (piece 80).</summary>
Partial Public NotInheritable Class TextFunc
    Public Shared Function NullToStr(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CStr(value)
    End Function
End Class

Namespace ExcelTestVB
''' <summary>One assessee line (piece 83): one field per position.</summary>
Public Class AssesseeLine
    Public AmountCredited As String = ""
    Public AmountPaid As String = ""
    Public AmtTransferedDedDate As String = ""
    Public AssNo As String = ""
    Public BankDate As String = ""
    Public BankName As String = ""
    Public BilNo As String = ""
    Public BillPeriod As String = ""
    Public BookedExpenses As String = ""
    Public BranchCode As String = ""
    Public CertificateNumber As String = ""
    Public ChallanNo As String = ""
    Public CompanyAddress As String = ""
    Public CompanyPan As String = ""
    Public DateTrans As String = ""
    Public DedType As String = ""
    Public DeducteeCode As String = ""
    Public DeducteeName As String = ""
    Public DeductionSection As String = ""
    Public ExemptionAmount As String = ""
    Public IsCalc As String = ""
    Public Month As String = ""
    Public MyAssesseeNo As String = ""
    Public MyMasterSheetDate As String = ""
    Public MyRowNo As String = ""
    Public NatureOfPayment As String = ""
    Public OriginalSection As String = ""
    Public PartNoOfChallan As String = ""
    Public RateActApp As String = ""
    Public RateOfTds As String = ""
    Public Reference As String = ""
    Public Remark3 As String = ""
    Public Remark4 As String = ""
    Public Remark5 As String = ""
    Public RemitNoChnNo As String = ""
    Public RuleName As String = ""
    Public RuleTds As String = ""
    Public SectionCode As String = ""
    Public StorDate As String = ""
    Public TAN As String = ""
    Public TLNo As String = ""
    Public TLSerial As String = ""
    Public Tds As String = ""
    Public TdsDeducted As String = ""
    Public TdsDeposited As String = ""
    Public Year As String = ""
    Public remark1 As String = ""
    Public remark2 As String = ""
End Class

''' <summary>The TCS collection line being built (piece 82): one field per position.</summary>
Partial Public NotInheritable Class TCSRec
    Public Shared CNeddNewD As String = ""
    Public Shared cAmt As String = ""
    Public Shared cBatch As String = ""
    Public Shared cCollectionTotal As String = ""
    Public Shared cCollectorAIN As String = ""
    Public Shared cDateChallanTransferred As String = ""
    Public Shared cDateDeposit As String = ""
    Public Shared cDateReceipt As String = ""
    Public Shared cDeducteeCode As String = ""
    Public Shared cDeducteeMasterDateAdded As String = ""
    Public Shared cDeducteeName As String = ""
    Public Shared cDefaultStatus As String = ""
    Public Shared cFileName As String = ""
    Public Shared cFiller1 As String = ""
    Public Shared cFiller2 As String = ""
    Public Shared cFiller3 As String = ""
    Public Shared cFiller4 As String = ""
    Public Shared cFiller5 As String = ""
    Public Shared cFiller6 As String = ""
    Public Shared cFiller8 As String = ""
    Public Shared cFiller9 As String = ""
    Public Shared cFiller10 As String = ""
    Public Shared cFiller11 As String = ""
    Public Shared cInterestAmt As String = ""
    Public Shared cInterestClass As String = ""
    Public Shared cLateFeeClass As String = ""
    Public Shared cMisc As String = ""
    Public Shared cNeddAckNo As String = ""
    Public Shared cNeddDateAdded As String = ""
    Public Shared cNeddTransferred As String = ""
    Public Shared cNewcImp As String = ""
    Public Shared cOtherAmt As String = ""
    Public Shared cPanChnalResubmit As String = ""
    Public Shared cRate As String = ""
    Public Shared cRecordHeader As String = ""
    Public Shared cSProvAmt As String = ""
    Public Shared cSectionCode As String = ""
    Public Shared cSerialNo As String = ""
    Public Shared cSpace As String = ""
    Public Shared cStatus As String = ""
    Public Shared cTCSAmt As String = ""
    Public Shared cTSChallanTransferred As String = ""
    Public Shared cTSRefNo As String = ""
    Public Shared cTotalAmt As String = ""
    Public Shared cTotalDeposit As String = ""
    Public Shared cTransCode As String = ""
    Public Shared strAIN As String = ""
    Public Shared strAllIn As String = ""
    Public Shared strBlank As String = ""
    Public Shared strMID As String = ""
    Public Shared strMinorHead As String = ""
    Public Shared strPName As String = ""
    Public Shared strPan As String = ""
    Public Shared strRow As String = ""
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The ledger line being built (piece 85): one field per position.</summary>
Partial Public NotInheritable Class DefaultRow
    Public Shared ACCNTCATNAME As String = ""
    Public Shared ACCOUNT_CD As String = ""
    Public Shared ACCOUNT_NM As String = ""
    Public Shared Account_No As String = ""
    Public Shared Account_SrNo As String = ""
    Public Shared BANK_ACNO As String = ""
    Public Shared BANK_ADDRESS As String = ""
    Public Shared BANK_IFSC As String = ""
    Public Shared BANK_NM As String = ""
    Public Shared BODY As String = ""
    Public Shared CATEGORY_CD As String = ""
    Public Shared CHALFILNO As String = ""
    Public Shared CHEQUE_NO As String = ""
    Public Shared CHILD_DR As String = ""
    Public Shared CLONO As String = ""
    Public Shared CLOSING As String = ""
    Public Shared CR As String = ""
    Public Shared CRMemoNo As String = ""
    Public Shared CRTYPE As String = ""
    Public Shared DESCRIPT As String = ""
    Public Shared DOC_NO As String = ""
    Public Shared DR As String = ""
    Public Shared DRTYPE As String = ""
    Public Shared ENTRY_MODE As String = ""
    Public Shared ENTRY_TYPE As String = ""
    Public Shared FILENM As String = ""
    Public Shared GR_NO As String = ""
    Public Shared Guid_Branch_ID As String = ""
    Public Shared Guid_HEAD_ID As String = ""
    Public Shared HEADNM As String = ""
    Public Shared LINKED_CD As String = ""
    Public Shared LR As String = ""
    Public Shared NARRATION As String = ""
    Public Shared ORDBY As String = ""
    Public Shared OpeningBalance As String = ""
    Public Shared PARY_CD As String = ""
    Public Shared PAYMENT_BY As String = ""
    Public Shared PINVNO As String = ""
    Public Shared Param_chqdate As String = ""
    Public Shared ParentName As String = ""
    Public Shared RECONCILE As String = ""
    Public Shared REF As String = ""
    Public Shared ReconDate As String = ""
    Public Shared SHORTNM As String = ""
    Public Shared SLS_PUR As String = ""
    Public Shared Sinvno As String = ""
    Public Shared TDS_Rule As String = ""
    Public Shared TDS_Sections As String = ""
    Public Shared TRANDT As String = ""
    Public Shared Total_CR As String = ""
    Public Shared Total_DR As String = ""
    Public Shared VDATE As String = ""
    Public Shared branchYear As String = ""
End Class

''' <summary>The quarterly line being built (piece 86): one field per position.</summary>
Partial Public NotInheritable Class qRecord
    Public Shared qsActualDeductionInForeign As String = ""
    Public Shared qsBsrCode As String = ""
    Public Shared qsCertificateNo As String = ""
    Public Shared qsCertificateNoEcf As String = ""
    Public Shared qsCessAdd As String = ""
    Public Shared qsDateCr As String = ""
    Public Shared qsDateDeduction As String = ""
    Public Shared qsDateDeductionDftc As String = ""
    Public Shared qsDateOfIssue As String = ""
    Public Shared qsFeeDeductedPayable As String = ""
    Public Shared qsFiller1 As String = ""
    Public Shared qsFiller2 As String = ""
    Public Shared qsFiller3 As String = ""
    Public Shared qsFiller4 As String = ""
    Public Shared qsFiller5 As String = ""
    Public Shared qsFiller6 As String = ""
    Public Shared qsFiller7 As String = ""
    Public Shared qsFiller8 As String = ""
    Public Shared qsFiller9 As String = ""
    Public Shared qsFiller10 As String = ""
    Public Shared qsHighEduCess As String = ""
    Public Shared qsHsn As String = ""
    Public Shared qsLinkType As String = ""
    Public Shared qsPanDeductee As String = ""
    Public Shared qsPanStatus As String = ""
    Public Shared qsPaymentType As String = ""
    Public Shared qsRateOfTax As String = ""
    Public Shared qsRefrenceNumberEcf As String = ""
    Public Shared qsReverseChargeYN As String = ""
    Public Shared qsRowNumber As String = ""
    Public Shared qsSection As String = ""
    Public Shared qsSurcharge As String = ""
    Public Shared qsTaxDeductedAtSource As String = ""
    Public Shared qsTaxDeposited As String = ""
    Public Shared qsTdsDeductedInInr As String = ""
    Public Shared qsTdsDeductibleInForeign As String = ""
    Public Shared qsTdsExchangeRate As String = ""
    Public Shared qsTdsType As String = ""
    Public Shared qsTdsYn As String = ""
    Public Shared qsTotalTaxesDeposit As String = ""
    Public Shared qsTypeOfPayment As String = ""
    Public Shared qsTypeOfPaymentEcf As String = ""
    Public Shared qsValueExTaxInForeign As String = ""
    Public Shared qsValueExTaxInr As String = ""
    Public Shared qtDeductee As String = ""
    Public Shared qtHeader As String = ""
    Public Shared qtInvoice As String = ""
End Class

''' <summary>The sheet row a line is read from (piece 86).</summary>
Public Class SheetRowCursor
    Public index As Integer
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The name of a column of the annexure table (piece 95).</summary>
Public Class AnnexureColumn
    Public Sub New(ByVal name As String)
        CreateAnnextureTDS_Cash_itThresholdAdentry = name
    End Sub

    Public ReadOnly Property CreateAnnextureTDS_Cash_itThresholdAdentry As String
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The workbook and sheets the AAR reader works on (piece 101).</summary>
Public Class AarSheetSet
    Public CurrentWorkbook As DevExpress.Spreadsheet.IWorkbook
    Public CurrentWorksheet As DevExpress.Spreadsheet.Worksheet
    Public CurrentTSASheet As DevExpress.Spreadsheet.Worksheet

    ''' <summary>A cell's text as the reader compares it: trimmed, in capitals.</summary>
    Public Function The_String_Value_of_first_Row(ByVal text As String) As String
        Return UCase(Trim(text))
    End Function

    Public Sub UpdateStatus(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>Ends the update the failed read had begun.</summary>
    Public Sub ResetAfterError()
        If CurrentWorkbook IsNot Nothing Then CurrentWorkbook.EndUpdate()
    End Sub
End Class

''' <summary>The names of the sheets the AAR reader reads (piece 101), each named by its own name.</summary>
Partial Public NotInheritable Class SheetNames
    Public Const C_R_24_AAR As String = "C_R_24_AAR"
    Public Const TSA As String = "TSA"
End Class
End Namespace

Namespace ExcelTestVB.CoreDevexpress
''' <summary>The workbook and sheets the TDS reader works on (piece 100 imports these by name).</summary>
Partial Public NotInheritable Class BaseClass
    Public Shared ExcelBook As DevExpress.Spreadsheet.IWorkbook
    Public Shared ExcelWorkSheet As DevExpress.Spreadsheet.Worksheet
    Public Shared ExcelWorkSheet_TDSRef As DevExpress.Spreadsheet.Worksheet
End Class
End Namespace

Namespace ExcelTestVB
''' <summary>The workbook, sheet, table, column names and log helpers of the regular TDS reader (piece 103 imports these by name).</summary>
Partial Public NotInheritable Class CustomHelpers
    Public Shared ExApp As DevExpress.Spreadsheet.IWorkbook
    Public Shared wSheet As DevExpress.Spreadsheet.Worksheet
    ''' <summary>The text of the public-methods cell, once read.</summary>
    Public Shared gClass_PublicMethods As String = ""
    ''' <summary>How many entries the activity log holds, and how often its prompt was shown.</summary>
    Public Shared i_ActiveLog As Double
    Public Shared i_CountActiveLogCall As Double

    ' The columns of the regular TDS rows, each named by its own name.
    Public Const c_ID As String = "ID"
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

    Private Shared Function NewTable() As DataTable
        Dim table As New DataTable
        For Each name As String In {c_Add1, c_Add2, c_Add3, c_ID, c_RowID, c_ActivityID, c_Customer_Name, c_PAN_No, c_Is_Compnay, c_Date_Of_Birth, c_Father_Name, c_Section_Code, c_Nature_Of_Payment, c_Mobile_No, c_Email_ID, c_TDS_Amount, c_Total_Amount_Credited, c_Total_TDS_Deposited, c_Amount_Credited, c_Date_Of_Credit, c_Add_State, c_Add_PinCode, c_Add_Country, c_Email_Address, c_Select, c_PostStatus, c_Is_Deductor, c_Deductor_Email_ID, c_Deducte_Name, c_IsVT_Accno_Freeze_All}
            table.Columns.Add(name, GetType(Object))
        Next
        Return table
    End Function

    ''' <summary>Records a step of the activity (or an exception) in the log, and counts it.</summary>
    Public Shared Sub ChangeActivityStatus(ByVal message As Object, ByVal source As Object, ByVal detail As String)
        i_ActiveLog += 1
        LogFile.ShowLog(message, source, detail)
    End Sub

    Public Shared Sub clearActiveLog()
        i_ActiveLog = 0
    End Sub

    ''' <summary>There is no activity log panel: the log is the program's log file.</summary>
    Public Shared Sub ExportLogShow()
        LogFile.ShowLog("Activity log: " & i_ActiveLog & " entries", "CustomHelpers", "")
    End Sub
End Class

''' <summary>The workbook, sheets, table and log of the liability reader (piece 104 imports these by name).</summary>
Partial Public NotInheritable Class ClsMain
    Public Shared DocBLC As DevExpress.Spreadsheet.IWorkbook
    Public Shared WsBLC As DevExpress.Spreadsheet.Worksheet
    Public Shared WsTDS As DevExpress.Spreadsheet.Worksheet
    ''' <summary>The names of the liabilities and deductor sheets, each named by its own name.</summary>
    Public Const WsLiabilities As String = "Liabilities"
    Public Const WsDeductor As String = "Deductor"
    ''' <summary>The flow the deductor check follows; nothing sets it yet.</summary>
    Public Shared sFlowType As String = ""
    Public Shared sHeadSource As String = ""
    Public Shared dLiabilityCount As Double
    ''' <summary>The liability rows read from the sheet.</summary>
    Public Shared dtLiabilities As New DataTable

    ''' <summary>Makes dtLiabilities anew with the columns the reader fills.</summary>
    Public Shared Sub PrepareLiabilityTable()
        dtLiabilities = New DataTable
        For Each name As String In {"No", "Financial_Year", "GridNo", "Date", "InstTyp", "InstName", "PAN", "InterestAmount", "DeducteeTyp", "InterestTyp", "Percentage", "Remark", "OtherAmountTyp", "InterestFromIncomeTaxRefund", "InterestFromOthers", "TotalAmount", "AccountNo", "ITK_5A", "PropertyAddress", "propertyType", "NumberOfDays", "UndertheHeadSource", "TDSDeposited", "TDSAmountDeposited", "ManuallyAddedInterestAmount", "SecAdjustment"}
            dtLiabilities.Columns.Add(name, GetType(Object))
        Next
    End Sub

    Public Shared Sub LogBLC(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        LogFile.ShowLog(message, source, detail)
    End Sub

    ''' <summary>The count of liabilities read so far.</summary>
    Public Shared Sub RefreshStatus()
        dLiabilityCount = dtLiabilities.Rows.Count
    End Sub

    ''' <summary>The stand-in keeps no cell formats besides number formats, so there is none to apply.</summary>
    Public Shared Sub ApplyLiabilityFormat()
    End Sub
End Class
End Namespace
