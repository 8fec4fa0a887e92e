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
