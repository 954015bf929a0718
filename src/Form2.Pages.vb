Imports Photobooth_AI_Plugin.UIHelper

Partial Public Class Form2
    Inherits Form

    ''' <summary>
    ''' Rebuilds the sidebar for the runtime pages. The designer buttons are relabelled, and
    ''' btnNavKioskFlow is made the same object as btnNavDesign, so Navigate's "Kiosk" branch
    ''' colours that one button twice. The Gallery and Security buttons exist only here. Their Click
    ''' handlers are lambdas that ignore the event arguments.
    ''' </summary>
    Private Sub ConfigureNavigation()
        btnNavEvent.Text = "Settings"
        btnNavDesign.Text = "Kiosk"
        btnNavKioskFlow = btnNavDesign
        btnNavGallery = CreateNavButton("Gallery")
        btnNavSecurity = CreateNavButton("Security")

        AddHandler btnNavGallery.Click, Sub() NavigateToGallery()
        AddHandler btnNavSecurity.Click, Sub() NavigateToSettings()

        ' All four designer buttons are taken out and only three are put back, so btnNavLimit and
        ' btnNavButtons leave the sidebar while their Click handlers stay attached. Re-adding sets
        ' the order of the remaining buttons in the sidebar's control collection, which decides
        ' how Top docking stacks them.
        pnlSidebar.Controls.Remove(btnNavLimit)
        pnlSidebar.Controls.Remove(btnNavButtons)
        pnlSidebar.Controls.Remove(btnNavDesign)
        pnlSidebar.Controls.Remove(btnNavEvent)
        pnlSidebar.Controls.Add(btnNavGallery)
        pnlSidebar.Controls.Add(btnNavDesign)
        pnlSidebar.Controls.Add(btnNavEvent)
    End Sub

    ''' <summary>
    ''' Sidebar button style: a full-width strip docked to the top, 60 px high, with text indented
    ''' 15 px from the left edge. TabStop is off, so keyboard focus skips the sidebar.
    ''' </summary>
    Private Function CreateNavButton(text As String) As Button
        Dim button As New Button() With {
            .Cursor = Cursors.Hand,
            .Dock = DockStyle.Top,
            .Font = New Font("Segoe UI", 10, FontStyle.Bold),
            .ForeColor = Color.White,
            .Height = 60,
            .Padding = New Padding(15, 0, 0, 0),
            .TabStop = False,
            .Text = text,
            .TextAlign = ContentAlignment.MiddleLeft
        }
        ' BorderSize is set on FlatAppearance after the initializer, with FlatStyle set to Flat
        ' here, so the button draws with no border.
        button.FlatStyle = FlatStyle.Flat
        button.UseVisualStyleBackColor = True
        button.FlatAppearance.BorderSize = 0
        Return button
    End Function

    ''' <summary>
    ''' Reparents both designer controls and the kiosk controls from InitializeKioskSettingsUi onto
    ''' the runtime pages. It must run after those pages and controls exist. Coordinates are
    ''' relative to the new parent page.
    ''' </summary>
    Private Sub MoveSettingsControlsToPages()
        ' The splash and background columns sit at x = 111 and 302, and each remove button is 133
        ' px right of its select button (111 + 133 = 244, 302 + 133 = 435).
        MoveControl(lblSplashImage, pnlPageKioskFlow, 111, 45)
        MoveControl(splashPreviewBox, pnlPageKioskFlow, 111, 72)
        MoveControl(btnSelectSplash, pnlPageKioskFlow, 111, 168)
        MoveControl(btnRemoveSplash, pnlPageKioskFlow, 244, 168)
        MoveControl(lblBackgroundImage, pnlPageKioskFlow, 302, 45)
        MoveControl(bgPreviewBox, pnlPageKioskFlow, 302, 72)
        MoveControl(btnSelectImage, pnlPageKioskFlow, 302, 168)
        MoveControl(btnRemoveImage, pnlPageKioskFlow, 435, 168)
        ' The kiosk preview, button and URL rows keep their x columns but move up 267 px from
        ' their pnlPageDesign spots (532 to 265, 612 to 345, 653 to 386, 649 to 382). The title
        ' moves up 240 px (475 to 235). The three checkboxes are not moved, so they stay on
        ' pnlPageDesign, which Navigate always hides.
        MoveControl(lblKioskMenuTitle, pnlPageKioskFlow, 111, 235)
        MoveControl(kioskNoEffectPreviewBox, pnlPageKioskFlow, 111, 265)
        MoveControl(kioskEffectsPreviewBox, pnlPageKioskFlow, 245, 265)
        MoveControl(kioskUrlPreviewBox, pnlPageKioskFlow, 365, 265)
        MoveControl(btnSelectKioskNoEffect, pnlPageKioskFlow, 111, 345)
        MoveControl(btnRemoveKioskNoEffect, pnlPageKioskFlow, 187, 345)
        MoveControl(btnSelectKioskEffects, pnlPageKioskFlow, 245, 345)
        MoveControl(btnRemoveKioskEffects, pnlPageKioskFlow, 321, 345)
        MoveControl(btnSelectKioskUrl, pnlPageKioskFlow, 365, 345)
        MoveControl(btnRemoveKioskUrl, pnlPageKioskFlow, 441, 345)
        MoveControl(lblKioskUrl, pnlPageKioskFlow, 111, 386)
        MoveControl(txtKioskUrl, pnlPageKioskFlow, 145, 382)
        MoveControl(set_autoStart, pnlPageKioskFlow, 111, 417)

        ' The start-button group forms a third column at x = 493, to the right of the image
        ' columns. The Y and height boxes share a row with their X and width partners.
        MoveControl(lblStartButton, pnlPageKioskFlow, 493, 45)
        MoveControl(lblStartText, pnlPageKioskFlow, 493, 81)
        MoveControl(txtStartText, pnlPageKioskFlow, 528, 77)
        MoveControl(btnSelectTextColor, pnlPageKioskFlow, 493, 111)
        MoveControl(btnSelectColor, pnlPageKioskFlow, 519, 111)
        MoveControl(lblPos, pnlPageKioskFlow, 493, 150)
        MoveControl(txt_btnX, pnlPageKioskFlow, 493, 173)
        MoveControl(lblPosY, pnlPageKioskFlow, 545, 177)
        MoveControl(txt_btnY, pnlPageKioskFlow, 558, 173)
        MoveControl(lblSize, pnlPageKioskFlow, 493, 210)
        MoveControl(txt_btnWidth, pnlPageKioskFlow, 493, 233)
        MoveControl(lblSizeH, pnlPageKioskFlow, 545, 237)
        MoveControl(txt_btnHeight, pnlPageKioskFlow, 558, 233)
        MoveControl(lblScreenRef, pnlPageKioskFlow, 493, 267)

        ' Gallery page: the thumbnail size fields come first, then the display options, then the
        ' loading and no-effect image columns. These columns use the same 111/302 x positions and
        ' 133 px remove-button offset as the Kiosk page.
        MoveControl(lblThumbnailSettings, pnlPageGallery, 111, 60)
        MoveControl(lblThumbW, pnlPageGallery, 114, 96)
        MoveControl(txt_thumbWidth, pnlPageGallery, 139, 92)
        MoveControl(lblThumbH, pnlPageGallery, 204, 96)
        MoveControl(txt_thumbHeight, pnlPageGallery, 229, 92)

        MoveControl(lblDisplayOptions, pnlPageGallery, 111, 145)
        MoveControl(set_noEffect, pnlPageGallery, 111, 180)
        MoveControl(set_hideName, pnlPageGallery, 111, 205)

        MoveControl(lblLoadingImage, pnlPageGallery, 111, 260)
        MoveControl(loadingPreviewBox, pnlPageGallery, 111, 287)
        MoveControl(btnSelectLoading, pnlPageGallery, 111, 383)
        MoveControl(btnRemoveLoading, pnlPageGallery, 244, 383)

        MoveControl(lblNoEffectImage, pnlPageGallery, 302, 260)
        MoveControl(noEffectPreviewBox, pnlPageGallery, 302, 287)
        MoveControl(btnSelectNoEffect, pnlPageGallery, 302, 383)
        MoveControl(btnRemoveNoEffect, pnlPageGallery, 435, 383)

        ' These go onto the designer page pnlPageEvent, which Navigate shows for "Settings". The
        ' close-button settings form a right-hand column at x = 350–470, and the credit limits and
        ' timeout fill the left column at x = 111.
        MoveControl(lblCloseButton, pnlPageEvent, 350, 185)
        MoveControl(set_CloseButton, pnlPageEvent, 362, 220)
        MoveControl(btnSelectCloseBtnImage, pnlPageEvent, 362, 250)
        MoveControl(picCloseBtnPreview, pnlPageEvent, 470, 242)
        MoveControl(lblCloseBtnTransparency, pnlPageEvent, 362, 300)
        MoveControl(nudCloseBtnTransparency, pnlPageEvent, 459, 296)
        MoveControl(lblClosePasscode, pnlPageEvent, 362, 335)
        MoveControl(txtClosePasscode, pnlPageEvent, 459, 331)
        MoveControl(lblTokenLimits, pnlPageEvent, 111, 185)
        MoveControl(txtCreditLimit, pnlPageEvent, 111, 218)
        MoveControl(btnResetUsage, pnlPageEvent, 230, 218)
        MoveControl(lblCreditUsage, pnlPageEvent, 111, 250)
        MoveControl(lblLimitInfo, pnlPageEvent, 230, 250)

        MoveControl(lblProcessingTimeout, pnlPageEvent, 111, 305)
        MoveControl(lblTimeoutSetting, pnlPageEvent, 117, 338)
        MoveControl(txtApiTimeout, pnlPageEvent, 177, 334)
        MoveControl(lblSeconds, pnlPageEvent, 221, 338)
    End Sub

    ''' <summary>
    ''' Builds a section title in the same font and colour as lblKioskMenuTitle and adds it straight
    ''' to parent. AutoSize lets the label fit its text.
    ''' </summary>
    Private Sub AddSectionHeader(parent As Control, text As String, x As Integer, y As Integer)
        Dim header As New Label()
        header.AutoSize = True
        header.BackColor = Color.Transparent
        header.Font = New Font("Segoe UI", 12, FontStyle.Bold)
        header.ForeColor = Color.FromArgb(186, 194, 222)
        header.Location = New Point(x, y)
        header.Text = text
        parent.Controls.Add(header)
    End Sub

    ''' <summary>
    ''' A missing control or page is skipped instead of throwing. Setting Parent moves the control
    ''' out of its old container. BringToFront puts it on top of the new page's z-order, so it draws
    ''' above any overlapping sibling.
    ''' </summary>
    Private Sub MoveControl(ctrl As Control, parent As Control, x As Integer, y As Integer)
        If ctrl Is Nothing OrElse parent Is Nothing Then Return
        ctrl.Parent = parent
        ctrl.Location = New Point(x, y)
        ctrl.BringToFront()
    End Sub

    ''' <summary>
    ''' UseVisualStyleBackColor is turned off so the Transparent BackColor takes effect against the
    ''' page background.
    ''' </summary>
    Private Function CreateKioskCheckBox(text As String, x As Integer, y As Integer) As CheckBox
        Dim cb As New CheckBox()
        cb.AutoSize = True
        cb.BackColor = Color.Transparent
        cb.ForeColor = Color.White
        cb.Location = New Point(x, y)
        cb.Text = text
        cb.UseVisualStyleBackColor = False
        Return cb
    End Function

    ''' <summary>
    ''' Zoom keeps each image's aspect ratio inside the 101 x 74 box. The box fits within the 120 px
    ''' column spacing (245 to 365) used for the kiosk previews.
    ''' </summary>
    Private Function CreateKioskPreviewBox(x As Integer, y As Integer) As PictureBox
        Dim picture As New PictureBox()
        picture.BackColor = Color.FromArgb(30, 30, 46)
        picture.BorderStyle = BorderStyle.FixedSingle
        picture.Location = New Point(x, y)
        picture.Size = New Size(101, 74)
        picture.SizeMode = PictureBoxSizeMode.Zoom
        picture.TabStop = False
        Return picture
    End Function

    ''' <summary>
    ''' All small buttons are 27 px high. Callers pass 72 for select buttons and 25 for the X
    ''' buttons, which matches the 4 px gap worked out in InitializeKioskSettingsUi.
    ''' </summary>
    Private Function CreateSmallActionButton(text As String, x As Integer, y As Integer, width As Integer, backColor As Color, foreColor As Color) As Button
        Dim button As New Button()
        button.BackColor = backColor
        button.FlatStyle = FlatStyle.Flat
        button.Font = New Font("Segoe UI", 8, FontStyle.Bold)
        button.ForeColor = foreColor
        button.Location = New Point(x, y)
        button.Size = New Size(width, 27)
        button.Text = text
        button.UseVisualStyleBackColor = False
        Return button
    End Function

