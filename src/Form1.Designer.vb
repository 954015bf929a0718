<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form1))
        txtUsername = New TextBox()
        txtPassword = New TextBox()
        btnExit = New Button()
        btnLogin = New Button()
        lblStatus = New Label()
        chkRemember = New CheckBox()
        lblversion = New Label()
        lblLoginTitle = New Label()
        lblLoginPrompt = New Label()
        lblUsername = New Label()
        lblPassword = New Label()
        lnkRegister = New LinkLabel()
        lnkForgotPassword = New LinkLabel()
        SuspendLayout()
        ' 
        ' txtUsername
        ' 
        txtUsername.BackColor = Color.FromArgb(CByte(54), CByte(54), CByte(54))
        txtUsername.BorderStyle = BorderStyle.FixedSingle
        txtUsername.Font = New Font("Segoe UI", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtUsername.ForeColor = Color.White
        txtUsername.Location = New Point(28, 160)
        txtUsername.Name = "txtUsername"
        txtUsername.Size = New Size(367, 33)
        txtUsername.TabIndex = 0
        ' 
        ' txtPassword
        ' 
        txtPassword.BackColor = Color.FromArgb(CByte(54), CByte(54), CByte(54))
        txtPassword.BorderStyle = BorderStyle.FixedSingle
        txtPassword.Font = New Font("Segoe UI", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtPassword.ForeColor = Color.White
        txtPassword.Location = New Point(28, 217)
        txtPassword.Name = "txtPassword"
        txtPassword.PasswordChar = "*"c
        txtPassword.Size = New Size(367, 33)
        txtPassword.TabIndex = 1
        ' 
        ' btnExit
        ' 
        btnExit.BackColor = Color.IndianRed
        btnExit.Cursor = Cursors.Hand
        btnExit.FlatStyle = FlatStyle.Flat
        btnExit.Font = New Font("Segoe UI Symbol", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnExit.ForeColor = Color.White
        btnExit.Location = New Point(400, 4)
        btnExit.Name = "btnExit"
        btnExit.Size = New Size(23, 23)
        btnExit.TabIndex = 2
        btnExit.Text = "X"
        btnExit.UseVisualStyleBackColor = False
        ' 
        ' btnLogin
        ' 
        btnLogin.BackColor = Color.FromArgb(CByte(0), CByte(113), CByte(188))
        btnLogin.Cursor = Cursors.Hand
        btnLogin.FlatAppearance.BorderColor = Color.FromArgb(CByte(0), CByte(113), CByte(188))
        btnLogin.FlatAppearance.MouseDownBackColor = Color.FromArgb(CByte(0), CByte(113), CByte(188))
        btnLogin.FlatAppearance.MouseOverBackColor = Color.FromArgb(CByte(0), CByte(113), CByte(188))
        btnLogin.FlatStyle = FlatStyle.Flat
        btnLogin.Font = New Font("Segoe UI", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnLogin.ForeColor = Color.White
        btnLogin.Location = New Point(25, 298)
        btnLogin.Name = "btnLogin"
        btnLogin.Size = New Size(375, 37)
        btnLogin.TabIndex = 3
        btnLogin.Text = "Login"
        btnLogin.UseVisualStyleBackColor = False
        ' 
        ' lblStatus
        ' 
        lblStatus.AutoSize = True
        lblStatus.BackColor = Color.FromArgb(CByte(36), CByte(36), CByte(36))
        lblStatus.FlatStyle = FlatStyle.Flat
        lblStatus.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStatus.ForeColor = Color.Yellow
        lblStatus.Location = New Point(142, 260)
        lblStatus.Name = "lblStatus"
        lblStatus.Size = New Size(0, 15)
        lblStatus.TabIndex = 4
        lblStatus.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' chkRemember
        ' 
        chkRemember.AutoSize = True
        chkRemember.BackColor = Color.FromArgb(CByte(54), CByte(54), CByte(54))
        chkRemember.FlatStyle = FlatStyle.Flat
        chkRemember.ForeColor = Color.White
        chkRemember.Location = New Point(28, 257)
        chkRemember.Name = "chkRemember"
        chkRemember.Size = New Size(101, 19)
        chkRemember.TabIndex = 5
        chkRemember.Text = "Remember Me"
        chkRemember.UseVisualStyleBackColor = False
        ' 
        ' lblversion
        ' 
        lblversion.BackColor = Color.Transparent
        lblversion.ForeColor = Color.White
        lblversion.Location = New Point(372, 338)
        lblversion.Name = "lblversion"
        lblversion.Size = New Size(53, 18)
        lblversion.TabIndex = 6
        lblversion.Text = "V"
        lblversion.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' lblLoginTitle
        ' 
        lblLoginTitle.AutoSize = True
        lblLoginTitle.Font = New Font("Segoe UI", 48F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblLoginTitle.ForeColor = Color.White
        lblLoginTitle.Location = New Point(100, 3)
        lblLoginTitle.Name = "lblLoginTitle"
        lblLoginTitle.Size = New Size(234, 86)
        lblLoginTitle.TabIndex = 7
        lblLoginTitle.Text = "LOGIN"
        ' 
        ' lblLoginPrompt
        ' 
        lblLoginPrompt.AutoSize = True
        lblLoginPrompt.Font = New Font("Dubai", 8.999999F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblLoginPrompt.ForeColor = Color.White
        lblLoginPrompt.Location = New Point(110, 89)
        lblLoginPrompt.Name = "lblLoginPrompt"
        lblLoginPrompt.Size = New Size(214, 21)
        lblLoginPrompt.TabIndex = 8
        lblLoginPrompt.Text = "Please Enter Your Email And Password"
        ' 
        ' lblUsername
        ' 
        lblUsername.AutoSize = True
        lblUsername.ForeColor = Color.White
        lblUsername.Location = New Point(28, 142)
        lblUsername.Name = "lblUsername"
        lblUsername.Size = New Size(106, 15)
        lblUsername.TabIndex = 9
        lblUsername.Text = "Username / Email :"
        ' 
        ' lblPassword
        ' 
        lblPassword.AutoSize = True
        lblPassword.ForeColor = Color.White
        lblPassword.Location = New Point(28, 199)
        lblPassword.Name = "lblPassword"
        lblPassword.Size = New Size(63, 15)
        lblPassword.TabIndex = 10
        lblPassword.Text = "Password :"
        ' 
        ' lnkRegister
        ' 
        lnkRegister.AutoSize = True
        lnkRegister.LinkColor = Color.Gray
        lnkRegister.Location = New Point(25, 340)
        lnkRegister.Name = "lnkRegister"
        lnkRegister.Size = New Size(97, 15)
        lnkRegister.TabIndex = 11
        lnkRegister.TabStop = True
        lnkRegister.Text = "Register Account"
        ' 
        ' lnkForgotPassword
        ' 
        lnkForgotPassword.AutoSize = True
        lnkForgotPassword.LinkColor = Color.Gray
        lnkForgotPassword.Location = New Point(301, 257)
        lnkForgotPassword.Name = "lnkForgotPassword"
        lnkForgotPassword.Size = New Size(94, 15)
        lnkForgotPassword.TabIndex = 12
        lnkForgotPassword.TabStop = True
        lnkForgotPassword.Text = "Forget Password"
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(54), CByte(54), CByte(54))
        BackgroundImageLayout = ImageLayout.None
        ClientSize = New Size(426, 361)
        Controls.Add(lnkForgotPassword)
        Controls.Add(lnkRegister)
        Controls.Add(lblPassword)
        Controls.Add(lblUsername)
        Controls.Add(lblLoginPrompt)
        Controls.Add(lblLoginTitle)
        Controls.Add(lblversion)
        Controls.Add(chkRemember)
        Controls.Add(lblStatus)
        Controls.Add(btnLogin)
        Controls.Add(btnExit)
        Controls.Add(txtPassword)
        Controls.Add(txtUsername)
        FormBorderStyle = FormBorderStyle.None
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "Form1"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Photobooth AI Plugin"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents txtUsername As TextBox
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents btnExit As Button
    Friend WithEvents btnLogin As Button
    Friend WithEvents lblStatus As Label
    Friend WithEvents chkRemember As CheckBox
    Friend WithEvents lblversion As Label
    Friend WithEvents lblLoginTitle As Label
    Friend WithEvents lblLoginPrompt As Label
    Friend WithEvents lblUsername As Label
    Friend WithEvents lblPassword As Label
    Friend WithEvents lnkRegister As LinkLabel
    Friend WithEvents lnkForgotPassword As LinkLabel
End Class
