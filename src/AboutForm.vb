Partial Class AboutForm

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The caption comes from the assembly title and replaces the designer text at load.
        Me.Text = "About " & My.Application.Info.Title

        Try
            lblVersion.Text = "Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
        Catch ex As Exception
        End Try

    End Sub

    ' Each link hands its address to the desktop's URL handler, xdg-open: Mono's shell execute
    ' opens no web or mail address by itself.
    Private Sub lblSupportForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSupportForm.Click
        System.Diagnostics.Process.Start("xdg-open", "http://www.support-board.example/PublicForum/viewforum.php?t=5520")
    End Sub

    Private Sub lblEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEmail.Click
        ' The mailto URI goes to the desktop's URL handler, so it opens the user's default mail
        ' client rather than a browser.
        System.Diagnostics.Process.Start("xdg-open", "mailTo:support@mail.example")
    End Sub

    Private Sub lblWebsite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWebsite.Click
        System.Diagnostics.Process.Start("xdg-open", "http://www.author-site.example")
    End Sub

    Private Sub lblForum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblForum.Click
        System.Diagnostics.Process.Start("xdg-open", "https://www.facebook.com/example.author")
    End Sub

    Private Sub lblVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVersion.Click

    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub lblVideos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVideos.Click
        System.Diagnostics.Process.Start("xdg-open", "http://www.youtube.com/user/ExampleChannel/")
    End Sub

End Class
