Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ' The ADP output: the year read from the sheet, the file type, and the sheet it reads.
    Private strMajorYear As String = ""
    Private strTDSFileType As String = "TDSADP"
    Private objworksheet As Worksheet
    Private strTDSADPCompName As String = ""
    Private blnTDSADPExeFolder As Boolean

    ''' <summary>The ADP generator's settings file, beside the program; the generator is handed its path.</summary>
    Private ReadOnly Property TDSSettingPath As String
        Get
            Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TDSSetting.ini")
        End Get
    End Property

    ''' <summary>The folder of the open workbook, the company's XLS folder ("D:\PAY\XLS"), with no separator at its end.</summary>
    Private Function CHK_Folder_PATH() As String
        Return IO.Path.GetDirectoryName(IO.Path.GetFullPath(gstrCurrentFileName))
    End Function

    ''' <summary>The company's folder, where its programs are: the XLS folder's parent ("D:\PAY\").</summary>
    Private Function GetCompanyExePath(ByVal folder As String) As String
        Return Replace(folder, "XLS", "")
    End Function

    ''' <summary>The sheet the year was read from.</summary>
    Private ReadOnly Property DestinationWorksheet As Worksheet
        Get
            Return objworksheet
        End Get
    End Property

    ''' <summary>The value of the entry "name=" in the company's settings file (Company.ini in the folder); empty when there is none.</summary>
    Private Function Read_CompanyName(ByVal name As String, ByVal folder As String) As String
        Dim file As String = IO.Path.Combine(folder, "Company.ini")
        If Not IO.File.Exists(file) Then Return ""
        For Each line As String In IO.File.ReadAllLines(file)
            If line.StartsWith(name & "=", StringComparison.OrdinalIgnoreCase) Then Return line.Substring(name.Length + 1).Trim()
        Next
        Return ""
    End Function

    ''' <summary>The company name the settings give for the ADV file type; empty when there is none.</summary>
    Private Function strTDSADVCompName(ByVal folder As String) As String
        Return Read_CompanyName("ADV COMPANY NAME", folder)
    End Function

    Private Function Read_CompanyExeName(ByVal folder As String) As String
        Return Read_CompanyName("EXE NAME", folder)
    End Function

    ''' <summary>Whether the file of that name and extension is in the company's folder.</summary>
    Private Function ExistRenameCheck(ByVal name As String, ByVal extension As String, ByVal folder As String) As Boolean
        Return IO.File.Exists(GetCompanyExePath(folder) & name & extension)
    End Function

    ''' <summary>The quarter of the open return: B32 of its parameters sheet, as the title shows it.</summary>
    Private Function Read_Quarter() As String
        Return Parameters_Sheet.Cells(31, 1).DisplayText
    End Function

End Class
End Namespace
