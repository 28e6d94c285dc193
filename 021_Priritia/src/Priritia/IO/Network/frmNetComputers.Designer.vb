Namespace Priritia.IO.Network
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNetComputers
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub
  Friend WithEvents cboComputers As System.Windows.Forms.ComboBox
  Friend WithEvents lblOutput As System.Windows.Forms.Label
  Friend WithEvents cmdOK As System.Windows.Forms.Button
  Friend WithEvents cmdCancel As System.Windows.Forms.Button

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.cboComputers = New System.Windows.Forms.ComboBox
    Me.lblOutput = New System.Windows.Forms.Label
    Me.cmdOK = New System.Windows.Forms.Button
    Me.cmdCancel = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'cboComputers
    '
    Me.cboComputers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
    Me.cboComputers.Location = New System.Drawing.Point(16, 8)
    Me.cboComputers.Name = "cboComputers"
    Me.cboComputers.Size = New System.Drawing.Size(248, 150)
    Me.cboComputers.TabIndex = 0
    '
    'lblOutput
    '
    Me.lblOutput.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.lblOutput.Location = New System.Drawing.Point(0, 167)
    Me.lblOutput.Name = "lblOutput"
    Me.lblOutput.Size = New System.Drawing.Size(368, 23)
    Me.lblOutput.TabIndex = 1
    Me.lblOutput.Text = "Label1"
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(280, 8)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 2
    Me.cmdOK.Text = "&OK"
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(280, 40)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 3
    Me.cmdCancel.Text = "&Cancel"
    '
    'frmNetComputers
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(368, 190)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.lblOutput)
    Me.Controls.Add(Me.cboComputers)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "frmNetComputers"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Select Computer"
    Me.ResumeLayout(False)

  End Sub

End Class
End Namespace
