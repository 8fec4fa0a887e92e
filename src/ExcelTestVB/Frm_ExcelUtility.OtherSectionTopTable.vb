' Builds the delimited text for the top table of the other section. For each entry of rows it
' writes one header line of rowDevider-terminated fields. That line is followed either by one line
' per deductee entry or by a block from one of the BuildOtherSection builders. Two running numbers
' flow through the loop: increment is a record number that also advances on every deductee line,
' and increment1 is a per-row counter, both starting from the caller's values. frmExcelSave.year
' and frmExcelSave.ReturnType decide which fields appear and whether a header line is written at
' all, and the deductee lines reuse the shared DeducteeDetail fields, overwriting only the first,
' fourth and fifth.
Imports unvell.ReoGrid
Imports System.Data.SqlClient
Imports System.Math
Imports WatiN.Core
Imports System.Text
Imports System.CodeDom
Imports WebControlCS
Imports System.Linq
Imports DevExpress.Spreadsheet

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form


#Region "Top table for Other Section"
    ''' <summary>
    ''' Returns the whole text as one string, and a noofrows of 0 or less leaves the loop unrun and
    ''' the result empty. The loop reads rows(0) to rows(noofrows - 1), so rows must hold at least
    ''' noofrows entries. increment and increment1 are passed by value, so their advances stay local
    ''' and the caller must work out the next numbers itself.
    ''' </summary>
    Private Function TopOtherSection_CleanData(ByVal noofrows As Double, ByRef rows() As String, Optional ByVal increment As Double = 0, Optional ByVal increment1 As Double = 0, Optional ByVal sequence_No As String = "", Optional ByVal Form_24_no As String = "") As String

        ' With Resume Next any failing statement is skipped, so a field whose assignment throws
        ' keeps the value from the previous row (or Nothing on the first row) instead of stopping
        ' the export.
        On Error Resume Next

        Dim obj_FSO As Scripting.FileSystemObject
        obj_FSO = New Scripting.FileSystemObject

        Dim field1 As Object
        Dim field2 As Object
        Dim field3 As Object
        Dim field4 As Object
        Dim field5 As Object
        Dim field6 As Object
        Dim field7 As Object
        Dim field8 As Object
        Dim field9 As Object
        Dim field10 As Object
        Dim field11 As Object
        Dim field12 As Object
        Dim field13 As Object
        Dim field14 As Object
        Dim field15 As Object
        Dim field16 As Object
        Dim field17 As Object
        Dim field18 As Object
        Dim field19 As Object
        Dim field20 As Object
        Dim field21 As Object
        Dim field22 As Object
        Dim field23 As Object
        Dim field24 As Object
        Dim field25 As Object
        Dim field26 As Object
        Dim field27 As Object
        Dim field28 As Object
        Dim field29 As Object
        Dim field30 As Object
        Dim field31 As Object
        Dim field32 As Object
        Dim field33 As Object
        Dim field34 As Object
        Dim field35 As Object

        Dim i As Double
        Dim j As Double
        Dim FinalString As String
        Dim DeducteeRowCount As Double

        Dim txt1 As StringBuilder = New StringBuilder

        Dim challanRows = From row In frmExcelSave.dtChallan.AsEnumerable() Select row

        ' The bounds are Double, so a noofrows of 2.5 runs only i = 1 and i = 2.
        For i = 1 To noofrows

            ' Fields 1 and 4 carry the two running numbers, and field5 holds the section name
            ' looked up from this row's entry of rows.
            field1 = increment & rowDevider
            field2 = "F" & rowDevider
            field3 = Form_24_no & rowDevider
            field4 = increment1 & rowDevider
            field5 = getSectionName(rows(i - 1)) & rowDevider
            field6 = "L" & rowDevider
            field7 = "" & rowDevider
            field8 = "" & rowDevider
            field9 = "" & rowDevider
            field10 = "" & rowDevider
            field11 = "" & rowDevider
            field12 = "" & rowDevider
            field13 = "" & rowDevider
            field14 = "" & rowDevider
            field15 = "" & rowDevider
            field16 = "" & rowDevider
            field17 = "" & rowDevider

            ' In this branch the date in field18 comes from frmExcelSave.ChallanDate; in the other
            ' branch it is parsed from the display text of consolidated sheet cell (30, 1).
            If frmExcelSave.ReturnType = "" Then

                field18 = frmExcelSave.ReplaceText(frmExcelSave.ReplaceText(frmExcelSave.ReplaceText(frmExcelSave.ReplaceText(frmExcelSave.ReplaceText(Format(Trim(getDateValue(frmExcelSave.ChallanDate)), "DD/MM/YYYY"), "", ""), "", ""), "", ""), "", ""), "", "") & rowDevider
                field19 = "" & rowDevider
                field20 = "" & rowDevider

                ' For years before 2013, field21 is taken from the form code of consolidated sheet
                ' cell (15, 1); from 2013 on it stays empty.
                If CDbl(frmExcelSave.year) < 2013 Then

                    field21 = IIf(Trim(frmExcelSave.GetFormCode(Trim(frmExcelSave.frmConsolidated.Cells(15, 1).Value.ToString))) = "" Or _
                                  Trim(frmExcelSave.GetFormCode(Trim(frmExcelSave.frmConsolidated.Cells(15, 1).Value.ToString))) = "" Or _
                                  Trim(frmExcelSave.GetFormCode(Trim(frmExcelSave.frmConsolidated.Cells(15, 1).Value.ToString))) = "" Or _
                                  Trim(frmExcelSave.GetFormCode(Trim(frmExcelSave.frmConsolidated.Cells(15, 1).Value.ToString))) = "" Or _
                                  Trim(frmExcelSave.GetFormCode(Trim(frmExcelSave.frmConsolidated.Cells(15, 1).Value.ToString))) = "" Or _
                                  Trim(frmExcelSave.GetFormCode(Trim(frmExcelSave.frmConsolidated.Cells(15, 1).Value.ToString))) = "" Or _
                                  Trim(frmExcelSave.GetFormCode(Trim(frmExcelSave.frmConsolidated.Cells(15, 1).Value.ToString))) = "" Or _
                                  Trim(frmExcelSave.GetFormCode(Trim(frmExcelSave.frmConsolidated.Cells(15, 1).Value.ToString))) = "", "", "") & rowDevider

                Else

                    field21 = "" & rowDevider

                End If

            Else

                ' CDate parses the cell's display text, so a cell that is not a date throws, and
                ' under Resume Next field18 keeps its earlier value.
                field18 = frmExcelSave.ReplaceText(frmExcelSave.ReplaceText(frmExcelSave.ReplaceText(CDate(frmExcelSave.frmConsolidated.Cells(30, 1).DisplayText).ToString("dd/MM/yyyy"), "", ""), "", ""), "", "") & rowDevider
                field19 = "" & rowDevider
                field20 = "" & rowDevider

                ' In this branch field21 carries the row's section code only for years up to 2012.
                If CDbl(frmExcelSave.year) > 2012 Then

                    field21 = "" & rowDevider

                Else

                    field21 = Trim(getSectionCode(rows(i - 1))) & rowDevider

                End If

            End If

            field22 = Trim("") & rowDevider
            field23 = Trim("") & rowDevider
            field24 = Trim("") & rowDevider
            field25 = Trim("") & rowDevider
            field26 = Trim("") & rowDevider
            field27 = Trim("") & rowDevider
            field28 = "" & rowDevider
            field29 = Trim("") & rowDevider
            field30 = Trim("") & rowDevider
            field31 = Trim("") & rowDevider
            field32 = Trim("") & rowDevider
            field33 = Trim("") & rowDevider
            field34 = Trim("") & rowDevider
            field35 = Trim("") & rowDevider

            ' strTopField1 to strTopField5 are not declared in this function, so these assignments
            ' change state that outlives the call.
            strTopField1 = "" & rowDevider
            strTopField2 = "" & rowDevider
            strTopField3 = "" & rowDevider
            strTopField4 = ""

            If CDbl(frmExcelSave.year) > 2011 Then

                strTopField4 = Trim("") & rowDevider
                strTopField5 = "" & rowDevider

            Else

                strTopField4 = "" & rowDevider
                strTopField5 = "" & rowDevider

            End If

            ' A year after 2011 gives 40 fields ending with strTopField5. A year above 2010 but
            ' not above 2011 gives 39 fields without strTopField5. A year of 2010 or earlier
            ' writes no header line, though deductee lines still follow.
            If CDbl(frmExcelSave.year) > 2011 Then

                txt1.Append(field1 & field2 & field3 & field4 & field5 & field6 & field7 & field8 & field9 & field10 & field11 & field12 & field13 & field14 & field15 & field16 & field17 & field18 & field19 & _
                       field20 & field21 & field22 & field23 & field24 & field25 & field26 & field27 & field28 & field29 & field30 & field31 & field32 & field33 & field34 & field35 & _
                       strTopField1 & strTopField2 & strTopField3 & strTopField4 & strTopField5 & Environment.NewLine)

            ElseIf CDbl(frmExcelSave.year) > 2010 And CDbl(frmExcelSave.year) < 2013 Then

                txt1.Append(field1 & field2 & field3 & field4 & field5 & field6 & field7 & field8 & field9 & field10 & field11 & field12 & field13 & field14 & field15 & field16 & field17 & field18 & field19 & _
                       field20 & field21 & field22 & field23 & field24 & field25 & field26 & field27 & field28 & field29 & field30 & field31 & field32 & field33 & field34 & field35 & _
                       strTopField1 & strTopField2 & strTopField3 & strTopField4 & Environment.NewLine)

            End If

            DeducteeRowCount = 0

            If frmExcelSave.ReturnType = "" Then

                ' Writes one line per first-dimension entry of arrDeductee, each taking the next
                ' increment. Example: entering with increment 1 and three entries, the header
                ' carries 1, the deductee lines carry 2, 3 and 4, and after the step at the end of
                ' the loop the next row's header carries 5.
                For j = 0 To UBound(arrDeductee, 1)

                    DeducteeRowCount += 1
                    increment += 1

                    ' Only fields 1, 4 and 5 are rewritten here; every other DeducteeDetail field
                    ' is repeated unchanged on each line of every row.
                    DeducteeDetail.Field1 = increment & rowDevider
                    DeducteeDetail.Field4 = increment1 & rowDevider
                    DeducteeDetail.Field5 = DeducteeRowCount & rowDevider

                    FinalString = DeducteeDetail.Field1 & DeducteeDetail.Field2 & DeducteeDetail.Field3 & DeducteeDetail.Field4 & DeducteeDetail.Field5 & _
                                  DeducteeDetail.Field6 & DeducteeDetail.Field7 & DeducteeDetail.Field8 & DeducteeDetail.Field9 & DeducteeDetail.Field10 & _
                                  DeducteeDetail.Field11 & DeducteeDetail.Field12 & DeducteeDetail.Field13 & DeducteeDetail.Field14 & DeducteeDetail.Field15

                    FinalString = FinalString & DeducteeDetail.Field16 & DeducteeDetail.Field17 & DeducteeDetail.Field18 & DeducteeDetail.Field19 & DeducteeDetail.Field20 & _
                                  DeducteeDetail.Field21 & DeducteeDetail.Field22 & DeducteeDetail.Field23 & DeducteeDetail.Field24 & DeducteeDetail.Field25 & _
                                  DeducteeDetail.Field26 & DeducteeDetail.Field27 & DeducteeDetail.Field28 & DeducteeDetail.Field29 & DeducteeDetail.Field30

                    ' From 2010 on each deductee line has 53 fields, and before 2010 it has 47;
                    ' both end with a line break.
                    If CDbl(frmExcelSave.year) >= 2010 Then

                        FinalString = FinalString & DeducteeDetail.Field31 & DeducteeDetail.Field32 & DeducteeDetail.Field33 & DeducteeDetail.Field34 & DeducteeDetail.Field35 & _
                                      DeducteeDetail.Field36 & DeducteeDetail.Field37 & DeducteeDetail.Field38 & DeducteeDetail.Field39 & DeducteeDetail.Field40 & _
                                      DeducteeDetail.Field41 & DeducteeDetail.Field42 & DeducteeDetail.Field43 & DeducteeDetail.Field44 & DeducteeDetail.Field45 & _
                                      DeducteeDetail.Field46 & DeducteeDetail.Field47 & DeducteeDetail.Field48 & DeducteeDetail.Field49 & DeducteeDetail.Field50 & _
                                      DeducteeDetail.Field51 & DeducteeDetail.Field52 & DeducteeDetail.Field53 & Environment.NewLine

                    Else

                        FinalString = FinalString & DeducteeDetail.Field31 & DeducteeDetail.Field32 & DeducteeDetail.Field33 & DeducteeDetail.Field34 & DeducteeDetail.Field35 & _
                                      DeducteeDetail.Field36 & DeducteeDetail.Field37 & DeducteeDetail.Field38 & DeducteeDetail.Field39 & DeducteeDetail.Field40 & _
                                      DeducteeDetail.Field41 & DeducteeDetail.Field42 & DeducteeDetail.Field43 & DeducteeDetail.Field44 & DeducteeDetail.Field45 & _
                                      DeducteeDetail.Field46 & DeducteeDetail.Field47 & Environment.NewLine

                    End If

                    txt1.Append(FinalString)

                Next

            Else

                ' Sets the numbering fields of DeducteeDetail before the builders run; in this
                ' branch the record number does not advance per built line.
                DeducteeDetail.Field1 = increment & rowDevider
                DeducteeDetail.Field4 = increment1 & rowDevider
                DeducteeDetail.Field5 = DeducteeRowCount & rowDevider

                If frmExcelSave.ReturnType = "" Then

                    ' CInt(increment) passes a fresh value, so nothing the builder does changes
                    ' increment; the next row's number comes only from the step at the end of the
                    ' loop.
                    txt1.Append(BuildOtherSectionA(11111, "", CInt(increment), CStr(increment1), strOtherParam1, strOtherParam2))

                ElseIf frmExcelSave.ReturnType = "" Then

                    txt1.Append(BuildOtherSectionB(11111, "", CInt(increment), CStr(increment1), strOtherParam1, strOtherParam2))

                ElseIf frmExcelSave.ReturnType = "" Then

                    txt1.Append(BuildOtherSectionC(11111, "", CInt(increment), CStr(increment1), strOtherParam1, strOtherParam2))

                End If

                ' Runs once per row, after the builder block is appended, and only in this branch.
                frmExcelSave.ClearRecord()

            End If

            ' Each row advances both counters by one after its lines, so increment ends one past
            ' the last number the row used.
            increment += 1
            increment1 += 1

        Next

        ' Assigning to the function name sets the return value, which is every collected line,
        ' each ending in Environment.NewLine.
        TopOtherSection_CleanData = txt1.ToString()

    End Function

#End Region

End Class
End Namespace
