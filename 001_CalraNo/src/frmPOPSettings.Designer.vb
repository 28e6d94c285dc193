Partial Class frmPOPSettings
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPOPSettings))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdVerifyPOP = New System.Windows.Forms.Button
        Me.MailHostChkBox = New System.Windows.Forms.CheckBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Cancel = New System.Windows.Forms.Button
        Me.OKBut = New System.Windows.Forms.Button
        Me.txtRemoteUserDomain = New System.Windows.Forms.TextBox
        Me.txtPassword2 = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.txtAccountName = New System.Windows.Forms.TextBox
        Me.GlobalChkBox = New System.Windows.Forms.CheckBox
        Me._NameLbl_4 = New System.Windows.Forms.Label
        Me._NameLbl_5 = New System.Windows.Forms.Label
        Me.lblUser = New System.Windows.Forms.Label
        Me._NameLbl_3 = New System.Windows.Forms.Label
        Me._NameLbl_2 = New System.Windows.Forms.Label
        Me._NameLbl_1 = New System.Windows.Forms.Label
        Me._NameLbl_0 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me._Line1_1 = New System.Windows.Forms.Label
        Me._Line1_0 = New System.Windows.Forms.Label
        Me.chkDisabled = New System.Windows.Forms.CheckBox
        Me.chkRemember = New System.Windows.Forms.CheckBox
        Me.groupStore = New System.Windows.Forms.GroupBox
        Me.cmdReset = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDays = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPrefix = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.groupStore.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdVerifyPOP
        '
        Me.cmdVerifyPOP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVerifyPOP.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVerifyPOP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdVerifyPOP.Font = New System.Drawing.Font("Arial", 8!)
        Me.cmdVerifyPOP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVerifyPOP.Location = New System.Drawing.Point(520, 72)
        Me.cmdVerifyPOP.Name = "cmdVerifyPOP"
        Me.cmdVerifyPOP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVerifyPOP.Size = New System.Drawing.Size(72, 25)
        Me.cmdVerifyPOP.TabIndex = 14
        Me.cmdVerifyPOP.Text = "&Verify"
        '
        'MailHostChkBox
        '
        Me.MailHostChkBox.BackColor = System.Drawing.SystemColors.Control
        Me.MailHostChkBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.MailHostChkBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MailHostChkBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MailHostChkBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MailHostChkBox.Location = New System.Drawing.Point(8, 16)
        Me.MailHostChkBox.Name = "MailHostChkBox"
        Me.MailHostChkBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MailHostChkBox.Size = New System.Drawing.Size(120, 17)
        Me.MailHostChkBox.TabIndex = 8
        Me.MailHostChkBox.Text = "Keep Mail on Host"
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.AutoSize = False
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(176, 80)
        Me.txtUserName.MaxLength = 0
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(184, 19)
        Me.txtUserName.TabIndex = 2
        Me.txtUserName.Text = ""
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.Enabled = False
        Me.Combo1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(176, 176)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(184, 22)
        Me.Combo1.TabIndex = 5
        Me.Combo1.Text = "Basic Authentication"
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cancel.Location = New System.Drawing.Point(520, 40)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cancel.Size = New System.Drawing.Size(72, 25)
        Me.Cancel.TabIndex = 13
        Me.Cancel.Text = "&Cancel"
        '
        'OKBut
        '
        Me.OKBut.BackColor = System.Drawing.SystemColors.Control
        Me.OKBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKBut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKBut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKBut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKBut.Location = New System.Drawing.Point(520, 8)
        Me.OKBut.Name = "OKBut"
        Me.OKBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKBut.Size = New System.Drawing.Size(72, 25)
        Me.OKBut.TabIndex = 12
        Me.OKBut.Text = "&OK"
        '
        'txtRemoteUserDomain
        '
        Me.txtRemoteUserDomain.AcceptsReturn = True
        Me.txtRemoteUserDomain.AutoSize = False
        Me.txtRemoteUserDomain.BackColor = System.Drawing.SystemColors.Window
        Me.txtRemoteUserDomain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRemoteUserDomain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemoteUserDomain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRemoteUserDomain.Location = New System.Drawing.Point(176, 232)
        Me.txtRemoteUserDomain.MaxLength = 0
        Me.txtRemoteUserDomain.Name = "txtRemoteUserDomain"
        Me.txtRemoteUserDomain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRemoteUserDomain.Size = New System.Drawing.Size(184, 19)
        Me.txtRemoteUserDomain.TabIndex = 7
        Me.txtRemoteUserDomain.Text = ""
        '
        'txtPassword2
        '
        Me.txtPassword2.AcceptsReturn = True
        Me.txtPassword2.AutoSize = False
        Me.txtPassword2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword2.Location = New System.Drawing.Point(176, 144)
        Me.txtPassword2.MaxLength = 0
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword2.Size = New System.Drawing.Size(184, 19)
        Me.txtPassword2.TabIndex = 4
        Me.txtPassword2.Text = ""
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.AutoSize = False
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword.Location = New System.Drawing.Point(176, 112)
        Me.txtPassword.MaxLength = 0
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.Size = New System.Drawing.Size(184, 19)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.Text = ""
        '
        'txtServer
        '
        Me.txtServer.AcceptsReturn = True
        Me.txtServer.AutoSize = False
        Me.txtServer.BackColor = System.Drawing.SystemColors.Window
        Me.txtServer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtServer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtServer.Location = New System.Drawing.Point(176, 48)
        Me.txtServer.MaxLength = 0
        Me.txtServer.Name = "txtServer"
        Me.txtServer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtServer.Size = New System.Drawing.Size(184, 19)
        Me.txtServer.TabIndex = 1
        Me.txtServer.Text = ""
        '
        'txtAccountName
        '
        Me.txtAccountName.AcceptsReturn = True
        Me.txtAccountName.AutoSize = False
        Me.txtAccountName.BackColor = System.Drawing.SystemColors.Window
        Me.txtAccountName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAccountName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAccountName.Location = New System.Drawing.Point(176, 16)
        Me.txtAccountName.MaxLength = 0
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAccountName.Size = New System.Drawing.Size(184, 19)
        Me.txtAccountName.TabIndex = 0
        Me.txtAccountName.Text = ""
        '
        'GlobalChkBox
        '
        Me.GlobalChkBox.BackColor = System.Drawing.SystemColors.Control
        Me.GlobalChkBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.GlobalChkBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GlobalChkBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GlobalChkBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GlobalChkBox.Location = New System.Drawing.Point(8, 208)
        Me.GlobalChkBox.Name = "GlobalChkBox"
        Me.GlobalChkBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GlobalChkBox.Size = New System.Drawing.Size(145, 17)
        Me.GlobalChkBox.TabIndex = 6
        Me.GlobalChkBox.Text = "Global ISP Mail Host"
        '
        '_NameLbl_4
        '
        Me._NameLbl_4.AutoSize = True
        Me._NameLbl_4.BackColor = System.Drawing.Color.Transparent
        Me._NameLbl_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._NameLbl_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._NameLbl_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._NameLbl_4.Location = New System.Drawing.Point(8, 144)
        Me._NameLbl_4.Name = "_NameLbl_4"
        Me._NameLbl_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._NameLbl_4.Size = New System.Drawing.Size(97, 16)
        Me._NameLbl_4.TabIndex = 18
        Me._NameLbl_4.Text = "Confirm Password:"
        '
        '_NameLbl_5
        '
        Me._NameLbl_5.AutoSize = True
        Me._NameLbl_5.BackColor = System.Drawing.Color.Transparent
        Me._NameLbl_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._NameLbl_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._NameLbl_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._NameLbl_5.Location = New System.Drawing.Point(8, 176)
        Me._NameLbl_5.Name = "_NameLbl_5"
        Me._NameLbl_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._NameLbl_5.Size = New System.Drawing.Size(116, 16)
        Me._NameLbl_5.TabIndex = 17
        Me._NameLbl_5.Text = "Authentication Method:"
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.BackColor = System.Drawing.Color.Transparent
        Me.lblUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUser.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUser.Location = New System.Drawing.Point(8, 232)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUser.Size = New System.Drawing.Size(156, 16)
        Me.lblUser.TabIndex = 16
        Me.lblUser.Text = "Exchange User/Email Address:"
        '
        '_NameLbl_3
        '
        Me._NameLbl_3.AutoSize = True
        Me._NameLbl_3.BackColor = System.Drawing.Color.Transparent
        Me._NameLbl_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._NameLbl_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._NameLbl_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._NameLbl_3.Location = New System.Drawing.Point(8, 112)
        Me._NameLbl_3.Name = "_NameLbl_3"
        Me._NameLbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._NameLbl_3.Size = New System.Drawing.Size(55, 16)
        Me._NameLbl_3.TabIndex = 15
        Me._NameLbl_3.Text = "Password:"
        '
        '_NameLbl_2
        '
        Me._NameLbl_2.AutoSize = True
        Me._NameLbl_2.BackColor = System.Drawing.Color.Transparent
        Me._NameLbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._NameLbl_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._NameLbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._NameLbl_2.Location = New System.Drawing.Point(8, 80)
        Me._NameLbl_2.Name = "_NameLbl_2"
        Me._NameLbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._NameLbl_2.Size = New System.Drawing.Size(58, 16)
        Me._NameLbl_2.TabIndex = 14
        Me._NameLbl_2.Text = "Username:"
        '
        '_NameLbl_1
        '
        Me._NameLbl_1.AutoSize = True
        Me._NameLbl_1.BackColor = System.Drawing.Color.Transparent
        Me._NameLbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._NameLbl_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._NameLbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._NameLbl_1.Location = New System.Drawing.Point(8, 48)
        Me._NameLbl_1.Name = "_NameLbl_1"
        Me._NameLbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._NameLbl_1.Size = New System.Drawing.Size(63, 16)
        Me._NameLbl_1.TabIndex = 13
        Me._NameLbl_1.Text = "Mail Server:"
        '
        '_NameLbl_0
        '
        Me._NameLbl_0.AutoSize = True
        Me._NameLbl_0.BackColor = System.Drawing.Color.Transparent
        Me._NameLbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._NameLbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._NameLbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._NameLbl_0.Location = New System.Drawing.Point(8, 16)
        Me._NameLbl_0.Name = "_NameLbl_0"
        Me._NameLbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._NameLbl_0.Size = New System.Drawing.Size(79, 16)
        Me._NameLbl_0.TabIndex = 12
        Me._NameLbl_0.Text = "Account Name:"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(8, 16)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 21
        Me.Image1.TabStop = False
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.Color.White
        Me._Line1_1.Location = New System.Drawing.Point(48, 40)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(279, 1)
        Me._Line1_1.TabIndex = 22
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Line1_0.Location = New System.Drawing.Point(48, 40)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(279, 1)
        Me._Line1_0.TabIndex = 23
        '
        'chkDisabled
        '
        Me.chkDisabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDisabled.Location = New System.Drawing.Point(8, 56)
        Me.chkDisabled.Name = "chkDisabled"
        Me.chkDisabled.Size = New System.Drawing.Size(344, 24)
        Me.chkDisabled.TabIndex = 24
        Me.chkDisabled.Text = "Account Disabled"
        '
        'chkRemember
        '
        Me.chkRemember.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRemember.Location = New System.Drawing.Point(8, 16)
        Me.chkRemember.Name = "chkRemember"
        Me.chkRemember.Size = New System.Drawing.Size(176, 40)
        Me.chkRemember.TabIndex = 9
        Me.chkRemember.Text = "Remember messages that were downloaded"
        '
        'groupStore
        '
        Me.groupStore.Controls.Add(Me.cmdReset)
        Me.groupStore.Controls.Add(Me.Label2)
        Me.groupStore.Controls.Add(Me.Label1)
        Me.groupStore.Controls.Add(Me.txtDays)
        Me.groupStore.Controls.Add(Me.chkRemember)
        Me.groupStore.Enabled = False
        Me.groupStore.Location = New System.Drawing.Point(8, 40)
        Me.groupStore.Name = "groupStore"
        Me.groupStore.Size = New System.Drawing.Size(192, 96)
        Me.groupStore.TabIndex = 26
        Me.groupStore.TabStop = False
        '
        'cmdReset
        '
        Me.cmdReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdReset.Location = New System.Drawing.Point(59, 64)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.TabIndex = 10
        Me.cmdReset.Text = "&Reset Cache"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(160, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "days"
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Keep Messages for"
        Me.Label1.Visible = False
        '
        'txtDays
        '
        Me.txtDays.Location = New System.Drawing.Point(112, 88)
        Me.txtDays.Name = "txtDays"
        Me.txtDays.Size = New System.Drawing.Size(40, 20)
        Me.txtDays.TabIndex = 0
        Me.txtDays.Text = ""
        Me.txtDays.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtPrefix)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(384, 256)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 80)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Advanced Setup"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Prefix"
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(8, 32)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(192, 20)
        Me.txtPrefix.TabIndex = 11
        Me.txtPrefix.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me._NameLbl_2)
        Me.GroupBox2.Controls.Add(Me._NameLbl_3)
        Me.GroupBox2.Controls.Add(Me.lblUser)
        Me.GroupBox2.Controls.Add(Me.Combo1)
        Me.GroupBox2.Controls.Add(Me._NameLbl_5)
        Me.GroupBox2.Controls.Add(Me._NameLbl_4)
        Me.GroupBox2.Controls.Add(Me.GlobalChkBox)
        Me.GroupBox2.Controls.Add(Me.txtAccountName)
        Me.GroupBox2.Controls.Add(Me.txtUserName)
        Me.GroupBox2.Controls.Add(Me.txtServer)
        Me.GroupBox2.Controls.Add(Me.txtPassword)
        Me.GroupBox2.Controls.Add(Me.txtPassword2)
        Me.GroupBox2.Controls.Add(Me._NameLbl_0)
        Me.GroupBox2.Controls.Add(Me.txtRemoteUserDomain)
        Me.GroupBox2.Controls.Add(Me._NameLbl_1)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 256)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Standard Setup"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.groupStore)
        Me.GroupBox3.Controls.Add(Me.MailHostChkBox)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(384, 104)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(208, 144)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Diagnostics"
        '
        'frmPOPSettings
        '
        Me.AcceptButton = Me.OKBut
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(602, 338)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkDisabled)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me._Line1_0)
        Me.Controls.Add(Me.cmdVerifyPOP)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OKBut)
        Me.Controls.Add(Me._Line1_1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(290, 195)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOPSettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Account Properties"
        Me.groupStore.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
    Public WithEvents cmdVerifyPOP As System.Windows.Forms.Button
    Public WithEvents MailHostChkBox As System.Windows.Forms.CheckBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Cancel As System.Windows.Forms.Button
    Public WithEvents OKBut As System.Windows.Forms.Button
    Public WithEvents GlobalChkBox As System.Windows.Forms.CheckBox
    Public WithEvents _NameLbl_4 As System.Windows.Forms.Label
    Public WithEvents _NameLbl_5 As System.Windows.Forms.Label
    Public WithEvents _NameLbl_3 As System.Windows.Forms.Label
    Public WithEvents _NameLbl_2 As System.Windows.Forms.Label
    Public WithEvents _NameLbl_1 As System.Windows.Forms.Label
    Public WithEvents _NameLbl_0 As System.Windows.Forms.Label
    Public WithEvents lblUser As System.Windows.Forms.Label
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents txtPassword2 As System.Windows.Forms.TextBox
    Public WithEvents txtPassword As System.Windows.Forms.TextBox
    Public WithEvents txtServer As System.Windows.Forms.TextBox
    Public WithEvents txtAccountName As System.Windows.Forms.TextBox
    Public WithEvents txtRemoteUserDomain As System.Windows.Forms.TextBox
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents _Line1_1 As System.Windows.Forms.Label
    Public WithEvents _Line1_0 As System.Windows.Forms.Label
    Friend WithEvents chkDisabled As System.Windows.Forms.CheckBox
    Friend WithEvents txtDays As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents groupStore As System.Windows.Forms.GroupBox
    Friend WithEvents chkRemember As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
End Class
