' The look-ups the code reads its hidden strings through; each hands on to the one look-up,
' A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f, which hands back the key.

Public Module StringDecoder
    ''' <summary>
    ''' Hands the key on unchanged and returns whatever the look-up in A returns, with no check of
    ''' its own, so a null or unknown key meets that look-up's own handling. Every other function in
    ''' this file except A.StringDecoder.Decode calls this one, so a change here reaches all of
    ''' those at once.
    ''' </summary>
    Public Function GetString(ByVal key As Object) As String
        Return A.c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(key)
    End Function
End Module

''' <summary>
''' Holds no state. Dec gives the same text as StringDecoder.GetString for the same key, as do the
''' other classes and module functions below that call it.
''' </summary>
Public NotInheritable Class StringCipher
    Public Shared Function Dec(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function
End Class

Public NotInheritable Class TextStore
    Public Shared Function GetText(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function
End Class

Public NotInheritable Class cStrings
    Public Shared Function GetString(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function
End Class

Public NotInheritable Class StringTable
    ''' <summary>
    ''' GetString and Lookup are two names for one call, so for one key both give one result.
    ''' </summary>
    Public Shared Function GetString(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Shared Function Lookup(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function
End Class

Public NotInheritable Class StringStore
    Public Shared Function GetText(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Shared Function GetString(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function
End Class

Public NotInheritable Class StringResources
    Public Shared Function GetString(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Shared Function GetText(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function
End Class

Public Module TextLookups
    Public Function GlobalizeString(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Function strVar_Utility(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Function LookupText(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    ''' <summary>
    ''' Unlike its neighbours, c1 takes a String rather than an Object, so a caller must supply text
    ''' (or have its argument converted to text), and the look-up receives that text rather than the
    ''' original object.
    ''' </summary>
    Public Function c1(ByVal key As String) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Function Fn_Get_String(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Function ExcelUtility_Work_Sheet(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Function ColName(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Function SheetInfo(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function

    Public Function Addinfo(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function
End Module

Public NotInheritable Class clsDeducteeForm
    Public Shared Function SheetName(ByVal key As Object) As String
        Return StringDecoder.GetString(key)
    End Function
End Class

Namespace Core
    Public NotInheritable Class StrRes
        Public Shared Function GetText(ByVal key As Object) As String
            Return StringDecoder.GetString(key)
        End Function
    End Class
End Namespace

Namespace Modules
    ''' <summary>
    ''' Modules.StringTable is a different class from the global StringTable. Code inside Namespace
    ''' Modules that names StringTable gets this one, which has GetString but no Lookup.
    ''' </summary>
    Public NotInheritable Class StringTable
        Public Shared Function GetString(ByVal key As Object) As String
            Return StringDecoder.GetString(key)
        End Function
    End Class
End Namespace

Namespace EncodedStrings
    Public NotInheritable Class Decoder
        Public Shared Function GetText(ByVal key As Object) As String
            Return StringDecoder.GetString(key)
        End Function
    End Class
End Namespace

Namespace ExcelTestVB.Common
    ''' <summary>
    ''' Code inside ExcelTestVB.Common that names StringTable gets this class, which, like
    ''' Modules.StringTable, offers GetString only.
    ''' </summary>
    Public NotInheritable Class StringTable
        Public Shared Function GetString(ByVal key As Object) As String
            Return StringDecoder.GetString(key)
        End Function
    End Class
End Namespace

Namespace A
    ''' <summary>
    ''' Inside Namespace A the name StringDecoder means this class, not the global module. Decode
    ''' therefore calls the look-up in A directly instead of going through the module, and it still
    ''' gives the same text as StringDecoder.GetString for the same key.
    ''' </summary>
    Public NotInheritable Class StringDecoder
        Public Shared Function Decode(ByVal key As Object) As String
            Return c88fc8b7d91ae6f818dc335eb2a2ee419.cc2f9822cc98629b1d2c5182694b8cd4f(key)
        End Function
    End Class
End Namespace
