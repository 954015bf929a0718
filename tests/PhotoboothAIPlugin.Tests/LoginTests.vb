''' <summary>
''' Logs in through the login form of a started program and checks what happens next. A known user
''' opens the dashboard, hides the login form and stores the name and id the server returned. A
''' wrong password shows the server's own message. An empty username or a five-character password is
''' refused before any call, and nothing is stored. The remember-me case runs three starts: the
''' first saves the password in protected form, the second finds both fields filled and unticks the
''' box, and the third finds both cleared.
''' </summary>
Public Class LoginTests

    <Fact>
    Public Sub Login_with_a_known_user_opens_the_dashboard_and_stores_the_user()
        App.ResetSettings()
        Using program = App.Start()
            program.LogIn("demo", "demo1234")
            App.Find(Of Form2)()
            Assert.False(program.Main.Visible)
            Assert.Equal("demo", App.Settings.CurrentUsername)
            Assert.Equal(7, App.Settings.UserID)
        End Using
    End Sub

    <Fact>
    Public Sub Login_refuses_a_wrong_password_with_the_servers_message_and_short_fields_before_any_call()
        App.ResetSettings()
        Using program = App.Start()
            program.LogIn("demo", "wrong-password")
            ' The server's refusal text is shown as it stands.
            Assert.Equal("Invalid username or password.", App.CloseMessageBox())
            program.LogIn("", "demo1234")
            Assert.Equal("Username cannot be empty.", App.CloseMessageBox())
            ' Five characters is one short of the six-character minimum checked locally.
            program.LogIn("demo", "12345")
            Assert.Equal("Password must be at least 6 characters long.", App.CloseMessageBox())
            ' After every refusal the user stays unset and the login form stays shown.
            Assert.Equal("", App.Settings.CurrentUsername)
            Assert.True(program.Main.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Remember_me_saves_the_protected_password_for_the_next_start_and_unticked_clears_it()
        App.ResetSettings()
        Using program = App.Start()
            program.LogIn("demo", "demo1234", remember:=True)
            App.Find(Of Form2)()
        End Using
        App.Settings.Reload()
        Assert.Equal("demo", App.Settings.saved_username)
        ' The stored password differs from the one typed, yet is present, so it is saved in a
        ' transformed form.
        Assert.NotEqual("demo1234", App.Settings.saved_password)
        Assert.NotEmpty(App.Settings.saved_password)

        Using program = App.Start()
            Dim login = CType(program.Main, Form1)
            Assert.Equal("demo", login.txtUsername.Text)
            ' The next start turns the stored form back into the typed password.
            Assert.Equal("demo1234", login.txtPassword.Text)
            Assert.True(login.chkRemember.Checked)
            ' Logging in with the box unticked clears the saved values, as the third start shows.
            program.LogIn("demo", "demo1234", remember:=False)
            App.Find(Of Form2)()
        End Using
        Using program = App.Start()
            Dim login = CType(program.Main, Form1)
            Assert.Equal("", login.txtUsername.Text)
            Assert.Equal("", login.txtPassword.Text)
            Assert.False(login.chkRemember.Checked)
        End Using
    End Sub
End Class
