<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmASAttachments
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmASAttachments))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.CancelButton_Renamed = New System.Windows.Forms.Button
		Me.OKButton = New System.Windows.Forms.Button
		Me.OptionFail4 = New System.Windows.Forms.RadioButton
		Me.OptionFail3 = New System.Windows.Forms.RadioButton
		Me.OptionFail2 = New System.Windows.Forms.RadioButton
		Me.OptionFail1 = New System.Windows.Forms.RadioButton
		Me.OptionFail0 = New System.Windows.Forms.RadioButton
		Me.chklstAttachments2 = New System.Windows.Forms.CheckedListBox
		Me.cmdResetList = New System.Windows.Forms.Button
		Me.chkAutoUpdate = New System.Windows.Forms.CheckBox
		Me.cmdSelectNone = New System.Windows.Forms.Button
		Me.cmdSelectAll = New System.Windows.Forms.Button
		Me.cmdDownload = New System.Windows.Forms.Button
		Me.chklstAttachments = New System.Windows.Forms.CheckedListBox
		Me.Label2 = New System.Windows.Forms.Label
		Me._Line1_0 = New System.Windows.Forms.Label
		Me.chkKeywordEnabled = New System.Windows.Forms.CheckBox
		Me.imgImage = New System.Windows.Forms.PictureBox
		Me._Line1_1 = New System.Windows.Forms.Label
		Me._Line1_2 = New System.Windows.Forms.Label
		Me.cMnuHidden = New System.Windows.Forms.ContextMenu
		Me.mnuAdd = New System.Windows.Forms.MenuItem
		Me.mnuRemove = New System.Windows.Forms.MenuItem
		Me.HelpProvider = New System.Windows.Forms.HelpProvider
		Me.SuspendLayout()
		CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
		CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		CancelButton_Renamed.FlatStyle = System.Windows.Forms.FlatStyle.System
		CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		CancelButton_Renamed.Location = New System.Drawing.Point(424, 40)
		CancelButton_Renamed.Name = "CancelButton_Renamed"
		CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		CancelButton_Renamed.Size = New System.Drawing.Size(72, 25)
		CancelButton_Renamed.TabIndex = 15
		CancelButton_Renamed.Text = "&Cancel"
		OKButton.BackColor = System.Drawing.SystemColors.Control
		OKButton.Cursor = System.Windows.Forms.Cursors.Default
		OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
		OKButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		OKButton.Location = New System.Drawing.Point(424, 8)
		OKButton.Name = "OKButton"
		OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		OKButton.Size = New System.Drawing.Size(72, 25)
		OKButton.TabIndex = 0
		OKButton.Text = "&OK"
		OptionFail4.BackColor = System.Drawing.SystemColors.Control
		OptionFail4.Cursor = System.Windows.Forms.Cursors.Default
		OptionFail4.FlatStyle = System.Windows.Forms.FlatStyle.System
		OptionFail4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		OptionFail4.ForeColor = System.Drawing.SystemColors.ControlText
		OptionFail4.Location = New System.Drawing.Point(280, 296)
		OptionFail4.Name = "OptionFail4"
		OptionFail4.RightToLeft = System.Windows.Forms.RightToLeft.No
		OptionFail4.Size = New System.Drawing.Size(193, 16)
		OptionFail4.TabIndex = 27
		OptionFail4.TabStop = True
		OptionFail4.Text = "Add ""[SPAM]"" to subject line"
		OptionFail3.BackColor = System.Drawing.SystemColors.Control
		OptionFail3.Cursor = System.Windows.Forms.Cursors.Default
		OptionFail3.FlatStyle = System.Windows.Forms.FlatStyle.System
		OptionFail3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		OptionFail3.ForeColor = System.Drawing.SystemColors.ControlText
		OptionFail3.Location = New System.Drawing.Point(280, 232)
		OptionFail3.Name = "OptionFail3"
		OptionFail3.RightToLeft = System.Windows.Forms.RightToLeft.No
		OptionFail3.Size = New System.Drawing.Size(193, 56)
		OptionFail3.TabIndex = 26
		OptionFail3.TabStop = True
		OptionFail3.Text = "Accept message, send to designated Filter account and send an undeliverable messa" & _
		"ge to sender"
		OptionFail2.BackColor = System.Drawing.SystemColors.Control
		OptionFail2.Cursor = System.Windows.Forms.Cursors.Default
		OptionFail2.FlatStyle = System.Windows.Forms.FlatStyle.System
		OptionFail2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		OptionFail2.ForeColor = System.Drawing.SystemColors.ControlText
		OptionFail2.Location = New System.Drawing.Point(280, 200)
		OptionFail2.Name = "OptionFail2"
		OptionFail2.RightToLeft = System.Windows.Forms.RightToLeft.No
		OptionFail2.Size = New System.Drawing.Size(193, 33)
		OptionFail2.TabIndex = 25
		OptionFail2.TabStop = True
		OptionFail2.Text = "Delete Message"
		OptionFail1.BackColor = System.Drawing.SystemColors.Control
		OptionFail1.Cursor = System.Windows.Forms.Cursors.Default
		OptionFail1.FlatStyle = System.Windows.Forms.FlatStyle.System
		OptionFail1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		OptionFail1.ForeColor = System.Drawing.SystemColors.ControlText
		OptionFail1.Location = New System.Drawing.Point(280, 168)
		OptionFail1.Name = "OptionFail1"
		OptionFail1.RightToLeft = System.Windows.Forms.RightToLeft.No
		OptionFail1.Size = New System.Drawing.Size(193, 33)
		OptionFail1.TabIndex = 24
		OptionFail1.TabStop = True
		OptionFail1.Text = "Accept message and send to designated Filter account"
		OptionFail0.BackColor = System.Drawing.SystemColors.Control
		OptionFail0.Cursor = System.Windows.Forms.Cursors.Default
		OptionFail0.FlatStyle = System.Windows.Forms.FlatStyle.System
		OptionFail0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		OptionFail0.ForeColor = System.Drawing.SystemColors.ControlText
		OptionFail0.Location = New System.Drawing.Point(280, 136)
		OptionFail0.Name = "OptionFail0"
		OptionFail0.RightToLeft = System.Windows.Forms.RightToLeft.No
		OptionFail0.Size = New System.Drawing.Size(193, 33)
		OptionFail0.TabIndex = 23
		OptionFail0.TabStop = True
		OptionFail0.Text = "Send an undeliverable message to sender"
		chklstAttachments2.Location = New System.Drawing.Point(128, 112)
		chklstAttachments2.Name = "chklstAttachments2"
		chklstAttachments2.Size = New System.Drawing.Size(120, 154)
		chklstAttachments2.TabIndex = 22
		chklstAttachments2.Visible = False
		cmdResetList.FlatStyle = System.Windows.Forms.FlatStyle.System
		cmdResetList.Location = New System.Drawing.Point(136, 304)
		cmdResetList.Name = "cmdResetList"
		cmdResetList.Size = New System.Drawing.Size(80, 23)
		cmdResetList.TabIndex = 21
		cmdResetList.Text = "&Reset List"
		chkAutoUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
		chkAutoUpdate.Location = New System.Drawing.Point(280, 88)
		chkAutoUpdate.Name = "chkAutoUpdate"
		chkAutoUpdate.Size = New System.Drawing.Size(192, 24)
		chkAutoUpdate.TabIndex = 20
		chkAutoUpdate.Text = "Update list automatically"
		cmdSelectNone.FlatStyle = System.Windows.Forms.FlatStyle.System
		cmdSelectNone.Location = New System.Drawing.Point(40, 272)
		cmdSelectNone.Name = "cmdSelectNone"
		cmdSelectNone.Size = New System.Drawing.Size(88, 23)
		cmdSelectNone.TabIndex = 18
		cmdSelectNone.Text = "&Deselect All"
		cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
		cmdSelectAll.Location = New System.Drawing.Point(136, 272)
		cmdSelectAll.Name = "cmdSelectAll"
		cmdSelectAll.Size = New System.Drawing.Size(80, 23)
		cmdSelectAll.TabIndex = 17
		cmdSelectAll.Text = "&Select All"
		cmdDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
		cmdDownload.Location = New System.Drawing.Point(40, 304)
		cmdDownload.Name = "cmdDownload"
		cmdDownload.Size = New System.Drawing.Size(88, 23)
		cmdDownload.TabIndex = 16
		cmdDownload.Text = "Download &List"
		chklstAttachments.Location = New System.Drawing.Point(16, 112)
		chklstAttachments.Name = "chklstAttachments"
		chklstAttachments.Size = New System.Drawing.Size(232, 154)
		chklstAttachments.TabIndex = 15
		Label2.AutoSize = True
		Label2.BackColor = System.Drawing.Color.Transparent
		Label2.Cursor = System.Windows.Forms.Cursors.Default
		Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Label2.Location = New System.Drawing.Point(272, 120)
		Label2.Name = "Label2"
		Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Label2.Size = New System.Drawing.Size(199, 16)
		Label2.TabIndex = 12
		Label2.Text = "If an checked attachment is found, then:"
		_Line1_0.BackColor = System.Drawing.SystemColors.WindowText
		_Line1_0.Location = New System.Drawing.Point(264, 88)
		_Line1_0.Name = "_Line1_0"
		_Line1_0.Size = New System.Drawing.Size(1, 232)
		_Line1_0.TabIndex = 13
		chkKeywordEnabled.BackColor = System.Drawing.SystemColors.Control
		chkKeywordEnabled.Cursor = System.Windows.Forms.Cursors.Default
		chkKeywordEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
		chkKeywordEnabled.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkKeywordEnabled.ForeColor = System.Drawing.SystemColors.ControlText
		chkKeywordEnabled.Location = New System.Drawing.Point(16, 88)
		chkKeywordEnabled.Name = "chkKeywordEnabled"
		chkKeywordEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkKeywordEnabled.Size = New System.Drawing.Size(88, 17)
		chkKeywordEnabled.TabIndex = 2
		chkKeywordEnabled.Text = "Enable Filter"
		imgImage.Cursor = System.Windows.Forms.Cursors.Default
		imgImage.Image = CType(resources.GetObject("imgImage.Image"), System.Drawing.Image)
		imgImage.Location = New System.Drawing.Point(8, 16)
		imgImage.Name = "imgImage"
		imgImage.Size = New System.Drawing.Size(32, 32)
		imgImage.TabIndex = 16
		imgImage.TabStop = False
		_Line1_1.BackColor = System.Drawing.Color.White
		_Line1_1.Location = New System.Drawing.Point(48, 40)
		_Line1_1.Name = "_Line1_1"
		_Line1_1.Size = New System.Drawing.Size(350, 1)
		_Line1_1.TabIndex = 17
		_Line1_2.BackColor = System.Drawing.Color.FromArgb(192, 192, 192)
		_Line1_2.Location = New System.Drawing.Point(48, 40)
		_Line1_2.Name = "_Line1_2"
		_Line1_2.Size = New System.Drawing.Size(350, 1)
		_Line1_2.TabIndex = 18
		cMnuHidden.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd, Me.mnuRemove})
		mnuAdd.Index = 0
		mnuAdd.Text = "Add"
		mnuRemove.Index = 1
		mnuRemove.Text = "Remove"
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(506, 352)
		Me.Controls.Add(CancelButton_Renamed)
		Me.Controls.Add(OKButton)
		Me.Controls.Add(imgImage)
		Me.Controls.Add(_Line1_2)
		Me.Controls.Add(_Line1_1)
		Me.Controls.Add(cmdSelectAll)
		Me.Controls.Add(cmdDownload)
		Me.Controls.Add(chklstAttachments)
		Me.Controls.Add(Label2)
		Me.Controls.Add(_Line1_0)
		Me.Controls.Add(chkKeywordEnabled)
		Me.Controls.Add(OptionFail4)
		Me.Controls.Add(OptionFail3)
		Me.Controls.Add(OptionFail2)
		Me.Controls.Add(OptionFail1)
		Me.Controls.Add(OptionFail0)
		Me.Controls.Add(chklstAttachments2)
		Me.Controls.Add(cmdResetList)
		Me.Controls.Add(chkAutoUpdate)
		Me.Controls.Add(cmdSelectNone)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpButton = True
		HelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
		Me.Location = New System.Drawing.Point(202, 351)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmASAttachments"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		HelpProvider.SetShowHelp(Me, True)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Filtering - Attachments"
		Me.ResumeLayout(False)
	End Sub
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Public WithEvents chkKeywordEnabled As System.Windows.Forms.CheckBox
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Public WithEvents _Line1_2 As System.Windows.Forms.Label
	Friend WithEvents cmdDownload As System.Windows.Forms.Button
	Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
	Friend WithEvents cmdSelectNone As System.Windows.Forms.Button
	Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
	Friend WithEvents cMnuHidden As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
	Friend WithEvents mnuRemove As System.Windows.Forms.MenuItem
	Public WithEvents imgImage As System.Windows.Forms.PictureBox
	Friend WithEvents cmdResetList As System.Windows.Forms.Button
	Friend WithEvents chklstAttachments As System.Windows.Forms.CheckedListBox
	Friend WithEvents chklstAttachments2 As System.Windows.Forms.CheckedListBox
	Public WithEvents OptionFail4 As System.Windows.Forms.RadioButton
	Public WithEvents OptionFail3 As System.Windows.Forms.RadioButton
	Public WithEvents OptionFail2 As System.Windows.Forms.RadioButton
	Public WithEvents OptionFail1 As System.Windows.Forms.RadioButton
	Public WithEvents OptionFail0 As System.Windows.Forms.RadioButton
	Public WithEvents HelpProvider As System.Windows.Forms.HelpProvider
	Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region 
End Class
