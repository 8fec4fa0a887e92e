' Validates one worksheet row for a tax-audit import. DeductorType picks a column layout and
' Form_Code picks a rule set, and the cells are then tested in a fixed order. The first failing
' test paints that cell red and passes HighlightTaxAuditCells the row, the cell's shown text, a
' message value and the cell's A1 reference. It then leaves, so each call flags at most one cell.
' The two DeductorType branches apply the same rules to columns shifted by one: 8, 9, 11, 12 and
' 13 in the first, and 9, 10, 12, 13 and 14 in the second.
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits Form

    ''' <summary>
    ''' iRowsI is passed straight to Worksheet.Cells as the row index, and column indexes start at 0
    ''' because column 0 is read below. The only effects are cell fill colors and whatever
    ''' HighlightTaxAuditCells records.
    ''' </summary>
    Private Sub TaxAuditMsg(ByVal iRowsI As Double, ByVal iRowsK As Double)
        ' Equality with this one c1 value selects the first column layout, and any other
        ' DeductorType falls to the Else branch.
        If DeductorType = c1("157fcb01de9c2b63039b1f15f176e0a25") Then

            ' Names do not match columns here: Field10 reads column 12, Field14 column 9, Field8
            ' column 8, Field15 column 13 and Field12 column 11.
            Dim Field10, Field14, Field12, Field15, Field8 As String
            ' DisplayText is the cell's formatted text, and Trim makes a cell holding only spaces
            ' count as empty in every test below.
            Field10 = Trim(Worksheet.Cells(iRowsI, 12).DisplayText.ToString)
            Field14 = Trim(Worksheet.Cells(iRowsI, 9).DisplayText.ToString)
            Field8 = Trim(Worksheet.Cells(iRowsI, 8).DisplayText.ToString)
            Field15 = Trim(Worksheet.Cells(iRowsI, 13).DisplayText.ToString)
            Field12 = Trim(Worksheet.Cells(iRowsI, 11).DisplayText.ToString)

            ' VB Or does not short-circuit, so all eight c1 calls run even after one matches, and
            ' the block applies when Form_Code equals any of them.
            If Form_Code = c1("0eaaeec9d951427243a0ad771d5cc74f5") Or Form_Code = c1("0b32a8133016e2ece6ff85b8d4fd7ba4f") Or Form_Code = c1("08760f5f93fdc2f8b967985db9c40746e") Or Form_Code = c1("0219e767ef0ba15c0ed55f0b4086868c1") Or Form_Code = c1("072900923676358cd453d51d18dab6644") Or Form_Code = c1("0b72d60b09b33e71adc473dfdafba6415") Or Form_Code = c1("0ca0bad1434c9253ac50d0642f18382a2") Or Form_Code = c1("0d839b8a7b901bd1d76f0d914296859bc") Then
                ' Column 11 must be filled and must not equal the c1 value tested here; either
                ' failure flags column 11 and stops.
                If Field12 = "" Or Field12 = c1("1ad6584cdfc15d4e161ee5f5e62f0316d") Then
                    Worksheet.Cells(iRowsI, 11).FillColor = Color.Red
                    ' Every call below follows this pattern: a fixed leading value, the row, the
                    ' untrimmed cell text, a rule-specific message value, the cell's A1 address
                    ' and a fixed trailing value.
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 11).DisplayText.ToString, c1("0592e2176f95bf78fec0141e81f00ddc7"), Worksheet.Cells(iRowsI, 11).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Len(Field10) <= 0 Then
                    Worksheet.Cells(iRowsI, 12).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 12).DisplayText.ToString, c1("04cd714a0a1d32ac7844f07f4e7d0e0df"), Worksheet.Cells(iRowsI, 12).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Len(Field10) > 5 Then
                    Worksheet.Cells(iRowsI, 12).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 12).DisplayText.ToString, c1("04cd714a0a1d32ac7844f07f4e7d0e0df"), Worksheet.Cells(iRowsI, 12).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Field14 = "" Then
                    Worksheet.Cells(iRowsI, 9).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 9).DisplayText.ToString, c1("010ed38020263ce3ab305fd9bd3861fd0"), Worksheet.Cells(iRowsI, 9).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Field8 <> "" AndAlso Field15 <> "" Then
                    Worksheet.Cells(iRowsI, 13).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 13).DisplayText.ToString, c1("061eee7c6546537a2d99dd00920c496e2"), Worksheet.Cells(iRowsI, 13).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                End If

            ElseIf Form_Code = c1("29911") Or Form_Code = c1("38480") Or Form_Code = c1("38483") Or Form_Code = c1("38486") Or Form_Code = c1("38489") Or Form_Code = c1("38492") Or Form_Code = c1("38495") Or Form_Code = c1("32419") Then
                ' A filter string is built around the row's column 0 text and run through
                ' ddCertNo.Select. A non-empty result enables the checks just below; otherwise
                ' control goes to the ElseIf after the inner End If.
                If ddCertNo.Select(c1("32335") + Worksheet.Cells(iRowsI, 0).DisplayText + c1("13812")).Length > 0 Then
                    ' Only emptiness is tested in this branch. Any column 11 value other than the
                    ' one on the next branch passes without further checks.
                    If Field12 = "" Then
                        Worksheet.Cells(iRowsI, 11).FillColor = Color.Red
                        HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 11).DisplayText.ToString, c1("0592e2176f95bf78fec0141e81f00ddc7"), Worksheet.Cells(iRowsI, 11).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                        Exit Sub
                    ElseIf Field12 = c1("32419") Then
                        If Field10 = "" Then
                            Worksheet.Cells(iRowsI, 12).FillColor = Color.Red
                            HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 12).DisplayText.ToString, c1("04cd714a0a1d32ac7844f07f4e7d0e0df"), Worksheet.Cells(iRowsI, 12).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                            Exit Sub
                        ElseIf Field14 = "" Then
                            Worksheet.Cells(iRowsI, 9).FillColor = Color.Red
                            HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 9).DisplayText.ToString, c1("010ed38020263ce3ab305fd9bd3861fd0"), Worksheet.Cells(iRowsI, 9).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                            Exit Sub
                        ElseIf Field8 = "" Then

                        End If
                    End If
                ElseIf Field12 = c1("1ad6584cdfc15d4e161ee5f5e62f0316d") Then
                    If Field14 <> "" Then
                        ' A filled column 9 is reset to white, clearing any red left by an earlier
                        ' call, and the checks end before column 12 is examined.
                        Worksheet.Cells(iRowsI, 9).FillColor = Color.White
                        Exit Sub
                    ElseIf Field10 <> "" Then
                        Worksheet.Cells(iRowsI, 12).FillColor = Color.Red
                        HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 12).DisplayText.ToString, c1("04cd714a0a1d32ac7844f07f4e7d0e0df"), Worksheet.Cells(iRowsI, 12).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                        Exit Sub
                    End If
                End If
            End If
        Else
            ' In this layout the names match their column numbers, each one column right of its
            ' equivalent in the first layout.
            Dim Field13, Field10, Field9, Field14 As String
            Field13 = Trim(Worksheet.Cells(iRowsI, 13).DisplayText.ToString)
            Field10 = Trim(Worksheet.Cells(iRowsI, 10).DisplayText.ToString)
            Field9 = Trim(Worksheet.Cells(iRowsI, 9).DisplayText.ToString)
            Field14 = Trim(Worksheet.Cells(iRowsI, 14).DisplayText.ToString)
            Dim Field12 As String = Trim(Worksheet.Cells(iRowsI, 12).DisplayText.ToString)

            ' Uses the same eight Form_Code values and rule order as the first layout: column 12
            ' valid, column 13 of one to five characters, column 10 filled, then columns 9 and 14
            ' not both filled.
            If Form_Code = c1("0eaaeec9d951427243a0ad771d5cc74f5") Or Form_Code = c1("0b32a8133016e2ece6ff85b8d4fd7ba4f") Or Form_Code = c1("08760f5f93fdc2f8b967985db9c40746e") Or Form_Code = c1("0219e767ef0ba15c0ed55f0b4086868c1") Or Form_Code = c1("072900923676358cd453d51d18dab6644") Or Form_Code = c1("0b72d60b09b33e71adc473dfdafba6415") Or Form_Code = c1("0ca0bad1434c9253ac50d0642f18382a2") Or Form_Code = c1("0d839b8a7b901bd1d76f0d914296859bc") Then
                If Field12 = "" Or Field12 = c1("1ad6584cdfc15d4e161ee5f5e62f0316d") Then
                    Worksheet.Cells(iRowsI, 12).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 12).DisplayText.ToString, c1("0592e2176f95bf78fec0141e81f00ddc7"), Worksheet.Cells(iRowsI, 12).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Len(Field13) <= 0 Then
                    Worksheet.Cells(iRowsI, 13).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 13).DisplayText.ToString, c1("04cd714a0a1d32ac7844f07f4e7d0e0df"), Worksheet.Cells(iRowsI, 13).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Len(Field13) > 5 Then
                    Worksheet.Cells(iRowsI, 13).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 13).DisplayText.ToString, c1("04cd714a0a1d32ac7844f07f4e7d0e0df"), Worksheet.Cells(iRowsI, 13).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Field10 = "" Then
                    Worksheet.Cells(iRowsI, 10).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 10).DisplayText.ToString, c1("010ed38020263ce3ab305fd9bd3861fd0"), Worksheet.Cells(iRowsI, 10).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Field9 <> "" AndAlso Field14 <> "" Then
                    Worksheet.Cells(iRowsI, 14).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 14).DisplayText.ToString, c1("061eee7c6546537a2d99dd00920c496e2"), Worksheet.Cells(iRowsI, 14).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                End If

            ElseIf Form_Code = c1("29911") Or Form_Code = c1("38480") Or Form_Code = c1("38483") Or Form_Code = c1("38486") Or Form_Code = c1("38489") Or Form_Code = c1("38492") Or Form_Code = c1("38495") Or Form_Code = c1("32419") Then
                ' This layout has no ddCertNo lookup, so the column 12 tests run for every row
                ' with these Form_Codes.
                If Field12 = "" Then
                    Worksheet.Cells(iRowsI, 12).FillColor = Color.Red
                    HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 12).DisplayText.ToString, c1("0592e2176f95bf78fec0141e81f00ddc7"), Worksheet.Cells(iRowsI, 12).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                    Exit Sub
                ElseIf Field12 = c1("32419") Then
                    ' Column 13 and then column 10 are required when column 12 holds this value.
                    If Field13 = "" Then
                        Worksheet.Cells(iRowsI, 13).FillColor = Color.Red
                        HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 13).DisplayText.ToString, c1("04cd714a0a1d32ac7844f07f4e7d0e0df"), Worksheet.Cells(iRowsI, 13).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                        Exit Sub
                    ElseIf Field10 = "" Then
                        Worksheet.Cells(iRowsI, 10).FillColor = Color.Red
                        HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 10).DisplayText.ToString, c1("010ed38020263ce3ab305fd9bd3861fd0"), Worksheet.Cells(iRowsI, 10).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                        Exit Sub
                    ElseIf Field9 = "" Then

                    End If
                ElseIf Field12 = c1("1ad6584cdfc15d4e161ee5f5e62f0316d") Then
                    ' Mirrors the first layout's no-lookup branch: a filled column 10 is painted
                    ' white and accepted, and column 13 is then not checked.
                    If Field10 <> "" Then
                        Worksheet.Cells(iRowsI, 10).FillColor = Color.White
                        Exit Sub
                    ElseIf Field13 <> "" Then
                        ' Column 10 is empty here, so any text in column 13 is flagged.
                        Worksheet.Cells(iRowsI, 13).FillColor = Color.Red
                        HighlightTaxAuditCells(c1("0c286533c56719a06707841d0f8917fd9"), iRowsI, Worksheet.Cells(iRowsI, 13).DisplayText.ToString, c1("04cd714a0a1d32ac7844f07f4e7d0e0df"), Worksheet.Cells(iRowsI, 13).GetReferenceA1.ToString, c1("17cae45f6d8b6e3f188a2d5fb2d81f4f3"))
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub
End Class
End Namespace
