' Runs the Excel verification for the Verify Data button and menu item. It first prepares a
' working copy of the template through FileCopyFROMETDSTemplatePath. It then reads the year from
' the Buttons sheet of SpreadsheetControl1 and may refresh the XML version files. Next it binds
' the Buttons, Pay_Deduct and Pay_Deduct_SCH sheets to form-level fields, sets the captions for
' the gblFinancialYear layout and re-applies the Pay_Deduct filter. Finally it calls
' VerifyData_Brasatia_ETDS and uses the LVErrorList count to decide between showing the error
' panel and asking to protect, apply defaults and save.
Imports ExtExpress.ExportExcel
Imports System.IO
Imports unvell.ReoGrid
Imports unvell.ReoGrid.IO
Imports unvell.ReoGrid.IO.OpenXML
Imports unvell.ReoGrid.IO.OpenXML.Schema
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Editor
Imports System.Xml
Imports CRMWebUtility
Imports System.Drawing.Imaging
Imports DevExpress.Spreadsheet
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sender and e are passed on to btn_Save_Click and SaveVerifiedData. A failed copy and the
    ''' 2020+ case without etdsImsTds jump to VerifyEnd. Every Exit Sub inside the Try skips the
    ''' VerifyEnd logging and the showsuccessform reset.
    ''' </summary>
    Public Sub BtnVerify_Click(sender As Object, e As EventArgs) Handles VerifyDataToolStripMenuItem.Click, BtnVerifyData.Click

        Dim verifyload As String = Application.StartupPath & "\" & "VerifyData_Brasatia_ETDS.XML"
        Dim l_objXMLinner As XmlDocument = New XmlDocument()
        Try
            Dim prwPath As String
            ' The COM FileSystemObject is used here only for the FolderExists and FileExists
            ' checks below.
            Dim setupdata As Scripting.FileSystemObject = New Scripting.FileSystemObject
            globalConfirmationEmailFlag = True

            writeErrorLog("Verification Process started", "Error while starting Verification Process", "")
            writeErrorLog("Verification Process started", "Error while Preparing Verification utility", "")
            writeErrorLog("Excel Verification", "Reading PRW folder path", "Success")
            ' Whether this folder exists decides which of the two preparation branches below runs.
            prwPath = GetPrwFolderPath()
            writeErrorLog("Preparing Excel file", "PRW folder : " & prwPath, "Success")
            writeErrorLog("")

            ' The result is joined directly with "PRWXML\", so it must end with a separator. For
            ' example, "C:\" gives "C:\PRWXML\TDSXML\TDS_FY_Name.xml".
            Dim driverName As String = SystemDriveRoot()

            PrwReportPreview = True

            ' Both branches call FileCopyFROMETDSTemplatePath(prwPath, 1) with the same arguments
            ' and handle failure the same way. Only the missing-folder branch also chooses an
            ' XMLPath.
            If setupdata.FolderExists(prwPath) = True Then

                writeErrorLog("Preparing Excel file", "Error while Preparing Excel file", "Success")
                ' On failure, both flags are cleared and the user is told. Control then jumps to
                ' VerifyEnd, so no sheet is loaded.
                If FileCopyFROMETDSTemplatePath(prwPath, 1) = False Then
                    PrwReportPreview = False
                    Dim msgResult As MsgBoxResult = MsgBox("File copy failed Plese update the Structure & restart the application", MsgBoxStyle.OkOnly)
                    globalConfirmationEmailFlag = False
                    GoTo VerifyEnd
                End If
            Else
                Dim XMLPath As String
                ' The TDS file is used if it exists. Otherwise the ETDS path is taken without
                ' checking that it exists. XMLPath is not read again in this method.
                If setupdata.FileExists(driverName + "PRWXML\" + "TDSXML\" + "TDS_FY_Name.xml") Then
                    XMLPath = driverName + "PRWXML\" + "TDSXML\" + "TDS_FY_Name.xml"
                Else
                    XMLPath = driverName + "PRWXML\" + "ETDSXML\" + "ETDS_FY_Name.xml"
                End If


                writeErrorLog("Preparing Excel file", "Error while Preparing Excel file", "Success")
                If FileCopyFROMETDSTemplatePath(prwPath, 1) = False Then

                    PrwReportPreview = False
                    Dim msgResult As MsgBoxResult = MsgBox("File copy failed Plese update the Structure & restart the application", MsgBoxStyle.OkOnly)
                    globalConfirmationEmailFlag = False
                    GoTo VerifyEnd
                End If
            End If

            writeErrorLog("Excel file prepared", "Report preview : " & PrwReportPreview, "Success")

            ' This gates all sheet loading and verification. When it is False, execution goes
            ' straight to VerifyEnd.
            If globalConfirmationEmailFlag Then
                BtnDtls = SpreadsheetControl1.Document.Worksheets("Buttons")
                Dim vFinYear As Integer
                ' The gblFinancialYear text chooses which row of column B holds the year. Cells
                ' are zero-based, so Cells(30, 1) is B31, Cells(29, 1) is B30 and Cells(28, 1) is
                ' B29.
                If gblFinancialYear = "2017-2018" Then
                    ' The year row depends on the layout: index 30, 29 or 28. Val of the first four characters
                    ' turns "2021-22" into 2021. Text that is not numeric gives 0, which skips
                    ' both of the 2020+ branches.
                    vFinYear = CInt(Val(Strings.Left(BtnDtls.Cells(30, 1).DisplayText.ToString(), 4)))
                ElseIf gblFinancialYear = "2018-2019" Then
                    vFinYear = CInt(Val(Strings.Left(BtnDtls.Cells(29, 1).DisplayText.ToString(), 4)))
                Else
                    vFinYear = CInt(Val(Strings.Left(BtnDtls.Cells(28, 1).DisplayText.ToString(), 4)))
                End If
                ' These shared fields hold the start and end years. A sheet year of 2021 gives
                ' 2021 and 2022.
                prwfinyear = vFinYear
                prwfinyearTo = vFinYear + 1

                ' Both conditions are evaluated because And is used. The refresh in this branch
                ' runs only when the internet is reachable and WebXMLVersion is still 0.
                If vFinYear >= 2020 And etdsImsTds Then
                    If IsInternetAvailable() AndAlso WebXMLVersion = 0 Then
                        GetWebXMLVersion()
                        UpdateXMLFiles_IfAvailable()
                        DisplayXMLVersion()
                    End If

                    ' When the local version is below 3.3 there are three outcomes. A newer web
                    ' version sets etdsverifyexcelform and tries the refresh again, for example
                    ' local 3.1 with web 3.2. An equal version only sets the flag. An older web
                    ' version changes nothing.
                    If LocalXMLVersion < 3.3 Then
                        If WebXMLVersion > LocalXMLVersion Then
                            etdsverifyexcelform = True
                            If IsInternetAvailable() Then
                                GetWebXMLVersion()
                                UpdateXMLFiles_IfAvailable()
                                DisplayXMLVersion()
                            Else
                                ' Without a connection this only logs the message, and
                                ' verification continues with the local files.
                                writeErrorLog("The excel verification utility is not available, please click 'Save' and proceed.", "Internet connection is not available", "Confirm")
                            End If
                        ElseIf WebXMLVersion = LocalXMLVersion Then

                            etdsverifyexcelform = True

                        End If

                    End If
                ElseIf vFinYear >= 2020 And Not etdsImsTds Then
                    ' For 2020+ without etdsImsTds, the method shows the message and runs the save
                    ' handler with the same sender and e. It then jumps to VerifyEnd, so
                    ' VerifyData_Brasatia_ETDS is never called.
                    DisplayXMLVersion()
                    Dim msgResult As MsgBoxResult = MsgBox("File copy failed Plese update the Structure & restart the application", MsgBoxStyle.OkOnly)
                    btn_Save_Click(sender, e)
                    GoTo VerifyEnd


                End If
                ' This is reached for years below 2020, and for 2020+ when etdsImsTds is set.
                DisplayXMLVersion()


                writeErrorLog("Preparing Verification utility", "Error while Preparing Verification utility", "Success")


                ' The worker starts only when it is idle, so a second click during a run does not
                ' restart it. It runs alongside the rest of this method.
                If Not BkgdworkerBlockCd.IsBusy Then
                    BkgdworkerBlockCd.RunWorkerAsync()
                End If

                writeErrorLog("Loading Excel file in browser", "Loading Excel file in browser", "Started")

                pnlErrorList.Visible = False
                groupBox2.Top = 629
                groupBox2.Height = 55

                ExcelDocument = SpreadsheetControl1.Document

                writeErrorLog("Loading Excel file in browser", "Error while Preparing Excel file in browser", "Failure")

                ' Both branches assign the same three sheets; only the order of assignment
                ' differs.
                If gblFinancialYear = "2017-2018" Then
                    PayDeductDtls = ExcelDocument.Worksheets("Pay_Deduct")
                    PayDeductDtlsSCH = ExcelDocument.Worksheets("Pay_Deduct_SCH")
                    BtnDtls = ExcelDocument.Worksheets("Buttons")
                Else
                    BtnDtls = ExcelDocument.Worksheets("Buttons")
                    PayDeductDtls = ExcelDocument.Worksheets("Pay_Deduct")
                    PayDeductDtlsSCH = ExcelDocument.Worksheets("Pay_Deduct_SCH")
                End If
                writeErrorLog("Loading Excel file in browser", "Error while Preparing Excel file in browser", "Success")

                ' regAssesseeName comes from cell B1 of the Buttons sheet.
                regAssesseeName = BtnDtls.Cells(0, 1).DisplayText.ToString()
                Dim lastrowAll As Integer
                Dim myRangeAll As DevExpress.Spreadsheet.Range

                ' Each year branch builds the captions from B3, the year row for that layout and
                ' B32. When B3 is empty, a generic title is used and the name labels are cleared.
                If gblFinancialYear = "2017-2018" Then
                    lblAssessName.Text = BtnDtls.Cells(2, 1).DisplayText.ToString()
                    lblFinYear.Text = BtnDtls.Cells(30, 1).DisplayText.ToString()
                    Label6.Text = gblFinancialYear
                    Label5.Text = BtnDtls.Cells(31, 1).DisplayText.ToString()
                    If BtnDtls.Cells(2, 1).DisplayText.ToString() <> "" Then
                        ' The title contains a literal tab character before "Quarter".
                        Me.Text = "Excel Verification Utility for " + BtnDtls.Cells(2, 1).DisplayText.ToString() + " (PAN - " + BtnDtls.Cells(30, 1).DisplayText.ToString() + ")" + " for financial year " + gblFinancialYear + "	Quarter : " + BtnDtls.Cells(31, 1).DisplayText.ToString() + " " + " UserId : " & regPhoneNumber
                    Else
                        Me.Text = "Excel Verification Utility " + " " + " UserId : " & regPhoneNumber
                        Label3.Text = ""
                        lblAssessName.Text = ""

                    End If

                    PayDeductDtls = ExcelDocument.Worksheets("Pay_Deduct")
                    Dim rng As DevExpress.Spreadsheet.Range = PayDeductDtls.GetDataRange()



                    ' BottomRowIndex is zero-based, so adding 1 gives the last used row number.
                    ' For example, an index of 9 gives A3:HL10. The filter is applied only when
                    ' the index is above 2, meaning at least one row below row 3. Sort(0, False)
                    ' sorts ascending on the first column of the range.
                    Dim lastrow As Integer = 0
                    lastrow = rng.BottomRowIndex
                    Dim myRange As DevExpress.Spreadsheet.Range = PayDeductDtls.Range("A3:HL" & lastrow + 1)
                    If lastrow > 2 Then
                        PayDeductDtls.AutoFilter.Apply(myRange)


                        PayDeductDtls.AutoFilter.SortState.Sort(0, False)


                    End If

                    lastrow = 0
                    lastrow = PayDeductDtlsSCH.GetDataRange().BottomRowIndex

                    Vyear = Strings.Left(BtnDtls.Cells(30, 1).DisplayText.ToString, 4)
                    Vtype = BtnDtls.Cells(31, 1).DisplayText.ToString()

                    ' An empty year shows the message and leaves the method without reaching
                    ' VerifyEnd.
                    If Vyear = "" Then
                        Dim msgResult As MsgBoxResult = MsgBox("Incorrect Quater-Information, please enter Year as 4 digits", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If

                    ' From 2023 onward, for an exact "QUATERLY" value, cell CN1 (column index 91)
                    ' must hold the marker sentence. The comparison trims both sides of case.
                    ' Otherwise the method exits.
                    If Val(Vyear) >= 2023 And Vtype = "QUATERLY" Then
                        PayDeductSCH = ExcelDocument.Worksheets("Pay_Deduct_SCH")
                        If PayDeductSCH.Cells(0, 91).DisplayText.Trim.ToUpper() <> "THIS SHEET IS TO BE DELETED BEFORE SAVE".ToUpper() Then
                            Dim msgResult As MsgBoxResult = MsgBox("Incorrect Excel Format, please download template attached for Download and enter required details. ", MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If
                    End If


                    If BtnDtls.Cells(31, 1).DisplayText.ToString().ToUpper.Trim = "QUATERLY" Then
                        PayDeductSCH = ExcelDocument.Worksheets("Pay_Deduct_SCH")
                        lastrow = PayDeductSCH.GetDataRange().BottomRowIndex
                        ' Columns BR, BS, BU and BV, from row 3 to the last used row, are set to
                        ' text format "@". This is applied only when B32 reads QUATERLY after
                        ' trimming.
                        PayDeductSCH.Range("BR3:BR" & lastrow + 1).NumberFormat = "@"
                        PayDeductSCH.Range("BS3:BS" & lastrow + 1).NumberFormat = "@"
                        PayDeductSCH.Range("BU3:BU" & lastrow + 1).NumberFormat = "@"
                        PayDeductSCH.Range("BV3:BV" & lastrow + 1).NumberFormat = "@"
                    End If

                    ' rng1 covers A1:BL down to the last used row of Pay_Deduct_SCH.
                    Dim rng1 As DevExpress.Spreadsheet.Range = PayDeductDtlsSCH.Range("A1:BL" & lastrow + 1)

                ElseIf gblFinancialYear = "2018-2019" Then
                    lblAssessName.Text = BtnDtls.Cells(2, 1).DisplayText.ToString()
                    lblFinYear.Text = BtnDtls.Cells(29, 1).DisplayText.ToString()

                    Label6.Text = gblFinancialYear
                    Label5.Text = BtnDtls.Cells(31, 1).DisplayText.ToString()
                    If BtnDtls.Cells(2, 1).DisplayText.ToString() <> "" Then
                        Me.Text = "Excel Verification Utility for " + BtnDtls.Cells(2, 1).DisplayText.ToString() + " (PAN - " + BtnDtls.Cells(29, 1).DisplayText.ToString() + ")" + " for financial year " + gblFinancialYear + "	Quarter : " + BtnDtls.Cells(31, 1).DisplayText.ToString() + " " + " UserId : " & regPhoneNumber
                    Else
                        Me.Text = "Excel Verification Utility " + " " + " UserId : " & regPhoneNumber
                        Label3.Text = ""
                        lblAssessName.Text = ""

                    End If

                    ' The 2018-2019 layout only selects A1 and measures both sheets. No filter is
                    ' applied in this branch.
                    PayDeductDtlsSCH.SelectedCell = PayDeductDtlsSCH.Range("A1")

                    PayDeductDtls = ExcelDocument.Worksheets("Pay_Deduct")
                    Dim detLstng1 As Integer = PayDeductDtls.GetDataRange().BottomRowIndex
                    Dim lastrowSCH1 As Integer = PayDeductDtlsSCH.GetDataRange().BottomRowIndex
                ElseIf gblFinancialYear = "2019-2020" Then
                    writeErrorLog("Excel Verification", "Excel Verification", "Loading assessee details")
                    lblAssessName.Text = BtnDtls.Cells(2, 1).DisplayText.ToString()
                    lblFinYear.Text = BtnDtls.Cells(28, 1).DisplayText.ToString()
                    Label6.Text = gblFinancialYear
                    Label5.Text = BtnDtls.Cells(31, 1).DisplayText.ToString()
                    If BtnDtls.Cells(2, 1).DisplayText.ToString() <> "" Then
                        Me.Text = "Excel Verification Utility for " + BtnDtls.Cells(2, 1).DisplayText.ToString() + " (PAN - " + BtnDtls.Cells(28, 1).DisplayText.ToString() + ")" + " for financial year " + gblFinancialYear + "	Quarter : " + BtnDtls.Cells(31, 1).DisplayText.ToString() + " " + " UserId : " & regPhoneNumber
                    Else
                        Me.Text = "Excel Verification Utility " + " " + " UserId : " & regPhoneNumber
                        Label3.Text = ""
                        lblAssessName.Text = ""

                    End If

                    Dim i1 As Integer = 0



                    ' This is the same filter and ascending sort as the 2017-2018 branch, over
                    ' A3:HL, applied when the bottom index exceeds 2.
                    PayDeductDtlsSCH.SelectedCell = PayDeductDtlsSCH.Range("A1")
                    PayDeductDtls = ExcelDocument.Worksheets("Pay_Deduct")
                    Dim rng5 As DevExpress.Spreadsheet.Range = PayDeductDtls.GetDataRange()
                    i1 = 0
                    i1 = rng5.BottomRowIndex
                    Dim myRange1 As DevExpress.Spreadsheet.Range = PayDeductDtls.Range("A3:HL" & i1 + 1)
                    If i1 > 2 Then
                        PayDeductDtls.AutoFilter.Apply(myRange1)
                        PayDeductDtls.AutoFilter.SortState.Sort(0, False)
                    End If
                    i1 = 0
                    i1 = PayDeductDtlsSCH.GetDataRange().BottomRowIndex

                Else
                    ' This branch covers all other years. It re-fetches the SCH and Buttons sheets
                    ' and filters up to column JO instead of HL.
                    PayDeductDtlsSCH = ExcelDocument.Worksheets("Pay_Deduct_SCH")
                    BtnDtls = ExcelDocument.Worksheets("Buttons")
                    lblAssessName.Text = BtnDtls.Cells(2, 1).DisplayText.ToString()
                    lblFinYear.Text = BtnDtls.Cells(28, 1).DisplayText.ToString()
                    Label6.Text = gblFinancialYear
                    Label5.Text = BtnDtls.Cells(31, 1).DisplayText.ToString()
                    If BtnDtls.Cells(2, 1).DisplayText.ToString() <> "" Then
                        Me.Text = "Excel Verification Utility for " + BtnDtls.Cells(2, 1).DisplayText.ToString() + " (PAN - " + BtnDtls.Cells(28, 1).DisplayText.ToString() + ")" + " for financial year " + gblFinancialYear + "	Quarter : " + BtnDtls.Cells(31, 1).DisplayText.ToString() + " " + " UserId : " & regPhoneNumber
                    Else
                        Me.Text = "Excel Verification Utility " + " " + " UserId : " & regPhoneNumber
                        Label3.Text = ""
                        lblAssessName.Text = ""

                    End If


                    Dim i1 As Integer = 0

                    PayDeductDtlsSCH.SelectedCell = PayDeductDtlsSCH.Range("A1")
                    PayDeductDtls = ExcelDocument.Worksheets("Pay_Deduct")
                    Dim rng5 As DevExpress.Spreadsheet.Range = PayDeductDtls.GetDataRange()
                    i1 = 0
                    i1 = rng5.BottomRowIndex
                    Dim myRange1 As DevExpress.Spreadsheet.Range = PayDeductDtls.Range("A3:JO" & i1 + 1)
                    If i1 > 2 Then
                        PayDeductDtls.AutoFilter.Apply(myRange1)
                        PayDeductDtls.AutoFilter.SortState.Sort(0, False)
                    End If
                    i1 = 0
                    i1 = PayDeductDtlsSCH.GetDataRange().BottomRowIndex
                End If


                ' The list is cleared so the counts read after VerifyData_Brasatia_ETDS begin from
                ' an empty list.
                LVErrorList.Items.Clear()

                writeErrorLog("Disabling AutoFilter.", "Error while disabling autofilter Information.", "Success")
                ' Both filters are switched off here. Only Pay_Deduct is filtered again below, so
                ' Pay_Deduct_SCH stays unfiltered.
                PayDeductDtlsSCH.AutoFilter.Disable()
                PayDeductDtls.AutoFilter.Disable()

                writeErrorLog("Verification Process started", "Verification Completed, click on Save Button to CONTINUE_ NOT required if saved once already or if no records are there ", "")
                writeErrorLog("Disabling button Protection.", "Error while disabling button Information.", "Success")
                writeErrorLog("Calling VerifyData_Brasatia_ETDS function to kick in Verfication process.", "Error while calling VerifyData_Brasatia_ETDS process.", "Success")

                PayDeductDtls = ExcelDocument.Worksheets("Pay_Deduct")
                ' Cells A1 and B1 of Pay_Deduct are reset to General format before verification.
                PayDeductDtls.Range("A1:A1").NumberFormat = "General"
                PayDeductDtls.Range("B1:B1").NumberFormat = "General"
                Dim rngAll As DevExpress.Spreadsheet.Range = PayDeductDtls.GetDataRange()
                lastrowAll = 0
                lastrowAll = rngAll.BottomRowIndex
                ' This re-applies the filter and sort right before VerifyData_Brasatia_ETDS, after
                ' both filters were disabled above.
                myRangeAll = PayDeductDtls.Range("A3:HL" & lastrowAll + 1)
                If lastrowAll > 2 Then
                    PayDeductDtls.AutoFilter.Apply(myRangeAll)
                    PayDeductDtls.AutoFilter.SortState.Sort(0, False)
                End If
                ExcelDocument.EndUpdate()

                ' VindexCrtLog is cleared just before each verification run.
                VindexCrtLog = False
                VerifyData_Brasatia_ETDS()
                DisplayXMLVersion()

                ' If the preview flag is now False, the method exits before the summary logging
                ' and without reaching VerifyEnd.
                If PrwReportPreview = False Then
                    Exit Sub
                End If

                writeErrorLog("Verification Process Completed", "Verification Process Completed", "Total number of errors : " & LVErrorList.Items.Count & " ( View in Error List Summary and Detail Report )" & showsuccessform)
                writeErrorLog("Preparing Verification utility", "Verification Completed, click on Save Button to CONTINUE_ NOT required if saved once already or if no records are there ", "")


                ' An empty error list leads to the confirmation and save path. Any entries lead to
                ' the Else branch, which shows the error panel.
                If LVErrorList.Items.Count = 0 Then
                    groupBox2.Height = 55

                    writeErrorLog("Verification Completed", "Verification Completed", "Total number of errors : " & LVErrorList.Items.Count & " ( View in Error List Summary and Detail Report )" & showsuccessform)
                    ' A non-corporate user with a PayloadFileSize above 100001 leaves before the
                    ' prompt. For example, 150000 exits here for a non-corporate user but
                    ' continues for a corporate user.
                    If Not prwCorporateUser AndAlso PayloadFileSize > 100001 Then
                        Exit Sub
                    End If
                    ' The default button is Button2 (No), so pressing Enter skips the save path.
                    rslt2 = MessageBox.Show("For uploading your return at tin NSDL portal please ensure you have verified your excel data by clicking on Verify Data button" + System.Environment.NewLine + "In case you have received any error or warning message, address the same before proceeding with CONTINUE. Incase no error or warning message is received please proceed with CONTINUE.", "Excel Verification Utility", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    If rslt2 = Windows.Forms.DialogResult.Yes Then
                        ' Each financial year gets its own protection and previous-quarter
                        ' defaults. Only 2018-2019 calls ProtectAllWorkSheets, and 2019-2020 and
                        ' later apply defaults only.
                        If gblFinancialYear = "2017-2018" Then
                            ProtectWorkSheets()
                            SetDefaultForPrevQtrsFY2017_2018()
                            If Vtype = "QUATERLY" Then
                                If Val(Vyear) >= 2018 Then
                                    SetProtectionOnFormulaCells()

                                    ProtectFormulaWorkSheets()
                                ElseIf Val(Vyear) > 2012 And Val(Vyear) < 2018 Then
                                    SetProtectionOnFormulaCells_BeforeFY2018()
                                Else
                                    SetProtectionOnFormulaCells_BeforeYear2012()

                                End If
                            End If
                        ElseIf gblFinancialYear = "2018-2019" Then
                            writeErrorLog("Setting default values started", "Previous quarter defaults (2018-2019)", "Information")

                            ProtectAllWorkSheets()
                            SetDefaultForPrevQtrsFY2018_2019()
                            writeErrorLog("Setting default values completed", "Previous quarter defaults (2018-2019)", "Information")

                        ElseIf gblFinancialYear = "2019-2020" Then
                            writeErrorLog("Setting default values started", "Previous quarter defaults (2019-2020)", "Information")

                            SetDefaultForPrevQtrsFY2019_2020()
                            writeErrorLog("Setting default values completed", "Previous quarter defaults (2019-2020)", "Information")

                        Else
                            writeErrorLog("Setting default values started", "Previous quarter defaults", "Information")

                            SetDefaultForPrevQtrs()
                            writeErrorLog("Setting default values completed", "Previous quarter defaults", "Information")

                        End If
                        writeErrorLog("Setting default values completed", "Corporate user : " & prwCorporateUser, "Information")
                        If PayloadFileSize > 100000 Then
                            If prwCorporateUser Then
                                SaveVerifiedData(sender, e)
                            End If
                            Dim verifyHandle As IntPtr = BtnVerifyData.Handle
                            Dim closeHandle As IntPtr = btn_close.Handle
                            BtnVerifyData.Enabled = True
                        ElseIf PayloadFileSize <= 100000 Then
                            SaveVerifiedData(sender, e)

                            BtnVerifyData.Enabled = True

                        End If

                        writeErrorLog("Setting default values completed", "Save completed, corporate user : " & prwCorporateUser, "Information")
                        ' After the save path, showsuccessform is cleared and showsuccessform1 is
                        ' set. The method then exits without reaching VerifyEnd.
                        showsuccessform = False
                        showsuccessform1 = True
                        Exit Sub

                    End If

                    ' This runs when the user answered No. showsuccessform stays True for the log
                    ' text and the form is brought back to the front.
                    showsuccessform = True
                    writeErrorLog("Setting default values completed", "Save skipped by user", "Information")
                    Me.BringToFront()
                    Me.Focus()
                    showsuccessform1 = True

                    writeErrorLog("Verification result", "Verification result", "Total number of errors : " & LVErrorList.Items.Count & " ( View in Error List Summary and Detail Report )" & showsuccessform)

                Else
                    ' When errors are found, the group box is expanded and the error list panel is
                    ' shown on top. showsuccessform1 is cleared.
                    groupBox2.Visible = True
                    writeErrorLog("Verification errors found", "Verification errors found", "Total number of errors : " & LVErrorList.Items.Count & " ( View in Error List Summary and Detail Report )" & showsuccessform)
                    groupBox2.Height = 247
                    pnlErrorList.Visible = True
                    pnlErrorList.BringToFront()
                    showsuccessform1 = False
                End If
            End If

' This is reached after both GoTo jumps and after the success-declined and error paths. It logs
' the final count and resets showsuccessform.
VerifyEnd:
            writeErrorLog("Verification finished", "Verification finished", "Total number of errors : " & LVErrorList.Items.Count & " ( View in Error List Summary and Detail Report )" & showsuccessform)
            showsuccessform = False
            DisplayXMLVersion()

        Catch ex As Exception
            ' Any exception re-enables the Verify button and is passed to handleError with the
            ' form name.
            BtnVerifyData.Enabled = True
            handleError(ex, Me.Name, "Error while creating template file.Please ensure a template file is present at Application Root")
        End Try
    End Sub

End Class

End Namespace