#Region "Form Load and Initialization"

    ''' <summary>
    ''' Copies stored settings into the controls. While _isLoading is True, the change handlers in
    ''' this file that test it return early, so filling a control is not written back or saved.
    ''' Finally clears the flag even if a setting throws, so later user edits are saved.
    ''' </summary>
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _isLoading = True

        Try
            ' Load non-UI settings
            set_noEffect.Checked = My.Settings.set_noEffect
            set_hideName.Checked = My.Settings.set_hideName
            set_autoStart.Checked = My.Settings.set_autoStart
            txtApiTimeout.Text = My.Settings.apiTimeout.ToString()
            set_CloseButton.Checked = My.Settings.set_closeButton
            ' Assigning a NumericUpDown value outside its Minimum–Maximum range throws, which
            ' jumps to Finally and skips the rest of the loading.
            nudCloseBtnTransparency.Value = My.Settings.closeBtnTransparency
            txtClosePasscode.Text = My.Settings.closePasscode

            ' Load close button preview
            UpdateCloseBtnPreview(My.Settings.closeBtnImagePath)

            ' Load image previews
            UpdateLoadingPreview(My.Settings.loadingImagePath)
            UpdateNoEffectPreview(My.Settings.noEffectImagePath)

            txtKioskUrl.Text = My.Settings.kioskUrl
            ' The three kiosk previews use the same fields that MoveSettingsControlsToPages placed
            ' on pnlPageKioskFlow.
            UpdateKioskButtonPreview(kioskNoEffectPreviewBox, My.Settings.kioskNoEffectImagePath)
            UpdateKioskButtonPreview(kioskEffectsPreviewBox, My.Settings.kioskEffectsImagePath)
            UpdateKioskButtonPreview(kioskUrlPreviewBox, My.Settings.kioskUrlImagePath)
            SyncKioskButtonEnabledSettings()

            txt_thumbWidth.Text = My.Settings.txt_thumbWidth
            txt_thumbHeight.Text = My.Settings.txt_thumbHeight

            txtCreditLimit.Text = My.Settings.creditLimit
            lblUsername.Text = My.Settings.CurrentUsername

            ' Version check
            Dim versionString As String = My.Application.Info.Version.ToString(3)
            lblversion.Text = versionString
            If My.Settings.version <> versionString Then
                My.Settings.version = versionString
                My.Settings.Save()
            End If

            txt_btnX.Text = My.Settings.btn_startX
            txt_btnY.Text = My.Settings.btn_startY
            txt_btnWidth.Text = My.Settings.btn_width
            txt_btnHeight.Text = My.Settings.btn_height

            txtStartText.Text = My.Settings.btn_startText
            btnSelectColor.BackColor = My.Settings.btn_color
            btnSelectTextColor.BackColor = My.Settings.btn_textColor

            lblCreditUsage.Text = "Total Usage: " & My.Settings.creditUsage

            ' Background Image Preview
            If IsImageFile(My.Settings.backgroundImage) Then
                Try
                    Using stream As New System.IO.FileStream(My.Settings.backgroundImage, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        Using temp As Image = Image.FromStream(stream)
                            bgPreviewBox.Image = New Bitmap(temp)
                        End Using
                    End Using
                Catch ex As Exception
                    bgPreviewBox.Image = Nothing
                End Try
            End If

            ' Splash Image Preview
            If IsImageFile(My.Settings.splashImagePath) Then
                Try
                    Using stream As New System.IO.FileStream(My.Settings.splashImagePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        Using temp As Image = Image.FromStream(stream)
                            splashPreviewBox.Image = New Bitmap(temp)
                        End Using
                    End Using
                Catch ex As Exception
                    splashPreviewBox.Image = Nothing
                End Try
            End If

            ' Shows the primary screen's pixel size next to the start-button position and size
            ' fields, as a reference for the values typed there.
            lblScreenRef.Text = $"({Screen.PrimaryScreen.Bounds.Width} x {Screen.PrimaryScreen.Bounds.Height})"

            ' Async loading
            LoadUserCreditAsync()
            LoadEventsAsync()

            ' Runs last, after the runtime pages exist, so the form opens on the Settings page
            ' with its nav button highlighted.
            Navigate("Settings")

        Finally
            _isLoading = False
        End Try

    End Sub

#End Region

#Region "Colors Buttons"

    ''' <summary>
    ''' Close alone would leave any hidden form, such as a Form2 hidden by btnStart, still running.
    ''' Application.Exit ends the whole application.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
        Application.Exit()
    End Sub

    Private Sub btnExit_MouseEnter(sender As Object, e As EventArgs) Handles btnExit.MouseEnter
        ' Sets the hover colour to Transparent, so the flat exit button shows no highlight under
        ' the mouse.
        btnExit.FlatAppearance.MouseOverBackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' The dialog opens on the current colour. Only OK changes anything. The colour is saved at
    ''' once with Save, not through SaveSettingsDelayed, and pushed to an open Form3 if there is
    ''' one. FirstOrDefault gives Nothing when none is open, and then the push is skipped.
    ''' </summary>
    Private Sub btnSelectColor_Click(sender As Object, e As EventArgs) Handles btnSelectColor.Click
        ColorDialog1.Color = btnSelectColor.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            btnSelectColor.BackColor = ColorDialog1.Color
            My.Settings.btn_color = ColorDialog1.Color
            My.Settings.Save()
            Dim form As Form3 = Application.OpenForms.OfType(Of Form3)().FirstOrDefault()
            If form IsNot Nothing Then form.UpdateStartButtonColor(ColorDialog1.Color)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as btnSelectColor_Click, but for the start button's text colour.
    ''' </summary>
    Private Sub btnSelectTextColor_Click(sender As Object, e As EventArgs) Handles btnSelectTextColor.Click
        ColorDialog1.Color = btnSelectTextColor.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            btnSelectTextColor.BackColor = ColorDialog1.Color
            My.Settings.btn_textColor = ColorDialog1.Color
            My.Settings.Save()
            Dim form As Form3 = Application.OpenForms.OfType(Of Form3)().FirstOrDefault()
            If form IsNot Nothing Then form.UpdateStartButtonTextColor(ColorDialog1.Color)
        End If
    End Sub

