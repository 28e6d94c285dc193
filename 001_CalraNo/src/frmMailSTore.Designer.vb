<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMailStore
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmdDisplay = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdResend = New System.Windows.Forms.Button
        Me.cmdResendTo = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.lblError = New System.Windows.Forms.Label
        Me.cmdSendMessage = New System.Windows.Forms.Button
        Me.cmdSendHeader = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdSendAMI = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lstEML = New System.Windows.Forms.ListView
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Status of delivery:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(152, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(75, 22)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "Unknown"
        '
        'cmdDisplay
        '
        Me.cmdDisplay.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDisplay.Location = New System.Drawing.Point(32, 16)
        Me.cmdDisplay.Name = "cmdDisplay"
        Me.cmdDisplay.Size = New System.Drawing.Size(72, 23)
        Me.cmdDisplay.TabIndex = 2
        Me.cmdDisplay.Text = "Display"
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClose.Location = New System.Drawing.Point(304, 16)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "&Close"
        '
        'cmdResend
        '
        Me.cmdResend.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdResend.Location = New System.Drawing.Point(192, 16)
        Me.cmdResend.Name = "cmdResend"
        Me.cmdResend.Size = New System.Drawing.Size(72, 23)
        Me.cmdResend.TabIndex = 5
        Me.cmdResend.Text = "&Resend"
        '
        'cmdResendTo
        '
        Me.cmdResendTo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdResendTo.Location = New System.Drawing.Point(112, 16)
        Me.cmdResendTo.Name = "cmdResendTo"
        Me.cmdResendTo.Size = New System.Drawing.Size(72, 23)
        Me.cmdResendTo.TabIndex = 6
        Me.cmdResendTo.Text = "Resend &To"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(272, 16)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(72, 23)
        Me.cmdDelete.TabIndex = 7
        Me.cmdDelete.Text = "&Delete"
        '
        'lblError
        '
        Me.lblError.Location = New System.Drawing.Point(16, 32)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(264, 56)
        Me.lblError.TabIndex = 8
        Me.lblError.Text = "Label2"
        '
        'cmdSendMessage
        '
        Me.cmdSendMessage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSendMessage.Location = New System.Drawing.Point(8, 24)
        Me.cmdSendMessage.Name = "cmdSendMessage"
        Me.cmdSendMessage.Size = New System.Drawing.Size(112, 23)
        Me.cmdSendMessage.TabIndex = 9
        Me.cmdSendMessage.Text = "Send Message"
        '
        'cmdSendHeader
        '
        Me.cmdSendHeader.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSendHeader.Location = New System.Drawing.Point(128, 24)
        Me.cmdSendHeader.Name = "cmdSendHeader"
        Me.cmdSendHeader.Size = New System.Drawing.Size(112, 23)
        Me.cmdSendHeader.TabIndex = 10
        Me.cmdSendHeader.Text = "Send Header"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdSendAMI)
        Me.GroupBox1.Controls.Add(Me.cmdSendMessage)
        Me.GroupBox1.Controls.Add(Me.cmdSendHeader)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBox1.Location = New System.Drawing.Point(8, 264)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 56)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Can't solve the problem, have Tech Support analyze this message"
        '
        'cmdSendAMI
        '
        Me.cmdSendAMI.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSendAMI.Location = New System.Drawing.Point(248, 24)
        Me.cmdSendAMI.Name = "cmdSendAMI"
        Me.cmdSendAMI.Size = New System.Drawing.Size(112, 23)
        Me.cmdSendAMI.TabIndex = 11
        Me.cmdSendAMI.Text = "Send AMI"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lstEML)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBox2.Location = New System.Drawing.Point(8, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 120)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "AMI Information"
        '
        'lstEML
        '
        Me.lstEML.Location = New System.Drawing.Point(8, 16)
        Me.lstEML.Name = "lstEML"
        Me.lstEML.Size = New System.Drawing.Size(352, 97)
        Me.lstEML.TabIndex = 1
        Me.lstEML.View = System.Windows.Forms.View.Details
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdDisplay)
        Me.GroupBox3.Controls.Add(Me.cmdDelete)
        Me.GroupBox3.Controls.Add(Me.cmdResend)
        Me.GroupBox3.Controls.Add(Me.cmdResendTo)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBox3.Location = New System.Drawing.Point(8, 216)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(368, 48)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Actions"
        '
        'frmMailStore
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(386, 328)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMailStore"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stored Mail Message Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdDisplay As System.Windows.Forms.Button
    Friend WithEvents cmdResend As System.Windows.Forms.Button
    Friend WithEvents cmdResendTo As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSendMessage As System.Windows.Forms.Button
    Friend WithEvents cmdSendHeader As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstEML As System.Windows.Forms.ListView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSendAMI As System.Windows.Forms.Button
End Class
