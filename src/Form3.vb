' Runs the customer-facing kiosk screen that sits alongside an external photo booth program: an
' optional splash image, an optional menu of large icon buttons, and a scrolling gallery of effect
' tiles fetched through ApiService. Form3_Load builds these layers once. LoadImagesAsync then
' turns the fetched rows into tiles, packs them into centred row panels, and starts throttled
' background thumbnail loads that report back through SetPictureBoxImage. Selecting a tile writes
' its token, type and subtype into My.Settings; the Start button or a kiosk button then checks the
' credit limit and hands focus to the booth program, optionally pressing space there. A one-second
' timer watches the booth's window title and pulls this form back to the splash when the booth
' returns to its start screen, with isChecking making that happen once per capture cycle.
Imports System.ComponentModel
Imports System.IO
Imports System.Net.Http
Imports Newtonsoft.Json

Public Class Form3
    ' List to track loaded images
    Private _loadedImages As New List(Of PictureBox)
    ''' <summary>
    ''' Guards LoadImagesAsync against overlapping runs; it is set before the first Await and
    ''' cleared in its Finally, so a second call during a fetch returns at once.
    ''' </summary>
    Private _isLoading As Boolean = False
    ''' <summary>
    ''' Created once in Form3_Load and cancelled when the form closes.
    ''' </summary>
    Private _cancellationTokenSource As Threading.CancellationTokenSource

    ''' <summary>
    ''' Rows returned by ApiService.GetImagesAsync; LoadImagesIntoPanel reads each dictionary by key
    ''' (id, ai, ai_type, name, image, passw, thumbnail), and missing or Nothing values become 0 or
    ''' an empty string.
    ''' </summary>
    Private imageRows As New List(Of Dictionary(Of String, Object))
    ''' <summary>
    ''' Per-user folder where downloaded thumbnails are cached as thumb-&lt;id&gt;.jpg or
    ''' thumb-&lt;id&gt;-&lt;hash&gt;.jpg; Form3_Load creates it before any thumbnail load can run.
    ''' </summary>
    Private imageCacheDir As String
    ''' <summary>
    ''' Id of the chosen tile: -1 until something is selected, 0 for the no-effect choice.
    ''' </summary>
    Private selectedImageId As Integer = -1
    ''' <summary>
    ''' PictureBox of the currently highlighted tile; its Parent is cast to Panel when the highlight
    ''' is cleared, so only tile picture boxes may be stored here.
    ''' </summary>
    Private selectedPictureBox As PictureBox = Nothing
    ''' <summary>
    ''' Polls the booth processes every second, with the interval set in Form3_Load; WithEvents lets
    ''' Timer1_Tick handle its ticks.
    ''' </summary>
    Private WithEvents boothWatchTimer As New Timer
    ''' <summary>
    ''' Arms the timer: while True, the next booth start-screen title brings this form forward and
    ''' shows the splash. It starts True so the first start screen seen does this; it is set False
    ''' once that fires or a session starts, and back to True when a capture title appears.
    ''' </summary>
    Private isChecking As Boolean = True
    ''' <summary>
    ''' Ids whose thumbnail came from the HTTP download; it is written from thread-pool tasks, hence
    ''' the SyncLock around Add.
    ''' </summary>
    Private ReadOnly thumbLoaded As New HashSet(Of Integer)
    Private picSplashScreen As PictureBox = Nothing
    Private picClose As PictureBox = Nothing
    Private panelKioskMenu As Panel = Nothing
    Private kioskButtonsHost As FlowLayoutPanel = Nothing
    ''' <summary>
    ''' True when at least one kiosk button had a usable icon; it decides whether the post-splash
    ''' screen is the menu or the effects grid.
    ''' </summary>
    Private hasKioskMenuButtons As Boolean = False
    ''' <summary>
    ''' Re-entrancy flag for RebuildGalleryRows, which runs from the gallery's Resize event.
    ''' </summary>
    Private _rebuildingGalleryRows As Boolean = False
    ''' <summary>
    ''' Cancels the pending auto-start retry loop; it is replaced on each QueueAutoStartPhotobooth
    ''' call and cancelled on close.
    ''' </summary>
    Private _autoStartCts As Threading.CancellationTokenSource = Nothing
    ''' <summary>
    ''' Records which of the three layers was last shown by ShowSplashScreen, ShowKioskMenu or
    ''' ShowEffectsGrid.
    ''' </summary>
    Private currentKioskScreen As KioskScreen = KioskScreen.Effects

    Private Enum KioskScreen
        Splash = 0
        Menu = 1
        Effects = 2
    End Enum

    ''' <summary>
    ''' Standard Win32 values: the ShowWindow restore command, the key-down and key-up window
    ''' messages, and the space virtual key, used to restore the booth window and press space in it.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9
    Private Const WM_KEYDOWN As UInteger = &H100
    Private Const WM_KEYUP As UInteger = &H101
    Private Const VK_SPACE As Integer = &H20

    ''' <summary>
    ''' Window state captured at load, so the booth timer can re-maximize a form that started
    ''' maximized after it was minimized.
    ''' </summary>
    Private _initialWindowState As FormWindowState

    ''' <summary>
    ''' User32 and kernel32 imports used by the timer and BringDslrBoothToFront to move foreground
    ''' focus between this process and the booth program.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function SetForegroundWindow(hWnd As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function ShowWindow(hWnd As IntPtr, nCmdShow As Integer) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function PostMessage(hWnd As IntPtr, msg As UInteger, wParam As IntPtr, lParam As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowThreadProcessId(hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function AttachThreadInput(idAttach As Integer, idAttachTo As Integer, fAttach As Boolean) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("kernel32.dll")>
    Private Shared Function GetCurrentThreadId() As Integer
    End Function

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Builds the screen in a fixed order: splash first (which hides btnStart); then background,
    ''' colours, gallery settings and cache folder inside a layout suspension; then the timer, close
    ''' button, start-button layout and kiosk menu. Finally it chooses the first layer to show
    ''' before awaiting the image fetch. Background and colour reads have their own Try blocks, so a
    ''' bad value there leaves the default and the rest of the load continues.
    ''' </summary>
    Private Async Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Color.Black
            InitializeSplashScreen()
            ' SuspendLayout here, paired with ResumeLayout in Finally, batches the setup changes
            ' into one layout pass even if a step throws.
            Me.SuspendLayout()

            Try
                Dim backgroundPath As String = My.Settings.backgroundImage
                ' IsImageFile filters by file type first; Image.FromFile keeps the file open for
                ' as long as the image lives.
                If Not String.IsNullOrEmpty(backgroundPath) AndAlso UIHelper.IsImageFile(backgroundPath) Then
                    Me.BackgroundImage = Image.FromFile(backgroundPath)
                    Me.BackgroundImageLayout = ImageLayout.Zoom
                End If
            Catch
            End Try

            ' KeyPreview lets Form3_KeyDown see Escape even when a child control has focus.
            Me.KeyPreview = True

            Try
                UpdateStartButtonColor(My.Settings.btn_color)
                UpdateStartButtonTextColor(My.Settings.btn_textColor)
            Catch
            End Try

            If flowLayoutImages IsNot Nothing Then
                ' DoubleBuffered is a protected property, so it is set through reflection to
                ' reduce flicker while the gallery scrolls and is rebuilt.
                Dim doubleBufferedProperty = flowLayoutImages.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                If doubleBufferedProperty IsNot Nothing Then
                    doubleBufferedProperty.SetValue(flowLayoutImages, True)
                End If
                flowLayoutImages.Dock = DockStyle.Fill
                ' Top-down flow with no wrapping makes each child a full-width line;
                ' AddGalleryRows supplies those row panels itself.
                flowLayoutImages.WrapContents = False
                flowLayoutImages.FlowDirection = FlowDirection.TopDown
                flowLayoutImages.AutoScroll = True
                ' Rows are re-packed whenever the gallery is resized, so the number of tiles per
                ' row follows the window width.
                AddHandler flowLayoutImages.Resize, Sub() RebuildGalleryRows()
            End If

            imageCacheDir = Path.Combine(Application.UserAppDataPath, "ImageCache")
            If Not Directory.Exists(imageCacheDir) Then
                Directory.CreateDirectory(imageCacheDir)
            End If

            _cancellationTokenSource = New Threading.CancellationTokenSource()
            _initialWindowState = Me.WindowState
        Catch
        Finally
            Me.ResumeLayout()
        End Try

        ' The booth watch begins only after the form is built; each tick is handled by
        ' Timer1_Tick.
        boothWatchTimer.Interval = 1000
        boothWatchTimer.Start()

        If My.Settings.set_closeButton Then
            CreateCloseButton()
        End If

        ' The kiosk menu is built before the first layer is chosen, because ShowInitialKioskScreen
        ' relies on hasKioskMenuButtons to pick menu or grid.
        ApplyStartButtonSettings()
        InitializeKioskMenu()
        ShowInitialKioskScreen()

        ' Awaited last, so the chosen screen is already visible while rows are fetched; tiles
        ' appear once LoadImagesAsync rebuilds the gallery.
        Await LoadImagesAsync()
    End Sub

    ''' <summary>
    ''' Lets code outside this form re-apply the start button's position, size and text from
    ''' settings.
    ''' </summary>
    Public Sub UpdateStartButtonLayout()
        ApplyStartButtonSettings()
    End Sub
    ''' <summary>
    ''' Places btnStart at an absolute position from settings. Non-numeric values fall back to X 0,
    ''' Y 777 and a size of 1200 by 73, and an empty text falls back to Start. A value such as 100px
    ''' fails IsNumeric and gets the default, while 100 is used as 100.
    ''' </summary>
    Private Sub ApplyStartButtonSettings()
        Try
            If btnStart Is Nothing Then Return

            Dim buttonX As Integer = 0
            Dim buttonY As Integer = 777
            Dim buttonWidth As Integer = 1200
            Dim buttonHeight As Integer = 73
            Dim buttonText As String = "Start"

            Try
                buttonX = If(IsNumeric(My.Settings.btn_startX), Val(My.Settings.btn_startX), 0)
                buttonY = If(IsNumeric(My.Settings.btn_startY), Val(My.Settings.btn_startY), 777)
                buttonWidth = If(IsNumeric(My.Settings.btn_width), Val(My.Settings.btn_width), 1200)
                buttonHeight = If(IsNumeric(My.Settings.btn_height), Val(My.Settings.btn_height), 73)
                buttonText = If(String.IsNullOrEmpty(My.Settings.btn_startText), "Start", My.Settings.btn_startText)
            Catch
            End Try

            ' Auto-size, docking and anchoring are reset so the explicit Size and Location are
            ' what take effect.
            btnStart.AutoSize = False
            btnStart.Dock = DockStyle.None
            btnStart.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            btnStart.Text = buttonText
            btnStart.Size = New Size(buttonWidth, buttonHeight)
            btnStart.Location = New Point(buttonX, buttonY)
            ' BringToFront keeps the button above the gallery that fills the form.
            btnStart.BringToFront()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Builds or rebuilds the 40-pixel close icon in the top-right corner. Its image comes from the
    ''' configured file, otherwise the btnclose resource, and is faded by the 0–100 transparency
    ''' setting. With no image at all, the box is never added to the form.
    ''' </summary>
    Private Sub CreateCloseButton()
        Try
            ' A previous close icon is removed and disposed, so repeated calls leave a single one
            ' on the form.
            If picClose IsNot Nothing Then
                Try
                    Me.Controls.Remove(picClose)
                    picClose.Dispose()
                Catch
                End Try
            End If

            picClose = New PictureBox()
            picClose.BackColor = Color.Transparent
            picClose.SizeMode = PictureBoxSizeMode.Zoom
            picClose.Cursor = Cursors.Hand
            picClose.Size = New Size(40, 40)
            picClose.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            picClose.Visible = True

            Dim closeImagePath As String = My.Settings.closeBtnImagePath
            Dim customCloseBtn As Image = Nothing

            If Not String.IsNullOrEmpty(closeImagePath) AndAlso File.Exists(closeImagePath) Then
                Try
                    ' The file is read through a stream and copied into a new Bitmap, so it is not
                    ' kept locked once the streams close.
                    Using fs As New FileStream(closeImagePath, FileMode.Open, FileAccess.Read)
                        Using img As Image = Image.FromStream(fs)
                            customCloseBtn = New Bitmap(img)
                        End Using
                    End Using
                Catch
                End Try
            End If

            If customCloseBtn Is Nothing Then
                Try
                    ' Falls back to the built-in btnclose resource, also copied into a new Bitmap.
                    customCloseBtn = New Bitmap(My.Resources.btnclose)
                Catch
                End Try
            End If

            ' Without any image the new PictureBox is never added, so no close icon appears;
            ' Escape still reaches PromptAndClose.
            If customCloseBtn Is Nothing Then
                Return
            End If

            ' Out-of-range settings are clamped: -5 becomes 0 and 150 becomes 100. A failing read
            ' keeps 100, which means fully opaque.
            Dim transparency As Integer = 100
            Try
                transparency = My.Settings.closeBtnTransparency

                If transparency < 0 Then transparency = 0
                If transparency > 100 Then transparency = 100
            Catch
            End Try

            ' Values below 100 become an alpha factor for ApplyOpacity (40 gives 0.4); at 100 the
            ' image is used as it is.
            If transparency < 100 Then
                picClose.Image = ApplyOpacity(customCloseBtn, CSng(transparency) / 100)
            Else
                picClose.Image = customCloseBtn
            End If

            ' At 0 the icon is invisible and disabled, so tapping that corner does nothing.
            If transparency = 0 Then
                picClose.Visible = False
                picClose.Enabled = False
            Else
                picClose.Visible = True
                picClose.Enabled = True
            End If

            picClose.Top = 15
            ' Right-aligned with a 20-pixel gap: a 1920-pixel-wide client gives Left = 1920 - 40 -
            ' 20 = 1860. The Resize handler below repeats this on every resize.
            picClose.Left = Me.ClientSize.Width - picClose.Width - 20

            AddHandler picClose.Click, AddressOf PromptAndClose
            ' The handler reads the picClose field, so after a rebuild it moves the current icon
            ' and skips a disposed one.
            AddHandler Me.Resize, Sub()
                                      If picClose IsNot Nothing AndAlso Not picClose.IsDisposed Then
                                          picClose.Left = Me.ClientSize.Width - picClose.Width - 20
                                          picClose.BringToFront()
                                      End If
                                  End Sub

            Me.Controls.Add(picClose)
            picClose.BringToFront()

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Controls leaving the kiosk: with no closePasscode set, it goes straight to CloseToForm2.
    ''' Otherwise a modal dialog must return OK with text equal to the passcode; Cancel, closing the
    ''' dialog or a wrong code leaves this form open.
    ''' </summary>
    Private Sub PromptAndClose()
        If Not String.IsNullOrEmpty(My.Settings.closePasscode) Then
            Dim promptForm As New Form() With {
                .Text = "Passcode Required",
                .Size = New Size(300, 160),
                .StartPosition = FormStartPosition.CenterParent,
                .FormBorderStyle = FormBorderStyle.FixedDialog,
                .MaximizeBox = False,
                .MinimizeBox = False,
                .BackColor = Color.FromArgb(30, 30, 46),
                .ShowInTaskbar = False,
                .TopMost = True
            }

            Dim lblPasscode As New Label() With {
                .Text = "Enter passcode to close:",
                .Left = 20,
                .Top = 15,
                .ForeColor = Color.White,
                .AutoSize = True
            }

            Dim txtPasscode As New TextBox() With {
                .Left = 20,
                .Top = 40,
                .Width = 245,
                .PasswordChar = "*"c,
                .BackColor = Color.FromArgb(49, 50, 68),
                .ForeColor = Color.White,
                .BorderStyle = BorderStyle.FixedSingle,
                .Font = New Font("Segoe UI", 12)
            }

            Dim btnOK As New Button() With {
                .Text = "OK",
                .Left = 140,
                .Top = 80,
                .Width = 60,
                .BackColor = Color.FromArgb(137, 180, 250),
                .FlatStyle = FlatStyle.Flat,
                .ForeColor = Color.FromArgb(30, 30, 46),
                .Font = New Font("Segoe UI", 9, FontStyle.Bold)
            }

            Dim btnCancel As New Button() With {
                .Text = "Cancel",
                .Left = 205,
                .Top = 80,
                .Width = 60,
                .BackColor = Color.FromArgb(243, 139, 168),
                .FlatStyle = FlatStyle.Flat,
                .ForeColor = Color.White,
                .Font = New Font("Segoe UI", 9, FontStyle.Bold)
            }

            btnOK.FlatAppearance.BorderSize = 0
            btnCancel.FlatAppearance.BorderSize = 0

            promptForm.Controls.Add(lblPasscode)
            promptForm.Controls.Add(txtPasscode)
            promptForm.Controls.Add(btnOK)
            promptForm.Controls.Add(btnCancel)
            ' AcceptButton and CancelButton map Enter to OK and Esc to Cancel inside the dialog.
            promptForm.AcceptButton = btnOK
            promptForm.CancelButton = btnCancel

            ' Setting DialogResult on a modal form ends ShowDialog with that value.
            AddHandler btnOK.Click, Sub(s, e) promptForm.DialogResult = DialogResult.OK
            AddHandler btnCancel.Click, Sub(s, e) promptForm.DialogResult = DialogResult.Cancel

            Try
                ' The dialog is disposed in Finally on every path, including both early returns.
                If promptForm.ShowDialog(Me) <> DialogResult.OK Then Return
                ' The comparison is exact and case-sensitive against the stored setting.
                If txtPasscode.Text <> My.Settings.closePasscode Then
                    MessageBox.Show("Incorrect passcode.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
            Finally
                promptForm.Dispose()
            End Try
        End If
        CloseToForm2()
    End Sub

    ''' <summary>
    ''' Returns a copy of img with every pixel's alpha multiplied by alpha, using a ColorMatrix
    ''' whose Matrix33 entry is the alpha scale. All other entries stay at identity, so colours are
    ''' unchanged. On any drawing failure the original image is returned unfaded.
    ''' </summary>
    Private Function ApplyOpacity(img As Image, alpha As Single) As Image
        Try
            Dim bmp As New Bitmap(img.Width, img.Height)
            Using gfx = Graphics.FromImage(bmp)
                Dim matrix = New Imaging.ColorMatrix()
                matrix.Matrix33 = alpha
                Dim attributes = New Imaging.ImageAttributes()
                attributes.SetColorMatrix(matrix, Imaging.ColorMatrixFlag.[Default], Imaging.ColorAdjustType.Bitmap)
                gfx.DrawImage(img, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, attributes)
            End Using
            Return bmp
        Catch
            Return img
        End Try
    End Function

    ''' <summary>
    ''' Creates a full-window splash PictureBox only when splashImagePath names an existing image
    ''' file; otherwise picSplashScreen stays Nothing and later screens skip the splash.
    ''' </summary>
    Private Sub InitializeSplashScreen()
        Try
            Dim splashImagePath As String = My.Settings.splashImagePath

            If String.IsNullOrEmpty(splashImagePath) OrElse Not File.Exists(splashImagePath) Then
                Return
            End If

            If Not UIHelper.IsImageFile(splashImagePath) Then
                Return
            End If

            picSplashScreen = New PictureBox()
            picSplashScreen.Dock = DockStyle.Fill
            picSplashScreen.SizeMode = PictureBoxSizeMode.Zoom
            picSplashScreen.BackColor = Color.Black
            picSplashScreen.Visible = True

            Try
                picSplashScreen.Image = Image.FromFile(splashImagePath)
            Catch ex As Exception
                Return
            End Try

            ' Tapping the splash moves on to the menu or the effects grid.
            AddHandler picSplashScreen.Click, AddressOf ShowPostSplashScreen

            Me.Controls.Add(picSplashScreen)
            picSplashScreen.BringToFront()

            ' btnStart is hidden while the splash covers the form; ShowEffectsGrid shows it again.
            If Not btnStart Is Nothing Then
                btnStart.Visible = False
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub HideSplashScreen()
        ShowPostSplashScreen()
    End Sub

    ''' <summary>
    ''' Shows only the splash layer, hiding the gallery, start button and menu. With no splash
    ''' configured it falls through to the post-splash screen. The close icon is kept on top in both
    ''' cases.
    ''' </summary>
    Private Sub ShowSplashScreen()
        currentKioskScreen = KioskScreen.Splash
        If flowLayoutImages IsNot Nothing Then
            flowLayoutImages.Visible = False
        End If

        If btnStart IsNot Nothing Then
            btnStart.Visible = False
        End If

        If panelKioskMenu IsNot Nothing Then
            panelKioskMenu.Visible = False
        End If

        If picSplashScreen IsNot Nothing Then
            picSplashScreen.Visible = True
            picSplashScreen.BringToFront()
        Else
            ShowPostSplashScreen()
        End If

        If picClose IsNot Nothing Then
            picClose.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Picks the first screen after load: the splash if one was created, otherwise the menu or the
    ''' grid.
    ''' </summary>
    Private Sub ShowInitialKioskScreen()
        If picSplashScreen IsNot Nothing Then
            ShowSplashScreen()
        Else
            ShowPostSplashScreen()
        End If
    End Sub

    ''' <summary>
    ''' The menu is shown only when it has buttons; otherwise the effects grid is shown.
    ''' </summary>
    Private Sub ShowPostSplashScreen()
        If hasKioskMenuButtons Then
            ShowKioskMenu()
        Else
            ShowEffectsGrid()
        End If
    End Sub

    ''' <summary>
    ''' Builds the hidden, fill-docked menu panel with up to three centred buttons. Each button is
    ''' added only when its kiosk icon setting names an existing image file, and hasKioskMenuButtons
    ''' then records whether any were added.
    ''' </summary>
    Private Sub InitializeKioskMenu()
        Try
            If panelKioskMenu IsNot Nothing Then
                Me.Controls.Remove(panelKioskMenu)
                panelKioskMenu.Dispose()
            End If

            panelKioskMenu = New Panel()
            panelKioskMenu.Dock = DockStyle.Fill
            panelKioskMenu.BackColor = Color.Transparent
            panelKioskMenu.Visible = False

            ' An auto-sizing, non-wrapping host keeps the buttons on one line and lets
            ' CenterKioskButtons centre it by its measured size.
            kioskButtonsHost = New FlowLayoutPanel() With {
                .AutoSize = True,
                .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                .BackColor = Color.Transparent,
                .FlowDirection = FlowDirection.LeftToRight,
                .WrapContents = False
            }

            hasKioskMenuButtons = False

            ' Add No Effect kiosk button first (between Splash and AI)
            If IsKioskIconConfigured(My.Settings.kioskNoEffectImagePath) Then
                kioskButtonsHost.Controls.Add(
                    CreateKioskButton("No Effect",
                                      My.Settings.kioskNoEffectImagePath,
                                      AddressOf StartNoEffectFromKiosk,
                                      My.Settings.noEffectImagePath))
            End If

            If IsKioskIconConfigured(My.Settings.kioskEffectsImagePath) Then
                kioskButtonsHost.Controls.Add(
                    CreateKioskButton("AI",
                                      My.Settings.kioskEffectsImagePath,
                                      AddressOf ShowEffectsGrid))
            End If

            If IsKioskIconConfigured(My.Settings.kioskUrlImagePath) Then
                kioskButtonsHost.Controls.Add(
                    CreateKioskButton("Open URL",
                                      My.Settings.kioskUrlImagePath,
                                      AddressOf OpenKioskUrl))
            End If

            ' With zero buttons, ShowPostSplashScreen and ShowKioskMenu fall back to the effects
            ' grid.
            hasKioskMenuButtons = kioskButtonsHost.Controls.Count > 0

            panelKioskMenu.Controls.Add(kioskButtonsHost)
            ' Buttons are re-centred on every resize of the menu panel, as well as once now.
            AddHandler panelKioskMenu.Resize, AddressOf CenterKioskButtons
            Me.Controls.Add(panelKioskMenu)

            CenterKioskButtons()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A path counts only if it is non-blank, exists and passes UIHelper.IsImageFile.
    ''' </summary>
    Private Function IsKioskIconConfigured(iconPath As String) As Boolean
        Return Not String.IsNullOrWhiteSpace(iconPath) AndAlso File.Exists(iconPath) AndAlso UIHelper.IsImageFile(iconPath)
    End Function

    ''' <summary>
    ''' Returns a square panel with a hand cursor that runs clickHandler when tapped anywhere on it.
    ''' It shows the image from imagePath, or from fallbackImagePath if that fails to load, and
    ''' otherwise a translucent label with the title. The handler is wired to both the panel and
    ''' whichever child fills it, because a click on a child control is not raised on its parent.
    ''' </summary>
    Private Function CreateKioskButton(title As String, imagePath As String, clickHandler As EventHandler, Optional fallbackImagePath As String = "") As Control
        Dim buttonSize As Size = GetKioskButtonSize()
        Dim buttonPanel As New Panel() With {
            .Size = buttonSize,
            .BackColor = Color.Transparent,
            .Margin = New Padding(18),
            .Cursor = Cursors.Hand,
            .Tag = title
        }

        Dim iconBox As New PictureBox() With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.Transparent,
            .SizeMode = PictureBoxSizeMode.Zoom,
            .Cursor = Cursors.Hand,
            .Tag = title
        }

        ' Try to load main image
        Dim kioskImage As Image = LoadKioskImage(imagePath)

        ' If main image fails and fallback is provided, try fallback
        If kioskImage Is Nothing AndAlso Not String.IsNullOrWhiteSpace(fallbackImagePath) Then
            kioskImage = LoadKioskImage(fallbackImagePath)
        End If

        If kioskImage IsNot Nothing Then
            iconBox.Image = kioskImage
        Else
            Dim fallbackLabel As New Label() With {
                .Dock = DockStyle.Fill,
                .Text = title,
                .TextAlign = ContentAlignment.MiddleCenter,
                .ForeColor = Color.White,
                .BackColor = Color.FromArgb(160, 30, 30, 46),
                .Font = New Font("Segoe UI", 28, FontStyle.Bold),
                .Cursor = Cursors.Hand
            }

            AddHandler fallbackLabel.Click, clickHandler
            buttonPanel.Controls.Add(fallbackLabel)
            AddHandler buttonPanel.Click, clickHandler
            Return buttonPanel
        End If

        AddHandler iconBox.Click, clickHandler
        AddHandler buttonPanel.Click, clickHandler
        buttonPanel.Controls.Add(iconBox)
        Return buttonPanel
    End Function

    ''' <summary>
    ''' Square side for kiosk buttons: 24% of the client width or 28% of the height, whichever is
    ''' smaller, with floors of 180 and 160 and a cap of 320. For 1920 by 1080 the candidates are
    ''' 461 and 302, giving 302; for 640 by 480 the floors give 180 and 160, giving 160.
    ''' </summary>
    Private Function GetKioskButtonSize() As Size
        Dim clientWidth As Integer = Math.Max(1, Me.ClientSize.Width)
        Dim clientHeight As Integer = Math.Max(1, Me.ClientSize.Height)
        Dim targetWidth As Integer = Math.Max(180, CInt(clientWidth * 0.24))
        Dim targetHeight As Integer = Math.Max(160, CInt(clientHeight * 0.28))
        Dim buttonDimension As Integer = Math.Min(320, Math.Min(targetWidth, targetHeight))
        Return New Size(buttonDimension, buttonDimension)
    End Function

    ''' <summary>
    ''' Returns Nothing instead of throwing for blank, missing, non-image or unreadable files, which
    ''' lets CreateKioskButton try the fallback.
    ''' </summary>
    Private Function LoadKioskImage(imagePath As String) As Image
        If String.IsNullOrWhiteSpace(imagePath) OrElse Not File.Exists(imagePath) OrElse Not UIHelper.IsImageFile(imagePath) Then
            Return Nothing
        End If

        Try
            Return Image.FromFile(imagePath)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Resizes every button to the current GetKioskButtonSize, makes the host re-measure, then
    ''' centres it, clamping at 0 when the buttons exceed the panel. Three 302-pixel buttons with
    ''' 18-pixel margins make a 1014-pixel host, so on a 1920-wide panel Left = (1920 - 1014) \ 2 =
    ''' 453.
    ''' </summary>
    Private Sub CenterKioskButtons()
        Try
            If panelKioskMenu Is Nothing OrElse kioskButtonsHost Is Nothing Then Return

            Dim buttonSize As Size = GetKioskButtonSize()
            For Each ctrl As Control In kioskButtonsHost.Controls
                ' Buttons are resized here too, so a form resize updates both their size and their
                ' position.
                ctrl.Size = buttonSize
            Next

            ' PerformLayout makes the auto-size host recalculate its size before it is measured
            ' for centring.
            kioskButtonsHost.PerformLayout()
            kioskButtonsHost.Left = Math.Max(0, (panelKioskMenu.ClientSize.Width - kioskButtonsHost.Width) \ 2)
            kioskButtonsHost.Top = Math.Max(0, (panelKioskMenu.ClientSize.Height - kioskButtonsHost.Height) \ 2)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Shows the menu layer and hides the splash, gallery and start button; without buttons it
    ''' defers to ShowEffectsGrid.
    ''' </summary>
    Private Sub ShowKioskMenu()
        If Not hasKioskMenuButtons Then
            ShowEffectsGrid()
            Return
        End If

        currentKioskScreen = KioskScreen.Menu
        If picSplashScreen IsNot Nothing Then
            picSplashScreen.Visible = False
        End If

        If flowLayoutImages IsNot Nothing Then
            flowLayoutImages.Visible = False
        End If

        If btnStart IsNot Nothing Then
            btnStart.Visible = False
        End If

        If panelKioskMenu IsNot Nothing Then
            panelKioskMenu.Visible = True
            panelKioskMenu.BringToFront()
            CenterKioskButtons()
        Else
            ShowEffectsGrid(Nothing, EventArgs.Empty)
        End If

        If picClose IsNot Nothing Then
            picClose.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Shows the gallery with btnStart on top and hides the splash and menu. The optional sender
    ''' and e give it the EventHandler signature, so it can serve as a kiosk button's click handler.
    ''' </summary>
    Private Sub ShowEffectsGrid(Optional sender As Object = Nothing, Optional e As EventArgs = Nothing)
        currentKioskScreen = KioskScreen.Effects
        If picSplashScreen IsNot Nothing Then
            picSplashScreen.Visible = False
        End If

        If panelKioskMenu IsNot Nothing Then
            panelKioskMenu.Visible = False
        End If

        If flowLayoutImages IsNot Nothing Then
            flowLayoutImages.Visible = True
            flowLayoutImages.BringToFront()
        End If

        If btnStart IsNot Nothing Then
            btnStart.Visible = True
            btnStart.BringToFront()
        End If

        If picClose IsNot Nothing Then
            picClose.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Escape anywhere in the form goes through the same passcode check as the close icon.
    ''' </summary>
    Private Sub Form3_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            PromptAndClose()
        End If
    End Sub

    ''' <summary>
    ''' Each tick scans the booth processes by name and matches their main window titles against
    ''' localized start and capture titles, ignoring case and allowing the title anywhere in the
    ''' string. A start title, while isChecking is True, shows the splash and forces this form to
    ''' the foreground once; a capture title re-arms isChecking. All errors are swallowed so the
    ''' timer keeps running.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles boothWatchTimer.Tick
        Try
            Dim dslrBoothStartTitles As New List(Of String) From {
                "dslrBooth - Start",
                "dslrBooth - Iniciar",
                "dslrBooth - Inicio",
                "dslrBooth - Dmarrer",
                "DSLRBOOTH - START",
                "LumaBooth (dslrbooth) - Start",
                "LumaBooth (dslrbooth) - Iniciar",
                "LumaBooth (dslrbooth) - Inicio",
                "LumaBooth (dslrbooth) - Dmarrer"
            }
            Dim dslrBoothCaptureTitles As New List(Of String) From {
                "dslrBooth - Capture",
                "dslrBooth - Capturar",
                "dslrBooth - Captura",
                "dslrBooth - Erfassen",
                "LumaBooth (dslrbooth) - Capture",
                "LumaBooth (dslrbooth) - Capturar",
                "LumaBooth (dslrbooth) - Captura",
                "LumaBooth (dslrbooth) - Erfassen"
            }

            ' Both process lists are merged so a single loop and a single Finally can release
            ' every Process object.
            Dim dslrBoothProcesses = Process.GetProcessesByName("dslrBooth")
            Dim lumaBoothProcesses = Process.GetProcessesByName("LumaBooth")
            Dim processes As New List(Of Process)()
            processes.AddRange(dslrBoothProcesses)
            processes.AddRange(lumaBoothProcesses)

            Try
                For Each proc As Process In processes
                    ' MainWindowTitle is empty for processes without a visible main window; those
                    ' are skipped.
                    Dim windowTitle As String = proc.MainWindowTitle
                    If Not String.IsNullOrEmpty(windowTitle) Then
                        Dim isStart As Boolean = dslrBoothStartTitles.Any(Function(t) windowTitle.IndexOf(t, StringComparison.OrdinalIgnoreCase) >= 0)
                        Dim isCapture As Boolean = dslrBoothCaptureTitles.Any(Function(t) windowTitle.IndexOf(t, StringComparison.OrdinalIgnoreCase) >= 0)

                        If isStart Then
                            If isChecking Then
                                ShowSplashScreen()
                                ' Cleared straight away, so later ticks on the same start screen
                                ' do nothing until a capture title is seen.
                                isChecking = False
                                Try
                                    ' TopMost is raised only for the focus change and dropped in
                                    ' Finally, so the form does not stay pinned above the booth.
                                    Me.TopMost = True
                                    ' A form that began maximized is re-maximized; otherwise only
                                    ' a minimized form is restored to Normal.
                                    If _initialWindowState = FormWindowState.Maximized Then
                                        Me.WindowState = FormWindowState.Maximized
                                    ElseIf Me.WindowState = FormWindowState.Minimized Then
                                        Me.WindowState = FormWindowState.Normal
                                    End If

                                    Dim fgProcessId As Integer = 0
                                    Dim fgThreadId As Integer = GetWindowThreadProcessId(GetForegroundWindow(), fgProcessId)
                                    Dim myThread As Integer = GetCurrentThreadId()

                                    ' GetWindowThreadProcessId returns the thread id of the
                                    ' foreground window. Attaching input to that thread lets
                                    ' SetForegroundWindow take focus from another application.
                                    If fgThreadId <> 0 AndAlso myThread <> 0 Then
                                        AttachThreadInput(fgThreadId, myThread, True)
                                        SetForegroundWindow(Me.Handle)
                                        AttachThreadInput(fgThreadId, myThread, False)
                                    Else
                                        SetForegroundWindow(Me.Handle)
                                    End If

                                    Me.BringToFront()
                                    Me.Activate()
                                Finally
                                    Me.TopMost = False
                                End Try
                            End If
                            ' The scan stops at the first start-screen match, even when isChecking
                            ' was already False.
                            Exit For
                        ElseIf isCapture Then
                            ' A capture title means a session is under way, so the next start
                            ' screen should bring the kiosk back.
                            isChecking = True
                        End If
                    End If
                Next
            Finally
                ' Process objects hold handles, so they are disposed on every tick whatever
                ' happened in the loop.
                For Each proc As Process In processes
                    proc.Dispose()
                Next
            End Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the gallery from imageRows: old images are released, the optional no-effect tile
    ''' goes first, then one tile per non-null row, all packed into centred rows under a single
    ''' layout suspension. Thumbnail loading starts only after the tiles are in the gallery, so the
    ''' placeholders show first.
    ''' </summary>
    Private Sub LoadImagesIntoPanel()
        ' Disposes the images of all previously created tiles before their controls are cleared.
        DisposeLoadedImages()

        If flowLayoutImages IsNot Nothing Then
            flowLayoutImages.SuspendLayout()
            flowLayoutImages.Controls.Clear()

            Dim tilePanels As New List(Of Panel)()
            ' The no-effect tile leads the list, so it always lands at the start of the first row.
            If My.Settings.set_noEffect Then
                Dim noEffectPanel As Panel = CreateNoEffectPanel()
                If noEffectPanel IsNot Nothing Then
                    tilePanels.Add(noEffectPanel)
                End If
            End If

            ' With no rows, only the cleared gallery remains; the no-effect tile built above is
            ' not added.
            If imageRows Is Nothing Then
                flowLayoutImages.ResumeLayout(True)
                Return
            End If

            For Each row As Dictionary(Of String, Object) In imageRows
                If row IsNot Nothing Then
                    ' A missing or non-numeric id becomes 0; such a tile is still shown, but
                    ' StartThumbnailLoads skips it and it keeps the placeholder.
                    Dim imgId As Integer = 0
                    Try
                        If row.ContainsKey("id") AndAlso row("id") IsNot Nothing Then
                            imgId = Convert.ToInt32(row("id"))
                        End If
                    Catch
                        imgId = 0
                    End Try
                    ' Each field falls back to an empty string when its key is missing or holds
                    ' Nothing.
                    Dim imgType As String = If(row.ContainsKey("ai") AndAlso row("ai") IsNot Nothing, row("ai").ToString(), "")
                    Dim imgSubType As String = If(row.ContainsKey("ai_type") AndAlso row("ai_type") IsNot Nothing, row("ai_type").ToString(), "")
                    Dim imgName As String = If(row.ContainsKey("name") AndAlso row("name") IsNot Nothing, row("name").ToString(), "")
                    Dim imgUrl As String = If(row.ContainsKey("image") AndAlso row("image") IsNot Nothing, row("image").ToString(), "")
                    Dim imgToken As String = If(row.ContainsKey("passw") AndAlso row("passw") IsNot Nothing, row("passw").ToString(), "")
                    Dim thumbPath As String = If(row.ContainsKey("thumbnail") AndAlso row("thumbnail") IsNot Nothing, row("thumbnail").ToString(), "")

                    Dim imgContainer As Panel = CreateImageContainer(imgId, imgType, imgSubType, imgName, imgUrl, imgToken, thumbPath)
                    tilePanels.Add(imgContainer)
                End If
            Next

            AddGalleryRows(tilePanels)
            flowLayoutImages.ResumeLayout(True)

            ' Start thumbnail loading after images are added to the UI
            StartThumbnailLoads(tilePanels)

            If Not picClose Is Nothing Then
                picClose.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts one thread-pool task per tile to fetch its thumbnail, and a shared SemaphoreSlim lets
    ''' at most 8 run TryLoadThumbnailAsync at once. The tasks are not awaited and their failures
    ''' are swallowed; each reports back only through SetPictureBoxImage.
    ''' </summary>
    Private Sub StartThumbnailLoads(tilePanels As List(Of Panel))
        If tilePanels Is Nothing OrElse tilePanels.Count = 0 Then Return

        Dim semaphore As New Threading.SemaphoreSlim(8)
        For Each pnl In tilePanels
            Dim pic = pnl.Controls.OfType(Of PictureBox)().FirstOrDefault()
            If pic Is Nothing Then Continue For

            ' Get all required data from picture box tag
            Dim imageId As Integer = 0, thumbRel As String = String.Empty, imageType As String = String.Empty, imageUrl As String = String.Empty
            Try
                Dim meta = pic.Tag
                ' Tag is an anonymous object read through late binding. The no-effect tile's Tag
                ' has no thumb or imageUrl members, so reading them throws and that tile is
                ' skipped here.
                imageId = CInt(meta.Id)
                thumbRel = If(meta.thumb Is Nothing, String.Empty, CStr(meta.thumb))
                imageType = If(meta.imageType Is Nothing, String.Empty, CStr(meta.imageType))
                imageUrl = If(meta.imageUrl Is Nothing, String.Empty, CStr(meta.imageUrl))
            Catch
                Continue For
            End Try

            ' Ids of 0 or less have no thumbnail to fetch.
            If imageId <= 0 Then Continue For

            ' The captured locals are declared inside the loop, so each task gets its own tile's
            ' values.
            Task.Run(Async Function()
                         Await semaphore.WaitAsync()
                         Try
                             Await TryLoadThumbnailAsync(pic, imageId, thumbRel, imageType, imageUrl)
                         Catch
                         Finally
                             semaphore.Release()
                         End Try
                     End Function)
        Next
    End Sub

    ''' <summary>
    ''' Packs tiles into rows greedily, in order: a new row starts when the next tile's width plus
    ''' margins would overflow the available width. A row always takes at least one tile, so a tile
    ''' wider than the gallery gets a row of its own. With 300-pixel tiles and 5-pixel margins (310
    ''' each) in 983 pixels, three fit (930) and the fourth starts a new row.
    ''' </summary>
    Private Sub AddGalleryRows(tilePanels As List(Of Panel))
        Try
            If flowLayoutImages Is Nothing OrElse tilePanels Is Nothing OrElse tilePanels.Count = 0 Then Return

            Dim reservedScrollWidth As Integer = 0
            ' Room for a vertical scrollbar is subtracted up front, so rows do not overflow once
            ' the gallery starts scrolling; reservedScrollWidth of 0 keeps the result from going
            ' negative.
            Dim availableWidth As Integer = Math.Max(reservedScrollWidth, flowLayoutImages.ClientSize.Width - SystemInformation.VerticalScrollBarWidth)
            ' If the client width is not usable yet, the gallery's full width is used instead.
            If availableWidth <= 0 Then availableWidth = flowLayoutImages.Width

            Dim currentRow As New List(Of Panel)()
            Dim currentRowWidth As Integer = 0

            For Each tile In tilePanels
                Dim tileWidth As Integer = tile.Margin.Left + tile.Width + tile.Margin.Right

                If currentRow.Count > 0 AndAlso currentRowWidth + tileWidth > availableWidth Then
                    AddGalleryRow(currentRow, currentRowWidth, availableWidth)
                    currentRow = New List(Of Panel)()
                    currentRowWidth = 0
                End If

                currentRow.Add(tile)
                currentRowWidth += tileWidth
            Next

            If currentRow.Count > 0 Then
                AddGalleryRow(currentRow, currentRowWidth, availableWidth)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Wraps one row of tiles in a transparent panel as tall as the tallest tile plus margins, and
    ''' centres the tiles horizontally. For the 930-pixel row in 983 pixels, currentX starts at (983
    ''' - 930) \ 2 = 26, so the first tile's Left is 31.
    ''' </summary>
    Private Sub AddGalleryRow(rowTiles As List(Of Panel), rowWidth As Integer, availableWidth As Integer)
        If flowLayoutImages Is Nothing OrElse rowTiles Is Nothing OrElse rowTiles.Count = 0 Then Return

        Dim rowHeight As Integer = rowTiles.Max(Function(tile) tile.Margin.Top + tile.Height + tile.Margin.Bottom)
        ' The width is at least availableWidth so the row spans the gallery; a row wider than that
        ' keeps its own width and the gallery scrolls.
        Dim rowPanel As New Panel() With {
            .Width = Math.Max(availableWidth, rowWidth),
            .Height = rowHeight,
            .Margin = Padding.Empty,
            .BackColor = Color.Transparent
        }

        Dim currentX As Integer = Math.Max(0, (availableWidth - rowWidth) \ 2)
        For Each tile In rowTiles
            tile.Left = currentX + tile.Margin.Left
            tile.Top = tile.Margin.Top
            currentX += tile.Margin.Left + tile.Width + tile.Margin.Right
            rowPanel.Controls.Add(tile)
        Next

        flowLayoutImages.Controls.Add(rowPanel)
    End Sub

    ''' <summary>
    ''' Re-packs the existing tiles for the current width without recreating them. Tiles are
    ''' detached from their row panels in display order, the rows are cleared, and AddGalleryRows
    ''' builds new ones. The flag makes a Resize raised during the rebuild return early instead of
    ''' rebuilding recursively.
    ''' </summary>
    Private Sub RebuildGalleryRows()
        If _rebuildingGalleryRows OrElse flowLayoutImages Is Nothing OrElse flowLayoutImages.Controls.Count = 0 Then Return

        _rebuildingGalleryRows = True
        Try
            Dim tilePanels As New List(Of Panel)()
            ' ToList snapshots both collections, because removing controls would otherwise change
            ' the collection being enumerated.
            For Each rowPanel As Control In flowLayoutImages.Controls.Cast(Of Control)().ToList()
                For Each tile As Panel In rowPanel.Controls.OfType(Of Panel)().ToList()
                    rowPanel.Controls.Remove(tile)
                    tilePanels.Add(tile)
                Next
            Next

            flowLayoutImages.SuspendLayout()
            ' Clear removes the now-empty row panels; the tiles themselves are already held in
            ' tilePanels.
            flowLayoutImages.Controls.Clear()
            AddGalleryRows(tilePanels)
            flowLayoutImages.ResumeLayout(True)
        Catch
        Finally
            _rebuildingGalleryRows = False
        End Try
    End Sub

    ''' <summary>
    ''' Builds one effect tile: a panel of the configured thumbnail size holding a docked PictureBox
    ''' that starts with the loading placeholder. Both controls share one anonymous Tag carrying the
    ''' id, token, type, subtype, image URL, name and thumbnail path, which StartThumbnailLoads and
    ''' SelectImage read later.
    ''' </summary>
    Private Function CreateImageContainer(imageId As Integer, imageType As String, imageSubType As String, imageName As String, imageUrl As String, imageToken As String, thumbPath As String) As Panel
        Dim tileWidth As Integer = 300
        Dim tileHeight As Integer = 300
        Try
            ' Val reads the leading number of the setting, so a non-numeric value gives 0.
            tileWidth = Val(My.Settings.txt_thumbWidth)
            tileHeight = Val(My.Settings.txt_thumbHeight)
        Catch
        End Try
        ' A width or height of 0 or less, including one from a non-numeric setting, falls back to
        ' 300.
        If tileWidth <= 0 Then tileWidth = 300
        If tileHeight <= 0 Then tileHeight = 300

        Dim tilePanel As New Panel()
        tilePanel.Width = tileWidth
        tilePanel.Height = tileHeight
        tilePanel.BackColor = Color.Transparent
        tilePanel.Margin = New Padding(5)
        tilePanel.Tag = New With {.Id = imageId, .Token = imageToken, .imageType = imageType, .imageSubType = imageSubType, .imageUrl = imageUrl, .imageName = imageName, .thumb = thumbPath}

        Dim picBox As New PictureBox()
        picBox.Width = tileWidth
        picBox.Height = tileHeight
        picBox.SizeMode = PictureBoxSizeMode.Zoom
        picBox.Dock = DockStyle.Fill
        ' The same Tag instance is shared, so handlers starting from either the panel or the
        ' picture see the same data.
        picBox.Tag = tilePanel.Tag

        ' Loading placeholder only; real thumb (or full) is loaded async after add
        If Not String.IsNullOrEmpty(My.Settings.loadingImagePath) AndAlso File.Exists(My.Settings.loadingImagePath) Then
            Try
                picBox.Image = Image.FromFile(My.Settings.loadingImagePath)
            Catch
                picBox.Image = My.Resources.Resources.Rolling_1x_1_0s_200px_200px
            End Try
        Else
            picBox.Image = My.Resources.Resources.Rolling_1x_1_0s_200px_200px
        End If

        ' Add click handlers for selection
        AddHandler picBox.Click, AddressOf Image_Click
        AddHandler picBox.MouseEnter, AddressOf Image_MouseEnter
        AddHandler picBox.MouseLeave, AddressOf Image_MouseLeave

        ' Add click handler to container
        AddHandler tilePanel.Click, AddressOf Container_Click

        tilePanel.Controls.Add(picBox)
        ' Registering the PictureBox lets DisposeLoadedImages free its image on the next rebuild.
        _loadedImages.Add(picBox)

        Return tilePanel
    End Function

    ''' <summary>
    ''' Swaps targetBox's image on the UI thread and disposes the image it replaces. It is called
    ''' from thread-pool tasks: it marshals through the box when the box's handle exists, otherwise
    ''' through the form, and runs inline when already on the UI thread.
    ''' </summary>
    Private Sub SetPictureBoxImage(targetBox As PictureBox, newImage As Image)
        Dim updateImage As Action =
            Sub()
                ' If the box was disposed before this runs, the new image has no owner and is
                ' disposed here.
                If targetBox Is Nothing OrElse targetBox.IsDisposed Then
                    newImage?.Dispose()
                    Return
                End If

                Dim oldImage As Image = targetBox.Image
                targetBox.Image = newImage

                ' The previous image is disposed unless it is the same object as the loading or
                ' no-effect resource.
                If oldImage IsNot Nothing AndAlso
                   Not Object.ReferenceEquals(oldImage, My.Resources.Resources.Rolling_1x_1_0s_200px_200px) AndAlso
                   Not Object.ReferenceEquals(oldImage, My.Resources.Resources.noeffect) Then
                    Try
                        oldImage.Dispose()
                    Catch
                    End Try
                End If
            End Sub

        ' InvokeRequired on the box is only meaningful once its handle exists, hence the handle
        ' check before invoking through it.
        If targetBox IsNot Nothing AndAlso targetBox.IsHandleCreated AndAlso targetBox.InvokeRequired Then
            targetBox.BeginInvoke(updateImage)
        ElseIf InvokeRequired Then
            BeginInvoke(updateImage)
        Else
            updateImage()
        End If
    End Sub

    ''' <summary>
    ''' One shared HttpClient serves all thumbnail downloads, with a 10-second timeout per request.
    ''' </summary>
    Private Shared ReadOnly httpThumb As New System.Net.Http.HttpClient() With {.Timeout = TimeSpan.FromSeconds(10)}

    ''' <summary>
    ''' Fetches the event's effect rows and rebuilds the gallery. Without an event, user name and
    ''' user id it tells the user, closes this form and opens Form2 instead. A fetch error is shown
    ''' in a message box and the gallery is left as it was.
    ''' </summary>
    Private Async Function LoadImagesAsync() As Task
        ' Prevent multiple simultaneous loads
        If _isLoading Then Return
        _isLoading = True

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Get settings values instead of controls
            If My.Settings.EventID = 0 OrElse String.IsNullOrEmpty(My.Settings.CurrentUsername) OrElse My.Settings.UserID = 0 Then
                MessageBox.Show("Please login and select an event first.", "No Event Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Close is called before Form2 is created and shown; the Return then skips the
                ' fetch.
                Me.Close()
                Dim settingsForm As New Form2()
                settingsForm.Show()
                Return
            End If

            imageRows = Await ApiService.GetImagesAsync(My.Settings.EventID, My.Settings.CurrentUsername, My.Settings.UserID.ToString())
            LoadImagesIntoPanel()
        Catch ex As Exception
            MessageBox.Show("Error loading images: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Cleared in Finally, so a failed load does not block the next one.
            _isLoading = False
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Loads one tile's thumbnail in three stages, stopping at the first success: the local cache
    ''' file, then an HTTP download that is also written to the cache, then ImageCache with the full
    ''' image URL. Returns False only when all three fail, or at once when the box is already gone.
    ''' </summary>
    Private Async Function TryLoadThumbnailAsync(targetBox As PictureBox, imageId As Integer, thumbRel As String, imageType As String, imageUrl As String) As Task(Of Boolean)
        Try
            If imageId <= 0 OrElse targetBox Is Nothing OrElse targetBox.IsDisposed Then Return False

            ' Cache dir filename
            Dim thumbFileName As String = If(String.IsNullOrEmpty(thumbRel),
                                             $"thumb-{imageId}.jpg",
                                             $"thumb-{imageId}-{GetStableHash(thumbRel)}.jpg")
            ' The cache name includes a hash of the thumbnail path when there is one, so a changed
            ' path for the same id gets a new file; id 42 with path ab becomes thumb-42-19442.jpg.
            Dim thumbFullPath As String = Path.Combine(imageCacheDir, thumbFileName)

            ' 1) Try local thumb cache first
            If File.Exists(thumbFullPath) Then
                Using fs As New FileStream(thumbFullPath, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using img As Image = Image.FromStream(fs)
                        ' An image decoded from a stream needs that stream for its lifetime, so it
                        ' is copied into a new Bitmap before the stream closes. A cache file that
                        ' fails to decode throws into the shared Catch, which skips the download
                        ' and goes straight to the fallback.
                        Dim cloned As New Bitmap(img)
                        SetPictureBoxImage(targetBox, cloned)
                        Return True
                    End Using
                End Using
            End If

            ' 2) Try CDN thumb only (faster and safe)
            Dim thumbUrl As String = If(String.IsNullOrEmpty(thumbRel),
                                        $"https://thumbs.example/dslrbooth/thumbnail/thumbnail_{imageId}.jpg",
                                        "https://thumbs.example" & thumbRel)

            Using resp = Await httpThumb.GetAsync(thumbUrl)
                ' Exit Try on a non-success status leaves the first two stages and goes to the
                ' fallback.
                If Not resp.IsSuccessStatusCode Then Exit Try
                Dim bytes = Await resp.Content.ReadAsByteArrayAsync()
                Using ms As New MemoryStream(bytes)
                    Using img As Image = Image.FromStream(ms)
                        Dim cloned As New Bitmap(img)
                        SetPictureBoxImage(targetBox, cloned)
                        ' Optionally save to cache
                        Try
                            ' The raw bytes are cached only after they decoded as an image; a
                            ' failed write is ignored and the thumbnail is still shown.
                            File.WriteAllBytes(thumbFullPath, bytes)
                        Catch
                        End Try
                        SyncLock thumbLoaded
                            thumbLoaded.Add(imageId)
                        End SyncLock
                        Return True
                    End Using
                End Using
            End Using
        Catch
            ' swallow and fallback to image logic
        End Try

        ' 3) Fallback to the main image loader
        Try
            If Not String.IsNullOrWhiteSpace(imageUrl) Then
                ' ImageCache is called with Nothing as its first argument plus the tile's type,
                ' URL and id; a Nothing result counts as failure.
                Dim loadedImage As Image = Await ImageCache.LoadImageAsyncReturnImage(Nothing, imageType, imageUrl, imageId)
                If loadedImage IsNot Nothing Then
                    SetPictureBoxImage(targetBox, loadedImage)
                    Return True
                End If
            End If
        Catch
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Deterministic string hash for cache file names. Starting at 17, each character computes hash
    ''' * 31 + its code, modulo Integer.MaxValue, in a Long so no step overflows. For ab: 17*31+97 =
    ''' 624, then 624*31+98 = 19442; an empty string gives 17.
    ''' </summary>
    Private Shared Function GetStableHash(value As String) As Integer
        Dim hash As Long = 17
        For Each ch As Char In value
            hash = (hash * 31 + AscW(ch)) Mod Integer.MaxValue
        Next
        Return CInt(hash)
    End Function

    ''' <summary>
    ''' Builds the fixed no-effect tile, the same size as effect tiles but with an 8-pixel margin.
    ''' Its image comes from noEffectImagePath or the noeffect resource. Unless set_hideName is on,
    ''' a 30-pixel No Effect label sits under a picture shortened by 30 pixels. Any error returns
    ''' Nothing, and LoadImagesIntoPanel then leaves the tile out.
    ''' </summary>
    Private Function CreateNoEffectPanel() As Panel
        Try
            Dim tileWidth As Integer = 300
            Dim tileHeight As Integer = 300
            Dim hideNameLabel As Boolean = False

            Try
                tileWidth = Val(My.Settings.txt_thumbWidth)
                tileHeight = Val(My.Settings.txt_thumbHeight)
                hideNameLabel = My.Settings.set_hideName
            Catch
            End Try

            If tileWidth <= 0 Then tileWidth = 300
            If tileHeight <= 0 Then tileHeight = 300

            ' Create the container panel
            Dim noEffectContainer As New Panel()
            noEffectContainer.Width = tileWidth
            noEffectContainer.Height = tileHeight
            noEffectContainer.Margin = New Padding(8)
            noEffectContainer.BackColor = Color.Transparent
            ' The Tag carries only Id, Token, imageType and imageSubType, which is all SelectImage
            ' reads, so selecting this tile stores id 0 and empty strings.
            noEffectContainer.Tag = New With {
                .Id = 0,
                .Token = "",
                .imageType = "",
                .imageSubType = ""
            }

            ' Create the PictureBox
            Dim noEffectImage As New PictureBox()
            noEffectImage.Width = noEffectContainer.Width
            ' Unlike effect tiles this PictureBox is not docked; it sits at the top, with the
            ' label placed at its bottom edge.
            noEffectImage.Height = If(hideNameLabel, noEffectContainer.Height, noEffectContainer.Height - 30)
            noEffectImage.SizeMode = PictureBoxSizeMode.Zoom
            noEffectImage.Tag = noEffectContainer.Tag

            ' Load the image
            If Not String.IsNullOrEmpty(My.Settings.noEffectImagePath) AndAlso
               File.Exists(My.Settings.noEffectImagePath) Then
                Try
                    noEffectImage.Image = Image.FromFile(My.Settings.noEffectImagePath)
                Catch
                    noEffectImage.Image = My.Resources.Resources.noeffect
                End Try
            Else
                noEffectImage.Image = My.Resources.Resources.noeffect
            End If


            ' Add the label only if hideNameLabel is False
            If Not hideNameLabel Then
                Dim noEffectLabel As New Label() With {
                  .Text = "No Effect",
                  .Width = noEffectContainer.Width,
                  .Height = 30,
                  .Top = noEffectImage.Height,
                  .TextAlign = ContentAlignment.MiddleCenter,
                  .ForeColor = Color.White
              }
                noEffectContainer.Controls.Add(noEffectLabel)
            End If

            ' Add the PictureBox to the container
            noEffectContainer.Controls.Add(noEffectImage)

            ' Add to loaded images list
            _loadedImages.Add(noEffectImage)

            ' Add click handlers for selection
            AddHandler noEffectImage.Click, AddressOf Image_Click
            AddHandler noEffectContainer.Click, AddressOf Container_Click
            AddHandler noEffectImage.MouseEnter, AddressOf Image_MouseEnter
            AddHandler noEffectImage.MouseLeave, AddressOf Image_MouseLeave

            Return noEffectContainer
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only PictureBoxes are wired to this handler, so the cast holds.
    ''' </summary>
    Private Sub Image_Click(sender As Object, e As EventArgs)
        Try
            Dim picBox As PictureBox = CType(sender, PictureBox)
            SelectImage(picBox)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A click on the panel itself, outside its picture (such as the padding shown around a
    ''' selected tile), selects the same tile.
    ''' </summary>
    Private Sub Container_Click(sender As Object, e As EventArgs)
        Try
            Dim tilePanel As Panel = CType(sender, Panel)
            Dim picBox As PictureBox = tilePanel.Controls.OfType(Of PictureBox)().FirstOrDefault()
            If Not picBox Is Nothing Then
                SelectImage(picBox)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves the highlight to picBox: the previous tile's panel loses its tint and padding, and the
    ''' new one gets a stronger blue tint with 3-pixel padding, so the colour shows as a border
    ''' around the docked picture. The tile's id is kept, and its token, type and subtype are saved
    ''' to My.Settings at once.
    ''' </summary>
    Private Sub SelectImage(picBox As PictureBox)
        Try
            ' Remove selection from previous image
            If Not selectedPictureBox Is Nothing Then
                ' Assumes the PictureBox's parent is a Panel, which holds for both effect and
                ' no-effect tiles.
                Dim previousPanel As Panel = CType(selectedPictureBox.Parent, Panel)
                previousPanel.BackColor = Color.Transparent
                previousPanel.Padding = New Padding(0)
                selectedPictureBox.BorderStyle = BorderStyle.None
            End If

            ' Select new image
            selectedPictureBox = picBox
            Dim currentPanel As Panel = CType(picBox.Parent, Panel)
            currentPanel.BackColor = Color.FromArgb(100, 0, 120, 215) ' Semi-transparent blue
            currentPanel.Padding = New Padding(3)

            ' Get the image ID from the tag
            Dim tagData = picBox.Tag
            ' Late-bound read of the anonymous Tag; both tile kinds define Id, Token, imageType
            ' and imageSubType.
            selectedImageId = tagData.Id

            ' Save image token and imageType to settings
            Try
                My.Settings.current_passw = tagData.Token
                My.Settings.current_type = tagData.imageType
                My.Settings.current_subtype = tagData.imageSubType
                My.Settings.Save()
            Catch
            End Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Hover gives a faint tint (alpha 30) to tiles that are not selected; the selected tile keeps
    ''' its stronger tint.
    ''' </summary>
    Private Sub Image_MouseEnter(sender As Object, e As EventArgs)
        Try
            Dim picBox As PictureBox = CType(sender, PictureBox)
            Dim tilePanel As Panel = CType(picBox.Parent, Panel)
            If picBox IsNot selectedPictureBox Then
                tilePanel.BackColor = Color.FromArgb(30, 0, 120, 215) ' Semi-transparent blue on hover
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Leaving a non-selected tile clears its hover tint; the selected tile is left alone.
    ''' </summary>
    Private Sub Image_MouseLeave(sender As Object, e As EventArgs)
        Try
            Dim picBox As PictureBox = CType(sender, PictureBox)
            Dim tilePanel As Panel = CType(picBox.Parent, Panel)
            If picBox IsNot selectedPictureBox Then
                tilePanel.BackColor = Color.Transparent
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Start requires a selected tile; the no-effect tile counts as a selection.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        Try
            ' Check if an image is selected
            If selectedPictureBox Is Nothing Then
                MsgBox("Please select an effect first.", vbExclamation, "Selection Required")
                Return
            End If

            StartPhotoboothWithCurrentSelection()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Handler for the kiosk No Effect button. It clears any highlighted tile, sets the id to 0 and
    ''' the saved token, type and subtype to empty strings, saves, then starts a session as the
    ''' Start button does.
    ''' </summary>
    Private Sub StartNoEffectFromKiosk(Optional sender As Object = Nothing, Optional e As EventArgs = Nothing)
        Try
            If selectedPictureBox IsNot Nothing Then
                Try
                    Dim selectedPanel As Panel = CType(selectedPictureBox.Parent, Panel)
                    selectedPanel.BackColor = Color.Transparent
                    selectedPanel.Padding = New Padding(0)
                    selectedPictureBox.BorderStyle = BorderStyle.None
                Catch
                End Try
            End If

            selectedPictureBox = Nothing
            selectedImageId = 0
            My.Settings.current_passw = ""
            My.Settings.current_type = ""
            My.Settings.current_subtype = ""
            My.Settings.Save()

            StartPhotoboothWithCurrentSelection()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Starts a booth session if credits allow. A limit of 0 means unlimited; otherwise usage must
    ''' be below the limit, so limit 100 with usage 99 proceeds and with usage 100 shows the limit
    ''' message. On success this form goes behind others and the booth window is brought forward,
    ''' either once now or through the auto-start retry loop.
    ''' </summary>
    Private Sub StartPhotoboothWithCurrentSelection()
        Try
            ' Reload re-reads the persisted settings, so the current credit values are used rather
            ' than those held in memory.
            My.Settings.Reload()
            Dim creditLimit As Integer = Val(My.Settings.creditLimit)
            Dim creditUsage As Integer = Val(My.Settings.creditUsage)
            If creditLimit = 0 Or creditLimit > creditUsage Then
                ' Disarms the booth watch so the timer does not pull this form back while the
                ' booth still shows its start screen; a capture title re-arms it.
                isChecking = False
                ' SendToBack puts this form behind the booth window before focus is handed over.
                Me.SendToBack()
                If My.Settings.set_autoStart Then
                    QueueAutoStartPhotobooth()
                Else
                    BringDslrBoothToFront()
                End If
            Else
                MsgBox("Usage limit has been reached.")
            End If
        Catch
        End Try
    End Sub

    Private Sub OpenKioskUrl(Optional sender As Object = Nothing, Optional e As EventArgs = Nothing)
        Try
            Dim url As String = (If(My.Settings.kioskUrl, "")).Trim()

            If String.IsNullOrWhiteSpace(url) Then
                MessageBox.Show("Please set a URL in the kiosk settings first.", "URL Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            If Not url.Contains("://") Then
                url = "https://" & url
            End If

            Dim targetUri As Uri = Nothing
            If Not Uri.TryCreate(url, UriKind.Absolute, targetUri) OrElse (targetUri.Scheme <> Uri.UriSchemeHttp AndAlso targetUri.Scheme <> Uri.UriSchemeHttps) Then
                MessageBox.Show("The configured kiosk URL is not valid.", "Invalid URL", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' With UseShellExecute True, the system opens the address with its registered handler
            ' instead of treating it as an executable.
            Process.Start(New ProcessStartInfo(targetUri.AbsoluteUri) With {.UseShellExecute = True})
        Catch ex As Exception
            MessageBox.Show("Unable to open URL: " & ex.Message, "URL Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the image of every registered PictureBox and empties the list; each box has its own
    ''' Try, so one failure does not stop the rest.
    ''' </summary>
    Private Sub DisposeLoadedImages()
        Try
            ' Dispose previously loaded images
            For Each picBox In _loadedImages
                Try
                    picBox.Image?.Dispose()
                    picBox.Image = Nothing
                Catch
                End Try
            Next
            _loadedImages.Clear()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Stops background work and frees resources before the base close logic runs: the auto-start
    ''' loop and load token are cancelled, tile images are disposed, and the booth timer is disposed
    ''' so no further ticks run.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        Try
            _autoStartCts?.Cancel()
            _cancellationTokenSource?.Cancel()
            DisposeLoadedImages()
            boothWatchTimer.Dispose()
        Catch
        End Try
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' Retries bringing the booth forward with auto-start up to 12 times, 500 ms apart, on a
    ''' thread-pool task, stopping early when an attempt succeeds or the token is cancelled. A new
    ''' call cancels the previous loop first. If every attempt fails, one last attempt without
    ''' auto-start runs on the UI thread and shows the not-running message when no start screen is
    ''' found.
    ''' </summary>
    Private Sub QueueAutoStartPhotobooth()
        Try
            _autoStartCts?.Cancel()
            _autoStartCts = New Threading.CancellationTokenSource()
            Dim token = _autoStartCts.Token

            Task.Run(
                Async Function()
                    For attempt As Integer = 1 To 12
                        If token.IsCancellationRequested Then Return

                        Dim started As Boolean = False
                        Try
                            ' suppressMissingMessage is True so failed retries stay silent; only
                            ' the final attempt may show the message.
                            started = BringDslrBoothToFront(True, True)
                        Catch
                        End Try

                        If started Then
                            Return
                        End If

                        ' Cancellation during the delay throws out of the loop, ending the task
                        ' without the final attempt.
                        Await Task.Delay(500, token)
                    Next

                    If Not token.IsCancellationRequested Then
                        ' The final attempt is marshalled to this form's thread through
                        ' UIHelper.SafeInvoke, where its message box can be shown.
                        UIHelper.SafeInvoke(Me, Sub() BringDslrBoothToFront())
                    End If
                End Function, token)
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Finds the first booth process whose window title contains a start-screen title, restores and
    ''' focuses that window, and with autoStart presses space in it; a match returns True. With no
    ''' match it shows a warning unless suppressMissingMessage is set, and returns False. The 300 ms
    ''' and 500 ms sleeps block the calling thread.
    ''' </summary>
    Private Function BringDslrBoothToFront(Optional autoStart As Boolean = False, Optional suppressMissingMessage As Boolean = False) As Boolean
        Try
            ' Find dslrBooth process
            Dim dslrBoothStartTitles As New List(Of String) From {
                "dslrBooth - Start",
                "dslrBooth - Iniciar",
                "dslrBooth - Inicio",
                "dslrBooth - Dmarrer",
                "dslrBooth - D" & ChrW(233) & "marrer",
                "DSLRBOOTH - START",
                "LumaBooth (dslrbooth) - Start",
                "LumaBooth (dslrbooth) - Iniciar",
                "LumaBooth (dslrbooth) - Inicio",
                "LumaBooth (dslrbooth) - Dmarrer",
                "LumaBooth (dslrbooth) - D" & ChrW(233) & "marrer"
            }

            ' Processes are collected as in the timer and all disposed in Finally, including when
            ' a match returns early.
            Dim dslrBoothProcesses = Process.GetProcessesByName("dslrBooth")
            Dim lumaBoothProcesses = Process.GetProcessesByName("LumaBooth")
            Dim processes As New List(Of Process)()
            processes.AddRange(dslrBoothProcesses)
            processes.AddRange(lumaBoothProcesses)

            Try
                ' Loop through each process and check window title
                For Each proc As Process In processes
                    Dim windowTitle As String = proc.MainWindowTitle
                    If Not String.IsNullOrEmpty(windowTitle) AndAlso IsMatchingWindowTitle(windowTitle, dslrBoothStartTitles) Then
                        ' Restore the window if minimized
                        ShowWindow(proc.MainWindowHandle, SW_RESTORE)

                        ' Classic Alt+Tab focus trick
                        System.Threading.Thread.Sleep(300)
                        ' As in the timer, the foreground thread's input is attached to this
                        ' thread for the SetForegroundWindow call and detached right after.
                        Dim fgProcessId As Integer = 0
                        Dim fgThreadId As Integer = GetWindowThreadProcessId(GetForegroundWindow(), fgProcessId)
                        Dim myThread As Integer = GetCurrentThreadId()

                        If fgThreadId <> 0 AndAlso myThread <> 0 Then
                            AttachThreadInput(fgThreadId, myThread, True)
                            SetForegroundWindow(proc.MainWindowHandle)
                            AttachThreadInput(fgThreadId, myThread, False)
                        Else
                            SetForegroundWindow(proc.MainWindowHandle)
                        End If

                        ' Wait a moment for focus to complete
                        System.Threading.Thread.Sleep(500)

                        ' Space is sent only after the 500 ms pause that lets the focus change
                        ' settle.
                        If autoStart Then
                            SendStartKey(proc.MainWindowHandle)
                        End If
                        Return True
                    End If
                Next
            Finally
                ' Dispose all processes
                For Each proc As Process In processes
                    proc.Dispose()
                Next
            End Try

            ' No match found
            If Not suppressMissingMessage Then
                ' Also reached when booth processes exist but none shows a start-screen title.
                MessageBox.Show("dslrBooth is not running. Please start dslrBooth first.", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch
        End Try
        ' Exceptions are swallowed and count as no match.
        Return False
    End Function

    ''' <summary>
    ''' Case-insensitive substring test, so extra text around a known title still matches.
    ''' </summary>
    Private Function IsMatchingWindowTitle(title As String, titles As IEnumerable(Of String)) As Boolean
        Return titles.Any(Function(t) title.IndexOf(t, StringComparison.OrdinalIgnoreCase) >= 0)
    End Function

    ''' <summary>
    ''' Presses space in the booth window by two routes: SendKeys types into whichever window has
    ''' focus, and PostMessage queues key-down and key-up for space directly to windowHandle. Each
    ''' route has its own Try, so a failure in one still lets the other run.
    ''' </summary>
    Private Sub SendStartKey(windowHandle As IntPtr)
        Try
            SendKeys.SendWait(" ")
            System.Threading.Thread.Sleep(100)
        Catch
        End Try

        Try
            PostMessage(windowHandle, WM_KEYDOWN, VK_SPACE, IntPtr.Zero)
            System.Threading.Thread.Sleep(50)
            PostMessage(windowHandle, WM_KEYUP, VK_SPACE, IntPtr.Zero)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Closes this form, then shows the dashboard (Form2) in its place.
    ''' </summary>
    Private Sub CloseToForm2()
        Me.Close()
        Dim newForm As New Form2()
        newForm.Show()
    End Sub

    ' Method to update start button color - called when background color is loaded from settings
    Public Sub UpdateStartButtonColor(newColor As Color)
        ' Hover and pressed colours are set to the same colour, so a flat-styled button keeps one
        ' shade when touched.
        If Not btnStart Is Nothing Then
            btnStart.BackColor = newColor
            btnStart.FlatAppearance.BorderColor = newColor
            btnStart.FlatAppearance.MouseDownBackColor = newColor
            btnStart.FlatAppearance.MouseOverBackColor = newColor
        End If
    End Sub

    ' Method to update start button text color - called when text color is loaded from settings
    Public Sub UpdateStartButtonTextColor(newColor As Color)
        If Not btnStart Is Nothing Then
            btnStart.ForeColor = newColor
        End If
    End Sub

End Class
