Namespace FormatStructs

    ' Cursor records the main form declares and does not read yet.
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
