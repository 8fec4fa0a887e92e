' Keeps a growable array of salary type records, indexed by the Double field DesignObjct. Callers
' set DesignObjct and then call InitiateSalaryType, which resizes the array so that index exists,
' keeps earlier entries, and sets each listed field of that one entry to 0.
Imports A.SalaryDefinitions

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

#Region "SALARY TYPE STRUCTURE"
    ''' <summary>
    ''' Array index held as a Double; CInt and implicit conversion both round halves to even, so 2.5
    ''' picks slot 2 and 3.5 picks slot 4.
    ''' </summary>
    Dim DesignObjct As Double
    Dim SalaryTypStrucrure() As SalaryTypeStructure

#Region "INITIATE SALARY TYPE STRUCTURE"
    ''' <summary>
    ''' Zeroes only the entry at DesignObjct, after sizing the array to reach it.
    ''' </summary>
    Public Sub InitiateSalaryType()
        ' The upper bound becomes exactly this index, so the array can also shrink: with bound 4
        ' and DesignObjct 2, entries 3 and 4 are dropped.
        ReDim Preserve SalaryTypStrucrure(CInt(DesignObjct))
        SalaryTypStrucrure(DesignObjct).CTCTypeId = 0
        SalaryTypStrucrure(DesignObjct).CTCTypeName = 0
        SalaryTypStrucrure(DesignObjct).EmpID = 0
        SalaryTypStrucrure(DesignObjct).EmpName = 0
        SalaryTypStrucrure(DesignObjct).BasicSal = 0
        SalaryTypStrucrure(DesignObjct).Basic = 0
        SalaryTypStrucrure(DesignObjct).HRAPer = 0
        SalaryTypStrucrure(DesignObjct).HRA = 0
        SalaryTypStrucrure(DesignObjct).HRACalc = 0
        SalaryTypStrucrure(DesignObjct).Lta = 0
        SalaryTypStrucrure(DesignObjct).LtaCalc = 0
        SalaryTypStrucrure(DesignObjct).medical = 0
        SalaryTypStrucrure(DesignObjct).medicalCalc = 0
        SalaryTypStrucrure(DesignObjct).Allow3 = 0
        SalaryTypStrucrure(DesignObjct).Allow3Calc = 0
        SalaryTypStrucrure(DesignObjct).Allow4 = 0
        SalaryTypStrucrure(DesignObjct).Allow4Calc = 0
        SalaryTypStrucrure(DesignObjct).Allow5 = 0
        SalaryTypStrucrure(DesignObjct).Allow5Calc = 0
        SalaryTypStrucrure(DesignObjct).Allow6 = 0
        SalaryTypStrucrure(DesignObjct).Allow6Calc = 0
        SalaryTypStrucrure(DesignObjct).Incentive = 0
        SalaryTypStrucrure(DesignObjct).IncentivePer = 0
        SalaryTypStrucrure(DesignObjct).IncentiveCalc = 0
    End Sub
#End Region
#End Region


End Class
End Namespace
