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

    <Fact>
    Public Sub ExitAsksToSaveThenSavesAndEndsTheProgram()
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
                ' File > Exit; Yes to saving the sheet; Yes to saving the changes; OK to the message that it is saved.
                Keys("alt+f", "x", "Return", "Return", "Return")
                Assert.True(program.WaitForExit(30000))
                Assert.True(program.ExitCode = 0, program.StandardError.ReadToEnd())
                Assert.True(IO.File.GetLastWriteTimeUtc(file) > written)
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub
End Class
