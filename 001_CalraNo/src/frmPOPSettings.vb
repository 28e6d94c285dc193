' Provides the dialog for adding or editing one POP mail account held in the shared
' MainMod.FileMain.POPaccounts array. The caller sets EditMode before showing it: in edit mode OK
' overwrites the account whose row is selected in the manager's list view, otherwise it appends a
' new account and list row at the next free index after rejecting duplicate names. The Verify
' button runs logon, authentication, a message count and, when requested, a unique-ID listing
' against the server, writing each step into a separate output dialog. The Reset button deletes
' the stored message-ID cache file for the account.
Option Strict Off
Option Explicit On

Imports elmeZa.UIDL

Friend Class frmPOPSettings
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set by the caller before the form loads; Load, OK and the Remember checkbox handler all
	''' branch on it.
	''' </summary>
	Public EditMode As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
	
    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
		'Allows the user to abandon the current activity and close the window
		Me.Close()
	End Sub

    Private Sub cmdVerifyPOP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVerifyPOP.Click
        Dim intMessages As Integer
        Dim strError As String
        Dim dlgOutput As New frmPOPVerify

        MsgBox("This command will verify your Mail Server, Username and Password, and the ""Remember messages that were downloaded"" checkbox.  It will not verify any other fields.", 64, "Verify Connection")
        ' The OK, Cancel and Verify buttons stay disabled while the server is contacted, and both
        ' exit paths below turn them back on.
        OKBut.Enabled = False
        Cancel.Enabled = False

        Dim dlgPleaseWait As New Priritia.Dialogs.PleaseWait()
        dlgPleaseWait.Show()
        cmdVerifyPOP.Enabled = False

        'Attempt to connect and get message count
        dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & dlgOutput.txtOutput.Text & "Connecting..." & vbCrLf

        'Authenticate the connection
        Dim newPOP As New Priritia.Messaging.POPMail

        newPOP.strClassPassword = "--GALROZA--"

        Dim strLogonError As String = ""
        ' Port 110 is fixed; the timeout comes from Val of the stored setting, so a non-numeric
        ' value gives 0.
        If Not newPOP.Logon(txtServer.Text, 110, Val(FileMain.Variables.strPOPTimeOut), strLogonError, 0) Then
            dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & strLogonError & vbCrLf
        ElseIf Not newPOP.Authenticate(txtUserName.Text, txtPassword.Text, strError) Then
            dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & strError & vbCrLf
        Else
            dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & "Authentication Sucessful!" & vbCrLf

            ' The message count is only requested once logon and authentication have both
            ' succeeded.
            If Not newPOP.MsgCount(intMessages, strError) Then
                dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & strError & vbCrLf	
			Else
                ' Str puts a leading space before positive numbers, so Trim turns 5 into "5"
                ' rather than " 5".
                dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & "The server reported " & Trim(Str(intMessages)) & " messages in queue." & vbCrLf

                ' Unique-ID listing is only tested when both Remember and Keep Mail on Host are
                ' checked, the only combination in which it is needed.
                If chkRemember.Checked And MailHostChkBox.Checked Then
                    Dim UIDls(30000) As String
                    If Not newPOP.GetMessageIDs(newPOP, UIDls, strError) Then
                        dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & strError & vbCrLf
                        GoTo LogoutFailure
                    End If
                    dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & "The server responded correctly to using unique identifiers." & vbCrLf
                End If

                strError = ""
                If newPOP.Logoff(True, strError) Then
                    dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & "Logoff Sucessful."
                Else
                    dlgOutput.txtOutput.Text = dlgOutput.txtOutput.Text & strError & vbCrLf
                    GoTo LogoutFailure
                End If

                ' The success path shows its results and leaves here; every failure, including a
                ' failed logon, falls through to LogoutFailure instead.
                dlgPleaseWait.Close()
                MsgBox(UCase(Trim(txtServer.Text)) & " responded with correct response", 64, "Account Properties")
                dlgOutput.ShowDialog()
                OKBut.Enabled = True
                Cancel.Enabled = True
                cmdVerifyPOP.Enabled = True
                Exit Sub
            End If
        End If

