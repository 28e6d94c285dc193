Friend Class frmInternetCheck
    Inherits System.Windows.Forms.Form

    ' Options > Internet Connectivity (D4): chkInternet (main.dat slot 21). The engine checks for
    ' an Internet connection before each mail query while it is "0", the default.

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public WithEvents chkInternet As System.Windows.Forms.CheckBox
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Private Sub InitializeComponent()
        Me.chkInternet = New System.Windows.Forms.CheckBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.chkInternet.Location = New System.Drawing.Point(8, 16)
        Me.chkInternet.Size = New System.Drawing.Size(320, 32)
        Me.chkInternet.Text = "Before routing mail, determine if an Internet connection is verified"
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Location = New System.Drawing.Point(344, 8)
        Me.OKButton.Size = New System.Drawing.Size(72, 25)
        Me.OKButton.Text = "OK"
        Me.CancelButton_Renamed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(344, 40)
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(72, 25)
        Me.CancelButton_Renamed.Text = "Cancel"
        Me.AcceptButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(426, 76)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkInternet, Me.OKButton, Me.CancelButton_Renamed})
        Me.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInternetCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Internet Connectivity"
    End Sub
#End Region

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()
    End Sub

    Private Sub frmInternetCheck_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        chkInternet.Checked = (FileMain.Variables.chkInternet = "0")
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        FileMain.Variables.chkInternet = IIf(chkInternet.Checked, "0", "1")
        boolChangesMade = True
        Me.Close()
    End Sub
End Class
