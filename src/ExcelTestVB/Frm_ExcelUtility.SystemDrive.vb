Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The root of the system drive, a drive such as "C:\": the first three characters of
    ''' GetPathRoot(Environment.SystemDirectory). Mono on Linux names no system directory (""), on
    ''' which GetPathRoot throws; there the program's folder stands in for the drive, so that the
    ''' host programs' files shipped with the program ("Programfiles\...") are found.
    ''' </summary>
    Private Function SystemDriveRoot() As String
        If Environment.SystemDirectory = "" Then Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c) & "/"
        Return Microsoft.VisualBasic.Left(IO.Path.GetPathRoot(Environment.SystemDirectory), 3)
    End Function

End Class
End Namespace
