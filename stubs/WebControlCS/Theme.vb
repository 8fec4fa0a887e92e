' Stand-in for the WebControlCS theme library, which is not to be had here: the forms keep their own look.
Namespace WebControlCS

    Public Enum ThemeType
        [Default]
    End Enum

    Public Module ThemeSettings
        Public ThemeName As Integer = ThemeType.Default

        ''' <summary>The program's theme: the one ThemeName sets.</summary>
        Public ReadOnly Property AppTheme As ThemeType
            Get
                Return CType(ThemeName, ThemeType)
            End Get
        End Property
    End Module

    Public Class Theme
        Public Shared Sub ApplyTheme(target As Control, themeType As ThemeType)
        End Sub
    End Class
End Namespace
