<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSMTPSettingsAlerts
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSMTPSettingsAlerts))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.cmdVerifySMTP = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me._Line1_1 = New System.Windows.Forms.Label
        Me._Line1_0 = New System.Windows.Forms.Label
        Me._lblServer_0 = New System.Windows.Forms.Label
        Me._lblServer_1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkSMTPAuth = New System.Windows.Forms.CheckBox
        Me._lblServer_3 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me._lblServer_4 = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtOutput
        '
        Me.txtOutput.AcceptsReturn = True
        Me.txtOutput.AutoSize = False
        Me.txtOutput.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutput.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutput.Location = New System.Drawing.Point(8, 216)
        Me.txtOutput.MaxLength = 0
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ReadOnly = True
        Me.txtOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(408, 129)
        Me.txtOutput.TabIndex = 3
        Me.txtOutput.Text = ""
        '
        'txtServer
        '
        Me.txtServer.AcceptsReturn = True
        Me.txtServer.AutoSize = False
        Me.txtServer.BackColor = System.Drawing.SystemColors.Window
        Me.txtServer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtServer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtServer.Location = New System.Drawing.Point(8, 72)
        Me.txtServer.MaxLength = 0
        Me.txtServer.Name = "txtServer"
        Me.txtServer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtServer.Size = New System.Drawing.Size(193, 19)
        Me.txtServer.TabIndex = 0
        Me.txtServer.Text = ""
        '
        'txtPort
        '
        Me.txtPort.AcceptsReturn = True
        Me.txtPort.AutoSize = False
        Me.txtPort.BackColor = System.Drawing.SystemColors.Window
        Me.txtPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPort.Location = New System.Drawing.Point(208, 72)
        Me.txtPort.MaxLength = 0
        Me.txtPort.Name = "txtPort"
        Me.txtPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPort.Size = New System.Drawing.Size(49, 19)
        Me.txtPort.TabIndex = 1
        Me.txtPort.Text = "25"
        '
        'cmdVerifySMTP
        '
        Me.cmdVerifySMTP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVerifySMTP.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVerifySMTP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdVerifySMTP.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVerifySMTP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVerifySMTP.Location = New System.Drawing.Point(176, 360)
        Me.cmdVerifySMTP.Name = "cmdVerifySMTP"
        Me.cmdVerifySMTP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVerifySMTP.Size = New System.Drawing.Size(72, 25)
        Me.cmdVerifySMTP.TabIndex = 4
        Me.cmdVerifySMTP.Text = "&Verify"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(344, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(72, 25)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(344, 40)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(72, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 200)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(161, 17)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Diagnosic Output:"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(8, 16)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 15
        Me.Image1.TabStop = False
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.Color.White
        Me._Line1_1.Location = New System.Drawing.Point(48, 41)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(279, 1)
        Me._Line1_1.TabIndex = 16
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Line1_0.Location = New System.Drawing.Point(48, 40)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(279, 1)
        Me._Line1_0.TabIndex = 17
        '
        '_lblServer_0
        '
        Me._lblServer_0.AutoSize = True
        Me._lblServer_0.BackColor = System.Drawing.Color.Transparent
        Me._lblServer_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblServer_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblServer_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblServer_0.Location = New System.Drawing.Point(8, 56)
        Me._lblServer_0.Name = "_lblServer_0"
        Me._lblServer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblServer_0.Size = New System.Drawing.Size(39, 16)
        Me._lblServer_0.TabIndex = 13
        Me._lblServer_0.Text = "Server:"
        '
        '_lblServer_1
        '
        Me._lblServer_1.AutoSize = True
        Me._lblServer_1.BackColor = System.Drawing.Color.Transparent
        Me._lblServer_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblServer_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblServer_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblServer_1.Location = New System.Drawing.Point(208, 56)
        Me._lblServer_1.Name = "_lblServer_1"
        Me._lblServer_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblServer_1.Size = New System.Drawing.Size(27, 16)
        Me._lblServer_1.TabIndex = 9
        Me._lblServer_1.Text = "Port:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkSMTPAuth)
        Me.GroupBox1.Controls.Add(Me._lblServer_3)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Controls.Add(Me._lblServer_4)
        Me.GroupBox1.Controls.Add(Me.txtUsername)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 88)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Authentication"
        '
        'chkSMTPAuth
        '
        Me.chkSMTPAuth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSMTPAuth.Location = New System.Drawing.Point(8, 16)
        Me.chkSMTPAuth.Name = "chkSMTPAuth"
        Me.chkSMTPAuth.Size = New System.Drawing.Size(200, 24)
        Me.chkSMTPAuth.TabIndex = 12
        Me.chkSMTPAuth.Text = "This Server requires Authentication"
        '
        '_lblServer_3
        '
        Me._lblServer_3.AutoSize = True
        Me._lblServer_3.BackColor = System.Drawing.Color.Transparent
        Me._lblServer_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblServer_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblServer_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblServer_3.Location = New System.Drawing.Point(8, 40)
        Me._lblServer_3.Name = "_lblServer_3"
        Me._lblServer_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblServer_3.Size = New System.Drawing.Size(58, 16)
        Me._lblServer_3.TabIndex = 10
        Me._lblServer_3.Text = "Username:"
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.AutoSize = False
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Enabled = False
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword.Location = New System.Drawing.Point(208, 56)
        Me.txtPassword.MaxLength = 0
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.Size = New System.Drawing.Size(193, 19)
        Me.txtPassword.TabIndex = 8
        Me.txtPassword.Text = ""
        '
        '_lblServer_4
        '
        Me._lblServer_4.AutoSize = True
        Me._lblServer_4.BackColor = System.Drawing.Color.Transparent
        Me._lblServer_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblServer_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblServer_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblServer_4.Location = New System.Drawing.Point(208, 40)
        Me._lblServer_4.Name = "_lblServer_4"
        Me._lblServer_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblServer_4.Size = New System.Drawing.Size(55, 16)
        Me._lblServer_4.TabIndex = 11
        Me._lblServer_4.Text = "Password:"
        '
        'txtUsername
        '
        Me.txtUsername.AcceptsReturn = True
        Me.txtUsername.AutoSize = False
        Me.txtUsername.BackColor = System.Drawing.SystemColors.Window
        Me.txtUsername.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUsername.Enabled = False
        Me.txtUsername.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsername.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUsername.Location = New System.Drawing.Point(8, 56)
        Me.txtUsername.MaxLength = 0
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUsername.Size = New System.Drawing.Size(193, 19)
        Me.txtUsername.TabIndex = 7
        Me.txtUsername.Text = ""
        '
        'frmSMTPSettingsAlerts
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(424, 392)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me._lblServer_0)
        Me.Controls.Add(Me._lblServer_1)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.cmdVerifySMTP)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me._Line1_1)
        Me.Controls.Add(Me._Line1_0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(237, 254)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSMTPSettingsAlerts"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Alert SMTP Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtOutput As System.Windows.Forms.TextBox
	Public WithEvents cmdVerifySMTP As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Public WithEvents _lblServer_0 As System.Windows.Forms.Label
	Public WithEvents _lblServer_1 As System.Windows.Forms.Label
	Public WithEvents txtServer As System.Windows.Forms.TextBox
	Public WithEvents txtPort As System.Windows.Forms.TextBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSMTPAuth As System.Windows.Forms.CheckBox
	Public WithEvents _lblServer_3 As System.Windows.Forms.Label
	Public WithEvents txtPassword As System.Windows.Forms.TextBox
	Public WithEvents _lblServer_4 As System.Windows.Forms.Label
	Public WithEvents txtUsername As System.Windows.Forms.TextBox
#End Region 
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
End Class
