' Launches an external program for the form's deductee workbook, after checking the financial year
' and required files and then working out a quarter value. Checks run first and any failure shows
' a message and ends the run: the year held in strMajorYear, the salary text file next to the
' working folder, and the settings file at TDSSettingPath. The year is then reread from the
' deductee sheet of SpreadsheetControl1's workbook and logged. The company name decides which
' folders are searched for a quarter file; the first line of the first file found becomes the
' quarter, or "Q2" if none exists. That quarter goes into the argument string of the program
' started with Process.Start. The method relies on form state set elsewhere: strMajorYear,
' strTDSFileType, TDSSettingPath, blnTDSADPExeFolder, DestinationWorksheet and a loaded workbook.
Imports System.IO
Imports System
Imports WebtelPostActivity
Imports Relational
Imports System.Data.OleDb
Imports unvell.ReoGrid.DataFormat
Imports WebtelDownload.Ext
Imports VB = Microsoft.VisualBasic
Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.CellFormatConverter
Imports DevExpress.XtraSpreadsheet.Commands
Imports System.Security.Permissions
Imports System.Math
Imports System.Threading
Imports System.IO.Directory
Imports Microsoft.VisualBasic.Devices
Imports System.Xml.Serialization
Imports System.Diagnostics
Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form

#Region "EXCEL FUNCTIONS"


    ''' <summary>
    ''' Every check before the launch block exits early with a message box, so the external program
    ''' starts only after all of them pass. The method does not wait for that program and returns as
    ''' soon as it has been started.
    ''' </summary>
    Public Sub TDSADPFile()

        ' StrAdpFilePath is assigned only on the branches that search an executable folder; the
        ' other branches read their files from StrDirname.
        Dim StrDirname, StrSalaryFilePath, StrAdpFilePath, StrCheck_Path As String
        ' StrPANNumber starts empty and is filled only when certain candidate files are found. It
        ' is logged before the launch but is not part of the program's arguments.
        Dim StrPANNumber = ""
        Dim Str_CompanyExeName As String
        ' "Q2" is the starting value, and each search branch also ends by setting "Q2" when none
        ' of its candidate files exist, so the quarter is never left unset by a missing file.
        Dim Quarter As String = "Q2"
        LogData("Form loading", "TDSADP", "Maximize sate" & strMajorYear)
        ' Val reads the leading number and stops at the first character it cannot parse. "2012.05"
        ' gives 2012.05 and stops the run, "2013-14" gives 2013 and passes, and empty or
        ' non-numeric text gives 0 and stops.
        If Val(strMajorYear) < 2013 Then
            MsgBox("PLEASE CHECK MDI OPEN FINANCIAL YEAR - SHOULD BE > 2012.05 " + Environment.NewLine + "- Inform Contoso Adminstrator09000000001 or 09000000002 or 09000000003")
            Exit Sub
        End If

        ' This value is trimmed before use because every path below is built by replacing or
        ' appending text to it, so stray spaces would end up inside file names.
        StrDirname = CHK_Folder_PATH()
        StrDirname = StrDirname.Trim()
        LogData("StrDirname", "TDSADP", ":" + StrDirname)
        ' VB.Replace swaps every "XLS" in the folder path. For example, "D:\Payroll\XLS" becomes
        ' "D:\Payroll\TDSSalary.TXT". A folder path with no "XLS" is left unchanged and checked as
        ' if it were the salary file.
        StrSalaryFilePath = VB.Replace(StrDirname, "XLS", "TDSSalary.TXT")
        If Not File.Exists(StrSalaryFilePath.Trim()) Then
            MsgBox("TDSSALARY DOES NOT EXISTS CONTACT TO CONTOSO-09000000001")
            Exit Sub
        End If
        ' The worksheet is looked up by name in the document currently loaded in the spreadsheet
        ' control, so a workbook must already be open. The result goes into the form field
        ' objworksheet, which the year lookup below reads.
        Dim WorkbookExcel As IWorkbook = SpreadsheetControl1.Document
        ' Only the exact value "TDSADP" selects "Form 26 Q Deductee"; any other file type uses
        ' "ADPADV Deductee".
        If strTDSFileType = "TDSADP" Then
            objworksheet = WorkbookExcel.Worksheets("Form 26 Q Deductee")
        Else
            objworksheet = WorkbookExcel.Worksheets("ADPADV Deductee")
        End If
        ' The settings path has to exist before the year is read. The same path is passed on as
        ' part of the launch arguments.
        StrCheck_Path = TDSSettingPath
        If Not File.Exists(StrCheck_Path) Then
            Dim intButClickRes1 As MsgBoxResult
            intButClickRes1 = MsgBox("FILE DOES NOT EXISTS CONTACT TO CONTOSO OFFICE")
            Exit Sub
        End If
        LogData("STRQUARTER", "TDSADP", "[text 1]")

        ' DevExpress cell indexes are zero-based, so Cells(30, 1) is row 31, column B, and the
        ' file type picks which row holds the year. VB.Left(..., 4) keeps the first four
        ' characters, for example "2017-18" gives "2017"; when the cell text is shorter than four
        ' characters a message is shown and the run stops.
        If strTDSFileType = "[text 2]" Then
            strMajorYear = VB.Left(objworksheet.Cells(30, 1).DisplayText.ToString(), 4)
        ElseIf strTDSFileType = "[text 3]" Then
            strMajorYear = VB.Left(objworksheet.Cells(29, 1).DisplayText.ToString(), 4)
        Else
            strMajorYear = VB.Left(objworksheet.Cells(28, 1).DisplayText.ToString(), 4)
        End If
        ' strMajorYear is overwritten here with the sheet's value. A result shorter than four
        ' characters, such as an empty cell, stops the run before any file search or launch.
        If Len(strMajorYear) < 4 Then
            MsgBox("PLEASE CHECK FINANCIAL YEAR ON DEDUCTEE SHEET")
            Exit Sub
        End If

        LogData("The financial year", "[text 4]" + strMajorYear, "[text 5]" + StrCheck_Path)

        ' The search and launch below run only when this rewritten form of the settings path is
        ' not found. When the file is present, the method ends silently with nothing started.
        If Not File.Exists(VB.Replace(StrCheck_Path, "/", "[text 6]")) Then
            LogData("File exists", "TDSADP", "[text 1]")

            ' Blocks the calling thread for three seconds before the company name is read.
            Thread.Sleep(3000)

            ' The name comes from strTDSADVCompName first. Read_CompanyName is called only when
            ' that result is empty or only spaces; Len(Trim(...)) also treats Nothing as length
            ' zero.
            strTDSADPCompName = strTDSADVCompName(StrDirname)

            If Len(Trim(strTDSADPCompName)) <= 0 Then
                strTDSADPCompName = Read_CompanyName("COMPANY NAME", StrDirname)
            End If

            LogData("strTDSADPCompName", "TDSADP", "TAN NAME : " + strTDSADPCompName)
            ' blnRenameStatus holds the result of ExistRenameCheck, and the code only writes it to
            ' the log; nothing branches on it.
            Dim blnRenameStatus As Boolean = False
            ' Only the exact name "AP" takes this branch. Every other name, including an empty
            ' one, goes to the blnTDSADPExeFolder branch further down.
            If strTDSADPCompName = "AP" Then
                Str_CompanyExeName = Read_CompanyExeName(StrDirname)
                blnRenameStatus = ExistRenameCheck(Str_CompanyExeName, "[text 7]", StrDirname)
                LogData("ORI file exists", "TDSADP", "[text 8]" + CStr(blnRenameStatus))
                LogData("End of delete TDSADP file ", "TDSADP", "[text 9]")
                ' Both names are upper-cased, so "Payroll" and "PAYROLL" match. When they differ,
                ' the quarter comes from Read_Quarter instead of a file search.
                If UCase(DestinationWorksheet.Name) = UCase(Str_CompanyExeName) Then
                    LogData("[text 10]", "TDSADP", "[text 11]" + Str_CompanyExeName + "[text 12]" + UCase(DestinationWorksheet.Name))
                    ' Every "XLS" is removed from the folder path before the marker name is
                    ' appended; for example "D:\Payroll\XLS" becomes "D:\Payroll\". The marker
                    ' decides whether the executable folder is searched first or only the working
                    ' folder.
                    If File.Exists(VB.Replace(StrDirname, "XLS", "") + "[text 13]") Then
                        StrAdpFilePath = GetCompanyExePath(StrDirname) + "[text 14]"
                        LogData("[text 15]", "TDSADP", "[text 16]" + StrAdpFilePath)
                        ' The candidates are checked in this fixed order and the first existing
                        ' file wins, so reordering the ElseIf chain changes which quarter is used
                        ' when several files exist. The executable folder is tried first, then the
                        ' same names under StrDirname plus two more.
                        If File.Exists(StrAdpFilePath + "[text 17]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 17]")
                            ' ReadLine returns Nothing for an empty file. The + concatenations
                            ' later treat that as empty text, so the arguments get an empty
                            ' quarter rather than "Q2".
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            LogData("[text 18]", "TDSADP", "[text 19]" + Quarter)
                            ' Only the first three candidate names record their path in
                            ' StrPANNumber. A match on any later name leaves it empty, which shows
                            ' as an empty value in the log before launch.
                            StrPANNumber = StrAdpFilePath + "[text 17]"
                        ElseIf File.Exists(StrAdpFilePath + "[text 20]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 20]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            StrPANNumber = StrAdpFilePath + "[text 20]"
                        ElseIf File.Exists(StrAdpFilePath + "[text 21]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 21]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            StrPANNumber = StrAdpFilePath + "[text 21]"
                        ElseIf File.Exists(StrAdpFilePath + "[text 22]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 22]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrAdpFilePath + "[text 23]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 23]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrAdpFilePath + "[text 24]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 24]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrAdpFilePath + "[text 25]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 25]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrAdpFilePath + "[text 26]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 26]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrAdpFilePath + "[text 27]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 27]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrAdpFilePath + "[text 28]") Then
                            Dim objReader As New StreamReader(StrAdpFilePath + "[text 28]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 17]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 17]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            StrPANNumber = StrDirname + "[text 17]"
                        ElseIf File.Exists(StrDirname + "[text 20]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 20]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            StrPANNumber = StrDirname + "[text 20]"
                        ElseIf File.Exists(StrDirname + "[text 21]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 21]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            StrPANNumber = StrDirname + "[text 21]"
                        ElseIf File.Exists(StrDirname + "[text 22]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 22]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 23]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 23]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 24]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 24]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 25]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 25]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 26]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 26]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 27]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 27]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 28]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 28]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 29]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 29]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 30]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 30]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        Else
                            Quarter = "Q2"
                        End If
                        LogData("[text 31]", "TDSADP", "[text 19]" + Quarter)
                    Else
                        LogData("[text 32]", "TDSADP", ":" + StrDirname)
                        If File.Exists(StrDirname + "[text 17]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 17]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            LogData("[text 33]", "TDSADP", "[text 19]" + Quarter)
                            StrPANNumber = StrDirname + "[text 17]"
                        ElseIf File.Exists(StrDirname + "[text 20]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 20]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            LogData("[text 34]", "TDSADP", "[text 19]" + Quarter)
                            StrPANNumber = StrDirname + "[text 20]"
                        ElseIf File.Exists(StrDirname + "[text 21]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 21]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                            StrPANNumber = StrDirname + "[text 21]"
                        ElseIf File.Exists(StrDirname + "[text 22]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 22]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 23]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 23]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 24]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 24]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 25]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 25]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 26]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 26]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 27]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 27]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 28]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 28]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 29]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 29]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        ElseIf File.Exists(StrDirname + "[text 30]") Then
                            Dim objReader As New StreamReader(StrDirname + "[text 30]")
                            Quarter = objReader.ReadLine()
                            objReader.Close()
                            objReader.Dispose()
                        Else
                            Quarter = "Q2"
                        End If
                        LogData("[text 35]", "TDSADP", "[text 19]" + Quarter)
                    End If
                    LogData("[text 36]", "TDSADP", "[text 19]" + Quarter)
                Else
                    ' Read_Quarter supplies the value here without any file search, so
                    ' StrPANNumber stays empty on this path.
                    Quarter = Read_Quarter()
                End If
                LogData("[text 37]", "TDSADP", "[text 19]" + Quarter)
            Else
                LogData("[text 10]", "TDSADP", "TAN NAME : " + strTDSADPCompName)
                ' For names other than "AP", blnTDSADPExeFolder decides the search folder, and
                ' only one folder is ever searched. There is no fallback from the executable
                ' folder to the working folder here.
                If blnTDSADPExeFolder Then
                    LogData("[text 15]", "TDSADP", "[text 38]")
                    ' This uses the same marker test as the "AP" branch. When the marker is
                    ' missing, the search moves to the system drive instead of the working folder.
                    If File.Exists(VB.Replace(StrDirname, "XLS", "") + "[text 13]") Then
                        StrAdpFilePath = GetCompanyExePath(StrDirname) + "[text 14]"
                    Else
                        ' GetPathRoot turns a system directory such as "C:\Windows\system32" into
                        ' "C:\", and Left(..., 2) keeps "C:". The fixed folder name is then
                        ' appended to that drive letter.
                        StrAdpFilePath = VB.Left(Path.GetPathRoot(Environment.SystemDirectory), 2) + "[text 39]"
                    End If
                    ' This list of fourteen candidate names differs from the "AP" list. Again the
                    ' first existing file wins, and only the first three names set StrPANNumber.
                    If File.Exists(StrAdpFilePath + "[text 40]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 40]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                        StrPANNumber = StrAdpFilePath + "[text 40]"
                    ElseIf File.Exists(StrAdpFilePath + "[text 41]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 41]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                        StrPANNumber = StrAdpFilePath + "[text 41]"
                    ElseIf File.Exists(StrAdpFilePath + "[text 42]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 42]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                        StrPANNumber = StrAdpFilePath + "[text 42]"
                        ' The third candidate is the only one whose full path is written to the
                        ' log when found.
                        LogData("Form loading", "TDSADP", "[text 43]" + StrAdpFilePath + "[text 42]")
                    ElseIf File.Exists(StrAdpFilePath + "[text 44]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 44]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 45]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 45]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 46]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 46]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 47]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 47]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 48]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 48]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 49]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 49]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 50]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 50]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 51]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 51]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 52]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 52]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrAdpFilePath + "[text 53]") Then
                        Dim objReader As New StreamReader(StrAdpFilePath + "[text 53]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    Else
                        Quarter = "Q2"
                    End If
                Else
                    ' With blnTDSADPExeFolder off, the same fourteen names are tried in the same
                    ' order under the working folder.
                    LogData("[text 18]", "TDSADP", "[text 54]")
                    If File.Exists(StrDirname + "[text 40]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 40]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                        StrPANNumber = StrDirname + "[text 40]"
                    ElseIf File.Exists(StrDirname + "[text 41]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 41]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                        StrPANNumber = StrDirname + "[text 41]"
                    ElseIf File.Exists(StrDirname + "[text 42]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 42]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                        StrPANNumber = StrDirname + "[text 42]"
                        LogData("StrDirname", "TDSADP", "[text 43]" + StrDirname + "[text 42]")
                    ElseIf File.Exists(StrDirname + "[text 44]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 44]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 45]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 45]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 46]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 46]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 47]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 47]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 48]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 48]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 49]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 49]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 50]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 50]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 51]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 51]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 52]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 52]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    ElseIf File.Exists(StrDirname + "[text 53]") Then
                        Dim objReader As New StreamReader(StrDirname + "[text 53]")
                        Quarter = objReader.ReadLine()
                        objReader.Close()
                        objReader.Dispose()
                    Else
                        Quarter = "Q2"
                    End If
                End If
            End If
            ' StrDirname is rebuilt from the salary file path by removing a fixed piece of text.
            ' From here on it serves as both the launched program's folder and the last argument,
            ' not the folder returned by CHK_Folder_PATH.
            StrDirname = VB.Replace(StrSalaryFilePath, "[text 55]", "")
            LogData("[text 31]", "TDSADP", "TAN NAME : " + strTDSADPCompName)
            ' StrPANNumber holds a full file path here, or empty text when no recording candidate
            ' was found.
            LogData("[text 32]", "TDSADP", "[text 56]" + StrPANNumber)
            ' This logs the same argument string that is assigned at the launch below. Both have
            ' to be edited together, or the log will no longer show what was actually passed.
            LogData("[text 35]", "TDSADP", "[text 57]" + CStr(0) + "[text 1]" + CStr(2017) + "[text 1]" + CStr(0) + "[text 58]" + CStr(0) + "[text 59]" + Quarter + "[text 60]" + StrCheck_Path + "[text 60]" + StrDirname + "[text 61]")
            Dim objStartInfo As New ProcessStartInfo()
            ' A further five-second block before the launch.
            Thread.Sleep(5000)
            ' The executable's path is the rebuilt StrDirname with a fixed file name appended. If
            ' StrSalaryFilePath changes, the location the program is started from moves with it.
            objStartInfo.FileName = StrDirname + "[text 62]"
            ' The fixed values 0, 2017, 0 and 0 are always passed as they are; the year read from
            ' the sheet does not appear in the arguments. The quarter, the settings path and the
            ' rebuilt folder follow them, separated by fixed text pieces.
            objStartInfo.Arguments = CStr(0) + "[text 1]" + CStr(2017) + "[text 1]" + CStr(0) + "[text 58]" + CStr(0) + "[text 59]" + Quarter + "[text 60]" + StrCheck_Path + "[text 60]" + StrDirname + "[text 61]"
            objStartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Process.Start raises an exception when the file cannot be started, and that
            ' exception reaches the caller. The returned Process object is not kept, so the form
            ' neither tracks nor waits for the program.
            Process.Start(objStartInfo)
        End If
    End Sub



#End Region

End Class
End Namespace