#End Region

#Region "Events & Settings Tab - Combo and Checkboxes"

    ''' <summary>
    ''' Items are read by property name through reflection, so any item type with EffectCount and Id
    ''' properties works. A missing EffectCount shows "Unknown", and any exception shows "Error".
    ''' With nothing selected the label shows "-".
    ''' </summary>
    Private Sub cmbEvents_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEvents.SelectedIndexChanged
        Try
            Dim selectedItem = cmbEvents.SelectedItem
            If selectedItem IsNot Nothing Then
                ' Get the type of the selected item
                Dim itemType = selectedItem.GetType()

                ' Use reflection to get properties
                Dim effectCountProperty = itemType.GetProperty("EffectCount")
                Dim idProperty = itemType.GetProperty("Id")

                If effectCountProperty IsNot Nothing Then
                    Dim effectCount = effectCountProperty.GetValue(selectedItem).ToString()
                    lblEffects.Text = "No of Effect: " & effectCount
                Else
                    lblEffects.Text = "No of Effect: Unknown"
                End If

                ' EventID is saved only after loading has finished and only on a real change. If
                ' the stored ID is 3 and the selected item's Id is 3, nothing is written.
                If Not _isLoading AndAlso idProperty IsNot Nothing Then
                    Dim eventId = CInt(idProperty.GetValue(selectedItem))
                    ' Only save if value is different from current setting
                    If My.Settings.EventID <> eventId Then
                        My.Settings.EventID = eventId
                        SaveSettingsDelayed()
                    End If
                End If
            Else
                lblEffects.Text = "No of Effect: -"
            End If
        Catch ex As Exception
            ' Handle any errors gracefully
            lblEffects.Text = "No of Effect: Error"
        End Try
    End Sub


    ''' <summary>
    ''' Needs a selected item with both Id and Name properties. The ID is written and saved with
    ''' Save, not the delayed save, before Form3 is created. Form2 is hidden, not closed, so it
    ''' stays alive while Form3 shows. Any exception is reported in a message box.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        Try
            If cmbEvents.SelectedItem Is Nothing Then
                MessageBox.Show("Please select an event first.", "No Event Selected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' Get selected event ID using reflection
            Dim selectedItem = cmbEvents.SelectedItem
            Dim itemType = selectedItem.GetType()
            Dim idProperty = itemType.GetProperty("Id")
            Dim nameProperty = itemType.GetProperty("Name")

            If idProperty IsNot Nothing AndAlso nameProperty IsNot Nothing Then
                Dim eventId = CInt(idProperty.GetValue(selectedItem))

                ' Save the event id to settings
                My.Settings.EventID = eventId
                My.Settings.Save()

                Dim form As New Form3()

                ' Show Form3
                form.Show()

                ' Hide Form2
                Me.Hide()
            Else
                MessageBox.Show("Error accessing event information.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            MessageBox.Show($"Error starting event: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Each settings checkbox follows this pattern: ignore the change during loading, copy Checked
    ''' into its setting, then call SaveSettingsDelayed.
    ''' </summary>
    Private Sub set_noEffect_CheckedChanged(sender As Object, e As EventArgs) Handles set_noEffect.CheckedChanged
        If _isLoading Then Return
        My.Settings.set_noEffect = set_noEffect.Checked
        SaveSettingsDelayed()
    End Sub

    Private Sub set_hideName_CheckedChanged(sender As Object, e As EventArgs) Handles set_hideName.CheckedChanged
        If _isLoading Then Return
        My.Settings.set_hideName = set_hideName.Checked
        SaveSettingsDelayed()
    End Sub

    Private Sub set_autoStart_CheckedChanged(sender As Object, e As EventArgs) Handles set_autoStart.CheckedChanged
        If _isLoading Then Return
        My.Settings.set_autoStart = set_autoStart.Checked
        SaveSettingsDelayed()
    End Sub

    Private Sub set_CloseButton_CheckedChanged(sender As Object, e As EventArgs) Handles set_CloseButton.CheckedChanged
        If _isLoading Then Return
        My.Settings.set_closeButton = set_CloseButton.Checked
        SaveSettingsDelayed()
    End Sub

    Private Sub nudCloseBtnTransparency_ValueChanged(sender As Object, e As EventArgs) Handles nudCloseBtnTransparency.ValueChanged
        If _isLoading Then Return
        ' Convert.ToInt32 turns the Decimal value into an integer, rounding halves to even, so
        ' 50.5 becomes 50.
        My.Settings.closeBtnTransparency = Convert.ToInt32(nudCloseBtnTransparency.Value)
        SaveSettingsDelayed()
    End Sub

    ''' <summary>
    ''' A click is not a loading-time event, so there is no _isLoading check. An empty or Nothing
    ''' path leaves the setting and the preview unchanged.
    ''' </summary>
    Private Sub btnSelectCloseBtnImage_Click(sender As Object, e As EventArgs) Handles btnSelectCloseBtnImage.Click
        Dim path As String = SelectImageFile("Select Close Button Image")
        If Not String.IsNullOrEmpty(path) Then
            My.Settings.closeBtnImagePath = path
            UpdateCloseBtnPreview(path)
            SaveSettingsDelayed()
        End If
    End Sub

    Private Sub txtClosePasscode_TextChanged(sender As Object, e As EventArgs) Handles txtClosePasscode.TextChanged
        If _isLoading Then Return
        My.Settings.closePasscode = txtClosePasscode.Text
        SaveSettingsDelayed()
    End Sub

    ''' <summary>
    ''' The old image is saved first and disposed only after the new one is assigned, so the
    ''' PictureBox never shows a disposed image. A missing path, or any read failure, falls back to
    ''' the embedded btnclose image. If that also fails, the preview is cleared.
    ''' </summary>
    Private Sub UpdateCloseBtnPreview(path As String)
        Dim previous = picCloseBtnPreview.Image
        Try
            If Not String.IsNullOrEmpty(path) AndAlso System.IO.File.Exists(path) Then
                picCloseBtnPreview.Image = ReadImageFile(path)
            Else
                ' Use embedded resource as fallback
                picCloseBtnPreview.Image = My.Resources.btnclose
            End If
        Catch
            Try
                picCloseBtnPreview.Image = My.Resources.btnclose
            Catch
                picCloseBtnPreview.Image = Nothing
            End Try
        End Try
        previous?.Dispose()
    End Sub

