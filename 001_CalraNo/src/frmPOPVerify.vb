Friend Class frmPOPVerify
    Inherits System.Windows.Forms.Form

    ' Shows the log of an account's Verify (frmPOPSettings) in txtOutput.

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public WithEvents txtOutput As System.Windows.Forms.TextBox
    Public WithEvents OKButton As System.Windows.Forms.Button
    Private Sub InitializeComponent()
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.txtOutput.Location = New System.Drawing.Point(8, 8)
        Me.txtOutput.Multiline = True
        Me.txtOutput.ReadOnly = True
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(408, 160)
        Me.txtOutput.Name = "txtOutput"
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Location = New System.Drawing.Point(344, 176)
        Me.OKButton.Size = New System.Drawing.Size(72, 25)
        Me.OKButton.Text = "OK"
        Me.AcceptButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(426, 210)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtOutput, Me.OKButton})
        Me.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOPVerify"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Verify Connection"
    End Sub
#End Region

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
