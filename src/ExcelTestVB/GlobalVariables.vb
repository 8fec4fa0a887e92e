Namespace ExcelTestVB

''' <summary>Windows and settings the program keeps for the whole run.</summary>
Public NotInheritable Class GlobalVariables
    Public Shared frmObjAbout As FormAbout
    Public Shared frmObjDepartmentLogin As frm_DepartmentLogin
    ''' <summary>How the program was entered; Timer4 offers the department login for one entry option.</summary>
    Public Shared EntryOption As String = ""
    Public Shared BankCode As String = ""
    Public Shared gJobType As String = ""
End Class

End Namespace
