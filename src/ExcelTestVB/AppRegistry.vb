Imports Microsoft.Win32

''' <summary>The program's own settings in the registry.</summary>
Public Module AppRegistry

    ''' <summary>
    ''' Registry.CurrentUser.Name is "HKEY_CURRENT_USER", so the key is that root, then Software,
    ''' then the product name.
    ''' </summary>
    Public ReadOnly KeyString_Erroring As String = Registry.CurrentUser.Name & "\Software\" & Application.ProductName
    Public ReadOnly HKLM As String = Registry.LocalMachine.Name & "\Software\" & Application.ProductName
    Public Const Path_Errored As String = "Path_Errored"

    Public Sub SetAppRegistryValue(ByVal keyName As String, ByVal valueName As String, ByVal value As String)
        ' Registry.SetValue creates a missing key and stores a String as REG_SZ.
        Registry.SetValue(keyName, valueName, value)
    End Sub
End Module
