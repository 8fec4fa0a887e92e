' Checks one spreadsheet cell against a fixed list of accepted names and flags it when it matches
' none. The cell text is cleaned and upper-cased, then compared. A blank cell passes. A failing
' cell is filled red and logged as not saved.
Imports System.Data.SqlClient
Imports ExcelTestVB.modFunction
Imports RegistrationCommn.Commn
Imports DevExpress.Spreadsheet
Imports MySql.Data.MySqlClient

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the last cleaned, upper-cased cell text; each call to mColumnValidation overwrites it.
    ''' </summary>
    Dim value As String
    Dim intState As Integer

    Private Sub mColumnValidation(rowNum As Double, colNum As Double)
        ' Any runtime error makes execution continue at the next statement instead of ending the
        ' check.
        On Error Resume Next
        value = UCase(mCleanText(worksheet_E.Cells(rowNum, colNum).DisplayText))
        ' Matching is exact after trimming, so " cycle " passes but "CYCLES" fails.
        If UCase(Trim(value)) <> "" And UCase(Trim(value)) <> "CAR" And UCase(Trim(value)) <> "OTHER THAN CAR" And
            UCase(Trim(value)) <> "TWO WHEELER" And UCase(Trim(value)) <> "MOTOR CYCLE" And
            UCase(Trim(value)) <> "MOTOR CYCLE / SCOOTER" And
            UCase(Trim(value)) <> "RAILWAY WAGON" And
            UCase(Trim(value)) <> "STEEL TUBE (PER MTR)" And
            UCase(Trim(value)) <> "STEEL TUBE(PER MTR)" And
            UCase(Trim(value)) <> "STEEL BOTTLE (PER BOTTL" And
            UCase(Trim(value)) <> "STEEL BOTTLE (PER BOTT" And
            UCase(Trim(value)) <> "ROOM HEATER" And
            UCase(Trim(value)) <> "AC CASSATE PANNEL TYPE" And
            UCase(Trim(value)) <> "CONDENCER" And
            UCase(Trim(value)) <> "CYCLE" And
            UCase(Trim(value)) <> "OIL COOLER" And
            UCase(Trim(value)) <> "REFRIGERATOR" And
            UCase(Trim(value)) <> "FLAT SHAPED INDUCTION" Then
            worksheet_E.Cells(rowNum, colNum).FillColor = Color.Red
            ' The row is logged as rowNum + 1, with the raw display text and the cell's A1
            ' reference.
            mRecordNotSaved("OTHER", rowNum + 1, worksheet_E.Cells(rowNum, colNum).DisplayText.ToString(), "Invalid data available in master range at other column validation..!!", worksheet_E.Cells(rowNum, colNum).GetReferenceA1().ToString(), "")
        End If
    End Sub

End Class
End Namespace
