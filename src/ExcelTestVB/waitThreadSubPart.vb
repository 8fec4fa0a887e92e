' Shows "please wait" frmProcess dialogs, each run modally on its own background thread, and
' tracks them as formObject records in a shared list keyed by an increasing id. Show first closes
' every tracked dialog, registers a new record, then starts a thread that runs RunDialog, which
' shows the last record's dialog with the message. Close takes a record out by id after closing
' its dialog, while cancelUser and removeWait only drop the record. UpdateValues and FrontWindow
' act on all tracked dialogs. Activating the owner form brings the dialogs forward, and disposing
' a dialog brings the process's main window to the front.
Imports System.Threading
Imports System.Runtime.InteropServices


Namespace ExcelTestVB
Public Class waitThreadSubPart

    <DllImport("User32.dll")>
    Private Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImportAttribute("User32.dll")>
    Private Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As IntPtr
    End Function

    Private Shared messageList As New List(Of String)
    ''' <summary>
    ''' Holds the started dialog threads. Finished threads are pruned each time Show adds a new one.
    ''' </summary>
    Private Shared thsList As New List(Of Threading.Thread)
    Private Shared frmwaitList As New List(Of frmProcess)
    Private Shared formObjectList As New List(Of formObject)
    ''' <summary>
    ''' Incremented on every Show and never reset, so each call gets a fresh id.
    ''' </summary>
    Private Shared globId As Integer = 0
    ''' <summary>
    ''' Links one wait dialog to its id and to the owner form that Close(id) restores.
    ''' </summary>
    Public Class formObject
        Public id As Integer = 0
        Public frmwait As frmProcess = Nothing
        Public thread As System.Threading.Thread = Nothing
        Public meForm As Form = Nothing

    End Class

    Public Shared Function Show(Optional message As String = Nothing, Optional form As Form = Nothing, _
                             Optional callback As Form = Nothing) As Integer
        ' Closing everything first means the new dialog is normally the only one tracked.
        Close()

        Try
            If message Is Nothing Then
                message = "Por favor espere..."
            End If

            globId = globId + 1
            Dim fobj As New formObject
            fobj.frmwait = New frmProcess()
            fobj.frmwait.TopMost = False
            fobj.meForm = form
            ' The callback form is only tested for Nothing; when it is absent the dialog is put
            ' into its simple wait mode.
            If callback Is Nothing Then
                fobj.frmwait.SetSimpleWait()
            End If
            If form IsNot Nothing Then
                ' Removing before adding keeps a single Activated subscription when the same form
                ' is passed to Show more than once.
                RemoveHandler fobj.meForm.Activated, AddressOf Form1_activated
                AddHandler fobj.meForm.Activated, AddressOf Form1_activated
            End If
            fobj.id = globId
            fobj.frmwait.id = globId
            formObjectList.Add(fobj)
            ' The Disposed event, not FormClosed, triggers restoring the main window.
            AddHandler fobj.frmwait.Disposed, AddressOf frmWait_FormClosed

            Dim th As New Thread(New ParameterizedThreadStart(AddressOf RunDialog))
            ' As a background thread it does not keep the process alive if the application exits
            ' while the dialog is open.
            th.IsBackground = True

            thsList.RemoveAll(Function(t) Not t.IsAlive)
            thsList.Add(th)

            ' RunDialog shows the last entry in formObjectList, so it picks up this record only if
            ' no other Show adds one before the thread runs.
            th.Start(message)
        Catch ex As Exception
        End Try

        ' Pass this id to Close to shut this particular dialog.
        Return globId

    End Function

    Public Shared Sub UpdateValues(ByVal Mensaje As String)
        Try
            Dim objFormulario As formObject = Nothing

            If formObjectList.Count > 0 Then
                For Each objFormulario In formObjectList

                    If objFormulario IsNot Nothing AndAlso objFormulario.frmwait IsNot Nothing Then
                        Try
                            ' Each dialog is updated separately, so an exception from one does not
                            ' stop the rest.
                            objFormulario.frmwait.UpdateValues(Mensaje)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Form1_activated(ByVal Sender As Object, ByVal i As EventArgs)

        FrontWindow()


    End Sub

    Public Shared Sub FrontWindow()
        Try
            For intI As Integer = 0 To formObjectList.Count - 1
                Dim f As frmProcess = formObjectList(intI).frmwait
                If f IsNot Nothing AndAlso f.IsHandleCreated Then
                    ' Each dialog lives on its own thread, so BeginInvoke runs the call on that
                    ' thread. The IsHandleCreated check skips dialogs not yet shown, since
                    ' BeginInvoke needs a window handle.
                    f.BeginInvoke(New MethodInvoker(Sub()
                                                        f.BringToFront()
                                                        f.Activate()
                                                    End Sub))
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub frmWait_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' It acts only when exactly one process has this assembly's name and that process has
            ' a main window.
            Dim aProcs() As Process = Process.GetProcessesByName(My.Application.Info.AssemblyName)
            If aProcs.Length = 1 Then
                Dim intIndex As Integer
                If CInt(aProcs(0).MainWindowHandle) <> 0 Then
                    intIndex = 0
                Else
                    Return
                End If
                SetForegroundWindow(aProcs(intIndex).MainWindowHandle)
                ShowWindow(aProcs(intIndex).MainWindowHandle, 8)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Like removeWait, it forgets the record without closing its dialog.
    ''' </summary>
    Public Shared Sub cancelUser(ByVal id As Integer)

        Dim objFormulario As formObject = objForm(id)

        If objFormulario IsNot Nothing Then
            formObjectList.Remove(objFormulario)
        End If
    End Sub

    Public Shared Sub removeWait(ByVal id As Integer)
        Dim objFormulario As formObject = objForm(id)

        If objFormulario IsNot Nothing Then
            formObjectList.Remove(objFormulario)
        End If
    End Sub

    ''' <summary>
    ''' A linear search that returns the last record with a matching id, or Nothing if none matches.
    ''' </summary>
    Private Shared Function objForm(ByVal id As Integer) As formObject
        Dim result As formObject = Nothing

        For intI As Integer = 0 To formObjectList.Count - 1
            If formObjectList(intI).id = id Then
                result = formObjectList(intI)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' An id of -1 closes every tracked dialog; any other id closes only that one.
    ''' </summary>
    Public Shared Sub Close(Optional ByVal id As Integer = -1)
        Try
            Dim objFormulario As formObject = Nothing
            If formObjectList.Count > 0 Then
                If id = -1 Then
                    ' A copy is iterated because removing from formObjectList while enumerating it
                    ' directly would throw.
                    For Each objFormulario In formObjectList.ToList()

                        If objFormulario IsNot Nothing AndAlso objFormulario.frmwait IsNot Nothing Then
                            Try
                                objFormulario.frmwait.TIMERON = False
                                objFormulario.frmwait.closeForm()
                                formObjectList.Remove(objFormulario)

                            Catch ex As Exception
                            End Try
                        End If
                    Next
                Else
                    Dim objFound As formObject = objForm(id)

                    If objFound IsNot Nothing Then
                        ' The owner form is shown maximized again before its wait dialog closes.
                        If objFound.meForm IsNot Nothing Then
                            objFound.meForm.WindowState = FormWindowState.Maximized
                            objFound.meForm.Visible = True
                        End If
                        objFound.frmwait.TIMERON = False
                        objFound.frmwait.closeForm()
                        formObjectList.Remove(objFound)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub




    ''' <summary>
    ''' This is an instance member, unlike the rest of the class. It matches any public method by
    ''' exact, case-sensitive name, so overloads also count.
    ''' </summary>
    Public Function HasMethod(ByVal objectToCheck As Object, ByVal methodName As String) As Boolean
        Dim objType As Type = objectToCheck.GetType()
        Return objType.GetMethods().Any(Function(m) m.Name = methodName)
    End Function


    ''' <summary>
    ''' A Nothing message shows nothing. Show always passes text, so it never sends Nothing.
    ''' </summary>
    Private Shared Sub RunDialog(ByVal MessageParam As Object)
        Dim strMessage As String = CType(MessageParam, String)
        Try
            If strMessage IsNot Nothing Then
                If formObjectList.Count > 0 Then
                    Dim dlg As frmProcess = formObjectList(formObjectList.Count - 1).frmwait
                    ' Blocks this background thread until the dialog closes.
                    dlg.ShowDialog(strMessage)

                    If Not dlg.IsDisposed Then
                        dlg.Refresh()
                        dlg.Invalidate()
                        dlg.Update()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
