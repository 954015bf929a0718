Imports System.Drawing.Imaging

Public Class KioskTests

    ''' <summary>
    ''' Finds the tile panel whose Tag has the given imageName and returns that tile's first
    ''' PictureBox. Tiles whose Tag Id is 0 are skipped.
    ''' </summary>
    Private Shared Function Named(tiles As List(Of Panel), name As String) As PictureBox
        Return tiles.First(Function(t) t.Tag.Id <> 0 AndAlso Equals(t.Tag.imageName, name)).Controls.OfType(Of PictureBox)().First()
    End Function

    Private Shared Function MenuButton(kiosk As Form3, title As String) As Control
        ' The menu host is a private field read by reflection, and each menu button is matched by
        ' the title in its Tag.
        Return CType(App.Field(kiosk, "kioskButtonsHost"), Control).Controls.Cast(Of Control)().First(Function(c) CStr(c.Tag) = title)
    End Function

    <Fact>
    Public Sub Kiosk_goes_from_splash_to_menu_to_the_effects_and_a_tap_stores_the_effect()
        App.ResetSettings()
        ' With the no-effect option on, the kiosk shows four tiles instead of the three seen in
        ' the next test.
        App.Settings.set_noEffect = True
        App.Settings.splashImagePath = App.MakeImage("splash.png", ImageFormat.Png)
        App.Settings.kioskEffectsImagePath = App.MakeImage("ai.png", ImageFormat.Png)
        App.Settings.Save()
        Using program = App.Start()
            Dim kiosk = program.OpenKiosk(program.OpenDashboard())
            Dim splash = CType(App.Field(kiosk, "picSplashScreen"), PictureBox)
            Assert.True(splash.Visible)
            ' Each tap moves one screen on: splash to menu, then the AI button to the effect
            ' tiles.
            program.Tap(splash)
            Assert.True(CType(App.Field(kiosk, "panelKioskMenu"), Panel).Visible)
            program.Tap(MenuButton(kiosk, "AI"))
            Assert.True(kiosk.flowLayoutImages.Visible)

            Dim tiles = App.Tiles(kiosk, 4)
            For Each effect In {"Comic", "Anime", "Astronaut"}
                ' Effect images load asynchronously, so each tile is polled until its
                ' 300-pixel-wide image arrives.
                App.WaitFor(Function() Named(tiles, effect).Image.Width = 300, effect & "'s image")
            Next
            ' Each of the three effects leaves exactly one JPEG in the cache folder under the
            ' user's application data path.
            Assert.Equal(3, Directory.GetFiles(Path.Combine(Application.UserAppDataPath, "ImageCache"), "*.jpg").Length)
            ' From the cache, a box gets its own copy: the caller may dispose the image returned.
            Dim comic = Named(tiles, "Comic").Parent.Tag
            Dim box As PictureBox = Nothing
            program.Ui(Sub()
                           box = New PictureBox()
                           ImageCache.LoadImageAsyncReturnImage(box, comic.imageType, comic.imageUrl, comic.Id).Result.Dispose()
                       End Sub)
            ' Width would throw here if the box shared the image that was just disposed.
            Assert.Equal(300, box.Image.Width)

            ' Tapping a tile stores that effect's token, type and subtype. These are the same
            ' three settings ChooseEffect writes for capture.
            program.Tap(Named(tiles, "Anime"))
            App.Settings.Reload()
            Assert.Equal("tok-anime-2", App.Settings.current_passw)
            Assert.Equal("Cartoon", App.Settings.current_type)
            Assert.Equal("anime", App.Settings.current_subtype)
        End Using
    End Sub

    <Fact>
    Public Sub Kiosk_start_checks_the_usage_limit_before_looking_for_the_booth()
        App.ResetSettings()
        App.Settings.creditLimit = "2"
        ' Usage of 1 against a limit of 2 passes the limit check, so the first start fails later,
        ' at the booth lookup. Usage of 2 then meets the limit and is refused first.
        App.Settings.creditUsage = "1"
        App.Settings.Save()
        Using program = App.Start()
            Dim kiosk = program.OpenKiosk(program.OpenDashboard())
            ' Without the no-effect option there are three tiles, and one must be chosen before
            ' start.
            program.Tap(Named(App.Tiles(kiosk, 3), "Comic"))
            program.Ui(Sub() kiosk.btnStart.PerformClick())
            Assert.Equal("dslrBooth is not running. Please start dslrBooth first.", App.CloseMessageBox())
            App.Settings.creditUsage = "2"
            ' The new usage is saved before the second click so that the limit check sees it.
            App.Settings.Save()
            program.Ui(Sub() kiosk.btnStart.PerformClick())
            Assert.Equal("Usage limit has been reached.", App.CloseMessageBox())
        End Using
    End Sub

    <Fact>
    Public Sub Kiosk_url_button_hands_a_web_address_to_the_desktop_and_refuses_an_empty_or_non_web_one()
        App.ResetSettings()
        App.Settings.kioskUrlImagePath = App.MakeImage("url.png", ImageFormat.Png)
        App.Settings.Save()
        Using program = App.Start()
            Dim kiosk = program.OpenKiosk(program.OpenDashboard())
            Dim urlButton = MenuButton(kiosk, "Open URL")
            ' Valid only once https:// is added; Mono here has no way to open a browser, so the
            ' desktop's refusal is what comes back.
            App.Settings.kioskUrl = "example.org/page"
            ' The URL is changed without Save, so each tap reads the current value from the
            ' settings object.
            program.Tap(urlButton)
            Assert.StartsWith("Unable to open URL:", App.CloseMessageBox())
            ' A scheme other than a web one is refused outright instead of being completed.
            App.Settings.kioskUrl = "ftp://example.org/file"
            program.Tap(urlButton)
            Assert.Equal("The configured kiosk URL is not valid.", App.CloseMessageBox())
            App.Settings.kioskUrl = ""
            program.Tap(urlButton)
            Assert.Equal("Please set a URL in the kiosk settings first.", App.CloseMessageBox())
        End Using
    End Sub

    ''' <summary>
    ''' Polls the open forms for the passcode prompt, then fills its first text box and clicks OK
    ''' through BeginInvoke. The test thread does not block while the prompt runs modally.
    ''' </summary>
    Private Shared Sub AnswerPasscode(passcode As String)
        Dim prompt As Form = Nothing
        App.WaitFor(Function()
                        prompt = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Passcode Required")
                        Return prompt IsNot Nothing
                    End Function, "the passcode prompt")
        prompt.BeginInvoke(New Action(Sub()
                                          prompt.Controls.OfType(Of TextBox)().First().Text = passcode
                                          prompt.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                      End Sub))
    End Sub

    <Fact>
    Public Sub Kiosk_closes_to_the_dashboard_only_with_the_passcode_when_one_is_set()
        App.ResetSettings()
        App.Settings.set_closeButton = True
        App.Settings.closePasscode = "4321"
        App.Settings.Save()
        Using program = App.Start()
            Dim dashboard = program.OpenDashboard()
            Dim kiosk = program.OpenKiosk(dashboard)
            ' OnKeyDown is protected, so reflection invokes it with Escape to simulate the key
            ' without needing focus.
            Dim escape = Sub() kiosk.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(kiosk, {New KeyEventArgs(Keys.Escape)})
            program.Ui(escape)
            AnswerPasscode("0000")
            ' A wrong passcode shows an error and leaves the kiosk open.
            Assert.Equal("Incorrect passcode.", App.CloseMessageBox())
            Assert.True(kiosk.Visible)

            ' The close picture goes through the same passcode check as Escape.
            program.Tap(CType(App.Field(kiosk, "picClose"), PictureBox))
            AnswerPasscode("4321")
            App.WaitFor(Function() kiosk.IsDisposed, "the kiosk to close")
            Dim back = App.Find(Of Form2)()
            ' The dashboard comes back and reloads its events, so the test waits until one is
            ' selected.
            App.WaitFor(Function() back.cmbEvents.SelectedIndex >= 0, "the dashboard's events")

            ' With the passcode cleared in memory, Escape closes the kiosk without a prompt.
            App.Settings.closePasscode = ""
            kiosk = program.OpenKiosk(back)
            program.Ui(escape)
            App.WaitFor(Function() kiosk.IsDisposed, "the kiosk to close without a passcode")
            App.Find(Of Form2)()
        End Using
    End Sub
End Class
