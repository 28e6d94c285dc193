Imports System.Reflection
Imports System.Windows.Forms
Imports CalraNo
Imports elmeZa

' 001, the console: what its screens save, through the classes and handlers it calls, on a folder
' of the test's own (MainMod.AppPath, where the console keeps its settings).
Public Class ConsoleTests
    Private Shared Function NewAppPath() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "console-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        MainMod.AppPath = folder & "\"
        MainMod.FileMain = New FileAccess
        Return MainMod.AppPath
    End Function

    Private Shared Function Handler(form As Object, name As String, ParamArray args() As Object) As Object
        Return form.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Function

    <Fact>
    Public Sub TrialShows30DaysOnAFreshFolderAndExpiresAfter31()
        Dim appPath = NewAppPath()
        Assert.True(MainMod.FileMain.Read(appPath))
        Assert.Equal("30 Days left to evaluate this product.", LicenseMod.VerifyEvaluation())

        ' The test's own input: the trial started 31 days back (main.dat slot 41, kept as plain text).
        Dim cells(100) As String
        Priritia.IO.FileAccess1D.Read(appPath, "", "main.dat", cells)
        cells(41) = Trim(Str(Today.AddDays(-31).ToOADate))
        Assert.True(New Priritia.IO.FileAccess1D().Write(appPath, "", "main.dat", cells))
        MainMod.FileMain = New FileAccess
        Assert.True(MainMod.FileMain.Read(appPath))
        Dim boolActivated As Boolean = True
        Assert.Equal("Product Has Expired", LicenseMod.VerifyEvaluation(boolActivated))
        Assert.False(boolActivated)
        Dim saved As New FileAccess
        saved.Read(appPath)
        Assert.Equal("1", saved.Licensing.ExpiredProduct)
    End Sub

    <Fact>
    Public Sub AccountsAddedThenMovedDownAreSavedInTheirNewOrder()
        Dim appPath = NewAppPath()
        MainMod.frmManage.localListView.Items.Clear()
        For Each name In {"Sales", "Support"}
            Using account As New frmPOPSettings
                account.txtAccountName.Text = name
                account.txtServer.Text = "127.0.0.1"
                account.txtUserName.Text = LCase(name)
                account.txtPassword.Text = "pw"
                account.txtPassword2.Text = "pw"
                account.txtRemoteUserDomain.Text = LCase(name) & "@local.test"
                Handler(account, "OKBut_Click", account, EventArgs.Empty)
            End Using
        Next
        ' Accounts > Move Down with Sales selected (SelectedItems counts once the list has a handle).
        Assert.NotEqual(IntPtr.Zero, MainMod.frmManage.localListView.Handle)
        MainMod.frmManage.localListView.Items(0).Selected = True
        Handler(MainMod.frmManage, "AccountMoveDown")
        Assert.True(MainMod.FileMain.Write(appPath))
        Dim saved As New FileAccess
        Assert.True(saved.Read(appPath))
        Assert.Equal({"Support", "Sales"}, saved.POPaccounts.Take(2).Select(Function(a) a.AccountName))
        Assert.True(saved.POPaccounts(2).AccountName = "")
        Assert.Equal("sales@local.test", saved.POPaccounts(1).LocalUserEmail)
        Assert.Equal("pw", saved.POPaccounts(1).Password)
    End Sub

    <Fact>
    Public Sub UndeliverableMailAndInternetCheckSaveTheirSlots()
        Dim appPath = NewAppPath()
        MainMod.FileMain.Read(appPath)
        Using undeliverable As New frmUndeliverable
            undeliverable.txtPostMaster.Text = "postmaster@local.test"
            undeliverable.chkSystemAdmin.Checked = True
            Handler(undeliverable, "OKButton_Click", undeliverable, EventArgs.Empty)
        End Using
        Using internet As New frmInternetCheck
            Handler(internet, "frmInternetCheck_Load", internet, EventArgs.Empty)
            Assert.True(internet.chkInternet.Checked) ' "0", the default: check before each query
            internet.chkInternet.Checked = False
            Handler(internet, "OKButton_Click", internet, EventArgs.Empty)
        End Using
        Using alerts As New frmAlerts ' no alert address yet: the postmaster's
            Handler(alerts, "frmNotifications_Load", alerts, EventArgs.Empty)
            Handler(alerts, "cmdOk_Click", alerts, EventArgs.Empty)
        End Using
        Assert.True(MainMod.FileMain.Write(appPath))
        Dim saved As New FileAccess
        saved.Read(appPath)
        Assert.Equal("postmaster@local.test", saved.Variables.PostMaster)
        Assert.Equal("1", saved.Variables.chkSystemAdmin)
        Assert.Equal("1", saved.Variables.chkInternet)
        Assert.Equal("postmaster@local.test", saved.Variables.strAlertEmail)
    End Sub

    <Fact>
    Public Sub SubjectChangedToBlankKeepsTheList()
        NewAppPath()
        Using subject As New frmASSubject
            Handler(subject, "frmASBlockedDomains_Load", subject, EventArgs.Empty)
            subject.lstKeywords.Items.AddRange({"one", "two", "three"})
            subject.lstKeywords.SelectedIndex = 1
            subject.txtNewItem.Text = ""
            Handler(subject, "cmdChange_Click", subject, EventArgs.Empty)
            Handler(subject, "OKButton_Click", subject, EventArgs.Empty)
        End Using
        Using subject As New frmASSubject
            Handler(subject, "frmASBlockedDomains_Load", subject, EventArgs.Empty)
            Assert.Equal(3, subject.lstKeywords.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AutoKeywordRemovedFromALongListStaysRemoved()
        Dim appPath = NewAppPath()
        Dim stored As New FilterAutoKeywords
        For i = 0 To 599
            stored.variables.strKeywords(i + 20, 0) = "kw" & i
            stored.variables.strKeywords(i + 20, 1) = "1"
        Next
        Assert.True(stored.Write(appPath))
        Using keywords As New frmASAutoKeywords
            Handler(keywords, "frmASKeywords_Load", keywords, EventArgs.Empty)
            keywords.chklstKeywords.Items.RemoveAt(0)
            Handler(keywords, "OKButton_Click", keywords, EventArgs.Empty)
        End Using
        Using keywords As New frmASAutoKeywords
            Handler(keywords, "frmASKeywords_Load", keywords, EventArgs.Empty)
            Assert.Equal(599, keywords.chklstKeywords.Items.Count)
        End Using
    End Sub

    ' Black List, White List and Subject saved with the filter on reopen with their list and buttons usable.
    <Fact>
    Public Sub FilterListsSavedEnabledReopenUsable()
        NewAppPath()
        For Each make In New Func(Of Form)() {Function() New frmASBlockedDomains, Function() New frmASWhiteList, Function() New frmASSubject}
            Using screen = make()
                screen.Show()
                CType(screen.Controls.Find("chkBlockedEnabled", True)(0), CheckBox).CheckState = CheckState.Checked
                Handler(screen, "OKButton_Click", screen, EventArgs.Empty)
            End Using
            Using screen = make()
                screen.Show()
                Assert.True(CType(screen.Controls.Find("chkBlockedEnabled", True)(0), CheckBox).Checked)
                Assert.True(screen.Controls.Find("cmdAdd", True)(0).Enabled)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub MessageThrottlingOpensOnAFreshFolderAndSavesItsCount()
        NewAppPath()
        Using throttle As New frmThrottle
            Handler(throttle, "frmLogMode_Load", throttle, EventArgs.Empty)
            Assert.Equal("100000", throttle.txtAmount.Text) ' no count saved yet: the slider maximum
            throttle.chkEnabled.Checked = True
            throttle.txtAmount.Text = "25 a query"
            Handler(throttle, "OKButton_Click", throttle, EventArgs.Empty)
        End Using
        Assert.True(MainMod.FileMain.Variables.boolThrottleEnabled)
        Assert.Equal("25", MainMod.FileMain.Variables.strThrottleCount)
        ' a count saved with text after its number opens as that number
        MainMod.FileMain.Variables.strThrottleCount = "40 a query"
        Using throttle As New frmThrottle
            Handler(throttle, "frmLogMode_Load", throttle, EventArgs.Empty)
            Assert.Equal("40", throttle.txtAmount.Text)
        End Using
    End Sub

    <Fact>
    Public Sub KeywordFilterSavesItsListAndResponse()
        Dim appPath = NewAppPath()
        Using keywords As New frmASKeywords
            keywords.chkKeywordEnabled.Checked = True
            keywords.txtNewItem.Text = "casino.test"
            Handler(keywords, "cmdAdd_Click", keywords, EventArgs.Empty)
            keywords.OptionFail2.Checked = True
            Handler(keywords, "OKButton_Click", keywords, EventArgs.Empty)
        End Using
        Dim saved As New FilterKeywords
        Assert.True(saved.Read(appPath))
        Assert.True(saved.variables.boolEnabled)
        Assert.Equal(2, saved.variables.intResponse)
        Assert.Equal("casino.test", saved.variables.strDomains(20))
    End Sub

    <Fact>
    Public Sub ResendDeliversAStoredMessageAndTakesItOutOfTheStore()
        Dim appPath = NewAppPath()
        MainMod.FileMain.Read(appPath)
        MainMod.FileMain.SMTPRouting.strServername = "127.0.0.1"
        MainMod.FileMain.SMTPRouting.strPort = Environment.GetEnvironmentVariable("SMTP_PORT")
        ' As the engine stores a message it failed to send (023 RouteMail).
        Dim store As New Priritia.Messaging.MessageStore With {.strClassPassword = "--GALROZA--"}
        Dim subject = "stored " & Guid.NewGuid.ToString("N")
        store.AMI.strFromAddress = "ann@x.test"
        store.AMI.strToAddresses = {"bob@y.test"}
        store.AMI.strStatus = "Send Failed"
        Dim id As String = ""
        Assert.True(store.WriteMSG("Subject: " & subject & vbCrLf & vbCrLf & "body", id))
        Using console As New frmManagement
            Assert.True(CBool(Handler(console, "Resend", id)))
        End Using
        Dim strArray() As String = Nothing
        store.GenerateMessageArray(strArray)
        Assert.DoesNotContain(id, strArray)
        Dim sent = IO.Directory.GetFiles(IO.Path.Combine(Environment.GetEnvironmentVariable("HOSTS_RUN"), "smtp")).
            Select(Function(f) IO.File.ReadAllText(f)).Single(Function(m) m.Contains(subject))
        Assert.Contains("X-Envelope-To: bob@y.test", sent)
    End Sub

    <Fact>
    Public Sub ScheduleWindowAndSizeThrottlingKeepTheirOwnSettings()
        Dim appPath = NewAppPath()
        With MainMod.FileMain
            .Read(appPath)
            ' As Options > Schedule saves a query window, 08:00 to 17:00 on weekdays ...
            .Schedule.boolTimeEnabled = True
            .Schedule.LongStartWeekday = 8 / 24
            .Schedule.LongEndWeekday = 17 / 24
            ' ... and Advanced Features > Size Throttling 50 KB, not on Mondays.
            .Variables.boolThrottleSizeEnabled = True
            .Variables.strThrottleSizeCount = "51200"
            .SizeThrottleSchedule.boolWeekdays(1) = True
            Assert.True(.Write(appPath))
        End With
        Dim saved As New FileAccess
        Assert.True(saved.Read(appPath))
        Assert.True(saved.Schedule.boolTimeEnabled)
        Assert.Equal(8 / 24, saved.Schedule.LongStartWeekday, 9)
        Assert.Equal(17 / 24, saved.Schedule.LongEndWeekday, 9)
        Assert.True(saved.Variables.boolThrottleSizeEnabled)
        Assert.Equal("51200", saved.Variables.strThrottleSizeCount)
        Assert.Equal({False, True, False}, saved.SizeThrottleSchedule.boolWeekdays.Take(3))
    End Sub

    <Fact>
    Public Sub AlertServerKeepsItsOwnAuthentication()
        NewAppPath()
        Using alerts As New frmSMTPSettingsAlerts
            alerts.txtServer.Text = "127.0.0.1"
            alerts.txtPort.Text = "2525"
            alerts.chkSMTPAuth.Checked = True
            alerts.txtUsername.Text = "alerts"
            alerts.txtPassword.Text = "pw"
            Handler(alerts, "OKButton_Click", alerts, EventArgs.Empty)
        End Using
        Assert.True(MainMod.FileMain.SMTPAlerts.boolAuthentication)
        Assert.False(MainMod.FileMain.SMTPRouting.boolAuthentication)
        Assert.Equal("alerts", MainMod.FileMain.SMTPAlerts.strUsername)
    End Sub

    <Fact>
    Public Sub DeletingASenderRuleKeepsTheRulesAfterIt()
        Dim appPath = NewAppPath()
        MainMod.FileRulesSend = New RoutingRules
        For Each address In {"a", "b", "c"}
            MainMod.FileRulesSend.strRules(Asc(address) - Asc("a")).strOrgEmail = address & "@x.test"
            MainMod.FileRulesSend.strRules(Asc(address) - Asc("a")).strNewEmail = address & "@y.test"
        Next
        ' Redirections > Sender with the second rule selected, then Routing > Remove.
        Using console As New frmManagement
            console.localTreeView.SelectedNode = console.localTreeView.Nodes.Add("Sender")
            console.localTreeView.SelectedNode.Tag = "E"
            modDisplay.addlist(console.localListView, "E")
            console.localListView.Items(1).Selected = True
            Handler(console, "RulesDelete")
        End Using
        Dim saved As New RoutingRules
        Assert.True(saved.Read(appPath, MainMod.strRuleSendFile))
        Assert.Equal({"a@x.test", "c@x.test", Nothing}, saved.strRules.Take(3).Select(Function(r) r.strOrgEmail))
        Assert.Equal("c@y.test", saved.strRules(1).strNewEmail)
    End Sub

    <Fact>
    Public Sub ViewModeAndAutoSaveAreSavedAtCloseWhereTheConsoleReadsThem()
        NewAppPath()
        MainMod.boolChangesMade = False
        Using console As New frmManagement
            console.localListView.View = System.Windows.Forms.View.Details
            console.xmnuToolsAutoSave.Checked = False
            Handler(console, "frmManagement_Closed", console, EventArgs.Empty)
        End Using
        Dim registry As New Priritia.IO.Registry.CurrentUser With {.strPassword = "--ARX--"}
        Dim key = "Software\\Priritia & Associates\\GALROZA POP3 Connector\\Interface\\"
        Assert.Equal(CStr(CInt(System.Windows.Forms.View.Details)), registry.Read(key, "LVMode", ""))
        Assert.Equal("0", registry.Read(key, "AutoSave", ""))
        ' ... and the next start shows them again.
        Using console As New frmManagement
            Handler(console, "frmManagement_Load", console, EventArgs.Empty)
            Assert.Equal(System.Windows.Forms.View.Details, console.localListView.View)
            Assert.False(console.xmnuToolsAutoSave.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ScriptTickedBelowAFreeRowIsTheOneEnabled()
        Dim appPath = NewAppPath()
        ' Row 0 free, as after deleting the first of two scripts.
        Dim scripts As New Scripting
        scripts.variables.boolEnabled = True
        scripts.variables.strScripts(1, 0) = Boolean.FalseString
        scripts.variables.strScripts(1, 1) = "0"
        scripts.variables.strScripts(1, 2) = appPath & "b.js"
        scripts.variables.strScripts(1, 3) = "0"
        ' a run mode the screen doesn't offer shows as undefined
        scripts.variables.strScripts(2, 0) = Boolean.FalseString
        scripts.variables.strScripts(2, 1) = "0"
        scripts.variables.strScripts(2, 2) = appPath & "c.js"
        scripts.variables.strScripts(2, 3) = "2"
        Assert.True(scripts.Write(appPath))
        Using screen As New frmScript
            screen.Show()
            Assert.Equal("undefined", screen.lstScripts.Items(1).SubItems(1).Text)
            screen.lstScripts.Items(0).Checked = True
            Handler(screen, "cmdOk_Click", screen, EventArgs.Empty)
        End Using
        Dim saved As New Scripting
        saved.Read(appPath)
        Assert.Equal(Boolean.TrueString, saved.variables.strScripts(1, 0))
        Assert.NotEqual(Boolean.TrueString, saved.variables.strScripts(0, 0))
    End Sub

    <Fact>
    Public Sub ResetCacheFollowsRememberOnlyForASavedAccount()
        NewAppPath()
        ' As OpenMailboxForm opens a saved account: the boxes first, then EditMode.
        Using account As New frmPOPSettings
            account.chkRemember.Checked = True
            account.MailHostChkBox.Checked = True
            account.EditMode = True
            Handler(account, "frmPOPSettings_Load", account, EventArgs.Empty)
            Assert.True(account.cmdReset.Enabled)
        End Using
        Using account As New frmPOPSettings
            Handler(account, "frmPOPSettings_Load", account, EventArgs.Empty)
            account.MailHostChkBox.Checked = True
            account.chkRemember.Checked = True
            Assert.False(account.cmdReset.Enabled)
        End Using
    End Sub
End Class
