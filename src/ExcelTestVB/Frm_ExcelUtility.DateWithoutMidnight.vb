' Turns a DateTime into text and removes a midnight time marker from that text.
Imports ExcelTestVB.GridTestCode

Imports System.Data.OleDb
Imports System.Security.Cryptography

Imports WatiN.Core.UtilityClasses
Imports unvell.ReoGrid
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Formula

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


    Private Function ImportforX(ByVal dtx As DateTime) As String
        Dim dateText As String = dtx

        ' The shorter marker is removed first, so an input ending in T00:00:00.000 keeps ".000".
        Dim dateWithoutTime = Replace(Replace(dateText, "T00:00:00", ""), "T00:00:00.000", "")
        Return dateWithoutTime
    End Function

End Class
End Namespace
