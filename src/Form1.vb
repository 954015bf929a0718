Public Class Form1
    ''' <summary>
    ''' Set once in Form1_Load from the fixed product name and the stored version, then handed back
    ''' to HideLoadingState after each login attempt so the window title returns to it.
    ''' </summary>
    Private _originalTitle As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Upgrade settings carried over from a previous version
        If Not My.Settings.SettingsUpgraded Then
            My.Settings.Upgrade()
            My.Settings.SettingsUpgraded = True
            My.Settings.Save()
        End If
        _originalTitle = String.Format("{0} {1}", "Photobooth AI Plugin", My.Settings.version)
        Me.Text = _originalTitle
        If lblversion IsNot Nothing Then
            lblversion.Text = My.Settings.version
        End If

        ' Load saved credentials
        Try
            ' Any failure while reading or decoding stored values is swallowed by the Catch, and
            ' the login fields stay as the designer left them.
            Dim rememberMe As Boolean = ConfigurationManager.GetValue(Of Boolean)("rememberme", False)
            If rememberMe Then
                Dim savedUser As String = ConfigurationManager.GetValue(Of String)("username", "")
                ' The stored password is Base64 text from ProtectPassword; an empty stored value
                ' decodes to an empty string.
                Dim savedPass As String = UnprotectPassword(ConfigurationManager.GetValue(Of String)("password", ""))

                ' The fields are filled only when a username is stored, so a stored password with
                ' no username is not shown.
                If Not String.IsNullOrEmpty(savedUser) Then
                    txtUsername.Text = savedUser
                    txtPassword.Text = savedPass
                    chkRemember.Checked = True
                End If
            End If
        Catch ex As Exception
            ' Ignore errors loading credentials
        End Try
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
        ' Closing this form alone does not end the program while other forms are still shown, so
        ' Application.Exit follows.
        Application.Exit()
    End Sub
    Private Sub btnExit_MouseEnter(sender As Object, e As EventArgs) Handles btnExit.MouseEnter
        ' A transparent hover colour keeps the flat button from showing a highlight under the
        ' mouse.
        btnExit.FlatAppearance.MouseOverBackColor = Color.Transparent
    End Sub
    Private Sub OpenSettingsForm()
        Dim settingsForm As New Form2()
        settingsForm.Show()
        Me.Hide()
    End Sub
    Private Sub chkRemember_CheckedChanged(sender As Object, e As EventArgs) Handles chkRemember.CheckedChanged
        ' Save immediately preference change
        ConfigurationManager.SetValue("rememberme", chkRemember.Checked)
    End Sub

    Private Sub lnkRegister_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRegister.LinkClicked
        Try
            ' UseShellExecute is required so the shell opens the link in the default browser; a
            ' failure leaves the form unchanged.
            Process.Start(New ProcessStartInfo("https://booth-accounts.example/account/register") With {.UseShellExecute = True})
        Catch ex As Exception
            ' Ignore errors
        End Try
    End Sub

    Private Sub lnkForgotPassword_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkForgotPassword.LinkClicked
        Try
            Process.Start(New ProcessStartInfo("https://booth-accounts.example/account/forgot-password") With {.UseShellExecute = True})
        Catch ex As Exception
            ' Ignore errors
        End Try
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        ' Pending configuration values are written before the base class raises FormClosed.
        ConfigurationManager.SaveNow()
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' DPAPI with CurrentUser scope ties the ciphertext to the current Windows user, and Base64
    ''' turns the bytes into storable text; empty input stores "" so clearing the field stores
    ''' nothing to decrypt.
    ''' </summary>
    Private Shared Function ProtectPassword(plain As String) As String
        If String.IsNullOrEmpty(plain) Then Return ""
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(plain)
        Dim protectedBytes As Byte() = System.Security.Cryptography.ProtectedData.Protect(data, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)
        Return Convert.ToBase64String(protectedBytes)
    End Function

    Private Shared Function UnprotectPassword(stored As String) As String
        ' Empty input gives an empty result; a Base64 or decryption failure returns the stored
        ' text unchanged.
        If String.IsNullOrEmpty(stored) Then Return ""
        Try
            Dim protectedBytes As Byte() = Convert.FromBase64String(stored)
            Dim data As Byte() = System.Security.Cryptography.ProtectedData.Unprotect(protectedBytes, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)
            Return System.Text.Encoding.UTF8.GetString(data)
        Catch ex As Exception
            ' Value saved by an earlier version without protection
            Return stored
        End Try
    End Function
    Private Async Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim username As String = txtUsername.Text.Trim()
        Dim password As String = txtPassword.Text
        ' Item1 is the pass flag and Item2 the message to show; the username is trimmed but the
        ' password is used exactly as typed.
        Dim validation = UIHelper.ValidateCredentials(username, password)
        If Not validation.Item1 Then
            UIHelper.ShowError(validation.Item2, "Login Error")
            Exit Sub
        End If
        Try
            ' Inputs stay disabled while the request is awaited so a second click cannot start
            ' another login; the Finally block re-enables them on every path.
            UIHelper.SetControlsEnabled(New Control() {btnLogin, txtUsername, txtPassword, chkRemember}, False)
            UIHelper.ShowLoadingState(Me, "Logging in...")
            btnLogin.Text = "Logging in..."
            Dim response = Await ApiService.LoginAsync(username, password)
            ' Success needs a non-null response with a "success" key whose value CBool reads as
            ' True; anything else goes to the failure branch.
            If response IsNot Nothing AndAlso response.ContainsKey("success") AndAlso CBool(response("success")) Then
                My.Settings.CurrentUsername = username
                ' -1 marks no id found; keys are tried in the order user_id, userid, id, so a
                ' response with userid 7 and id 9 gives 7, and a non-numeric value throws into the
                ' Catch.
                Dim userId As Integer = -1
                If response.ContainsKey("user_id") Then
                    userId = Convert.ToInt32(response("user_id"))
                ElseIf response.ContainsKey("userid") Then
                    userId = Convert.ToInt32(response("userid"))
                ElseIf response.ContainsKey("id") Then
                    userId = Convert.ToInt32(response("id"))
                End If
                If userId <> -1 Then
                    My.Settings.UserID = userId
                    My.Settings.Save()
                    ' When remembered, the password is stored only in protected form; when not,
                    ' all three values are blanked so the next start shows empty fields.
                    If chkRemember.Checked Then
                        ConfigurationManager.SetValue("username", username)
                        ConfigurationManager.SetValue("password", ProtectPassword(password))
                        ConfigurationManager.SetValue("rememberme", True)
                    Else
                        ConfigurationManager.SetValue("username", "")
                        ConfigurationManager.SetValue("password", "")
                        ConfigurationManager.SetValue("rememberme", False)
                    End If
                    My.Settings.Save()
                    ConfigurationManager.SaveNow()
                    ' This form is hidden rather than closed, so Form2 opens while Form1 stays
                    ' alive, and the Finally block still runs on the hidden form.
                    Me.Hide()
                    Dim settingsForm As New Form2()
                    settingsForm.Show()
                Else
                    UIHelper.ShowError("User ID not found in server response.", "Login Error")
                End If
            Else
                ' This default is shown when the response is null or carries no "message" key.
                Dim errorMessage As String = "Invalid username or password."
                If response IsNot Nothing AndAlso response.ContainsKey("message") Then
                    errorMessage = response("message").ToString()
                End If
                UIHelper.ShowError(errorMessage, "Login Failed")
            End If
        Catch ex As Exception
            UIHelper.ShowError($"Login error: {ex.Message}", "Error")
        Finally
            UIHelper.SetControlsEnabled(New Control() {btnLogin, txtUsername, txtPassword, chkRemember}, True)
            UIHelper.HideLoadingState(Me, _originalTitle)
            btnLogin.Text = "Login"
        End Try
    End Sub

End Class
