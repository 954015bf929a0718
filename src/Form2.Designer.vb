Partial Class Form2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        lblUsername = New Label()
        lblDashboardHeader = New Label()
        btnExit = New Button()
        lblCredit = New Label()
        cmbEvents = New ComboBox()
        lblEventSelection = New Label()
        lblEffects = New Label()
        btnStart = New Button()
        lblversion = New Label()
        lblDisplayOptions = New Label()
        set_autoStart = New CheckBox()
        set_noEffect = New CheckBox()
        txt_thumbWidth = New TextBox()
        lblThumbnailSettings = New Label()
        lblThumbW = New Label()
        txt_thumbHeight = New TextBox()
        set_hideName = New CheckBox()
        txt_btnHeight = New TextBox()
        lblStartButton = New Label()
        Label7 = New Label()
        Label8 = New Label()
        Label9 = New Label()
        txt_btnX = New TextBox()
        txt_btnY = New TextBox()
        txt_btnWidth = New TextBox()
        lblStartText = New Label()
        txtStartText = New TextBox()
        btnResetUsage = New Button()
        lblTokenLimits = New Label()
        txtCreditLimit = New TextBox()
        lblSplashImage = New Label()
        splashPreviewBox = New PictureBox()
        btnSelectSplash = New Button()
        btnSelectColor = New Button()
        btnRemoveSplash = New Button()
        lblLimitInfo = New Label()
        lblCreditUsage = New Label()
        ColorDialog1 = New ColorDialog()
        btnSelectTextColor = New Button()
        lblThumbH = New Label()
        lblPos = New Label()
        lblSize = New Label()
        lblScreenRef = New Label()
        pnlFooter = New Panel()
        pnlEventSection = New Panel()
        pnlPageDesign = New Panel()
        lblLoadingImage = New Label()
        loadingPreviewBox = New PictureBox()
        btnSelectLoading = New Button()
        btnRemoveLoading = New Button()
        lblNoEffectImage = New Label()
        noEffectPreviewBox = New PictureBox()
        btnSelectNoEffect = New Button()
        btnRemoveNoEffect = New Button()
        lblBackgroundImage = New Label()
        bgPreviewBox = New PictureBox()
        btnSelectImage = New Button()
        btnRemoveImage = New Button()
        pnlHeader = New Panel()
        pnlSidebar = New Panel()
        btnNavLimit = New Button()
        btnNavButtons = New Button()
        btnNavDesign = New Button()
        btnNavEvent = New Button()
        pnlContentContainer = New Panel()
        pnlPageEvent = New Panel()
        lblSeconds = New Label()
        txtApiTimeout = New TextBox()
        lblTimeoutSetting = New Label()
        pnlPageLimits = New Panel()
        pnlPageButtons = New Panel()
        lblSizeH = New Label()
        lblPosY = New Label()
        picCloseBtnPreview = New PictureBox()
        lblCloseButton = New Label()
        btnSelectCloseBtnImage = New Button()
        set_CloseButton = New CheckBox()
        lblCloseBtnTransparency = New Label()
        nudCloseBtnTransparency = New NumericUpDown()
        lblClosePasscode = New Label()
        txtClosePasscode = New TextBox()
        lblProcessingTimeout = New Label()
        CType(splashPreviewBox, ComponentModel.ISupportInitialize).BeginInit()
        pnlFooter.SuspendLayout()
        pnlEventSection.SuspendLayout()
        pnlPageDesign.SuspendLayout()
        CType(loadingPreviewBox, ComponentModel.ISupportInitialize).BeginInit()
        CType(noEffectPreviewBox, ComponentModel.ISupportInitialize).BeginInit()
        CType(bgPreviewBox, ComponentModel.ISupportInitialize).BeginInit()
        pnlHeader.SuspendLayout()
        pnlSidebar.SuspendLayout()
        pnlContentContainer.SuspendLayout()
        pnlPageEvent.SuspendLayout()
        pnlPageLimits.SuspendLayout()
        pnlPageButtons.SuspendLayout()
        CType(picCloseBtnPreview, ComponentModel.ISupportInitialize).BeginInit()
        CType(nudCloseBtnTransparency, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' lblUsername
        ' 
        lblUsername.BackColor = Color.Transparent
        lblUsername.Font = New Font("Segoe UI", 8F)
        lblUsername.ForeColor = Color.FromArgb(CByte(166), CByte(173), CByte(200))
        lblUsername.Location = New Point(327, 405)
        lblUsername.Name = "lblUsername"
        lblUsername.Size = New Size(150, 15)
        lblUsername.TabIndex = 1
        lblUsername.Text = "User@user.com"
        lblUsername.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' lblDashboardHeader
        ' 
        lblDashboardHeader.AutoSize = True
        lblDashboardHeader.Font = New Font("Segoe UI", 16F, FontStyle.Bold)
        lblDashboardHeader.ForeColor = Color.White
        lblDashboardHeader.Location = New Point(15, 10)
        lblDashboardHeader.Name = "lblDashboardHeader"
        lblDashboardHeader.Size = New Size(281, 30)
        lblDashboardHeader.TabIndex = 0
        lblDashboardHeader.Text = "PHOTOBOOTH AI PLUGIN"
        ' 
        ' btnExit
        ' 
        btnExit.BackColor = Color.FromArgb(CByte(231), CByte(130), CByte(132))
        btnExit.Cursor = Cursors.Hand
        btnExit.FlatAppearance.BorderSize = 0
        btnExit.FlatStyle = FlatStyle.Flat
        btnExit.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnExit.ForeColor = Color.White
        btnExit.Location = New Point(595, 12)
        btnExit.Name = "btnExit"
        btnExit.Size = New Size(30, 25)
        btnExit.TabIndex = 3
        btnExit.Text = "✕"
        btnExit.UseVisualStyleBackColor = False
        ' 
        ' lblCredit
        ' 
        lblCredit.BackColor = Color.Transparent
        lblCredit.Font = New Font("Segoe UI", 8F)
        lblCredit.ForeColor = Color.FromArgb(CByte(166), CByte(173), CByte(200))
        lblCredit.Location = New Point(99, 405)
        lblCredit.Name = "lblCredit"
        lblCredit.Size = New Size(100, 15)
        lblCredit.TabIndex = 4
        lblCredit.Text = "Credit: 0"
        lblCredit.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' cmbEvents
        ' 
        cmbEvents.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        cmbEvents.FlatStyle = FlatStyle.Flat
        cmbEvents.Font = New Font("Segoe UI", 10F)
        cmbEvents.ForeColor = Color.White
        cmbEvents.FormattingEnabled = True
        cmbEvents.Location = New Point(15, 35)
        cmbEvents.Name = "cmbEvents"
        cmbEvents.Size = New Size(300, 25)
        cmbEvents.TabIndex = 13
        ' 
        ' lblEventSelection
        ' 
        lblEventSelection.AutoSize = True
        lblEventSelection.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblEventSelection.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblEventSelection.Location = New Point(15, 10)
        lblEventSelection.Name = "lblEventSelection"
        lblEventSelection.Size = New Size(128, 21)
        lblEventSelection.TabIndex = 0
        lblEventSelection.Text = "Event Selection"
        ' 
        ' lblEffects
        ' 
        lblEffects.ForeColor = Color.White
        lblEffects.Location = New Point(15, 65)
        lblEffects.Name = "lblEffects"
        lblEffects.Size = New Size(300, 23)
        lblEffects.TabIndex = 14
        lblEffects.Text = "No of Effect: 0"
        ' 
        ' btnStart
        ' 
        btnStart.BackColor = Color.FromArgb(CByte(137), CByte(180), CByte(250))
        btnStart.Cursor = Cursors.Hand
        btnStart.Dock = DockStyle.Fill
        btnStart.FlatAppearance.BorderSize = 0
        btnStart.FlatStyle = FlatStyle.Flat
        btnStart.Font = New Font("Segoe UI", 20F, FontStyle.Bold)
        btnStart.ForeColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        btnStart.Location = New Point(0, 0)
        btnStart.Name = "btnStart"
        btnStart.Size = New Size(640, 58)
        btnStart.TabIndex = 9
        btnStart.Text = "LAUNCH PHOTOBOOTH >"
        btnStart.UseVisualStyleBackColor = False
        ' 
        ' lblversion
        ' 
        lblversion.BackColor = Color.Transparent
        lblversion.Font = New Font("Segoe UI", 8F)
        lblversion.ForeColor = Color.FromArgb(CByte(166), CByte(173), CByte(200))
        lblversion.Location = New Point(24, 350)
        lblversion.Name = "lblversion"
        lblversion.Size = New Size(50, 15)
        lblversion.TabIndex = 2
        lblversion.Text = "0.5"
        lblversion.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' lblDisplayOptions
        ' 
        lblDisplayOptions.AutoSize = True
        lblDisplayOptions.BackColor = Color.Transparent
        lblDisplayOptions.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblDisplayOptions.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblDisplayOptions.Location = New Point(302, 63)
        lblDisplayOptions.Name = "lblDisplayOptions"
        lblDisplayOptions.Size = New Size(131, 21)
        lblDisplayOptions.TabIndex = 0
        lblDisplayOptions.Text = "Display Options"
        ' 
        ' set_autoStart
        ' 
        set_autoStart.AutoSize = True
        set_autoStart.BackColor = Color.Transparent
        set_autoStart.ForeColor = Color.White
        set_autoStart.Location = New Point(111, 160)
        set_autoStart.Name = "set_autoStart"
        set_autoStart.Size = New Size(146, 19)
        set_autoStart.TabIndex = 4
        set_autoStart.Text = "Auto Start Photobooth"
        set_autoStart.UseVisualStyleBackColor = False
        ' 
        ' set_noEffect
        ' 
        set_noEffect.AutoSize = True
        set_noEffect.BackColor = Color.Transparent
        set_noEffect.ForeColor = Color.White
        set_noEffect.Location = New Point(315, 95)
        set_noEffect.Name = "set_noEffect"
        set_noEffect.Size = New Size(107, 19)
        set_noEffect.TabIndex = 1
        set_noEffect.Text = "Show No Effect"
        set_noEffect.UseVisualStyleBackColor = False
        ' 
        ' txt_thumbWidth
        ' 
        txt_thumbWidth.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txt_thumbWidth.BorderStyle = BorderStyle.FixedSingle
        txt_thumbWidth.ForeColor = Color.White
        txt_thumbWidth.Location = New Point(139, 95)
        txt_thumbWidth.Name = "txt_thumbWidth"
        txt_thumbWidth.Size = New Size(50, 23)
        txt_thumbWidth.TabIndex = 2
        txt_thumbWidth.Text = "300"
        txt_thumbWidth.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblThumbnailSettings
        ' 
        lblThumbnailSettings.AutoSize = True
        lblThumbnailSettings.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblThumbnailSettings.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblThumbnailSettings.Location = New Point(111, 63)
        lblThumbnailSettings.Name = "lblThumbnailSettings"
        lblThumbnailSettings.Size = New Size(159, 21)
        lblThumbnailSettings.TabIndex = 0
        lblThumbnailSettings.Text = "Thumbnail Settings"
        ' 
        ' lblThumbW
        ' 
        lblThumbW.AutoSize = True
        lblThumbW.ForeColor = Color.White
        lblThumbW.Location = New Point(114, 99)
        lblThumbW.Name = "lblThumbW"
        lblThumbW.Size = New Size(21, 15)
        lblThumbW.TabIndex = 1
        lblThumbW.Text = "W:"
        ' 
        ' txt_thumbHeight
        ' 
        txt_thumbHeight.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txt_thumbHeight.BorderStyle = BorderStyle.FixedSingle
        txt_thumbHeight.ForeColor = Color.White
        txt_thumbHeight.Location = New Point(229, 95)
        txt_thumbHeight.Name = "txt_thumbHeight"
        txt_thumbHeight.Size = New Size(50, 23)
        txt_thumbHeight.TabIndex = 3
        txt_thumbHeight.Text = "400"
        txt_thumbHeight.TextAlign = HorizontalAlignment.Center
        ' 
        ' set_hideName
        ' 
        set_hideName.AutoSize = True
        set_hideName.BackColor = Color.Transparent
        set_hideName.ForeColor = Color.White
        set_hideName.Location = New Point(315, 117)
        set_hideName.Name = "set_hideName"
        set_hideName.Size = New Size(86, 19)
        set_hideName.TabIndex = 3
        set_hideName.Text = "Hide Name"
        set_hideName.UseVisualStyleBackColor = False
        ' 
        ' txt_btnHeight
        ' 
        txt_btnHeight.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txt_btnHeight.BorderStyle = BorderStyle.FixedSingle
        txt_btnHeight.ForeColor = Color.White
        txt_btnHeight.Location = New Point(256, 152)
        txt_btnHeight.Name = "txt_btnHeight"
        txt_btnHeight.Size = New Size(45, 23)
        txt_btnHeight.TabIndex = 4
        txt_btnHeight.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblStartButton
        ' 
        lblStartButton.AutoSize = True
        lblStartButton.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblStartButton.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblStartButton.Location = New Point(111, 61)
        lblStartButton.Name = "lblStartButton"
        lblStartButton.Size = New Size(102, 21)
        lblStartButton.TabIndex = 0
        lblStartButton.Text = "Start Button"
        ' 
        ' Label7
        ' 
        Label7.Location = New Point(0, 0)
        Label7.Name = "Label7"
        Label7.Size = New Size(100, 23)
        Label7.TabIndex = 0
        ' 
        ' Label8
        ' 
        Label8.Location = New Point(0, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(100, 23)
        Label8.TabIndex = 0
        ' 
        ' Label9
        ' 
        Label9.Location = New Point(0, 0)
        Label9.Name = "Label9"
        Label9.Size = New Size(100, 23)
        Label9.TabIndex = 0
        ' 
        ' txt_btnX
        ' 
        txt_btnX.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txt_btnX.BorderStyle = BorderStyle.FixedSingle
        txt_btnX.ForeColor = Color.White
        txt_btnX.Location = New Point(188, 120)
        txt_btnX.Name = "txt_btnX"
        txt_btnX.Size = New Size(48, 23)
        txt_btnX.TabIndex = 1
        txt_btnX.TextAlign = HorizontalAlignment.Center
        ' 
        ' txt_btnY
        ' 
        txt_btnY.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txt_btnY.BorderStyle = BorderStyle.FixedSingle
        txt_btnY.ForeColor = Color.White
        txt_btnY.Location = New Point(255, 120)
        txt_btnY.Name = "txt_btnY"
        txt_btnY.Size = New Size(45, 23)
        txt_btnY.TabIndex = 2
        txt_btnY.TextAlign = HorizontalAlignment.Center
        ' 
        ' txt_btnWidth
        ' 
        txt_btnWidth.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txt_btnWidth.BorderStyle = BorderStyle.FixedSingle
        txt_btnWidth.ForeColor = Color.White
        txt_btnWidth.Location = New Point(188, 152)
        txt_btnWidth.Name = "txt_btnWidth"
        txt_btnWidth.Size = New Size(48, 23)
        txt_btnWidth.TabIndex = 3
        txt_btnWidth.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblStartText
        ' 
        lblStartText.AutoSize = True
        lblStartText.ForeColor = Color.White
        lblStartText.Location = New Point(122, 93)
        lblStartText.Name = "lblStartText"
        lblStartText.Size = New Size(31, 15)
        lblStartText.TabIndex = 4
        lblStartText.Text = "Text:"
        ' 
        ' txtStartText
        ' 
        txtStartText.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txtStartText.BorderStyle = BorderStyle.FixedSingle
        txtStartText.ForeColor = Color.White
        txtStartText.Location = New Point(157, 89)
        txtStartText.Name = "txtStartText"
        txtStartText.Size = New Size(76, 23)
        txtStartText.TabIndex = 5
        ' 
        ' btnResetUsage
        ' 
        btnResetUsage.BackColor = Color.FromArgb(CByte(137), CByte(180), CByte(250))
        btnResetUsage.FlatAppearance.BorderSize = 0
        btnResetUsage.FlatStyle = FlatStyle.Flat
        btnResetUsage.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnResetUsage.ForeColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        btnResetUsage.Location = New Point(228, 87)
        btnResetUsage.Name = "btnResetUsage"
        btnResetUsage.Size = New Size(70, 23)
        btnResetUsage.TabIndex = 2
        btnResetUsage.Text = "Reset"
        btnResetUsage.UseVisualStyleBackColor = False
        ' 
        ' lblTokenLimits
        ' 
        lblTokenLimits.AutoSize = True
        lblTokenLimits.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblTokenLimits.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblTokenLimits.Location = New Point(106, 60)
        lblTokenLimits.Name = "lblTokenLimits"
        lblTokenLimits.Size = New Size(106, 21)
        lblTokenLimits.TabIndex = 0
        lblTokenLimits.Text = "Token Limits"
        ' 
        ' txtCreditLimit
        ' 
        txtCreditLimit.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txtCreditLimit.BorderStyle = BorderStyle.FixedSingle
        txtCreditLimit.ForeColor = Color.White
        txtCreditLimit.Location = New Point(106, 87)
        txtCreditLimit.Name = "txtCreditLimit"
        txtCreditLimit.Size = New Size(111, 23)
        txtCreditLimit.TabIndex = 1
        txtCreditLimit.Text = "0"
        txtCreditLimit.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblSplashImage
        ' 
        lblSplashImage.AutoSize = True
        lblSplashImage.BackColor = Color.Transparent
        lblSplashImage.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblSplashImage.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblSplashImage.Location = New Point(302, 145)
        lblSplashImage.Name = "lblSplashImage"
        lblSplashImage.Size = New Size(112, 21)
        lblSplashImage.TabIndex = 0
        lblSplashImage.Text = "Splash Image"
        ' 
        ' splashPreviewBox
        ' 
        splashPreviewBox.BackColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        splashPreviewBox.BorderStyle = BorderStyle.FixedSingle
        splashPreviewBox.Location = New Point(302, 171)
        splashPreviewBox.Name = "splashPreviewBox"
        splashPreviewBox.Size = New Size(160, 90)
        splashPreviewBox.SizeMode = PictureBoxSizeMode.Zoom
        splashPreviewBox.TabIndex = 1
        splashPreviewBox.TabStop = False
        ' 
        ' btnSelectSplash
        ' 
        btnSelectSplash.BackColor = Color.FromArgb(CByte(137), CByte(180), CByte(250))
        btnSelectSplash.FlatAppearance.BorderSize = 0
        btnSelectSplash.FlatStyle = FlatStyle.Flat
        btnSelectSplash.Font = New Font("Segoe UI", 8F, FontStyle.Bold)
        btnSelectSplash.ForeColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        btnSelectSplash.Location = New Point(301, 267)
        btnSelectSplash.Name = "btnSelectSplash"
        btnSelectSplash.Size = New Size(127, 27)
        btnSelectSplash.TabIndex = 2
        btnSelectSplash.Text = "Select Splash"
        btnSelectSplash.UseVisualStyleBackColor = False
        ' 
        ' btnSelectColor
        ' 
        btnSelectColor.BackColor = Color.FromArgb(CByte(255), CByte(128), CByte(0))
        btnSelectColor.FlatStyle = FlatStyle.Flat
        btnSelectColor.Location = New Point(262, 89)
        btnSelectColor.Name = "btnSelectColor"
        btnSelectColor.Size = New Size(23, 23)
        btnSelectColor.TabIndex = 7
        btnSelectColor.UseVisualStyleBackColor = False
        ' 
        ' btnRemoveSplash
        ' 
        btnRemoveSplash.BackColor = Color.FromArgb(CByte(243), CByte(139), CByte(168))
        btnRemoveSplash.FlatAppearance.BorderSize = 0
        btnRemoveSplash.FlatStyle = FlatStyle.Flat
        btnRemoveSplash.Font = New Font("Segoe UI", 8F, FontStyle.Bold)
        btnRemoveSplash.ForeColor = Color.White
        btnRemoveSplash.Location = New Point(434, 267)
        btnRemoveSplash.Name = "btnRemoveSplash"
        btnRemoveSplash.Size = New Size(27, 27)
        btnRemoveSplash.TabIndex = 3
        btnRemoveSplash.Text = "✕"
        btnRemoveSplash.UseVisualStyleBackColor = False
        ' 
        ' lblLimitInfo
        ' 
        lblLimitInfo.AutoSize = True
        lblLimitInfo.ForeColor = Color.FromArgb(CByte(166), CByte(173), CByte(200))
        lblLimitInfo.Location = New Point(107, 115)
        lblLimitInfo.Name = "lblLimitInfo"
        lblLimitInfo.Size = New Size(73, 15)
        lblLimitInfo.TabIndex = 3
        lblLimitInfo.Text = "0=Unlimited"
        ' 
        ' lblCreditUsage
        ' 
        lblCreditUsage.AutoSize = True
        lblCreditUsage.ForeColor = Color.FromArgb(CByte(166), CByte(173), CByte(200))
        lblCreditUsage.Location = New Point(226, 63)
        lblCreditUsage.Name = "lblCreditUsage"
        lblCreditUsage.Size = New Size(79, 15)
        lblCreditUsage.TabIndex = 3
        lblCreditUsage.Text = "Total Usage: 0"
        ' 
        ' btnSelectTextColor
        ' 
        btnSelectTextColor.BackColor = Color.White
        btnSelectTextColor.FlatStyle = FlatStyle.Flat
        btnSelectTextColor.Location = New Point(236, 89)
        btnSelectTextColor.Name = "btnSelectTextColor"
        btnSelectTextColor.Size = New Size(23, 23)
        btnSelectTextColor.TabIndex = 9
        btnSelectTextColor.UseVisualStyleBackColor = False
        ' 
        ' lblThumbH
        ' 
        lblThumbH.AutoSize = True
        lblThumbH.ForeColor = Color.White
        lblThumbH.Location = New Point(204, 99)
        lblThumbH.Name = "lblThumbH"
        lblThumbH.Size = New Size(19, 15)
        lblThumbH.TabIndex = 0
        lblThumbH.Text = "H:"
        ' 
        ' lblPos
        ' 
        lblPos.AutoSize = True
        lblPos.ForeColor = Color.White
        lblPos.Location = New Point(122, 124)
        lblPos.Name = "lblPos"
        lblPos.Size = New Size(65, 15)
        lblPos.TabIndex = 0
        lblPos.Text = "Position:  x"
        ' 
        ' lblSize
        ' 
        lblSize.AutoSize = True
        lblSize.ForeColor = Color.White
        lblSize.Location = New Point(122, 156)
        lblSize.Name = "lblSize"
        lblSize.Size = New Size(66, 15)
        lblSize.TabIndex = 1
        lblSize.Text = "Size:         w"
        ' 
        ' lblScreenRef
        ' 
        lblScreenRef.AutoSize = True
        lblScreenRef.ForeColor = Color.FromArgb(CByte(166), CByte(173), CByte(200))
        lblScreenRef.Location = New Point(307, 156)
        lblScreenRef.Name = "lblScreenRef"
        lblScreenRef.Size = New Size(43, 15)
        lblScreenRef.TabIndex = 21
        lblScreenRef.Text = "(w x h)"
        ' 
        ' pnlFooter
        ' 
        pnlFooter.BackColor = Color.FromArgb(CByte(24), CByte(24), CByte(37))
        pnlFooter.Controls.Add(btnStart)
        pnlFooter.Dock = DockStyle.Bottom
        pnlFooter.Location = New Point(0, 442)
        pnlFooter.Name = "pnlFooter"
        pnlFooter.Size = New Size(640, 58)
        pnlFooter.TabIndex = 4
        ' 
        ' pnlEventSection
        ' 
        pnlEventSection.Controls.Add(lblEventSelection)
        pnlEventSection.Controls.Add(cmbEvents)
        pnlEventSection.Controls.Add(lblEffects)
        pnlEventSection.Location = New Point(96, 50)
        pnlEventSection.Margin = New Padding(0)
        pnlEventSection.Name = "pnlEventSection"
        pnlEventSection.Size = New Size(384, 100)
        pnlEventSection.TabIndex = 0
        ' 
        ' pnlPageDesign
        ' 
        pnlPageDesign.AutoScroll = False
        pnlPageDesign.Controls.Add(lblLoadingImage)
        pnlPageDesign.Controls.Add(loadingPreviewBox)
        pnlPageDesign.Controls.Add(btnSelectLoading)
        pnlPageDesign.Controls.Add(btnRemoveLoading)
        pnlPageDesign.Controls.Add(lblNoEffectImage)
        pnlPageDesign.Controls.Add(noEffectPreviewBox)
        pnlPageDesign.Controls.Add(btnSelectNoEffect)
        pnlPageDesign.Controls.Add(btnRemoveNoEffect)
        pnlPageDesign.Controls.Add(lblSplashImage)
        pnlPageDesign.Controls.Add(splashPreviewBox)
        pnlPageDesign.Controls.Add(lblBackgroundImage)
        pnlPageDesign.Controls.Add(btnSelectSplash)
        pnlPageDesign.Controls.Add(bgPreviewBox)
        pnlPageDesign.Controls.Add(btnRemoveSplash)
        pnlPageDesign.Controls.Add(lblThumbnailSettings)
        pnlPageDesign.Controls.Add(btnSelectImage)
        pnlPageDesign.Controls.Add(lblThumbW)
        pnlPageDesign.Controls.Add(btnRemoveImage)
        pnlPageDesign.Controls.Add(lblDisplayOptions)
        pnlPageDesign.Controls.Add(txt_thumbWidth)
        pnlPageDesign.Controls.Add(set_noEffect)
        pnlPageDesign.Controls.Add(lblThumbH)
        pnlPageDesign.Controls.Add(txt_thumbHeight)
        pnlPageDesign.Controls.Add(set_hideName)
        pnlPageDesign.Dock = DockStyle.Fill
        pnlPageDesign.Location = New Point(0, 0)
        pnlPageDesign.Name = "pnlPageDesign"
        pnlPageDesign.Size = New Size(640, 500)
        pnlPageDesign.TabIndex = 1
        pnlPageDesign.Visible = False
        ' 
        ' lblLoadingImage
        ' 
        lblLoadingImage.AutoSize = True
        lblLoadingImage.BackColor = Color.Transparent
        lblLoadingImage.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblLoadingImage.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblLoadingImage.Location = New Point(111, 302)
        lblLoadingImage.Name = "lblLoadingImage"
        lblLoadingImage.Size = New Size(124, 21)
        lblLoadingImage.TabIndex = 60
        lblLoadingImage.Text = "Loading Image"
        ' 
        ' loadingPreviewBox
        ' 
        loadingPreviewBox.BackColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        loadingPreviewBox.BorderStyle = BorderStyle.FixedSingle
        loadingPreviewBox.Location = New Point(114, 329)
        loadingPreviewBox.Name = "loadingPreviewBox"
        loadingPreviewBox.Size = New Size(160, 90)
        loadingPreviewBox.SizeMode = PictureBoxSizeMode.Zoom
        loadingPreviewBox.TabIndex = 61
        loadingPreviewBox.TabStop = False
        ' 
        ' btnSelectLoading
        ' 
        btnSelectLoading.BackColor = Color.FromArgb(CByte(137), CByte(180), CByte(250))
        btnSelectLoading.FlatAppearance.BorderSize = 0
        btnSelectLoading.FlatStyle = FlatStyle.Flat
        btnSelectLoading.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnSelectLoading.ForeColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        btnSelectLoading.Location = New Point(114, 425)
        btnSelectLoading.Name = "btnSelectLoading"
        btnSelectLoading.Size = New Size(127, 27)
        btnSelectLoading.TabIndex = 62
        btnSelectLoading.Text = "Select Loading"
        btnSelectLoading.UseVisualStyleBackColor = False
        ' 
        ' btnRemoveLoading
        ' 
        btnRemoveLoading.BackColor = Color.FromArgb(CByte(243), CByte(139), CByte(168))
        btnRemoveLoading.FlatAppearance.BorderSize = 0
        btnRemoveLoading.FlatStyle = FlatStyle.Flat
        btnRemoveLoading.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnRemoveLoading.ForeColor = Color.White
        btnRemoveLoading.Location = New Point(247, 425)
        btnRemoveLoading.Name = "btnRemoveLoading"
        btnRemoveLoading.Size = New Size(27, 27)
        btnRemoveLoading.TabIndex = 63
        btnRemoveLoading.Text = "✕"
        btnRemoveLoading.UseVisualStyleBackColor = False
        ' 
        ' lblNoEffectImage
        ' 
        lblNoEffectImage.AutoSize = True
        lblNoEffectImage.BackColor = Color.Transparent
        lblNoEffectImage.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblNoEffectImage.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblNoEffectImage.Location = New Point(302, 302)
        lblNoEffectImage.Name = "lblNoEffectImage"
        lblNoEffectImage.Size = New Size(130, 21)
        lblNoEffectImage.TabIndex = 64
        lblNoEffectImage.Text = "No Effect Image"
        ' 
        ' noEffectPreviewBox
        ' 
        noEffectPreviewBox.BackColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        noEffectPreviewBox.BorderStyle = BorderStyle.FixedSingle
        noEffectPreviewBox.Location = New Point(302, 329)
        noEffectPreviewBox.Name = "noEffectPreviewBox"
        noEffectPreviewBox.Size = New Size(160, 90)
        noEffectPreviewBox.SizeMode = PictureBoxSizeMode.Zoom
        noEffectPreviewBox.TabIndex = 65
        noEffectPreviewBox.TabStop = False
        ' 
        ' btnSelectNoEffect
        ' 
        btnSelectNoEffect.BackColor = Color.FromArgb(CByte(137), CByte(180), CByte(250))
        btnSelectNoEffect.FlatAppearance.BorderSize = 0
        btnSelectNoEffect.FlatStyle = FlatStyle.Flat
        btnSelectNoEffect.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnSelectNoEffect.ForeColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        btnSelectNoEffect.Location = New Point(301, 425)
        btnSelectNoEffect.Name = "btnSelectNoEffect"
        btnSelectNoEffect.Size = New Size(127, 27)
        btnSelectNoEffect.TabIndex = 66
        btnSelectNoEffect.Text = "Select Image"
        btnSelectNoEffect.UseVisualStyleBackColor = False
        ' 
        ' btnRemoveNoEffect
        ' 
        btnRemoveNoEffect.BackColor = Color.FromArgb(CByte(243), CByte(139), CByte(168))
        btnRemoveNoEffect.FlatAppearance.BorderSize = 0
        btnRemoveNoEffect.FlatStyle = FlatStyle.Flat
        btnRemoveNoEffect.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnRemoveNoEffect.ForeColor = Color.White
        btnRemoveNoEffect.Location = New Point(434, 425)
        btnRemoveNoEffect.Name = "btnRemoveNoEffect"
        btnRemoveNoEffect.Size = New Size(27, 27)
        btnRemoveNoEffect.TabIndex = 67
        btnRemoveNoEffect.Text = "✕"
        btnRemoveNoEffect.UseVisualStyleBackColor = False
        ' 
        ' lblBackgroundImage
        ' 
        lblBackgroundImage.AutoSize = True
        lblBackgroundImage.BackColor = Color.Transparent
        lblBackgroundImage.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblBackgroundImage.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblBackgroundImage.Location = New Point(111, 145)
        lblBackgroundImage.Name = "lblBackgroundImage"
        lblBackgroundImage.Size = New Size(154, 21)
        lblBackgroundImage.TabIndex = 6
        lblBackgroundImage.Text = "Background Image"
        ' 
        ' bgPreviewBox
        ' 
        bgPreviewBox.BackColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        bgPreviewBox.BorderStyle = BorderStyle.FixedSingle
        bgPreviewBox.Location = New Point(114, 171)
        bgPreviewBox.Name = "bgPreviewBox"
        bgPreviewBox.Size = New Size(160, 90)
        bgPreviewBox.SizeMode = PictureBoxSizeMode.Zoom
        bgPreviewBox.TabIndex = 2
        bgPreviewBox.TabStop = False
        ' 
        ' btnSelectImage
        ' 
        btnSelectImage.BackColor = Color.FromArgb(CByte(137), CByte(180), CByte(250))
        btnSelectImage.FlatAppearance.BorderSize = 0
        btnSelectImage.FlatStyle = FlatStyle.Flat
        btnSelectImage.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnSelectImage.ForeColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        btnSelectImage.Location = New Point(114, 267)
        btnSelectImage.Name = "btnSelectImage"
        btnSelectImage.Size = New Size(127, 27)
        btnSelectImage.TabIndex = 4
        btnSelectImage.Text = "Select Background"
        btnSelectImage.UseVisualStyleBackColor = False
        ' 
        ' btnRemoveImage
        ' 
        btnRemoveImage.BackColor = Color.FromArgb(CByte(243), CByte(139), CByte(168))
        btnRemoveImage.FlatAppearance.BorderSize = 0
        btnRemoveImage.FlatStyle = FlatStyle.Flat
        btnRemoveImage.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        btnRemoveImage.ForeColor = Color.White
        btnRemoveImage.Location = New Point(247, 267)
        btnRemoveImage.Name = "btnRemoveImage"
        btnRemoveImage.Size = New Size(27, 27)
        btnRemoveImage.TabIndex = 5
        btnRemoveImage.Text = "✕"
        btnRemoveImage.UseVisualStyleBackColor = False
        ' 
        ' pnlHeader
        ' 
        pnlHeader.BackColor = Color.FromArgb(CByte(24), CByte(24), CByte(37))
        pnlHeader.Controls.Add(lblDashboardHeader)
        pnlHeader.Controls.Add(btnExit)
        pnlHeader.Dock = DockStyle.Top
        pnlHeader.Location = New Point(0, 0)
        pnlHeader.Name = "pnlHeader"
        pnlHeader.Size = New Size(640, 50)
        pnlHeader.TabIndex = 1
        ' 
        ' pnlSidebar
        ' 
        pnlSidebar.BackColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        pnlSidebar.Controls.Add(lblversion)
        pnlSidebar.Controls.Add(btnNavLimit)
        pnlSidebar.Controls.Add(btnNavButtons)
        pnlSidebar.Controls.Add(btnNavDesign)
        pnlSidebar.Controls.Add(btnNavEvent)
        pnlSidebar.Dock = DockStyle.Left
        pnlSidebar.Location = New Point(0, 50)
        pnlSidebar.Name = "pnlSidebar"
        pnlSidebar.Size = New Size(93, 392)
        pnlSidebar.TabIndex = 5
        ' 
        ' btnNavLimit
        ' 
        btnNavLimit.Cursor = Cursors.Hand
        btnNavLimit.Dock = DockStyle.Top
        btnNavLimit.FlatAppearance.BorderSize = 0
        btnNavLimit.FlatStyle = FlatStyle.Flat
        btnNavLimit.Font = New Font("Segoe UI", 10F, FontStyle.Bold)
        btnNavLimit.ForeColor = Color.White
        btnNavLimit.Location = New Point(0, 180)
        btnNavLimit.Name = "btnNavLimit"
        btnNavLimit.Padding = New Padding(15, 0, 0, 0)
        btnNavLimit.Size = New Size(93, 60)
        btnNavLimit.TabIndex = 3
        btnNavLimit.Text = "Limits"
        btnNavLimit.TextAlign = ContentAlignment.MiddleLeft
        btnNavLimit.UseVisualStyleBackColor = True
        ' 
        ' btnNavButtons
        ' 
        btnNavButtons.Cursor = Cursors.Hand
        btnNavButtons.Dock = DockStyle.Top
        btnNavButtons.FlatAppearance.BorderSize = 0
        btnNavButtons.FlatStyle = FlatStyle.Flat
        btnNavButtons.Font = New Font("Segoe UI", 10F, FontStyle.Bold)
        btnNavButtons.ForeColor = Color.White
        btnNavButtons.Location = New Point(0, 120)
        btnNavButtons.Name = "btnNavButtons"
        btnNavButtons.Padding = New Padding(15, 0, 0, 0)
        btnNavButtons.Size = New Size(93, 60)
        btnNavButtons.TabIndex = 2
        btnNavButtons.Text = "Buttons"
        btnNavButtons.TextAlign = ContentAlignment.MiddleLeft
        btnNavButtons.UseVisualStyleBackColor = True
        ' 
        ' btnNavDesign
        ' 
        btnNavDesign.Cursor = Cursors.Hand
        btnNavDesign.Dock = DockStyle.Top
        btnNavDesign.FlatAppearance.BorderSize = 0
        btnNavDesign.FlatStyle = FlatStyle.Flat
        btnNavDesign.Font = New Font("Segoe UI", 10F, FontStyle.Bold)
        btnNavDesign.ForeColor = Color.White
        btnNavDesign.Location = New Point(0, 60)
        btnNavDesign.Name = "btnNavDesign"
        btnNavDesign.Padding = New Padding(15, 0, 0, 0)
        btnNavDesign.Size = New Size(93, 60)
        btnNavDesign.TabIndex = 1
        btnNavDesign.Text = "Design"
        btnNavDesign.TextAlign = ContentAlignment.MiddleLeft
        btnNavDesign.UseVisualStyleBackColor = True
        ' 
        ' btnNavEvent
        ' 
        btnNavEvent.Cursor = Cursors.Hand
        btnNavEvent.Dock = DockStyle.Top
        btnNavEvent.FlatAppearance.BorderSize = 0
        btnNavEvent.FlatStyle = FlatStyle.Flat
        btnNavEvent.Font = New Font("Segoe UI", 10F, FontStyle.Bold)
        btnNavEvent.ForeColor = Color.White
        btnNavEvent.Location = New Point(0, 0)
        btnNavEvent.Name = "btnNavEvent"
        btnNavEvent.Padding = New Padding(15, 0, 0, 0)
        btnNavEvent.Size = New Size(93, 60)
        btnNavEvent.TabIndex = 0
        btnNavEvent.Text = "Event"
        btnNavEvent.TextAlign = ContentAlignment.MiddleLeft
        btnNavEvent.UseVisualStyleBackColor = True
        ' 
        ' pnlContentContainer
        ' 
        pnlContentContainer.Controls.Add(pnlPageEvent)
        pnlContentContainer.Controls.Add(pnlPageDesign)
        pnlContentContainer.Controls.Add(pnlPageLimits)
        pnlContentContainer.Controls.Add(pnlPageButtons)
        pnlContentContainer.Dock = DockStyle.Fill
        pnlContentContainer.Location = New Point(0, 0)
        pnlContentContainer.Name = "pnlContentContainer"
        pnlContentContainer.Size = New Size(640, 500)
        pnlContentContainer.TabIndex = 6
        ' 
        ' pnlPageEvent
        ' 
        pnlPageEvent.Controls.Add(lblProcessingTimeout)
        pnlPageEvent.Controls.Add(lblSeconds)
        pnlPageEvent.Controls.Add(txtApiTimeout)
        pnlPageEvent.Controls.Add(lblTimeoutSetting)
        pnlPageEvent.Controls.Add(lblCredit)
        pnlPageEvent.Controls.Add(lblUsername)
        pnlPageEvent.Controls.Add(pnlEventSection)
        pnlPageEvent.Controls.Add(set_autoStart)
        pnlPageEvent.Dock = DockStyle.Fill
        pnlPageEvent.Location = New Point(0, 0)
        pnlPageEvent.Name = "pnlPageEvent"
        pnlPageEvent.Size = New Size(640, 500)
        pnlPageEvent.TabIndex = 0
        ' 
        ' lblSeconds
        ' 
        lblSeconds.AutoSize = True
        lblSeconds.ForeColor = Color.FromArgb(CByte(166), CByte(173), CByte(200))
        lblSeconds.Location = New Point(221, 227)
        lblSeconds.Name = "lblSeconds"
        lblSeconds.Size = New Size(50, 15)
        lblSeconds.TabIndex = 24
        lblSeconds.Text = "seconds"
        ' 
        ' txtApiTimeout
        ' 
        txtApiTimeout.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txtApiTimeout.BorderStyle = BorderStyle.FixedSingle
        txtApiTimeout.ForeColor = Color.White
        txtApiTimeout.Location = New Point(177, 223)
        txtApiTimeout.Name = "txtApiTimeout"
        txtApiTimeout.Size = New Size(40, 23)
        txtApiTimeout.TabIndex = 23
        txtApiTimeout.Text = "30"
        txtApiTimeout.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblTimeoutSetting
        ' 
        lblTimeoutSetting.AutoSize = True
        lblTimeoutSetting.ForeColor = Color.White
        lblTimeoutSetting.Location = New Point(117, 227)
        lblTimeoutSetting.Name = "lblTimeoutSetting"
        lblTimeoutSetting.Size = New Size(54, 15)
        lblTimeoutSetting.TabIndex = 22
        lblTimeoutSetting.Text = "Timeout:"
        ' 
        ' pnlPageLimits
        ' 
        pnlPageLimits.Controls.Add(lblTokenLimits)
        pnlPageLimits.Controls.Add(txtCreditLimit)
        pnlPageLimits.Controls.Add(btnResetUsage)
        pnlPageLimits.Controls.Add(lblCreditUsage)
        pnlPageLimits.Controls.Add(lblLimitInfo)
        pnlPageLimits.Dock = DockStyle.Fill
        pnlPageLimits.Location = New Point(0, 0)
        pnlPageLimits.Name = "pnlPageLimits"
        pnlPageLimits.Size = New Size(640, 500)
        pnlPageLimits.TabIndex = 3
        pnlPageLimits.Visible = False
        ' 
        ' pnlPageButtons
        ' 
        pnlPageButtons.Controls.Add(lblSizeH)
        pnlPageButtons.Controls.Add(lblPosY)
        pnlPageButtons.Controls.Add(lblPos)
        pnlPageButtons.Controls.Add(lblSize)
        pnlPageButtons.Controls.Add(lblScreenRef)
        pnlPageButtons.Controls.Add(lblStartButton)
        pnlPageButtons.Controls.Add(txtStartText)
        pnlPageButtons.Controls.Add(txt_btnX)
        pnlPageButtons.Controls.Add(lblStartText)
        pnlPageButtons.Controls.Add(txt_btnY)
        pnlPageButtons.Controls.Add(txt_btnHeight)
        pnlPageButtons.Controls.Add(btnSelectColor)
        pnlPageButtons.Controls.Add(btnSelectTextColor)
        pnlPageButtons.Controls.Add(txt_btnWidth)
        pnlPageButtons.Controls.Add(picCloseBtnPreview)
        pnlPageButtons.Controls.Add(lblCloseButton)
        pnlPageButtons.Controls.Add(btnSelectCloseBtnImage)
        pnlPageButtons.Controls.Add(set_CloseButton)
        pnlPageButtons.Controls.Add(lblCloseBtnTransparency)
        pnlPageButtons.Controls.Add(nudCloseBtnTransparency)
        pnlPageButtons.Controls.Add(lblClosePasscode)
        pnlPageButtons.Controls.Add(txtClosePasscode)
        pnlPageButtons.Dock = DockStyle.Fill
        pnlPageButtons.Location = New Point(0, 0)
        pnlPageButtons.Name = "pnlPageButtons"
        pnlPageButtons.Size = New Size(640, 500)
        pnlPageButtons.TabIndex = 2
        pnlPageButtons.Visible = False
        ' 
        ' lblSizeH
        ' 
        lblSizeH.AutoSize = True
        lblSizeH.ForeColor = Color.White
        lblSizeH.Location = New Point(241, 156)
        lblSizeH.Name = "lblSizeH"
        lblSizeH.Size = New Size(14, 15)
        lblSizeH.TabIndex = 23
        lblSizeH.Text = "h"
        ' 
        ' lblPosY
        ' 
        lblPosY.AutoSize = True
        lblPosY.ForeColor = Color.White
        lblPosY.Location = New Point(242, 124)
        lblPosY.Name = "lblPosY"
        lblPosY.Size = New Size(13, 15)
        lblPosY.TabIndex = 22
        lblPosY.Text = "y"
        ' 
        ' picCloseBtnPreview
        ' 
        picCloseBtnPreview.BackColor = Color.FromArgb(CByte(30), CByte(30), CByte(46))
        picCloseBtnPreview.BorderStyle = BorderStyle.FixedSingle
        picCloseBtnPreview.Image = My.Resources.Resources.btnclose
        picCloseBtnPreview.Location = New Point(230, 240)
        picCloseBtnPreview.Name = "picCloseBtnPreview"
        picCloseBtnPreview.Size = New Size(40, 40)
        picCloseBtnPreview.SizeMode = PictureBoxSizeMode.Zoom
        picCloseBtnPreview.TabIndex = 20
        picCloseBtnPreview.TabStop = False
        ' 
        ' lblCloseButton
        ' 
        lblCloseButton.AutoSize = True
        lblCloseButton.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblCloseButton.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblCloseButton.Location = New Point(111, 189)
        lblCloseButton.Name = "lblCloseButton"
        lblCloseButton.Size = New Size(107, 21)
        lblCloseButton.TabIndex = 18
        lblCloseButton.Text = "Close Button"
        ' 
        ' btnSelectCloseBtnImage
        ' 
        btnSelectCloseBtnImage.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        btnSelectCloseBtnImage.FlatAppearance.BorderSize = 0
        btnSelectCloseBtnImage.FlatStyle = FlatStyle.Flat
        btnSelectCloseBtnImage.ForeColor = Color.White
        btnSelectCloseBtnImage.Location = New Point(123, 248)
        btnSelectCloseBtnImage.Name = "btnSelectCloseBtnImage"
        btnSelectCloseBtnImage.Size = New Size(98, 25)
        btnSelectCloseBtnImage.TabIndex = 17
        btnSelectCloseBtnImage.Text = "Select Image"
        btnSelectCloseBtnImage.UseVisualStyleBackColor = False
        ' 
        ' set_CloseButton
        ' 
        set_CloseButton.AutoSize = True
        set_CloseButton.BackColor = Color.Transparent
        set_CloseButton.ForeColor = Color.White
        set_CloseButton.Location = New Point(123, 218)
        set_CloseButton.Name = "set_CloseButton"
        set_CloseButton.Size = New Size(126, 19)
        set_CloseButton.TabIndex = 14
        set_CloseButton.Text = "Show Close Button"
        set_CloseButton.UseVisualStyleBackColor = False
        ' 
        ' lblCloseBtnTransparency
        ' 
        lblCloseBtnTransparency.AutoSize = True
        lblCloseBtnTransparency.ForeColor = Color.White
        lblCloseBtnTransparency.Location = New Point(123, 296)
        lblCloseBtnTransparency.Name = "lblCloseBtnTransparency"
        lblCloseBtnTransparency.Size = New Size(79, 15)
        lblCloseBtnTransparency.TabIndex = 15
        lblCloseBtnTransparency.Text = "Transparency:"
        ' 
        ' nudCloseBtnTransparency
        ' 
        nudCloseBtnTransparency.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        nudCloseBtnTransparency.BorderStyle = BorderStyle.FixedSingle
        nudCloseBtnTransparency.ForeColor = Color.White
        nudCloseBtnTransparency.Location = New Point(220, 292)
        nudCloseBtnTransparency.Name = "nudCloseBtnTransparency"
        nudCloseBtnTransparency.Size = New Size(50, 23)
        nudCloseBtnTransparency.TabIndex = 16
        nudCloseBtnTransparency.TextAlign = HorizontalAlignment.Center
        nudCloseBtnTransparency.Value = New Decimal(New Integer() {100, 0, 0, 0})
        ' 
        ' lblClosePasscode
        ' 
        lblClosePasscode.AutoSize = True
        lblClosePasscode.ForeColor = Color.White
        lblClosePasscode.Location = New Point(123, 330)
        lblClosePasscode.Name = "lblClosePasscode"
        lblClosePasscode.Size = New Size(62, 15)
        lblClosePasscode.TabIndex = 24
        lblClosePasscode.Text = "Passcode:"
        ' 
        ' txtClosePasscode
        ' 
        txtClosePasscode.BackColor = Color.FromArgb(CByte(49), CByte(50), CByte(68))
        txtClosePasscode.BorderStyle = BorderStyle.FixedSingle
        txtClosePasscode.ForeColor = Color.White
        txtClosePasscode.Location = New Point(220, 326)
        txtClosePasscode.Name = "txtClosePasscode"
        txtClosePasscode.Size = New Size(80, 23)
        txtClosePasscode.TabIndex = 25
        txtClosePasscode.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblProcessingTimeout
        ' 
        lblProcessingTimeout.AutoSize = True
        lblProcessingTimeout.Font = New Font("Segoe UI", 12F, FontStyle.Bold)
        lblProcessingTimeout.ForeColor = Color.FromArgb(CByte(186), CByte(194), CByte(222))
        lblProcessingTimeout.Location = New Point(111, 194)
        lblProcessingTimeout.Name = "lblProcessingTimeout"
        lblProcessingTimeout.Size = New Size(160, 21)
        lblProcessingTimeout.TabIndex = 25
        lblProcessingTimeout.Text = "Processing Timeout"
        ' 
        ' Form2
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(24), CByte(24), CByte(37))
        ClientSize = New Size(640, 500)
        Controls.Add(pnlSidebar)
        Controls.Add(pnlFooter)
        Controls.Add(pnlHeader)
        Controls.Add(pnlContentContainer)
        FormBorderStyle = FormBorderStyle.None
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "Form2"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Settings"
        CType(splashPreviewBox, ComponentModel.ISupportInitialize).EndInit()
        pnlFooter.ResumeLayout(False)
        pnlEventSection.ResumeLayout(False)
        pnlEventSection.PerformLayout()
        pnlPageDesign.ResumeLayout(False)
        pnlPageDesign.PerformLayout()
        CType(loadingPreviewBox, ComponentModel.ISupportInitialize).EndInit()
        CType(noEffectPreviewBox, ComponentModel.ISupportInitialize).EndInit()
        CType(bgPreviewBox, ComponentModel.ISupportInitialize).EndInit()
        pnlHeader.ResumeLayout(False)
        pnlHeader.PerformLayout()
        pnlSidebar.ResumeLayout(False)
        pnlContentContainer.ResumeLayout(False)
        pnlPageEvent.ResumeLayout(False)
        pnlPageEvent.PerformLayout()
        pnlPageLimits.ResumeLayout(False)
        pnlPageLimits.PerformLayout()
        pnlPageButtons.ResumeLayout(False)
        pnlPageButtons.PerformLayout()
        CType(picCloseBtnPreview, ComponentModel.ISupportInitialize).EndInit()
        CType(nudCloseBtnTransparency, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

End Class
