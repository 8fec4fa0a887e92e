' Validates the rows of the imprest worksheet in the spreadsheet control and copies each row that
' passes into dtImprestTemplate. A first pass counts the filled rows from sheet row 4. A second
' pass walks the same rows cell by cell across columns 0 to 25. Each cell's fill is reset to white
' before its column-specific check runs; the checks mark faulty cells red and report them through
' Assign_Red_PointRange_toCommApp_Excel. A bad serial number ends the method early. Otherwise the
' sheet is reactivated through ActivateSheetName9 on both the success and the exception paths.
Imports System.ComponentModel
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraSpreadsheet
Imports ExtExpress

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Private Sub UploadImprest()
        Try
            ' ck_fieldchange runs before the two counters are zeroed, so any values it leaves in
            ' cnt_ck_fieldchange or cnt_rowno_ck_fieldchange are overwritten on the next lines.
            ck_fieldchange()
            Dim rownum As Double = 2
            Dim columnno As Double = 1

            cnt_ck_fieldchange = 0
            cnt_rowno_ck_fieldchange = 0
            ' Every cell read below goes through ActiveWorksheet, so the imprest sheet must be
            ' made active before the data range and the loops use it.
            spd.ActiveWorksheet = spd.Workbook.Worksheets(ImprestSheetName)
            ' The BottomRowIndex of this range is the upper bound for both passes.
            Dim r As DevExpress.Spreadsheet.Range = spd.ActiveWorksheet.GetDataRange()
            Dim filled_row_count As Integer = 0
            CreatedDataTable("dtImprestTemplate", "dtImprestTemplate", "dtImprestTemplate")
            ' First pass counts rows from index 3 (sheet row 4) until columns 0, 2 and 3 are all
            ' blank. The blank row that stops it is not counted: data in indices 3 to 5 and a
            ' blank index 6 give filled_row_count = 3.
            For rownum = 3 To r.BottomRowIndex
                If Trim(spd.ActiveWorksheet.Cells(rownum, 0).DisplayText.ToString()) = "" And Trim(spd.ActiveWorksheet.Cells(rownum, 2).DisplayText.ToString()) = "" And Trim(spd.ActiveWorksheet.Cells(rownum, 3).DisplayText.ToString()) = "" Then Exit For
                filled_row_count = filled_row_count + 1
            Next
            ' The count is stored in a field for use outside this method; the serial check in
            ' column 0 compares against the local filled_row_count.
            TotalRow_Import = filled_row_count
            Dim lastrow1 As Integer
            lastrow1 = r.BottomRowIndex
            ' The second pass can end earlier than the first, because it stops on "Total:" in
            ' column 1 or on a blank column 0.
            For rownum = 3 To lastrow1
                ' Stops when this row's column 1 reads "Total:", so the total line is neither
                ' checked nor copied.
                If Trim(spd.ActiveWorksheet.Cells(rownum, 1).DisplayText.ToString()) = "Total:" Then Exit For

                If (Trim(spd.ActiveWorksheet.Cells(rownum, 0).DisplayText.ToString()) = "") And (Trim(spd.ActiveWorksheet.Cells(rownum, 1).DisplayText.ToString()) = "") Then Exit For ' to check if row is empty then stop processing(at the time of reading)
                If (Trim(spd.ActiveWorksheet.Cells(rownum, 0).DisplayText.ToString()) = "") Then Exit For ' to check if row is empty then stop processing(at the time of reading)
                ' columnno restarts at 0 for each row. The Do loop then runs 26 times, for columns
                ' 0 to 25. Columns 8, 14, 16 to 19, 24 and 25 are only whitened.
                columnno = 0
                Do
                    ' The cell is whitened before its check, so red left by an earlier upload is
                    ' cleared and only this run's findings stay visible.
                    spd.ActiveWorksheet.Cells(rownum, columnno).FillColor = Color.White ' to chk colour in excell

                    Select Case columnno
                        Case 0
                            itemfctrs = spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()
                            ' Only an upper bound is enforced here: with filled_row_count = 3, a
                            ' serial of "3" passes and "4" fails. Val of non-numeric text is 0 and
                            ' also passes.
                            If Val(itemfctrs) > filled_row_count Then
                                CType(spd.ActiveWorksheet.Cells(rownum, columnno), DevExpress.Spreadsheet.Range).FillColor = Color.Red
                                ' rownum + 1 turns the zero-based index into the row number shown
                                ' in the sheet, so index 3 is reported as row 4.
                                Assign_Red_PointRange_toCommApp_Excel(ImprestSheetName, rownum + 1, (spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()), "Sr. No should be in serial", spd.ActiveWorksheet.Cells(rownum, columnno).GetReferenceA1.ToString(), "Upload Imprest")
                                ' Exit Sub leaves the Try at once. This row is not added, and
                                ' AcceptChanges, ActivateSheetName9 and the second
                                ' CreatedDataTable call do not run.
                                Exit Sub
                            ElseIf itemfctrs = "" Then
                                CType(spd.ActiveWorksheet.Cells(rownum, columnno), DevExpress.Spreadsheet.Range).FillColor = Color.Red
                                Assign_Red_PointRange_toCommApp_Excel(ImprestSheetName, rownum + 1, (spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()), "Sr. No should be in serial", spd.ActiveWorksheet.Cells(rownum, columnno).GetReferenceA1.ToString(), "Upload Imprest")
                                Exit Sub
                            End If
                        Case 1, 2, 3, 4, 5, 6
                            If columnno = 1 Then
                                CheckAmountroundoff(rownum, columnno)
                            ElseIf columnno = 2 Then
                                CheckAmountroundoff(rownum, columnno)
                            ElseIf columnno = 3 Then
                                CheckAmountroundoff(rownum, columnno)
                            ElseIf columnno = 4 Then
                                CheckAmountroundoff(rownum, columnno)
                            ElseIf columnno = 5 Then
                                CheckAmountroundoff(rownum, columnno)
                            ElseIf columnno = 6 Then
                                CheckAmountroundoff(rownum, columnno)
                            End If

                        Case 7

                            CheckAmountChallan(rownum, columnno)

                            validate_directPayment(rownum, columnno)

                            ' If(…, "") turns a Nothing DisplayText into "", and Val("") is 0.
                            ' Column 7 values of "100" and "250.5" on two rows add 350.5 to
                            ' cnt_ck_fieldchange.
                            cnt_ck_fieldchange = cnt_ck_fieldchange + Val(If(spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString, ""))

                        Case 8

                        Case 9
                            If Trim(spd.ActiveWorksheet.Cells(rownum, 10).DisplayText.ToString) = "Manually" Then
                                If Trim(spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()) = "" Then
                                    ' MG_ActivationType is compared as a string here, character by
                                    ' character, unlike the CDbl comparisons in later columns.
                                    If MG_ActivationType >= "2018" Then
                                        ' This branch only reports the blank challan serial;
                                        ' unlike the other failures, it does not set the cell's
                                        ' fill to red.
                                        Assign_Red_PointRange_toCommApp_Excel(ImprestSheetName, rownum + 1, (spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()), "Selection of challan identification in ImportType is MANUALLY then challan serial number should not be blank.", spd.ActiveWorksheet.Cells(rownum, columnno).GetReferenceA1.ToString(), "Upload Imprest")
                                    End If
                                Else
                                    CheckChallanserial(rownum, columnno)
                                End If
                            Else
                                CheckChallanserial(rownum, columnno)
                            End If
                        Case 10
                            CheckCategory(rownum, columnno)
                            CheckDate(rownum, columnno)

                        Case 11
                            CheckSectionCode(rownum, columnno)

                        Case 12, 13
                            If columnno = 12 Then
                                If Trim(spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()) <> "" Then
                                    ' Length is measured after trimming, so "ABCDEF" (6
                                    ' characters) is marked red and "ABCDE" passes.
                                    If Len(Trim(spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText)) > 5 Then
                                        CType(spd.ActiveWorksheet.Cells(rownum, columnno), DevExpress.Spreadsheet.Range).FillColor = Color.Red
                                        Assign_Red_PointRange_toCommApp_Excel(ImprestSheetName, rownum + 1, (spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()), "Error (0504) :  Invalid TAN length in column 'Total TDS Amount = Ncr + Cr + Surcharge+ EduCess.'", spd.ActiveWorksheet.Cells(rownum, columnno).GetReferenceA1.ToString(), "Upload Imprest")
                                    End If
                                End If

                                ' The row fails when column 11 reads "Manually" and columns 12 and
                                ' 13 are both filled; only column 12 is coloured red.
                                If Trim(spd.ActiveWorksheet.Cells(rownum, 11).DisplayText.ToString()) = "Manually" _
                                    And Trim(spd.ActiveWorksheet.Cells(rownum, 12).DisplayText.ToString()) <> "" _
                                    And Trim(spd.ActiveWorksheet.Cells(rownum, 13).DisplayText.ToString()) <> "" Then
                                    CType((spd.ActiveWorksheet.Cells(rownum, columnno)), DevExpress.Spreadsheet.Range).FillColor = Color.Red
                                    Assign_Red_PointRange_toCommApp_Excel(ImprestSheetName, rownum + 1, (spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()), "Error (0504) :  Invalid TAN length in column 'Total TDS Amount = Ncr + Cr + Surcharge+ EduCess.'", spd.ActiveWorksheet.Cells(rownum, columnno).GetReferenceA1.ToString(), "Upload Imprest")
                                End If

                            ElseIf columnno = 13 Then
                                ' Column 13 is whitened again before its checks, so any red it
                                ' ends with comes from the checks below.
                                CType(spd.ActiveWorksheet.Cells(rownum, 13), DevExpress.Spreadsheet.Range).FillColor = Color.White
                                If Trim(spd.ActiveWorksheet.Cells(rownum, 11).DisplayText.ToString()) = "Manually" Then
                                    ' Single quotes in column 0's text are doubled so the filter
                                    ' expression stays well formed: A'B is searched as 'A''B'.
                                    If Me.cmb_Month13.Select("NatureName = '" & Replace(spd.ActiveWorksheet.Cells(rownum, 0).DisplayText, "'", "''") & "'").Length > 0 Then
                                        If Trim(spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()) = "" Then
                                            ' CDbl throws if MG_ActivationType is not numeric; the
                                            ' Catch block then hands the exception to errorWindow.
                                            If CDbl(MG_ActivationType) >= 2011 Then
                                                CType(spd.ActiveWorksheet.Cells(rownum, 13), DevExpress.Spreadsheet.Range).FillColor = Color.Red
                                                Assign_Red_PointRange_toCommApp_Excel(ImprestSheetName, rownum + 1, spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString(), "For Nature of Payment = 411 or 412 or 413 — challan head should be 1000", spd.ActiveWorksheet.Cells(rownum, 13).GetReferenceA1.ToString(), "Upload Imprest")
                                            End If
                                        End If
                                    End If
                                End If


                                ' A "Non Salary" row fails when both columns 12 and 13 are filled;
                                ' the red mark goes on column 13.
                                If Trim(spd.ActiveWorksheet.Cells(rownum, 11).DisplayText.ToString()) = "Non Salary" _
                                    And Trim(spd.ActiveWorksheet.Cells(rownum, 12).DisplayText.ToString()) <> "" _
                                    And Trim(spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()) <> "" Then
                                    CType(spd.ActiveWorksheet.Cells(rownum, 13), DevExpress.Spreadsheet.Range).FillColor = Color.Red
                                    Assign_Red_PointRange_toCommApp_Excel(ImprestSheetName, rownum + 1, (spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()), "For Nature of Payment = 411 or 412 or 413 — challan head should be 1000", spd.ActiveWorksheet.Cells(rownum, 13).GetReferenceA1.ToString(), "Upload Imprest")
                                End If

                            ElseIf Trim(spd.ActiveWorksheet.Cells(rownum, 12).DisplayText.ToString()) <> "Manually" Then
                                If Trim(spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()) <> "" Then


                                    If CDbl(MG_ActivationType) >= 2011 Then
                                        CType(spd.ActiveWorksheet.Cells(rownum, 14), DevExpress.Spreadsheet.Range).FillColor = Color.Red
                                        Assign_Red_PointRange_toCommApp_Excel(ImprestSheetName, rownum + 1, (spd.ActiveWorksheet.Cells(rownum, columnno).DisplayText.ToString()), "For Nature of Payment = 411 or 412 or 413 — challan head should be 1000", spd.ActiveWorksheet.Cells(rownum, 14).GetReferenceA1.ToString(), "Upload Imprest")
                                    End If


                                End If
                            End If
                            ' CheckChallan runs for both column 12 and column 13, after the checks
                            ' above for that column.
                            CheckChallan(rownum, columnno)

                        Case 14

                        Case 15
                            ' A cell that NullToBlank reads as blank is given an explicit
                            ' empty-string value.
                            If NullToBlank(spd.ActiveWorksheet.Cells(rownum, 15).Value) = "" Then

                                spd.ActiveWorksheet.Cells(rownum, 15).Value = ""
                            End If
                        Case 16
                            If (CDbl(MG_ActivationType)) > 2012 And (Val(rownum - 3) = (lastrow1 - 3)) Then

                            End If

                        Case 17
                        Case 18
                        Case 19
                        Case 20
                            ' Column 20 is overwritten with column 4's value as text, whatever it
                            ' held before.
                            spd.ActiveWorksheet.Cells(rownum, columnno).Value = spd.ActiveWorksheet.Cells(rownum, 4).Value.ToString
                        Case 21
                            ' Sums columns 5 and 6 only when MG_ActivationType is strictly between
                            ' 2011 and 2013. With 2012, 100 and 20 give 120; with 2013 the result
                            ' is 100.
                            If CDbl(MG_ActivationType) > 2011 And CDbl(MG_ActivationType) < 2013 Then
                                spd.ActiveWorksheet.Cells(rownum, columnno).Value = Val(spd.ActiveWorksheet.Cells(rownum, 5).Value.ToString) + Val(spd.ActiveWorksheet.Cells(rownum, 6).Value.ToString)
                            Else
                                spd.ActiveWorksheet.Cells(rownum, columnno).Value = Val(spd.ActiveWorksheet.Cells(rownum, 5).Value.ToString)
                            End If

                        Case 22
                            CType(spd.ActiveWorksheet.Cells(rownum, columnno), DevExpress.Spreadsheet.Range).FillColor = Color.White
                            ' Columns 22 and 23 get the same treatment: whitened, then passed to
                            ' checkRoundoff_Minused.
                            checkRoundoff_Minused(rownum, columnno)
                        Case 23

                            CType(spd.ActiveWorksheet.Cells(rownum, columnno), DevExpress.Spreadsheet.Range).FillColor = Color.White
                            checkRoundoff_Minused(rownum, columnno)
                    End Select

                    columnno = columnno + 1
                Loop While columnno <= 25
                ' This counts only rows that got through all 26 column steps, and it decides below
                ' whether AcceptChanges runs.
                cnt_rowno_ck_fieldchange = cnt_rowno_ck_fieldchange + 1


                Dim dr As System.Data.DataRow
                ' The row takes its columns from dtImprestTemplate's schema. It is filled from the
                ' sheet after validation, so values written into columns 20 and 21 are already in
                ' place.
                dr = dtImprestTemplate.NewRow
                dr.Item("srno") = Val(spd.ActiveWorksheet.Cells(rownum, 0).DisplayText)
                ' Minusflag comes from the cbo_minus field, so every row of one upload gets the
                ' same value.
                dr.Item("Minusflag") = cbo_minus
                ' Columns 1 to 15 are stored as display text, so they keep the cell's formatting
                ' rather than its raw value.
                dr.Item("Employeecode") = (spd.ActiveWorksheet.Cells(rownum, 1).DisplayText)
                dr.Item("PersonName") = ((spd.ActiveWorksheet.Cells(rownum, 2).DisplayText))
                dr.Item("PANNumber") = ((spd.ActiveWorksheet.Cells(rownum, 3).DisplayText))
                dr.Item("SectionCode") = ((spd.ActiveWorksheet.Cells(rownum, 4).DisplayText))
                dr.Item("NatureofPayment") = ((spd.ActiveWorksheet.Cells(rownum, 5).DisplayText))
                dr.Item("TDSAmount") = ((spd.ActiveWorksheet.Cells(rownum, 6).DisplayText))
                dr.Item("Surcharge") = ((spd.ActiveWorksheet.Cells(rownum, 7).DisplayText))
                dr.Item("ECess") = ((spd.ActiveWorksheet.Cells(rownum, 8).DisplayText))
                dr.Item("ImportType") = ((spd.ActiveWorksheet.Cells(rownum, 9).DisplayText))
                dr.Item("TotalTDSAmount") = ((spd.ActiveWorksheet.Cells(rownum, 10).DisplayText))
                dr.Item("ChallanSerialNo") = ((spd.ActiveWorksheet.Cells(rownum, 11).DisplayText))
                ' The item is late-bound Object, so Trim and UCase act on its text. " non salary "
                ' in column 11 matches, and a blank column 8 is replaced with "Upload Imprest".
                If UCase(dr.Item("ChallanSerialNo").Trim) = "NON SALARY" Then
                    If Trim(dr.Item("ECess").Trim) = "" Then
                        dr.Item("ECess") = "Upload Imprest"
                    End If
                End If
                dr.Item("DirectPaidAmount") = ((spd.ActiveWorksheet.Cells(rownum, 12).DisplayText))
                dr.Item("Paymentdate") = ((If(spd.ActiveWorksheet.Cells(rownum, 13).DisplayText, "")))
                dr.Item("Category") = ((If(spd.ActiveWorksheet.Cells(rownum, 14).DisplayText, "")))
                dr.Item("SectionCodeSalary") = ((If(spd.ActiveWorksheet.Cells(rownum, 15).DisplayText, "")))
                ' Columns 16 to 23 pass through Val: blank gives 0 and "12abc" gives 12.
                dr.Item("SectionCodeNonSalary") = Val(((If(spd.ActiveWorksheet.Cells(rownum, 16).DisplayText, ""))))
                dr.Item("ChallanCode") = Val(((If(spd.ActiveWorksheet.Cells(rownum, 17).DisplayText, ""))))
                dr.Item("TotalInterest") = Val(((If(spd.ActiveWorksheet.Cells(rownum, 18).DisplayText, ""))))
                dr.Item("InterestNCR") = Val(((If(spd.ActiveWorksheet.Cells(rownum, 19).DisplayText, ""))))
                dr.Item("InterestCR") = Val(((If(spd.ActiveWorksheet.Cells(rownum, 20).DisplayText, ""))))
                dr.Item("InterestSurcharge") = Val(((If(spd.ActiveWorksheet.Cells(rownum, 21).DisplayText, ""))))
                dr.Item("StatusBit") = Val(((If(spd.ActiveWorksheet.Cells(rownum, 22).DisplayText, ""))))
                dr.Item("ShortDeductionFlag") = Val(((If(spd.ActiveWorksheet.Cells(rownum, 23).DisplayText, ""))))
                ' Columns 24 and 25 are walked by the column loop but never stored in the row.
                dtImprestTemplate.Rows.Add(dr)
            Next
            ' AcceptChanges marks the added rows Unchanged. It is skipped when the loop added no
            ' rows.
            If cnt_rowno_ck_fieldchange > 0 Then
                dtImprestTemplate.AcceptChanges()
            End If
            ' ActivateSheetName9 is called here and again in Catch, so both exits through the end
            ' of the Try switch the sheet the same way.
            ActivateSheetName9()
            CreatedDataTable("ImprestTemplate", "ImprestUpload", "ImprestStatus")
        Catch ex As Exception
            ActivateSheetName9()
            ' The exception is passed with the form's name and errPro_Bo; dtImprestTemplate keeps
            ' any rows added before the failure.
            errorWindow(ex, Me.Name, errPro_Bo)
        End Try
    End Sub
End Class
End Namespace
