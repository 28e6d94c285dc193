Imports elmeZa

' 016: the settings files main.dat and accounts.dat (every cell encrypted), their backup and restore.
Public Class SettingsTests
    ' A folder in the programs' own form: AppPath is the start-up folder & "\".
    Private Shared Function NewAppPath() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "settings-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder & "\"
    End Function

    Private Shared Function SavedSettings(ByVal appPath As String) As FileAccess
        ' As the programs do: Read first (a new main.dat gets its trial date), then change, then Write.
        Dim settings As New FileAccess
        settings.Read(appPath)
        settings.Variables.strPOPTimeOut = "90"
        settings.SMTPRouting.strServername = "smtp.example.com"
        settings.SMTPRouting.strPort = "2525"
        settings.Licensing.Owner = "Ann Owner"
        settings.Schedule.boolWeekdays(3) = True
        settings.POPaccounts(0).AccountName = "sales"
        settings.POPaccounts(0).MailServer = "pop.example.com"
        settings.POPaccounts(0).Username = "ann"
        settings.POPaccounts(0).Password = "s3cret é"
        settings.POPaccounts(0).KeepMailonHost = True
        settings.POPaccounts(0).strRemoteUserDomainHolder = "a.com, b.org"
        settings.POPaccounts(1).AccountName = "support"
        Dim strError As String = ""
        Assert.True(settings.Write(appPath, strError, -1), strError)
        Return settings
    End Function

    <Fact>
    Public Sub WriteThenReadBack()
        Dim appPath = NewAppPath()
        SavedSettings(appPath)
        Assert.DoesNotContain("smtp.example.com", IO.File.ReadAllText(appPath & "main.dat"))
        Assert.DoesNotContain("s3cret", IO.File.ReadAllText(appPath & "accounts.dat"))

        Dim settings As New FileAccess
        Dim strError As String = ""
        Assert.True(settings.Read(appPath, strError, -1, False), strError)
        Assert.Equal("90", settings.Variables.strPOPTimeOut)
        Assert.Equal("60", settings.Variables.strSMTPTimeOut) ' blank gives the default
        Assert.Equal("smtp.example.com", settings.SMTPRouting.strServername)
        Assert.Equal("2525", settings.SMTPRouting.strPort)
        Assert.Equal("Ann Owner", settings.Licensing.Owner)
        Assert.True(settings.Schedule.boolWeekdays(3))
        Assert.False(settings.Schedule.boolWeekdays(2))
        Assert.Equal(Today.ToOADate, settings.Variables.DateofTrialStart) ' the trial starts at the first read
        With settings.POPaccounts(0)
            Assert.Equal("sales", .AccountName)
            Assert.Equal("pop.example.com", .MailServer)
            Assert.Equal("ann", .Username)
            Assert.Equal("s3cret é", .Password)
            Assert.True(.KeepMailonHost)
            Assert.False(.boolSharedPop)
            Assert.Equal(New String() {"a.com", "b.org"}, .strRemoteUserDomains)
        End With
        Assert.Equal("support", settings.POPaccounts(1).AccountName)
        Assert.True(settings.POPaccounts(2).AccountName = "")
    End Sub

    <Fact>
    Public Sub AnotherProcessReadsWhatOneWrote()
        Dim appPath = NewAppPath()
        SavedSettings(appPath)
        Dim reader As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SettingsReader.exe") & """ """ & appPath.TrimEnd("\"c) & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using child = Process.Start(reader)
            Dim lines = child.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.None)
            child.WaitForExit()
            Assert.Equal("True", lines(0).Trim)
            Assert.Equal("smtp.example.com", lines(1))
            Assert.Equal("s3cret é", lines(2))
        End Using
    End Sub

    <Fact>
    Public Sub BackupThenRestoreBringsTheSettingsBack()
        Dim appPath = NewAppPath()
        SavedSettings(appPath)
        IO.File.WriteAllText(appPath & "Keywords.ini", "viagra")
        Dim strMessage As String = ""
        Assert.True(New UtilitiesFS().BackupFileSystem(appPath, appPath & "settings.apc", strMessage), strMessage)

        Dim changed As New FileAccess
        changed.Read(appPath)
        changed.SMTPRouting.strServername = "other.example.com"
        Assert.True(changed.Write(appPath))
        IO.File.Delete(appPath & "Keywords.ini")

        ' As the console's File > Restore unzips it.
        Xceed.Zip.QuickZip.Unzip(appPath & "settings.apc", appPath, True, True, False, New String() {"*.*"})
        Dim settings As New FileAccess
        Assert.True(settings.Read(appPath))
        Assert.Equal("smtp.example.com", settings.SMTPRouting.strServername)
        Assert.Equal("s3cret é", settings.POPaccounts(0).Password)
        Assert.Equal("viagra", IO.File.ReadAllText(appPath & "Keywords.ini"))
    End Sub
End Class
