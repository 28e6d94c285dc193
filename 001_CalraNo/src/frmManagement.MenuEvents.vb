' Handles the management console's mouse, menu and toolbar events. Double-clicks on the list view
' are routed through the code held in strItemClicked. Its first character picks a category and its
' second character picks an entry, which opens a dialog or calls a routine of the class. The
' separator handlers share boolResize, so the tree view only resizes while the mouse button is
' held on the label. Menu handlers back up or restore the AppPath folder, stop the service before
' a restore, and change the license key in FileMain, ending the process afterwards. Toolbar
' buttons mostly forward to the same routines the menus use.
Partial Friend Class frmManagement
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

#Region "Startup"

#End Region

#Region "System Events"
    ''' <summary>
    ''' strItemClicked is read here but set elsewhere. A code such as "C2" has the category "C" in
    ''' position 1, and Val("2") gives 2, so it calls stopSVC. Only position 2 is read, so a code
    ''' like "L10" acts as "L1". A code that matches no case does nothing, and "J" is matched but
    ''' has no action.
    ''' </summary>
    Private Sub localListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles localListView.DoubleClick
        Select Case Mid(strItemClicked, 1, 1)
            Case "X"
                accountProperties()
            Case "B"
                ' Val turns the single character into a number. A letter or an empty string gives
                ' 0, which matches no case, so nothing opens.
                Select Case CDbl(Val(Mid(strItemClicked, 2, 1)))
                    Case 1
                        Dim frmSMTP As New frmSMTPSettingsRouting
                        frmSMTP.ShowDialog()
                    Case 2
                        Dim frmSMTP As New frmSMTPSettingsAlerts
                        frmSMTP.ShowDialog()
                End Select
            Case "C"
                Select Case CDbl(Val(Mid(strItemClicked, 2, 1)))
                    Case 1
                        startSVC()
                    Case 2
                        stopSVC()
                    Case 3
                        installSVC()
                    Case 4
                        uninstallSVC()
                End Select
            Case "D"
                Select Case CDbl(Val(Mid(strItemClicked, 2, 1)))
                    Case 1
                        Dim frmSchedule As New frmSchedule
                        frmSchedule.Show()
                    Case 2
                        QueryMail()
                    Case 3
                        Dim frmUndeliv As New frmUndeliverable
                        frmUndeliv.ShowDialog()
                    Case 4
                        Dim frmInternetCheck As New frmInternetCheck
                        frmInternetCheck.ShowDialog()
                    Case 5
                        Dim frmTimeOut As New frmTimeOut
                        frmTimeOut.ShowDialog()
                End Select
            Case "E"
                OpenRulesFormSender(False)
            Case "F"
                OpenRulesFormRcpt(False)
            Case "G"
                Select Case CDbl(Val(Mid(strItemClicked, 2, 1)))
                    Case 1
                        ' Each of the three activation entries sets strPurchaseMode before the
                        ' activation dialog is created and shown: "I" here, "P" and "A" in the
                        ' next two cases.
                        strPurchaseMode = "I"
                        Dim frmAct As New frmActivation
                        frmAct.ShowDialog()
                    Case 2
                        Dim tActivation As New Priritia.Activation.Client.Tools
                        Dim strProd As String = "Pop_Connector_V4"

                        tActivation.strPassword = "--GALROZA--"

                        ' The dialog opens unless the key is exactly 25 characters long and
                        ' SameHardwareFile returns True for the product name. VB's Or does not
                        ' short-circuit, so SameHardwareFile is called even when the key length
                        ' already fails the test.
                        If Len(FileMain.Licensing.LicenseKey) <> 25 Or tActivation.SameHardwareFile(strProd, "") = False Then
                            strPurchaseMode = "P"
                            Dim frmAct As New frmActivation
                            frmAct.ShowDialog()
                        Else
                            MsgBox("This Product is already Activated", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Activation")
                        End If
                    Case 3
                        Dim tActivation As New Priritia.Activation.Client.Tools
                        Dim strProd As String = "Pop_Connector_V4"

                        tActivation.strPassword = "--GALROZA--"

                        ' Runs the same check as the case above and differs only in setting
                        ' strPurchaseMode to "A".
                        If Len(FileMain.Licensing.LicenseKey) <> 25 Or tActivation.SameHardwareFile(strProd, "") = False Then
                            strPurchaseMode = "A"
                            Dim frmAct As New frmActivation
                            frmAct.ShowDialog()
                        Else
                            MsgBox("This Product is already Activated", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Activation")
                        End If
                End Select
            Case "H"
                ' This branch compares the raw character as a string, not through Val, because the
                ' entry codes go past 9 to "A". Val("A") would give 0 and would never match.
                Select Case Mid(strItemClicked, 2, 1)
                    Case "1"
                        Dim frmFilter As New frmASKeywords
                        ' Each filter dialog gets this form's HelpNamespace, so pressing F1 inside
                        ' it opens the same help file, and the keyword selects the topic. The
                        ' option dialog at "2" is given an empty keyword.
                        frmFilter.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmFilter.HelpProvider.SetHelpKeyword(frmFilter, "keyword filtering")
                        frmFilter.ShowDialog()
                    Case "2"
                        Dim frmOpt As New frmASOption
                        frmOpt.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmOpt.HelpProvider.SetHelpKeyword(frmOpt, "")
                        frmOpt.ShowDialog()
                    Case "3"
                        Dim frmDNS As New frmASForLookup
                        frmDNS.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmDNS.HelpProvider.SetHelpKeyword(frmDNS, "DNS lookup filtering")
                        frmDNS.ShowDialog()
                    Case "4"
                        Dim frmBlocked As New frmASBlockedDomains
                        frmBlocked.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmBlocked.HelpProvider.SetHelpKeyword(frmBlocked, "blacklist filtering")
                        frmBlocked.ShowDialog()
                    Case "5"
                        Dim frmTranslational As New frmASTranslational
                        frmTranslational.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmTranslational.HelpProvider.SetHelpKeyword(frmTranslational, "translational filtering")
                        frmTranslational.ShowDialog()
                    Case "6"
                        Dim frmDNSBlock As New frmASDNSBlackList
                        frmDNSBlock.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmDNSBlock.HelpProvider.SetHelpKeyword(frmDNSBlock, "dns blacklist filtering")
                        frmDNSBlock.ShowDialog()
                    Case "7"
                        Dim frmWhite As New frmASWhiteList
                        frmWhite.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmWhite.HelpProvider.SetHelpKeyword(frmWhite, "whitelist filtering")
                        frmWhite.ShowDialog()
                    Case "8"
                        Dim frmAuto As New frmASAutoKeywords
                        frmAuto.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmAuto.HelpProvider.SetHelpKeyword(frmAuto, "auto keyword filtering")
                        frmAuto.ShowDialog()
                    Case "9"
                        Dim frmAttachments As New frmASAttachments
                        frmAttachments.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmAttachments.HelpProvider.SetHelpKeyword(frmAttachments, "attachment filtering")
                        frmAttachments.ShowDialog()
                    Case "A"
                        Dim frmSubject As New frmASSubject
                        frmSubject.HelpProvider.HelpNamespace = HelpProvider.HelpNamespace
                        frmSubject.HelpProvider.SetHelpKeyword(frmSubject, "subject filtering")
                        frmSubject.ShowDialog()
                End Select
            Case "I"
                Select Case CDbl(Val(Mid(strItemClicked, 2, 1)))
                    Case 1
                        Dim frmGenAlert As New frmAlerts
                        frmGenAlert.ShowDialog()
                    Case 2
                        Dim frmLog As New frmLogMode
                        frmLog.ShowDialog()
                End Select
            Case "J"
            Case "K"
                Dim frmMail As New frmMailStore
                ' Reads index 0 of SelectedItems, so this needs a selected item in the list. The
                ' item text is passed to the mail store dialog as its file name.
                frmMail.strFileName = localListView.SelectedItems(0).Text
                frmMail.boolRoutable = False
                frmMail.ShowDialog()
                ' After the dialog closes, the list view is rebuilt for category "K" so it shows
                ' any changes made in the dialog.
                modDisplay.addlist(localListView, "K")
            Case "L"
                ' Only entries 1, 6, 7 and 8 are handled. Any other digit in this category does
                ' nothing.
                Select Case CDbl(Val(Mid(strItemClicked, 2, 1)))
                    Case 1
                        Dim frmVBA As New frmScript
                        frmVBA.ShowDialog()
                    Case 6
                        Dim frmRunAfter As New frmRunAfterQuery
                        frmRunAfter.ShowDialog()
                    Case 7
                        Dim frmThrottle As New frmThrottle
                        frmThrottle.ShowDialog()
                    Case 8
                        Dim frmSizeThrottle As New frmSizeThrottle
                        frmSizeThrottle.ShowDialog()
                End Select
        End Select
    End Sub
    Private Sub lblSeperator_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSeperator.MouseDown
        ' boolResize is set on mouse down and cleared on mouse up. MouseMove acts only while it is
        ' True.
        boolResize = True
    End Sub
    Private Sub lblSeperator_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSeperator.MouseUp
        boolResize = False
    End Sub
    Private Sub lblSeperator_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSeperator.MouseMove
        If boolResize = True Then
            ' e.X is measured from the label's left edge. A move 10 pixels to the right widens the
            ' tree by 10, and a negative X narrows it. The form's resize handler then runs with
            ' the same arguments, so the layout is redone after the width change.
            localTreeView.Width = localTreeView.Width + e.X
            frmManagement_Resize(sender, e)
        End If
    End Sub
    Private Sub OptionsSetupWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
#End Region

#Region "Menu Events"
    Private Sub xmnuFileBackup_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuFileBackup.Click
        ' The filter and the default extension make a typed name without an extension get ".APC".
        ' FileName is cleared first so that it stays empty when the dialog is cancelled.
        SaveFileDialog.Filter = "Backup Files|*.apc|All Files|*.*"
        SaveFileDialog.AddExtension = True
        SaveFileDialog.DefaultExt = "APC"
        SaveFileDialog.FileName = ""
        SaveFileDialog.ShowDialog()

        ' An empty name means the dialog was cancelled, so no backup is made.
        If SaveFileDialog.FileName = "" Then Exit Sub

        Dim fs As New elmeZa.UtilitiesFS
        Dim strError As String
        Dim strOutputDir As String
        Dim strOutputFile As String

        'Get the output file name
        strOutputDir = Mid(SaveFileDialog.FileName, 1, InStrRev(SaveFileDialog.FileName, "\", -1, CompareMethod.Text))
        strOutputFile = Mid(SaveFileDialog.FileName, InStrRev(SaveFileDialog.FileName, "\", -1, CompareMethod.Text) + 1)

        ' Backs up the application folder to the full chosen path. On failure, the text in
        ' strError is shown to the user.
        If fs.BackupFileSystem(AppPath, SaveFileDialog.FileName, strError) = True Then
            MsgBox("Backup Successful!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Backup")
        Else
            MsgBox("Failed to Backup settings. The error is below: " & vbNewLine & vbNewLine & strError, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Backup")
        End If
    End Sub
    Private Sub xmnuFileRestore_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuFileRestore.Click
        OpenFileDialog.Filter = "Backup Files|*.apc|All Files|*.*"
        OpenFileDialog.AddExtension = True
        OpenFileDialog.DefaultExt = "apc"
        OpenFileDialog.FileName = ""
        OpenFileDialog.ShowDialog()

        ' Stops on a cancelled dialog, and also when Dir returns "", meaning the chosen file does
        ' not exist.
        If OpenFileDialog.FileName = "" Or Dir(OpenFileDialog.FileName) = "" Then Exit Sub

        ' The prompt is shown only when the service is running. Any answer other than Yes,
        ' including No and Cancel, leaves everything unchanged.
        If svcControlGALROZA.Status = ServiceProcess.ServiceControllerStatus.Running Then
            If MsgBox("To restore your settings, the service must stop.  Do you want to continue?", MsgBoxStyle.YesNoCancel, "Restore") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        ' The status is read again after the prompt, and the stop is sent only when the service is
        ' still running.
        If svcControlGALROZA.Status = ServiceProcess.ServiceControllerStatus.Running Then
            svcControlGALROZA.Stop()
        End If

        ' There is no time limit here: the loop ends when the service reports Stopped, and the
        ' restore stops if the service is back to Running, as when it failed the stop.
        ' Refresh is required on each pass because ServiceController caches Status until Refresh
        ' is called. DoEvents keeps the console painting while it waits.
        Do While svcControlGALROZA.Status <> ServiceProcess.ServiceControllerStatus.Stopped
            Application.DoEvents()
            svcControlGALROZA.Refresh()
            If svcControlGALROZA.Status = ServiceProcess.ServiceControllerStatus.Running Then Exit Sub
        Loop

        Try
            ' Unpacks every entry of the archive into AppPath. Any exception from the unzip is
            ' caught below and its message is shown, and the console stays open.
            Xceed.Zip.QuickZip.Unzip(OpenFileDialog.FileName, AppPath, True, True, False, New String() {"*.*"})

            ' End terminates the process at once without running the form's closing handlers. The
            ' console therefore cannot go on with the settings it held before the restore.
            MsgBox("Restore Successful!, the console must now close.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Restore")
            End
        Catch ex As Exception
            MsgBox("Failed to Restore settings. The error is below: " & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Restore")
        End Try
    End Sub
    Private Sub xmnuFileExit_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuFileExit.Click
        Me.Close()
    End Sub
    Private Sub xmnuAccountsAdd_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuAccountsAdd.Click
        accountAdd()
    End Sub
    Private Sub xmnuAccountsRemove_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuAccountsRemove.Click
        accountDelete()
    End Sub
    Private Sub xmnuAccountsProperties_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuAccountsProperties.Click
        accountProperties()
    End Sub
    Private Sub xmnuAccountsMoveUp_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuAccountsMoveUp.Click
        AccountMoveUp()
    End Sub
    Private Sub xmnuAccountsMoveDown_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuAccountsMoveDown.Click
        AccountMoveDown()
    End Sub
    Private Sub xmnuRoutingAdd_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuRoutingAdd.Click
        RulesAdd()
    End Sub
    Private Sub xmnuRoutingRemove_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuRoutingRemove.Click
        RulesDelete()
    End Sub
    Private Sub xmnuRoutingProperties_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuRoutingProperties.Click
        RulesProperties()
    End Sub
    Private Sub xmnuViewLargeIcons_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuViewLargeIcons.Click
        localListView.View = View.LargeIcon
    End Sub
    Private Sub xmnuViewSmallIcons_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuViewSmallIcons.Click
        localListView.View = View.SmallIcon
    End Sub
    Private Sub xmnuViewList_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuViewList.Click
        localListView.View = View.List
    End Sub
    Private Sub xmnuViewDetails_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuViewDetails.Click
        localListView.View = View.Details
    End Sub
    Private Sub xmnuHelpContents_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpContents.Click
        ' Forwards to HelpContents_Click with Nothing as its event arguments.
        HelpContents_Click(sender, Nothing)
    End Sub
    Private Sub xmnuHelpContentsIndex_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpContentsIndex.Click
        ' The empty keyword makes the form's HelpProvider show the general help. SendKeys queues
        ' F1 to the active window, so this works only while this form has focus.
        HelpProvider.SetHelpKeyword(Me, "")
        SendKeys.Send("{F1}")
    End Sub
    Private Sub xmnuHelpUpdates_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpUpdates.Click
        Dim frmUpdates As New InternetUpdates()

        ' The updater is given the service name and the application name, so it knows which
        ' service and application it is updating.
        frmUpdates.RunUpdater(svcControlGALROZA.ServiceName, strAppName)
    End Sub
    Private Sub xmnuHelpPurchaseInfo_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpPurchaseInfo.Click
        HelpProvider.SetHelpKeyword(Me, "purchasing steps")
        SendKeys.Send("{F1}")
    End Sub
    Private Sub xmnuHelpDeactivate_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpDeactivate.Click
        Try
            ' If LicenseKey is Nothing, Trim throws, and the outer Catch shows the "unable to
            ' deactivate" message.
            If FileMain.Licensing.LicenseKey.Trim <> "" Then
                ' Only Yes deactivates the product. No shows a notice, and Cancel or closing the
                ' box does nothing.
                Select Case MsgBox("By deactivating this software and reverting it to a trial version you agree to the terms and conditions of the trial version.  If you agree, please click ""YES""", MsgBoxStyle.YesNoCancel, Me.Text)
                    Case MsgBoxResult.Yes
                        ' The key is cleared in memory before the write. If the write fails, the
                        ' process ends with the cleared key unsaved, so the file keeps the old
                        ' key.
                        FileMain.Licensing.LicenseKey = ""
                        Dim strError As String = ""

                        If FileMain.Write(AppPath, strError, -1) = False Then
                            MsgBox("Unable to access data files, the error is below:" & vbNewLine & vbNewLine & strError, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Me.Text)
                            End
                        End If

                        Try
                            ' Any exception from Stop is ignored, for example when the service is
                            ' already stopped. The console then ends either way.
                            svcControlGALROZA.Stop()
                        Catch ex As Exception
                        End Try

                        ' End closes the console right after the notice, so the change in license
                        ' state takes effect only when the console starts again.
                        MsgBox("You must restart the console and related services", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Me.Text)
                        End
                    Case MsgBoxResult.No
                        MsgBox("This software will not be deactivated", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Me.Text)
                End Select
            Else
                MsgBox("This software is already a trial version", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Me.Text)
            End If
        Catch ex As Exception
            MsgBox("Unable to deactivate this product or it is already a trial version", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Me.Text)
        End Try
    End Sub
    Private Sub xmnuHelpSubmitComment_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpSubmitComment.Click
        Dim Browse As New Priritia.Web.Tools

        ' Opens a mailto link through the default mail handler. The subject carries the
        ' application's product version.
        Browse.Browse("mailto: support@maildesk.example?subject=SUPPORT: PELRINEX-" & Application.ProductVersion & "&body=Please tell us what SMTP server you are using, the version of Windows and the the question you have.  The more information you provide, the easier it is for us to help you.")
    End Sub
    Private Sub xmnuHelpLegal_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpLegal.Click
        ' Only activated copies show the legal dialog. It receives the license key, the product
        ' and activation details, and the first entry of intActPort.
        If boolActivated = True Then
            Dim tActivation As New Priritia.Activation.Client.Tools
            tActivation.strPassword = "--GALROZA--"

            tActivation.ShowLegalSoftwareDlg(FileMain.Licensing.LicenseKey, strProductID, strActServer, intActPort(0), strSupport, strActID)
        Else
            MsgBox("This software needs activated in order to use this function", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Me.Text)
        End If
    End Sub
    Private Sub xmnuHelpAbout_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuHelpAbout.Click
        'Declarations
        Dim frmAbout As New Priritia.Dialogs.AboutBox

        'Define variables for about menu
        If boolActivated = True Then
            ' The user line of the about box depends on boolActivated. Evaluation copies also show
            ' strActivationText in the company field.
            frmAbout.strUser = "Activated User"
            frmAbout.strCompany = ""
        Else
            frmAbout.strUser = "30 Day Evaluation User"
            frmAbout.strCompany = strActivationText
        End If

        frmAbout.boolDisplayComponents = True
        frmAbout.boolDisplayDetails = True
        frmAbout.strAppName = Me.Text
        frmAbout.picLogo.Image = Icon.ToBitmap
        ' ReDim with upper bound 1 gives two elements, index 0 and 1, which matches the two detail
        ' labels set below.
        ReDim frmAbout.strDetails(1)
        frmAbout.strDetails(0) = "Interface"
        frmAbout.strDetails(1) = "Routing Engine"
        frmAbout.DisplayAbout()
    End Sub
    Private Sub xmnuToolsEventLog_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuToolsEventLog.Click
        ' Dir returns the file name when the file exists and "" when it does not, and LCase makes
        ' the comparison ignore case. MMC is launched only when both the MMC executable and the
        ' snap-in are found in system32.
        If LCase(Dir(Trim(Environ("SYSTEMROOT")) & "\system32\mmc.exe")) = "mmc.exe" Then
            If LCase(Dir(Trim(Environ("SYSTEMROOT")) & "\system32\eventvwr.msc")) = "eventvwr.msc" Then
                Shell(Trim(Environ("SYSTEMROOT")) & "\system32\mmc.exe " & Environ("SYSTEMROOT") & "\system32\eventvwr.msc")
            Else
                MsgBox("Can't find the necessary files to load the event viewer", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Event Viewer")
            End If
        Else
            MsgBox("Can't find the necessary files to load the event viewer", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Event Viewer")
        End If
    End Sub
    Private Sub xmnuToolsServices_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuToolsServices.Click
        ' Checks for the same two files as the event viewer item, but with the services snap-in.
        If LCase(Dir(Trim(Environ("SYSTEMROOT")) & "\system32\mmc.exe")) = "mmc.exe" Then
            If LCase(Dir(Trim(Environ("SYSTEMROOT")) & "\system32\services.msc")) = "services.msc" Then
                Shell(Trim(Environ("SYSTEMROOT")) & "\system32\mmc.exe " & Environ("SYSTEMROOT") & "\system32\services.msc")
            Else
                MsgBox("Can't find the necessary files to load the service console", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Service Console")
            End If
        Else
            MsgBox("Can't find the necessary files to load the service console", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Service Console")
        End If
    End Sub
    Private Sub xmnuToolsAutoSave_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xmnuToolsAutoSave.Click
        ' Only flips the check mark. Whatever reads AutoSave checks its state.
        If xmnuToolsAutoSave.Checked = True Then
            xmnuToolsAutoSave.Checked = False
        Else
            xmnuToolsAutoSave.Checked = True
        End If
    End Sub
#End Region

#Region "Toolbar Events"
    Private Sub xtoolSave_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolSave.Click
        Dim strError As String

        ' On a failed write, the status bar shows the failure and the first toolbar item stays
        ' enabled, so the user can try to save again.
        If FileMain.Write(AppPath, "", -1) = False Then
            xstatusbarLocal.Items(0).Text = "Unable to save."

            xtoolbarLocal.Items(0).Enabled = True
        Else
            xstatusbarLocal.Items(0).Text = "Ready."

            strError = ""
            ' After a successful save, the data is read back from disk and the account list is
            ' rebuilt, so the view matches the saved files. A failed read shows the error and ends
            ' the process.
            If FileMain.Read(AppPath, strError, -1, False) = False Then
                MsgBox("Unable to access data files, the error is below:" & vbNewLine & vbNewLine & strError, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "File Access")
                End
            End If

            UpdateAccountList()

            ' The first toolbar item is disabled once the saved data has been read back, until
            ' another change enables it.
            xtoolbarLocal.Items(0).Enabled = False
        End If

        ' Cleared in both branches, so after a failed write the form no longer records that there
        ' are unsaved changes.
        boolChangesMade = False
    End Sub
    Private Sub xtoolAccountAdd_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolAccountAdd.Click
        accountAdd()
    End Sub
    Private Sub xtoolAccountRemove_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolAccountRemove.Click
        accountDelete()
    End Sub
    Private Sub xtoolAccountProperties_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolAccountProperties.Click
        accountProperties()
    End Sub
    Private Sub xtoolAccountUp_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolAccountUp.Click
        ' Forwards to AccountsMoveUp_Click with the menu item as the sender instead of calling
        ' AccountMoveUp directly. The Down button below does the same with AccountsMoveDown_Click.
        AccountsMoveUp_Click(xmnuAccountsMoveUp, New EventArgs)
    End Sub
    Private Sub xtoolAccountDown_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolAccountDown.Click
        AccountsMoveDown_Click(xmnuAccountsMoveDown, New EventArgs)
    End Sub
    Private Sub xtoolSvcStart_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolSvcStart.Click
        startSVC()
    End Sub
    Private Sub xtoolSvcStop_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles xtoolSvcStop.Click
        stopSVC()
    End Sub
#End Region

#Region "General Routines"
#End Region
End Class
