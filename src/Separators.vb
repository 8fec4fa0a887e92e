' The field separator and the line break of the return text file, as the code reads them.

Partial Public Module Separators

    ''' <summary>The separator between the fields of a record of the return text file.</summary>
    Public Function FieldSeparator() As String
        ' Every separator function in this file ends up returning this caret, so changing it here
        ' changes them all; for example, fields A and B joined with it give "A^B".
        Return "^"
    End Function

    ''' <summary>
    ''' GetDelimiter and the module functions after it only forward to FieldSeparator, so each
    ''' returns the same caret whatever its name.
    ''' </summary>
    Public Function GetDelimiter() As String
        Return FieldSeparator()
    End Function

    Public Function GetSeparator() As String
        Return FieldSeparator()
    End Function

    Public Function getDeleimetor() As String
        Return FieldSeparator()
    End Function

    Public Function FieldSep() As String
        Return FieldSeparator()
    End Function

    ''' <summary>
    ''' TabSep returns the caret, not a tab character.
    ''' </summary>
    Public Function TabSep() As String
        Return FieldSeparator()
    End Function

    Public Function ColDeleimiterNFT() As String
        Return FieldSeparator()
    End Function

    Public Function GetColSeparator() As String
        Return FieldSeparator()
    End Function

    ''' <summary>
    ''' Sections and fields therefore use the same caret.
    ''' </summary>
    Public Function section_separator() As String
        Return FieldSeparator()
    End Function

    ''' <summary>The line break between records.</summary>
    Public Function CRLF() As String
        ' vbCrLf is two characters, a carriage return and then a line feed, and Newline and the
        ' class NewLine and vbCrLf functions all forward here.
        Return Microsoft.VisualBasic.vbCrLf
    End Function

    Public Function Newline() As String
        Return CRLF()
    End Function
End Module

Partial Public NotInheritable Class TextFunc
    ''' <summary>
    ''' This shared function and the other class members below reach the module's functions without
    ''' qualification, because VB promotes module members into the enclosing namespace.
    ''' </summary>
    Public Shared Function Delimiter() As String
        Return FieldSeparator()
    End Function
End Class

Partial Public NotInheritable Class ByWCF
    Public Shared Function Delimiter() As String
        Return FieldSeparator()
    End Function
End Class

Partial Public NotInheritable Class c_Columns
    ''' <summary>
    ''' Comma returns the caret, not a comma.
    ''' </summary>
    Public Shared Function Comma() As String
        Return FieldSeparator()
    End Function
End Class

Partial Public NotInheritable Class TextHelper
    Public Shared Function Separator() As String
        Return FieldSeparator()
    End Function

    Public Shared Function NewLine() As String
        Return CRLF()
    End Function
End Class

Partial Public NotInheritable Class dil
    ''' <summary>
    ''' dil.vbCrLf returns the value of the module's CRLF function, the same two characters as
    ''' Microsoft.VisualBasic.vbCrLf.
    ''' </summary>
    Public Shared Function vbCrLf() As String
        Return CRLF()
    End Function
End Class

Namespace Core
    Partial Public NotInheritable Class TextUtil
        Public Shared Function Separator() As String
            Return FieldSeparator()
        End Function
    End Class
End Namespace

Namespace Modules
    Partial Public NotInheritable Class TextHelper
        Public Shared Function Delimiter() As String
            Return FieldSeparator()
        End Function
    End Class
End Namespace

Namespace ExcelTestVB.Common
    Partial Public NotInheritable Class TextFormat
        Public Shared Function Separator() As String
            Return FieldSeparator()
        End Function
    End Class
End Namespace
