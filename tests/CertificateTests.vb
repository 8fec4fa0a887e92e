Imports System.Reflection
Imports ClosedXML.Excel
Imports MySql.Data.MySqlClient
Imports ExcelTestVB

''' <summary>
''' Download Certificate No, from the portal login to the certificate list and the mismatch list.
''' Needs the local database (src/Database/schema.sql) running; the portal is the in-process stand-in
''' with its own data (stubs/TracesPortal/TracesPortal.xml).
''' </summary>
Public Class CertificateTests

    ''' <summary>
    ''' The default TAN for SetLedger, which the last test expects the details form to show and the
    ''' ledger to keep.
    ''' </summary>
    Private Const TAN As String = "DELA12345B"

    ''' <summary>Answers the dialogs the program opens, in order; any other message box is noted and closed.</summary>
    Private Class Answers
        Implements IDisposable

        ''' <summary>
        ''' Each step pairs a test on the newest visible form with what to do to it; steps are
        ''' matched strictly in queue order, so a form that fails the head step is left alone unless
        ''' it is a message box.
        ''' </summary>
        Private ReadOnly steps As New Queue(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form)))
        ''' <summary>
        ''' A Windows Forms timer ticks on the thread's message loop, including the nested loop of
        ''' ShowDialog or a message box, so answers still come while the test is blocked in a modal
        ''' call.
        ''' </summary>
        Private ReadOnly timer As New Timer With {.Interval = 100}
        ''' <summary>
        ''' Forms already acted on. While any of them is still visible, Answer waits, so a dialog
        ''' that is closing is not answered twice.
        ''' </summary>
        Private ReadOnly pending As New List(Of Form)
        ''' <summary>
        ''' Fixed at construction: sixty seconds for the whole Answers. After that, every tick
        ''' closes all visible forms and notes the timeout.
        ''' </summary>
        Private ReadOnly deadline As Date = Date.Now.AddSeconds(60)
        Public ReadOnly Messages As New List(Of String)
        Public ReadOnly Unexpected As New List(Of String)

        Public Sub New()
            AddHandler timer.Tick, AddressOf Answer
            timer.Start()
        End Sub

        ''' <summary>
        ''' The step matches only a form of type T for which ready holds, so ready can wait for a
        ''' state, such as a file having been written. Returns Me so that steps chain.
        ''' </summary>
        Public Function Upon(Of T As Form)(ready As Func(Of T, Boolean), act As Action(Of T)) As Answers
            steps.Enqueue(Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T AndAlso ready(DirectCast(f, T)), Sub(f) act(DirectCast(f, T))))
            Return Me
        End Function

        ''' <summary>
        ''' Matches a message box whose text starts with text, so only the opening of a message need
        ''' be given. The button is named by its caption without the &amp; mnemonic.
        ''' </summary>
        Public Function Message(text As String, button As String) As Answers
            steps.Enqueue(Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) IsMessage(f) AndAlso MessageText(f).StartsWith(text), Sub(f) Click(f, button)))
            Return Me
        End Function

        Public Function SaveAs(path As String) As Answers
            steps.Enqueue(Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(
                Function(f) f.GetType().Name = "DialogForm",
                Sub(f)
                    ' The exact type check skips derived combo types. The path goes into the first
                    ' plain, editable ComboBox found in the dialog's control tree.
                    Controls(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = path
                    Click(f, "Save")
                End Sub))
            Return Me
        End Function

        ''' <summary>
        ''' True only when every queued step has been matched. The tests assert it after the modal
        ''' call returns.
        ''' </summary>
        Public ReadOnly Property Done As Boolean
            Get
                Return steps.Count = 0
            End Get
        End Property

        Private Sub Answer(sender As Object, e As EventArgs)
            ' Only visible forms count, and the last one in OpenForms is taken as the newest.
            Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
            If Date.Now > deadline Then
                Unexpected.Add("timed out waiting; open: " & String.Join(", ", open.Select(Function(f) f.Text)))
                For Each f In open
                    f.Close()
                Next
                Return
            End If
            ' A dialog that was answered is let close before the next step; only the newest form is answered.
            If pending.Any(Function(f) f.Visible) OrElse open.Count = 0 Then Return
            ' No answered form is visible any more, so the next step may go ahead.
            pending.Clear()
            Dim top = open.Last()
            ' Peek, not Dequeue: a step leaves the queue only when its test passes, and a later
            ' step can never match first.
            If steps.Count > 0 AndAlso steps.Peek().Item1(top) Then
                Dim act = steps.Dequeue().Item2
                If IsMessage(top) Then Messages.Add(MessageText(top))
                ' Message boxes and file dialogs close once answered, so they are waited for.
                ' Program forms such as the login form stay open across several steps and are not
                ' waited for.
                If IsMessage(top) OrElse top.GetType().Name = "DialogForm" Then pending.Add(top)
                ' BeginInvoke posts the action to run after this tick returns, so a click that
                ' opens another modal dialog does not run inside the timer handler.
                top.BeginInvoke(Sub() act(top))
            ElseIf IsMessage(top) Then
                ' A message box that no step expects is noted and closed with its first button, so
                ' the program can go on.
                pending.Add(top)
                Unexpected.Add(MessageText(top))
                top.BeginInvoke(Sub() Controls(top).OfType(Of Button)().First().PerformClick())
            End If
        End Sub

        Private Shared Function IsMessage(f As Form) As Boolean
            Return f.GetType().Name = "MessageBoxForm"
        End Function

        Private Shared Function MessageText(f As Form) As String
            ' GetField gives Nothing when the type has no such field, and GetValue on it then
            ' throws.
            Return CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
        End Function

        Private Shared Sub Click(f As Form, text As String)
            ' Ampersands are stripped from captions, so "&Retry" matches "Retry". First throws
            ' when no button matches.
            Controls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
        End Sub

        Private Shared Function Controls(parent As Control) As IEnumerable(Of Control)
            ' Recursive and depth first: each child, then its descendants, so buttons inside
            ' panels or group boxes are found too.
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
        End Sub
    End Class

    ''' <summary>The ledger row the local database keeps for the TAN (none when uid is Nothing).</summary>
    Private Shared Sub SetLedger(uid As String, pwd As String, Optional tan As String = TAN)
        ' Deletes every LedgerDetails row first, so each test starts from exactly one row, or
        ' none, whatever earlier tests left.
        Using cn As New MySqlConnection(My.MySettings.Default.LedgerConnectionString)
            cn.Open()
            Using del As New MySqlCommand("DELETE FROM LedgerDetails", cn)
                del.ExecuteNonQuery()
            End Using
            ' With no uid the table stays empty, as the last test's second half needs.
            If uid Is Nothing Then Return
            Using ins As New MySqlCommand("INSERT INTO LedgerDetails (TANNo, AppType, KManUID, KManPwd) VALUES (@tan, 'DLD', @uid, @pwd)", cn)
                ins.Parameters.AddWithValue("@tan", tan)
                ins.Parameters.AddWithValue("@uid", uid)
                ins.Parameters.AddWithValue("@pwd", pwd)
                ins.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function Ledger() As String
        ' ExecuteScalar gives the first column of the first row: TAN, user and password joined by
        ' slashes, which the last test compares.
        Using cn As New MySqlConnection(My.MySettings.Default.LedgerConnectionString), cmd As New MySqlCommand("SELECT CONCAT(TANNo, '/', KManUID, '/', KManPwd) FROM LedgerDetails", cn)
            cn.Open()
            Return CStr(cmd.ExecuteScalar())
        End Using
    End Function

    Private Shared Function TempFolder() As String
        ' A new GUID-named folder per call, so a File.Exists step sees only this run's export.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "certificates-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    Private Shared Sub TypeCaptchaAndProceed(login As frm_DepartmentLogin)
        ' The portal stub looks up the text by the image object itself, so this works only for an
        ' image the portal issued to this form.
        login.txtCaptcha.Text = TracesPortal.Portal.ReadCaptcha(login.PictureBoxCaptcha.BackgroundImage)
        login.btnProceed.PerformClick()
    End Sub

    Private Shared Function Rows(file As String, sheet As String) As List(Of String())
        Using book As New XLWorkbook(file)
            Dim ws = book.Worksheet(sheet)
            ' Each used row becomes an array of cell strings. Row 0 is the header row.
            Return ws.RangeUsed().Rows().Select(Function(r) r.Cells().Select(Function(c) c.GetString()).ToArray()).ToList()
        End Using
    End Function

    ' After an export the program opens the file with the program set for .xlsx; where there is none
    ' it says so in a message box, answered like any other.
    <Fact>
    Public Sub DownloadCertificateNoListsTheCertificatesPicksOneAndExportsThem()
        ' The sample's login as src/Database/schema.sql keeps it.
        SetLedger("MUMTDS01", "Sample@2019", "MUMS12345B")
        LoadEnabled = True
        ' A copy, so the sample workbook itself is never changed.
        Dim main = AppStart.OpenWorkbook(AppStart.CopyOf(AppStart.SampleWorkbook))
        Dim file = IO.Path.Combine(TempFolder(), "Certificate.xlsx")
        Dim listed As New List(Of String)
        Dim heading As String = Nothing
        Using ui As New Answers()
            ui.Upon(Of frm_DepartmentLogin)(Function(f) f.btnProceed.Visible, AddressOf TypeCaptchaAndProceed) _
              .Upon(Of FrmCertification)(Function(f) True, Sub(f)
                                                                 ' SubItems(1) holds the certificate number. Button1
                                                                 ' then leads to the save dialog that the next step
                                                                 ' answers.
                                                                 listed.AddRange(f.lvCertificate.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                                                                 heading = f.Label2.Text
                                                                 f.Button1.PerformClick()
                                                             End Sub) _
              .SaveAs(file) _
              .Message("File Saved Successfully.", "OK") _
              .Upon(Of FrmCertification)(Function(f) IO.File.Exists(file), Sub(f)
                                                                               ' Waits until the export file exists. It then
                                                                               ' selects the second certificate and raises
                                                                               ' OnDoubleClick through reflection, since ListView
                                                                               ' has no method that performs a double click.
                                                                               f.lvCertificate.Items(1).Selected = True
                                                                               GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.lvCertificate, {EventArgs.Empty})
                                                                           End Sub)
            ' PerformClick starts the whole chain. It returns once the modal forms it opened have
            ' closed, so Done is checked afterwards.
            main.BtnCertificateDetail.PerformClick()
            Assert.True(ui.Done, "steps left; answered: " & String.Join(" | ", ui.Messages) & "; unexpected: " & String.Join(" | ", ui.Unexpected))
            Assert.True(GlobalVariables.frmObjDepartmentLogin.IsLoggedIn)
        End Using
        main.Dispose()

        ' The sample's year (26429!B29) and TAN.
        Assert.Equal({"LDC1900201", "LDC1900202", "LDC1900203"}, listed)
        Assert.Equal("List of Certificate Numbers (Total: 3)", heading)
        ' The shared fields of frmcer hold the certificate picked by the double click, the second
        ' listed one.
        Assert.Equal("LDC1900202", frmcer.certificate)
        Assert.Equal("194J", frmcer.section)
        Assert.Equal("5.0000", frmcer.Cerrate)
        Assert.Equal("300000.00", frmcer.CertificateLimit)
        ' CStr(CDate(...)) gives the date in the current culture's format, so the comparison holds
        ' under any culture.
        Assert.Equal(CStr(CDate("2019-07-01")), frmcer.dtefrm)

        Dim sheet = Rows(file, "Certificates")
        Assert.Equal({"S.No.", "Certificate No.", "Certificate Type", "PAN No.", "Deductee Name"}, sheet(0).Take(5))
        Assert.Equal({"2", "LDC1900202", "Lower Deduction", "BCDPS2345G", "Bela Sharma"}, sheet(2).Take(5))
        ' One header row plus the three listed certificates. sheet(2) is the second certificate,
        ' with its serial number 2.
        Assert.Equal(4, sheet.Count)
    End Sub

    <Fact>
    Public Sub LoginComparesTheWorkbooksCertificatesListsTheMismatchesAndExportsThem()
        SetLedger("DELADMIN01", "Trace@2024")
        ' FinYear chooses the year whose certificates the portal lists. The quarter and
        ' LoadEnabled are global settings that the finally block puts back.
        FinYear = "2024" : FinQuarter = "Q1" : LoadEnabled = False
        dtLocalCertificate = New DataTable
        For Each name In {"SrNo", "CertificateNo", "CertificateType", "CertificateDate", "Amount", "Section", "PAN"}
            dtLocalCertificate.Columns.Add(name)
        Next
        ' Per the asserts below, the rows are built to get one verdict each: row 1 agrees with the
        ' portal, row 5 repeats its number with another amount, and rows 2, 3 and 4 give a
        ' validity, a section and a not-found mismatch.
        dtLocalCertificate.Rows.Add("1", "LDC2400101", "L", "2024-05-10", "2500000", "194C", "AAACR1234K")
        dtLocalCertificate.Rows.Add("2", "LDC2400102", "N", "2024-05-10", "800000", "194J", "BBBPS5678L")
        dtLocalCertificate.Rows.Add("3", "LDC2400103", "Lower", "2024-07-01", "600000", "194C", "CCCPK9012M")
        dtLocalCertificate.Rows.Add("4", "LDC2400199", "L", "2025-02-10", "100000", "194J", "DDDPM3456N")
        dtLocalCertificate.Rows.Add("5", "LDC2400101", "L", "2024-08-01", "2400000", "194C", "AAACR1234K")
        Dim file = IO.Path.Combine(TempFolder(), "TDSCertificateErrorList.xlsx")
        Dim shown As New List(Of String())
        Try
            Using ui As New Answers()
                ui.Upon(Of frm_DepartmentLogin)(Function(f) f.btnProceed.Visible, AddressOf TypeCaptchaAndProceed) _
                  .Upon(Of Frm_CertifiacteErrorList)(Function(f) True, Sub(f)
                                                                           shown.AddRange(f.LvwCertificate.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()))
                                                                           f.Btn_ExportExcel.PerformClick()
                                                                       End Sub) _
                  .SaveAs(file) _
                  .Message("Export success.", "OK") _
                  .Upon(Of Frm_CertifiacteErrorList)(Function(f) IO.File.Exists(file), Sub(f) f.Button1.PerformClick())
                ' Here the login form is opened directly, and the mismatch list follows a
                ' successful login.
                Dim login As New frm_DepartmentLogin
                login.ShowDialog()
                Assert.True(ui.Done, "steps left; answered: " & String.Join(" | ", ui.Messages) & "; unexpected: " & String.Join(" | ", ui.Unexpected))
            End Using
        Finally
            ' Runs even when an assert inside fails, so later tests see LoadEnabled on and an
            ' empty local table.
            LoadEnabled = True
            dtLocalCertificate = New DataTable
        End Try

        ' In certificate number order; the first workbook row matches the portal and is not listed.
        Assert.Equal(4, shown.Count)
        ' Columns 1, 2 and 8 are the workbook's serial number, the certificate number and the
        ' verdict. Sorting by number puts LDC2400101 first and LDC2400199 last.
        Assert.Equal({"5", "LDC2400101", "Amount mismatch"}, {shown(0)(1), shown(0)(2), shown(0)(8)})
        ' The list's own serial comes first, then the workbook's. Type N is shown as No Deduction,
        ' the date as dd-MMM-yyyy and the amount with two decimals.
        Assert.Equal({"2", "2", "LDC2400102", "No Deduction", "10-May-2024", "800000.00", "194J", "BBBPS5678L", "Validity mismatch"}, shown(1))
        Assert.Equal({"3", "3", "LDC2400103", "Lower Deduction", "01-Jul-2024", "600000.00", "194C", "CCCPK9012M", "Section mismatch"}, shown(2))
        Assert.Equal({"4", "LDC2400199", "Certificate not found"}, {shown(3)(1), shown(3)(2), shown(3)(8)})

        Dim sheet = Rows(file, "TDSRegular")
        ' A header row plus the four mismatches, so sheet(2) is the second listed row.
        Assert.Equal(5, sheet.Count)
        Assert.Equal(shown(1), sheet(2).Take(9))
    End Sub

    <Fact>
    Public Sub WrongCaptchaAsksForANewOneAndBlankCaptchaIsRefused()
        SetLedger("DELADMIN01", "Trace@2024")
        ' Kept so that the later step can tell, by reference, that the retry drew a new image.
        Dim firstCaptcha As Drawing.Image = Nothing
        Dim captchaAfterRetry As String = Nothing
        Dim login As New frm_DepartmentLogin
        Using ui As New Answers()
            ui.Upon(Of frm_DepartmentLogin)(Function(f) f.btnProceed.Visible, Sub(f)
                                                                                firstCaptcha = f.PictureBoxCaptcha.BackgroundImage
                                                                                ' Proceed is pressed with the captcha box still
                                                                                ' empty, which gets the Enter Captcha message.
                                                                                f.btnProceed.PerformClick()
                                                                            End Sub) _
              .Message("Enter Captcha.", "OK") _
              .Upon(Of frm_DepartmentLogin)(Function(f) True, Sub(f)
                                                                   ' A wrong answer uses up the portal's captcha, since
                                                                   ' Login clears it on every try.
                                                                   f.txtCaptcha.Text = "WRONG1"
                                                                   f.btnProceed.PerformClick()
                                                               End Sub) _
              .Message("Invalid Captcha.", "Retry") _
              .Upon(Of frm_DepartmentLogin)(Function(f) f.PictureBoxCaptcha.BackgroundImage IsNot firstCaptcha, Sub(f)
                                                                                                                      captchaAfterRetry = f.txtCaptcha.Text
                                                                                                                      ' Cancel asks for confirmation. The next step
                                                                                                                      ' answers it with Yes, and the login dialog closes.
                                                                                                                      f.btnCancel.PerformClick()
                                                                                                                  End Sub) _
              .Message("Do You Want To Exist TRACES Login ?", "Yes")
            login.ShowDialog()
            Assert.True(ui.Done, "steps left; answered: " & String.Join(" | ", ui.Messages) & "; unexpected: " & String.Join(" | ", ui.Unexpected))
            Assert.Empty(ui.Unexpected)
        End Using
        ' The captcha box is left empty after the retry.
        Assert.Equal("", captchaAfterRetry)
        Assert.False(login.IsLoggedIn)
        Assert.True(IsCaptchaAutoBreaking)
    End Sub

    <Fact>
    Public Sub MissingLedgerCredentialsAreAskedForAndKept()
        ' A blank stored password: the details form asks for the login and keeps it; the login form closes.
        SetLedger("DELADMIN01", Nothing)
        Dim login As New frm_DepartmentLogin
        Dim tanShown As String = Nothing
        Using ui As New Answers()
            ' The blank password message comes first, and then the details form.
            ui.Message("Password cannot be Blank.", "OK") _
              .Upon(Of FrmTracesDetails)(Function(f) True, Sub(f)
                                                                ' Keeps the TAN that the details form shows, for the
                                                                ' assert below.
                                                                tanShown = f.txtTAN.Text
                                                                f.txtUID.Text = "DELADMIN01"
                                                                f.txtPwd.Text = "Trace@2024"
                                                                f.btnSave.PerformClick()
                                                            End Sub)
            login.ShowDialog()
            Assert.True(ui.Done, "steps left; answered: " & String.Join(" | ", ui.Messages) & "; unexpected: " & String.Join(" | ", ui.Unexpected))
        End Using
        Assert.Equal(TAN, tanShown)
        ' The login form takes the password entered in the details form, and the ledger row keeps
        ' it.
        Assert.Equal("Trace@2024", login.txtPwd.Text)
        Assert.Equal(TAN & "/DELADMIN01/Trace@2024", Ledger())

        ' No ledger row at all: cancelling the details form gives up the login.
        SetLedger(Nothing, Nothing)
        login = New frm_DepartmentLogin
        Using ui As New Answers()
            ui.Upon(Of FrmTracesDetails)(Function(f) True, Sub(f) f.btnCancel.PerformClick())
            ' Cancelling the details form makes the login dialog return Cancel.
            Assert.Equal(DialogResult.Cancel, login.ShowDialog())
            Assert.True(ui.Done, "steps left; answered: " & String.Join(" | ", ui.Messages) & "; unexpected: " & String.Join(" | ", ui.Unexpected))
            Assert.Empty(ui.Unexpected)
        End Using
        ' Proceed stays hidden, so no login was offered.
        Assert.False(login.btnProceed.Visible)
    End Sub
End Class
