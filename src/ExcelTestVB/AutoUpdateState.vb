''' <summary>The auto-update's path separator and folder, and the process it closes.</summary>
Public NotInheritable Class Web_Utility
    Public Const cSlsh As String = "\"
    ''' <summary>The folder beside the workbook its copies are kept in before a patch.</summary>
    Public Const cDoNotDelete As String = "DoNotDelete"

    ''' <summary>The main program's process, closed before a patch: this program's.</summary>
    Public Shared ReadOnly Property cJaankariMain As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property
End Class

''' <summary>The auto-update's state.</summary>
Public NotInheritable Class PublicVariable
    Public Shared onlineVersionNo As Double
    Public Shared localVersionNo As Double
    Public Shared upgrade As Boolean
    Public Shared mJaankariVersion As String
    Public Shared sWriter As IO.StreamWriter

    ''' <summary>The program's version (ModGlobal.exeversion).</summary>
    Public Shared ReadOnly Property ClientVersion As String
        Get
            Return ModGlobal.exeversion
        End Get
    End Property

    ''' <summary>The workbook that is open (ModGlobal.gstrCurrentFileName).</summary>
    Public Shared ReadOnly Property currentFile As String
        Get
            Return ModGlobal.gstrCurrentFileName
        End Get
    End Property

    Public Shared Sub WriteToFile(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        ExcelTestVB.LogFile.ShowLog(message, source, detail)
    End Sub

    Public Shared Sub LogDownloadStart(ByVal message As String)
        ExcelTestVB.LogFile.ShowLog(message, "PublicVariable", "LogDownloadStart")
    End Sub

    Public Shared Sub LogDownloadSuccess()
        ExcelTestVB.LogFile.ShowLog("Download completed", "PublicVariable", "LogDownloadSuccess")
    End Sub
End Class
