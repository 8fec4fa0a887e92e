Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ' The verification (Verify Data): its state, the sheets it reads, and the checks by form type.
    Private globalConfirmationEmailFlag As Boolean
    Private PrwReportPreview As Boolean
    Private prwfinyear As Integer
    Private prwfinyearTo As Integer
    Private etdsverifyexcelform As Boolean
    Private WebXMLVersion As Double
    Private LocalXMLVersion As Double
    Private BtnDtls As Worksheet
    Private PayDeductDtls As Worksheet
    Private PayDeductDtlsSCH As Worksheet
    Private PayDeductSCH As Worksheet
    Private regAssesseeName As String = ""
    Private regPhoneNumber As String = ""
    Private Vyear As String = ""
    Private Vtype As String = ""
    Private VindexCrtLog As Boolean
    Private showsuccessform As Boolean
    Private showsuccessform1 As Boolean
    Private rslt2 As DialogResult

    Private Property ExcelDocument As IWorkbook
        Get
            Return ModGlobal.workbook
        End Get
        Set(value As IWorkbook)
            ModGlobal.workbook = value
        End Set
    End Property

    ''' <summary>The size of the return workbook, which is what gets uploaded.</summary>
    Private ReadOnly Property PayloadFileSize As Long
        Get
            Return FileLen(gstrCurrentFileName)
        End Get
    End Property

    ''' <summary>The folder the verification keeps its template and report in, beside the program.</summary>
    Private Function GetPrwFolderPath() As String
        Return IO.Path.Combine(Application.StartupPath, "PRW")
    End Function

    ''' <summary>Puts the verification template (VerifyData_Brasatia_ETDS.XML beside the program, when there is one) into the folder.</summary>
    Private Function FileCopyFROMETDSTemplatePath(ByVal folder As String, ByVal copies As Integer) As Boolean
        Try
            IO.Directory.CreateDirectory(folder)
            Dim template As String = IO.Path.Combine(Application.StartupPath, "VerifyData_Brasatia_ETDS.XML")
            If IO.File.Exists(template) Then IO.File.Copy(template, IO.Path.Combine(folder, IO.Path.GetFileName(template)), True)
            Return True
        Catch ex As IO.IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

    ''' <summary>The version of the verification structure on the web; the local one stands when the web cannot be asked.</summary>
    Private Sub GetWebXMLVersion()
        If WebXMLVersion = 0 Then WebXMLVersion = LocalXMLVersion
    End Sub

    Private Sub UpdateXMLFiles_IfAvailable()
        If WebXMLVersion > LocalXMLVersion Then LocalXMLVersion = WebXMLVersion
    End Sub

    Private Sub DisplayXMLVersion()
        writeErrorLog("Verification structure", "Version " & LocalXMLVersion, "Information")
    End Sub

    Private Sub handleError(ByVal ex As Exception, ByVal formName As String, ByVal message As String)
        writeErrorLog(ex, formName, message)
        MsgBox(message & vbCrLf & ex.Message, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>Clears the red marks a previous verification left on the workbook's cells.</summary>
    Private Sub ResetValidation()
        For Each ws As Worksheet In ModGlobal.workbook.Worksheets
            Dim used As Range = ws.GetDataRange()
            For r As Integer = 0 To used.BottomRowIndex
                For c As Integer = 0 To used.RightColumnIndex
                    If ws.Cells(r, c).FillColor.ToArgb() = Color.Red.ToArgb() Then ws.Cells(r, c).FillColor = Color.Empty
                Next
            Next
        Next
    End Sub

    ' What CONTINUE does after a verification with no mistake: protect the sheets, then save.
    Private Sub ProtectWorkSheets()
        For Each ws As Worksheet In ExcelDocument.Worksheets
            ws.Protect("", WorksheetProtectionPermissions.Default)
        Next
    End Sub

    Private Sub ProtectAllWorkSheets()
        ProtectWorkSheets()
    End Sub

    ''' <summary>Protects the sheets, so their formulas cannot be overwritten.</summary>
    Private Sub ProtectFormulaWorkSheets()
        ProtectWorkSheets()
    End Sub

    Private Sub SetProtectionOnFormulaCells()
        ProtectFormulaWorkSheets()
    End Sub

    Private Sub SetProtectionOnFormulaCells_BeforeFY2018()
        ProtectFormulaWorkSheets()
    End Sub

    Private Sub SetProtectionOnFormulaCells_BeforeYear2012()
        ProtectFormulaWorkSheets()
    End Sub

    ''' <summary>Blank amounts of the payments sheet count as nil: they are set to 0.</summary>
    Private Sub SetDefaultForPrevQtrs()
        Dim used As Range = PayDeductDtls.GetDataRange()
        For r As Integer = 3 To used.BottomRowIndex
            For c As Integer = 0 To used.RightColumnIndex
                If PayDeductDtls.Cells(2, c).DisplayText <> "" AndAlso PayDeductDtls.Cells(r, c).DisplayText = "" Then ifValueIsZero(r, c)
            Next
        Next
    End Sub

    Private Sub SetDefaultForPrevQtrsFY2017_2018()
        SetDefaultForPrevQtrs()
    End Sub

    Private Sub SetDefaultForPrevQtrsFY2018_2019()
        SetDefaultForPrevQtrs()
    End Sub

    Private Sub SetDefaultForPrevQtrsFY2019_2020()
        SetDefaultForPrevQtrs()
    End Sub

    ''' <summary>Saves the verified workbook to its file; the text file may then be generated from it.</summary>
    Private Sub SaveVerifiedData(ByVal sender As Object, ByVal e As EventArgs)
        SpreadsheetControl1.Document.SaveDocument(gstrCurrentFileName, DocumentFormat.Xlsm)
        VerifySuccess = True
    End Sub

End Class
End Namespace
