''' <summary>
''' Holds compile-time settings shared across the plugin: timeouts and retry limits, cache and
''' file-size limits, input-length minimums, user-facing messages, API endpoint paths, configuration
''' key names and validation regular expressions. Because these are Const fields, their values are
''' copied into every assembly that uses them, so a change only takes effect once those callers are
''' recompiled.
''' </summary>
Public Class Constants

    ' Application Constants
    Public Const APP_NAME As String = "Photobooth AI Plugin"
    Public Const APP_VERSION As String = "0.2H"

    ' Timeout Constants
    Public Const DEFAULT_TIMEOUT_MS As Integer = 30000
    Public Const MAX_RETRY_ATTEMPTS As Integer = 3
    ''' <summary>
    ''' This and DEFAULT_TIMEOUT_MS describe the same 30-second span in different units (30000 ms =
    ''' 30 s).
    ''' </summary>
    Public Const API_TIMEOUT_SECONDS As Integer = 30

    ' Cache Constants
    Public Const CACHE_DIRECTORY As String = "ImageCache"
    Public Const DEFAULT_CACHE_EXPIRY_HOURS As Integer = 24
    Public Const MAX_CACHE_SIZE_MB As Integer = 100

    ' Validation Constants
    Public Const MIN_USERNAME_LENGTH As Integer = 3
    Public Const MIN_PASSWORD_LENGTH As Integer = 6
    Public Const MIN_API_KEY_LENGTH As Integer = 10

    ' UI Constants
    Public Const LOADING_DELAY_MS As Integer = 100
    Public Const AUTO_SAVE_DELAY_MS As Integer = 1000

    ' File Size Constants
    Public Const MAX_FILE_SIZE_MB As Integer = 10
    ''' <summary>
    ''' The extensions are comma-separated, lowercase and include the leading dot, so splitting on
    ''' "," gives five entries. An exact, case-sensitive comparison would not match an extension
    ''' such as ".JPG".
    ''' </summary>
    Public Const SUPPORTED_IMAGE_EXTENSIONS As String = ".jpg,.jpeg,.png,.bmp,.gif"

    ' Error Messages
    Public Const ERROR_INVALID_CREDENTIALS As String = "Invalid username or password."
    Public Const ERROR_NETWORK_UNAVAILABLE As String = "Network connection is not available."
    Public Const ERROR_API_CONFIGURATION As String = "API configuration is invalid. Please check settings."
    Public Const ERROR_FILE_NOT_FOUND As String = "The specified file could not be found."
    Public Const ERROR_INVALID_IMAGE As String = "The selected file is not a valid image."
    Public Const ERROR_FILE_TOO_LARGE As String = "The file size exceeds the maximum allowed limit."

    ' Success Messages
    Public Const SUCCESS_SETTINGS_SAVED As String = "Settings saved successfully."
    Public Const SUCCESS_IMAGE_PROCESSED As String = "Image processed successfully."

    ' API Endpoints
    Public Const ENDPOINT_LOGIN As String = "/login"
    ''' <summary>
    ''' Every path begins with "/", so joining one to a base URL that already ends in "/" by plain
    ''' concatenation gives "//".
    ''' </summary>
    Public Const ENDPOINT_USER_CREDIT As String = "/user-credit"
    Public Const ENDPOINT_EVENTS As String = "/events"
    Public Const ENDPOINT_IMAGES As String = "/images"
    Public Const ENDPOINT_PROCESS_IMAGE As String = "/process-image"
    Public Const ENDPOINT_SERVICE_CONFIG As String = "/service-config"

    ' Configuration Keys
    Public Const CONFIG_USERNAME As String = "username"
    ''' <summary>
    ''' All key names are lowercase.
    ''' </summary>
    Public Const CONFIG_PASSWORD As String = "password"
    Public Const CONFIG_REMEMBER_ME As String = "rememberme"
    Public Const CONFIG_API_URL As String = "apiurl"
    Public Const CONFIG_API_KEY As String = "apikey"
    Public Const CONFIG_BACKGROUND_IMAGE As String = "backgroundimage"
    Public Const CONFIG_ENABLE_BACKGROUND As String = "enablebackground"
    Public Const CONFIG_ENABLE_CREDIT_CHECK As String = "enablecreditcheck"
    Public Const CONFIG_CREDIT_USAGE As String = "creditusage"

    ' Window Class Names
    Public Const WINDOW_CLASS_DSLRBOOTH As String = "dslrBooth"

    ' Windows API Constants
    Public Const SW_RESTORE As Integer = 9

    ' Image Processing Constants
    Public Const DEFAULT_IMAGE_QUALITY As Integer = 90
    Public Const MAX_IMAGE_DIMENSION As Integer = 1800

    ' Validation Patterns
    Public Const EMAIL_PATTERN As String = "^[a-zA-Z0-9._%+-]+@[a-zA-Z0-9.-]+\.[a-zA-Z]{2,}$"
    Public Const URL_PATTERN As String = "^https?://[^\s/$.?#].[^\s]*$"

End Class
