Friend Class frmUpdate
    Inherits System.Windows.Forms.Form

    ' The notice of a newer version (ChkOnline): strUpdateTitle, the version read from Revision.dat,
    ' and strUpdateHTMLFile, the downloaded Revision.htp that tells of it.

    Public strUpdateTitle As String
    Public strUpdateHTMLFile As String

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public WithEvents webUpdate As System.Windows.Forms.WebBrowser
    Public WithEvents OKButton As System.Windows.Forms.Button
    Private Sub InitializeComponent()
        Me.webUpdate = New System.Windows.Forms.WebBrowser
        Me.OKButton = New System.Windows.Forms.Button
        Me.webUpdate.Location = New System.Drawing.Point(8, 8)
        Me.webUpdate.Size = New System.Drawing.Size(408, 240)
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Location = New System.Drawing.Point(344, 256)
        Me.OKButton.Size = New System.Drawing.Size(72, 25)
        Me.OKButton.Text = "OK"
        Me.AcceptButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(426, 290)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.webUpdate, Me.OKButton})
        Me.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update"
    End Sub
#End Region

    Private Sub frmUpdate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = "Update " & strUpdateTitle
        webUpdate.Navigate(strUpdateHTMLFile)
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
