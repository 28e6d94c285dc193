''' <summary>
''' Lets the user edit the alert SMTP server, port, credentials and authentication flag, and test
''' them against the live server before saving. Load copies the values from FileMain.SMTPAlerts into
''' the controls. OK validates them, writes them back and sets boolChangesMade, while Cancel closes
''' without writing. The verify handler runs a short SMTP dialogue and appends each step and server
''' reply to txtOutput. Every failure path ends at the shared ErrorHandler label, which restores the
''' buttons.
''' </summary>
Friend Class frmSMTPSettingsAlerts
	
	Private Sub cmdVerifySMTP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVerifySMTP.Click
		
		Dim strError As String
		Dim smtp As New Priritia.Messaging.SMTPMail
		smtp.strClassPassword = "--GALROZA--"
		Dim objBase64 As New Priritia.Strings.galrozaBase64
		objBase64.strClassPassword = "--GALROZA--"
		
		Dim objWait As Priritia.Dialogs.PleaseWait
		
		Dim strResponse As String
		
		' OK, Cancel and Verify stay disabled while the test runs, so the form cannot be saved or
		' closed mid-dialogue; the success branch and ErrorHandler both re-enable all three.
		cmdOK.Enabled = False
		cmdCancel.Enabled = False
		
		objWait = New Priritia.Dialogs.PleaseWait
		objWait.Show()
		cmdVerifySMTP.Enabled = False
		
		txtOutput.Text = ""
		txtOutput.Text = txtOutput.Text & "Connecting..."
		' The timeout comes from FileMain.Variables.strSMTPTimeOut through CInt, so that setting
		' must hold an integer; on failure strError carries the reason shown in the output.
		If smtp.Logon(txtServer.Text, txtPort.Text, CInt(FileMain.Variables.strSMTPTimeOut), strError) Then
			txtOutput.Text = txtOutput.Text & vbNewLine & "Connected."
		Else
			txtOutput.Text = txtOutput.Text & vbNewLine & strError
			GoTo ErrorHandler
		End If
		
		' Without authentication a plain HELO is enough. With it the form sends EHLO, then AUTH
		' LOGIN; the server answers 334 to ask for the username and again for the password, and
		' 235 once they are accepted.
		If chkSMTPAuth.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			
			'No auth needed
			txtOutput.Text = txtOutput.Text & vbNewLine & "Saying Hello..."
			smtp.SendData("HELO " & txtServer.Text & vbNewLine)
			' Each reply is read with 30 passed to RetrieveData, then isCode compares it with the
			' expected status code and fills strError when it does not match.
			strResponse = smtp.RetrieveData(30)
			txtOutput.Text = txtOutput.Text & vbNewLine & strResponse
			If Not smtp.isCode(strResponse, "250", True, strError) Then
				txtOutput.Text = txtOutput.Text & vbNewLine & strError
				GoTo ErrorHandler
			End If
			
		Else
			
			txtOutput.Text = txtOutput.Text & vbNewLine & "Saying Hello..."
			smtp.SendData("EHLO " & txtServer.Text & vbNewLine)
			strResponse = smtp.RetrieveData(30)
			txtOutput.Text = txtOutput.Text & vbNewLine & strResponse
			If Not smtp.isCode(strResponse, "250", True, strError) Then
				txtOutput.Text = txtOutput.Text & vbNewLine & strError
				GoTo ErrorHandler
			End If
			
			txtOutput.Text = txtOutput.Text & vbNewLine & "Authentication: Submitting Type LOGIN..."
			smtp.SendData("AUTH LOGIN " & vbNewLine)
			strResponse = smtp.RetrieveData(30)
			txtOutput.Text = txtOutput.Text & vbNewLine & strResponse
			If Not smtp.isCode(strResponse, "334", True, strError) Then
				txtOutput.Text = txtOutput.Text & vbNewLine & strError
				GoTo ErrorHandler
			End If
			
			txtOutput.Text = txtOutput.Text & vbNewLine & "Authentication: Submitting Username..."
			' The username and the password each go on their own line after passing through
			' objBase64.Encode, one credential per 334 prompt.
			smtp.SendData(objBase64.Encode(txtUsername.Text) & vbNewLine)
			strResponse = smtp.RetrieveData(30)
			txtOutput.Text = txtOutput.Text & vbNewLine & strResponse
            If Not smtp.isCode(strResponse, "334", True, strError) Then
                txtOutput.Text = txtOutput.Text & vbNewLine & strError
                GoTo ErrorHandler
            End If
			
			txtOutput.Text = txtOutput.Text & vbNewLine & "Authentication: Submitting Password..."
			smtp.SendData(objBase64.Encode(txtPassword.Text) & vbNewLine)
			strResponse = smtp.RetrieveData(30)
			txtOutput.Text = txtOutput.Text & vbNewLine & strResponse
            If Not smtp.isCode(strResponse, "235", True, strError) Then
                txtOutput.Text = txtOutput.Text & vbNewLine & strError
                GoTo ErrorHandler
            End If
			
		End If
		
		txtOutput.Text = txtOutput.Text & vbNewLine & "Sending a recipient request..."
		' The test ends with a MAIL FROM answered by 250 and a QUIT answered by 221, so no message
		' is sent. A failed check at either step does not jump; it falls straight through to
		' ErrorHandler.
		smtp.SendData("mail from: administrator" & vbNewLine)
		strResponse = smtp.RetrieveData(30)
		txtOutput.Text = txtOutput.Text & vbNewLine & strResponse
		If Not smtp.isCode(strResponse, "250", True, strError) Then
			txtOutput.Text = txtOutput.Text & vbNewLine & strError
		Else
			txtOutput.Text = txtOutput.Text & vbNewLine & "Sending a recipient request..."
			smtp.SendData("quit" & vbNewLine)
			strResponse = smtp.RetrieveData(30)
			txtOutput.Text = txtOutput.Text & vbNewLine & strResponse
			If Not smtp.isCode(strResponse, "221", True, strError) Then
				txtOutput.Text = txtOutput.Text & vbNewLine & strError
			Else
				' Only a full run reaches this branch, which closes the wait dialog and exits
				' before the failure message below.
				objWait.Close()
				cmdOK.Enabled = True
				cmdCancel.Enabled = True
				MsgBox(UCase(Trim(txtServer.Text)) & " responded with correct response", MsgBoxStyle.Information, "Connection")
				cmdVerifySMTP.Enabled = True
				Exit Sub
			End If
		End If

