Partial Public Class Form1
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

    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents lstUpdates As System.Windows.Forms.ListView
    Friend WithEvents lstStatus As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents tmrProcess As System.Windows.Forms.Timer
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents SmartStatusBar1 As Xceed.SmartUI.Controls.StatusBar.SmartStatusBar
    Friend WithEvents panelProgress As Xceed.SmartUI.Controls.StatusBar.ProgressPanel
    Friend WithEvents tmrWait As System.Timers.Timer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.lstUpdates = New System.Windows.Forms.ListView()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.lstStatus = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tmrProcess = New System.Windows.Forms.Timer(Me.components)
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SmartStatusBar1 = New Xceed.SmartUI.Controls.StatusBar.SmartStatusBar(Me.components)
        Me.panelProgress = New Xceed.SmartUI.Controls.StatusBar.ProgressPanel("Ready.")
        Me.tmrWait = New System.Timers.Timer()
        CType(Me.tmrWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdStart
        '
        Me.cmdStart.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdStart.Location = New System.Drawing.Point(106, 216)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(88, 23)
        Me.cmdStart.TabIndex = 0
        Me.cmdStart.Text = "&Find Updates"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUpdate.Location = New System.Drawing.Point(202, 216)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(88, 23)
        Me.cmdUpdate.TabIndex = 1
        Me.cmdUpdate.Text = "&Apply Updates"
        '
        'lstUpdates
        '
        Me.lstUpdates.Location = New System.Drawing.Point(400, 216)
        Me.lstUpdates.Name = "lstUpdates"
        Me.lstUpdates.Size = New System.Drawing.Size(80, 24)
        Me.lstUpdates.TabIndex = 2
        Me.lstUpdates.View = System.Windows.Forms.View.List
        Me.lstUpdates.Visible = False
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(16, 184)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(448, 23)
        Me.ProgressBar.TabIndex = 3
        '
        'lstStatus
        '
        Me.lstStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName})
        Me.lstStatus.FullRowSelect = True
        Me.lstStatus.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstStatus.Location = New System.Drawing.Point(16, 24)
        Me.lstStatus.MultiSelect = False
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(448, 144)
        Me.lstStatus.TabIndex = 4
        Me.lstStatus.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = ""
        Me.colName.Width = 800
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Update Status"
        '
        'tmrProcess
        '
        Me.tmrProcess.Interval = 10000
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(301, 216)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "&Close"
        '
        'SmartStatusBar1
        '
        Me.SmartStatusBar1.Items.AddRange(New Object() {Me.panelProgress})
        Me.SmartStatusBar1.Location = New System.Drawing.Point(0, 249)
        Me.SmartStatusBar1.Name = "SmartStatusBar1"
        Me.SmartStatusBar1.Size = New System.Drawing.Size(482, 23)
        Me.SmartStatusBar1.TabIndex = 7
        Me.SmartStatusBar1.Text = "SmartStatusBar1"
        '
        'panelProgress
        '
        Me.panelProgress.Text = "Ready."
        '
        'tmrWait
        '
        Me.tmrWait.SynchronizingObject = Me
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(482, 272)
        Me.Controls.Add(Me.SmartStatusBar1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.lstUpdates)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.cmdStart)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GALROZA Update Service"
        Me.TopMost = True
        CType(Me.tmrWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
