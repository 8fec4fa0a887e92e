Namespace ExcelTestVB

''' <summary>
''' What Download Certificate No keeps while it runs: the visit to the portal, the local database,
''' the year and quarter asked for, the workbook's own certificates, and the forms it opens.
''' </summary>
Public Module CertificateDownload
    Public objPost As BrasatiaPostActivity.PostActivity
    Public ReadOnly objDAS As New LedgerData

    ''' <summary>The local database under its second name: the same object as objDAS.</summary>
    Public ReadOnly Property objPostDAS As LedgerData
        Get
            Return objDAS
        End Get
    End Property

    ''' <summary>The financial year asked for (Val gives the year it starts in), and its quarter (Q1 to Q4).</summary>
    Public FinYear As String = ""
    Public FinQuarter As String = ""

    ''' <summary>True lists the portal's certificates; False compares them with dtLocalCertificate.</summary>
    Public LoadEnabled As Boolean = True

    ''' <summary>
    ''' The workbook's own certificates, compared with the portal's: columns SrNo, CertificateNo,
    ''' CertificateType (L/Lower, N/Nil or the portal's wording), CertificateDate, Amount, Section, PAN.
    ''' </summary>
    Public dtLocalCertificate As New DataTable
    Public dtCompleteinfo As DataTable

    ''' <summary>Set when the user gives up the portal login, so the login form does not ask again.</summary>
    Public IsCaptchaAutoBreaking As Boolean
    Public frmErrorList As Frm_CertifiacteErrorList
    Public frmcer As FrmCertification

    Public YOC As String = ""
    Public fromDate As Date
    Public ApplicationName As String = ""

    Private waitForm As frm_wait

    Public Function GenerateUUID() As String
        Return Guid.NewGuid().ToString()
    End Function

    Public Sub LogData(ByVal message As Object, ByVal source As Object, ByVal detail As Object)
        LogFile.ShowLog(message, source, detail)
    End Sub

    Public Sub ShowWaitForm(ByVal message As String)
        If waitForm Is Nothing Then waitForm = New frm_wait
        waitForm.Show(message)
    End Sub

    Public Sub CloseWaitForm()
        If waitForm IsNot Nothing Then waitForm.Close()
        waitForm = Nothing
    End Sub
End Module

''' <summary>The screen state the certificate error list sets and restores, under its own names.</summary>
Public NotInheritable Class ShProperty
    Public Shared CertForm As FrmCertification
    Public Shared TblQtrId As DataTable

    Public Shared ReadOnly Property ThemeSetting As WebControlCS.ThemeType
        Get
            Return WebControlCS.AppTheme
        End Get
    End Property

    Public Shared ReadOnly Property CurrentDate As Date
        Get
            Return Today
        End Get
    End Property

    Public Shared Sub WaitProperty(ByVal message As String)
        Cursor.Current = Cursors.WaitCursor
        ShowWaitForm(message)
    End Sub

    Public Shared Sub NormalProperty()
        CloseWaitForm()
        Cursor.Current = Cursors.Default
    End Sub

    Public Shared Sub LogError(ByVal ex As Object, ByVal formName As Object, ByVal procedure As Object)
        LogFile.ShowLog(ex, formName, procedure)
    End Sub
End Class

''' <summary>The online return check's choices: Bl is True when the user proceeds past the error list; txt2 is its mode.</summary>
Public NotInheritable Class OnlineFVU
    Public Shared Bl As Boolean
    Public Shared txt2 As String = ""
End Class

Public NotInheritable Class FillTDSRegularExcel
    ''' <summary>The portal's dates are milliseconds since 1 January 1970 (UTC); this gives the local date and time as text.</summary>
    Public Shared Function FromDateToDateTimeWEB(ByVal value As Object) As String
        Return New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddMilliseconds(Convert.ToInt64(value)).ToLocalTime().ToString()
    End Function
End Class

End Namespace
