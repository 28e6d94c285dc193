' Edits the SMTP routing settings kept in the shared MainMod.FileMain.SMTPRouting record and lets
' the user test them against a live server. On load the record's values fill the controls, and the
' local domain falls back to the USERDNSDOMAIN environment variable when empty. OK validates the
' fields, writes them back and raises the boolChangesMade flag, while Cancel closes without
' touching the record. The verify button runs an SMTP exchange one command at a time, appending
' every reply to txtOutput and jumping to one shared failure label at the first wrong reply code.
Option Strict Off
Option Explicit On
Friend Class frmSMTPSettingsRouting
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each step sends one command, reads the reply with RetrieveData(30, ""), shows it and checks
    ''' the expected code with isCode, which also puts the text shown on failure into cSMTP. Without
    ''' authentication the exchange is HELO (250). With it the exchange is EHLO (250), AUTH LOGIN
    ''' (334), username (334) and password (235). Both paths then send MAIL FROM (250) and QUIT
    ''' (221). No recipient or message body is sent, and only a 221 reply to QUIT counts as success.
    ''' </summary>
    Private Sub cmdVerifySMTP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVerifySMTP.Click

        Dim strResponse As String

        ' The domain is required because the MAIL FROM sender address is built from it. This check
        ' exits before any button is disabled, so nothing needs restoring here.
        If Trim(txtDNS.Text) = "" Then
            MsgBox("A local DNS Domain needs to be specified.")
            Exit Sub
        End If

        ' Receives the error text from Logon and isCode, which is appended to the output when a
        ' step fails.
        Dim cSMTP As String
        Dim mailMain As New Priritia.Messaging.SMTPMail
        mailMain.strClassPassword = "--GALROZA--"
        Dim xBase64 As New Priritia.Strings.galrozaBase64
        Dim pWait As Priritia.Dialogs.PleaseWait
        xBase64.strClassPassword = "--GALROZA--"

        ' OK, Cancel and verify stay disabled and the wait dialog stays open for the whole test.
        ' Both the success branch and the NotConnected label close the dialog and re-enable all
        ' three.
        cmdOk.Enabled = False
        cmdCancel.Enabled = False
        pWait = New Priritia.Dialogs.PleaseWait
        pWait.Show()

        cmdVerifySMTP.Enabled = False
        txtOutput.Text = ""

        txtOutput.Text = txtOutput.Text & "Connecting..."
        ' The port is passed as typed, and the timeout comes from the shared FileMain.Variables
        ' settings, converted with CInt.
        If mailMain.Logon(txtServer.Text, txtPort.Text, CInt(FileMain.Variables.strSMTPTimeOut), cSMTP) = True Then
            txtOutput.Text = txtOutput.Text & vbNewLine & "Connected."
        Else
            txtOutput.Text = txtOutput.Text & vbNewLine & cSMTP
            GoTo NotConnected
        End If

        ' The authentication checkbox picks the greeting: plain HELO without it, and EHLO with it,
        ' since AUTH belongs to the extended command set.
        If chkSMTPAuth.Checked = False Then

            txtOutput.Text = txtOutput.Text & vbNewLine & "Saying Hello..."
            mailMain.SendData("HELO " & txtServer.Text & vbNewLine, "")

            strResponse = ""
            strResponse = mailMain.RetrieveData(30, "")
            txtOutput.Text = txtOutput.Text & vbNewLine & strResponse

            If mailMain.isCode(strResponse, "250", True, cSMTP) = False Then
                txtOutput.Text = txtOutput.Text & vbNewLine & cSMTP
                GoTo NotConnected
            End If

        Else

            txtOutput.Text = txtOutput.Text & vbNewLine & "Saying Hello..."
            mailMain.SendData("EHLO " & txtServer.Text & vbNewLine, "")

            strResponse = ""
            strResponse = mailMain.RetrieveData(30, "")
            txtOutput.Text = txtOutput.Text & vbNewLine & strResponse

            If mailMain.isCode(strResponse, "250", True, cSMTP) = False Then
                txtOutput.Text = txtOutput.Text & vbNewLine & cSMTP
                GoTo NotConnected
            End If

            ' In AUTH LOGIN the server prompts with 334 for the username and then for the
            ' password, each sent Base64-encoded. A 235 reply means the credentials were accepted.
            txtOutput.Text = txtOutput.Text & vbNewLine & "Authentication: Submitting Type LOGIN..."
            mailMain.SendData("AUTH LOGIN " & vbNewLine, "")

            strResponse = ""
            strResponse = mailMain.RetrieveData(30, "")
            txtOutput.Text = txtOutput.Text & vbNewLine & strResponse

            If mailMain.isCode(strResponse, "334", True, cSMTP) = False Then
                txtOutput.Text = txtOutput.Text & vbNewLine & cSMTP
                GoTo NotConnected
            End If

            txtOutput.Text = txtOutput.Text & vbNewLine & "Authentication: Submitting Username..."
            mailMain.SendData(xBase64.Encode(txtUsername.Text) & vbNewLine, "")

            strResponse = ""
            strResponse = mailMain.RetrieveData(30, "")
            txtOutput.Text = txtOutput.Text & vbNewLine & strResponse

            If mailMain.isCode(strResponse, "334", True, cSMTP) = False Then
                txtOutput.Text = txtOutput.Text & vbNewLine & cSMTP
                GoTo NotConnected
            End If

            txtOutput.Text = txtOutput.Text & vbNewLine & "Authentication: Submitting Password..."
            mailMain.SendData(xBase64.Encode(txtPassword.Text) & vbNewLine, "")

            strResponse = ""
            strResponse = mailMain.RetrieveData(30, "")
            txtOutput.Text = txtOutput.Text & vbNewLine & strResponse

            If mailMain.isCode(strResponse, "235", True, cSMTP) = False Then
                txtOutput.Text = txtOutput.Text & vbNewLine & cSMTP
                GoTo NotConnected
            End If

        End If

        txtOutput.Text = txtOutput.Text & vbNewLine & "Sending a recipient request..."
        mailMain.SendData("mail from: administrator@" & txtDNS.Text & vbNewLine, "")

        strResponse = ""
        strResponse = mailMain.RetrieveData(30, "")
        txtOutput.Text = txtOutput.Text & vbNewLine & strResponse

        If mailMain.isCode(strResponse, "250", True, cSMTP) = False Then
            txtOutput.Text = txtOutput.Text & vbNewLine & cSMTP
            GoTo NotConnected
        End If

        txtOutput.Text = txtOutput.Text & vbNewLine & "Sending a recipient request..."
        ' QUIT ends the session, and a 221 closing reply is the final condition for success.
        mailMain.SendData("quit" & vbNewLine, "")

        strResponse = ""
        strResponse = mailMain.RetrieveData(30, "")
        txtOutput.Text = txtOutput.Text & vbNewLine & strResponse

        If mailMain.isCode(strResponse, "221", True, cSMTP) = False Then
            txtOutput.Text = txtOutput.Text & vbNewLine & cSMTP
            GoTo NotConnected
        Else
            pWait.Close()
            cmdOk.Enabled = True
            cmdCancel.Enabled = True
            MsgBox(UCase(Trim(txtServer.Text)) & " responded with correct response", MsgBoxStyle.Information, "Connection")
            cmdVerifySMTP.Enabled = True
            Exit Sub
        End If

' Every failed step lands here. It restores the same controls as the success branch before
' reporting the failure.
NotConnected:
        pWait.Close()
        cmdOk.Enabled = True
        cmdCancel.Enabled = True
        MsgBox("Server did not respond with correct response.", MsgBoxStyle.Critical, "Connection")
        cmdVerifySMTP.Enabled = True

    End Sub
	
    ''' <summary>
    ''' Copies the stored routing settings into the controls. Setting chkSMTPAuth.Checked also runs
    ''' chkSMTPAuth_CheckedChanged, which enables or disables the credential boxes to match.
    ''' </summary>
    Private Sub frmSMTPSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        txtServer.Text = MainMod.FileMain.SMTPRouting.strServername
        txtPort.Text = MainMod.FileMain.SMTPRouting.strPort
        txtDNS.Text = MainMod.FileMain.SMTPRouting.strLocalDomain
        txtUsername.Text = MainMod.FileMain.SMTPRouting.strUsername
        txtPassword.Text = MainMod.FileMain.SMTPRouting.strPassword
        chkSMTPAuth.Checked = MainMod.FileMain.SMTPRouting.boolAuthentication

        ' An empty stored domain falls back to the user's DNS domain from the environment.
        If Trim(txtDNS.Text) = "" Then
            txtDNS.Text = Trim(Environ("USERDNSDOMAIN"))
        End If

    End Sub
	
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        ' Server and port are always required. Username and password are required only when
        ' authentication is checked.
        If Trim(txtServer.Text) = "" Or Trim(txtPort.Text) = "" Then
            MsgBox("Fields for Server and Port are required", MsgBoxStyle.Information, "SMTP Settings")
            Exit Sub
        ElseIf chkSMTPAuth.Checked = True And (Trim(txtUsername.Text) = "" Or Trim(txtPassword.Text) = "") Then
            MsgBox("Fields for Username and Password are required to use authentication.", MsgBoxStyle.Information, "SMTP Settings")
            Exit Sub
        End If

        ' Server, port and domain are stored trimmed, while the username and password are stored
        ' exactly as typed, spaces included.
        MainMod.FileMain.SMTPRouting.strServername = Trim(txtServer.Text)
        MainMod.FileMain.SMTPRouting.strPort = Trim(txtPort.Text)
        MainMod.FileMain.SMTPRouting.strLocalDomain = Trim(txtDNS.Text)
        MainMod.FileMain.SMTPRouting.strUsername = txtUsername.Text
        MainMod.FileMain.SMTPRouting.strPassword = txtPassword.Text
        MainMod.FileMain.SMTPRouting.boolAuthentication = chkSMTPAuth.Checked

        ' Only OK sets this flag, so closing through Cancel leaves both the record and the flag
        ' unchanged.
        boolChangesMade = True
        Me.Close()

    End Sub
	
    Private Sub CancelButton_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
	
    Private Sub chkSMTPAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSMTPAuth.CheckedChanged
        ' The credential boxes are editable only while authentication is on. Their contents are
        ' kept either way and are saved on OK.
        If chkSMTPAuth.Checked = True Then
            txtUsername.Enabled = True
            txtPassword.Enabled = True
        Else
            txtUsername.Enabled = False
            txtPassword.Enabled = False
        End If
    End Sub

    Private Sub cmdAutoDNS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoDNS.Click
        ' Unlike the fallback on load, this overwrites whatever domain is already entered.
        txtDNS.Text = Trim(Environ("USERDNSDOMAIN"))
    End Sub

End Class
