Friend Class frmUndeliverable
    Inherits System.Windows.Forms.Form

    ' Options > Undeliverable Mail (D3): the PostMaster address (main.dat slot 12) that returned
    ' mail and alerts come from, and chkSystemAdmin (slot 19), which makes every routed message
    ' go out from that address (read by the engine's RouteMail).

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public WithEvents lblPostMaster As System.Windows.Forms.Label
    Public WithEvents txtPostMaster As System.Windows.Forms.TextBox
    Public WithEvents chkSystemAdmin As System.Windows.Forms.CheckBox
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Private Sub InitializeComponent()
        Me.lblPostMaster = New System.Windows.Forms.Label
        Me.txtPostMaster = New System.Windows.Forms.TextBox
        Me.chkSystemAdmin = New System.Windows.Forms.CheckBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.lblPostMaster.Location = New System.Drawing.Point(8, 16)
        Me.lblPostMaster.Size = New System.Drawing.Size(320, 16)
        Me.lblPostMaster.Text = "Postmaster address (returned mail is sent from it):"
        Me.txtPostMaster.Location = New System.Drawing.Point(8, 36)
        Me.txtPostMaster.Size = New System.Drawing.Size(320, 20)
        Me.txtPostMaster.Name = "txtPostMaster"
        Me.chkSystemAdmin.Location = New System.Drawing.Point(8, 68)
        Me.chkSystemAdmin.Size = New System.Drawing.Size(320, 32)
        Me.chkSystemAdmin.Text = "Send all routed mail from the postmaster address"
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Location = New System.Drawing.Point(344, 8)
        Me.OKButton.Size = New System.Drawing.Size(72, 25)
        Me.OKButton.Text = "OK"
        Me.CancelButton_Renamed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(344, 40)
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(72, 25)
        Me.CancelButton_Renamed.Text = "Cancel"
        Me.AcceptButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(426, 112)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblPostMaster, Me.txtPostMaster, Me.chkSystemAdmin, Me.OKButton, Me.CancelButton_Renamed})
        Me.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUndeliverable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Undeliverable Mail"
    End Sub
#End Region

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()
    End Sub

    Private Sub frmUndeliverable_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        txtPostMaster.Text = FileMain.Variables.PostMaster
        chkSystemAdmin.Checked = (Int(Val(FileMain.Variables.chkSystemAdmin)) = 1)
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        FileMain.Variables.PostMaster = Trim(txtPostMaster.Text)
        FileMain.Variables.chkSystemAdmin = IIf(chkSystemAdmin.Checked, "1", "0")
        boolChangesMade = True
        Me.Close()
    End Sub
End Class
