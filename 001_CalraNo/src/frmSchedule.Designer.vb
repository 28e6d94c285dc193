Option Strict Off
Option Explicit On
Partial Friend Class frmSchedule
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
    Public WithEvents CancelBut As System.Windows.Forms.Button
    Public WithEvents OKBut As System.Windows.Forms.Button
    Public WithEvents TimeTxt As System.Windows.Forms.TextBox
    Public WithEvents _Line1_0 As System.Windows.Forms.Label
    Public WithEvents _Line1_1 As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents lblMinDesc As System.Windows.Forms.Label
    Public WithEvents lblMin As System.Windows.Forms.Label
    Public WithEvents chkCheckAll As System.Windows.Forms.CheckBox
    Public WithEvents chkSaturday As System.Windows.Forms.CheckBox
    Public WithEvents chkFriday As System.Windows.Forms.CheckBox
    Public WithEvents chkThursday As System.Windows.Forms.CheckBox
    Public WithEvents chkWednesday As System.Windows.Forms.CheckBox
    Public WithEvents chkTuesday As System.Windows.Forms.CheckBox
    Public WithEvents chkMonday As System.Windows.Forms.CheckBox
    Public WithEvents chkSunday As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSchedule))
        Me.chkCheckAll = New System.Windows.Forms.CheckBox
        Me.chkSaturday = New System.Windows.Forms.CheckBox
        Me.chkFriday = New System.Windows.Forms.CheckBox
        Me.chkThursday = New System.Windows.Forms.CheckBox
        Me.chkWednesday = New System.Windows.Forms.CheckBox
        Me.chkTuesday = New System.Windows.Forms.CheckBox
        Me.chkMonday = New System.Windows.Forms.CheckBox
        Me.chkSunday = New System.Windows.Forms.CheckBox
        Me.CancelBut = New System.Windows.Forms.Button
        Me.OKBut = New System.Windows.Forms.Button
        Me.TimeTxt = New System.Windows.Forms.TextBox
        Me.vscrollMin = New System.Windows.Forms.VScrollBar
        Me._Line1_0 = New System.Windows.Forms.Label
        Me._Line1_1 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.lblMinDesc = New System.Windows.Forms.Label
        Me.lblMin = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkTimeEnabled = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.timeWeekendEnd = New System.Windows.Forms.DateTimePicker
        Me.timeWeekendStart = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.timeWeekdayEnd = New System.Windows.Forms.DateTimePicker
        Me.timeWeekdayStart = New System.Windows.Forms.DateTimePicker
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblDaysDesc = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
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
        'CancelBut
        '
        Me.CancelBut.BackColor = System.Drawing.SystemColors.Control
        Me.CancelBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelBut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancelBut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelBut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelBut.Location = New System.Drawing.Point(344, 40)
        Me.CancelBut.Name = "CancelBut"
        Me.CancelBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelBut.Size = New System.Drawing.Size(72, 25)
        Me.CancelBut.TabIndex = 11
        Me.CancelBut.Text = "&Cancel"
        '
        'OKBut
        '
        Me.OKBut.BackColor = System.Drawing.SystemColors.Control
        Me.OKBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKBut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKBut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKBut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKBut.Location = New System.Drawing.Point(344, 8)
        Me.OKBut.Name = "OKBut"
        Me.OKBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKBut.Size = New System.Drawing.Size(72, 25)
        Me.OKBut.TabIndex = 10
        Me.OKBut.Text = "&OK"
        '
        'TimeTxt
        '
        Me.TimeTxt.AcceptsReturn = True
        Me.TimeTxt.AutoSize = False
        Me.TimeTxt.BackColor = System.Drawing.SystemColors.Window
        Me.TimeTxt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TimeTxt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimeTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TimeTxt.Location = New System.Drawing.Point(131, 40)
        Me.TimeTxt.MaxLength = 0
        Me.TimeTxt.Name = "TimeTxt"
        Me.TimeTxt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TimeTxt.Size = New System.Drawing.Size(81, 25)
        Me.TimeTxt.TabIndex = 0
        Me.TimeTxt.Text = ""
        Me.TimeTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'vscrollMin
        '
        Me.vscrollMin.Location = New System.Drawing.Point(211, 40)
        Me.vscrollMin.Maximum = 1440
        Me.vscrollMin.Minimum = 1
        Me.vscrollMin.Name = "vscrollMin"
        Me.vscrollMin.Size = New System.Drawing.Size(17, 24)
        Me.vscrollMin.TabIndex = 12
        Me.vscrollMin.Value = 1
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Line1_0.Location = New System.Drawing.Point(48, 40)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(279, 1)
        Me._Line1_0.TabIndex = 15
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.Color.White
        Me._Line1_1.Location = New System.Drawing.Point(48, 41)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(279, 1)
        Me._Line1_1.TabIndex = 16
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(8, 24)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 17
        Me.Image1.TabStop = False
        '
        'lblMinDesc
        '
        Me.lblMinDesc.AutoSize = True
        Me.lblMinDesc.BackColor = System.Drawing.SystemColors.Control
        Me.lblMinDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMinDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMinDesc.Location = New System.Drawing.Point(112, 16)
        Me.lblMinDesc.Name = "lblMinDesc"
        Me.lblMinDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMinDesc.Size = New System.Drawing.Size(184, 16)
        Me.lblMinDesc.TabIndex = 13
        Me.lblMinDesc.Text = "Specify the Interval to check for mail:"
        Me.lblMinDesc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMin
        '
        Me.lblMin.AutoSize = True
        Me.lblMin.BackColor = System.Drawing.Color.Transparent
        Me.lblMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMin.Location = New System.Drawing.Point(235, 48)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMin.Size = New System.Drawing.Size(43, 16)
        Me.lblMin.TabIndex = 12
        Me.lblMin.Text = "Minutes"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkTimeEnabled)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.timeWeekendEnd)
        Me.GroupBox1.Controls.Add(Me.timeWeekendStart)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.timeWeekdayEnd)
        Me.GroupBox1.Controls.Add(Me.timeWeekdayStart)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 264)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 96)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Query Restrictions based on time"
        '
        'chkTimeEnabled
        '
        Me.chkTimeEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTimeEnabled.Location = New System.Drawing.Point(16, 16)
        Me.chkTimeEnabled.Name = "chkTimeEnabled"
        Me.chkTimeEnabled.TabIndex = 8
        Me.chkTimeEnabled.Text = "Enabled"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "On Weekends, start query at "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(270, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "until"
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
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "On Weekdays, start query at "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(270, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "until"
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblDaysDesc)
        Me.GroupBox2.Controls.Add(Me.chkSunday)
        Me.GroupBox2.Controls.Add(Me.chkCheckAll)
        Me.GroupBox2.Controls.Add(Me.chkWednesday)
        Me.GroupBox2.Controls.Add(Me.chkFriday)
        Me.GroupBox2.Controls.Add(Me.chkTuesday)
        Me.GroupBox2.Controls.Add(Me.chkMonday)
        Me.GroupBox2.Controls.Add(Me.chkThursday)
        Me.GroupBox2.Controls.Add(Me.chkSaturday)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 168)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(408, 88)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Query Restrictions based on day"
        '
        'lblDaysDesc
        '
        Me.lblDaysDesc.AutoSize = True
        Me.lblDaysDesc.BackColor = System.Drawing.SystemColors.Control
        Me.lblDaysDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDaysDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDaysDesc.Location = New System.Drawing.Point(125, 16)
        Me.lblDaysDesc.Name = "lblDaysDesc"
        Me.lblDaysDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDaysDesc.Size = New System.Drawing.Size(158, 16)
        Me.lblDaysDesc.TabIndex = 15
        Me.lblDaysDesc.Text = "Check the days to retrieve mail:"
        Me.lblDaysDesc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblMinDesc)
        Me.GroupBox3.Controls.Add(Me.TimeTxt)
        Me.GroupBox3.Controls.Add(Me.vscrollMin)
        Me.GroupBox3.Controls.Add(Me.lblMin)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(408, 80)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Frequency"
        '
        'frmSchedule
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(426, 368)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CancelBut)
        Me.Controls.Add(Me.OKBut)
        Me.Controls.Add(Me._Line1_0)
        Me.Controls.Add(Me._Line1_1)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(265, 255)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSchedule"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Schedule"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents vscrollMin As System.Windows.Forms.VScrollBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents lblDaysDesc As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents timeWeekendEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents timeWeekendStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents timeWeekdayEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents timeWeekdayStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkTimeEnabled As System.Windows.Forms.CheckBox
#End Region
End Class
