Namespace eltaTix
Partial Class frmActivation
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents tmrAct As System.Windows.Forms.Timer
    Friend WithEvents ActInterface As eltaTix.frmActInterface
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ActInterface = New eltaTix.frmActInterface
        Me.tmrAct = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ActInterface
        '
        Me.ActInterface.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActInterface.Location = New System.Drawing.Point(0, 0)
        Me.ActInterface.Name = "ActInterface"
        Me.ActInterface.Size = New System.Drawing.Size(434, 118)
        Me.ActInterface.TabIndex = 0
        '
        'tmrAct
        '
        Me.tmrAct.Interval = 500
        '
        'frmActivation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(434, 118)
        Me.Controls.Add(Me.ActInterface)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivation"
        Me.Text = "Activation"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
