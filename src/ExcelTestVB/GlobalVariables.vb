Namespace ExcelTestVB

''' <summary>Windows and settings the program keeps for the whole run.</summary>
Public Module GlobalVariables
    Public frmObjAbout As FormAbout
    Public frmObjDepartmentLogin As frm_DepartmentLogin
    ''' <summary>How the program was entered; Timer4 offers the department login for one entry option.</summary>
    Public EntryOption As String = ""
    Public BankCode As String = ""
    Public gJobType As String = ""
End Module

End Namespace
