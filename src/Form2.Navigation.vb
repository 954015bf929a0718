' Builds and drives the navigation of a borderless settings window. The constructor raises a
' loading flag, runs the designer setup, then adds the kiosk menu controls to the design page and
' creates four extra page panels in the content container. Mouse events on the header panel move
' the window. Navigate shows the page for a category string, hides the others and highlights the
' matching sidebar buttons, so every nav button funnels into that one method.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ' Dragging variables
    Private _mDown As Boolean = False
    ''' <summary>
    ''' Raised in the constructor before any control is built.
    ''' </summary>
    Private _isLoading As Boolean = False   ' used to avoid runtime errors and loading glitches


    ''' <summary>
    ''' The helpers add controls to pnlPageDesign and pnlContentContainer, so they run after
    ''' InitializeComponent; kiosk controls are built before the page panels.
    ''' </summary>
    Public Sub New()
        _isLoading = True
        InitializeComponent()
        InitializeKioskSettingsUi()
        InitializeSettingsPages()
    End Sub

    Private Sub FormDrag_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlHeader.MouseDown
        ' _mPos keeps the press point relative to the header, not the screen.
        _mDown = True
        _mPos = e.Location
    End Sub

    Private Sub FormDrag_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlHeader.MouseMove
        ' Moves the form by the cursor's offset from the press point: pressing at (10,5) and
        ' moving to (14,8) shifts the form by (4,3). Because the header moves with the form, the
        ' cursor stays near the press point and each move applies only the new delta.
        If _mDown Then Me.Location = New Point(Me.Location.X + (e.X - _mPos.X), Me.Location.Y + (e.Y - _mPos.Y))
    End Sub

    Private Sub FormDrag_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlHeader.MouseUp
        _mDown = False
    End Sub

    ' ==========================================================
    ' NAVIGATION
    ' ==========================================================
    Private Sub btnNavEvent_Click(sender As Object, e As EventArgs) Handles btnNavEvent.Click
        ' This button and btnNavLimit both map to "Settings", so both show the same page.
        Navigate("Settings")
    End Sub

    Private Sub btnNavDesign_Click(sender As Object, e As EventArgs) Handles btnNavDesign.Click
        Navigate("Kiosk")
    End Sub

    Private Sub btnNavButtons_Click(sender As Object, e As EventArgs) Handles btnNavButtons.Click
        Navigate("Appearance")
    End Sub

    Private Sub btnNavLimit_Click(sender As Object, e As EventArgs) Handles btnNavLimit.Click
        Navigate("Settings")
    End Sub

    ''' <summary>
    ''' Category strings must match exactly. Navigate("Kiosk") shows pnlPageKioskFlow and highlights
    ''' btnNavDesign and btnNavKioskFlow. An unknown string hides every page and highlights no
    ''' button.
    ''' </summary>
    Private Sub Navigate(category As String)
        pnlPageEvent.Visible = (category = "Settings")
        pnlPageDesign.Visible = False
        pnlPageButtons.Visible = False
        pnlPageLimits.Visible = False
        ' The Nothing checks let Navigate run while these extra panels and buttons are still
        ' unassigned.
        If pnlPageKioskFlow IsNot Nothing Then pnlPageKioskFlow.Visible = (category = "Kiosk")
        If pnlPageGallery IsNot Nothing Then pnlPageGallery.Visible = (category = "Gallery")
        If pnlPageAppearance IsNot Nothing Then pnlPageAppearance.Visible = (category = "Appearance")
        If pnlPageSecurity IsNot Nothing Then pnlPageSecurity.Visible = False

        ' The highlight colour is the same dark shade used for the URL text box background.
        btnNavEvent.BackColor = If(category = "Settings", Color.FromArgb(49, 50, 68), Color.Transparent)
        btnNavDesign.BackColor = If(category = "Kiosk", Color.FromArgb(49, 50, 68), Color.Transparent)
        btnNavButtons.BackColor = If(category = "Appearance", Color.FromArgb(49, 50, 68), Color.Transparent)
        ' The limit and security buttons are always cleared, whatever the category.
        btnNavLimit.BackColor = Color.Transparent
        If btnNavKioskFlow IsNot Nothing Then btnNavKioskFlow.BackColor = If(category = "Kiosk", Color.FromArgb(49, 50, 68), Color.Transparent)
        If btnNavGallery IsNot Nothing Then btnNavGallery.BackColor = If(category = "Gallery", Color.FromArgb(49, 50, 68), Color.Transparent)
        If btnNavSecurity IsNot Nothing Then btnNavSecurity.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Lays out three columns at x = 111, 245 and 365. Each column stacks a check box (y 505), a
    ''' preview box (y 532), and a 72-wide select button with a 25-wide remove button 4 px to its
    ''' right (111 + 72 + 4 = 187).
    ''' </summary>
    Private Sub InitializeKioskSettingsUi()
        lblKioskMenuTitle = New Label() With {
            .AutoSize = True,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 12, FontStyle.Bold),
            .ForeColor = Color.FromArgb(186, 194, 222),
            .Location = New Point(111, 475),
            .Text = "Kiosk Menu Buttons"
        }

        chkKioskNoEffect = CreateKioskCheckBox("No Effect", 111, 505)
        chkKioskEffects = CreateKioskCheckBox("AI", 245, 505)
        chkKioskUrl = CreateKioskCheckBox("URL", 365, 505)
        ' The check boxes are created and wired but start hidden.
        chkKioskNoEffect.Visible = False
        chkKioskEffects.Visible = False
        chkKioskUrl.Visible = False

        kioskNoEffectPreviewBox = CreateKioskPreviewBox(111, 532)
        kioskEffectsPreviewBox = CreateKioskPreviewBox(245, 532)
        kioskUrlPreviewBox = CreateKioskPreviewBox(365, 532)

        btnSelectKioskNoEffect = CreateSmallActionButton("No Effect", 111, 612, 72, Color.FromArgb(137, 180, 250), Color.FromArgb(30, 30, 46))
        btnRemoveKioskNoEffect = CreateSmallActionButton("X", 187, 612, 25, Color.FromArgb(243, 139, 168), Color.White)
        btnSelectKioskEffects = CreateSmallActionButton("AI", 245, 612, 72, Color.FromArgb(137, 180, 250), Color.FromArgb(30, 30, 46))
        btnRemoveKioskEffects = CreateSmallActionButton("X", 321, 612, 25, Color.FromArgb(243, 139, 168), Color.White)
        btnSelectKioskUrl = CreateSmallActionButton("URL", 365, 612, 72, Color.FromArgb(137, 180, 250), Color.FromArgb(30, 30, 46))
        btnRemoveKioskUrl = CreateSmallActionButton("X", 441, 612, 25, Color.FromArgb(243, 139, 168), Color.White)

        lblKioskUrl = New Label() With {
            .AutoSize = True,
            .ForeColor = Color.White,
            .Location = New Point(111, 653),
            .Text = "URL:"
        }
        ' Spans x 145 to 466, the same right edge as the last remove button (441 + 25).
        txtKioskUrl = New TextBox() With {
            .BackColor = Color.FromArgb(49, 50, 68),
            .BorderStyle = BorderStyle.FixedSingle,
            .ForeColor = Color.White,
            .Location = New Point(145, 649),
            .Size = New Size(321, 23)
        }

        ' Handlers are attached only after every control exists, and before the controls join the
        ' page.
        AddHandler chkKioskNoEffect.CheckedChanged, AddressOf chkKioskNoEffect_CheckedChanged
        AddHandler chkKioskEffects.CheckedChanged, AddressOf chkKioskEffects_CheckedChanged
        AddHandler chkKioskUrl.CheckedChanged, AddressOf chkKioskUrl_CheckedChanged
        AddHandler btnSelectKioskNoEffect.Click, AddressOf btnSelectKioskNoEffect_Click
        AddHandler btnRemoveKioskNoEffect.Click, AddressOf btnRemoveKioskNoEffect_Click
        AddHandler btnSelectKioskEffects.Click, AddressOf btnSelectKioskEffects_Click
        AddHandler btnRemoveKioskEffects.Click, AddressOf btnRemoveKioskEffects_Click
        AddHandler btnSelectKioskUrl.Click, AddressOf btnSelectKioskUrl_Click
        AddHandler btnRemoveKioskUrl.Click, AddressOf btnRemoveKioskUrl_Click
        AddHandler txtKioskUrl.TextChanged, AddressOf txtKioskUrl_TextChanged

        pnlPageDesign.Controls.Add(lblKioskMenuTitle)
        pnlPageDesign.Controls.Add(chkKioskNoEffect)
        pnlPageDesign.Controls.Add(chkKioskEffects)
        pnlPageDesign.Controls.Add(chkKioskUrl)
        pnlPageDesign.Controls.Add(kioskNoEffectPreviewBox)
        pnlPageDesign.Controls.Add(kioskEffectsPreviewBox)
        pnlPageDesign.Controls.Add(kioskUrlPreviewBox)
        pnlPageDesign.Controls.Add(btnSelectKioskNoEffect)
        pnlPageDesign.Controls.Add(btnRemoveKioskNoEffect)
        pnlPageDesign.Controls.Add(btnSelectKioskEffects)
        pnlPageDesign.Controls.Add(btnRemoveKioskEffects)
        pnlPageDesign.Controls.Add(btnSelectKioskUrl)
        pnlPageDesign.Controls.Add(btnRemoveKioskUrl)
        pnlPageDesign.Controls.Add(lblKioskUrl)
        pnlPageDesign.Controls.Add(txtKioskUrl)
    End Sub

    ''' <summary>
    ''' The four pages are added to the container after being created and before navigation is
    ''' configured and settings controls are moved onto them.
    ''' </summary>
    Private Sub InitializeSettingsPages()
        pnlPageKioskFlow = CreateSettingsPage()
        pnlPageGallery = CreateSettingsPage()
        pnlPageAppearance = CreateSettingsPage()
        pnlPageSecurity = CreateSettingsPage()

        pnlContentContainer.Controls.Add(pnlPageKioskFlow)
        pnlContentContainer.Controls.Add(pnlPageGallery)
        pnlContentContainer.Controls.Add(pnlPageAppearance)
        pnlContentContainer.Controls.Add(pnlPageSecurity)

        ConfigureNavigation()
        MoveSettingsControlsToPages()
    End Sub

    ''' <summary>
    ''' Each page fills the whole container, so the pages overlap. Each starts hidden until Navigate
    ''' makes one visible.
    ''' </summary>
    Private Function CreateSettingsPage() As Panel
        Dim page As New Panel With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.Transparent,
            .Visible = False
        }
        Return page
    End Function


End Class
