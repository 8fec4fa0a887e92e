' Handles the fetch-data button from start to finish. It checks that the setup ini can be reached,
' then reads the assessee details and a year from the loaded TDS worksheet using the layout in
' TDSName. The run is then gated on a year limit per download flag and on the 80C deduction
' totals, and the user is taken through login, a receipt form and a save dialog. Template
' workbooks are copied next to the chosen file, an optional CSI helper executable is run and
' waited on, and the workbook is filled through GetTextdata and execute_performer. Finally a CSI
' executable is launched, its window is found and brought forward, and Timer3 is started, with
' form-level state such as IniVerified, Flag_Session, TDS_SaveName, CSIFILESAVENAME and y carrying
' results between the steps.
Imports System.IO
Imports System.Text
Imports System.Threading

Namespace ExcelTestVB
    Partial Public Class Frm_ExcelUtility
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Runs the whole fetch-and-generate sequence. Each failed check shows a message box and
        ''' leaves the handler early, so later steps run only when every earlier check passed.
        ''' </summary>
        Private Sub BtnFetchData_Click(ByVal sender As Object, ByVal e As System.EventArgs)
#Region "Connection Try"
            ' The outer Try covers every step below. Its Catch re-enables BtnVerifyData and logs
            ' the exception, so a failure anywhere still lets the user verify again.
            Try
                Dim ini As String
                Dim conn As String
                Dim objfso = New Scripting.FileSystemObject
                Dim flag As Boolean = True
                ' ini holds the directory returned by GetCurrentDirectory. str is cut to the first
                ' three characters of the system drive root, for example "C:\" when the system
                ' directory is on C, and every TDSSetup.ini lookup below uses it as a prefix.
                ini = GetCurrentDirectory()
                Dim str As String = Path.GetPathRoot(Environment.SystemDirectory)
                str = (Microsoft.VisualBasic.Strings.Left(str, 3))
                WriteintoLogFile("System", "Ini verified = " & IniVerified, "Info")
                ' The ini access check runs only while IniVerified is False. Both branches call
                ' CheckIniAccess on ini with 1, and a failed check keeps IniVerified False and
                ' leaves the handler.
                If IniVerified = False Then
                    If objfso.FolderExists(ini) Then
                        WriteintoLogFile("System", "Ini file available", "Info")
                        If Not CheckIniAccess(ini, 1) Then
                            IniVerified = False
                            MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                            flag = False
                            Exit Sub
                        End If
                    Else
                        ' When ini is not an existing folder, conn points at TDSSetup.ini in the
                        ' drive root if that file exists, and otherwise at the same name inside a
                        ' subfolder of the root. conn is set again below from the ini's contents.
                        If objfso.FileExists(str & "TDSSetup.ini") Then
                            conn = str & "TDSSetup.ini"
                        Else
                            conn = str & "Brasatia\TDSSetup.ini"
                        End If
                        If Not CheckIniAccess(ini, 1) Then
                            IniVerified = False
                            MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                            flag = False
                            Exit Sub
                        End If
                    End If
                End If
                ' flag is only set False just before an Exit Sub, so this is a second guard on the
                ' same condition.
                If flag = False Then
                    Exit Sub
                End If

                ' Each layout keeps its year cell in a different row of column 1: row 30, 29 or
                ' 28. y takes the first four characters of that cell's display text, so "2021-22"
                ' gives "2021". The name always comes from row 2 and the mobile number from row
                ' 31, and any other TDSName leaves y, mobileno and the label unchanged.
                If TDSName = "BOB" Then
                    y = Microsoft.VisualBasic.Left(shtTDSws.Cells.Item(30, 1).DisplayText.ToString(), 4)
                    mobileno = shtTDSws.Cells.Item(31, 1).DisplayText.ToString()
                    lblAssessName.Text = shtTDSws.Cells.Item(2, 1).DisplayText.ToString()
                ElseIf TDSName = "CORP" Then
                    y = Microsoft.VisualBasic.Left(shtTDSws.Cells.Item(29, 1).DisplayText.ToString(), 4)
                    lblAssessName.Text = shtTDSws.Cells.Item(2, 1).DisplayText.ToString()
                    mobileno = shtTDSws.Cells.Item(31, 1).DisplayText.ToString()
                ElseIf TDSName = "VIJ" Or TDSName = "OBC" Then
                    y = Microsoft.VisualBasic.Left(shtTDSws.Cells.Item(28, 1).DisplayText.ToString(), 4)
                    lblAssessName.Text = shtTDSws.Cells.Item(2, 1).DisplayText.ToString()
                    mobileno = shtTDSws.Cells.Item(31, 1).DisplayText.ToString()
                End If
                ' conn is replaced by the first line of TDSSetup.ini, looked up first in the drive
                ' root and then in the subfolder. That line is later used as a path whose
                ' "TDSSetup.ini" part is swapped for other file names. If neither file exists,
                ' conn keeps its earlier value.
                Dim objfsos = New Scripting.FileSystemObject
                If objfsos.FileExists(str & "TDSSetup.ini") Then
                    Dim srs As New StreamReader(str & "TDSSetup.ini")
                    conn = srs.ReadLine()
                    srs.Close()
                    srs.Dispose()
                ElseIf objfsos.FileExists(str & "Brasatia\TDSSetup.ini") Then
                    Dim srs As New StreamReader(str & "Brasatia\TDSSetup.ini")
                    conn = srs.ReadLine()
                    srs.Close()
                    srs.Dispose()
                End If


                ' Only the first flag that is True is tested. Its year limit drops by one per
                ' step, from 2024 down to 2005, and a y above that limit stops the run. For
                ' example, with IsneeddownloadX4 set and y equal to "2024", 2024 > 2023, so the
                ' handler exits. When no flag is set, the final Else stops the run as well.
                If IsneeddownloadX3 Then
                    WriteintoLogFile("System", "Cut Off Date is " & IsneeddownloadX3 & " : " & y, "Info")
                    If y > 2024 Then
                        MsgBox("Cut Off Date is : 20-01-2023")
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX4 Then
                    WriteintoLogFile("System", "Cut Off Date (X4) is " & IsneeddownloadX4 & " : " & y, "Info")
                    If y > 2023 Then
                        MsgBox("Cut Off Date is : 20-01-2022")
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX5 Then
                    WriteintoLogFile("System", "Cut Off Date (X5) is " & IsneeddownloadX5 & " : " & y, "Info")
                    If y > 2022 Then
                        MsgBox("Cut Off Date is : 22-01-2021")
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX5P1 Then
                    WriteintoLogFile("System", "Cut Off Date (X5P1) is " & IsneeddownloadX5P1 & " : " & y, "Info")
                    If y > 2021 Then
                        MsgBox("Cut Off Date is : 20-01-2020")
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX5P2 Then
                    WriteintoLogFile("CutOffdate", "Cut Off Date (X5P2) is " & IsneeddownloadX5P2 & " : " & y, "Info")
                    If y > 2020 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX6 Then
                    If y > 2019 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX7 Then
                    If y > 2018 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX8P1 Then
                    If y > 2017 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX8P2 Then
                    If y > 2016 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX9 Then
                    If y > 2015 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX10 Then
                    If y > 2014 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11 Then
                    If y > 2013 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11P1 Then
                    If y > 2012 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11P2 Then
                    If y > 2011 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11P3 Then
                    If y > 2010 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11P4 Then
                    If y > 2009 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11P5 Then
                    If y > 2008 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11P6 Then
                    If y > 2007 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11P7 Then
                    If y > 2006 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                ElseIf IsneeddownloadX11P8 Then
                    If y > 2005 Then
                        MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                Else
                    MsgBox("Chek The ini files and Windows permissions", MsgBoxStyle.OkOnly)
                    Exit Sub

                End If
                ' Generation is refused only when all three Dep_80C_L_V_VI_VIA totals are zero. A
                ' non-zero value in any one of them lets the run continue.
                If Dep_80C_L_V_VI_VIA_2012 = 0 And Dep_80C_L_V_VI_VIA_2013 = 0 And Dep_80C_L_V_VI_VIA_2014 = 0 Then
                    MsgBox("There is no data for the Details of 80C,80CCE and 80CCF deductions entered by Form 12BB as per given financial year. File cannnot be saved.")
                    Exit Sub
                End If
                ' For the client app the login form is offered, and the prompt defaults to No.
                ' Either way Flag_Login must be True afterwards or the handler returns, so
                ' answering No continues only if a login was already recorded.
                DeclarationNUll = False
                If UserType.Trim = "ClientApp" Then
                    If MessageBox.Show("Please Provide Login information, If not Click No button", "Login Info?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        FrmLogin = New frm_DepartmentLogin()
                        FrmLogin.ShowDialog()
                    End If
                    If Flag_Login = False Then
                        Return
                    End If
                End If
                ' method_Nullmaker runs before FrmReceiptno is shown modally. Whether the run
                ' continues depends on Flag_Session after that dialog closes.
                method_Nullmaker()
                WriteintoLogFile("System", "methodgrayRemover(sender, e) = Called", "Info")
                ClickGrayfieldRemover = New FrmReceiptno()
                Dim drTDS As DialogResult
                ClickGrayfieldRemover.BringToFront()
                WriteintoLogFile("Opening FrmReceiptno", "methodgrayRemover(sender, e) = Called", "Info")
                drTDS = ClickGrayfieldRemover.ShowDialog()
                WriteintoLogFile("Result of FrmReceiptno", "savedailog", "Info")
                ClickGrayfieldRemover = Nothing
                If Flag_Session = False Then
                    Return
                Else
                    Dim str_ini As String = Path.GetDirectoryName(W3_CSI)
                    System.Threading.Thread.Sleep(1000)
                    Dim saveDlg As New SaveFileDialog

                    ' The TAN and form name come from rows 49 and 50 for BOB and from rows 47 and
                    ' 48 for the other three layouts. FormName uses the cell's Value rather than
                    ' its display text. The shared savedailog gets a default file name for the
                    ' layout and an .xls filter.
                    If TDSName = "BOB" Then
                        TAN_No = Trim(shtTDSws.Cells.Item(49, 1).DisplayText.ToString())
                        FormName = Trim(shtTDSws.Cells.Item(50, 1).value.ToString())
                        WriteintoLogFile("savedailog - is called for ", "Bob", "Info")
                        WriteintoLogFile("savedailog - values recieved", "TAN_No and Form Number", "Info")
                        savedailog.FileName = "TDS_24Q_BOB"
                        savedailog.Filter = "TDS Excel | *.xls"
                        WriteintoLogFile("savedailog - file to be saved", "completed in Saving format", "Info")

                    ElseIf TDSName = "CORP" Then
                        WriteintoLogFile("savedailog - is called", "savedailog", "Info")
                        TAN_No = Trim(shtTDSws.Cells.Item(47, 1).DisplayText.ToString())
                        FormName = Trim(shtTDSws.Cells.Item(48, 1).value.ToString())
                        WriteintoLogFile("Result of FrmReceiptno", "savedailog", "Info")
                        savedailog.FileName = "TDS_24Q_CORP"
                        savedailog.Filter = "TDS Excel | *.xls"
                        WriteintoLogFile("savedailog - is called for ", "savedailog", "Info")

                    ElseIf TDSName = "VIJ" Then
                        WriteintoLogFile("savedailog - is called", "savedailog", "Info")
                        TAN_No = Trim(shtTDSws.Cells.Item(47, 1).DisplayText.ToString())
                        FormName = Trim(shtTDSws.Cells.Item(48, 1).value.ToString())
                        WriteintoLogFile("Result of FrmReceiptno", "savedailog", "Info")
                        savedailog.FileName = "TDS_24Q_VIJ"
                        savedailog.Filter = "TDS Excel | *.xls"
                        WriteintoLogFile("savedailog - is called for ", "savedailog", "Info")
                    ElseIf TDSName = "OBC" Then
                        TAN_No = Trim(shtTDSws.Cells.Item(47, 1).DisplayText.ToString())
                        FormName = Trim(shtTDSws.Cells.Item(48, 1).value.ToString())
                        savedailog.FileName = "TDS_24Q_OBC"
                        savedailog.Filter = "TDS Excel | *.xls"
                    End If
                    ' TDS_SaveName is cleared first, so a cancelled save dialog leaves it empty
                    ' and the length check below ends the run.
                    TDS_SaveName = ""
                    WriteintoLogFile("Starting Point - TDS Generation", Me.Name, "Info")
                    If (savedailog.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                        TDS_SaveName = savedailog.FileName
                    End If
                    WriteintoLogFile("End Point - TDS Generation", Me.Name, "Info")
                    If Len(TDS_SaveName) <= 0 Then
                        MsgBox("Please select the file to genearte TDS.", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If

                    ' Both template paths are made by replacing the "TDSSetup.ini" part of conn,
                    ' so they change only when conn contains that name.
                    Dim filepath As String = Replace(conn, "TDSSetup.ini", "TDS.Xlsx")
                    Dim filepath_Arc As String = Replace(conn, "TDSSetup.ini", "Excel\TDS_Archive.xlsx")
                    Dim TDS_File_Name As String = "TDS.Xlsx"
                    ' The save path is cut before its last backslash. For "D:\Out\TDS_24Q_BOB.xls"
                    ' (22 characters), the reversed string has its first backslash at position 16,
                    ' and Left keeps 22 - 16 = 6 characters, giving "D:\Out". saveFolder is
                    ' computed the same way.
                    Convertedfile = Microsoft.VisualBasic.Left(TDS_SaveName, Len(TDS_SaveName) - InStr(1, StrReverse(TDS_SaveName), "\", CompareMethod.Binary))
                    Dim saveFolder As Object = Microsoft.VisualBasic.Left(TDS_SaveName, Len(TDS_SaveName) - InStr(1, StrReverse(TDS_SaveName), "\", CompareMethod.Binary))
                    WriteintoLogFile("End: checking file exists", Me.Name, "Info")
                    ' TDS.Xlsx is copied into saveFolder and overwrites any existing copy. If the
                    ' source file is absent, CopyFile throws and the outer Catch logs the error.
                    If objfsos.FileExists(filepath) Then
                        objfsos.CopyFile(filepath, saveFolder & "\" & TDS_File_Name, True)
                        WriteintoLogFile("file copied and renamed", Me.Name, "Info")
                    Else
                        WriteintoLogFile("file not copied and renamed", Me.Name, "Info")
                        filepath = Replace(conn, "TDSSetup.ini", TDS_File_Name)
                        objfsos.CopyFile(filepath, saveFolder & "\" & TDS_File_Name, True)
                    End If
                    WriteintoLogFile("completed Rename file", Me.Name, "Info")
                    ' When the archive workbook exists, it overwrites the TDS.Xlsx just copied
                    ' into saveFolder, so the archive takes precedence over the plain template.
                    If objfsos.FileExists(filepath_Arc) Then
                        objfsos.CopyFile(filepath_Arc, saveFolder & "\TDS.Xlsx", True)
                    End If
                    WriteintoLogFile("getting Required file file", Me.Name, "Info")

                    ' If Caps Lock is on, a synthetic press and release of the Caps Lock key turns
                    ' it off before generation starts.
                    If Console.CapsLock Then

                        Call keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY, 0)
                        Call keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                    End If
                    WriteintoLogFile("Initializing values", "Required file", "Info")
                    Dim sbText As New StringBuilder
                    WriteintoLogFile("Initializing values - Starts", "Required file", "Info")
                    GC.Collect()

                    ' The CSI step runs only when IsneeddownloadCSI returns True and the user
                    ' answers Yes. Otherwise CSIFILESAVENAME is cleared. cerNumber is read from
                    ' row 0 of column 1 before the answer is checked.
                    If IsneeddownloadCSI() = True Then
                        Dim drCSIFILE As DialogResult = MessageBox.Show("CSI file available We will Save The Bills: " & Environment.NewLine & "Do you want to ReUpdate CSI file", "Login Info?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        Dim startInfo As New ProcessStartInfo()
                        cerNumber = shtTDSws.Cells.Item(0, 1).DisplayText.ToString()
                        If drCSIFILE = Windows.Forms.DialogResult.Yes Then
                            CSIFILESAVENAME = saveFolder & "CSITDS.txt"
                            conn = GetCurrentDirectory()
                            WriteintoLogFile("savedailog - values recieved", "CurrentDirectory", "Info")
                            Dim str1 As String = Replace(conn, "TDSSetup.ini", "")
                            ' CSIFILESAVENAME is reset to the folder part of TDS_SaveName, so the
                            ' launched helper receives the folder. CSITDS.txt is appended only
                            ' after the launch.
                            CSIFILESAVENAME = Microsoft.VisualBasic.Left(TDS_SaveName, Len(TDS_SaveName) - InStr(1, StrReverse(TDS_SaveName), "\", CompareMethod.Binary))
                            Dim fileNamess As String = Replace(conn, "TDSSetup.ini", "TDS.xlsx")

                            ' Without bin\CSI_TDS.exe under the ini's folder, frmcsidate is shown
                            ' instead, and the run stops unless that form sets isCSICancel to
                            ' True. With the executable present, it is started with a
                            ' comma-separated argument string that ends with the folder.
                            If Not System.IO.File.Exists(str1 & "bin\CSI_TDS.exe") Then
                                System.Threading.Thread.Sleep(2000)

                                isCSICancel = False
                                frmCSIPresentTDS = New frmcsidate()
                                frmCSIPresentTDS.ShowDialog()
                                If isCSICancel = False Then
                                    Exit Sub
                                End If
                            Else
                                WriteintoLogFile("savedailog - file to be saved", "Required file", "Info")
                                startInfo.FileName = str1 & "bin\CSI_TDS.exe"
                                startInfo.Arguments = 0 & ", 1, " & 2017 & ", 1, " & 0 & ", " & cerNumber & ", " & CSIFILESAVENAME & "', '"

                                startInfo.WindowStyle = ProcessWindowStyle.Normal
                                Dim csiProcess = Process.Start(startInfo)

                                CSIFILESAVENAME = CSIFILESAVENAME + "CSITDS.txt"
                                ' After a ten-second pause, the handler polls isprocessExists
                                ' under both name forms until neither reports the helper as
                                ' running. It blocks the UI thread until then.
                                Thread.Sleep(10000)
                                Dim ctSTART As Boolean
                                Do
                                    ctSTART = isprocessExists("CSI_TDS.exe")
                                Loop While ctSTART = True


                                Dim ctExists As Boolean
                                Do
                                    ctExists = isprocessExists("CSI_TDS")
                                Loop While ctExists = True
                            End If

                            ' Whichever path was taken, the CSI file name ends up as CSITDS.txt
                            ' inside saveFolder.
                            CSIFILESAVENAME = saveFolder & "\CSITDS.txt"
                            WriteintoLogFile("CSI", "CSI file updated", "Info")
                        Else
                            CSIFILESAVENAME = ""
                        End If
                    Else
                        CSIFILESAVENAME = ""
                    End If

                    WriteintoLogFile("TDS", "Generating TDS file", "Info")
                    Dim sbTDS As New StringBuilder
                    Thread.Sleep(3000)
                    ' Any workbook with the chosen name but an .xlsx extension is deleted first.
                    ' Replace changes each ".xls" occurrence, so "out.xls" becomes "out.xlsx".
                    If System.IO.File.Exists(Replace(TDS_SaveName, ".xls", ".xlsx")) Then
                        System.IO.File.Delete(Replace(TDS_SaveName, ".xls", ".xlsx"))
                    End If


                    ' GetTextdata runs between BeginUpdate and EndUpdate on TDSWorkbook. ExcelApp
                    ' and String_Data_Combine are disposed inside that bracket, after the text
                    ' data has been appended.
                    TDSWorkbook.BeginUpdate()
                    WriteintoLogFile("Control is about to load", "Sheet name = " + TDSName, "Excel")

                    sbTDS.Append(GetTextdata())
                    ExcelApp.Dispose()
                    String_Data_Combine.Dispose()
                    sbTDS.Clear()
                    TDSWorkbook.EndUpdate()
                    WriteintoLogFile("Control completed", "Sheet name = " + TDSName, "Excel")

                    ' execute_performer runs only after the workbook update is closed, and the
                    ' completion message follows it.
                    execute_performer()

                    MsgBox("Completed the TDS Generation" & vbCrLf & "TDS File saved to " & vbCrLf & TDS_SaveName & " Location")

                    ' If this run produced no CSI file, an existing CSITDS.txt in saveFolder is
                    ' still picked up.
                    If CSIFILESAVENAME = "" Then
                        If System.IO.File.Exists(saveFolder & "\CSITDS.txt") Then
                            CSIFILESAVENAME = saveFolder & "\CSITDS.txt"
                        End If
                    End If
                    Dim CSIFILENAMES As String

                    ' The executable to launch depends on y. Val("2010") is 2010, which is above
                    ' 2009, so CSI_TDS.exe from the startup folder is used. A year of 2009 or
                    ' earlier, or non-numeric text where Val gives 0, selects CSI_TDS_new.exe. The
                    ' current directory is set to the startup folder before the launch.
                    If Val(y) > 2009 Then
                        CSIFILENAMES = System.Windows.Forms.Application.StartupPath + "\CSI_TDS.exe"
                    Else
                        CSIFILENAMES = System.Windows.Forms.Application.StartupPath + "\CSI_TDS_new.exe"
                    End If
                    System.IO.Directory.SetCurrentDirectory(System.Windows.Forms.Application.StartupPath)

                    WriteintoLogFile("Upload", "starting methodUPload", ", 1, ")
                    Thread.Sleep(1000)
                    If Len(TDS_SaveName) > 0 Then
                        ' fileextension receives the lower-cased folder part of TDS_SaveName,
                        ' using the same cut as saveFolder.
                        fileextension = LCase(Microsoft.VisualBasic.Left(TDS_SaveName, Len(TDS_SaveName) - InStr(1, StrReverse(TDS_SaveName), "\", CompareMethod.Binary)))

                    End If
                    ' Timer1 is stopped before the external program is started.
                    Timer1.Enabled = False

                    Dim startInfot As New ProcessStartInfo() With {.FileName = CSIFILENAMES, .WindowStyle = ProcessWindowStyle.Normal}
                    Process.Start(startInfot)
                    WriteintoLogFile("FVU", "methodUPload", ", 1, ")
                    ' Every two seconds the loop looks for the window whose title is a fixed
                    ' prefix plus a version string. For years after 2009 it uses
                    ' GetWindowHandleByTitle with GetFVUVersion, and otherwise FindWindow with
                    ' GetOLDFVUVersion. There is no timeout, so the loop runs until the window
                    ' appears or a call throws, which the inner Catch logs.
                    Try
                        WriteintoLogFile("Wait", "Wait Until CSI file pop up", "Wait Info")
                        Dim hwnd As IntPtr
                        While hwnd.ToInt32() = 0
                            If Val(y) > 2009 Then
                                hwnd = GetWindowHandleByTitle("FVU CSI Manager " & GetFVUVersion())
                                ' Once found, the window is shown and brought to the foreground,
                                ' and the loop ends.
                                If hwnd.ToInt32() > 0 Then
                                    ' "Shows the window, but does not focus on it."
                                    ShowWindow(hwnd, 1)
                                    ' "Focuses the minimized window"
                                    Dim result As Int32 = SetForegroundWindow(hwnd)
                                    Exit While
                                End If
                            Else
                                hwnd = FindWindow(Nothing, "FVU CSI Manager " & GetOLDFVUVersion())
                                If hwnd.ToInt32() > 0 Then
                                    ' "Shows the window, but does not focus on it."
                                    ShowWindow(hwnd, 1)
                                    ' "Focuses the minimized window"
                                    Dim result As Int32 = SetForegroundWindow(hwnd)
                                    Exit While
                                End If

                            End If
                            System.Threading.Thread.Sleep(2000)
                        End While
                    Catch ex As Exception
                        WriteintoLogFile(ex, "Wait Until CSI file pop up", "Wait Info")
                    End Try
                    WriteintoLogFile("FVU", "Finished Wait Until CSI file pop up", ", 1, ")
                    WriteintoLogFile("Upload", "starting timer3", ", 1, ")
                    ' Timer3 is started with a one-second interval, and the handler returns
                    ' control to the UI while the timer runs.
                    Timer3.Interval = 1000
                    Timer3.Enabled = True
                    Timer3.Start()
                    WriteintoLogFile("Timer", "started timer3", ", 1, ")
                    Return
                End If

            Catch ex As Exception
                ' On any exception the verify button is re-enabled and the exception is logged.
                ' Form state set by earlier steps is left as the failed step left it.
                BtnVerifyData.Enabled = True
                WriteintoLogFile(ex, Me.Name, "Info")
            End Try
#End Region
        End Sub
    End Class
End Namespace
