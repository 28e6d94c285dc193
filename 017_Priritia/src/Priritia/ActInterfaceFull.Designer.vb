Namespace Priritia
Partial Class ActInterfaceFull
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FrmActInterface As Priritia.frmActInterface
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.FrmActInterface = New Priritia.frmActInterface
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdContinue = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tmrActWait = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label11.Location = New System.Drawing.Point(8, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(208, 31)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Product Activation"
        '
        'Label12
        '
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Location = New System.Drawing.Point(0, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(600, 2)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Label12"
        '
        'FrmActInterface
        '
        Me.FrmActInterface.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.FrmActInterface.Location = New System.Drawing.Point(96, 128)
        Me.FrmActInterface.Name = "FrmActInterface"
        Me.FrmActInterface.Size = New System.Drawing.Size(424, 112)
        Me.FrmActInterface.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(16, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(568, 64)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "In order to take full advantage of this software, please enter the activation key" & _
            " provided when purchased"
        '
        'cmdContinue
        '
        Me.cmdContinue.BackColor = System.Drawing.SystemColors.Control
        Me.cmdContinue.Enabled = False
        Me.cmdContinue.Location = New System.Drawing.Point(512, 272)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.TabIndex = 34
        Me.cmdContinue.Text = "Continue"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Location = New System.Drawing.Point(432, 272)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 35
        Me.cmdCancel.Text = "Cancel"
        '
        'tmrActWait
        '
        Me.tmrActWait.Interval = 1000
        '
        'ActInterfaceFull
        '
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FrmActInterface)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "ActInterfaceFull"
        Me.Size = New System.Drawing.Size(600, 312)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tmrActWait As System.Windows.Forms.Timer

End Class
End Namespace
