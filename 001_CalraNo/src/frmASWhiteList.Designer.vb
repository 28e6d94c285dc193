Partial Friend Class frmASWhiteList
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents cmdChange As System.Windows.Forms.Button
	Public WithEvents txtNewItem As System.Windows.Forms.TextBox
	Public WithEvents lstDomains As System.Windows.Forms.ListBox
	Public WithEvents cmdAdd As System.Windows.Forms.Button
	Public WithEvents cmdRemove As System.Windows.Forms.Button
	Public WithEvents chkBlockedEnabled As System.Windows.Forms.CheckBox
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents _Line1_2 As System.Windows.Forms.Label
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Public WithEvents HelpProvider As System.Windows.Forms.HelpProvider
	'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmASWhiteList))
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me._Line1_0 = New System.Windows.Forms.Label
        Me.cmdChange = New System.Windows.Forms.Button
        Me.txtNewItem = New System.Windows.Forms.TextBox
        Me.lstDomains = New System.Windows.Forms.ListBox
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.chkBlockedEnabled = New System.Windows.Forms.CheckBox
        Me.OKButton = New System.Windows.Forms.Button
        Me._Line1_2 = New System.Windows.Forms.Label
        Me._Line1_1 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.HelpProvider = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(424, 40)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(72, 25)
        Me.CancelButton_Renamed.TabIndex = 14
        Me.CancelButton_Renamed.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(121, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Enter the domain name:"
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.SystemColors.WindowText
        Me._Line1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Line1_0.Location = New System.Drawing.Point(264, 88)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(1, 232)
        Me._Line1_0.TabIndex = 12
        '
        'cmdChange
        '
        Me.cmdChange.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChange.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdChange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChange.Location = New System.Drawing.Point(176, 288)
        Me.cmdChange.Name = "cmdChange"
        Me.cmdChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChange.Size = New System.Drawing.Size(72, 25)
        Me.cmdChange.TabIndex = 7
        Me.cmdChange.Text = "&Change"
        '
        'txtNewItem
        '
        Me.txtNewItem.AcceptsReturn = True
        Me.txtNewItem.AutoSize = False
        Me.txtNewItem.BackColor = System.Drawing.SystemColors.Window
        Me.txtNewItem.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNewItem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewItem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNewItem.Location = New System.Drawing.Point(16, 128)
        Me.txtNewItem.MaxLength = 0
        Me.txtNewItem.Name = "txtNewItem"
        Me.txtNewItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNewItem.Size = New System.Drawing.Size(232, 19)
        Me.txtNewItem.TabIndex = 3
        Me.txtNewItem.Text = ""
        '
        'lstDomains
        '
        Me.lstDomains.BackColor = System.Drawing.SystemColors.Window
        Me.lstDomains.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDomains.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDomains.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDomains.ItemHeight = 14
        Me.lstDomains.Location = New System.Drawing.Point(16, 152)
        Me.lstDomains.Name = "lstDomains"
        Me.lstDomains.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDomains.Size = New System.Drawing.Size(232, 130)
        Me.lstDomains.Sorted = True
        Me.lstDomains.TabIndex = 4
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(16, 288)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(72, 25)
        Me.cmdAdd.TabIndex = 5
        Me.cmdAdd.Text = "&Add"
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(96, 288)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(72, 25)
        Me.cmdRemove.TabIndex = 6
        Me.cmdRemove.Text = "&Remove"
        '
        'chkBlockedEnabled
        '
        Me.chkBlockedEnabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkBlockedEnabled.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBlockedEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBlockedEnabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBlockedEnabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBlockedEnabled.Location = New System.Drawing.Point(16, 88)
        Me.chkBlockedEnabled.Name = "chkBlockedEnabled"
        Me.chkBlockedEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBlockedEnabled.Size = New System.Drawing.Size(192, 17)
        Me.chkBlockedEnabled.TabIndex = 2
        Me.chkBlockedEnabled.Text = "Enable Filter"
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(424, 8)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(72, 25)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&OK"
        '
        '_Line1_2
        '
        Me._Line1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Line1_2.Location = New System.Drawing.Point(48, 40)
        Me._Line1_2.Name = "_Line1_2"
        Me._Line1_2.Size = New System.Drawing.Size(350, 1)
        Me._Line1_2.TabIndex = 15
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.Color.White
        Me._Line1_1.Location = New System.Drawing.Point(48, 40)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(350, 1)
        Me._Line1_1.TabIndex = 16
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(8, 16)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 17
        Me.Image1.TabStop = False
        '
        'frmASWhiteList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(506, 352)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me._Line1_2)
        Me.Controls.Add(Me._Line1_1)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me._Line1_0)
        Me.Controls.Add(Me.cmdChange)
        Me.Controls.Add(Me.txtNewItem)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.lstDomains)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.chkBlockedEnabled)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.HelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Location = New System.Drawing.Point(184, 270)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmASWhiteList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtering - White List"
        Me.ResumeLayout(False)
    End Sub
#End Region 
End Class
