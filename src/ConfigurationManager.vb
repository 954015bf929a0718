Imports System.ComponentModel

Public Class ConfigurationManager

    Private Shared _isDirty As Boolean = False
    Private Shared _saveTimer As System.Windows.Forms.Timer
    Private Shared ReadOnly _lockObject As New Object()

    Shared Sub New()
        ' Initialize debounced save timer
        _saveTimer = New System.Windows.Forms.Timer()
        _saveTimer.Interval = Constants.AUTO_SAVE_DELAY_MS ' 1 second debounce
        AddHandler _saveTimer.Tick, AddressOf SaveSettings
        _saveTimer.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets a configuration value with thread safety and debounced save
    ''' </summary>
    Public Shared Sub SetValue(ByVal key As String, ByVal value As Object)
        SyncLock _lockObject
            Try
                Select Case key.ToLower()
                    Case "username"
                        My.Settings.saved_username = CStr(value)
                    Case "password"
                        My.Settings.saved_password = CStr(value)
                    Case "rememberme"
                        My.Settings.saved_remember = CBool(value)
                    Case "apiurl"
                        My.Settings.ApiBaseUrl = CStr(value)
                    Case "apikey"
                        My.Settings.current_passw = CStr(value)
                    Case "backgroundimage"
                    Case "enablebackground"
                    Case "enablecreditcheck"
                    Case "creditusage"
                        My.Settings.creditUsage = CStr(value)
                End Select

                MarkDirty()
            Catch ex As Exception
                ' Log error but don't throw to prevent UI issues
                Console.WriteLine($"Error setting configuration value {key}: {ex.Message}")
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Gets a configuration value with type safety and default fallback
    ''' </summary>
    Public Shared Function GetValue(Of T)(ByVal key As String, ByVal defaultValue As T) As T
        Try
            Dim result As Object = Nothing

            Select Case key.ToLower()
                Case "username"
                    result = My.Settings.saved_username
                Case "password"
                    result = My.Settings.saved_password
                Case "rememberme"
                    result = My.Settings.saved_remember
                Case "apiurl"
                    result = My.Settings.ApiBaseUrl
                Case "apikey"
                    result = My.Settings.current_passw
                Case "backgroundimage"
                    result = "" ' Return empty - should be configured in app settings
                Case "enablebackground"
                    result = False ' Default to disabled - should be configured in app settings
                Case "enablecreditcheck"
                    result = Val(My.Settings.creditLimit) > 0
                Case "creditusage"
                    result = CInt(Val(My.Settings.creditUsage))
                Case Else
                    Return defaultValue
            End Select

            If result Is Nothing Then
                Return defaultValue
            End If

            Return CType(result, T)
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Validates API configuration including key and URL
    ''' </summary>
    Public Shared Function ValidateApiConfiguration() As Boolean
        Dim apiUrl As String = GetValue(Of String)("apiurl", "")
        Dim apiKey As String = GetValue(Of String)("apikey", "")

        Return Not String.IsNullOrWhiteSpace(apiUrl) AndAlso
               Not String.IsNullOrWhiteSpace(apiKey) AndAlso
               Uri.IsWellFormedUriString(apiUrl, UriKind.Absolute)
    End Function

    ''' <summary>
    ''' Forces an immediate save of settings
    ''' </summary>
    Public Shared Sub SaveNow()
        SyncLock _lockObject
            If _isDirty Then
                Try
                    My.Settings.Save()
                    _isDirty = False
                    _saveTimer.Stop()
                Catch ex As Exception
                    Console.WriteLine($"Error saving settings: {ex.Message}")
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Marks settings as dirty and starts debounced save timer
    ''' </summary>
    Private Shared Sub MarkDirty()
        _isDirty = True
        _saveTimer.Stop()
        _saveTimer.Start()
    End Sub

    ''' <summary>
    ''' Debounced save callback
    ''' </summary>
    Private Shared Sub SaveSettings(ByVal sender As Object, ByVal e As EventArgs)
        SaveNow()
    End Sub

    ''' <summary>
    ''' Disposes timer resources
    ''' </summary>
    Public Shared Sub Dispose()
        SaveNow()
        If _saveTimer IsNot Nothing Then
            _saveTimer.Dispose()
            _saveTimer = Nothing
        End If
    End Sub

End Class
