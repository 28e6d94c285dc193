Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports velvaTix.clsEncoding
Imports Xceed.SmartUI.Controls.MenuBar
Imports Xceed.SmartUI.Controls.StatusBar
Imports Xceed.SmartUI.Controls.TaskBar
Imports Xceed.SmartUI.Controls.Window
Imports Xceed.SmartUI.Controls.ToolBar
Imports Xceed.SmartUI.Controls.ButtonBar
Imports Xceed.SmartUI
Imports Xceed.Zip

Imports meltaLia

Partial Friend Class frmManagement
    Inherits System.Windows.Forms.Form

    Public Sub QueryMail()
        On Error GoTo ErrorHandler

        If Dir(Application.StartupPath & "\POP3CNT.EXE") = "" Then
            MsgBox("Service was not located on your local machine", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Find Service")
        Else
            If MsgBox("Would you like to query the POP mail accounts for new mail that are setup on this server?", MsgBoxStyle.YesNo, "Query Mail") = MsgBoxResult.Yes Then
                Dim lngTmp As Integer
                ' The path is joined with the system's separator: Mono takes the program's folder
                ' (where it finds the engine's libraries) up to the last "/" only.
                lngTmp = Shell(IO.Path.Combine(Application.StartupPath, EngineEXEName) & " -query", AppWinStyle.NormalFocus)
                If lngTmp <> 0 Then MsgBox("Mail has been queried, do not query mail again until the previous query has finished.  Check the application event log.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Query Mail")
                Exit Sub
            End If
        End If
        Exit Sub
