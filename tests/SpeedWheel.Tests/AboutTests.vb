Imports System.Diagnostics
Imports System.Threading

Public Class AboutTests

    <Fact>
    Public Sub AboutShowsTitleAndVersionHandsEachLinkToTheDesktopAndCloses()
        ' A URL handler first on PATH that records what it is asked to open.
        Dim folder As String = NewFolder()
        ' The script appends each argument it gets as one line here, so the file's line count
        ' shows how many links have been handed over. The file does not exist until the first
        ' click.
        Dim opened As String = Path.Combine(folder, "opened")
        File.WriteAllText(Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$*"" >> '" & opened & "'" & vbLf)
        ' Without the execute bit the script could not be run as a launcher. WaitForExit makes
        ' sure the mode is set before the first click.
        Process.Start("chmod", "+x " & Path.Combine(folder, "xdg-open")).WaitForExit()
        Dim savedPath As String = Environment.GetEnvironmentVariable("PATH")
        ' With the folder ahead of the saved PATH, this script is found before any other xdg-open.
        ' The Finally puts PATH back.
        Environment.SetEnvironmentVariable("PATH", folder & Path.PathSeparator & savedPath)
        Dim about As SpeedWheel.AboutForm = SpeedWheel.My.MyProject.Forms.AboutForm
        Try
            about.Show()
            Assert.Equal("About SpeedWheel", about.Text)
            Assert.Equal("Version: " & GetType(SpeedWheel.AboutForm).Assembly.GetName().Version.ToString(3), about.lblVersion.Text)
            Dim links As Label() = {about.lblWebsite, about.lblForum, about.lblSupportForm, about.lblEmail, about.lblVideos}
            For i As Integer = 0 To links.Length - 1
                Harness.Invoke(links(i), "OnClick", EventArgs.Empty)
                Dim waited As Stopwatch = Stopwatch.StartNew()
                ' The handler runs in its own process, so after click i (zero-based) the test
                ' waits for line i+1, for up to 10 seconds. This keeps the recorded lines in click
                ' order.
                While (Not File.Exists(opened) OrElse File.ReadAllLines(opened).Length <= i) AndAlso waited.ElapsedMilliseconds < 10000
                    Thread.Sleep(50)
                End While
            Next
            Assert.Equal({"http://www.author-site.example", "https://www.facebook.com/example.author",
                          "http://www.support-board.example/PublicForum/viewforum.php?t=5520",
                          "mailTo:support@mail.example", "http://www.youtube.com/user/ExampleChannel/"}, File.ReadAllLines(opened))
            about.CloseButton.PerformClick()
            ' Close disposes a form that was shown with Show, so IsDisposed proves the button
            ' closed it. The Dispose in the Finally covers an assertion that fails earlier.
            Assert.True(about.IsDisposed)
        Finally
            Environment.SetEnvironmentVariable("PATH", savedPath)
            about.Dispose()
        End Try
    End Sub

End Class
