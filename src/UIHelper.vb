Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.IO

Public Class UIHelper
    ''' <summary>
    ''' Validates email format
    ''' </summary>
    Public Shared Function IsValidEmail(email As String) As Boolean
        If String.IsNullOrWhiteSpace(email) Then Return False
        
        Try
            Dim pattern As String = "^[a-zA-Z0-9._%+-]+@[a-zA-Z0-9.-]+\.[a-zA-Z]{2,}$"
            Return Regex.IsMatch(email, pattern)
        Catch
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Validates URL format
    ''' </summary>
    Public Shared Function IsValidUrl(url As String) As Boolean
        If String.IsNullOrWhiteSpace(url) Then Return False
        
        ' Only absolute URIs pass, so a relative path such as "/images" returns False.
        Return Uri.IsWellFormedUriString(url, UriKind.Absolute)
    End Function
    
    ''' <summary>
    ''' Validates API key format (basic check)
    ''' </summary>
    Public Shared Function IsValidApiKey(apiKey As String) As Boolean
        If String.IsNullOrWhiteSpace(apiKey) Then Return False
        
        ' Basic validation: must be at least 10 characters
        Return apiKey.Length >= Constants.MIN_API_KEY_LENGTH
    End Function
    
    ''' <summary>
    ''' Validates the credentials (username and password)
    ''' </summary>
    Public Shared Function ValidateCredentials(username As String, password As String) As (isValid As Boolean, errorMessage As String)
        ' Only the first failing rule's message is returned; the blank checks run before the
        ' length checks, so whitespace-only input reports "cannot be empty".
        If String.IsNullOrWhiteSpace(username) Then
            Return (False, "Username cannot be empty.")
        End If
        
        If String.IsNullOrWhiteSpace(password) Then
            Return (False, "Password cannot be empty.")
        End If
        
        If username.Length < Constants.MIN_USERNAME_LENGTH Then
            Return (False, "Username must be at least 3 characters long.")
        End If
        
        If password.Length < Constants.MIN_PASSWORD_LENGTH Then
            Return (False, "Password must be at least 6 characters long.")
        End If
        
        Return (True, String.Empty)
    End Function
    
    ''' <summary>
    ''' Enables or disables a group of controls
    ''' </summary>
    Public Shared Sub SetControlsEnabled(controls As Control(), enabled As Boolean)
        ' Nothing entries are skipped, but the array itself must not be Nothing.
        For Each ctrl In controls
            If ctrl IsNot Nothing Then
                ctrl.Enabled = enabled
            End If
        Next
    End Sub
    
    ''' <summary>
    ''' Shows a loading state for a form
    ''' </summary>
    Public Shared Sub ShowLoadingState(form As Form, message As String)
        form.Cursor = Cursors.WaitCursor
        ' Each call appends another suffix, so pass HideLoadingState the title saved before the
        ' first call.
        form.Text = $"{form.Text} - {message}"
    End Sub
    
    ''' <summary>
    ''' Hides the loading state for a form
    ''' </summary>
    Public Shared Sub HideLoadingState(form As Form, originalTitle As String)
        form.Cursor = Cursors.Default
        form.Text = originalTitle
    End Sub
    
    ''' <summary>
    ''' Displays an error message
    ''' </summary>
    Public Shared Sub ShowError(message As String, Optional title As String = "Error")
        MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    
    ''' <summary>
    ''' Displays an information message
    ''' </summary>
    Public Shared Sub ShowInfo(message As String, Optional title As String = "Information")
        MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    
    ''' <summary>
    ''' Displays a confirmation dialog
    ''' </summary>
    Public Shared Function ShowConfirmation(message As String, Optional title As String = "Confirm") As Boolean
        Return MessageBox.Show(message, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
    End Function
    
    ''' <summary>
    ''' Displays a file open dialog for images
    ''' </summary>
    Public Shared Function SelectImageFile(Optional title As String = "Select Image") As String
        Using dialog As New OpenFileDialog()
            dialog.Title = title
            dialog.Filter = "Image Files|*.jpg;*.jpeg;*.png;*.bmp;*.gif|All Files|*.*"
            dialog.FilterIndex = 1
            
            ' Cancelling returns String.Empty rather than Nothing.
            If dialog.ShowDialog() = DialogResult.OK Then
                Return dialog.FileName
            End If
        End Using
        
        Return String.Empty
    End Function
    
    ''' <summary>
    ''' Checks if a file exists and is an image
    ''' </summary>
    Public Shared Function IsImageFile(filePath As String) As Boolean
        If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then
            Return False
        End If
        
        ' This list matches the SelectImageFile filter; only the lowercased extension is checked,
        ' and the file contents are never read.
        Dim extensions() As String = {".jpg", ".jpeg", ".png", ".bmp", ".gif"}
        Dim fileExt As String = Path.GetExtension(filePath).ToLower()
        
        Return extensions.Contains(fileExt)
    End Function
    
    ''' <summary>
    ''' Centers a form on the screen
    ''' </summary>
    Public Shared Sub CenterFormOnScreen(form As Form)
        ' Without Manual, the form's StartPosition would replace the Location set below when it is
        ' shown.
        form.StartPosition = FormStartPosition.Manual
        ' Integer division; a working area 1920 wide and a form 800 wide give X = 560.
        form.Location = New Point(
            (Screen.PrimaryScreen.WorkingArea.Width - form.Width) \ 2,
            (Screen.PrimaryScreen.WorkingArea.Height - form.Height) \ 2
        )
    End Sub
    
    ''' <summary>
    ''' Safely invokes an action on the UI thread
    ''' </summary>
    Public Shared Sub SafeInvoke(control As Control, action As Action)
        ' Invoke blocks until the action has run on the UI thread.
        If control.InvokeRequired Then
            control.Invoke(action)
        Else
            action.Invoke()
        End If
    End Sub
End Class
