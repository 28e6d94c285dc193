<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSizeThrottle
	Inherits System.Windows.Forms.Form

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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents _Line1_1 As System.Windows.Forms.Label
    Public WithEvents _Line1_0 As System.Windows.Forms.Label
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
	Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkTimeEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents timeWeekendEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents timeWeekendStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents timeWeekdayEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents timeWeekdayStart As System.Windows.Forms.DateTimePicker
    Public WithEvents lblDaysDesc As System.Windows.Forms.Label
    Public WithEvents chkSunday As System.Windows.Forms.CheckBox
    Public WithEvents chkCheckAll As System.Windows.Forms.CheckBox
    Public WithEvents chkWednesday As System.Windows.Forms.CheckBox
    Public WithEvents chkFriday As System.Windows.Forms.CheckBox
    Public WithEvents chkTuesday As System.Windows.Forms.CheckBox
    Public WithEvents chkMonday As System.Windows.Forms.CheckBox
    Public WithEvents chkThursday As System.Windows.Forms.CheckBox
    Public WithEvents chkSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents groupDay As System.Windows.Forms.GroupBox
    Friend WithEvents groupTime As System.Windows.Forms.GroupBox
    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSizeThrottle))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.groupDay = New System.Windows.Forms.GroupBox
        Me.lblDaysDesc = New System.Windows.Forms.Label
        Me.chkSunday = New System.Windows.Forms.CheckBox
        Me.chkCheckAll = New System.Windows.Forms.CheckBox
        Me.chkWednesday = New System.Windows.Forms.CheckBox
        Me.chkFriday = New System.Windows.Forms.CheckBox
        Me.chkTuesday = New System.Windows.Forms.CheckBox
        Me.chkMonday = New System.Windows.Forms.CheckBox
        Me.chkThursday = New System.Windows.Forms.CheckBox
        Me.chkSaturday = New System.Windows.Forms.CheckBox
        Me.groupTime = New System.Windows.Forms.GroupBox
        Me.chkTimeEnabled = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.timeWeekendEnd = New System.Windows.Forms.DateTimePicker
        Me.timeWeekendStart = New System.Windows.Forms.DateTimePicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.timeWeekdayEnd = New System.Windows.Forms.DateTimePicker
        Me.timeWeekdayStart = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.txtAmount = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me._Line1_1 = New System.Windows.Forms.Label
        Me._Line1_0 = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        Me.groupDay.SuspendLayout()
        Me.groupTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.groupDay)
        Me.Frame1.Controls.Add(Me.groupTime)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.chkEnabled)
        Me.Frame1.Controls.Add(Me.txtAmount)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 72)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(424, 296)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        '
        'groupDay
        '
        Me.groupDay.Controls.Add(Me.lblDaysDesc)
        Me.groupDay.Controls.Add(Me.chkSunday)
        Me.groupDay.Controls.Add(Me.chkCheckAll)
        Me.groupDay.Controls.Add(Me.chkWednesday)
        Me.groupDay.Controls.Add(Me.chkFriday)
        Me.groupDay.Controls.Add(Me.chkTuesday)
        Me.groupDay.Controls.Add(Me.chkMonday)
        Me.groupDay.Controls.Add(Me.chkThursday)
        Me.groupDay.Controls.Add(Me.chkSaturday)
        Me.groupDay.Location = New System.Drawing.Point(8, 96)
        Me.groupDay.Name = "groupDay"
        Me.groupDay.Size = New System.Drawing.Size(408, 88)
        Me.groupDay.TabIndex = 20
        Me.groupDay.TabStop = False
        Me.groupDay.Text = "Restrict throttling based on day"
        '
        'lblDaysDesc
        '
        Me.lblDaysDesc.AutoSize = True
        Me.lblDaysDesc.BackColor = System.Drawing.SystemColors.Control
        Me.lblDaysDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDaysDesc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDaysDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDaysDesc.Location = New System.Drawing.Point(125, 16)
        Me.lblDaysDesc.Name = "lblDaysDesc"
        Me.lblDaysDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDaysDesc.Size = New System.Drawing.Size(154, 16)
        Me.lblDaysDesc.TabIndex = 15
        Me.lblDaysDesc.Text = "Check the days to restrict mail:"
        Me.lblDaysDesc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkSunday
        '
        Me.chkSunday.BackColor = System.Drawing.SystemColors.Control
        Me.chkSunday.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSunday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSunday.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSunday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSunday.Location = New System.Drawing.Point(15, 32)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSunday.Size = New System.Drawing.Size(91, 17)
        Me.chkSunday.TabIndex = 2
        Me.chkSunday.Text = "Sunday"
        '
        'chkCheckAll
        '
        Me.chkCheckAll.BackColor = System.Drawing.SystemColors.Control
        Me.chkCheckAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCheckAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCheckAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheckAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCheckAll.Location = New System.Drawing.Point(303, 56)
        Me.chkCheckAll.Name = "chkCheckAll"
        Me.chkCheckAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCheckAll.Size = New System.Drawing.Size(91, 17)
        Me.chkCheckAll.TabIndex = 9
        Me.chkCheckAll.Text = "Check All"
        '
        'chkWednesday
        '
        Me.chkWednesday.BackColor = System.Drawing.SystemColors.Control
        Me.chkWednesday.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWednesday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWednesday.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWednesday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWednesday.Location = New System.Drawing.Point(111, 56)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWednesday.Size = New System.Drawing.Size(91, 17)
        Me.chkWednesday.TabIndex = 5
        Me.chkWednesday.Text = "Wednesday"
        '
        'chkFriday
        '
        Me.chkFriday.BackColor = System.Drawing.SystemColors.Control
        Me.chkFriday.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFriday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFriday.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFriday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFriday.Location = New System.Drawing.Point(207, 56)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFriday.Size = New System.Drawing.Size(91, 17)
        Me.chkFriday.TabIndex = 7
        Me.chkFriday.Text = "Friday"
        '
        'chkTuesday
        '
        Me.chkTuesday.BackColor = System.Drawing.SystemColors.Control
        Me.chkTuesday.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTuesday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTuesday.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTuesday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTuesday.Location = New System.Drawing.Point(111, 32)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTuesday.Size = New System.Drawing.Size(91, 17)
        Me.chkTuesday.TabIndex = 4
        Me.chkTuesday.Text = "Tuesday"
        '
        'chkMonday
        '
        Me.chkMonday.BackColor = System.Drawing.SystemColors.Control
        Me.chkMonday.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMonday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMonday.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMonday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMonday.Location = New System.Drawing.Point(15, 56)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMonday.Size = New System.Drawing.Size(91, 17)
        Me.chkMonday.TabIndex = 3
        Me.chkMonday.Text = "Monday"
        '
        'chkThursday
        '
        Me.chkThursday.BackColor = System.Drawing.SystemColors.Control
        Me.chkThursday.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkThursday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkThursday.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkThursday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkThursday.Location = New System.Drawing.Point(207, 32)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkThursday.Size = New System.Drawing.Size(91, 17)
        Me.chkThursday.TabIndex = 6
        Me.chkThursday.Text = "Thursday"
        '
        'chkSaturday
        '
        Me.chkSaturday.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaturday.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSaturday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSaturday.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaturday.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaturday.Location = New System.Drawing.Point(303, 32)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSaturday.Size = New System.Drawing.Size(91, 17)
        Me.chkSaturday.TabIndex = 8
        Me.chkSaturday.Text = "Saturday"
        '
        'groupTime
        '
        Me.groupTime.Controls.Add(Me.chkTimeEnabled)
        Me.groupTime.Controls.Add(Me.Label4)
        Me.groupTime.Controls.Add(Me.Label5)
        Me.groupTime.Controls.Add(Me.timeWeekendEnd)
        Me.groupTime.Controls.Add(Me.timeWeekendStart)
        Me.groupTime.Controls.Add(Me.Label6)
        Me.groupTime.Controls.Add(Me.Label7)
        Me.groupTime.Controls.Add(Me.timeWeekdayEnd)
        Me.groupTime.Controls.Add(Me.timeWeekdayStart)
        Me.groupTime.Location = New System.Drawing.Point(8, 192)
        Me.groupTime.Name = "groupTime"
        Me.groupTime.Size = New System.Drawing.Size(408, 96)
        Me.groupTime.TabIndex = 19
        Me.groupTime.TabStop = False
        Me.groupTime.Text = "Restrict throttling based on time"
        '
        'chkTimeEnabled
        '
        Me.chkTimeEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTimeEnabled.Location = New System.Drawing.Point(16, 16)
        Me.chkTimeEnabled.Name = "chkTimeEnabled"
        Me.chkTimeEnabled.TabIndex = 8
        Me.chkTimeEnabled.Text = "Enabled"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(149, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "On Weekends, restrict during "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(270, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "until"
        '
        'timeWeekendEnd
        '
        Me.timeWeekendEnd.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.timeWeekendEnd.Location = New System.Drawing.Point(304, 72)
        Me.timeWeekendEnd.Name = "timeWeekendEnd"
        Me.timeWeekendEnd.ShowUpDown = True
        Me.timeWeekendEnd.Size = New System.Drawing.Size(96, 20)
        Me.timeWeekendEnd.TabIndex = 5
        '
        'timeWeekendStart
        '
        Me.timeWeekendStart.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.timeWeekendStart.Location = New System.Drawing.Point(168, 72)
        Me.timeWeekendStart.Name = "timeWeekendStart"
        Me.timeWeekendStart.ShowUpDown = True
        Me.timeWeekendStart.Size = New System.Drawing.Size(96, 20)
        Me.timeWeekendStart.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(149, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "On Weekdays, restrict during "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(270, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 16)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "until"
        '
        'timeWeekdayEnd
        '
        Me.timeWeekdayEnd.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.timeWeekdayEnd.Location = New System.Drawing.Point(304, 48)
        Me.timeWeekdayEnd.Name = "timeWeekdayEnd"
        Me.timeWeekdayEnd.ShowUpDown = True
        Me.timeWeekdayEnd.Size = New System.Drawing.Size(96, 20)
        Me.timeWeekdayEnd.TabIndex = 1
        '
        'timeWeekdayStart
        '
        Me.timeWeekdayStart.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.timeWeekdayStart.Location = New System.Drawing.Point(168, 48)
        Me.timeWeekdayStart.Name = "timeWeekdayStart"
        Me.timeWeekdayStart.ShowUpDown = True
        Me.timeWeekdayStart.Size = New System.Drawing.Size(96, 20)
        Me.timeWeekdayStart.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(201, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 16)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Message Size (KB)"
        '
        'chkEnabled
        '
        Me.chkEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEnabled.Location = New System.Drawing.Point(8, 16)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.TabIndex = 12
        Me.chkEnabled.Text = "&Enabled"
        '
        'txtAmount
        '
        Me.txtAmount.Location = New System.Drawing.Point(126, 64)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(72, 20)
        Me.txtAmount.TabIndex = 11
        Me.txtAmount.Text = ""
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(377, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Based on Size: Determine which messages are downloaded"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(360, 40)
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
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(360, 8)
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
        Me._Line1_1.Size = New System.Drawing.Size(300, 1)
        Me._Line1_1.TabIndex = 4
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Line1_0.Location = New System.Drawing.Point(48, 40)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(300, 1)
        Me._Line1_0.TabIndex = 5
        '
        'frmSizeThrottle
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(442, 376)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me._Line1_0)
        Me.Controls.Add(Me._Line1_1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(274, 232)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSizeThrottle"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Size Throttling"
        Me.Frame1.ResumeLayout(False)
        Me.groupDay.ResumeLayout(False)
        Me.groupTime.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