LogoutFailure:
        ' Logoff is called with False on every failure path to close whatever part of the session
        ' was opened.
        newPOP.Logoff(False, "")
        dlgPleaseWait.Close()
        OKBut.Enabled = True
        Cancel.Enabled = True
        MsgBox("Server could not be reached on this port.", 16, "Connection")
        dlgOutput.ShowDialog()
        cmdVerifyPOP.Enabled = True
    End Sub

    Private Sub frmPOPSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'Set the dialog to edit mode is file administration is true and the
        'dialog was properly called
        If EditMode = True Then
            txtAccountName.Enabled = False
            ' When editing, Reset is only usable if the account already remembers downloaded
            ' messages.
            cmdReset.Enabled = chkRemember.Checked
        Else
            cmdReset.Enabled = False
        End If
        Me.Text = "Account Properties"
        GlobalChkBox.Text = "Global ISP Mail Host"
        MailHostChkBox.Text = "Keep Mail on Host"
    End Sub
	
    Private Sub GlobalChkBox_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GlobalChkBox.CheckStateChanged
        ' CheckState 1 is Checked, so a global host is labelled for remote domain names and an
        ' ordinary account for a single Exchange user.
        If GlobalChkBox.CheckState = 1 Then
            lblUser.Text = "Remote Domain Names:"
        Else
            lblUser.Text = "Exchange User:"
        End If
    End Sub
	
    Private Sub OKBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKBut.Click
		Dim lngHold As Integer
		'Verify Changes and save to FileMain.POPAccounts() Array
		Dim intProcessAccount As Integer
		' The list view rows and POPaccounts entries share the same index, so the selected row
		' number is the account to overwrite.
		If EditMode = True Then
            intProcessAccount = 0
            Dim iCount As Int16
            For iCount = 0 To MainMod.frmManage.localListView.Items.Count - 1
                If MainMod.frmManage.localListView.Items(iCount).Selected = True Then
                    ' Only the first selected row is used; if no row is selected, index 0 is
                    ' edited.
                    intProcessAccount = iCount
                    Exit For
                End If
            Next iCount
        Else
            ' A new account goes at the index equal to the current row count, which is where the
            ' row added further down will land; with 3 rows it becomes index 3.
            intProcessAccount = MainMod.frmManage.localListView.Items.Count
            If intProcessAccount < 0 Then
                intProcessAccount = 0
            End If
            For lngHold = 0 To UBound(MainMod.FileMain.POPaccounts)
                ' Names are compared case-insensitively, so "Home" and "home" count as the same
                ' account.
                If LCase(MainMod.FileMain.POPaccounts(lngHold).AccountName) = LCase(txtAccountName.Text) Then
                    MsgBox("This Account already exists, please choose another name", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, Me.Text)
                    Exit Sub
                End If
            Next
        End If
        'If any data fields are empty then inform the user
		'and do not save
        If (Trim(txtAccountName.Text) = "") Or (Trim(txtServer.Text) = "") Or (Trim(txtUserName.Text) = "") Or (Trim(txtRemoteUserDomain.Text) = "") Then
            ' This runs after the duplicate check, and the save below only happens when all four
            ' fields are filled and both password boxes agree.
            MsgBox("Please complete all fields", 48, Me.Text)
            Exit Sub
        ElseIf txtPassword.Text <> txtPassword2.Text Then
            MsgBox("Passwords do not match", 64, Me.Text)
            Exit Sub
        End If
		'Coerce Data into FileMain.POPAccounts() array
        MainMod.FileMain.POPaccounts(intProcessAccount).boolDisabled = CBool(chkDisabled.Checked)

        MainMod.FileMain.POPaccounts(intProcessAccount).AccountName = txtAccountName.Text
        MainMod.FileMain.POPaccounts(intProcessAccount).MailServer = txtServer.Text
        MainMod.FileMain.POPaccounts(intProcessAccount).Username = txtUserName.Text
        MainMod.FileMain.POPaccounts(intProcessAccount).Password = txtPassword.Text
        MainMod.FileMain.POPaccounts(intProcessAccount).strPrefix = txtPrefix.Text

        ' A global host keeps the text as its remote domain list and clears the local email; an
        ' ordinary account does the opposite, so only one of the two fields is ever filled.
        If GlobalChkBox.CheckState = 1 Then
            MainMod.FileMain.POPaccounts(intProcessAccount).boolSharedPop = True
            MainMod.FileMain.POPaccounts(intProcessAccount).LocalUserEmail = ""
            MainMod.FileMain.POPaccounts(intProcessAccount).strRemoteUserDomainHolder = txtRemoteUserDomain.Text
        Else
            MainMod.FileMain.POPaccounts(intProcessAccount).boolSharedPop = False
            MainMod.FileMain.POPaccounts(intProcessAccount).LocalUserEmail = txtRemoteUserDomain.Text
            MainMod.FileMain.POPaccounts(intProcessAccount).strRemoteUserDomainHolder = ""
        End If
        If MailHostChkBox.CheckState = 1 Then
            MainMod.FileMain.POPaccounts(intProcessAccount).KeepMailonHost = True
        Else
            MainMod.FileMain.POPaccounts(intProcessAccount).KeepMailonHost = False
        End If

        MainMod.FileMain.POPaccounts(intProcessAccount).boolRememberMessages = chkRemember.Checked

		If EditMode = False Then
			'Add Entry To Master File If It is a New Account
            Dim susLocalUsers As System.Windows.Forms.ListView.ListViewItemCollection
            Dim susLocalUser As System.Windows.Forms.ListViewItem

            susLocalUsers = MainMod.frmManage.localListView.Items
            Randomize(DateAndTime.Timer)
            ' The row has to be added before the lookup at 190, because for a new account
            ' intProcessAccount points one past the old last row.
            susLocalUser = susLocalUsers.Add("")
            ' The tag is "X", then a random number from Rnd scaled to lie between 1 and about
            ' 100000001, then "A".
            susLocalUser.Tag = "X" & Trim(Str(Rnd() * (100000000 - 1 + 1) + 1)) & "A"
            susLocalUser.SubItems.Add("")
            susLocalUsers = Nothing
        End If

        'Modify ListView To Allow User To See Changes
        Dim OneUser As System.Windows.Forms.ListViewItem
        OneUser = MainMod.frmManage.localListView.Items(intProcessAccount)

        ' A blank LocalUserEmail only happens for global hosts, because validation requires the
        ' text box to be filled, so icon 0 marks global accounts and icon 1 marks per-user ones.
        If Trim(MainMod.FileMain.POPaccounts(intProcessAccount).LocalUserEmail) = "" Then
            OneUser.ImageIndex = 0
            OneUser.SubItems(1).Text = "Global ISP Mail Host/Automatic"
        Else
            OneUser.ImageIndex = 1
            OneUser.SubItems(1).Text = MainMod.FileMain.POPaccounts(intProcessAccount).LocalUserEmail
        End If
        OneUser.Text = MainMod.FileMain.POPaccounts(intProcessAccount).AccountName
        OneUser = Nothing

        'Change the bool changes made which causes the user
        'to be prompted to save changes on close of file
        MainMod.boolChangesMade = True

        'Shutdown the Dialog
        Me.Close()
    End Sub

    Private Sub MailHostChkBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MailHostChkBox.CheckedChanged
        ' Storage options only apply while mail is left on the server.
        groupStore.Enabled = MailHostChkBox.Checked
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim oUIDL As New elmeZa.UIDL
        ' The cache file is named from the account name plus ".mif" in the application folder. In
        ' edit mode the name box is disabled, so the name always matches the saved account.
        If oUIDL.Delete(MainMod.AppPath, oUIDL.CreateUIDLFileName(txtAccountName.Text) & ".mif") Then
            MsgBox("Message cache cleared", 64, Me.Text)
        Else
            MsgBox("Message Cache could not be cleared", 48, Me.Text)
        End If

    End Sub

    Private Sub chkRemember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemember.Click
        ' The warning appears only when the box becomes checked, not when it is cleared.
        If Me.chkRemember.Checked Then
            MsgBox("Some servers do not support unique message identifiers, please use the VERIFY button to confirm your server supports this function.  If your mail is not delivered and error 3500 is displayed in the event log, turn off this option.", 64, Me.Text)
        End If
    End Sub

    Private Sub chkRemember_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemember.CheckedChanged
        ' This runs on every change, including after Load, so for a saved account the reset
        ' button follows the checkbox from then on; for a new account it stays disabled.
        cmdReset.Enabled = chkRemember.Checked And EditMode
    End Sub
End Class
