Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the program's main window the way the program does: My.MyApplication creates it.</summary>
Public Module AppStart

    Public ReadOnly AppAssembly As Assembly = GetType(ExcelTestVB.Frm_ExcelUtility).Assembly

    Public Function CreateMainForm() As ExcelTestVB.Frm_ExcelUtility
        Dim appType = AppAssembly.GetType("My.MyApplication", True)
        Dim application = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(application, Nothing)
        Return DirectCast(appType.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(application), ExcelTestVB.Frm_ExcelUtility)
    End Function

    ''' <summary>Lets the form's message loop run for a while.</summary>
    Public Sub Pump(milliseconds As Integer)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub
End Module
