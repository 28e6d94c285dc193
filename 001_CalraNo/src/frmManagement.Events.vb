' Runs the management window: it loads and upgrades the data files on start, edits the mail
' account list and the two address-routing rule lists, keeps the service status and save state
' current on timers, and stores view settings at close. Account edits change FileMain.POPaccounts
' in place and only set boolChangesMade; tmrUpdate polls that flag and either saves at once or
' enables the Save button. Rule deletions instead write and re-read their file straight away.
' Every handler treats the list row index as the index into the backing array, and the selected
' tree node's Tag ("A", "E" or "F") picks which list addlist shows. Load holds boolLoaded at False
' until setup ends, so timer ticks before then do nothing.
Option Strict Off
Option Explicit On

Partial Friend Class frmManagement
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Menu entry for adding an account; the work is in accountAdd.
    ''' </summary>
    Public Sub accountsAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListViewAddAccounts.Click
        accountAdd()
    End Sub

    ''' <summary>
    ''' Menu entry for removing an account; the work is in accountDelete.
    ''' </summary>
    Public Sub accountsDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListViewDeleteAccounts.Click
        accountDelete()
    End Sub

	''' <summary>
	''' Swaps the selected account with the one below it, field by field. Needs a selected row whose
	''' position matches its index in FileMain.POPaccounts. Example with five accounts and row 2
	''' selected: row 3's fields are copied into entry 2, the saved copy of entry 2 goes into entry
	''' 3, the list is rebuilt and row 3 is selected. With row 4 (the last) selected, only a message
	''' is shown.
	''' </summary>
	Private Function AccountMoveDown() As Object
		'Accounts move down
		Dim counter, CurrentIndex As Short
		Dim pAccount As elmeZa.FileAccess.AccountInfo
		' With nothing selected the search loop below would end at Items.Count, so the method
		' stops here.
		If localListView.SelectedItems.Count = 0 Then Exit Function
		' Finds the first selected row; in a multi-selection only that row moves.
		For counter = 0 To localListView.Items.Count - 1
			If localListView.Items(counter).Selected Then
				Exit For
			End If
		Next 
		CurrentIndex = counter
		If localListView.Items.Count = 0 Then
			MsgBox("There are no accounts to move", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Accounts")
		ElseIf CurrentIndex = localListView.Items.Count - 1 Then 
			MsgBox("Can not move account up because it is the last account", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Accounts")
		Else
			' All twelve fields of the entry are saved before entry CurrentIndex is overwritten,
			' so none of them are lost. A field added to the account record must be added to all
			' three blocks here and in AccountMoveUp, or it will not move with its account.
			pAccount.AccountName = FileMain.POPaccounts(CurrentIndex).AccountName
			pAccount.MailServer = FileMain.POPaccounts(CurrentIndex).MailServer
			pAccount.Username = FileMain.POPaccounts(CurrentIndex).Username
			pAccount.Password = FileMain.POPaccounts(CurrentIndex).Password
			pAccount.strRemoteUserDomainHolder = FileMain.POPaccounts(CurrentIndex).strRemoteUserDomainHolder
			pAccount.LocalUserEmail = FileMain.POPaccounts(CurrentIndex).LocalUserEmail
			pAccount.KeepMailonHost = FileMain.POPaccounts(CurrentIndex).KeepMailonHost
			pAccount.boolSharedPop = FileMain.POPaccounts(CurrentIndex).boolSharedPop
            pAccount.boolDisabled = FileMain.POPaccounts(CurrentIndex).boolDisabled
            pAccount.boolRememberMessages = FileMain.POPaccounts(CurrentIndex).boolRememberMessages
            pAccount.intFailures = FileMain.POPaccounts(CurrentIndex).intFailures
            pAccount.strPrefix = FileMain.POPaccounts(CurrentIndex).strPrefix
			
			FileMain.POPaccounts(CurrentIndex).AccountName = FileMain.POPaccounts(CurrentIndex + 1).AccountName
			FileMain.POPaccounts(CurrentIndex).MailServer = FileMain.POPaccounts(CurrentIndex + 1).MailServer
			FileMain.POPaccounts(CurrentIndex).Username = FileMain.POPaccounts(CurrentIndex + 1).Username
			FileMain.POPaccounts(CurrentIndex).Password = FileMain.POPaccounts(CurrentIndex + 1).Password
			FileMain.POPaccounts(CurrentIndex).strRemoteUserDomainHolder = FileMain.POPaccounts(CurrentIndex + 1).strRemoteUserDomainHolder
			FileMain.POPaccounts(CurrentIndex).LocalUserEmail = FileMain.POPaccounts(CurrentIndex + 1).LocalUserEmail
			FileMain.POPaccounts(CurrentIndex).KeepMailonHost = FileMain.POPaccounts(CurrentIndex + 1).KeepMailonHost
			FileMain.POPaccounts(CurrentIndex).boolSharedPop = FileMain.POPaccounts(CurrentIndex + 1).boolSharedPop
            FileMain.POPaccounts(CurrentIndex).boolDisabled = FileMain.POPaccounts(CurrentIndex + 1).boolDisabled
            FileMain.POPaccounts(CurrentIndex).boolRememberMessages = FileMain.POPaccounts(CurrentIndex + 1).boolRememberMessages
            FileMain.POPaccounts(CurrentIndex).intFailures = FileMain.POPaccounts(CurrentIndex + 1).intFailures
            FileMain.POPaccounts(CurrentIndex).strPrefix = FileMain.POPaccounts(CurrentIndex + 1).strPrefix
			
			' CurrentIndex now points at the row the account moved to, which is also the row
			' reselected below.
			CurrentIndex = CurrentIndex + 1
			FileMain.POPaccounts(CurrentIndex).AccountName = pAccount.AccountName
			FileMain.POPaccounts(CurrentIndex).MailServer = pAccount.MailServer
			FileMain.POPaccounts(CurrentIndex).Username = pAccount.Username
			FileMain.POPaccounts(CurrentIndex).Password = pAccount.Password
			FileMain.POPaccounts(CurrentIndex).strRemoteUserDomainHolder = pAccount.strRemoteUserDomainHolder
			FileMain.POPaccounts(CurrentIndex).LocalUserEmail = pAccount.LocalUserEmail
			FileMain.POPaccounts(CurrentIndex).KeepMailonHost = pAccount.KeepMailonHost
			FileMain.POPaccounts(CurrentIndex).boolSharedPop = pAccount.boolSharedPop
            FileMain.POPaccounts(CurrentIndex).boolDisabled = pAccount.boolDisabled
            FileMain.POPaccounts(CurrentIndex).boolRememberMessages = pAccount.boolRememberMessages
            FileMain.POPaccounts(CurrentIndex).intFailures = pAccount.intFailures
            FileMain.POPaccounts(CurrentIndex).strPrefix = pAccount.strPrefix
            ' Rebuilding the account list clears the selection, so the moved row is selected again
            ' after it.
            modDisplay.addlist(localListView, "A")
			localListView.Items(CurrentIndex).Selected = True
			' Saving is left to tmrUpdate, which sees this flag.
			boolChangesMade = True
		End If
	End Function
	
	''' <summary>
	''' Mirror of AccountMoveDown, swapping with the entry above. Example: with row 3 selected,
	''' entry 2's fields go into entry 3, the saved copy goes into entry 2, and row 2 is selected
	''' afterwards. Row 0 only shows a message.
	''' </summary>
	Private Function AccountMoveUp() As Object
		'Accounts move up
		Dim counter, CurrentIndex As Short
		Dim pAccount As elmeZa.FileAccess.AccountInfo
		If localListView.SelectedItems.Count = 0 Then Exit Function
		For counter = 0 To localListView.Items.Count - 1
			If localListView.Items(counter).Selected Then
				Exit For
			End If
		Next 
		' Holds the first selected row; the guard above ensures it is a real row.
		CurrentIndex = counter
		If localListView.Items.Count = 0 Then
			MsgBox("There are no accounts to move", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Accounts")
		ElseIf CurrentIndex = 0 Then 
			MsgBox("Can not move account up because it is the first account", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Accounts")
		Else
			pAccount.AccountName = FileMain.POPaccounts(CurrentIndex).AccountName
			pAccount.MailServer = FileMain.POPaccounts(CurrentIndex).MailServer
			pAccount.Username = FileMain.POPaccounts(CurrentIndex).Username
			pAccount.Password = FileMain.POPaccounts(CurrentIndex).Password
			pAccount.strRemoteUserDomainHolder = FileMain.POPaccounts(CurrentIndex).strRemoteUserDomainHolder
			pAccount.LocalUserEmail = FileMain.POPaccounts(CurrentIndex).LocalUserEmail
			pAccount.KeepMailonHost = FileMain.POPaccounts(CurrentIndex).KeepMailonHost
			pAccount.boolSharedPop = FileMain.POPaccounts(CurrentIndex).boolSharedPop
            pAccount.boolDisabled = FileMain.POPaccounts(CurrentIndex).boolDisabled
            pAccount.boolRememberMessages = FileMain.POPaccounts(CurrentIndex).boolRememberMessages
            pAccount.intFailures = FileMain.POPaccounts(CurrentIndex).intFailures
            pAccount.strPrefix = FileMain.POPaccounts(CurrentIndex).strPrefix
			
			FileMain.POPaccounts(CurrentIndex).AccountName = FileMain.POPaccounts(CurrentIndex - 1).AccountName
			FileMain.POPaccounts(CurrentIndex).MailServer = FileMain.POPaccounts(CurrentIndex - 1).MailServer
			FileMain.POPaccounts(CurrentIndex).Username = FileMain.POPaccounts(CurrentIndex - 1).Username
			FileMain.POPaccounts(CurrentIndex).Password = FileMain.POPaccounts(CurrentIndex - 1).Password
			FileMain.POPaccounts(CurrentIndex).strRemoteUserDomainHolder = FileMain.POPaccounts(CurrentIndex - 1).strRemoteUserDomainHolder
			FileMain.POPaccounts(CurrentIndex).LocalUserEmail = FileMain.POPaccounts(CurrentIndex - 1).LocalUserEmail
			FileMain.POPaccounts(CurrentIndex).KeepMailonHost = FileMain.POPaccounts(CurrentIndex - 1).KeepMailonHost
			FileMain.POPaccounts(CurrentIndex).boolSharedPop = FileMain.POPaccounts(CurrentIndex - 1).boolSharedPop
            FileMain.POPaccounts(CurrentIndex).boolDisabled = FileMain.POPaccounts(CurrentIndex - 1).boolDisabled
            FileMain.POPaccounts(CurrentIndex).boolRememberMessages = FileMain.POPaccounts(CurrentIndex - 1).boolRememberMessages
            FileMain.POPaccounts(CurrentIndex).intFailures = FileMain.POPaccounts(CurrentIndex - 1).intFailures
            FileMain.POPaccounts(CurrentIndex).strPrefix = FileMain.POPaccounts(CurrentIndex - 1).strPrefix
			
			' Moves the index to the row above, which receives the saved copy and then the
			' selection.
			CurrentIndex = CurrentIndex - 1
			FileMain.POPaccounts(CurrentIndex).AccountName = pAccount.AccountName
			FileMain.POPaccounts(CurrentIndex).MailServer = pAccount.MailServer
			FileMain.POPaccounts(CurrentIndex).Username = pAccount.Username
			FileMain.POPaccounts(CurrentIndex).Password = pAccount.Password
			FileMain.POPaccounts(CurrentIndex).strRemoteUserDomainHolder = pAccount.strRemoteUserDomainHolder
			FileMain.POPaccounts(CurrentIndex).LocalUserEmail = pAccount.LocalUserEmail
			FileMain.POPaccounts(CurrentIndex).KeepMailonHost = pAccount.KeepMailonHost
			FileMain.POPaccounts(CurrentIndex).boolSharedPop = pAccount.boolSharedPop
            FileMain.POPaccounts(CurrentIndex).boolDisabled = pAccount.boolDisabled
            FileMain.POPaccounts(CurrentIndex).boolRememberMessages = pAccount.boolRememberMessages
            FileMain.POPaccounts(CurrentIndex).intFailures = pAccount.intFailures
            FileMain.POPaccounts(CurrentIndex).strPrefix = pAccount.strPrefix
            modDisplay.addlist(localListView, "A")
			localListView.Items(CurrentIndex).Selected = True
			' tmrUpdate saves the new order or enables the Save button, depending on the auto-save
			' setting.
			boolChangesMade = True
		End If
    End Function

    ''' <summary>
    ''' Menu entry for moving the selected account down.
    ''' </summary>
    Public Sub AccountsMoveDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListViewMoveDown.Click
        AccountMoveDown()
    End Sub

    ''' <summary>
    ''' Menu entry for moving the selected account up.
    ''' </summary>
    Public Sub AccountsMoveUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListViewMoveUp.Click
        AccountMoveUp()
    End Sub

    ''' <summary>
    ''' Menu entry for editing the selected account; the work is in accountProperties.
    ''' </summary>
    Public Sub accountsProperties_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListViewPropertiesAccounts.Click
        accountProperties()
    End Sub

    ''' <summary>
    ''' Startup runs in a set order: older files are imported and upgraded before FileMain.Read, so
    ''' the read sees the new layout; the service status and list columns are set up before the
    ''' saved view mode is applied; boolLoaded turns True only at the end, so tmrUpdate cannot save
    ''' a half-loaded state.
    ''' </summary>
    Private Sub frmManagement_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim UpgradeRegistry As elmeZa.UpgradeFS
		Dim BackupFileSystemCls As elmeZa.UtilitiesFS
		Dim BackupFSFileName As String
		Dim UpgradeFSCls As elmeZa.UpgradeFS.UpgradeV01
		Dim UpgradeFSClsV02 As elmeZa.UpgradeFS.UpgradeV01
		Dim strError As String
		Dim GalrozaReg As Priritia.IO.Registry.CurrentUser
		
		' tmrUpdate checks this flag and returns at once until setup is done.
		boolLoaded = False
		
		' Pressing F1 in a control set up for help opens this help file, which is what
		' HelpContents_Click relies on.
		HelpProvider.HelpNamespace = AppPath & "galrozaPOP.chm"
		
		UpgradeRegistry = New elmeZa.UpgradeFS
		UpgradeRegistry.ImportFilesV3(AppPath)
		
        ' The upgrade runs only when this older settings file exists; Dir returns "" when it does
        ' not.
        If Dir(AppPath & "POP3CNT.INI", FileAttribute.Normal) <> "" Then
            'if POP3CNT.INI isnt found dont do shit
            BackupFileSystemCls = New elmeZa.UtilitiesFS
            ' A backup of the settings is attempted before any upgrade. If it fails, the user is
            ' asked; only Yes upgrades, while No and Cancel leave the files as they are.
            If BackupFileSystemCls.BackupFileSystem(AppPath, AppPath & "autobackup.apc", BackupFSFileName) = False Then
                If MsgBox("Unable to preform an auto backup of your settings, do you still want to upgrade your files?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation, "Upgrade File System") = MsgBoxResult.Yes Then
                    '-------------------------------------------------------------------
                    'do the upgrade
                    UpgradeFSCls = New elmeZa.UpgradeFS.UpgradeV01
                    UpgradeFSCls.UpgradeFileSystem(AppPath)
                    '-------------------------------------------------------------------
                End If
            Else
                'auto backup successful
                'do the upgrade
                'run the first upgrade format
                UpgradeFSClsV02 = New elmeZa.UpgradeFS.UpgradeV01
                UpgradeFSClsV02.UpgradeFileSystem(AppPath)
                '-------------------------------------------------------------------
            End If
        End If

        'Read data from config file
        strError = ""
        ' strError is cleared first so the dialog shows only what Read reports. A failed read is
        ' reported, but loading goes on.
        If FileMain.Read(AppPath, strError, -1, False) = False Then
            MsgBox("Unable to access data files, the error is below:" & vbCrLf & vbCrLf & strError, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "File Access")
        End If

        'display status info on statusbar
        xstatusbarLocal.Items(0).Text = "Ready"
		
		'activation style
        strActivationText = VerifyEvaluation(boolActivated)
        ' Status bar panel 2 shows the activation text; panel 0 shows the general state that
        ' tmrUpdate later changes.
        xstatusbarLocal.Items(2).Text = strActivationText
		
		' Both rule lists are loaded now so the "E" and "F" nodes can show them without another
		' read.
		FileRulesSend.Read(AppPath, strRuleSendFile)
		FileRulesRcpt.Read(AppPath, strRuleRcptFile)
		
        'disable the 'ACCOUNTS' menubar
        xmnuAccounts.Enabled = False
		
		' Calling the tick handler directly fills the service status panel at once, instead of
		' after the timer's first interval.
		svcTmr_Tick(svcTmr, New System.EventArgs())
		
		' These fixed widths only apply until the first Resize, which sets the columns to 40% and
		' 80% of the list width.
		localListView.Columns.Add("Name", 300, HorizontalAlignment.Left)
		localListView.Columns.Add("Comment", 600, HorizontalAlignment.Left)
		
        GalrozaReg = New Priritia.IO.Registry.CurrentUser
        ' The registry wrapper needs this property set before Read and Write; Closed sets the same
        ' value.
        GalrozaReg.strPassword = "--ARX--"
        ' Auto-save defaults to on: a missing AutoSave value reads as "1".
        If Val(GalrozaReg.Read("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "AutoSave", "1")) = 1 Then
            xmnuToolsAutoSave.Checked = True
        Else
            xmnuToolsAutoSave.Checked = False
        End If
        ' The saved View is stored as its integer enum value. When it is missing, the current view
        ' is written back as the default, so nothing changes.
        localListView.View = Val(GalrozaReg.Read("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "LVMode", CStr(CInt(localListView.View))))

        'check for resolution compatibility
		If Me.Height > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Or Me.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width Then
                Me.Height = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 0.75)
                Me.Width = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 0.75)
		End If
		
		localTreeView.LabelEdit = False
		localListView.LabelEdit = False
		
		' The tree's root node is named after the machine and tagged "C1".
		modDisplay.addnode(localTreeView, Environ("COMPUTERNAME"), "C1")
		localTreeView.ExpandAll()
		
		'add stuff to the toolbar
		xtoolbarLocal.Items(0).ImageIndex = 0 'save button
		xtoolbarLocal.Items(0).ToolTipText = "Save"
		xtoolbarLocal.Items(2).ImageIndex = 1 'add account button
		xtoolbarLocal.Items(2).ToolTipText = "Add Account"
		xtoolbarLocal.Items(3).ImageIndex = 2 'delete account button
		xtoolbarLocal.Items(3).ToolTipText = "Remove Account"
		xtoolbarLocal.Items(4).ImageIndex = 3 'account properties button
		xtoolbarLocal.Items(4).ToolTipText = "Account Properties"
		xtoolbarLocal.Items(5).ImageIndex = 4 'account move up button
		xtoolbarLocal.Items(5).ToolTipText = "Move Account Up"
		xtoolbarLocal.Items(6).ImageIndex = 5 'account move down button
		xtoolbarLocal.Items(6).ToolTipText = "Move Account Down"
        xtoolbarLocal.Items(8).ImageIndex = 6 'start button
        xtoolbarLocal.Items(8).ToolTipText = "Start Service"
        xtoolbarLocal.Items(9).ImageIndex = 7 'stop button
        xtoolbarLocal.Items(9).ToolTipText = "Stop Service"
        xtoolbarLocal.Items(10).ImageIndex = 8 'change account view
        xtoolbarLocal.Items(10).ToolTipText = "Modify View"
		xtoolbarLocal.Items(11).ImageIndex = 9 'help button
		xtoolbarLocal.Items(11).ToolTipText = "Help"
		
		' Save and the account buttons start disabled; tmrUpdate turns Save on when there are
		' unsaved changes and auto-save is off or has failed.
		xtoolbarLocal.Items(0).Enabled = False 'save button
		xtoolbarLocal.Items(2).Enabled = False 'add account button
		xtoolbarLocal.Items(3).Enabled = False 'delete account button
		xtoolbarLocal.Items(4).Enabled = False 'account properties button
		xtoolbarLocal.Items(5).Enabled = False 'account move up button
		xtoolbarLocal.Items(6).Enabled = False 'account move down button
		
        boolLoaded = True

        ' The one-shot startup timer starts only after everything above is in place.
        tmrStartupOneTime.Start()
    End Sub

    ''' <summary>
    ''' Keeps the two columns at 40% and 80% of the list width. Example: a 1000-pixel list gives 400
    ''' and 800. On Error Resume Next covers a Resize before Load has added the columns, when
    ''' Columns.Item(0) would raise.
    ''' </summary>
    Private Sub frmManagement_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        Application.DoEvents()
        localListView.Columns.Item(0).Width = localListView.Width / 2.5
        localListView.Columns.Item(1).Width = (localListView.Width / 2.5) * 2
    End Sub
	
	''' <summary>
	''' Offers to save only when unsaved changes remain. After that it always writes the auto-save
	''' choice and view mode, which Load reads back on the next start.
	''' </summary>
	Private Sub frmManagement_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        Dim strError As String
		
        If boolChangesMade = True Then
            If MsgBox("Do you want to save you changes?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Save") = MsgBoxResult.Yes Then
                'save chnages
                strError = ""
                ' If the save fails, End stops the application at once, so the registry settings
                ' below are not written either.
                If FileMain.Write(AppPath, strError, -1) = False Then
                    MsgBox("Unable to access data files, the error is below:" & vbCrLf & vbCrLf & strError, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "File Access")
                    End
                End If
            End If
        End If
		
        Dim GalrozaReg As New Priritia.IO.Registry.CurrentUser
        GalrozaReg.strPassword = "--ARX--"
        ' Stored as "1" or "0" to match the Val(...) = 1 test in Load.
        If xmnuToolsAutoSave.Checked = True Then
            GalrozaReg.Write("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "AutoSave", "1")
        Else
            GalrozaReg.Write("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "AutoSave", "0")
        End If
        GalrozaReg.Write("Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\", "LVMode", CStr(CInt(localListView.View)))

    End Sub

    ''' <summary>
    ''' Sends F1 to the control that has focus, so the HelpProvider opens the help file set in Load.
    ''' </summary>
    Public Sub HelpContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListViewHelp.Click
        System.Windows.Forms.SendKeys.Send("{F1}")
    End Sub

    ''' <summary>
    ''' Opens the account dialog in edit mode for the first selected row. It relies on a selected
    ''' row whose position is its index in FileMain.POPaccounts.
    ''' </summary>
    Public Sub OpenMailboxForm()
        Dim frmPopForm As New frmPOPSettings, LVCounter As Short
		
        With frmPopForm
            For LVCounter = 0 To localListView.Items.Count - 1
                If localListView.Items(LVCounter).Selected = True Then Exit For
            Next 
			
            .chkDisabled.Checked = FileMain.POPaccounts(LVCounter).boolDisabled
            .txtAccountName.Text = FileMain.POPaccounts(LVCounter).AccountName
            .txtServer.Text = FileMain.POPaccounts(LVCounter).MailServer
            .txtUserName.Text = FileMain.POPaccounts(LVCounter).Username
            .txtPassword.Text = FileMain.POPaccounts(LVCounter).Password
            ' The password goes into both password boxes so the two agree when the dialog opens.
            .txtPassword2.Text = FileMain.POPaccounts(LVCounter).Password
            .chkRemember.Checked = FileMain.POPaccounts(LVCounter).boolRememberMessages
            .txtPrefix.Text = FileMain.POPaccounts(LVCounter).strPrefix
            ' One text box holds either value: for a shared account it shows
            ' strRemoteUserDomainHolder, otherwise LocalUserEmail.
            If FileMain.POPaccounts(LVCounter).boolSharedPop = True Then
                .GlobalChkBox.Checked = True
                .txtRemoteUserDomain.Text = FileMain.POPaccounts(LVCounter).strRemoteUserDomainHolder
            Else
                .GlobalChkBox.Checked = False
                .txtRemoteUserDomain.Text = FileMain.POPaccounts(LVCounter).LocalUserEmail
            End If
			
            If FileMain.POPaccounts(LVCounter).KeepMailonHost = True Then
                .MailHostChkBox.Checked = True
            Else
                .MailHostChkBox.Checked = False
            End If
            ' EditMode is set before ShowDialog so the dialog knows it is editing an existing
            ' entry, not adding one.
            .EditMode = True
            .ShowDialog()
        End With
    End Sub
	
	''' <summary>
	''' Opens the add form for the rule list of the selected tree node: "E" for sender rules, "F"
	''' for recipient rules. True asks for a new rule. Other tags do nothing, and a tree with no
	''' selected node is not handled.
	''' </summary>
	Private Function RulesAdd() As Object
		Select Case localTreeView.SelectedNode.Tag
			Case "E"
				OpenRulesFormSender(True)
			Case "F"
				OpenRulesFormRcpt(True)
		End Select
    End Function

    ''' <summary>
    ''' Removes the first selected rule from the list chosen by the tree node, saves the file, reads
    ''' it back and rebuilds the list. Nothing happens when no row is selected.
    ''' </summary>
    Private Function RulesDelete() As Object
        Dim X As Integer
        Dim RuleIndex As Short
        For X = 0 To localListView.Items.Count - 1
            If localListView.Items(X).Selected = True Then Exit For
        Next 
        ' The loop ends with X = Items.Count only when no row is selected.
        If X = localListView.Items.Count Then Exit Function
        RuleIndex = X
        Select Case localTreeView.SelectedNode.Tag
            Case "E"
                'set send rules to null
                FileRulesSend.strRules(RuleIndex).strOrgEmail = ""
                FileRulesSend.strRules(RuleIndex).strNewEmail = ""
                'the later rules move up a row, as Write stops at the first empty row
                Array.Copy(FileRulesSend.strRules, RuleIndex + 1, FileRulesSend.strRules, RuleIndex, FileRulesSend.strRules.Length - RuleIndex - 1)
                ' Clears the last slot, which after the shift still holds a copy of the rule
                ' before it.
                FileRulesSend.strRules(FileRulesSend.strRules.Length - 1) = Nothing
                'save
                If FileRulesSend.Write(AppPath, strRuleSendFile) = False Then
                    ' When the write fails, the list is not rebuilt and still shows the deleted
                    ' rule.
                    xstatusbarLocal.Items(0).Text = "Unable to save rules."
                Else
                    'read file
                    If FileRulesSend.Read(AppPath, strRuleSendFile) = False Then
                        'access of file failed
                        MsgBox("Unable to access routing data files", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "File Access")
                    Else
                        ' The list is rebuilt from the file as read back, so it shows what was
                        ' actually saved.
                        modDisplay.addlist(localListView, "E")
                    End If
                End If
            Case "F"
                'set send rules to null
                FileRulesRcpt.strRules(RuleIndex).strOrgEmail = ""
                FileRulesRcpt.strRules(RuleIndex).strNewEmail = ""
                'the later rules move up a row, as Write stops at the first empty row
                Array.Copy(FileRulesRcpt.strRules, RuleIndex + 1, FileRulesRcpt.strRules, RuleIndex, FileRulesRcpt.strRules.Length - RuleIndex - 1)
                FileRulesRcpt.strRules(FileRulesRcpt.strRules.Length - 1) = Nothing
                'save
                If FileRulesRcpt.Write(AppPath, strRuleRcptFile) = False Then
                    xstatusbarLocal.Items(0).Text = "Unable to save."
                Else
                    'read file
                    If FileRulesRcpt.Read(AppPath, strRuleRcptFile) = False Then
                        'access of file failed
                        MsgBox("Unable to access routing data files", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "File Access")
                    Else
                        ' Rebuilt only after a successful write and read, as in the "E" case.
                        modDisplay.addlist(localListView, "F")
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Menu entry for adding a routing rule.
    ''' </summary>
    Public Sub RulesAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListViewAddRouting.Click
        RulesAdd()
    End Sub

    ''' <summary>
    ''' Opens the rule form for the selected node's list in edit mode; False marks an existing rule.
    ''' Tags other than "E" and "F" do nothing.
    ''' </summary>
    Private Function RulesProperties() As Object
        Select Case localTreeView.SelectedNode.Tag
            Case "E"
                OpenRulesFormSender(False)
            Case "F"
                OpenRulesFormRcpt(False)
        End Select
    End Function

    ''' <summary>
    ''' Menu entry for deleting the selected routing rule.
    ''' </summary>
    Private Sub RulesDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListViewDeleteRouting.Click
        RulesDelete()
    End Sub

    ''' <summary>
    ''' Menu entry for editing the selected routing rule.
    ''' </summary>
    Private Sub RulesProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListViewPropertiesRouting.Click
        RulesProperties()
    End Sub

    ''' <summary>
    ''' Shows the Windows service's state in the status panel. Load calls it once directly, and
    ''' after that it runs on each timer tick.
    ''' </summary>
    Private Sub svcTmr_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles svcTmr.Tick
        Try
            ' ServiceController keeps the status it last read; without Refresh the panel would
            ' never change.
            svcControlGALROZA.Refresh()

            Select Case svcControlGALROZA.Status
                Case ServiceProcess.ServiceControllerStatus.StopPending
                    panelStatusSvc.Text = "Stopping..."
                Case ServiceProcess.ServiceControllerStatus.Stopped
                    panelStatusSvc.Text = "Stopped."
                Case ServiceProcess.ServiceControllerStatus.StartPending
                    panelStatusSvc.Text = "Starting..."
                Case ServiceProcess.ServiceControllerStatus.Running
                    panelStatusSvc.Text = "Online."
                Case ServiceProcess.ServiceControllerStatus.PausePending
                    panelStatusSvc.Text = "Pausing..."
                Case ServiceProcess.ServiceControllerStatus.Paused
                    panelStatusSvc.Text = "Paused."
                Case ServiceProcess.ServiceControllerStatus.ContinuePending
                    panelStatusSvc.Text = "Continuing..."
            End Select

        Catch e As Exception
            ' Any failure, such as the service not being registered, shows the same message.
            panelStatusSvc.Text = "Service not installed, run installer repair."
        End Try
    End Sub

    ''' <summary>
    ''' Polls for unsaved changes made by the account handlers. With auto-save off it lights the
    ''' Save button and leaves the flag set. With auto-save on it writes FileMain and rebuilds the
    ''' current list.
    ''' </summary>
    Private Sub tmrUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrUpdate.Tick
        Dim temp As String
        Dim selectedindex As Integer

        If boolLoaded = False Then Exit Sub

        If boolChangesMade = True Then
            Try
                ' The selection is saved before addlist rebuilds the list; SelectedIndices(0)
                ' throws when nothing is selected, which falls back to row 0.
                selectedindex = localListView.SelectedIndices(0)
            Catch ex As Exception
                selectedindex = 0
            End Try
            If xmnuToolsAutoSave.Checked = False Then
                xstatusbarLocal.Items(0).Text = "Changes Detected, auto save off."

                xtoolbarLocal.Items(0).Enabled = True
                ' Returns before reselecting, because the list was not rebuilt and the selection
                ' is still in place.
                Exit Sub
            Else
                xstatusbarLocal.Items(0).Text = "Changes Detected."
                If FileMain.Write(AppPath, "", -1) = False Then
                    xstatusbarLocal.Items(0).Text = "Unable to save."
                    xtoolbarLocal.Items(0).Enabled = True
                Else
                    xstatusbarLocal.Items(0).Text = "Ready"
                    xtoolbarLocal.Items(0).Enabled = False
                    boolChangesMade = False
                    temp = ""
                    With localTreeView.SelectedNode
                        ' Rebuilds whichever list the selected tree node shows, so the view
                        ' matches the saved data.
                        modDisplay.addlist(localListView, .Tag)
                    End With
                End If
            End If
            ' Reached only with auto save on. The flag is cleared only after a successful write,
            ' so a failed write is tried again on the next tick.
            Try
                ' Selecting a row past the end of the rebuilt list throws, and the error is
                ' ignored.
                localListView.Items(selectedindex).Selected = True
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The chosen view is saved as LVMode when the window closes.
    ''' </summary>
    Public Sub viewdetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewDetailed.Click
        localListView.View = View.Details
    End Sub

    ''' <summary>
    ''' Also saved as LVMode when the window closes.
    ''' </summary>
    Public Sub viewLargeIcons_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewLarge.Click
        localListView.View = View.LargeIcon
    End Sub

    ''' <summary>
    ''' Also saved as LVMode when the window closes.
    ''' </summary>
    Public Sub viewList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewList.Click
        localListView.View = View.List
    End Sub

    ''' <summary>
    ''' Also saved as LVMode when the window closes.
    ''' </summary>
    Public Sub viewSmallIcons_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewSmall.Click
        localListView.View = View.SmallIcon
    End Sub

End Class
