Option Strict Off
Option Explicit On

Namespace Priritia
Partial Class frmActInterface
	Inherits System.Windows.Forms.UserControl

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

    Friend WithEvents lblActKey As System.Windows.Forms.Label
	Friend WithEvents txtLic5 As System.Windows.Forms.TextBox
	Friend WithEvents txtLic4 As System.Windows.Forms.TextBox
	Friend WithEvents txtLic3 As System.Windows.Forms.TextBox
	Friend WithEvents txtLic2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLic1 As System.Windows.Forms.TextBox
    Public WithEvents cmdActivate As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button

	Private components As System.ComponentModel.IContainer
	
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblActKey = New System.Windows.Forms.Label()
        Me.txtLic5 = New System.Windows.Forms.TextBox()
        Me.txtLic4 = New System.Windows.Forms.TextBox()
        Me.txtLic3 = New System.Windows.Forms.TextBox()
        Me.txtLic2 = New System.Windows.Forms.TextBox()
        Me.txtLic1 = New System.Windows.Forms.TextBox()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblActKey
        '
        Me.lblActKey.AutoSize = True
        Me.lblActKey.Location = New System.Drawing.Point(20, 16)
        Me.lblActKey.Name = "lblActKey"
        Me.lblActKey.Size = New System.Drawing.Size(79, 16)
        Me.lblActKey.TabIndex = 42
        Me.lblActKey.Text = "Activation Key:"
        '
        'txtLic5
        '
        Me.txtLic5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLic5.Location = New System.Drawing.Point(340, 32)
        Me.txtLic5.Name = "txtLic5"
        Me.txtLic5.Size = New System.Drawing.Size(72, 26)
        Me.txtLic5.TabIndex = 41
        Me.txtLic5.Text = ""
        '
        'txtLic4
        '
        Me.txtLic4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLic4.Location = New System.Drawing.Point(260, 32)
        Me.txtLic4.Name = "txtLic4"
        Me.txtLic4.Size = New System.Drawing.Size(72, 26)
        Me.txtLic4.TabIndex = 40
        Me.txtLic4.Text = ""
        '
        'txtLic3
        '
        Me.txtLic3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLic3.Location = New System.Drawing.Point(180, 32)
        Me.txtLic3.Name = "txtLic3"
        Me.txtLic3.Size = New System.Drawing.Size(72, 26)
        Me.txtLic3.TabIndex = 39
        Me.txtLic3.Text = ""
        '
        'txtLic2
        '
        Me.txtLic2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLic2.Location = New System.Drawing.Point(100, 32)
        Me.txtLic2.Name = "txtLic2"
        Me.txtLic2.Size = New System.Drawing.Size(72, 26)
        Me.txtLic2.TabIndex = 38
        Me.txtLic2.Text = ""
        '
        'txtLic1
        '
        Me.txtLic1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLic1.Location = New System.Drawing.Point(20, 32)
        Me.txtLic1.Name = "txtLic1"
        Me.txtLic1.Size = New System.Drawing.Size(72, 26)
        Me.txtLic1.TabIndex = 37
        Me.txtLic1.Text = ""
        '
        'cmdActivate
        '
        Me.cmdActivate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdActivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdActivate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdActivate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdActivate.Location = New System.Drawing.Point(139, 72)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdActivate.TabIndex = 43
        Me.cmdActivate.Text = "&Activate"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(219, 72)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.TabIndex = 44
        Me.cmdClose.Text = "&Close"
        '
        'frmActInterface
        '
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdActivate)
        Me.Controls.Add(Me.lblActKey)
        Me.Controls.Add(Me.txtLic5)
        Me.Controls.Add(Me.txtLic4)
        Me.Controls.Add(Me.txtLic3)
        Me.Controls.Add(Me.txtLic2)
        Me.Controls.Add(Me.txtLic1)
        Me.Name = "frmActInterface"
        Me.Size = New System.Drawing.Size(432, 112)
        Me.ResumeLayout(False)

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
End Class
End Namespace
