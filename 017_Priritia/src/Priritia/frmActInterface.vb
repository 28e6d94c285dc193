' Collects a product key typed in five boxes, checks its length, and sends it to
' Activation.Client.Tools.Activate together with the product ID, server, port and key fields,
' which the caller must set first. The public flags report the outcome: boolBusy marks a click in
' progress, boolActivated a zero return code, and boolClosed that the user finished, either by
' activating or by pressing Close.
Option Strict Off
Option Explicit On

Namespace Priritia
Friend Class frmActInterface

	Public strProductID As String
	Public strServer As String
	Public intPort As Integer
	Public strSecretKey As String
    Public boolActivated As Boolean = False
    Public boolBusy As Boolean = False
    Public boolClosed As Boolean = False

    ''' <summary>
    ''' Only the length is checked, so a valid key is any 25 characters, one full box of 5 in each
    ''' of the five boxes.
    ''' </summary>
    Private Function KeyValid(ByVal strKey As String) As Boolean
        If (Trim(strKey) <> "") And (strKey.Length = 25) Then
            KeyValid = True
        Else
            KeyValid = False
        End If
    End Function

	Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
		Dim act As New Activation.Client.Tools
		act.strPassword = "--GALROZA--"
		
		Dim rc As Integer
		Dim strKey As String
		Dim strMsg As String
		
		' The boxes are joined with no separators, so "abcde" in each box gives the 25-character
		' key "ABCDEABCDE...".
		strKey = UCase(txtLic1.Text & txtLic2.Text & txtLic3.Text & txtLic4.Text & txtLic5.Text)
		
		boolBusy = True
		' Disabling the form blocks a second click while the blocking Activate call runs; each
		' failure path enables it again.
		Enabled = False
		
		If KeyValid(strKey) = False Then
			Enabled = True
			boolBusy = False
			MsgBox("Please enter a valid key", 48, "Product Activation")
			Exit Sub
		End If
		
		' Activate fills strMsg and rc, and an rc of 0 means success.
		act.Activate(strKey, strProductID, strServer, intPort, strSecretKey, strMsg, rc, True)
		If rc = 0 Then
			boolActivated = True
			boolClosed = True
			boolBusy = False
		Else
			Enabled = True
			boolBusy = False
			MsgBox("Error: " & Trim(Str(rc)) & ": " & strMsg, 48, "Activation")
		End If
	End Sub
	
	Private Sub txtLic1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLic1.TextChanged
		' Five characters moves focus to the next box; pasted longer text is cut to 5, which
		' raises TextChanged again and reaches this branch.
		If Len(sender.text) = 5 Then
			txtLic2.Focus()
			sender.text = UCase(sender.text)
		End If
		If Len(sender.text) > 5 Then
			sender.text = UCase(Mid(sender.text, 1, 5))
		End If
	End Sub
	
	Private Sub txtLic2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLic2.TextChanged
		If Len(sender.text) = 5 Then
			txtLic3.Focus()
			sender.text = UCase(sender.text)
		End If
		If Len(sender.text) > 5 Then
			sender.text = UCase(Mid(sender.text, 1, 5))
		End If
	End Sub
	
	Private Sub txtLic3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLic3.TextChanged
		If Len(sender.text) = 5 Then
			txtLic4.Focus()
			sender.text = UCase(sender.text)
		End If
		If Len(sender.text) > 5 Then
			sender.text = UCase(Mid(sender.text, 1, 5))
		End If
	End Sub
	
	Private Sub txtLic4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLic4.TextChanged
		If Len(sender.text) = 5 Then
			txtLic5.Focus()
			sender.text = UCase(sender.text)
		End If
		If Len(sender.text) > 5 Then
			sender.text = UCase(Mid(sender.text, 1, 5))
		End If
	End Sub
	
	Private Sub txtLic5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLic5.TextChanged
		If Len(sender.text) = 5 Then
			cmdActivate.Focus()
			sender.text = UCase(sender.text)
		End If
		If Len(sender.text) > 5 Then
			sender.text = UCase(Mid(sender.text, 1, 5))
		End If
	End Sub
	
	Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
		' Closing reports not activated, even after an earlier failed attempt.
		boolActivated = False
		boolClosed = True
	End Sub
End Class
End Namespace
