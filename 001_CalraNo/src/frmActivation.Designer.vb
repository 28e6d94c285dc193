Partial Class frmActivation
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer

	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmActivation))
		Me.cmdActivate = New System.Windows.Forms.Button
		Me.cmdPurchase = New System.Windows.Forms.Button
		Me.LicTypeCbo = New System.Windows.Forms.ComboBox
		Me.OKButton = New System.Windows.Forms.Button
		Me.VerLbl0 = New System.Windows.Forms.Label
		Me.VerLbl1 = New System.Windows.Forms.Label
		Me.ProgID = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtLic5 = New System.Windows.Forms.TextBox
		Me.txtLic4 = New System.Windows.Forms.TextBox
		Me.txtLic3 = New System.Windows.Forms.TextBox
		Me.txtLic2 = New System.Windows.Forms.TextBox
		Me.txtLic1 = New System.Windows.Forms.TextBox
		Me.lblActKey = New System.Windows.Forms.Label
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.mnuHiddenChangeServer = New System.Windows.Forms.MenuItem
		Me.picIcon = New System.Windows.Forms.PictureBox
		Me._Line1_1 = New System.Windows.Forms.Label
		Me._Line1_0 = New System.Windows.Forms.Label
		Me.imgIcons = New System.Windows.Forms.ImageList(Me.components)
		Me.svcControlARX = New System.ServiceProcess.ServiceController
		Me.SuspendLayout()
		'
		'cmdActivate
		'
		Me.cmdActivate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdActivate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdActivate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdActivate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdActivate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdActivate.Location = New System.Drawing.Point(400, 72)
		Me.cmdActivate.Name = "cmdActivate"
		Me.cmdActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdActivate.Size = New System.Drawing.Size(72, 25)
		Me.cmdActivate.TabIndex = 21
		Me.cmdActivate.Text = "&Activate"
		'
		'cmdPurchase
		'
		Me.cmdPurchase.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPurchase.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPurchase.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdPurchase.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPurchase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPurchase.Location = New System.Drawing.Point(400, 40)
		Me.cmdPurchase.Name = "cmdPurchase"
		Me.cmdPurchase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPurchase.Size = New System.Drawing.Size(72, 25)
		Me.cmdPurchase.TabIndex = 20
		Me.cmdPurchase.Text = "&Purchase"
		'
		'LicTypeCbo
		'
		Me.LicTypeCbo.BackColor = System.Drawing.SystemColors.Window
		Me.LicTypeCbo.Cursor = System.Windows.Forms.Cursors.Default
		Me.LicTypeCbo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.LicTypeCbo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LicTypeCbo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LicTypeCbo.Location = New System.Drawing.Point(96, 64)
		Me.LicTypeCbo.Name = "LicTypeCbo"
		Me.LicTypeCbo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LicTypeCbo.Size = New System.Drawing.Size(177, 22)
		Me.LicTypeCbo.Sorted = True
		Me.LicTypeCbo.TabIndex = 1
		'
		'OKButton
		'
		Me.OKButton.BackColor = System.Drawing.SystemColors.Control
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.OKButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Location = New System.Drawing.Point(400, 8)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(72, 25)
		Me.OKButton.TabIndex = 19
		Me.OKButton.Text = "&Close"
		'
		'VerLbl0
		'
		Me.VerLbl0.AutoSize = True
		Me.VerLbl0.BackColor = System.Drawing.SystemColors.Control
		Me.VerLbl0.Cursor = System.Windows.Forms.Cursors.Default
		Me.VerLbl0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.VerLbl0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.VerLbl0.Location = New System.Drawing.Point(96, 16)
		Me.VerLbl0.Name = "VerLbl0"
		Me.VerLbl0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.VerLbl0.Size = New System.Drawing.Size(110, 18)
		Me.VerLbl0.TabIndex = 28
		Me.VerLbl0.Text = "This connector is:"
		'
		'VerLbl1
		'
		Me.VerLbl1.AutoSize = True
		Me.VerLbl1.BackColor = System.Drawing.SystemColors.Control
		Me.VerLbl1.Cursor = System.Windows.Forms.Cursors.Default
		Me.VerLbl1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.VerLbl1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.VerLbl1.Location = New System.Drawing.Point(216, 16)
		Me.VerLbl1.Name = "VerLbl1"
		Me.VerLbl1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.VerLbl1.Size = New System.Drawing.Size(151, 18)
		Me.VerLbl1.TabIndex = 27
		Me.VerLbl1.Text = "Deactivated/Evaluation"
		'
		'ProgID
		'
		Me.ProgID.AutoSize = True
		Me.ProgID.BackColor = System.Drawing.Color.Transparent
		Me.ProgID.Cursor = System.Windows.Forms.Cursors.Default
		Me.ProgID.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ProgID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ProgID.Location = New System.Drawing.Point(8, 152)
		Me.ProgID.Name = "ProgID"
		Me.ProgID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ProgID.Size = New System.Drawing.Size(196, 16)
		Me.ProgID.TabIndex = 24
		Me.ProgID.Text = "Product ID: 0000000000000000000000"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 68)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(79, 16)
		Me.Label2.TabIndex = 22
		Me.Label2.Text = "Activation type:"
		'
		'txtLic5
		'
		Me.txtLic5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLic5.Location = New System.Drawing.Point(328, 120)
		Me.txtLic5.Name = "txtLic5"
		Me.txtLic5.Size = New System.Drawing.Size(72, 26)
		Me.txtLic5.TabIndex = 18
		Me.txtLic5.Text = ""
		'
		'txtLic4
		'
		Me.txtLic4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLic4.Location = New System.Drawing.Point(248, 120)
		Me.txtLic4.Name = "txtLic4"
		Me.txtLic4.Size = New System.Drawing.Size(72, 26)
		Me.txtLic4.TabIndex = 17
		Me.txtLic4.Text = ""
		'
		'txtLic3
		'
		Me.txtLic3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLic3.Location = New System.Drawing.Point(168, 120)
		Me.txtLic3.Name = "txtLic3"
		Me.txtLic3.Size = New System.Drawing.Size(72, 26)
		Me.txtLic3.TabIndex = 16
		Me.txtLic3.Text = ""
		'
		'txtLic2
		'
		Me.txtLic2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLic2.Location = New System.Drawing.Point(88, 120)
		Me.txtLic2.Name = "txtLic2"
		Me.txtLic2.Size = New System.Drawing.Size(72, 26)
		Me.txtLic2.TabIndex = 15
		Me.txtLic2.Text = ""
		'
		'txtLic1
		'
		Me.txtLic1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLic1.Location = New System.Drawing.Point(8, 120)
		Me.txtLic1.Name = "txtLic1"
		Me.txtLic1.Size = New System.Drawing.Size(72, 26)
		Me.txtLic1.TabIndex = 14
		Me.txtLic1.Text = ""
		'
		'lblActKey
		'
		Me.lblActKey.AutoSize = True
		Me.lblActKey.Location = New System.Drawing.Point(8, 104)
		Me.lblActKey.Name = "lblActKey"
		Me.lblActKey.Size = New System.Drawing.Size(77, 16)
		Me.lblActKey.TabIndex = 36
		Me.lblActKey.Text = "Activation Key:"
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHiddenChangeServer})
		Me.MenuItem1.Text = "_Hidden"
		Me.MenuItem1.Visible = False
		'
		'mnuHiddenChangeServer
		'
		Me.mnuHiddenChangeServer.Index = 0
		Me.mnuHiddenChangeServer.Shortcut = System.Windows.Forms.Shortcut.CtrlShift0
		Me.mnuHiddenChangeServer.Text = "Change Server && Port"
		Me.mnuHiddenChangeServer.Visible = False
		'
		'picIcon
		'
		Me.picIcon.Cursor = System.Windows.Forms.Cursors.Default
		Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
		Me.picIcon.Location = New System.Drawing.Point(8, 16)
		Me.picIcon.Name = "picIcon"
		Me.picIcon.Size = New System.Drawing.Size(32, 32)
		Me.picIcon.TabIndex = 37
		Me.picIcon.TabStop = False
		'
		'_Line1_1
		'
		Me._Line1_1.BackColor = System.Drawing.Color.White
		Me._Line1_1.Location = New System.Drawing.Point(48, 40)
		Me._Line1_1.Name = "_Line1_1"
		Me._Line1_1.Size = New System.Drawing.Size(325, 1)
		Me._Line1_1.TabIndex = 38
		'
		'_Line1_0
		'
		Me._Line1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me._Line1_0.Location = New System.Drawing.Point(48, 40)
		Me._Line1_0.Name = "_Line1_0"
		Me._Line1_0.Size = New System.Drawing.Size(325, 1)
		Me._Line1_0.TabIndex = 39
		'
		'imgIcons
		'
		Me.imgIcons.ImageSize = New System.Drawing.Size(32, 32)
		Me.imgIcons.ImageStream = CType(resources.GetObject("imgIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imgIcons.TransparentColor = System.Drawing.Color.Transparent
		'
		'svcControlARX
		'
		Me.svcControlARX.ServiceName = "PELRINEX"
		'
		'frmActivation
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(484, 158)
		Me.Controls.Add(Me.picIcon)
		Me.Controls.Add(Me._Line1_0)
		Me.Controls.Add(Me.lblActKey)
		Me.Controls.Add(Me.txtLic5)
		Me.Controls.Add(Me.txtLic4)
		Me.Controls.Add(Me.txtLic3)
		Me.Controls.Add(Me.txtLic2)
		Me.Controls.Add(Me.txtLic1)
		Me.Controls.Add(Me.VerLbl0)
		Me.Controls.Add(Me.VerLbl1)
		Me.Controls.Add(Me.ProgID)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.cmdActivate)
		Me.Controls.Add(Me.cmdPurchase)
		Me.Controls.Add(Me.LicTypeCbo)
		Me.Controls.Add(Me.OKButton)
		Me.Controls.Add(Me._Line1_1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(254, 155)
		Me.MaximizeBox = False
		Me.Menu = Me.MainMenu1
		Me.MinimizeBox = False
		Me.Name = "frmActivation"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Activation"
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents LicTypeCbo As System.Windows.Forms.ComboBox
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents ProgID As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents VerLbl0 As System.Windows.Forms.Label
	Public WithEvents VerLbl1 As System.Windows.Forms.Label
	Friend WithEvents txtLic5 As System.Windows.Forms.TextBox
	Public WithEvents cmdActivate As System.Windows.Forms.Button
	Public WithEvents cmdPurchase As System.Windows.Forms.Button
	Friend WithEvents txtLic4 As System.Windows.Forms.TextBox
	Friend WithEvents txtLic3 As System.Windows.Forms.TextBox
	Friend WithEvents txtLic2 As System.Windows.Forms.TextBox
	Friend WithEvents txtLic1 As System.Windows.Forms.TextBox
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHiddenChangeServer As System.Windows.Forms.MenuItem
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Friend WithEvents imgIcons As System.Windows.Forms.ImageList
	Public WithEvents picIcon As System.Windows.Forms.PictureBox
	Friend WithEvents lblActKey As System.Windows.Forms.Label
	Friend WithEvents svcControlARX As System.ServiceProcess.ServiceController
#End Region 
End Class
