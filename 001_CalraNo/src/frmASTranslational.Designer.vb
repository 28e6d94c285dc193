<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmASTranslational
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
	Public WithEvents OptionFail2 As System.Windows.Forms.RadioButton
	Friend WithEvents chkTransNonUS As System.Windows.Forms.CheckBox
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Public WithEvents OptionFail0 As System.Windows.Forms.RadioButton
	Friend WithEvents chkTransSymbols As System.Windows.Forms.CheckBox
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents OptionFail3 As System.Windows.Forms.RadioButton
	Public WithEvents OptionFail1 As System.Windows.Forms.RadioButton
	Friend WithEvents cboList As System.Windows.Forms.ComboBox
	Public WithEvents chkKeywordEnabled As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents OptionFail4 As System.Windows.Forms.RadioButton
	Friend WithEvents trackThres As System.Windows.Forms.TrackBar
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Friend WithEvents chkRemoveNumbers As System.Windows.Forms.CheckBox
	Public WithEvents _Line1_2 As System.Windows.Forms.Label
	Friend WithEvents chkRemoveSpaces As System.Windows.Forms.CheckBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents HelpProvider As System.Windows.Forms.HelpProvider
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents chkRemoveSymbols As System.Windows.Forms.CheckBox

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmASTranslational))
		Me.CancelButton_Renamed = New System.Windows.Forms.Button
		Me.OKButton = New System.Windows.Forms.Button
		Me.OptionFail4 = New System.Windows.Forms.RadioButton
		Me.Label4 = New System.Windows.Forms.Label
		Me.cboList = New System.Windows.Forms.ComboBox
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.trackThres = New System.Windows.Forms.TrackBar
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.chkTransNonUS = New System.Windows.Forms.CheckBox
		Me.chkTransSymbols = New System.Windows.Forms.CheckBox
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.chkRemoveSymbols = New System.Windows.Forms.CheckBox
		Me.chkRemoveSpaces = New System.Windows.Forms.CheckBox
		Me.chkRemoveNumbers = New System.Windows.Forms.CheckBox
		Me.Label2 = New System.Windows.Forms.Label
		Me._Line1_0 = New System.Windows.Forms.Label
		Me.chkKeywordEnabled = New System.Windows.Forms.CheckBox
		Me.OptionFail0 = New System.Windows.Forms.RadioButton
		Me.OptionFail1 = New System.Windows.Forms.RadioButton
		Me.OptionFail2 = New System.Windows.Forms.RadioButton
		Me.OptionFail3 = New System.Windows.Forms.RadioButton
		Me.Image1 = New System.Windows.Forms.PictureBox
		Me._Line1_1 = New System.Windows.Forms.Label
		Me._Line1_2 = New System.Windows.Forms.Label
		Me.HelpProvider = New System.Windows.Forms.HelpProvider
		Me.GroupBox3.SuspendLayout()
		CType(Me.trackThres, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'CancelButton_Renamed
		'
		Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButton_Renamed.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(424, 40)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(72, 25)
		Me.CancelButton_Renamed.TabIndex = 15
		Me.CancelButton_Renamed.Text = "&Cancel"
		'
		'OKButton
		'
		Me.OKButton.BackColor = System.Drawing.SystemColors.Control
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.OKButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Location = New System.Drawing.Point(424, 8)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(72, 25)
		Me.OKButton.TabIndex = 0
		Me.OKButton.Text = "&OK"
		'
		'OptionFail4
		'
		Me.OptionFail4.BackColor = System.Drawing.SystemColors.Control
		Me.OptionFail4.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionFail4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.OptionFail4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptionFail4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionFail4.Location = New System.Drawing.Point(280, 304)
		Me.OptionFail4.Name = "OptionFail4"
		Me.OptionFail4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptionFail4.Size = New System.Drawing.Size(193, 16)
		Me.OptionFail4.TabIndex = 22
		Me.OptionFail4.TabStop = True
		Me.OptionFail4.Text = "Add ""[SPAM]"" to subject line"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(16, 288)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(91, 16)
		Me.Label4.TabIndex = 21
		Me.Label4.Text = "Use keyword List:"
		'
		'cboList
		'
		Me.cboList.Items.AddRange(New Object() {"All Keyword Lists", "Keywords", "Auto Keywords"})
		Me.cboList.Location = New System.Drawing.Point(16, 304)
		Me.cboList.Name = "cboList"
		Me.cboList.Size = New System.Drawing.Size(200, 22)
		Me.cboList.TabIndex = 20
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.Label3)
		Me.GroupBox3.Controls.Add(Me.Label1)
		Me.GroupBox3.Controls.Add(Me.trackThres)
		Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox3.Location = New System.Drawing.Point(272, 88)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(208, 72)
		Me.GroupBox3.TabIndex = 18
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Filter Threshold"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(168, 48)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(24, 16)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "Low"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(16, 48)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(27, 16)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "High"
		'
		'trackThres
		'
		Me.trackThres.Location = New System.Drawing.Point(8, 16)
		Me.trackThres.Name = "trackThres"
		Me.trackThres.Size = New System.Drawing.Size(192, 45)
		Me.trackThres.TabIndex = 0
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.chkTransNonUS)
		Me.GroupBox2.Controls.Add(Me.chkTransSymbols)
		Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox2.Location = New System.Drawing.Point(16, 216)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(200, 72)
		Me.GroupBox2.TabIndex = 17
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Translate"
		'
		'chkTransNonUS
		'
		Me.chkTransNonUS.Location = New System.Drawing.Point(16, 16)
		Me.chkTransNonUS.Name = "chkTransNonUS"
		Me.chkTransNonUS.Size = New System.Drawing.Size(160, 24)
		Me.chkTransNonUS.TabIndex = 1
		Me.chkTransNonUS.Text = "Non-US Characters"
		'
		'chkTransSymbols
		'
		Me.chkTransSymbols.Location = New System.Drawing.Point(16, 40)
		Me.chkTransSymbols.Name = "chkTransSymbols"
		Me.chkTransSymbols.Size = New System.Drawing.Size(160, 24)
		Me.chkTransSymbols.TabIndex = 0
		Me.chkTransSymbols.Text = "Symbols"
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.chkRemoveSymbols)
		Me.GroupBox1.Controls.Add(Me.chkRemoveSpaces)
		Me.GroupBox1.Controls.Add(Me.chkRemoveNumbers)
		Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox1.Location = New System.Drawing.Point(16, 112)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(200, 96)
		Me.GroupBox1.TabIndex = 16
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Remove"
		'
		'chkRemoveSymbols
		'
		Me.chkRemoveSymbols.Location = New System.Drawing.Point(16, 64)
		Me.chkRemoveSymbols.Name = "chkRemoveSymbols"
		Me.chkRemoveSymbols.Size = New System.Drawing.Size(160, 24)
		Me.chkRemoveSymbols.TabIndex = 16
		Me.chkRemoveSymbols.Text = "Symbols"
		'
		'chkRemoveSpaces
		'
		Me.chkRemoveSpaces.Location = New System.Drawing.Point(16, 16)
		Me.chkRemoveSpaces.Name = "chkRemoveSpaces"
		Me.chkRemoveSpaces.Size = New System.Drawing.Size(160, 24)
		Me.chkRemoveSpaces.TabIndex = 14
		Me.chkRemoveSpaces.Text = "HTML"
		'
		'chkRemoveNumbers
		'
		Me.chkRemoveNumbers.Location = New System.Drawing.Point(16, 40)
		Me.chkRemoveNumbers.Name = "chkRemoveNumbers"
		Me.chkRemoveNumbers.Size = New System.Drawing.Size(160, 24)
		Me.chkRemoveNumbers.TabIndex = 15
		Me.chkRemoveNumbers.Text = "Numbers"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(272, 160)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(181, 16)
		Me.Label2.TabIndex = 12
		Me.Label2.Text = "If message exceeds threshold, then:"
		'
		'_Line1_0
		'
		Me._Line1_0.BackColor = System.Drawing.SystemColors.WindowText
		Me._Line1_0.Location = New System.Drawing.Point(264, 96)
		Me._Line1_0.Name = "_Line1_0"
		Me._Line1_0.Size = New System.Drawing.Size(1, 232)
		Me._Line1_0.TabIndex = 13
		'
		'chkKeywordEnabled
		'
		Me.chkKeywordEnabled.BackColor = System.Drawing.SystemColors.Control
		Me.chkKeywordEnabled.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkKeywordEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkKeywordEnabled.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkKeywordEnabled.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkKeywordEnabled.Location = New System.Drawing.Point(16, 88)
		Me.chkKeywordEnabled.Name = "chkKeywordEnabled"
		Me.chkKeywordEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkKeywordEnabled.Size = New System.Drawing.Size(232, 17)
		Me.chkKeywordEnabled.TabIndex = 2
		Me.chkKeywordEnabled.Text = "Enable Filter"
		'
		'OptionFail0
		'
		Me.OptionFail0.BackColor = System.Drawing.SystemColors.Control
		Me.OptionFail0.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionFail0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.OptionFail0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptionFail0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionFail0.Location = New System.Drawing.Point(280, 176)
		Me.OptionFail0.Name = "OptionFail0"
		Me.OptionFail0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptionFail0.Size = New System.Drawing.Size(193, 16)
		Me.OptionFail0.TabIndex = 8
		Me.OptionFail0.TabStop = True
		Me.OptionFail0.Text = "Return to Sender"
		'
		'OptionFail1
		'
		Me.OptionFail1.BackColor = System.Drawing.SystemColors.Control
		Me.OptionFail1.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionFail1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.OptionFail1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptionFail1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionFail1.Location = New System.Drawing.Point(280, 192)
		Me.OptionFail1.Name = "OptionFail1"
		Me.OptionFail1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptionFail1.Size = New System.Drawing.Size(193, 33)
		Me.OptionFail1.TabIndex = 9
		Me.OptionFail1.TabStop = True
		Me.OptionFail1.Text = "Accept message and send to designated Filter account"
		'
		'OptionFail2
		'
		Me.OptionFail2.BackColor = System.Drawing.SystemColors.Control
		Me.OptionFail2.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionFail2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.OptionFail2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptionFail2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionFail2.Location = New System.Drawing.Point(280, 224)
		Me.OptionFail2.Name = "OptionFail2"
		Me.OptionFail2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptionFail2.Size = New System.Drawing.Size(193, 24)
		Me.OptionFail2.TabIndex = 10
		Me.OptionFail2.TabStop = True
		Me.OptionFail2.Text = "Delete Message"
		'
		'OptionFail3
		'
		Me.OptionFail3.BackColor = System.Drawing.SystemColors.Control
		Me.OptionFail3.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionFail3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.OptionFail3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptionFail3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionFail3.Location = New System.Drawing.Point(280, 248)
		Me.OptionFail3.Name = "OptionFail3"
		Me.OptionFail3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptionFail3.Size = New System.Drawing.Size(193, 56)
		Me.OptionFail3.TabIndex = 19
		Me.OptionFail3.TabStop = True
		Me.OptionFail3.Text = "Accept message, send to designated Filter account and send an undeliverable messa" & _
		"ge to sender"
		'
		'Image1
		'
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
		Me.Image1.Location = New System.Drawing.Point(8, 16)
		Me.Image1.Name = "Image1"
		Me.Image1.Size = New System.Drawing.Size(32, 32)
		Me.Image1.TabIndex = 16
		Me.Image1.TabStop = False
		'
		'_Line1_1
		'
		Me._Line1_1.BackColor = System.Drawing.Color.White
		Me._Line1_1.Location = New System.Drawing.Point(48, 40)
		Me._Line1_1.Name = "_Line1_1"
		Me._Line1_1.Size = New System.Drawing.Size(350, 1)
		Me._Line1_1.TabIndex = 17
		'
		'_Line1_2
		'
		Me._Line1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me._Line1_2.Location = New System.Drawing.Point(48, 40)
		Me._Line1_2.Name = "_Line1_2"
		Me._Line1_2.Size = New System.Drawing.Size(350, 1)
		Me._Line1_2.TabIndex = 18
		'
		'frmASTranslational
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(506, 352)
		Me.Controls.Add(CancelButton_Renamed)
		Me.Controls.Add(OKButton)
		Me.Controls.Add(Image1)
		Me.Controls.Add(_Line1_2)
		Me.Controls.Add(_Line1_1)
		Me.Controls.Add(GroupBox2)
		Me.Controls.Add(OptionFail3)
		Me.Controls.Add(OptionFail1)
		Me.Controls.Add(OptionFail2)
		Me.Controls.Add(_Line1_0)
		Me.Controls.Add(Label2)
		Me.Controls.Add(GroupBox1)
		Me.Controls.Add(OptionFail4)
		Me.Controls.Add(Label4)
		Me.Controls.Add(cboList)
		Me.Controls.Add(OptionFail0)
		Me.Controls.Add(GroupBox3)
		Me.Controls.Add(chkKeywordEnabled)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpButton = True
		Me.HelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
		Me.Location = New System.Drawing.Point(202, 351)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmASTranslational"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpProvider.SetShowHelp(Me, True)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Filtering - Translational"
		Me.GroupBox3.ResumeLayout(False)
		CType(Me.trackThres, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
