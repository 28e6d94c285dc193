Public Class frmAlerts
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub frmNotifications_Load(ByVal sender As System.Object, _
                       ByVal e As System.EventArgs) Handles MyBase.Load
        txtEmail.Text = FileMain.Variables.strAlertEmail
        ' An empty stored address falls back to the postmaster; its domain is added below.
        If txtEmail.Text = "" Then txtEmail.Text = FileMain.Variables.PostMaster
        ' This runs for a stored or default address without "@" and adds the best known
        ' domain.
        If InStr(txtEmail.Text, "@", CompareMethod.Text) = 0 Then
            If FileMain.SMTPRouting.strLocalDomain = "" Then
                If Environ("USERDNSDOMAIN") Is Nothing Then
                    txtEmail.Text = FileMain.Variables.PostMaster
                Else
                    txtEmail.Text = FileMain.Variables.PostMaster & "@" & Environ("USERDNSDOMAIN")
                End If
            Else
                txtEmail.Text = FileMain.Variables.PostMaster & "@" & FileMain.SMTPRouting.strLocalDomain
            End If
        End If
        chkAlertMailboxes.Checked = FileMain.Variables.boolAlertMailbox
        chkAlertService.Checked = FileMain.Variables.boolAlertService
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        FileMain.Variables.strAlertEmail = txtEmail.Text
        FileMain.Variables.boolAlertMailbox = chkAlertMailboxes.Checked
        FileMain.Variables.boolAlertService = chkAlertService.Checked
        ' Set on every OK, even when nothing was edited; Cancel leaves the stored settings and
        ' this flag untouched.
        boolChangesMade = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
