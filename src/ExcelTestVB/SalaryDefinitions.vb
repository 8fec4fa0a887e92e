Namespace A.SalaryDefinitions

    ''' <summary>One employee's salary structure: the pay heads and how each is worked out.</summary>
    Public Structure SalaryTypeStructure
        Public CTCTypeId As Double
        Public CTCTypeName As String
        Public EmpID As Double
        Public EmpName As String
        Public BasicSal As Double
        Public Basic As Double
        Public HRAPer As Double
        Public HRA As Double
        Public HRACalc As Double
        Public Lta As Double
        Public LtaCalc As Double
        Public medical As Double
        Public medicalCalc As Double
        Public Allow3 As Double
        Public Allow3Calc As Double
        Public Allow4 As Double
        Public Allow4Calc As Double
        Public Allow5 As Double
        Public Allow5Calc As Double
        Public Allow6 As Double
        Public Allow6Calc As Double
        Public Incentive As Double
        Public IncentivePer As Double
        Public IncentiveCalc As Double
    End Structure
End Namespace

Namespace SalaryModule

    ''' <summary>An entry of verifySalaryNew_2018_old's salary type list (typeOfSalaryList), which it only sizes.</summary>
    Public NotInheritable Class SalaryTypeInfo
    End Class
End Namespace
