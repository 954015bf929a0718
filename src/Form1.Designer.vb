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
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        Label4 = New Label()
        LinkLabel1 = New LinkLabel()
        LinkLabel2 = New LinkLabel()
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
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Segoe UI", 48F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = Color.White
        Label1.Location = New Point(100, 3)
        Label1.Name = "Label1"
        Label1.Size = New Size(234, 86)
        Label1.TabIndex = 7
        Label1.Text = "LOGIN"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New Font("Dubai", 8.999999F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label2.ForeColor = Color.White
        Label2.Location = New Point(110, 89)
        Label2.Name = "Label2"
        Label2.Size = New Size(214, 21)
        Label2.TabIndex = 8
        Label2.Text = "Please Enter Your Email And Password"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.ForeColor = Color.White
        Label3.Location = New Point(28, 142)
        Label3.Name = "Label3"
        Label3.Size = New Size(106, 15)
        Label3.TabIndex = 9
        Label3.Text = "Username / Email :"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.ForeColor = Color.White
        Label4.Location = New Point(28, 199)
        Label4.Name = "Label4"
        Label4.Size = New Size(63, 15)
        Label4.TabIndex = 10
        Label4.Text = "Password :"
        ' 
        ' LinkLabel1
        ' 
        LinkLabel1.AutoSize = True
        LinkLabel1.LinkColor = Color.Gray
        LinkLabel1.Location = New Point(25, 340)
        LinkLabel1.Name = "LinkLabel1"
        LinkLabel1.Size = New Size(97, 15)
        LinkLabel1.TabIndex = 11
        LinkLabel1.TabStop = True
        LinkLabel1.Text = "Register Account"
        ' 
        ' LinkLabel2
        ' 
        LinkLabel2.AutoSize = True
        LinkLabel2.LinkColor = Color.Gray
        LinkLabel2.Location = New Point(301, 257)
        LinkLabel2.Name = "LinkLabel2"
        LinkLabel2.Size = New Size(94, 15)
        LinkLabel2.TabIndex = 12
        LinkLabel2.TabStop = True
        LinkLabel2.Text = "Forget Password"
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(54), CByte(54), CByte(54))
        BackgroundImageLayout = ImageLayout.None
        ClientSize = New Size(426, 361)
        Controls.Add(LinkLabel2)
        Controls.Add(LinkLabel1)
        Controls.Add(Label4)
        Controls.Add(Label3)
        Controls.Add(Label2)
        Controls.Add(Label1)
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
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents LinkLabel2 As LinkLabel
End Class
