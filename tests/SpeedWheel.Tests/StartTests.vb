Imports System.Diagnostics

Public Class StartTests

    <Fact>
    Public Sub StartLoadsTheShippedSetIsRefusedAndEnds()
        ' A new folder holding the program, the shipped set and the libraries it loads, copied
        ' from the test's own output folder.
        Dim folder As String = NewFolder()
        For Each name As String In {"SpeedWheel.exe", "SlimDX.dll", "wheelSet0.xml", "System.Resources.Extensions.dll", "System.Memory.dll",
                                    "System.Buffers.dll", "System.Numerics.Vectors.dll", "System.Runtime.CompilerServices.Unsafe.dll"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(folder, name))
        Next
        ' Runs under mono with output captured, since the refusal is checked in what the program
        ' prints.
        Dim start As New ProcessStartInfo("mono", Path.Combine(folder, "SpeedWheel.exe")) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using program As Process = Process.Start(start)
            Dim ended As Boolean = program.WaitForExit(60000)
            ' Killed after 60 seconds, so a stuck run fails the test instead of hanging it.
            If Not ended Then program.Kill()
            Assert.True(ended, "the program did not end: an error box is waiting")
            Dim output As String = program.StandardOutput.ReadToEnd()
            Assert.Equal(0, program.ExitCode)
            Assert.Contains("Activation refused", output)
        End Using
    End Sub

End Class
