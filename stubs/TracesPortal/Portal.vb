' Stand-in for the tax portal (TRACES) behind the portal client library, which is not to be had here:
' a small in-process portal with its own users and certificates, read from TracesPortal.xml beside the
' program. It makes a captcha image per request, checks a login (user, password, TAN and that captcha)
' and answers the certificate queries of a logged-in visit from its own data, by TAN and year.
Imports System.Data
Imports System.Globalization
Imports System.Runtime.CompilerServices

Namespace TracesPortal

    Public NotInheritable Class Portal

        ''' <summary>One visit to the portal: the captcha last shown to it and the TAN it is logged in for.</summary>
        Public Class Session
            Friend Captcha As String
            Friend TAN As String
        End Class

        Private Shared ReadOnly Data As DataSet = ReadData()
        Private Shared ReadOnly Issued As New ConditionalWeakTable(Of Image, String)
        Private Shared ReadOnly Rnd As New Random()
        Private Const CaptchaLetters As String = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"

        Private Shared Function ReadData() As DataSet
            Dim ds As New DataSet()
            ds.ReadXml(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TracesPortal.xml"))
            Return ds
        End Function

        Public Shared Function CaptchaImage(session As Session) As Image
            Dim text As New String(Enumerable.Range(0, 6).Select(Function(i) CaptchaLetters(Rnd.Next(CaptchaLetters.Length))).ToArray())
            session.Captcha = text
            Dim image As New Bitmap(160, 50)
            Using g = Graphics.FromImage(image), font As New Font(FontFamily.GenericMonospace, 20, FontStyle.Bold)
                g.Clear(Color.White)
                For i = 1 To 6
                    g.DrawLine(Pens.LightGray, Rnd.Next(160), Rnd.Next(50), Rnd.Next(160), Rnd.Next(50))
                Next
                g.DrawString(text, font, Brushes.DarkBlue, 8, 8)
            End Using
            Issued.Add(image, text)
            Return image
        End Function

        ''' <summary>The text a person reads in a captcha image this portal made.</summary>
        Public Shared Function ReadCaptcha(image As Image) As String
            Dim text As String = Nothing
            If image IsNot Nothing Then Issued.TryGetValue(image, text)
            Return text
        End Function

        ''' <summary>A captcha answers one try only: a failed login needs a new one.</summary>
        Public Shared Function Login(session As Session, user As String, password As String, tan As String, captcha As String, ByRef message As String) As Boolean
            Dim expected = session.Captcha
            session.Captcha = Nothing
            session.TAN = Nothing
            If expected Is Nothing OrElse captcha <> expected Then
                message = "Invalid Captcha. Please enter the characters shown in the image."
                Return False
            End If
            Dim account = Data.Tables("User").AsEnumerable().FirstOrDefault(Function(r) r.Field(Of String)("UserId") = user AndAlso r.Field(Of String)("Password") = password)
            If account Is Nothing Then
                message = "Invalid User ID or Password."
                Return False
            End If
            If account.Field(Of String)("TAN") <> tan Then
                message = "User ID " & user & " is not registered for TAN " & tan & "."
                Return False
            End If
            session.TAN = tan
            message = ""
            Return True
        End Function

        ''' <summary>The certificates issued to the visit's TAN for a financial year (the year it starts in).</summary>
        Public Shared Function CertificateList(session As Session, year As String, ByRef table As DataTable, ByRef message As String) As Boolean
            If session.TAN Is Nothing Then
                message = "Session expired. Please login again."
                Return False
            End If
            table = New DataTable("CertificateList")
            For Each name In {"SrNo", "PAN", "DeducteeName", "CertificateNo", "Section", "ValidFrom", "ValidTo", "TAN"}
                table.Columns.Add(name)
            Next
            For Each r In Certificates(session.TAN, year)
                table.Rows.Add(table.Rows.Count + 1, r("PAN"), r("DeducteeName"), r("CertificateNo"), r("Section"), r("ValidFrom"), r("ValidTo"), r("TAN"))
            Next
            message = ""
            Return True
        End Function

        ''' <summary>The details of one certificate the portal issued to the TAN for the year.</summary>
        Public Shared Function CertificateDetail(session As Session, year As String, tan As String, certificateNo As String, ByRef table As DataTable, ByRef message As String) As Boolean
            If session.TAN Is Nothing OrElse session.TAN <> tan Then
                message = "Session expired. Please login again."
                Return False
            End If
            table = New DataTable("CertificateDetail")
            table.Columns.Add("TAN")
            table.Columns.Add("CertificateNo")
            table.Columns.Add("CertificateType")
            table.Columns.Add("PAN")
            table.Columns.Add("DeducteeName")
            table.Columns.Add("ValidFrom", GetType(Date))
            table.Columns.Add("ValidTo", GetType(Date))
            table.Columns.Add("Section")
            table.Columns.Add("SectionDescription")
            table.Columns.Add("Rate", GetType(Decimal))
            table.Columns.Add("Amount", GetType(Decimal))
            table.Columns.Add("ConsumedAmount", GetType(Decimal))
            table.Columns.Add("TDSAmount", GetType(Decimal))
            Dim details = Data.Tables("CertificateDetail").AsEnumerable()
            For Each c In Certificates(tan, year).Where(Function(r) r.Field(Of String)("CertificateNo") = certificateNo)
                For Each d In details.Where(Function(r) r.Field(Of String)("CertificateNo") = certificateNo)
                    table.Rows.Add(c("TAN"), c("CertificateNo"), d("CertificateType"), c("PAN"), c("DeducteeName"), ToDate(c("ValidFrom")), ToDate(c("ValidTo")),
                                   c("Section"), d("SectionDescription"), ToNumber(d("Rate")), ToNumber(d("Amount")), ToNumber(d("ConsumedAmount")), ToNumber(d("TDSAmount")))
                Next
            Next
            message = ""
            Return True
        End Function

        Private Shared Function Certificates(tan As String, year As String) As IEnumerable(Of DataRow)
            Return Data.Tables("Certificate").AsEnumerable().Where(Function(r) r.Field(Of String)("TAN") = tan AndAlso r.Field(Of String)("FinancialYear") = year)
        End Function

        Private Shared Function ToDate(value As Object) As Date
            Return Date.ParseExact(CStr(value), "yyyy-MM-dd", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ToNumber(value As Object) As Decimal
            Return Decimal.Parse(CStr(value), CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
