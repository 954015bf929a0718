Namespace My

    ''' <summary>
    ''' The program's user settings (My.Settings). Defaults live in the DefaultSettingValue
    ''' attributes only: under Mono an exe.config with a userSettings section stops user settings
    ''' from loading and saving.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Mono saves a setting that still holds its default as an empty value, which a String or
        ''' Color setting then reads back as empty; giving each its own value before a save keeps
        ''' the defaults.
        ''' </summary>
        Private Sub KeepDefaultsWhenSaving(sender As Object, e As Global.System.ComponentModel.CancelEventArgs) Handles MyBase.SettingsSaving
            For Each setting As Global.System.Configuration.SettingsProperty In Properties
                Me(setting.Name) = Me(setting.Name)
            Next
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://booth-api.example")>
        Public Property ApiBaseUrl() As String
            Get
                Return CType(Me("ApiBaseUrl"), String)
            End Get
            Set
                Me("ApiBaseUrl") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CurrentUsername() As String
            Get
                Return CType(Me("CurrentUsername"), String)
            End Get
            Set
                Me("CurrentUsername") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property EventID() As Integer
            Get
                Return CType(Me("EventID"), Integer)
            End Get
            Set
                Me("EventID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property UserID() As Integer
            Get
                Return CType(Me("UserID"), Integer)
            End Get
            Set
                Me("UserID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property SettingsUpgraded() As Boolean
            Get
                Return CType(Me("SettingsUpgraded"), Boolean)
            End Get
            Set
                Me("SettingsUpgraded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1.0.0")>
        Public Property version() As String
            Get
                Return CType(Me("version"), String)
            End Get
            Set
                Me("version") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("30")>
        Public Property apiTimeout() As Integer
            Get
                Return CType(Me("apiTimeout"), Integer)
            End Get
            Set
                Me("apiTimeout") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property backgroundImage() As String
            Get
                Return CType(Me("backgroundImage"), String)
            End Get
            Set
                Me("backgroundImage") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("255, 128, 0")>
        Public Property btn_color() As Global.System.Drawing.Color
            Get
                Return CType(Me("btn_color"), Global.System.Drawing.Color)
            End Get
            Set
                Me("btn_color") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("White")>
        Public Property btn_textColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("btn_textColor"), Global.System.Drawing.Color)
            End Get
            Set
                Me("btn_textColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Start")>
        Public Property btn_startText() As String
            Get
                Return CType(Me("btn_startText"), String)
            End Get
            Set
                Me("btn_startText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property btn_startX() As String
            Get
                Return CType(Me("btn_startX"), String)
            End Get
            Set
                Me("btn_startX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("777")>
        Public Property btn_startY() As String
            Get
                Return CType(Me("btn_startY"), String)
            End Get
            Set
                Me("btn_startY") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1200")>
        Public Property btn_width() As String
            Get
                Return CType(Me("btn_width"), String)
            End Get
            Set
                Me("btn_width") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("73")>
        Public Property btn_height() As String
            Get
                Return CType(Me("btn_height"), String)
            End Get
            Set
                Me("btn_height") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property closeBtnImagePath() As String
            Get
                Return CType(Me("closeBtnImagePath"), String)
            End Get
            Set
                Me("closeBtnImagePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("100")>
        Public Property closeBtnTransparency() As Integer
            Get
                Return CType(Me("closeBtnTransparency"), Integer)
            End Get
            Set
                Me("closeBtnTransparency") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property closePasscode() As String
            Get
                Return CType(Me("closePasscode"), String)
            End Get
            Set
                Me("closePasscode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property creditLimit() As String
            Get
                Return CType(Me("creditLimit"), String)
            End Get
            Set
                Me("creditLimit") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property creditUsage() As String
            Get
                Return CType(Me("creditUsage"), String)
            End Get
            Set
                Me("creditUsage") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property current_passw() As String
            Get
                Return CType(Me("current_passw"), String)
            End Get
            Set
                Me("current_passw") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property current_type() As String
            Get
                Return CType(Me("current_type"), String)
            End Get
            Set
                Me("current_type") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property current_subtype() As String
            Get
                Return CType(Me("current_subtype"), String)
            End Get
            Set
                Me("current_subtype") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property kioskNoEffectEnabled() As Boolean
            Get
                Return CType(Me("kioskNoEffectEnabled"), Boolean)
            End Get
            Set
                Me("kioskNoEffectEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property kioskNoEffectImagePath() As String
            Get
                Return CType(Me("kioskNoEffectImagePath"), String)
            End Get
            Set
                Me("kioskNoEffectImagePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property kioskEffectsEnabled() As Boolean
            Get
                Return CType(Me("kioskEffectsEnabled"), Boolean)
            End Get
            Set
                Me("kioskEffectsEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property kioskEffectsImagePath() As String
            Get
                Return CType(Me("kioskEffectsImagePath"), String)
            End Get
            Set
                Me("kioskEffectsImagePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property kioskUrlEnabled() As Boolean
            Get
                Return CType(Me("kioskUrlEnabled"), Boolean)
            End Get
            Set
                Me("kioskUrlEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property kioskUrlImagePath() As String
            Get
                Return CType(Me("kioskUrlImagePath"), String)
            End Get
            Set
                Me("kioskUrlImagePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property kioskUrl() As String
            Get
                Return CType(Me("kioskUrl"), String)
            End Get
            Set
                Me("kioskUrl") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property loadingImagePath() As String
            Get
                Return CType(Me("loadingImagePath"), String)
            End Get
            Set
                Me("loadingImagePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property noEffectImagePath() As String
            Get
                Return CType(Me("noEffectImagePath"), String)
            End Get
            Set
                Me("noEffectImagePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property splashImagePath() As String
            Get
                Return CType(Me("splashImagePath"), String)
            End Get
            Set
                Me("splashImagePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property saved_username() As String
            Get
                Return CType(Me("saved_username"), String)
            End Get
            Set
                Me("saved_username") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property saved_password() As String
            Get
                Return CType(Me("saved_password"), String)
            End Get
            Set
                Me("saved_password") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property saved_remember() As Boolean
            Get
                Return CType(Me("saved_remember"), Boolean)
            End Get
            Set
                Me("saved_remember") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property set_autoStart() As Boolean
            Get
                Return CType(Me("set_autoStart"), Boolean)
            End Get
            Set
                Me("set_autoStart") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property set_closeButton() As Boolean
            Get
                Return CType(Me("set_closeButton"), Boolean)
            End Get
            Set
                Me("set_closeButton") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property set_hideName() As Boolean
            Get
                Return CType(Me("set_hideName"), Boolean)
            End Get
            Set
                Me("set_hideName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property set_noEffect() As Boolean
            Get
                Return CType(Me("set_noEffect"), Boolean)
            End Get
            Set
                Me("set_noEffect") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("300")>
        Public Property txt_thumbWidth() As String
            Get
                Return CType(Me("txt_thumbWidth"), String)
            End Get
            Set
                Me("txt_thumbWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("400")>
        Public Property txt_thumbHeight() As String
            Get
                Return CType(Me("txt_thumbHeight"), String)
            End Get
            Set
                Me("txt_thumbHeight") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Photobooth_AI_Plugin.My.MySettings
            Get
                Return Global.Photobooth_AI_Plugin.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
