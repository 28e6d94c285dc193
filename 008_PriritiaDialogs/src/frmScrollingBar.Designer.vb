<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScrollingBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents panelBack As System.Windows.Forms.Panel

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tmrMove As System.Timers.Timer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panelBack = New System.Windows.Forms.Panel()
        Me.panelMove = New System.Windows.Forms.Panel()
        Me.tmrMove = New System.Timers.Timer()
        DirectCast(Me.tmrMove, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelBack
        '
        Me.panelBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelBack.Location = New System.Drawing.Point(0, 0)
        Me.panelBack.Name = "panelBack"
        Me.panelBack.Size = New System.Drawing.Size(200, 32)
        Me.panelBack.TabIndex = 0
        '
        'panelMove
        '
        Me.panelMove.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.panelMove.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelMove.Location = New System.Drawing.Point(0, 0)
        Me.panelMove.Name = "panelMove"
        Me.panelMove.Size = New System.Drawing.Size(64, 32)
        Me.panelMove.TabIndex = 1
        '
        'tmrMove
        '
        Me.tmrMove.SynchronizingObject = Me
        '
        'frmScrollingBar
        '
        Me.Controls.Add(Me.panelMove)
        Me.Controls.Add(Me.panelBack)
        Me.Name = "frmScrollingBar"
        Me.Size = New System.Drawing.Size(200, 32)
        DirectCast(Me.tmrMove, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelMove As System.Windows.Forms.Panel

End Class
