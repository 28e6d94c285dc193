Partial Friend Class frmASAutoKeywords
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmASAutoKeywords))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.OptionFail4 = New System.Windows.Forms.RadioButton
        Me.OptionFail3 = New System.Windows.Forms.RadioButton
        Me.OptionFail2 = New System.Windows.Forms.RadioButton
        Me.OptionFail1 = New System.Windows.Forms.RadioButton
        Me.OptionFail0 = New System.Windows.Forms.RadioButton
        Me.cmdResetList = New System.Windows.Forms.Button
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox
        Me.lblCount = New System.Windows.Forms.Label
        Me.cmdSelectNone = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.cmdDownload = New System.Windows.Forms.Button
        Me.chklstKeywords = New System.Windows.Forms.CheckedListBox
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
        Me.CancelButton_Renamed.TabIndex = 15
        Me.CancelButton_Renamed.Text = "&Cancel"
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
        'OptionFail4
        '
        Me.OptionFail4.BackColor = System.Drawing.SystemColors.Control
        Me.OptionFail4.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionFail4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OptionFail4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionFail4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionFail4.Location = New System.Drawing.Point(280, 296)
        Me.OptionFail4.Name = "OptionFail4"
        Me.OptionFail4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionFail4.Size = New System.Drawing.Size(193, 16)
        Me.OptionFail4.TabIndex = 26
        Me.OptionFail4.TabStop = True
        Me.OptionFail4.Text = "Add ""[SPAM]"" to subject line"
        '
        'OptionFail3
        '
        Me.OptionFail3.BackColor = System.Drawing.SystemColors.Control
        Me.OptionFail3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionFail3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OptionFail3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionFail3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionFail3.Location = New System.Drawing.Point(280, 232)
        Me.OptionFail3.Name = "OptionFail3"
        Me.OptionFail3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionFail3.Size = New System.Drawing.Size(193, 56)
        Me.OptionFail3.TabIndex = 25
        Me.OptionFail3.TabStop = True
        Me.OptionFail3.Text = "Accept message, send to designated Filter account and send an undeliverable messa" & _
            "ge to sender"
        '
        'OptionFail2
        '
        Me.OptionFail2.BackColor = System.Drawing.SystemColors.Control
        Me.OptionFail2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionFail2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OptionFail2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionFail2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionFail2.Location = New System.Drawing.Point(280, 200)
        Me.OptionFail2.Name = "OptionFail2"
        Me.OptionFail2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionFail2.Size = New System.Drawing.Size(193, 33)
        Me.OptionFail2.TabIndex = 24
        Me.OptionFail2.TabStop = True
        Me.OptionFail2.Text = "Delete Message"
        '
        'OptionFail1
        '
        Me.OptionFail1.BackColor = System.Drawing.SystemColors.Control
        Me.OptionFail1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionFail1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OptionFail1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionFail1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionFail1.Location = New System.Drawing.Point(280, 168)
        Me.OptionFail1.Name = "OptionFail1"
        Me.OptionFail1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionFail1.Size = New System.Drawing.Size(193, 33)
        Me.OptionFail1.TabIndex = 23
        Me.OptionFail1.TabStop = True
        Me.OptionFail1.Text = "Accept message and send to designated Filter account"
        '
        'OptionFail0
        '
        Me.OptionFail0.BackColor = System.Drawing.SystemColors.Control
        Me.OptionFail0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionFail0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OptionFail0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionFail0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionFail0.Location = New System.Drawing.Point(280, 136)
        Me.OptionFail0.Name = "OptionFail0"
        Me.OptionFail0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionFail0.Size = New System.Drawing.Size(193, 33)
        Me.OptionFail0.TabIndex = 22
        Me.OptionFail0.TabStop = True
        Me.OptionFail0.Text = "Send an undeliverable message to sender"
        '
        'cmdResetList
        '
        Me.cmdResetList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdResetList.Location = New System.Drawing.Point(136, 304)
        Me.cmdResetList.Name = "cmdResetList"
        Me.cmdResetList.Size = New System.Drawing.Size(80, 23)
        Me.cmdResetList.TabIndex = 21
        Me.cmdResetList.Text = "&Reset List"
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoUpdate.Location = New System.Drawing.Point(280, 88)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(192, 24)
        Me.chkAutoUpdate.TabIndex = 20
        Me.chkAutoUpdate.Text = "Update list automatically"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(128, 88)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(85, 16)
        Me.lblCount.TabIndex = 19
        Me.lblCount.Text = "Keyword Count: "
        '
        'cmdSelectNone
        '
        Me.cmdSelectNone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSelectNone.Location = New System.Drawing.Point(40, 272)
        Me.cmdSelectNone.Name = "cmdSelectNone"
        Me.cmdSelectNone.Size = New System.Drawing.Size(88, 23)
        Me.cmdSelectNone.TabIndex = 18
        Me.cmdSelectNone.Text = "&Deselect All"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSelectAll.Location = New System.Drawing.Point(136, 272)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(80, 23)
        Me.cmdSelectAll.TabIndex = 17
        Me.cmdSelectAll.Text = "&Select All"
        '
        'cmdDownload
        '
        Me.cmdDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDownload.Location = New System.Drawing.Point(40, 304)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Size = New System.Drawing.Size(88, 23)
        Me.cmdDownload.TabIndex = 16
        Me.cmdDownload.Text = "Download &List"
        '
        'chklstKeywords
        '
        Me.chklstKeywords.Location = New System.Drawing.Point(16, 112)
        Me.chklstKeywords.Name = "chklstKeywords"
        Me.chklstKeywords.Size = New System.Drawing.Size(232, 154)
        Me.chklstKeywords.Sorted = True
        Me.chklstKeywords.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(272, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(135, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "If a keyword is found, then:"
        '
        '_Line1_0
        '
        Me._Line1_0.BackColor = System.Drawing.SystemColors.WindowText
        Me._Line1_0.Location = New System.Drawing.Point(264, 88)
        Me._Line1_0.Name = "_Line1_0"
        Me._Line1_0.Size = New System.Drawing.Size(1, 232)
        Me._Line1_0.TabIndex = 13
        '
        'chkKeywordEnabled
        '
        Me.chkKeywordEnabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkKeywordEnabled.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKeywordEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkKeywordEnabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeywordEnabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKeywordEnabled.Location = New System.Drawing.Point(16, 88)
        Me.chkKeywordEnabled.Name = "chkKeywordEnabled"
        Me.chkKeywordEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKeywordEnabled.Size = New System.Drawing.Size(88, 17)
        Me.chkKeywordEnabled.TabIndex = 2
        Me.chkKeywordEnabled.Text = "Enable Filter"
        '
        'imgImage
        '
        Me.imgImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgImage.Image = CType(resources.GetObject("imgImage.Image"), System.Drawing.Image)
        Me.imgImage.Location = New System.Drawing.Point(8, 16)
        Me.imgImage.Name = "imgImage"
        Me.imgImage.Size = New System.Drawing.Size(32, 32)
        Me.imgImage.TabIndex = 16
        Me.imgImage.TabStop = False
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
        'cMnuHidden
        '
        Me.cMnuHidden.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd, Me.mnuRemove})
        '
        'mnuAdd
        '
        Me.mnuAdd.Index = 0
        Me.mnuAdd.Text = "Add"
        '
        'mnuRemove
        '
        Me.mnuRemove.Index = 1
        Me.mnuRemove.Text = "Remove"
        '
        'frmASAutoKeywords
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(506, 352)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.imgImage)
        Me.Controls.Add(Me._Line1_2)
        Me.Controls.Add(Me._Line1_1)
        Me.Controls.Add(Me.OptionFail4)
        Me.Controls.Add(Me.OptionFail3)
        Me.Controls.Add(Me.OptionFail2)
        Me.Controls.Add(Me.chklstKeywords)
        Me.Controls.Add(Me.chkKeywordEnabled)
        Me.Controls.Add(Me.OptionFail1)
        Me.Controls.Add(Me.OptionFail0)
        Me.Controls.Add(Me.cmdResetList)
        Me.Controls.Add(Me.chkAutoUpdate)
        Me.Controls.Add(Me._Line1_0)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.cmdSelectNone)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.cmdDownload)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.HelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Location = New System.Drawing.Point(202, 351)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmASAutoKeywords"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filtering - Auto Keywords"
        Me.ResumeLayout(False)

    End Sub
#End Region
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents _Line1_0 As Label
    Public WithEvents chkKeywordEnabled As CheckBox
    Public WithEvents _Line1_1 As Label
    Public WithEvents _Line1_2 As Label
    Friend WithEvents chklstKeywords As CheckedListBox
    Friend WithEvents cmdDownload As Button
    Friend WithEvents cmdSelectAll As Button
    Friend WithEvents cmdSelectNone As Button
    Friend WithEvents lblCount As Label
    Friend WithEvents chkAutoUpdate As CheckBox
    Friend WithEvents cMnuHidden As ContextMenu
    Friend WithEvents mnuAdd As MenuItem
    Friend WithEvents mnuRemove As MenuItem
    Public WithEvents imgImage As PictureBox
    Friend WithEvents cmdResetList As Button
    Public WithEvents OptionFail4 As RadioButton
    Public WithEvents OptionFail3 As RadioButton
    Public WithEvents OptionFail2 As RadioButton
    Public WithEvents OptionFail1 As RadioButton
    Public WithEvents OptionFail0 As RadioButton
    Public WithEvents HelpProvider As HelpProvider
End Class
