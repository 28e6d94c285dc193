''' <summary>
''' Edits the POP and SMTP timeouts, which are stored as strings in FileMain.Variables. On load,
''' each scrollbar and text box take the stored value. If conversion or assignment fails, they fall
''' back to 60 for POP or 30 for SMTP. Scrolling copies the bar's value into its box. OK validates
''' both boxes, writes the text back and sets boolChangesMade, while Cancel closes without saving.
''' </summary>
Friend Class frmTimeOut
	Inherits System.Windows.Forms.Form
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub

    Private Sub frmTimeOut_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Int throws on non-numeric text, and Value throws outside Minimum..Maximum, so either
            ' case lands in the Catch defaults.
            VScrollPop.Value = Int(FileMain.Variables.strPOPTimeOut)
            txtTimeoutPop.Text = Str(VScrollPop.Value)
        Catch ex As Exception
            VScrollPop.Value = 60
            txtTimeoutPop.Text = "60"
        End Try

        Try
            VScrollSmtp.Value = Int(FileMain.Variables.strSMTPTimeOut)
            txtTimeoutSMTP.Text = Str(VScrollSmtp.Value)
        Catch smtpEx As Exception
            VScrollSmtp.Value = 30
            txtTimeoutSMTP.Text = "30"
        End Try

    End Sub

	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim dblPop As Double
		Dim dblSmtp As Double
		' Fractions fail the Int test, for example 2.5 <> Int(2.5) = 2.
		If Not Double.TryParse(txtTimeoutPop.Text, dblPop) OrElse Not Double.TryParse(txtTimeoutSMTP.Text, dblSmtp) _
			OrElse dblPop < VScrollPop.Minimum OrElse dblSmtp < VScrollSmtp.Minimum _
			OrElse dblPop <> Int(dblPop) OrElse dblSmtp <> Int(dblSmtp) Then
			MsgBox("The timeout values must be whole numbers no less than " & Trim(Val(CStr(VScrollPop.Minimum))))
			Exit Sub
		End If
		' The ceiling is the highest value a scrollbar reaches by scrolling. For example, Maximum
		' 109 with LargeChange 10 allows up to 100.
		If dblPop > ((VScrollPop.Maximum) - (VScrollPop.LargeChange) + 1) Or dblSmtp > ((VScrollSmtp.Maximum) - (VScrollSmtp.LargeChange) + 1) Then
            MsgBox("The timeout values must be less than " & Trim(Val(CStr(VScrollPop.Maximum))))
			Exit Sub
		End If
        ' Saves the box text rather than the bar value, so typed entries are stored even though
        ' the bar never moves.
        FileMain.Variables.strPOPTimeOut = Trim(txtTimeoutPop.Text)
        FileMain.Variables.strSMTPTimeOut = Trim(txtTimeoutSMTP.Text)

        boolChangesMade = True
		Me.Close()
	End Sub
	
	Private Sub VScrollSmtp_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollSmtp.Scroll
        txtTimeoutSMTP.Text = VScrollSmtp.Value
	End Sub

    Private Sub VScrollPop_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollPop.Scroll
        txtTimeoutPop.Text = VScrollPop.Value
    End Sub

	Private Sub txtTimeoutPop_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimeoutPop.Enter
		' Selecting the whole text on entry lets typing replace the old value.
		txtTimeoutPop.SelectionStart = 0
		txtTimeoutPop.SelectionLength = Len(txtTimeoutPop.Text)
	End Sub

	Private Sub txtTimeoutSMTP_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimeoutSMTP.Enter
		txtTimeoutSMTP.SelectionStart = 0
		txtTimeoutSMTP.SelectionLength = Len(txtTimeoutSMTP.Text)
	End Sub

End Class
