' Stand-in for RegistrationCommn.RegistrationClass, the client of the maker's licence server, which is
' not to be had here. Like any licence source that cannot be asked, it always refuses: no activation is
' found (day difference and event id -1).
Namespace RegistrationCommn
    Public Class RegistrationClass
        Public Sub New(ByVal serialNo As String, ByVal productCode As String)
        End Sub

        Public Sub GetSWActiveDetails(ByRef dayDifference As Double, ByRef eventId As Integer)
            dayDifference = -1
            eventId = -1
        End Sub
    End Class
End Namespace
