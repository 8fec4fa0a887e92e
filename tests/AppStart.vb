Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the program's main window the way the program does, and answers its dialogs.</summary>
Public Module AppStart

    Public ReadOnly SampleWorkbook As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "samples", "Return.xlsm"))
    ''' <summary>The sample without its planted mistake (29760!H8).</summary>
    Public ReadOnly CleanWorkbook As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data", "ReturnClean.xlsm"))
    Public Const FormKey As String = "17675"

    ''' <summary>My.MyApplication creates the main window.</summary>
    Public Function CreateMainForm() As ExcelTestVB.Frm_ExcelUtility
        Dim appType = GetType(ExcelTestVB.Frm_ExcelUtility).Assembly.GetType("My.MyApplication", True)
        Dim application = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(application, Nothing)
        Return DirectCast(appType.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(application), ExcelTestVB.Frm_ExcelUtility)
    End Function

    ''' <summary>A copy of a workbook in the temporary folder, with a change made to it when one is given.</summary>
    Public Function CopyOf(workbook As String, Optional change As Action(Of ClosedXML.Excel.XLWorkbook) = Nothing) As String
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsm")
        If change Is Nothing Then
            IO.File.Copy(workbook, file)
        Else
            Using book As New ClosedXML.Excel.XLWorkbook(workbook)
                change(book)
                book.SaveAs(file)
            End Using
        End If
        Return file
    End Function

    ''' <summary>The main window with the workbook handed to it as the start does, shown and loaded.</summary>
    Public Function OpenWorkbook(file As String, Optional formType As String = FormKey) As ExcelTestVB.Frm_ExcelUtility
        Dim form = CreateMainForm()
        form.SendOption(file, formType)
        form.Show()
        Pump(Function() Not form.Timer1.Enabled AndAlso form.btn_Save.Enabled)
        Return form
    End Function

    ''' <summary>The main window with a copy of the sample workbook.</summary>
    Public Function OpenSample(ByRef workbookCopy As String) As ExcelTestVB.Frm_ExcelUtility
        workbookCopy = CopyOf(SampleWorkbook)
        Return OpenWorkbook(workbookCopy)
    End Function

    ''' <summary>Lets the message loop run until the condition holds (ten seconds at most).</summary>
    Public Sub Pump(condition As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(10)
        Do Until condition() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub Pump(milliseconds As Integer)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Pump(Function() Date.Now > until)
    End Sub

    ''' <summary>Answers the next modal dialogs in turn, as a user would; returns their texts (a message box's message).</summary>
    Public Function AnswerDialogs(action As Action, ParamArray answers As DialogResult()) As List(Of String)
        Dim texts As New List(Of String)
        Dim queue As New Queue(Of DialogResult)(answers)
        Dim timer As New Timer() With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If open.Modal AndAlso queue.Count > 0 Then
                                           ' Mono's message box keeps its text in a field of its own.
                                           Dim message = open.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                           texts.Add(If(message Is Nothing, open.Text & ": " & String.Join(" ", open.Controls.Cast(Of Control)().Select(Function(c) c.Text)), CStr(message.GetValue(open))))
                                           open.DialogResult = queue.Dequeue()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
            Pump(Function() queue.Count = 0)
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function
End Module
