Namespace Priritia
Partial Public Class frmRegister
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

    Friend WithEvents ActRegister1 As ActRegister
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ActRegister1 = New Priritia.ActRegister
        Me.SuspendLayout()
        '
        'ActRegister1
        '
        Me.ActRegister1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.ActRegister1.Location = New System.Drawing.Point(0, 0)
        Me.ActRegister1.Name = "ActRegister1"
        Me.ActRegister1.Size = New System.Drawing.Size(600, 300)
        Me.ActRegister1.TabIndex = 0
        '
        'frmRegister
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 294)
        Me.Controls.Add(Me.ActRegister1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
