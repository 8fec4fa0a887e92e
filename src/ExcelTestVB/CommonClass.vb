Imports DevExpress.Spreadsheet

Namespace ExcelTestVB

''' <summary>What the host hands the main window (SendOption): the workbook file and its form type.</summary>
Public Module CommonClass

    Public Filename As String = ""
    Public FormName As String = ""
    Public DownPath As String = ""
    Public shtScalar As Worksheet
    Public shtScalarG As Worksheet

    ''' <summary>The workbook the main window shows.</summary>
    Public ReadOnly Property wb16BABACE As IWorkbook
        Get
            Return My.Forms.Frm_ExcelUtility.SpreadsheetControl1.Document
        End Get
    End Property

    ''' <summary>Records a step (or an exception) in the log.</summary>
    Public Sub Insertvisit(ByVal message As Object, ByVal formName As String, ByVal detail As String)
        LogFile.ShowLog(message, formName, detail)
    End Sub
End Module

''' <summary>The program's log, a text file beside the program.</summary>
Public Module LogFile

    Public ReadOnly Property LogPath As String
        Get
            Return IO.Path.Combine(Application.StartupPath, "ExcelUtility.log")
        End Get
    End Property

    Public Sub ShowLog(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        Dim text As String = If(TypeOf message Is Exception, DirectCast(message, Exception).ToString(), CStr(message))
        Try
            IO.File.AppendAllText(LogPath, Now.ToString("s") & vbTab & CStr(source) & vbTab & CStr(detail) & vbTab & text & Environment.NewLine)
        Catch ex As IO.IOException
        End Try
    End Sub
End Module

Public Module LogClass
    Public Sub Writetolog(ByVal message As String, ByVal isStep As Boolean)
        LogFile.ShowLog(message, "LogClass", "")
    End Sub
End Module

''' <summary>Values the program records by name while it works.</summary>
Public Module ValueStore

    Public ReadOnly Values As New Dictionary(Of String, String)
    Public Status As String = ""

    Public Sub assignStringValue(ByVal name As String, ByVal value As String, ByVal separator As String)
        If separator <> "" AndAlso Values.ContainsKey(name) Then value = Values(name) & separator & value
        Values(name) = value
    End Sub

    Public Sub addValueToHashTable(ByVal name As String, ByVal value As String)
        Values(name) = value
    End Sub

    Public Sub assignBoolStatus(ByVal value As String)
        Status = value
    End Sub
End Module

End Namespace
