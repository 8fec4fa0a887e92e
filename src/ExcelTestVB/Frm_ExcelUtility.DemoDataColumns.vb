Imports System.Data.SqlClient
Imports System.Text


Namespace ExcelTestVB
    Partial Public Class Frm_ExcelUtility
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' The form keeps one demo table in this field. It is Nothing until AddColoumns first runs.
        ''' Each later call points it at a fresh table, so rows added to the earlier instance do not
        ''' carry over.
        ''' </summary>
        Private dt_DemoData As DataTable
        ''' <summary>
        ''' Rebuilds dt_DemoData from scratch on every call, so the table only ever has the columns
        ''' added here, in this order. Any exception is swallowed. The field then holds a table with
        ''' only the columns added before the failing call, and the caller gets no signal.
        ''' </summary>
        Private Sub AddColoumns()
            ' The Try also covers the GetText calls that supply each column name. A failure there
            ' stops the build at that column and is hidden in the same way as a failed Add.
            Try
                ' Dropping the old reference discards its columns and rows here. Code still
                ' holding the previous table keeps that old instance, not the new one.
                dt_DemoData = Nothing
                ' The field is assigned before any column is added, which is why a failure partway
                ' leaves a partly built table in the field rather than Nothing. No primary key or
                ' unique constraint is set anywhere below, so the table accepts duplicate rows.
                dt_DemoData = New DataTable
                ' Each Columns.Add appends at the next ordinal, so this column is ordinal 0 and
                ' the fifth Add gets ordinal 4. Inserting, removing or moving an Add shifts every
                ' later ordinal for code that reads columns by position. Names must be unique
                ' within the table, and by default the check ignores case. A repeated name throws
                ' DuplicateNameException, which the catch hides, and none of the later columns get
                ' added.
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(66667), GetType(Decimal))
                ' Only this column, the next two and the two plain Adds after them hold text.
                ' Every other column in the table is Decimal.
                Dim dc_PanNum As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(59920), GetType(System.String))
                ' Columns.Add(name, type) returns the DataColumn it created. These locals live
                ' only inside the Try block. Once the method returns, other code reaches a column
                ' through dt_DemoData.Columns by name or ordinal, not through these variables.
                Dim dc_PanName As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(59933), GetType(System.String))
                ' This column lands at ordinal 3: the first Decimal column is 0, the column in
                ' dc_PanNum is 1 and the one in dc_PanName is 2.
                Dim dc_CodeTan As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(59946), GetType(System.String))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(59961), GetType(System.String))
                ' This is the last String column, at ordinal 5. A value stored here is kept as
                ' text with no conversion, unlike every column added after it.
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(61849), GetType(System.String))
                ' From here to the end every column is typed Decimal. A value set on a row must
                ' convert to Decimal, or the assignment throws. DBNull is accepted because
                ' AllowDBNull defaults to True.
                Dim dc_ChallanBankCode As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(61894), GetType(Decimal))
                ' The column in dc_ChallanBankCode is ordinal 6, and each Add from here takes the
                ' next ordinal in line order. This one is 7 and the final Add is 71, with no gaps
                ' because every line adds exactly one column.
                Dim dc_ChallanNum As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(70456), GetType(Decimal))
                Dim dc_ChallanTdsDeposit As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(60106), GetType(Decimal))
                Dim dc_ChallanSurchargeDeposit As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(60077), GetType(Decimal))
                Dim dc_ChallanEduDeposit As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(60159), GetType(Decimal))
                ' Ordinal 11. The column is created with only a name and a type, so its ReadOnly,
                ' Unique and MaxLength settings stay at their defaults.
                Dim dc_ChalanInterestDeposit As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(61919), GetType(Decimal))
                Dim dc_ChallanFeeDeposit As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(61954), GetType(Decimal))
                Dim dc_ChallanPenaltyDeposit As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(60242), GetType(Decimal))
                Dim dc_ChallanOtherAmount As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(70489), GetType(Decimal))
                Dim dc_ChallanTotalRs As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63047), GetType(Decimal))
                Dim dc_ChallanDateTransfer As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63086), GetType(Decimal))
                ' Adding without keeping the returned DataColumn makes no difference to the table.
                ' The column is created and numbered exactly like the ones assigned to locals,
                ' here at ordinal 17.
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(62331), GetType(Decimal))
                Dim dc_DateDeductionC_1 As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63101), GetType(Decimal))
                Dim dc_NatureOfPayment As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63141), GetType(Decimal))
                Dim dc_TaxDeductionRate As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(62358), GetType(Decimal))
                Dim dc_TaxDeductionAmount As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63160), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63210), GetType(Decimal))
                Dim dc_DatePaymentB_2 As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(62389), GetType(Decimal))
                Dim dc_AmtPaid As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63233), GetType(Decimal))
                Dim dc_TaxRate As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63287), GetType(Decimal))
                Dim dc_ChequeDraftNum As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63312), GetType(Decimal))
                ' Ordinal 27. No DefaultValue is set on this or any column, so a row made with
                ' NewRow holds DBNull here until a value is assigned.
                Dim dc_ChallanDeposit As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64382), GetType(Decimal))
                Dim dc_AmtTaxDeducted As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(70526), GetType(Decimal))
                Dim dc_Remitted As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64432), GetType(Decimal))
                Dim dc_DateOfInterestCalculation As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63349), GetType(Decimal))
                Dim dc_AmtOfStInterest As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63408), GetType(Decimal))
                ' Ordinal 32, so after this line the table holds 33 columns. If the next Add
                ' failed, exactly that many would remain.
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63381), GetType(Decimal))
                Dim dc_DateOfFilingReturn As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63423), GetType(Decimal))
                Dim dc_FeeOrInterestTODebited As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63482), GetType(Decimal))
                Dim dc_FilingFeeDebited As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63455), GetType(Decimal))
                Dim dc_IntFeeTotalAmt As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63497), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63556), GetType(Decimal))
                Dim dc_DateOfTransfer As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63529), GetType(Decimal))
                ' Ordinal 39. If a column were inserted anywhere above this line, this one would
                ' move to 40, and code reading ordinal 39 would get the column that is now at 38.
                Dim dc_CodeNum As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63571), GetType(Decimal))
                Dim dc_BankBsrCode As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63642), GetType(Decimal))
                Dim dc_IntAmount As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63611), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63661), GetType(Decimal))
                Dim dc_AmtTdsOrIntDebited As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63697), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64612), GetType(Decimal))
                Dim dc_ChequeNumRef As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63714), GetType(Decimal))
                Dim dc_PaySlipNum As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63779), GetType(Decimal))
                Dim dc_PayslipAmt As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63750), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63796), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63867), GetType(Decimal))
                ' Ordinal 50. A lookup through Columns(name) still finds this column when only the
                ' casing of the name differs, matching how the duplicate check treats case.
                Dim dc_NatureInc As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63836), GetType(Decimal))
                Dim dc_GrossTotalIncome As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63886), GetType(Decimal))
                Dim dc_DeducamtSection80 As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63951), GetType(Decimal))
                Dim dc_IntfromFD_Amt As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63922), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(63968), GetType(Decimal))
                Dim dc_TotalTaxPayable_Amt As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64039), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64008), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64058), GetType(Decimal))
                ' Ordinal 58. Nothing limits values beyond the Decimal type itself, so zero and
                ' negative amounts are stored as given.
                Dim dc_AmountAlreadyReceiv As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64117), GetType(Decimal))
                Dim dc_AmountLoweror_NilRate As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64090), GetType(Decimal))
                Dim dc_AmountRefunded As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64132), GetType(Decimal))
                dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64249), GetType(Decimal))
                Dim dc_AmountTax_Interest As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(64196), GetType(Decimal))
                ' Ordinal 63. No Expression is set, so this column is not computed from the other
                ' Decimal columns and keeps whatever a caller stores in it.
                Dim dc_GrandTotal As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(70549), GetType(Decimal))
                Dim dc_IntOnSt_OnRemittedLate As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(62003), GetType(Decimal))
                Dim dc_InterestonShortRemittedInTime As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(60321), GetType(Decimal))
                Dim dc_FilingFee As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(62040), GetType(Decimal))
                ' Ordinal 67, the fifth column from the end.
                Dim dc_OtherReceipts As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(23944), GetType(Decimal))
                Dim dc_TotalAmountInWords As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(60340), GetType(Decimal))
                Dim dc_IntPerioRemittedLate As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(62063), GetType(Decimal))
                Dim dc_InterestonShortRemittedLater As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(60349), GetType(Decimal))
                ' This is the last Add, at ordinal 71. After a complete run the table has 72
                ' columns, 5 String and 67 Decimal. A smaller Columns.Count after the call shows
                ' that the catch ended the build early, and that count equals the ordinal of the
                ' first column not added.
                Dim dc_FeeUnder234E As DataColumn = dt_DemoData.Columns.Add(EncodedStrings.Decoder.GetText(60370), GetType(Decimal))
            Catch ex As Exception

            End Try

        End Sub
    End Class
End Namespace
