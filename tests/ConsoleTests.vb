Imports System.Reflection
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

    Private Shared Sub Handler(form As Object, name As String, ParamArray args() As Object)
        form.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Sub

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
    End Sub
End Class