' Reached by each GoTo above and by falling out of the MAIL FROM or QUIT checks.
ErrorHandler: 
		
		objWait.Close()
		cmdOK.Enabled = True
		cmdCancel.Enabled = True
		MsgBox("Server did not respond with correct response.", MsgBoxStyle.Critical, "Connection")
		cmdVerifySMTP.Enabled = True
	End Sub
	
	Private Sub frmSMTPSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		txtServer.Text = FileMain.SMTPAlerts.strServername
		txtPort.Text = FileMain.SMTPAlerts.strPort
		txtUsername.Text = FileMain.SMTPAlerts.strUsername
		txtPassword.Text = FileMain.SMTPAlerts.strPassword
		' Assigning Checked can raise CheckedChanged, which brings the username and password
		' boxes' Enabled state into line.
		chkSMTPAuth.Checked = FileMain.SMTPAlerts.boolAuthentication
	End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' Server and port are required and stored trimmed. Username and password are required only
		' when authentication is checked, and are stored as typed, so surrounding spaces are kept.
		If Trim(txtServer.Text) = "" Or Trim(txtPort.Text) = "" Then
            MsgBox("Fields for Server and Port are required, the DNS field is necessary for Shared POP accounts only", MsgBoxStyle.Information, "SMTP Settings")
		ElseIf chkSMTPAuth.Checked = True And (Trim(txtUsername.Text) = "" Or Trim(txtPassword.Text) = "") Then 
			MsgBox("Fields for Username and Password are required to use authentication.", MsgBoxStyle.Information, "SMTP Settings")
		Else
			FileMain.SMTPAlerts.strServername = Trim(txtServer.Text)
			FileMain.SMTPAlerts.strPort = Trim(txtPort.Text)
			FileMain.SMTPAlerts.strUsername = txtUsername.Text
			FileMain.SMTPAlerts.strPassword = txtPassword.Text
			FileMain.SMTPAlerts.boolAuthentication = chkSMTPAuth.Checked
			boolChangesMade = True
			Me.Close()
		End If
	End Sub
	
	Private Sub CancelButton_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		' Closes without copying any field back to FileMain.SMTPAlerts.
		Me.Close()
	End Sub
	
	Private Sub chkSMTPAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSMTPAuth.CheckedChanged
		
		If chkSMTPAuth.Checked = True Then
			txtUsername.Enabled = True
			txtPassword.Enabled = True
		Else
			txtUsername.Enabled = False
			txtPassword.Enabled = False
		End If
		
	End Sub
End Class
