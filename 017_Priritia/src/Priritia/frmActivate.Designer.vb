Namespace Priritia
Partial Public Class frmActivate
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    Friend WithEvents ActInterfaceFull As ActInterfaceFull
    Friend WithEvents tmrWait As System.Windows.Forms.Timer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ActInterfaceFull = New ActInterfaceFull
        Me.tmrWait = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ActInterfaceFull
        '
        Me.ActInterfaceFull.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ActInterfaceFull.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActInterfaceFull.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ActInterfaceFull.Location = New System.Drawing.Point(0, 0)
        Me.ActInterfaceFull.Name = "ActInterfaceFull"
        Me.ActInterfaceFull.Size = New System.Drawing.Size(600, 306)
        Me.ActInterfaceFull.TabIndex = 0
        '
        'tmrWait
        '
        Me.tmrWait.Interval = 1000
        '
        'frmActivate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 306)
        Me.Controls.Add(Me.ActInterfaceFull)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Activation"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
