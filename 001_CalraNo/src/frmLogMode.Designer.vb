Partial Class frmLogMode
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLogMode))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me._lblLogMode_0 = New System.Windows.Forms.Label
        Me._lblLogMode_1 = New System.Windows.Forms.Label
        Me._lblLogMode_2 = New System.Windows.Forms.Label
        Me._lblLogMode_3 = New System.Windows.Forms.Label
        Me.TrackBar = New System.Windows.Forms.TrackBar
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me._Line1_1 = New System.Windows.Forms.Label
        Me._Line1_0 = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me._lblLogMode_0)
        Me.Frame1.Controls.Add(Me._lblLogMode_1)
        Me.Frame1.Controls.Add(Me._lblLogMode_2)
        Me.Frame1.Controls.Add(Me._lblLogMode_3)
        Me.Frame1.Controls.Add(Me.TrackBar)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 72)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(408, 161)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(224, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(43, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Medium"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(377, 25)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Modify how much information is displayed in the event log."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblLogMode_0
        '
        Me._lblLogMode_0.AutoSize = True
        Me._lblLogMode_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblLogMode_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLogMode_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLogMode_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblLogMode_0.Location = New System.Drawing.Point(166, 56)
        Me._lblLogMode_0.Name = "_lblLogMode_0"
        Me._lblLogMode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLogMode_0.Size = New System.Drawing.Size(77, 16)
        Me._lblLogMode_0.TabIndex = 7
        Me._lblLogMode_0.Text = "Logging Mode:"
        '
        '_lblLogMode_1
        '
        Me._lblLogMode_1.AutoSize = True
        Me._lblLogMode_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblLogMode_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLogMode_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLogMode_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblLogMode_1.Location = New System.Drawing.Point(80, 112)
        Me._lblLogMode_1.Name = "_lblLogMode_1"
        Me._lblLogMode_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLogMode_1.Size = New System.Drawing.Size(42, 16)
        Me._lblLogMode_1.TabIndex = 6
        Me._lblLogMode_1.Text = "Minimal"
        '
        '_lblLogMode_2
        '
        Me._lblLogMode_2.AutoSize = True
        Me._lblLogMode_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblLogMode_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLogMode_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLogMode_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblLogMode_2.Location = New System.Drawing.Point(160, 112)
        Me._lblLogMode_2.Name = "_lblLogMode_2"
        Me._lblLogMode_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLogMode_2.Size = New System.Drawing.Size(24, 16)
        Me._lblLogMode_2.TabIndex = 5
        Me._lblLogMode_2.Text = "Low"
        '
        '_lblLogMode_3
        '
        Me._lblLogMode_3.AutoSize = True
        Me._lblLogMode_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblLogMode_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLogMode_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLogMode_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblLogMode_3.Location = New System.Drawing.Point(295, 112)
        Me._lblLogMode_3.Name = "_lblLogMode_3"
        Me._lblLogMode_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLogMode_3.Size = New System.Drawing.Size(52, 16)
        Me._lblLogMode_3.TabIndex = 4
        Me._lblLogMode_3.Text = "Maximum"
        '
        'TrackBar
        '
        Me.TrackBar.LargeChange = 1
        Me.TrackBar.Location = New System.Drawing.Point(88, 72)
        Me.TrackBar.Maximum = 4
        Me.TrackBar.Minimum = 1
        Me.TrackBar.Name = "TrackBar"
        Me.TrackBar.Size = New System.Drawing.Size(232, 45)
        Me.TrackBar.TabIndex = 9
        Me.TrackBar.Value = 1
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(344, 40)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(72, 25)
        Me.CancelButton_Renamed.TabIndex = 1
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(344, 8)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(72, 25)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(8, 16)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 3
        Me.Image1.TabStop = False
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.Color.White
        Me._Line1_1.Location = New System.Drawing.Point(48, 40)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(286, 1)
        Me._Line1_1.TabIndex = 4
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(192, Byte))
        Me._Line1_0.Location = New System.Drawing.Point(48, 40)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(286, 1)
        Me._Line1_0.TabIndex = 5
        '
        'frmLogMode
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(426, 247)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me._Line1_0)
        Me.Controls.Add(Me._Line1_1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(274, 232)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogMode"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Logging Mode"
        Me.Frame1.ResumeLayout(False)
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents _lblLogMode_0 As System.Windows.Forms.Label
	Public WithEvents _lblLogMode_1 As System.Windows.Forms.Label
	Public WithEvents _lblLogMode_2 As System.Windows.Forms.Label
	Public WithEvents _lblLogMode_3 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Friend WithEvents TrackBar As System.Windows.Forms.TrackBar
	Public WithEvents Label2 As System.Windows.Forms.Label
#End Region 
End Class
