''' <summary>The receipt number form's state.</summary>
Partial Public Module ModGlobal
    ''' <summary>Set when the receipt number form's choice was written, cleared when it was closed without one.</summary>
    Public AltSheet1 As Boolean
    ''' <summary>The collection of the company's files being worked on.</summary>
    Public CComFolder As tdsFiles.ComFilesCollection.TypeCollectionMaster
End Module

''' <summary>The challan design of the return (Formate1 merged file, Formate2 separate file, Formate3 no challan information); empty unless set.</summary>
Public NotInheritable Class CFrmBudget9
    Public Shared ProvideDesign As String = ""
End Class

Namespace tdsFiles
    Public NotInheritable Class ComFilesCollection
        ''' <summary>The collections of a company's files.</summary>
        Public Enum TypeCollectionMaster
            DeducrInfo
        End Enum
    End Class
End Namespace
