' Keeps Form2's settings controls and My.Settings in step: each edit handler writes its value into
' My.Settings and then calls SaveSettingsDelayed, which coalesces a burst of edits into one save
' through the shared saveTimer. The shared _isLoading flag stops these handlers from writing back
' while the controls are being filled, and OnFormClosed flushes any save still waiting. Kiosk
' button images are chosen, previewed and cleared through shared helpers. Each kiosk enabled flag
' is worked out from whether its stored path names an existing image file. The user's credit and
' event list are fetched from ApiService, and the event combo box is filled with the last used
' event selected again.
Imports System.Drawing.Imaging
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports System.Reflection

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checkbox state is never read. The flag is recomputed from the stored image path, so
    ''' ticking the box with no usable image still stores False.
    ''' </summary>
    Private Sub chkKioskNoEffect_CheckedChanged(sender As Object, e As EventArgs)
        If Not _isLoading Then
            My.Settings.kioskNoEffectEnabled = HasKioskIcon(My.Settings.kioskNoEffectImagePath)
            SaveSettingsDelayed()
        End If
    End Sub

    Private Sub chkKioskEffects_CheckedChanged(sender As Object, e As EventArgs)
        If Not _isLoading Then
            My.Settings.kioskEffectsEnabled = HasKioskIcon(My.Settings.kioskEffectsImagePath)
            SaveSettingsDelayed()
        End If
    End Sub

    Private Sub chkKioskUrl_CheckedChanged(sender As Object, e As EventArgs)
        If Not _isLoading Then
            My.Settings.kioskUrlEnabled = HasKioskIcon(My.Settings.kioskUrlImagePath)
            SaveSettingsDelayed()
        End If
    End Sub

    ''' <summary>
    ''' The lambda is the only part that knows which setting to write. SelectKioskButtonImage calls
    ''' it with the chosen path only after the image has loaded.
    ''' </summary>
    Private Sub btnSelectKioskNoEffect_Click(sender As Object, e As EventArgs)
        SelectKioskButtonImage("Select No Effect Button Image", kioskNoEffectPreviewBox, Sub(path) My.Settings.kioskNoEffectImagePath = path)
    End Sub

    ''' <summary>
    ''' Path and flag are cleared together so the flag keeps matching HasKioskIcon. The empty path
    ''' makes UpdateKioskButtonPreview clear the preview. Unlike the checkbox handlers, this runs
    ''' whether or not _isLoading is set.
    ''' </summary>
    Private Sub btnRemoveKioskNoEffect_Click(sender As Object, e As EventArgs)
        My.Settings.kioskNoEffectImagePath = ""
        My.Settings.kioskNoEffectEnabled = False
        SaveSettingsDelayed()
        UpdateKioskButtonPreview(kioskNoEffectPreviewBox, "")
    End Sub

    Private Sub btnSelectKioskEffects_Click(sender As Object, e As EventArgs)
        SelectKioskButtonImage("Select AI Button Image", kioskEffectsPreviewBox, Sub(path) My.Settings.kioskEffectsImagePath = path)
    End Sub

    Private Sub btnRemoveKioskEffects_Click(sender As Object, e As EventArgs)
        My.Settings.kioskEffectsImagePath = ""
        My.Settings.kioskEffectsEnabled = False
        SaveSettingsDelayed()
        UpdateKioskButtonPreview(kioskEffectsPreviewBox, "")
    End Sub

    Private Sub btnSelectKioskUrl_Click(sender As Object, e As EventArgs)
        SelectKioskButtonImage("Select URL Button Image", kioskUrlPreviewBox, Sub(path) My.Settings.kioskUrlImagePath = path)
    End Sub

    Private Sub btnRemoveKioskUrl_Click(sender As Object, e As EventArgs)
        My.Settings.kioskUrlImagePath = ""
        My.Settings.kioskUrlEnabled = False
        SaveSettingsDelayed()
        UpdateKioskButtonPreview(kioskUrlPreviewBox, "")
    End Sub

    ''' <summary>
    ''' The URL is stored as typed, with no checking, on every keystroke.
    ''' </summary>
    Private Sub txtKioskUrl_TextChanged(sender As Object, e As EventArgs)
        If Not _isLoading Then
            My.Settings.kioskUrl = txtKioskUrl.Text
            SaveSettingsDelayed()
        End If
    End Sub

    ''' <summary>
    ''' A null or empty path means the dialog was cancelled, and nothing changes. The image is
    ''' loaded before the setting is written, so a file that fails to load throws into the Catch
    ''' with the setting and preview unchanged. After that, all three enabled flags are recomputed,
    ''' not only the one for this button.
    ''' </summary>
    Private Sub SelectKioskButtonImage(dialogTitle As String, preview As PictureBox, assignSetting As Action(Of String))
        Dim sourcePath As String = UIHelper.SelectImageFile(dialogTitle)

        If Not String.IsNullOrEmpty(sourcePath) Then
            Try
                Dim previous = preview.Image
                preview.Image = ReadImageFile(sourcePath)
                ' The old image is disposed only after the PictureBox holds the new one, so the
                ' control never paints a disposed image.
                previous?.Dispose()
                assignSetting(sourcePath)
                SyncKioskButtonEnabledSettings()
                SaveSettingsDelayed()
            Catch ex As Exception
                MessageBox.Show("Selected file is not a valid image: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>The image in the file, read whole so that the file is not kept open.</summary>
    Private Shared Function ReadImageFile(path As String) As Image
        ' The MemoryStream is left open because Image.FromStream needs its stream to live as long
        ' as the image.
        Return Image.FromStream(New MemoryStream(File.ReadAllBytes(path)))
    End Function

    ''' <summary>
    ''' The old image is captured before the Try so that it is disposed whether the new file loads,
    ''' fails or is absent. A Nothing preview returns early, and in that case there is nothing to
    ''' dispose.
    ''' </summary>
    Private Sub UpdateKioskButtonPreview(preview As PictureBox, path As String)
        Dim previous = preview?.Image
        Try
            If preview Is Nothing Then Return

            If Not String.IsNullOrEmpty(path) AndAlso File.Exists(path) Then
                preview.Image = ReadImageFile(path)
            Else
                preview.Image = Nothing
            End If
        Catch
            If preview IsNot Nothing Then preview.Image = Nothing
        End Try
        previous?.Dispose()
    End Sub

    Private Function HasKioskIcon(path As String) As Boolean
        ' The checks short-circuit from left to right, so File.Exists is never called for a blank
        ' path, and UIHelper.IsImageFile only sees files that exist.
        Return Not String.IsNullOrWhiteSpace(path) AndAlso File.Exists(path) AndAlso UIHelper.IsImageFile(path)
    End Function

    Private Sub SyncKioskButtonEnabledSettings()
        ' All three flags are recomputed together, so one selection can also switch off a flag
        ' whose file has since been deleted.
        My.Settings.kioskNoEffectEnabled = HasKioskIcon(My.Settings.kioskNoEffectImagePath)
        My.Settings.kioskEffectsEnabled = HasKioskIcon(My.Settings.kioskEffectsImagePath)
        My.Settings.kioskUrlEnabled = HasKioskIcon(My.Settings.kioskUrlImagePath)
    End Sub

    ''' <summary>
    ''' An empty, missing or unreadable path falls back to the bundled noeffect resource. If loading
    ''' that resource also throws, the box is left empty.
    ''' </summary>
    Private Sub UpdateNoEffectPreview(path As String)
        Dim previous = noEffectPreviewBox.Image
        Try
            If Not String.IsNullOrEmpty(path) AndAlso File.Exists(path) Then
                noEffectPreviewBox.Image = ReadImageFile(path)
            Else
                noEffectPreviewBox.Image = My.Resources.noeffect
            End If
        Catch
            Try
                noEffectPreviewBox.Image = My.Resources.noeffect
            Catch
                noEffectPreviewBox.Image = Nothing
            End Try
        End Try
        previous?.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same fallback chain as UpdateNoEffectPreview, with the bundled loading animation as
    ''' the default image.
    ''' </summary>
    Private Sub UpdateLoadingPreview(path As String)
        Dim previous = loadingPreviewBox.Image
        Try
            If Not String.IsNullOrEmpty(path) AndAlso File.Exists(path) Then
                loadingPreviewBox.Image = ReadImageFile(path)
            Else
                loadingPreviewBox.Image = My.Resources.Rolling_1x_1_0s_200px_200px
            End If
        Catch
            Try
                loadingPreviewBox.Image = My.Resources.Rolling_1x_1_0s_200px_200px
            Catch
                loadingPreviewBox.Image = Nothing
            End Try
        End Try
        previous?.Dispose()
    End Sub

    Private Sub btnResetUsage_Click(sender As Object, e As EventArgs) Handles btnResetUsage.Click
        ' Usage is stored as the string "0", and the label is set directly to match instead of
        ' being read back from settings.
        My.Settings.creditUsage = "0"
        SaveSettingsDelayed()
        lblCreditUsage.Text = "Total Usage: 0"
    End Sub

    ''' <summary>
    ''' Debounce: the timer is created and wired once, on the first call, and each call restarts its
    ''' 500 ms countdown. Example: four keystrokes 100 ms apart give one Save about 500 ms after the
    ''' last key, not four saves.
    ''' </summary>
    Private Sub SaveSettingsDelayed()
        If saveTimer Is Nothing Then
            saveTimer = New Timer With {.Interval = 500}
            AddHandler saveTimer.Tick, AddressOf SaveTimer_Tick
        End If
        saveTimer.Stop()
        saveTimer.Start()
    End Sub

    Private Sub SaveTimer_Tick(sender As Object, e As EventArgs)
        ' The timer is stopped first so that it fires once per burst instead of saving every 500
        ' ms.
        saveTimer.Stop()
        My.Settings.Save()
    End Sub

    Private Sub txt_thumbWidth_TextChanged(sender As Object, e As EventArgs) Handles txt_thumbWidth.TextChanged
        If Not _isLoading Then
            ' Stored as raw text, not parsed, so an empty field is saved as an empty string.
            My.Settings.txt_thumbWidth = txt_thumbWidth.Text
            SaveSettingsDelayed()
        End If
    End Sub

    Private Sub txt_thumbHeight_TextChanged(sender As Object, e As EventArgs) Handles txt_thumbHeight.TextChanged
        If Not _isLoading Then
            My.Settings.txt_thumbHeight = txt_thumbHeight.Text
            SaveSettingsDelayed()
        End If
    End Sub

    Private Sub txtCreditLimit_TextChanged(sender As Object, e As EventArgs) Handles txtCreditLimit.TextChanged
        If Not _isLoading Then
            My.Settings.creditLimit = txtCreditLimit.Text
            SaveSettingsDelayed()
        End If
    End Sub

    Private Sub txtApiTimeout_TextChanged(sender As Object, e As EventArgs) Handles txtApiTimeout.TextChanged
        If Not _isLoading Then
            Dim timeout As Integer
            ' Unlike the other fields, this one is parsed. Text that does not parse, such as an
            ' empty field while the user retypes, keeps the previous apiTimeout and schedules no
            ' save. Example: clearing "30" leaves 30 stored until digits are typed.
            If Integer.TryParse(txtApiTimeout.Text, timeout) Then
                My.Settings.apiTimeout = timeout
                SaveSettingsDelayed()
            End If
        End If
    End Sub

    Private Sub txt_btnX_TextChanged(sender As Object, e As EventArgs) Handles txt_btnX.TextChanged
        If Not _isLoading Then
            ' Besides being saved, position and size edits are pushed straight to an open Form3 so
            ' the start button moves while the user types.
            My.Settings.btn_startX = txt_btnX.Text
            SaveSettingsDelayed()
            UpdateForm3ButtonLayout()
        End If
    End Sub

    Private Sub txt_btnY_TextChanged(sender As Object, e As EventArgs) Handles txt_btnY.TextChanged
        If Not _isLoading Then
            My.Settings.btn_startY = txt_btnY.Text
            SaveSettingsDelayed()
            UpdateForm3ButtonLayout()
        End If
    End Sub

    Private Sub txt_btnWidth_TextChanged(sender As Object, e As EventArgs) Handles txt_btnWidth.TextChanged
        If Not _isLoading Then
            My.Settings.btn_width = txt_btnWidth.Text
            SaveSettingsDelayed()
            UpdateForm3ButtonLayout()
        End If
    End Sub

    Private Sub txt_btnHeight_TextChanged(sender As Object, e As EventArgs) Handles txt_btnHeight.TextChanged
        If Not _isLoading Then
            My.Settings.btn_height = txt_btnHeight.Text
            SaveSettingsDelayed()
            UpdateForm3ButtonLayout()
        End If
    End Sub

    Private Sub txtStartText_TextChanged(sender As Object, e As EventArgs) Handles txtStartText.TextChanged
        If Not _isLoading Then
            My.Settings.btn_startText = txtStartText.Text
            SaveSettingsDelayed()
            UpdateForm3ButtonLayout()
        End If
    End Sub

    Private Sub UpdateForm3ButtonLayout()
        ' Only the first open Form3 is updated. If none is open, nothing happens here and the
        ' values stay in My.Settings.
        Dim form As Form3 = Application.OpenForms.OfType(Of Form3).FirstOrDefault()
        If form IsNot Nothing Then
            form.UpdateStartButtonLayout()
        End If
    End Sub

    Private Sub Numeric_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_thumbWidth.KeyPress, txt_thumbHeight.KeyPress, txtCreditLimit.KeyPress, txt_btnWidth.KeyPress, txt_btnHeight.KeyPress, txtApiTimeout.KeyPress
        ' Control characters pass so Backspace and clipboard shortcuts still work. Any other
        ' non-digit keystroke is swallowed by setting Handled.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumericSigned_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_btnX.KeyPress, txt_btnY.KeyPress
        ' Same as Numeric_KeyPress, but a minus sign is also accepted, at any position, for the X
        ' and Y offsets.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> "-"c Then
            e.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        ' Flushes a pending debounced save, because the timer will not tick after the form closes.
        ' Edits made less than 500 ms before closing would otherwise never be saved. Once the
        ' timer exists, this saves even when nothing is pending.
        If saveTimer IsNot Nothing Then
            saveTimer.Stop()
            My.Settings.Save()
        End If
        MyBase.OnFormClosed(e)
    End Sub

    Private Sub NavigateToGallery()
        Navigate("Gallery")
    End Sub

    Private Sub NavigateToSettings()
        Navigate("Settings")
    End Sub

    ''' <summary>
    ''' Async Sub, so callers cannot await it. All failures end in the Catch and show "Unknown". A
    ''' reply without a "credit" key leaves the label as it was.
    ''' </summary>
    Private Async Sub LoadUserCreditAsync()
        Try
            Dim creditInfo = Await ApiService.GetUserCreditAsync(My.Settings.CurrentUsername)
            If creditInfo.ContainsKey("credit") Then
                lblCredit.Text = "Credit: " & creditInfo("credit").ToString()
            End If
        Catch ex As Exception
            lblCredit.Text = "Credit: Unknown"
        End Try
    End Sub

    ''' <summary>
    ''' Events are fetched in two tries. The first passes the UserID; if it throws, the second
    ''' passes the username in its place. If both fail, events stays Nothing and the combo box is
    ''' simply emptied, with no error shown.
    ''' </summary>
    Private Async Sub LoadEventsAsync()
        Try
            Dim events As List(Of Dictionary(Of String, Object)) = Nothing
            Dim useGeneralEvents As Boolean = False

            Try
                ' Try to get user-specific events first
                events = Await ApiService.GetEventsAsync(My.Settings.CurrentUsername, My.Settings.UserID.ToString())
            Catch
                useGeneralEvents = True
            End Try

            If useGeneralEvents Then
                ' Fallback to general events with username
                Try
                    events = Await ApiService.GetEventsAsync(My.Settings.CurrentUsername, My.Settings.CurrentUsername)
                Catch
                    ' Fallback to empty events
                End Try
            End If

            ' Populate the combobox
            cmbEvents.Items.Clear()

            If events IsNot Nothing Then
                For Each eventInfo In events
                    ' Entries that lack an id, a name or a count are skipped.
                    If eventInfo.ContainsKey("id") AndAlso eventInfo.ContainsKey("name") AndAlso eventInfo.ContainsKey("count") Then
                        ' A non-numeric id makes Convert.ToInt32 throw into the outer Catch. The
                        ' message box is shown and the combo box keeps the items added so far.
                        Dim eventId = Convert.ToInt32(eventInfo("id"))
                        Dim eventName = eventInfo("name").ToString()
                        Dim effectCount = eventInfo("count").ToString()

                        ' Create a simple object to hold event data
                        Dim eventItem = New With {.Id = eventId, .Name = eventName, .EffectCount = effectCount}
                        ' Items are of an anonymous type. DisplayMember "Name" shows the name, and
                        ' the Id is read back by reflection below.
                        cmbEvents.Items.Add(eventItem)
                    End If
                Next
            End If

            ' Set display and value members for better data binding
            cmbEvents.DisplayMember = "Name"
            cmbEvents.ValueMember = "Id"

            ' Set the selected item (last selected eventID or first item)
            If cmbEvents.Items.Count > 0 Then
                ' Load user's last selected eventID
                Dim lastSelectedEventId = My.Settings.EventID
                ' Only a positive stored EventID is looked for. Example: items with Ids 4, 7 and 9
                ' and an EventID of 7 give index 1, while an EventID of 0 or 12 falls back to
                ' index 0.
                Dim selectedIndex = -1

                ' Find the index of the last selected eventID
                If lastSelectedEventId > 0 Then
                    For i = 0 To cmbEvents.Items.Count - 1
                        Dim item = cmbEvents.Items(i)
                        Dim itemType = item.GetType()
                        ' Reflection is needed because the anonymous item type cannot be named
                        ' here to read Id directly.
                        Dim idProperty = itemType.GetProperty("Id")
                        If idProperty IsNot Nothing Then
                            Dim itemId = CInt(idProperty.GetValue(item))
                            If itemId = lastSelectedEventId Then
                                selectedIndex = i
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' If we found the last selected eventID, use it; otherwise select the first item
                If selectedIndex <> -1 Then
                    cmbEvents.SelectedIndex = selectedIndex
                Else
                    cmbEvents.SelectedIndex = 0
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Error loading events: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
