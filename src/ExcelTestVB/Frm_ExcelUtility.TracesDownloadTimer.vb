' Runs a timer-driven step that checks one dealer's prerequisites, picks an address line from text
' files and launches an external download program. Each tick checks, in order, that the valuation
' month is at least 2013, that a sign file derived from the dealer ID exists, and that the source
' workbook exists. A failed check disables Timer2 and shows a message. It then re-reads the
' valuation month from a fixed worksheet cell and takes the first line of the first address file
' found in a priority list of folders. After a Yes confirmation it starts the program with that
' address, the workbook path and the dealer path as quoted arguments, logging progress through
' SetValue and any exception through LogError.
#Region "Imports"

Imports System.IO
Imports DevExpress.Spreadsheet

#End Region


Namespace ExcelTestVB
    Partial Public Class Frm_ExcelUtility
        Inherits System.Windows.Forms.Form


        ''' <summary>
        ''' Handles each Timer2 interval. Every check that shows a message sets Timer2.Enabled to
        ''' False first, so the same message does not pop up again on later ticks. The lock-file
        ''' check that only deletes the file returns with the timer still enabled, so the next tick
        ''' runs all checks again from the top.
        ''' </summary>
        Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
            Try
                SetValue("Process", "Timer2_Tick", " ")
                ' Static keeps the count across ticks of this form instance. It goes up on every
                ' tick that gets this far and is set back to zero only when the second lock-file
                ' check finds a lock.
                Static Runonce As Integer
                Runonce = Runonce + 1
                Dim btndealerid, signFilePath, lastfolder2 As String
                Dim attachment As String = ""
                ' Default address text. It stays as this marker when no address file is found, and
                ' whatever s holds at the end is passed to the program as the address argument.
                Dim s As String = "TDS" & "NOT SELECTED."
                SetValue("Process", "TDS", "Val Month " & g_val_month)
                ' Val reads leading digits and returns 0 for an empty or non-numeric month, so an
                ' unset month also stops here. For example, "2012" gives 2012 and stops, while
                ' "2016-Q1" gives 2016 and continues. The month tested is the value left from
                ' earlier; the worksheet read below only changes it for later ticks and logs.
                If Val(g_val_month) < 2013 Then
                    Timer2.Enabled = False
                    MsgBox("Please Set Val Month to Process Form 16A For This Quarter." + Environment.NewLine _
                    + " Menu->Config->Options->Set TDS Val Month." _
                    )


                    Exit Sub

                End If
                ' The trimmed dealer ID is used as a path prefix throughout. File names are
                ' appended to it directly, and the "\BASEFOLDER" part is replaced or removed to
                ' build related paths.
                btndealerid = GetDealerID()
                btndealerid = btndealerid.Trim()
                SetValue("SIGN File", "TDS", "TDS" & btndealerid)
                ' Builds the sign file path from the dealer ID. For example, "C:\D\BASEFOLDER"
                ' becomes "C:\D_TDS_0_". Replace here uses binary comparison, so only that exact
                ' casing of "\BASEFOLDER" is replaced.
                signFilePath = Replace(btndealerid, "\BASEFOLDER", "_TDS_0_")
                If Not File.Exists(signFilePath.Trim().ToUpper()) Then
                    Timer2.Enabled = False
                    MsgBox("Please Login Sign Value File for this Period." & "")
                    Exit Sub
                End If
                ' The worksheet is chosen from g_process_Type. "26AS" selects the sheet of that
                ' name, and every other value selects "TDD". The choice is stored in the form
                ' field mvWorksheet, which the month read below depends on. An error raised while
                ' looking up the sheet ends up in the Catch block.
                Dim mvSpreadSheet As IWorkbook = SpreadsheetControl1.Document
                If g_process_Type = "26AS" Then
                    mvWorksheet = mvSpreadSheet.Worksheets("26AS")
                Else
                    mvWorksheet = mvSpreadSheet.Worksheets("TDD")
                End If
                Dim sourcexl As String
                ' The workbook path comes from shared state set elsewhere. It must name an
                ' existing file, or the tick stops and asks the user to select one.
                sourcexl = Globals.FirstOpenedFile
                If Not File.Exists(sourcexl) Then
                    Timer2.Enabled = False
                    Dim response As MsgBoxResult = MsgBox("Please Select File:" & "")
                    Exit Sub

                End If
                SetValue("Val Month", "TDS", " ")
                If g_process_Type = "26AS" Then
                    ' Cells takes zero-based row and column indexes, so Cells(30, 1) is cell B31.
                    ' 26AS reads row 30, TDD reads row 29, and any other type reads row 28 of the
                    ' TDD sheet. Only the first four characters of the displayed text are kept.
                    ' Text shorter than four characters makes Substring throw, which is caught and
                    ' logged.
                    g_val_month = mvWorksheet.Cells(30, 1).DisplayText.ToString().Substring(0, 4)
                ElseIf g_process_Type = "TDD" Then
                    g_val_month = mvWorksheet.Cells(29, 1).DisplayText.ToString().Substring(0, 4)
                Else
                    g_val_month = mvWorksheet.Cells(28, 1).DisplayText.ToString().Substring(0, 4)
                End If
                SetValue("Val Month", "TDS_" & g_val_month, "File: " & sourcexl)
                '' File move code
                If File.Exists(Replace(sourcexl, ".XLSM", ".LOCK", 1, -1, CompareMethod.Text)) Then
                    ' The lock path swaps ".XLSM" for ".LOCK", matching case-insensitively. For
                    ' example, "C:\in\Book.xlsm" becomes "C:\in\Book.LOCK". An existing lock is
                    ' deleted and the tick ends. The next tick passes this point unless the lock
                    ' has been created again.
                    File.Delete(Replace(sourcexl, ".XLSM", ".LOCK", 1, -1, CompareMethod.Text))
                    Exit Sub
                End If


                SetValue("Val Month", "TDS", " ")


                ' The email is first looked up by dealer ID. If the result is empty or only
                ' spaces, it is looked up by the "TDS" prefix instead. Len(Trim(...)) treats
                ' Nothing as length 0, so a Nothing result also falls back.
                CommonRegistration.RegisteredEmail = CommonRegistration.getEmail(btndealerid)
                If Len(Trim(CommonRegistration.RegisteredEmail)) <= 0 Then
                    CommonRegistration.RegisteredEmail = CommonRegistration.GetEmailByPrefix("TDS", btndealerid)
                End If
                SetValue("TRACES User ID", "TDS", "Email: " & CommonRegistration.RegisteredEmail)
                Dim allok As Boolean = False
                Dim addressid As String
                ' Only this exact email string takes the dealer-address path below. Every other
                ' email goes to the registered or unregistered folder search.
                If CommonRegistration.RegisteredEmail = "user@dealer.example" Then
                    addressid = CommonRegistration.getDealerbtnid(btndealerid)
                    ' allok is only written to the log. The address search below runs whether the
                    ' check passed or not.
                    allok = ChecktdsAddress(addressid, "26AS", btndealerid)
                    SetValue("Address ID", "TDS", "Address OK: " & CStr(allok))

                    ' Compares the location combo text with the dealer's address ID, ignoring
                    ' case. If they differ, no file is read and the address comes from
                    ' GetDefaultAddress.
                    If UCase(Form1.cmbCenter.Text) = UCase(addressid) Then

                        SetValue("Dealer Address 26as", "TDS", "Dealer " & addressid & " IS SELECTED ON Location Screen & BTN in Login ID is " & UCase(Form1.cmbCenter.Name))
                        ' A marker file decides where to search. The path is the dealer ID with
                        ' "\BASEFOLDER" removed, followed by "TDS.txt"; for example,
                        ' "C:\D\BASEFOLDER" gives "C:\DTDS.txt". If the marker exists, the user's
                        ' TDS folder is searched first and the dealer prefix is searched
                        ' afterwards. Without it, only the dealer prefix is searched.
                        If File.Exists(Replace(btndealerid, "\BASEFOLDER", "") & "TDS.txt") Then
                            lastfolder2 = CommonRegistration.GetUserPath(btndealerid) & "\TDS\"
                            SetValue("User Folder", "TDS", "User Folder: " & lastfolder2)
                            ' The user folder ends with a separator, so a user folder "P\TDS\"
                            ' is searched for "P\TDS\ADD.txt". The registered branch below
                            ' adds "\ADD.txt" instead.
                            If File.Exists(lastfolder2 & "ADD.txt") Then
                                ' Each branch reads just the first line of the file. An empty file
                                ' makes ReadLine return Nothing, which shows as an empty string in
                                ' the log and as an empty quoted argument when the program starts.
                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "ADD.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                SetValue("Address File", "TDS", "Address: " & s)
                                ' attachment is set only for some file kinds and is used only in
                                ' the final log line; the files that leave it unset still supply
                                ' s.
                                attachment = lastfolder2 & "ADD.txt"
                            ElseIf File.Exists(lastfolder2 & "GSTN.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "GSTN.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                SetValue("TRACES Address", "TDS", "Address: " & s)
                                attachment = lastfolder2 & "GSTN.txt"
                            ElseIf File.Exists(lastfolder2 & "CWSTAX.txt") Then

                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "CWSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                attachment = lastfolder2 & "CWSTAX.txt"

                            ElseIf File.Exists(lastfolder2 & "CSTABAD.txt") Then

                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "CSTABAD.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()

                            ElseIf File.Exists(lastfolder2 & "CSDINFO.txt") Then

                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "CSDINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()

                            ElseIf File.Exists(lastfolder2 & "CSTMAN.txt") Then

                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "CSTMAN.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()

                            ElseIf File.Exists(lastfolder2 & "CVNINFO.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "CVNINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()

                            ElseIf File.Exists(lastfolder2 & "DVSTAX.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "DVSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(lastfolder2 & "DVTINFO.txt") Then

                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "DVTINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(lastfolder2 & "DWSTAX.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "DWSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()

                            ElseIf File.Exists(btndealerid & "ADD.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "ADD.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                attachment = btndealerid & "ADD.txt"
                            ElseIf File.Exists(btndealerid & "GSTN.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "GSTN.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                attachment = btndealerid & "GSTN.txt"
                            ElseIf File.Exists(btndealerid & "CWSTAX.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CWSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                attachment = btndealerid & "CWSTAX.txt"

                            ElseIf File.Exists(btndealerid & "CSTABAD.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CSTABAD.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "CSDINFO.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CSDINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "CSTMAN.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CSTMAN.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "CVNINFO.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CVNINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "DVSTAX.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "DVSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "DVTINFO.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "DVTINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "DWSTAX.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "DWSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "DWSTAXAB.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "DWSTAXAB.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "GOODS.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "GOODS.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            Else
                                ' Resets s to the same marker it started with, so a missing file
                                ' sends the marker as the address.
                                s = "TDS" & "NOT SELECTED."

                            End If
                            SetValue("TRACES Address", "TDS", "Address: " & s)

                        Else
                            ' Without the TDS.txt marker, only files directly after the dealer
                            ' prefix are searched, in the same priority order as the fallback in
                            ' the other branch.
                            SetValue("Dealer Folder", "TDS", "TDS" & btndealerid)
                            If File.Exists(btndealerid & "ADD.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "ADD.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                SetValue("ADD File", "TDS", "Address: " & s)
                                attachment = btndealerid & "ADD.txt"
                            ElseIf File.Exists(btndealerid & "GSTN.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "GSTN.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                SetValue("GSTN File", "TDS", "Address: " & s)
                                attachment = btndealerid & "GSTN.txt"
                            ElseIf File.Exists(btndealerid & "CWSTAX.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CWSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                                attachment = btndealerid & "CWSTAX.txt"
                            ElseIf File.Exists(btndealerid & "CSTABAD.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CSTABAD.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "CSDINFO.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CSDINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "CSTMAN.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CSTMAN.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "CVNINFO.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "CVNINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "DVSTAX.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "DVSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "DVTINFO.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "DVTINFO.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "DWSTAX.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "DWSTAX.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "DWSTAXAB.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "DWSTAXAB.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            ElseIf File.Exists(btndealerid & "GOODS.txt") Then
                                Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "GOODS.txt")
                                s = read.ReadLine()
                                read.Close()
                                read.Dispose()
                            Else
                                s = "TDS" & "NOT SELECTED."

                            End If
                            SetValue("Address Value", "TDS", "Address: " & s)

                        End If
                        SetValue("Selected Address", "TDS", "Address: " & s)
                    Else
                        ' A mismatched location skips all file reads and takes the address from
                        ' GetDefaultAddress.
                        s = GetDefaultAddress()
                    End If
                    SetValue("Final Address", "TDS", "Address: " & s)

                Else
                    SetValue("Dealer Address 26as", "TDS", "Email: " & CommonRegistration.RegisteredEmail)
                    ' Registered users search one folder, with no second fallback list. It is the
                    ' user's TDS folder when the TDS.txt marker exists, and a fixed TDSFILES
                    ' folder on the system drive otherwise. This list adds GSRFAMC.txt as the last
                    ' choice.
                    If CommonRegistration.IsRegistered Then
                        SetValue("User Folder", "TDS", "Registered user")
                        If File.Exists(Replace(btndealerid, "\BASEFOLDER", "") & "TDS.txt") Then
                            lastfolder2 = CommonRegistration.GetUserPath(btndealerid) & "\TDS"
                        Else
                            ' Takes the drive letter and colon of the system directory. For
                            ' example, "C:\Windows\system32" gives root "C:\", then Left(…, 2)
                            ' gives "C:", and the folder is "C:\TDSFILES".
                            lastfolder2 = Strings.Left(Path.GetPathRoot(Environment.SystemDirectory), 2) & "\TDSFILES"
                        End If
                        ' Here the folder has no trailing separator, so each name is joined with a
                        ' leading backslash, such as "C:\TDSFILES\ADD.txt".
                        If File.Exists(lastfolder2 & "\ADD.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\ADD.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                            attachment = lastfolder2 & "\ADD.txt"
                        ElseIf File.Exists(lastfolder2 & "\GSTN.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\GSTN.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                            attachment = lastfolder2 & "\GSTN.txt"
                        ElseIf File.Exists(lastfolder2 & "\CWSTAX.txt") Then

                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\CWSTAX.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                            attachment = lastfolder2 & "\CWSTAX.txt"
                            SetValue("Process", "TDS", "Found: " & lastfolder2 & "\CWSTAX.txt")

                        ElseIf File.Exists(lastfolder2 & "\CSTABAD.txt") Then

                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\CSTABAD.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()

                        ElseIf File.Exists(lastfolder2 & "\CSDINFO.txt") Then

                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\CSDINFO.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()

                        ElseIf File.Exists(lastfolder2 & "\CSTMAN.txt") Then

                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\CSTMAN.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()

                        ElseIf File.Exists(lastfolder2 & "\CVNINFO.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\CVNINFO.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()

                        ElseIf File.Exists(lastfolder2 & "\DVSTAX.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\DVSTAX.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(lastfolder2 & "\DVTINFO.txt") Then

                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\DVTINFO.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(lastfolder2 & "\DWSTAX.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\DWSTAX.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(lastfolder2 & "\DWSTAXAB.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\DWSTAXAB.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(lastfolder2 & "\GOODS.txt") Then

                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\GOODS.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()

                        ElseIf File.Exists(lastfolder2 & "\GSRFAMC.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(lastfolder2 & "\GSRFAMC.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        Else
                            s = "TDS" & "NOT SELECTED."

                        End If
                    Else

                        ' Unregistered users search folder-style paths under the dealer prefix
                        ' with a backslash separator. For example, "C:\D\BASEFOLDER" is checked as
                        ' "C:\D\BASEFOLDER\ADD.txt". The priority order matches the registered
                        ' list.
                        SetValue("Address File", "TDS", "Unregistered user")
                        If File.Exists(btndealerid & "\ADD.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\ADD.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                            attachment = btndealerid & "\ADD.txt"
                        ElseIf File.Exists(btndealerid & "\GSTN.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\GSTN.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                            attachment = btndealerid & "\GSTN.txt"
                        ElseIf File.Exists(btndealerid & "\CWSTAX.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\CWSTAX.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                            attachment = btndealerid & "\CWSTAX.txt"
                            SetValue("SIGN File", "TDS", "Found: " & btndealerid & "\CWSTAX.txt")
                        ElseIf File.Exists(btndealerid & "\CSTABAD.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\CSTABAD.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\CSDINFO.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\CSDINFO.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\CSTMAN.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\CSTMAN.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\CVNINFO.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\CVNINFO.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\DVSTAX.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\DVSTAX.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\DVTINFO.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\DVTINFO.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\DWSTAX.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\DWSTAX.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\DWSTAXAB.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\DWSTAXAB.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\GOODS.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\GOODS.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        ElseIf File.Exists(btndealerid & "\GSRFAMC.txt") Then
                            Dim read As StreamReader = New System.IO.StreamReader(btndealerid & "\GSRFAMC.txt")
                            s = read.ReadLine()
                            read.Close()
                            read.Dispose()
                        Else
                            s = "TDS" & "NOT SELECTED."

                        End If

                    End If
                End If

                ' From here on, btndealerid holds the sign file path with ".xlsm" removed, matched
                ' case-sensitively. It becomes both the folder prefix for the executable and the
                ' last program argument. For example, "C:\D_TDS_0_" is left unchanged because it
                ' contains no ".xlsm".
                btndealerid = Replace(signFilePath, ".xlsm", "")
                Dim startInfo As New ProcessStartInfo

                ' Checks again for the lock file next to the workbook, using the same
                ' case-insensitive swap as before. If a lock exists at this point, the timer
                ' stops, the tick counter resets, and the user is told to pick the company code
                ' file, with no program launched.
                If File.Exists(Replace(sourcexl, ".XLSM", ".LOCK", 1, -1, CompareMethod.Text)) Then


                    Timer2.Enabled = False
                    Runonce = 0
                    Dim response As MsgBoxResult = MsgBox("Please Select COMPANY CODE FILE by clicking UPLOAD FROM AND CLICK DOWNLOAD.", MsgBoxStyle.Question)

                Else

                    Dim myFile As String = Replace(sourcexl, ".XLSM", ".accdb")

                    ' The timer is disabled before the modal confirmation so no further ticks run
                    ' while the dialog is open. This handler never turns it back on, whichever
                    ' button is pressed.
                    Timer2.Enabled = False
                    If MsgBox("Please Make sure Company Code File is Selected for this Account Id. Are you Sure to proceed ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                        Timer2.Enabled = False
                        ' The executable is looked for directly after the dealer prefix, with no
                        ' separator added. For example, a prefix of "C:\D_TDS_0_" puts the
                        ' executable name right after "_TDS_0_".
                        startInfo.FileName = btndealerid & "E-TRACESS.xxx.exe"
                        ' The argument string is four fixed number tokens followed by three quoted
                        ' values: address, workbook path and dealer prefix. For example, with s =
                        ' "12 Main Rd", workbook "C:\in\Book.xlsm" and prefix "C:\D_TDS_0_", it
                        ' becomes: 0 2017 0 0 "12 Main Rd" "C:\in\Book.xlsm" "C:\D_TDS_0_". The
                        ' quotes keep values that contain spaces as single arguments.
                        startInfo.Arguments = 0 & " " & 2017 & " " & 0 & " " & 0 & " """ & s & """ """ & sourcexl & """ """ & btndealerid & """"
                        startInfo.WindowStyle = ProcessWindowStyle.Normal
                        ' Process.Start returns as soon as the program is launched, and this
                        ' handler does not wait for it. A missing executable raises an exception
                        ' there, which goes to the Catch block.
                        Dim proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(startInfo)

                        SetValue("SIGN File", "Script For Run in inner options", " ")
                        SetValue("TRACES Address", "TDS", "Email: " & CommonRegistration.RegisteredEmail)

                        SetValue("Dealer Folder", "TDS", "Attachment: " & attachment)
                        ' Rebuilds the same argument string only for logging. Any change to the
                        ' format above has to be repeated here, or the log will no longer match
                        ' what was passed to the program.
                        SetValue("Address Value", "TDS", "Arguments: " & 0 & " " & 2017 & " " & 0 & " " & 0 & " """ & s & """ """ & sourcexl & """ """ & btndealerid & """")

                    End If
                End If


            Catch ex As Exception

                ' Every exception from the tick is logged under the form name and handler name,
                ' then swallowed. The timer keeps whatever Enabled state it had when the error
                ' happened.
                LogError(ex, Name, "Timer2_Tick")
            End Try
        End Sub
    End Class
End Namespace
