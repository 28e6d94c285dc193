<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRunAfterQuery
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBeforeTrigger As System.Windows.Forms.TextBox
    Friend WithEvents txtAfterTrigger As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseBefore As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseAfter As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents _Line1_2 As System.Windows.Forms.Label
    Public WithEvents _Line1_1 As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkWaitAfter As System.Windows.Forms.CheckBox
    Friend WithEvents chkWaitBefore As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAfterEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkBeforeEnabled As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRunAfterQuery))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtBeforeTrigger = New System.Windows.Forms.TextBox
        Me.txtAfterTrigger = New System.Windows.Forms.TextBox
        Me.cmdBrowseBefore = New System.Windows.Forms.Button
        Me.cmdBrowseAfter = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me._Line1_2 = New System.Windows.Forms.Label
        Me._Line1_1 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog
        Me.chkWaitAfter = New System.Windows.Forms.CheckBox
        Me.chkWaitBefore = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkBeforeEnabled = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkAfterEnabled = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Run this command before querying mail:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(201, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Run this command after  querying mail:"
        '
        'txtBeforeTrigger
        '
        Me.txtBeforeTrigger.Location = New System.Drawing.Point(8, 56)
        Me.txtBeforeTrigger.Name = "txtBeforeTrigger"
        Me.txtBeforeTrigger.Size = New System.Drawing.Size(440, 20)
        Me.txtBeforeTrigger.TabIndex = 2
        Me.txtBeforeTrigger.Text = ""
        '
        'txtAfterTrigger
        '
        Me.txtAfterTrigger.Location = New System.Drawing.Point(8, 56)
        Me.txtAfterTrigger.Name = "txtAfterTrigger"
        Me.txtAfterTrigger.Size = New System.Drawing.Size(440, 20)
        Me.txtAfterTrigger.TabIndex = 3
        Me.txtAfterTrigger.Text = ""
        '
        'cmdBrowseBefore
        '
        Me.cmdBrowseBefore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBrowseBefore.Location = New System.Drawing.Point(8, 80)
        Me.cmdBrowseBefore.Name = "cmdBrowseBefore"
        Me.cmdBrowseBefore.TabIndex = 4
        Me.cmdBrowseBefore.Text = "&Browse"
        '
        'cmdBrowseAfter
        '
        Me.cmdBrowseAfter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBrowseAfter.Location = New System.Drawing.Point(8, 80)
        Me.cmdBrowseAfter.Name = "cmdBrowseAfter"
        Me.cmdBrowseAfter.TabIndex = 5
        Me.cmdBrowseAfter.Text = "&Browse"
        '
        'cmdOk
        '
        Me.cmdOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOk.Location = New System.Drawing.Point(424, 8)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 25)
        Me.cmdOk.TabIndex = 6
        Me.cmdOk.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(424, 40)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 25)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        '
        '_Line1_2
        '
        Me._Line1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Line1_2.Location = New System.Drawing.Point(48, 40)
        Me._Line1_2.Name = "_Line1_2"
        Me._Line1_2.Size = New System.Drawing.Size(350, 1)
        Me._Line1_2.TabIndex = 8
        '
        '_Line1_1
        '
        Me._Line1_1.BackColor = System.Drawing.Color.White
        Me._Line1_1.Location = New System.Drawing.Point(48, 40)
        Me._Line1_1.Name = "_Line1_1"
        Me._Line1_1.Size = New System.Drawing.Size(350, 1)
        Me._Line1_1.TabIndex = 9
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(8, 16)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 10
        Me.Image1.TabStop = False
        '
        'OpenFile
        '
        Me.OpenFile.Filter = "Executable|*.exe|Batch Files|*.bat|COM|*.com|All Files|*.*"
        Me.OpenFile.RestoreDirectory = True
        Me.OpenFile.Title = "Select a program to be triggered"
        '
        'chkWaitAfter
        '
        Me.chkWaitAfter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWaitAfter.Location = New System.Drawing.Point(104, 80)
        Me.chkWaitAfter.Name = "chkWaitAfter"
        Me.chkWaitAfter.Size = New System.Drawing.Size(344, 24)
        Me.chkWaitAfter.TabIndex = 12
        Me.chkWaitAfter.Text = "Wait for application to close before continuing"
        '
        'chkWaitBefore
        '
        Me.chkWaitBefore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWaitBefore.Location = New System.Drawing.Point(104, 80)
        Me.chkWaitBefore.Name = "chkWaitBefore"
        Me.chkWaitBefore.Size = New System.Drawing.Size(336, 24)
        Me.chkWaitBefore.TabIndex = 13
        Me.chkWaitBefore.Text = "Wait for application to close before continuing"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkBeforeEnabled)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkWaitBefore)
        Me.GroupBox1.Controls.Add(Me.txtBeforeTrigger)
        Me.GroupBox1.Controls.Add(Me.cmdBrowseBefore)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(9, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 112)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Before Query Trigger"
        '
        'chkBeforeEnabled
        '
        Me.chkBeforeEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBeforeEnabled.Location = New System.Drawing.Point(16, 16)
        Me.chkBeforeEnabled.Name = "chkBeforeEnabled"
        Me.chkBeforeEnabled.Size = New System.Drawing.Size(168, 24)
        Me.chkBeforeEnabled.TabIndex = 14
        Me.chkBeforeEnabled.Text = "Enabled"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAfterEnabled)
        Me.GroupBox2.Controls.Add(Me.cmdBrowseAfter)
        Me.GroupBox2.Controls.Add(Me.chkWaitAfter)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtAfterTrigger)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(488, 112)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "After Query Trigger"
        '
        'chkAfterEnabled
        '
        Me.chkAfterEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAfterEnabled.Location = New System.Drawing.Point(8, 16)
        Me.chkAfterEnabled.Name = "chkAfterEnabled"
        Me.chkAfterEnabled.Size = New System.Drawing.Size(160, 24)
        Me.chkAfterEnabled.TabIndex = 13
        Me.chkAfterEnabled.Text = "Enabled"
        '
        'frmRunAfterQuery
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(506, 304)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me._Line1_2)
        Me.Controls.Add(Me._Line1_1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRunAfterQuery"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Triggers"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
