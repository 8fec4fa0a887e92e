Namespace FormatStructs

    ' The records of the main form's cursor arrays; they carry no fields.
    Public Class structChallanAddCursor
    End Class

    Public Class structDeducteeInfoCursor
    End Class

    Public Class struct26QPaymentCursor
    End Class

    Public Class structMasterTdsRateCursor
    End Class

    Public Class structTallyValidationRateCursor
    End Class
End Namespace