#End Region

#Region "Background and Splash Image Preview"

    ''' <summary>
    ''' ReadImageFile runs before the setting changes. If it throws, the old preview and the stored
    ''' path both stay as they were, and the message box shows the reason. The old image is disposed
    ''' only after the new one is assigned.
    ''' </summary>
    Private Sub btnSelectImage_Click(sender As Object, e As EventArgs) Handles btnSelectImage.Click
        Dim path As String = SelectImageFile("Select Background Image")
        If Not String.IsNullOrEmpty(path) Then
            Try
                Dim previous = bgPreviewBox.Image
                bgPreviewBox.Image = ReadImageFile(path)
                previous?.Dispose()
                My.Settings.backgroundImage = path
                SaveSettingsDelayed()
            Catch ex As Exception
                MessageBox.Show("Selected file is not a valid image: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Clears the stored path, so the next Form2_Load skips the background preview.
    ''' </summary>
    Private Sub btnRemoveImage_Click(sender As Object, e As EventArgs) Handles btnRemoveImage.Click
        My.Settings.backgroundImage = ""
        SaveSettingsDelayed()
        bgPreviewBox.Image = Nothing
    End Sub


    ''' <summary>
    ''' Same order as btnSelectImage_Click: read the image, swap the preview, then store the path. A
    ''' failure leaves the setting unchanged.
    ''' </summary>
    Private Sub btnSelectSplash_Click(sender As Object, e As EventArgs) Handles btnSelectSplash.Click
        Dim path As String = SelectImageFile("Select Splash Image")
        If Not String.IsNullOrEmpty(path) Then
            Try
                Dim previous = splashPreviewBox.Image
                splashPreviewBox.Image = ReadImageFile(path)
                previous?.Dispose()
                My.Settings.splashImagePath = path
                SaveSettingsDelayed()
            Catch ex As Exception
                MessageBox.Show("Selected file is not a valid image: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub


    Private Sub btnRemoveSplash_Click(sender As Object, e As EventArgs) Handles btnRemoveSplash.Click
        My.Settings.splashImagePath = ""
        SaveSettingsDelayed()
        splashPreviewBox.Image = Nothing
    End Sub

#End Region

#Region "Gallery Image Preview"

    ''' <summary>
    ''' Same read-then-store order as the other image pickers, so an invalid file never replaces the
    ''' saved loading image path.
    ''' </summary>
    Private Sub btnSelectLoading_Click(sender As Object, e As EventArgs) Handles btnSelectLoading.Click
        Dim path As String = SelectImageFile("Select Loading Image")
        If Not String.IsNullOrEmpty(path) Then
            Try
                Dim previous = loadingPreviewBox.Image
                loadingPreviewBox.Image = ReadImageFile(path)
                previous?.Dispose()
                My.Settings.loadingImagePath = path
                SaveSettingsDelayed()
            Catch ex As Exception
                MessageBox.Show("Selected file is not a valid image: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unlike the background and splash removals, this rebuilds the preview through
    ''' UpdateLoadingPreview with an empty path instead of setting Image to Nothing.
    ''' </summary>
    Private Sub btnRemoveLoading_Click(sender As Object, e As EventArgs) Handles btnRemoveLoading.Click
        My.Settings.loadingImagePath = ""
        SaveSettingsDelayed()
        UpdateLoadingPreview("")
    End Sub

    ''' <summary>
    ''' Same read-then-store order as the other image pickers. The chosen file becomes the stored
    ''' no-effect image path only if it loads.
    ''' </summary>
    Private Sub btnSelectNoEffect_Click(sender As Object, e As EventArgs) Handles btnSelectNoEffect.Click
        Dim path As String = SelectImageFile("Select No Effect Default Image")
        If Not String.IsNullOrEmpty(path) Then
            Try
                Dim previous = noEffectPreviewBox.Image
                noEffectPreviewBox.Image = ReadImageFile(path)
                previous?.Dispose()
                My.Settings.noEffectImagePath = path
                SaveSettingsDelayed()
            Catch ex As Exception
                MessageBox.Show("Selected file is not a valid image: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Clears the stored no-effect path, then refreshes the preview through UpdateNoEffectPreview
    ''' with an empty path, as Form2_Load does with the stored path.
    ''' </summary>
    Private Sub btnRemoveNoEffect_Click(sender As Object, e As EventArgs) Handles btnRemoveNoEffect.Click
        My.Settings.noEffectImagePath = ""
        SaveSettingsDelayed()
        UpdateNoEffectPreview("")
    End Sub

#End Region

End Class
