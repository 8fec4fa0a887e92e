' Builds an empty, fixed-layout DataTable for regular challan rows and stores it in the form's
' shared ResChalanCltSheet field, which other code in the form reads after this runs. Each call
' replaces the previous table, so it must run before rows are added. Column names, order and types
' are all set here, giving a table of 51 columns that holds no data until other code fills it.
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' Adds the columns one by one in a single Try block. If any Add call throws, for example on a
    ''' repeated column name, the empty Catch hides the error and the field keeps a table holding
    ''' only the columns added so far.
    ''' </summary>
    Private Sub TDSRegularPvtChalan()
        Try
            ResChalanCltSheet = Nothing
            ' A new table is created on each call, so any rows or columns built by an earlier call
            ' are dropped from the shared field.
            ResChalanCltSheet = New System.Data.DataTable
            ' Adding order sets each column's ordinal. SrNo is index 0, CIN ends up at index 40,
            ' and Column51 is the last column at index 50.
            ResChalanCltSheet.Columns.Add("SrNo", GetType(Integer))
            ResChalanCltSheet.Columns.Add("CompanyKey", GetType(System.String))
            ResChalanCltSheet.Columns.Add("PanNo", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Name", GetType(System.String))
            ResChalanCltSheet.Columns.Add("ChallanNo", GetType(System.String))
            ResChalanCltSheet.Columns.Add("DepositType", GetType(System.String))
            ResChalanCltSheet.Columns.Add("InterestAmtColC1", GetType(System.String))
            ' Decimal columns accept only values that convert to Decimal. Storing a value such as
            ' "abc" in FeeAmt raises an exception when the row is set.
            ResChalanCltSheet.Columns.Add("FeeAmt", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("SecTy", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("IntAmt", GetType(System.String))
            ResChalanCltSheet.Columns.Add("TdsAmt", GetType(System.String))
            ResChalanCltSheet.Columns.Add("BsrCode", GetType(System.String))
            ResChalanCltSheet.Columns.Add("DdoSer", GetType(System.String))
            ResChalanCltSheet.Columns.Add("DcrNo", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("DcrDdoNo", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("DcrAmt", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("IntDate", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("FeeDate", GetType(System.String))
            ResChalanCltSheet.Columns.Add("TaxDate", GetType(System.String))
            ResChalanCltSheet.Columns.Add("TaxYear", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("OtherAmt", GetType(System.String))
            ResChalanCltSheet.Columns.Add("TotDepositDate", GetType(System.String))
            ResChalanCltSheet.Columns.Add("SurChargeAmt", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("CessAmt", GetType(System.String))
            ResChalanCltSheet.Columns.Add("NRInHdOth", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("PenNo", GetType(System.String))
            ResChalanCltSheet.Columns.Add("VarPeriod", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("TotDepDate", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("Remiter", GetType(Decimal))
            ResChalanCltSheet.Columns.Add("IntFeeOth", GetType(System.String))
            ResChalanCltSheet.Columns.Add("SurCharge", GetType(System.String))
            ResChalanCltSheet.Columns.Add("EduCess", GetType(System.String))
            ResChalanCltSheet.Columns.Add("TotDepDt", GetType(System.String))
            ResChalanCltSheet.Columns.Add("DepCheqDDno", GetType(System.String))
            ResChalanCltSheet.Columns.Add("MicrCode", GetType(System.String))
            ResChalanCltSheet.Columns.Add("BankBRSCode", GetType(System.String))
            ResChalanCltSheet.Columns.Add("TaxPaidDate", GetType(System.String))
            ResChalanCltSheet.Columns.Add("InCheqOthDt", GetType(System.String))
            ResChalanCltSheet.Columns.Add("BookAdjNo", GetType(System.String))
            ResChalanCltSheet.Columns.Add("BookAdjDt", GetType(System.String))
            ResChalanCltSheet.Columns.Add("CIN", GetType(System.String))
            ' The generic names carry their own offset. Column42 sits at index 41, one less than
            ' the number in its name, and so on through Column51 at index 50.
            ResChalanCltSheet.Columns.Add("Column42", GetType(Integer))
            ResChalanCltSheet.Columns.Add("Column43", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Column44", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Column45", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Column46", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Column47", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Column48", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Column49", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Column50", GetType(System.String))
            ResChalanCltSheet.Columns.Add("Column51", GetType(System.String))

        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
