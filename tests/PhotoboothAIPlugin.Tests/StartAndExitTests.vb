''' <summary>
''' Starts the program from reset settings and checks the login window it opens: the title ends in a
''' three-part version equal to the stored version, an icon is set, and the login controls are
''' shown. Clicking its exit button must end the program.
''' </summary>
Public Class StartAndExitTests

    <Fact>
    Public Sub Start_opens_the_login_window_with_icon_title_and_version()
        App.ResetSettings()
        App.Settings.Reload()
        Using program = App.Start()
            Dim login = CType(program.Main, Form1)
            Assert.True(login.Visible)
            Assert.Matches("^Photobooth AI Plugin \d+\.\d+\.\d+$", login.Text)
            Assert.Equal(App.Settings.version, login.lblversion.Text)
            Assert.NotNull(login.Icon)
            Assert.True(login.btnLogin.Visible AndAlso login.txtUsername.Visible AndAlso login.txtPassword.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_button_of_the_login_window_ends_the_program()
        App.ResetSettings()
        Using program = App.Start()
            program.Ui(Sub() CType(program.Main, Form1).btnExit.PerformClick())
            Assert.True(program.HasExited())
        End Using
    End Sub
End Class
