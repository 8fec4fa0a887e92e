Imports System.Diagnostics

Public Class ExitTests

    Private Shared Function Run(program As String, arguments As String) As String
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>Types keys into the program's window as a user does, after the window has had time to show.</summary>
    Private Shared Sub Keys(ParamArray keys As String())
        For Each key In keys
            Threading.Thread.Sleep(2000)
            Run("xdotool", "key " & key)
        Next
    End Sub

    ''' <summary>Starts the program on a copy of the sample, chooses File > Exit and answers as given; returns whether the copy was saved.</summary>
    Private Shared Function ExitAnswering(ParamArray answers As String()) As Boolean
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsm")
        IO.File.Copy(AppStart.SampleWorkbook, file)
        Dim written = IO.File.GetLastWriteTimeUtc(file)
        Dim info As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App.exe") & """ """ & file & """ " & AppStart.FormKey) With {.UseShellExecute = False, .RedirectStandardError = True}
        Using program = Process.Start(info)
            Try
                Dim until = Date.Now.AddSeconds(60)
                Do While Run("xdotool", "search --name ""Sample Traders""").Trim() = "" AndAlso Date.Now < until
                    Threading.Thread.Sleep(500)
                Loop
                Keys({"alt+f", "x"}.Concat(answers).ToArray())
                Assert.True(program.WaitForExit(30000))
                Assert.True(program.ExitCode = 0, program.StandardError.ReadToEnd())
                Return IO.File.GetLastWriteTimeUtc(file) > written
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Function

    <Fact>
    Public Sub ExitAsksToSaveThenSavesOnYesAndEndsTheProgramEitherWay()
        ' Yes to saving the sheet; Yes to saving the changes; OK to the message that it is saved.
        Assert.True(ExitAnswering("Return", "Return", "Return"))
        ' No (the second button) ends the program without saving.
        Assert.False(ExitAnswering("Tab", "Return"))
    End Sub
End Class
