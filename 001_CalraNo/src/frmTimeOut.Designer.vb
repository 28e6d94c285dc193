Partial Class frmTimeOut
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents _lblTimeout_1 As System.Windows.Forms.Label
	Public WithEvents _lblTimeout_0 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTimeOut))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.VScrollSmtp = New System.Windows.Forms.VScrollBar
        Me.VScrollPop = New System.Windows.Forms.VScrollBar
        Me.txtTimeoutSMTP = New System.Windows.Forms.TextBox
        Me.txtTimeoutPop = New System.Windows.Forms.TextBox
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me._Line1_1 = New System.Windows.Forms.Label
        Me._Line1_0 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me._lblTimeout_1 = New System.Windows.Forms.Label
        Me._lblTimeout_0 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'VScrollSmtp
        '
        Me.VScrollSmtp.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollSmtp.Location = New System.Drawing.Point(200, 136)
        Me.VScrollSmtp.Maximum = 300
        Me.VScrollSmtp.Name = "VScrollSmtp"
        Me.VScrollSmtp.Size = New System.Drawing.Size(17, 20)
        Me.VScrollSmtp.TabIndex = 8
        Me.VScrollSmtp.TabStop = True
        Me.VScrollSmtp.Value = 30
        '
        'VScrollPop
        '
        Me.VScrollPop.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollPop.Location = New System.Drawing.Point(200, 104)
        Me.VScrollPop.Maximum = 300
        Me.VScrollPop.Name = "VScrollPop"
        Me.VScrollPop.Size = New System.Drawing.Size(17, 20)
        Me.VScrollPop.TabIndex = 7
        Me.VScrollPop.TabStop = True
        '
        'txtTimeoutSMTP
        '
        Me.txtTimeoutSMTP.AcceptsReturn = True
        Me.txtTimeoutSMTP.AutoSize = False
        Me.txtTimeoutSMTP.BackColor = System.Drawing.SystemColors.Window
        Me.txtTimeoutSMTP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTimeoutSMTP.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeoutSMTP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTimeoutSMTP.Location = New System.Drawing.Point(144, 136)
        Me.txtTimeoutSMTP.MaxLength = 0
        Me.txtTimeoutSMTP.Name = "txtTimeoutSMTP"
        Me.txtTimeoutSMTP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeoutSMTP.Size = New System.Drawing.Size(57, 21)
        Me.txtTimeoutSMTP.TabIndex = 6
        Me.txtTimeoutSMTP.Text = ""
        '
        'txtTimeoutPop
        '
        Me.txtTimeoutPop.AcceptsReturn = True
        Me.txtTimeoutPop.AutoSize = False
        Me.txtTimeoutPop.BackColor = System.Drawing.SystemColors.Window
        Me.txtTimeoutPop.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTimeoutPop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeoutPop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTimeoutPop.Location = New System.Drawing.Point(144, 104)
        Me.txtTimeoutPop.MaxLength = 0
        Me.txtTimeoutPop.Name = "txtTimeoutPop"
        Me.txtTimeoutPop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeoutPop.Size = New System.Drawing.Size(57, 21)
        Me.txtTimeoutPop.TabIndex = 5
        Me.txtTimeoutPop.Text = ""
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(312, 40)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 25)
        Me.CancelButton_Renamed.TabIndex = 1
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(312, 8)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(81, 25)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.Color.White
        Me._Line1_1.Location = New System.Drawing.Point(48, 41)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(232, 1)
        Me._Line1_1.TabIndex = 9
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Line1_0.Location = New System.Drawing.Point(48, 40)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(232, 1)
        Me._Line1_0.TabIndex = 10
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(8, 16)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 11
        Me.Image1.TabStop = False
        '
        '_lblTimeout_1
        '
        Me._lblTimeout_1.AutoSize = True
        Me._lblTimeout_1.BackColor = System.Drawing.Color.Transparent
        Me._lblTimeout_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTimeout_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTimeout_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTimeout_1.Location = New System.Drawing.Point(8, 136)
        Me._lblTimeout_1.Name = "_lblTimeout_1"
        Me._lblTimeout_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTimeout_1.Size = New System.Drawing.Size(119, 16)
        Me._lblTimeout_1.TabIndex = 4
        Me._lblTimeout_1.Text = "SMTP Timeout (in sec):"
        '
        '_lblTimeout_0
        '
        Me._lblTimeout_0.AutoSize = True
        Me._lblTimeout_0.BackColor = System.Drawing.Color.Transparent
        Me._lblTimeout_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTimeout_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTimeout_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTimeout_0.Location = New System.Drawing.Point(8, 112)
        Me._lblTimeout_0.Name = "_lblTimeout_0"
        Me._lblTimeout_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTimeout_0.Size = New System.Drawing.Size(112, 16)
        Me._lblTimeout_0.TabIndex = 3
        Me._lblTimeout_0.Text = "POP Timeout (in sec):"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(400, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Do not change these timeout values unless you are having connectivity issues.  "
        '
        'frmTimeOut
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(402, 172)
        Me.Controls.Add(Me.VScrollSmtp)
        Me.Controls.Add(Me.VScrollPop)
        Me.Controls.Add(Me.txtTimeoutSMTP)
        Me.Controls.Add(Me.txtTimeoutPop)
        Me.Controls.Add(Me._lblTimeout_1)
        Me.Controls.Add(Me._lblTimeout_0)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me._Line1_1)
        Me.Controls.Add(Me._Line1_0)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(264, 363)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTimeOut"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Timeout Values"
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents VScrollSmtp As System.Windows.Forms.VScrollBar
	Public WithEvents VScrollPop As System.Windows.Forms.VScrollBar
	Public WithEvents txtTimeoutSMTP As System.Windows.Forms.TextBox
	Public WithEvents txtTimeoutPop As System.Windows.Forms.TextBox
#End Region
End Class
