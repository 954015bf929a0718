Imports System.Drawing.Imaging

Public Class SettingsTests

    <Fact>
    Public Sub Settings_pages_save_after_the_debounce_show_again_in_a_new_dashboard_and_reach_an_open_kiosk()
        App.ResetSettings()
        App.Settings.splashImagePath = App.MakeImage("old-splash.png", ImageFormat.Png)
        App.Settings.Save()
        ' The loading image is 24 by 18, so its preview can be told apart from images of the
        ' default size.
        Dim loading As String = App.MakeImage("loading.png", ImageFormat.Png, New Size(24, 18))
        Using program = App.Start()
            Dim dashboard = program.OpenDashboard()
            ' The Buttons page opens and the other page hides. The active navigation button takes
            ' the colour 49, 50, 68.
            program.Tap(dashboard.btnNavButtons)
            Assert.True(CType(App.Field(dashboard, "pnlPageAppearance"), Panel).Visible)
            Assert.False(dashboard.pnlPageEvent.Visible)
            Assert.Equal(Color.FromArgb(49, 50, 68), dashboard.btnNavButtons.BackColor)
            ' All edits are made in one UI call while switching pages, so each page's fields must
            ' be saved even after it is left.
            program.Ui(Sub()
                           dashboard.txtClosePasscode.Text = "9999"
                           dashboard.btnNavDesign.PerformClick()
                           dashboard.txtStartText.Text = "Go!"
                           ' Removing the splash image must clear the stored path, not keep the
                           ' old one.
                           dashboard.btnRemoveSplash.PerformClick()
                           CType(App.Field(dashboard, "btnNavGallery"), Button).PerformClick()
                           dashboard.txt_thumbWidth.Text = "280"
                           ' This opens a file dialog, which PickFile answers with the loading
                           ' image.
                           dashboard.btnSelectLoading.PerformClick()
                       End Sub)
            App.PickFile(loading)
            ' The wait outlasts the save delay before settings are reloaded.
            Thread.Sleep(1500)
            App.Settings.Reload()
            Assert.Equal("9999", App.Settings.closePasscode)
            Assert.Equal("Go!", App.Settings.btn_startText)
            Assert.Equal("", App.Settings.splashImagePath)
            Assert.Equal("280", App.Settings.txt_thumbWidth)
            Assert.Equal(loading, App.Settings.loadingImagePath)

            program.Ui(Sub()
                           dashboard.Hide()
                           ' A fresh dashboard must fill its fields and previews from the stored
                           ' settings.
                           Call New Form2().Show()
                       End Sub)
            Dim reopened = App.Find(Of Form2)()
            Assert.Equal("9999", reopened.txtClosePasscode.Text)
            Assert.Equal("Go!", reopened.txtStartText.Text)
            Assert.Null(reopened.splashPreviewBox.Image)
            Assert.Equal("280", reopened.txt_thumbWidth.Text)
            Assert.Equal(New Size(24, 18), reopened.loadingPreviewBox.Image.Size)

            Dim kiosk = program.OpenKiosk(reopened)
            ' Edits in the dashboard reach an open kiosk at once, both button text and position,
            ' with no save or reload.
            program.Ui(Sub()
                           reopened.txtStartText.Text = "Tap to start"
                           reopened.txt_btnX.Text = "15"
                       End Sub)
            Assert.Equal("Tap to start", kiosk.btnStart.Text)
            Assert.Equal(15, kiosk.btnStart.Left)
        End Using
    End Sub
End Class
