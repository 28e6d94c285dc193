Partial Class frmScript
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmScript))
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me._Line1_2 = New System.Windows.Forms.Label
        Me._Line1_1 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.groupAll = New System.Windows.Forms.GroupBox
        Me.lstScripts = New System.Windows.Forms.ListView
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdLink = New System.Windows.Forms.Button
        Me.cmdCreate = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdTest = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboRunAs = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboLanguage = New System.Windows.Forms.ComboBox
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.groupAll.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOk.Location = New System.Drawing.Point(424, 8)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 25)
        Me.cmdOk.TabIndex = 8
        Me.cmdOk.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(424, 40)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 25)
        Me.cmdCancel.TabIndex = 9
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
        'groupAll
        '
        Me.groupAll.Controls.Add(Me.lstScripts)
        Me.groupAll.Controls.Add(Me.GroupBox2)
        Me.groupAll.Controls.Add(Me.GroupBox3)
        Me.groupAll.Controls.Add(Me.Label2)
        Me.groupAll.Controls.Add(Me.cboRunAs)
        Me.groupAll.Controls.Add(Me.Label1)
        Me.groupAll.Controls.Add(Me.cboLanguage)
        Me.groupAll.Enabled = False
        Me.groupAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupAll.Location = New System.Drawing.Point(9, 80)
        Me.groupAll.Name = "groupAll"
        Me.groupAll.Size = New System.Drawing.Size(488, 216)
        Me.groupAll.TabIndex = 14
        Me.groupAll.TabStop = False
        Me.groupAll.Text = "Linked Scripts"
        '
        'lstScripts
        '
        Me.lstScripts.CheckBoxes = True
        Me.lstScripts.FullRowSelect = True
        Me.lstScripts.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstScripts.HideSelection = False
        Me.lstScripts.Location = New System.Drawing.Point(8, 16)
        Me.lstScripts.MultiSelect = False
        Me.lstScripts.Name = "lstScripts"
        Me.lstScripts.Size = New System.Drawing.Size(472, 104)
        Me.lstScripts.TabIndex = 0
        Me.lstScripts.View = System.Windows.Forms.View.Details
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdLink)
        Me.GroupBox2.Controls.Add(Me.cmdCreate)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(256, 116)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(176, 48)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        '
        'cmdLink
        '
        Me.cmdLink.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdLink.Location = New System.Drawing.Point(91, 16)
        Me.cmdLink.Name = "cmdLink"
        Me.cmdLink.TabIndex = 4
        Me.cmdLink.Text = "&Link"
        '
        'cmdCreate
        '
        Me.cmdCreate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCreate.Location = New System.Drawing.Point(11, 16)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.TabIndex = 3
        Me.cmdCreate.Text = "&Create"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdDelete)
        Me.GroupBox3.Controls.Add(Me.cmdEdit)
        Me.GroupBox3.Controls.Add(Me.cmdTest)
        Me.GroupBox3.Location = New System.Drawing.Point(208, 164)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(264, 48)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelete.Location = New System.Drawing.Point(175, 16)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.TabIndex = 7
        Me.cmdDelete.Text = "&Delete"
        '
        'cmdEdit
        '
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEdit.Location = New System.Drawing.Point(95, 16)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.TabIndex = 6
        Me.cmdEdit.Text = "&Edit"
        '
        'cmdTest
        '
        Me.cmdTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTest.Location = New System.Drawing.Point(15, 16)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.TabIndex = 5
        Me.cmdTest.Text = "&Test"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Run"
        '
        'cboRunAs
        '
        Me.cboRunAs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRunAs.Items.AddRange(New Object() {"as a filter"})
        Me.cboRunAs.Location = New System.Drawing.Point(8, 184)
        Me.cboRunAs.Name = "cboRunAs"
        Me.cboRunAs.Size = New System.Drawing.Size(136, 21)
        Me.cboRunAs.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Language"
        '
        'cboLanguage
        '
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguage.Items.AddRange(New Object() {"JScript", "VBScript"})
        Me.cboLanguage.Location = New System.Drawing.Point(8, 144)
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.Size = New System.Drawing.Size(136, 21)
        Me.cboLanguage.TabIndex = 1
        '
        'OpenFile
        '
        Me.OpenFile.Filter = "Visual Basic Script|*.vbs|JavaScript|*.js|All Files|*.*"
        Me.OpenFile.Title = "Select a script"
        '
        'chkEnabled
        '
        Me.chkEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEnabled.Location = New System.Drawing.Point(16, 56)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(208, 24)
        Me.chkEnabled.TabIndex = 15
        Me.chkEnabled.Text = "Enabled"
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Enabled = True
        '
        'frmScript
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(506, 304)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.groupAll)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me._Line1_2)
        Me.Controls.Add(Me._Line1_1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScript"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scripts"
        Me.groupAll.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents _Line1_2 As System.Windows.Forms.Label
    Public WithEvents _Line1_1 As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents lstScripts As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdCreate As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdLink As System.Windows.Forms.Button
    Friend WithEvents cboRunAs As System.Windows.Forms.ComboBox
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents tmrUpdate As System.Windows.Forms.Timer
    Friend WithEvents groupAll As System.Windows.Forms.GroupBox
End Class