ErrorHandler:
        If Err.Number = 53 Then 'Invalid file
            MsgBox("Service was not located on your local machine", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Service")
            Exit Sub
        End If
        MsgBox("Error " & Trim(Str(Err.Number)) & ": " & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error, unable to query mail")
        Exit Sub
    End Sub


    Private Function startSVC()
        Try

            If svcControlGALROZA.Status = System.ServiceProcess.ServiceControllerStatus.Stopped Then
                svcControlGALROZA.Start()
            Else
                MsgBox("The service is not in the stopped state and cannot be started.", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox("Service is not installed, run Repair within the setup program", MsgBoxStyle.Critical, Me.Text)
        End Try

    End Function

    Private Function stopSVC()
        Try
            If svcControlGALROZA.Status = System.ServiceProcess.ServiceControllerStatus.Running Then
                svcControlGALROZA.Stop()
            Else
                MsgBox("The service is not in the runnning state and cannot be stopped.", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox("Service is not installed, run Repair within the setup program", MsgBoxStyle.Critical, Me.Text)
        End Try

    End Function

    Private Function installSVC()
    End Function

    Private Function uninstallSVC()

    End Function

    Private Function accountAdd()
        Dim frmAddAccount As New frmPOPSettings
        frmAddAccount.EditMode = False
        frmAddAccount.ShowDialog()
    End Function

    Private Function accountDelete()
        Dim boolFound As Boolean
        Dim intArrayPosAccounts As Integer
        Dim lngCount As Integer

        If strItemClicked = "" Then
            MsgBox("Please select an account first", MsgBoxStyle.Information, "Account")
            Exit Function
        End If

        If MsgBox("Are you sure you want to delete this account?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Account") = MsgBoxResult.No Then Exit Function
        With FileMain
            intArrayPosAccounts = localListView.SelectedItems(0).Index
            .POPaccounts(intArrayPosAccounts).AccountName = ""
            .POPaccounts(intArrayPosAccounts).strRemoteUserDomainHolder = ""
            .POPaccounts(intArrayPosAccounts).LocalUserEmail = ""
            .POPaccounts(intArrayPosAccounts).MailServer = ""
            .POPaccounts(intArrayPosAccounts).Password = ""
            .POPaccounts(intArrayPosAccounts).Username = ""
        End With
        Me.localListView.Items.Item(localListView.SelectedItems(0).Index).Remove()
        lngCount = localListView.Items.Count
        Dim counter As Integer
        Dim lngCounterHolder As Integer

        counter = 0
        Do While boolFound = False
            If counter = lngCount Then Exit Do
            If FileMain.POPaccounts(lngCounterHolder).AccountName <> "" Then
                'While we have found blank spot move find account info 
                If lngCounterHolder <> counter Then
                    FileMain.POPaccounts(counter) = FileMain.POPaccounts(lngCounterHolder)
                    FileMain.POPaccounts(lngCounterHolder).AccountName = ""
                End If
                counter += 1
            End If
            lngCounterHolder += 1
            If lngCounterHolder > FileMain.POPaccounts.GetLength(0) - 1 Then Exit Do
        Loop

        boolChangesMade = True
    End Function
    Private Function accountProperties()
        If strItemClicked = "" Then
            MsgBox("Please select an account first", MsgBoxStyle.Information, "Account")
            Exit Function
        End If
        OpenMailboxForm()
    End Function
    Public Function UpdateAccountList()
        If UCase$(Mid(localTreeView.SelectedNode.Tag, Len(localTreeView.SelectedNode.Tag))) = "A" Then addlist(localListView, localTreeView.SelectedNode.Tag)
    End Function
    Private Function DeActivateLicense()
        Dim tmp As String
        With FileMain
            FileMain.Licensing.Address1 = ""
            FileMain.Licensing.Address2 = ""
            FileMain.Licensing.Company = ""
            FileMain.Licensing.Country = ""
            FileMain.Licensing.Email = ""
            FileMain.Licensing.LicenseKey = ""
            FileMain.Licensing.LicenseType = ""
            FileMain.Licensing.Owner = ""
            FileMain.Licensing.Phone = ""
            FileMain.Licensing.ProgramID = ""
            tmp = ""
            If FileMain.Write(AppPath, tmp, -1) = False Then
                MsgBox("Unable to access data files, the error is below:" & vbCrLf & vbCrLf & tmp, MsgBoxStyle.Critical, "File Access")
                End
            End If
            If FileMain.Read(AppPath, tmp, -1, False) = False Then
                MsgBox("Unable to access data files, the error is below:" & vbCrLf & vbCrLf & tmp, MsgBoxStyle.Critical, "File Access")
                End
            End If

        End With
    End Function
    Private Function ChkOnline()
        Dim strRevision(5) As String
        Dim x As Object
        Dim tmp As Object
        Dim counter As Short

        '// Check for file and download
        If Trim(Dir(Application.StartupPath & "\Revision.dat")) <> "" Then Kill(Application.StartupPath & "\Revision.dat")
        Dim web As New Priritia.Web.Tools
        web.DownloadFile("http://updates.example/software/download/revision.dat", Application.StartupPath & "\Revision.dat")

        If Trim(Dir(Application.StartupPath & "\Revision.dat")) = "" Then
            MsgBox("Unable to recieve product update information", MsgBoxStyle.Exclamation, "Check For Updates")
            Exit Function
        End If
        FileOpen(1, Application.StartupPath & "\Revision.dat", OpenMode.Input)
        strRevision(5) = InputString(1, FileLen(Application.StartupPath & "\Revision.dat"))
        FileClose(1)
        If Trim(strRevision(5)) <> "" Then

            For x = 1 To Len(strRevision(5))
                tmp = Mid(strRevision(5), x, 1)
                If tmp <> "." Then
                    strRevision(counter) &= tmp
                Else
                    counter += 1
                End If
            Next
            If CDbl(strRevision(0)) > FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart Or (CDbl(strRevision(0)) >= FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart And CDbl(strRevision(1)) > FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart) Then
                web.DownloadFile("http://updates.example/software/download/revision.htp", Application.StartupPath & "\Revision.htp")
                Dim frmUpdate As New frmUpdate
                frmUpdate.strUpdateTitle = strRevision(5)
                frmUpdate.strUpdateHTMLFile = Application.StartupPath & "\Revision.htp"
                frmUpdate.ShowDialog()

            Else
                Dim objNewFrm As New frmUpdate
                MsgBox("This is the most current version.", MsgBoxStyle.Information, "Update")
            End If

            strLastUpdateDate = Today

        End If
    End Function
    Private Function OpenRulesFormSender(ByVal boolAdd As Boolean) As Boolean
        Dim intLoc As Short
        Dim frmAddAccount As New frmRulesSender

        intLoc = -1
        If boolAdd = False Then
            With Me.localListView
                Dim intTmp As Short
                For intTmp = 0 To .Items.Count - 1
                    If .Items(intTmp).Selected = True Then
                        Exit For
                    End If
                Next

                intLoc = intTmp
                frmAddAccount.strFrom = FileRulesSend.strRules(intLoc).strOrgEmail
                frmAddAccount.strTo = FileRulesSend.strRules(intLoc).strNewEmail
            End With
        Else
            intLoc = Me.localListView.Items.Count
        End If
        frmAddAccount.ShowDialog()

        If boolAdd = True And frmAddAccount.txtFrom.Text = "" Then
            intLoc = Me.localListView.Items.Count
        End If

        FileRulesSend.strRules(intLoc).strOrgEmail = frmAddAccount.strFrom
        FileRulesSend.strRules(intLoc).strNewEmail = frmAddAccount.strTo
        If FileRulesSend.Write(AppPath, strRuleSendFile) = False Then
            Me.xstatusbarLocal.Items(0).Text = "Unable to save rules."
        End If

        If FileRulesSend.Read(AppPath, strRuleSendFile) = False Then
            MsgBox("Unable to access routing data files", MsgBoxStyle.Critical, "File Access")
        Else
            addlist(localListView, "E")
            OpenRulesFormSender = True
        End If
    End Function
    Private Function OpenRulesFormRcpt(ByVal boolAdd As Boolean) As Boolean
        Dim intLoc As Short
        Dim frmAddAccount As New frmRules

        intLoc = -1
        If boolAdd = False Then
            With localListView
                Dim intTmp As Short
                For intTmp = 0 To .Items.Count - 1
                    If .Items(intTmp).Selected = True Then
                        Exit For
                    End If
                Next

                intLoc = intTmp
                frmAddAccount.strFrom = FileRulesRcpt.strRules(intLoc).strOrgEmail
                frmAddAccount.strTo = FileRulesRcpt.strRules(intLoc).strNewEmail
            End With
        Else
            intLoc = localListView.Items.Count
        End If
        frmAddAccount.ShowDialog()

        If boolAdd = True And frmAddAccount.txtFrom.Text = "" Then
            intLoc = localListView.Items.Count
        End If

        FileRulesRcpt.strRules(intLoc).strOrgEmail = frmAddAccount.strFrom
        FileRulesRcpt.strRules(intLoc).strNewEmail = frmAddAccount.strTo
        If FileRulesRcpt.Write(AppPath, strRuleRcptFile) = False Then
            Me.xstatusbarLocal.Items(0).Text = "Unable to save."
        End If

        If FileRulesRcpt.Read(AppPath, strRuleRcptFile) = False Then
            MsgBox("Unable to access routing data files", MsgBoxStyle.Critical, "File Access")
        Else
            addlist(localListView, "F")
            OpenRulesFormRcpt = True
        End If
    End Function
    Private Sub localListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles localListView.KeyDown
        Try
            strItemClicked = Me.localListView.Items(Me.localListView.SelectedIndices.Item(0)).Tag
        Catch ex As Exception
        End Try
        Select Case e.KeyCode
            Case Keys.Enter
                localListView_DoubleClick(sender, e)
                Exit Sub

            Case Keys.Delete
                Try
                    strItemClicked = Me.localListView.Items(Me.localListView.SelectedIndices.Item(0)).Tag
                Catch ex As Exception
                    MsgBox("Please select an account.", MsgBoxStyle.Information)
                    Exit Sub
                End Try

                If Mid(strItemClicked, 1, 1) = "X" Then
                    accountDelete()
                End If
        End Select

    End Sub
    Private Sub localTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles localTreeView.AfterSelect
        Dim strMid As String

        addlist(localListView, CStr(e.Node.Tag))
        strItemClicked = ""

        Select Case e.Node.Tag

            Case "A"
                HelpProvider.SetHelpKeyword(Me, "pop accounts")

            Case "B"
                HelpProvider.SetHelpKeyword(Me, "smtp server settings")

            Case "C"
                HelpProvider.SetHelpKeyword(Me, "service control")

            Case "D"
                HelpProvider.SetHelpKeyword(Me, "options")

            Case "E"
                HelpProvider.SetHelpKeyword(Me, "sender redirection")

            Case "F"
                HelpProvider.SetHelpKeyword(Me, "recipient redirection")

            Case "G"
                HelpProvider.SetHelpKeyword(Me, "activation information")

            Case "H"
                HelpProvider.SetHelpKeyword(Me, "filters")

            Case "I"
                HelpProvider.SetHelpKeyword(Me, "monitoring and status")

            Case "K"
                HelpProvider.SetHelpKeyword(Me, "message store")

            Case "L"
                HelpProvider.SetHelpKeyword(Me, "options")

            Case "-Group1"
                HelpProvider.SetHelpKeyword(Me, "redirections")

            Case "-Group2"
                HelpProvider.SetHelpKeyword(Me, "message store")

            Case Else
                HelpProvider.SetHelpKeyword(Me, "")
        End Select

        strMid = Mid$(e.Node.Tag, 1, 1)
        Select Case strMid
            Case "A" 'Accounts

                xmnuRouting.Enabled = False
                xtoolbarLocal.Items(1).Enabled = True
                xtoolbarLocal.Items(2).Enabled = True
                xtoolbarLocal.Items(3).Enabled = True
                xtoolbarLocal.Items(4).Enabled = True
                xtoolbarLocal.Items(5).Enabled = True
                xtoolbarLocal.Items(6).Enabled = True
                xmnuAccounts.Enabled = True

                mnuListViewAddAccounts.Visible = True
                mnuListViewDeleteAccounts.Visible = True
                mnuListViewPropertiesAccounts.Visible = True

                mnuListViewAddRouting.Visible = False
                mnuListViewDeleteRouting.Visible = False
                mnuListViewPropertiesRouting.Visible = False

                mnuListViewMoveUp.Visible = True
                mnuListViewMoveDown.Visible = True
                mnuListViewSep1.Visible = True
                mnuListViewSep2.Visible = True

                mnuListViewResend.Visible = False

                mnuListViewResendAll.Visible = False
                mnuListViewDelete.Visible = False
                mnuListViewDeleteAll.Visible = False
                localListView.FullRowSelect = True
            Case "E", "F" 'Rules 
                xmnuRouting.Enabled = True
                xtoolbarLocal.Items(1).Enabled = False
                xtoolbarLocal.Items(2).Enabled = False
                xtoolbarLocal.Items(3).Enabled = False
                xtoolbarLocal.Items(4).Enabled = False
                xtoolbarLocal.Items(5).Enabled = False
                xtoolbarLocal.Items(6).Enabled = False
                xmnuAccounts.Enabled = False

                mnuListViewAddAccounts.Visible = False
                mnuListViewDeleteAccounts.Visible = False
                mnuListViewPropertiesAccounts.Visible = False

                mnuListViewAddRouting.Visible = True
                mnuListViewDeleteRouting.Visible = True
                mnuListViewPropertiesRouting.Visible = True

                mnuListViewMoveUp.Visible = False
                mnuListViewMoveDown.Visible = False
                mnuListViewSep1.Visible = False
                mnuListViewSep2.Visible = False

                mnuListViewResend.Visible = False

                mnuListViewResendAll.Visible = False
                mnuListViewDelete.Visible = False
                mnuListViewDeleteAll.Visible = False
                localListView.FullRowSelect = True
            Case "K"
                xmnuRouting.Enabled = False
                xtoolbarLocal.Items(1).Enabled = False
                xtoolbarLocal.Items(2).Enabled = False
                xtoolbarLocal.Items(3).Enabled = False
                xtoolbarLocal.Items(4).Enabled = False
                xtoolbarLocal.Items(5).Enabled = False
                xtoolbarLocal.Items(6).Enabled = False
                xmnuAccounts.Enabled = False

                mnuListViewAddAccounts.Visible = False
                mnuListViewDeleteAccounts.Visible = False
                mnuListViewPropertiesAccounts.Visible = False

                mnuListViewAddRouting.Visible = False
                mnuListViewDeleteRouting.Visible = False
                mnuListViewPropertiesRouting.Visible = False

                mnuListViewMoveUp.Visible = False
                mnuListViewMoveDown.Visible = False
                mnuListViewSep1.Visible = False
                mnuListViewSep2.Visible = True

                mnuListViewResend.Visible = True
                mnuListViewResendAll.Visible = True

                mnuListViewDelete.Visible = True
                mnuListViewDeleteAll.Visible = True
                localListView.FullRowSelect = False
            Case Else
                xmnuRouting.Enabled = False
                xtoolbarLocal.Items(1).Enabled = False
                xtoolbarLocal.Items(2).Enabled = False
                xtoolbarLocal.Items(3).Enabled = False
                xtoolbarLocal.Items(4).Enabled = False
                xtoolbarLocal.Items(5).Enabled = False
                xtoolbarLocal.Items(6).Enabled = False
                xmnuAccounts.Enabled = False

                mnuListViewAddAccounts.Visible = False
                mnuListViewDeleteAccounts.Visible = False
                mnuListViewPropertiesAccounts.Visible = False

                mnuListViewAddRouting.Visible = False
                mnuListViewDeleteRouting.Visible = False
                mnuListViewPropertiesRouting.Visible = False

                mnuListViewMoveUp.Visible = False
                mnuListViewMoveDown.Visible = False
                mnuListViewSep1.Visible = False
                mnuListViewSep2.Visible = False

                mnuListViewResend.Visible = False

                mnuListViewResendAll.Visible = False
                mnuListViewDelete.Visible = False
                mnuListViewDeleteAll.Visible = False
                localListView.FullRowSelect = False
        End Select

    End Sub
    Private Sub localListView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles localListView.Click
        Try
            strItemClicked = Me.localListView.Items(Me.localListView.SelectedIndices.Item(0)).Tag
        Catch ex As Exception
        End Try
    End Sub
End Class
