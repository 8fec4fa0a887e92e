' The statement layout checks, year settings and import session ProcessYearFromFiles (CodeMapper.vb) works with.

Namespace YearFileProcessing
Partial Module CodeMapper

    ''' <summary>The financial years the report may cover; ProcessYearFromFiles sets them.</summary>
    Public IncludeYear2005, IncludeYear2006, IncludeYear2007, IncludeYear2008, IncludeYear2009, IncludeYear2010, IncludeYear2011, IncludeYear2012, IncludeYear2013, IncludeYear2014 As Boolean
    Public IncludeYear2015, IncludeYear2016, IncludeYear2017, IncludeYear2018, IncludeYear2019, IncludeYear2020, IncludeYear2021, IncludeYear2022, IncludeYear2023, IncludeYear2024 As Boolean
    ''' <summary>The year the layout check found in the file, the year taken for the report, and the year
    ''' settled for it (0 or less: none).</summary>
    Public DetectedYear, SelectedYear, ProcessedYear As Integer
    Public StatementTypeName As String = ""
    Public BankName As String = ""

    ''' <summary>The fields of the statement file's first line, split at the field separator: the statement
    ''' type, the layout's number, the bank name and the year.</summary>
    Private Function HeaderFields(ByVal filePath As String) As String()
        Return Split(IO.File.ReadLines(filePath).FirstOrDefault(), FieldSeparator())
    End Function

    ''' <summary>The statement type the file's first line names.</summary>
    Public Function ExtractStatementType(ByVal filePath As String) As String
        Return HeaderFields(filePath)(0)
    End Function

    ''' <summary>The field after key on the file's first line that starts with key; "" when no line does.</summary>
    Public Function FindStatementType(ByVal key As String, ByVal filePath As String) As String
        For Each line In IO.File.ReadLines(filePath)
            Dim fields() As String = Split(line, FieldSeparator())
            If fields(0) = key Then Return fields.ElementAtOrDefault(1)
        Next
        Return ""
    End Function

    ''' <summary>True when the file's first line names the layout; then hands back the bank name and the
    ''' year (its leading digits: "2021-22" gives 2021) that line carries.</summary>
    Private Function IsLayout(ByVal layout As Integer, ByVal filePath As String, Optional ByRef bankName As String = "", Optional ByRef detectedYear As Object = Nothing) As Boolean
        Dim fields() As String = HeaderFields(filePath)
        If Val(fields.ElementAtOrDefault(1)) <> layout Then Return False
        bankName = fields.ElementAtOrDefault(2)
        detectedYear = CInt(Val(Left(fields.ElementAtOrDefault(3), 4)))
        Return True
    End Function

    Public Function IsFormat1(ByVal filePath As String, ByRef bankName As String, ByRef detectedYear As Integer) As Boolean
        Return IsLayout(1, filePath, bankName, detectedYear)
    End Function

    Public Function IsFormat2(ByVal filePath As String, ByRef bankName As String, ByRef detectedYear As Integer) As Boolean
        Return IsLayout(2, filePath, bankName, detectedYear)
    End Function

    Public Function IsFormat3(ByVal filePath As String) As Boolean
        Return IsLayout(3, filePath)
    End Function

    Public Function IsFormat4(ByVal filePath As String) As Boolean
        Return IsLayout(4, filePath)
    End Function

    Public Function IsFormat5(ByVal filePath As String) As Boolean
        Return IsLayout(5, filePath)
    End Function

    Public Function IsFormat6(ByVal filePath As String) As Boolean
        Return IsLayout(6, filePath)
    End Function

    Public Function IsFormat7(ByVal filePath As String) As Boolean
        Return IsLayout(7, filePath)
    End Function

    Public Function IsFormat8(ByVal filePath As String) As Boolean
        Return IsLayout(8, filePath)
    End Function

    Public Function IsFormat9(ByVal filePath As String) As Boolean
        Return IsLayout(9, filePath)
    End Function

    Public Function IsFormat10(ByVal filePath As String, ByRef bankName As String, ByRef detectedYear As Integer) As Boolean
        Return IsLayout(10, filePath, bankName, detectedYear)
    End Function

    Public Function IsFormat11(ByVal filePath As String, ByRef bankName As String, ByRef detectedYear As Integer) As Boolean
        Return IsLayout(11, filePath, bankName, detectedYear)
    End Function

    Public Function IsFormat12(ByVal filePath As String) As Boolean
        Return IsLayout(12, filePath)
    End Function

    Public Function IsFormat13(ByVal filePath As String, ByRef bankName As String, ByRef detectedYear As Integer) As Boolean
        Return IsLayout(13, filePath, bankName, detectedYear)
    End Function

    Public Function IsFormat14(ByVal filePath As String, ByRef detail1 As String, ByRef detail2 As String) As Boolean
        Return IsLayout(14, filePath, detail1, detail2)
    End Function

    Public Function IsFormat15(ByVal filePath As String) As Boolean
        Return IsLayout(15, filePath)
    End Function

    Public Function IsFormat16(ByVal filePath As String) As Boolean
        Return IsLayout(16, filePath)
    End Function

    Public Function IsFormat17(ByVal filePath As String) As Boolean
        Return IsLayout(17, filePath)
    End Function

    Public Function IsFormat18(ByVal filePath As String) As Boolean
        Return IsLayout(18, filePath)
    End Function

    Public Function IsFormat19(ByVal filePath As String) As Boolean
        Return IsLayout(19, filePath)
    End Function

    Public Function IsFormat20(ByVal filePath As String) As Boolean
        Return IsLayout(20, filePath)
    End Function

    Public Function IsFormat21(ByVal filePath As String) As Boolean
        Return IsLayout(21, filePath)
    End Function

    ''' <summary>The bank name from the sheet: its name cell (B3, as Excel_Load reads it).</summary>
    Public Function ReadBankName() As String
        Return ImportSession.Sheet.Cells(2, 1).DisplayText
    End Function

    ''' <summary>Settles the year: the detected year for a named bank, else 0 (no year settled).</summary>
    Public Sub ResolveYear(ByRef processedYear As Integer, ByVal detectedYear As Integer, ByVal bankName As String)
        processedYear = If(Len(Trim(bankName)) > 0, detectedYear, 0)
    End Sub

End Module

''' <summary>The open return the file is processed against, and its log.</summary>
Public NotInheritable Class ImportSession

    ''' <summary>The form type (ModGlobal.formType).</summary>
    Public Shared ReadOnly Property CompanyName As String
        Get
            Return ModGlobal.formType
        End Get
    End Property

    ''' <summary>The open workbook's main sheet (ModGlobal.wsMain), which holds the year.</summary>
    Public Shared ReadOnly Property Sheet As DevExpress.Spreadsheet.Worksheet
        Get
            Return ModGlobal.wsMain
        End Get
    End Property

    Public Shared Sub WriteLog(ByVal stage As Object, ByVal message As Object, ByVal detail As Object)
        ExcelTestVB.LogFile.ShowLog(message, stage, detail)
    End Sub
End Class

''' <summary>Reads a year's reference file.</summary>
Public NotInheritable Class YearFileReader

    ''' <summary>True when the file was read and holds a line; a blank path (an empty folder) reads none.</summary>
    Public Shared Function ImportYearFile(ByVal path As String) As Boolean
        Return IO.File.Exists(path) AndAlso IO.File.ReadAllLines(path).Length > 0
    End Function
End Class
End Namespace
