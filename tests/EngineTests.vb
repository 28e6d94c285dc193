Imports System.IO

' 023: the engine as the console starts it, "POP3CNT.exe -query" (one mail query), on a copy of the
' engine in a settings folder of its own, among the servers of stubs/hosts.sh. The settings are
' written by the console's own classes (elmeZa); what the engine logs and what the SMTP server
' receives are its output.
Public Class EngineTests
    Private ReadOnly Run As String = Environment.GetEnvironmentVariable("HOSTS_RUN")
    Private ReadOnly Folder As String = Run & "/engine" & Guid.NewGuid.ToString("N").Substring(0, 8) & "/"
    Private ReadOnly Settings As New elmeZa.FileAccess
    Private ReadOnly Filter As New elmeZa.Filter
    Private Mail() As String

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim bin = AppDomain.CurrentDomain.BaseDirectory
        For Each file In Directory.GetFiles(bin, "*.dll").Concat(Directory.GetFiles(bin, "POP3CNT.exe*"))
            IO.File.Copy(file, Folder & Path.GetFileName(file))
        Next
        Settings.Read(Folder)
        With Settings
            .SMTPRouting.strServername = "127.0.0.1"
            .SMTPRouting.strPort = Environment.GetEnvironmentVariable("SMTP_PORT")
            .SMTPRouting.strLocalDomain = "local.test"
            .Variables.chkInternet = "1"
            .Variables.strLogMode = "4"
        End With
        Filter.variables.strSpamAddress = "spam@local.test"
    End Sub

    ' A mailbox on the POP3 server holding the messages, and an account for it delivering to <mailbox>@local.test.
    Private Function Account(ParamArray messages() As String) As String
        Dim user = POP3Tests.NewMailbox(messages)
        Dim i = Array.FindIndex(Settings.POPaccounts, Function(a) a.AccountName = "")
        Settings.POPaccounts(i) = New elmeZa.FileAccess.AccountInfo With {.AccountName = user, .MailServer = "127.0.0.1",
            .Username = user, .Password = "secret", .LocalUserEmail = user & "@local.test"}
        Return user
    End Function

    Private Shared Function Message(from As String, subject As String, Optional body As String = "hello", Optional header As String = "To: someone@remote.test" & vbLf) As String
        Return "From: " & from & vbLf & header & "Subject: " & subject & vbLf & vbLf & body & vbLf
    End Function

    ' Writes the settings, runs one query and returns the entries it logged; Mail holds what the SMTP server got.
    Private Function Query(Optional write As Boolean = True) As String
        If write Then Settings.Write(Folder) : Filter.Write(Folder)
        Dim before = Directory.GetFiles(Run & "/smtp")
        Dim start As New ProcessStartInfo("mono", "POP3CNT.exe -query") With {.WorkingDirectory = Folder, .UseShellExecute = False}
        start.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Folder & "eventlog"
        Using engine = Process.Start(start)
            Assert.True(engine.WaitForExit(120000))
        End Using
        Mail = Directory.GetFiles(Run & "/smtp").Except(before).OrderBy(Function(f) f).Select(AddressOf IO.File.ReadAllText).ToArray
        Return String.Join(vbLf, Directory.GetFiles(Folder & "eventlog", "*.log", SearchOption.AllDirectories).Select(AddressOf IO.File.ReadAllText))
    End Function

    Private Shared Function Left(user As String) As Integer
        Dim count As Integer
        Dim pop As New Priritia.Messaging.POPMail With {.strClassPassword = "--GALROZA--"}
        pop.Logon("127.0.0.1", 110, 30, "")
        pop.Authenticate(user, "secret", "")
        pop.MsgCount(count, "")
        pop.Logoff()
        Return count
    End Function

    <Fact>
    Public Sub QueryDeliversEachMessageAndDeletesIt()
        Dim user = Account(Message("ann@sender.test", "one"), Message("bob@sender.test", "two"))
        Dim log = Query()
        Assert.Equal(2, Mail.Length)
        Assert.Contains("X-Envelope-From: ann@sender.test" & vbCrLf & "X-Envelope-To: " & user & "@local.test", Mail(0))
        Assert.Contains("Subject: two", Mail(1))
        Assert.Contains("2 of 2 routed.", log)
        Assert.Equal(0, Left(user))
    End Sub

    ' Keep on host and remember: the second query finds the message's UIDL in the account's history.
    <Fact>
    Public Sub KeptMailIsFetchedOnce()
        Dim user = Account(Message("ann@sender.test", "kept"))
        Settings.POPaccounts(0).KeepMailonHost = True
        Settings.POPaccounts(0).boolRememberMessages = True
        Query()
        Assert.Single(Mail)
        Directory.Delete(Folder & "eventlog", True)
        Dim log = Query()
        Assert.Contains("1 messages are in queue", log)
        Assert.Contains("0 of 1 routed.", log)
        Assert.Empty(Mail)
        Assert.Equal(1, Left(user))
    End Sub

    ' A shared mailbox: recipients at each remote domain go to the local domain, less the prefix.
    <Fact>
    Public Sub SharedAccountMapsEachRemoteDomain()
        Dim user = Account(Message("ann@sender.test", "shared", , "To: pre-kim@one.test" & vbLf & "Cc: lee@two.test" & vbLf))
        With Settings.POPaccounts(0)
            .boolSharedPop = True
            .strRemoteUserDomainHolder = "one.test, two.test"
            .strPrefix = "pre-"
        End With
        Query()
        Assert.Contains("X-Envelope-To: kim@local.test, lee@local.test" & vbCrLf, Assert.Single(Mail))
    End Sub

    ' Filters in their order, each with another response: whitelist, attachments ("~" before each
    ' recipient), DNS blacklist (to the spam address), DNS lookup (delete; a domain on its list is not
    ' looked up), blocked domains ("[SPAM]").
    <Fact>
    Public Sub FiltersRespond()
        Dim user = Account(Message("ann@friend.test", "whitelisted", "pills"),
                           Message("bob@sender.test", "attached", "Content-Type: application/octet-stream; name=""run.exe"""),
                           Message("cy@listed.test", "listed"),
                           Message("dee@nowhere.invalid", "no such domain"),
                           Message("eve@blocked.test", "blocked"),
                           Message("fay@excluded.invalid", "excluded from the lookup"))
        Filter.variables.boolEnabled = True
        Dim whitelist As New elmeZa.FilterWhiteList
        whitelist.variables.boolEnabled = True
        whitelist.variables.strDomains(20) = "friend.test"
        whitelist.Write(Folder)
        Dim attachments As New elmeZa.FilterAttachments
        attachments.variables.boolEnabled = True
        attachments.variables.strKeywords(20, 0) = "Programs"
        attachments.variables.strKeywords(20, 1) = "1"
        attachments.variables.strKeywords(20, 2) = ".exe"
        attachments.Write(Folder)
        Dim blacklist As New elmeZa.FilterDNSBlack
        blacklist.variables.boolEnabled = True
        blacklist.variables.intResponse = 1
        blacklist.Write(Folder)
        Dim lookup As New elmeZa.FilterDNS
        lookup.variables.boolEnabled = True
        lookup.variables.intResponse = 2
        lookup.variables.strDomains(20) = "excluded.invalid"
        lookup.Write(Folder)
        Dim blocked As New elmeZa.FilterBlockedDomains
        blocked.variables.boolEnabled = True
        blocked.variables.intResponse = 4
        blocked.variables.strDomains(20) = "blocked.test"
        blocked.Write(Folder)
        Dim keywords As New elmeZa.FilterKeywords
        keywords.variables.boolEnabled = True
        keywords.variables.strDomains(20) = "pills"
        keywords.Write(Folder)
        Query()
        Assert.Equal(5, Mail.Length)
        Assert.Contains("X-Envelope-To: " & user & "@local.test" & vbCrLf, Mail(0))
        Assert.Contains("X-Envelope-To: ~" & user & "@local.test" & vbCrLf, Mail(1))
        Assert.Contains("X-Envelope-To: spam@local.test" & vbCrLf, Mail(2))
        Assert.Contains("Subject: [SPAM] blocked", Mail(3))
        Assert.Contains("Subject: excluded from the lookup", Mail(4))
        Assert.Equal(0, Left(user))
    End Sub

    ' Keywords (admin notice: to the spam address), auto keywords ("~"), translational (a keyword
    ' hidden in HTML, or in a base64 part; delete), subject ("[SPAM]"); and the statistics report of
    ' the query.
    <Fact>
    Public Sub ContentFiltersRespondAndAreCounted()
        Dim user = Account(Message("ann@sender.test", "one", "cheap pills"),
                           Message("bob@sender.test", "two", "free money"),
                           Message("cy@sender.test", "three", "p<b>ills</b>"),
                           Message("dee@sender.test", "win a prize"),
                           Message("eve@sender.test", "five"),
                           Message("fay@sender.test", "six", "--part-boundary" & vbLf & "Content-Transfer-Encoding: base64" & vbLf & vbLf &
                                   Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("cheap pills")) & vbLf & "--part-boundary--",
                                   "To: someone@remote.test" & vbLf & "Content-Type: multipart/mixed; boundary=""part-boundary""" & vbLf))
        Filter.variables.boolEnabled = True
        Dim keywords As New elmeZa.FilterKeywords
        keywords.variables.boolEnabled = True
        keywords.variables.intResponse = 3
        keywords.variables.strDomains(20) = "pills"
        keywords.Write(Folder)
        Dim auto As New elmeZa.FilterAutoKeywords
        auto.variables.boolEnabled = True
        auto.variables.strKeywords(20, 0) = "free money"
        auto.variables.strKeywords(20, 1) = "1"
        auto.Write(Folder)
        Dim translational As New elmeZa.FilterTranslational
        translational.variables.boolEnabled = True
        translational.variables.intResponse = 2
        translational.variables.boolRemoveHtml = True
        translational.Write(Folder)
        Dim subject As New elmeZa.FilterSubject
        subject.variables.boolEnabled = True
        subject.variables.intResponse = 4
        subject.variables.strDomains(20) = "prize"
        subject.Write(Folder)
        Query()
        Assert.Equal(4, Mail.Length)
        Assert.Contains("X-Envelope-To: spam@local.test" & vbCrLf, Mail(0))
        Assert.Contains("X-Envelope-To: ~" & user & "@local.test" & vbCrLf, Mail(1))
        Assert.Contains("Subject: [SPAM] win a prize", Mail(2))
        Assert.Contains("Subject: five", Mail(3))
        Dim stats As New Xml.XmlDocument
        stats.Load(Folder & "stats.xml")
        Assert.Equal("5", stats.SelectSingleNode("//report[strName='Total Email Filtered']/longNumerator").InnerText)
        Assert.Equal("6", stats.SelectSingleNode("//report[strName='Total Email Filtered']/longDenominator").InnerText)
    End Sub

    ' Attachments and subject answering "~ and the filter account", in a shared account: the filter
    ' account takes the first recipient's place, the others keep their "~".
    <Fact>
    Public Sub MarkAndNotifyKeepsTheMarkedRecipients()
        Dim toTwo = "To: kim@one.test" & vbLf & "Cc: lee@one.test" & vbLf
        Dim user = Account(Message("bob@sender.test", "attached", "Content-Type: application/octet-stream; name=""run.exe""", toTwo),
                           Message("dee@sender.test", "win a prize", , toTwo))
        With Settings.POPaccounts(0)
            .boolSharedPop = True
            .strRemoteUserDomainHolder = "one.test"
        End With
        Filter.variables.boolEnabled = True
        Dim attachments As New elmeZa.FilterAttachments
        attachments.variables.boolEnabled = True
        attachments.variables.intResponse = 3
        attachments.variables.strKeywords(20, 0) = "Programs"
        attachments.variables.strKeywords(20, 1) = "1"
        attachments.variables.strKeywords(20, 2) = ".exe"
        attachments.Write(Folder)
        Dim subject As New elmeZa.FilterSubject
        subject.variables.boolEnabled = True
        subject.variables.intResponse = 3
        subject.variables.strDomains(20) = "prize"
        subject.Write(Folder)
        Query()
        Assert.Equal(2, Mail.Length)
        Assert.All(Mail, Sub(m) Assert.Contains("X-Envelope-To: spam@local.test, ~lee@local.test" & vbCrLf, m))
    End Sub

    ' User scripts set as a filter, in their order: a disabled one (it would delete all), one that
    ' fails (logged; the mail goes on), one that flags a word in the subject ("[SPAM]").
    <Fact>
    Public Sub UserScriptsFilter()
        Account(Message("ann@sender.test", "flagme please"), Message("bob@sender.test", "other"))
        Filter.variables.boolEnabled = True
        Dim scripts As New elmeZa.Scripting
        scripts.variables.boolEnabled = True
        Dim bodies = {"email.boolFilterMessage = true; email.intFilterOption = 2;", "nosuch();",
                      "if (email.strSubject.indexOf('flagme') >= 0) { email.boolFilterMessage = true; email.intFilterOption = 4; }"}
        For i = 0 To 2
            IO.File.WriteAllText(Folder & i & ".js", "function main() { " & bodies(i) & " }")
            scripts.variables.strScripts(i, 0) = CStr(i > 0)
            scripts.variables.strScripts(i, 1) = "0"
            scripts.variables.strScripts(i, 2) = Folder & i & ".js"
            scripts.variables.strScripts(i, 3) = "0"
        Next
        scripts.Write(Folder)
        Dim log = Query()
        Assert.Equal(2, Mail.Length)
        Assert.Contains("Subject: [SPAM] flagme please", Mail(0))
        Assert.Contains("Subject: other", Mail(1))
        Assert.Contains("The following user script failed: " & Folder & "1.js", log)
    End Sub

    ' A sender rule sends the boss's mail elsewhere; a recipient rule changes the account's local user.
    <Fact>
    Public Sub RoutingRulesChangeRecipients()
        Dim user = Account(Message("boss@sender.test", "from the boss"), Message("ann@sender.test", "to the user"))
        Dim senders As New elmeZa.RoutingRules, recipients As New elmeZa.RoutingRules
        senders.strRules(0).strOrgEmail = "boss@sender.test"
        senders.strRules(0).strNewEmail = "ceo@local.test"
        senders.Write(Folder, "rulesend.dat")
        recipients.strRules(0).strOrgEmail = user & "@local.test"
        recipients.strRules(0).strNewEmail = "desk@local.test"
        recipients.Write(Folder, "rulercpt.dat")
        Query()
        Assert.Contains("X-Envelope-To: ceo@local.test" & vbCrLf, Mail(0))
        Assert.Contains("X-Envelope-To: desk@local.test" & vbCrLf, Mail(1))
    End Sub

    ' A shared mailbox's message with no recipient at its domains goes back to its sender.
    <Fact>
    Public Sub MessageWithoutRecipientBounces()
        Dim user = Account(Message("ann@sender.test", "nobody", , "To: undisclosed-recipients:;" & vbLf))
        Settings.POPaccounts(0).boolSharedPop = True
        Settings.POPaccounts(0).strRemoteUserDomainHolder = "one.test"
        Dim log = Query()
        Dim bounce = Assert.Single(Mail)
        Assert.Contains("X-Envelope-To: ann@sender.test" & vbCrLf, bounce)
        Assert.Contains("Subject: nobody", bounce)
        Assert.Contains("message has now been removed from the POP3 Host queue", log)
        Assert.Equal(0, Left(user))
    End Sub

    ' The SMTP server refuses the recipient: the message goes to the Store for the console.
    <Fact>
    Public Sub RefusedMessageIsStored()
        Dim user = Account(Message("ann@sender.test", "refused"))
        Settings.POPaccounts(0).LocalUserEmail = "refused@local.test"
        Dim log = Query()
        Assert.Empty(Mail)
        Assert.Contains("Subject: refused", IO.File.ReadAllText(Assert.Single(Directory.GetFiles(Folder & "Store", "*.eml"))))
        Assert.Contains("550", IO.File.ReadAllText(Assert.Single(Directory.GetFiles(Folder & "Store", "*.ami"))))
        Assert.Equal(0, Left(user))
    End Sub

    ' Today is a day off in the schedule, then the time of day is outside its window: nothing is fetched.
    <Fact>
    Public Sub ScheduleSkipsDayOffAndTimeOutsideWindow()
        Dim user = Account(Message("ann@sender.test", "waiting"))
        Settings.Schedule.boolWeekdays(Weekday(Today) - 1) = True
        Dim log = Query()
        Assert.Contains("Mail is not scheduled to be downloaded on " & WeekdayName(Weekday(Today)), log)
        Settings.Schedule.boolWeekdays(Weekday(Today) - 1) = False
        Dim away = (Now.ToOADate - Fix(Now.ToOADate) + 0.5) Mod 1
        With Settings.Schedule
            .boolTimeEnabled = True
            .LongStartWeekday = away : .LongEndWeekday = away + 0.01
            .LongStartWeekend = away : .LongEndWeekend = away + 0.01
        End With
        Assert.Contains("Mail is not scheduled to be downloaded during this time.", Query())
        Assert.Empty(Mail)
        Assert.Equal(1, Left(user))
    End Sub

    ' Two messages of three are taken this query; the large one of them stays.
    <Fact>
    Public Sub ThrottlesLeaveMailOnServer()
        Dim user = Account(Message("ann@sender.test", "large", New String("x"c, 500)), Message("bob@sender.test", "small"), Message("cy@sender.test", "later"))
        With Settings.Variables
            .boolThrottleEnabled = True
            .strThrottleCount = "2"
            .boolThrottleSizeEnabled = True
            .strThrottleSizeCount = "20"
        End With
        Dim log = Query()
        Assert.Contains("Subject: small", Assert.Single(Mail))
        Assert.Contains("only 2 messages of 3", log)
        Assert.Contains("Message 1 exceeds throttle message size", log)
        Assert.Equal(2, Left(user))
    End Sub

    Private Sub Alerts()
        Settings.SMTPAlerts.strServername = "127.0.0.1"
        Settings.SMTPAlerts.strPort = Settings.SMTPRouting.strPort
        Settings.Variables.strAlertEmail = "admin@local.test"
        Settings.Variables.PostMaster = "postmaster@local.test"
    End Sub

    ' A query that fails (here on a damaged keyword list) is logged and mailed as the service alert.
    <Fact>
    Public Sub FailedQueryMailsServiceAlert()
        Account(Message("ann@sender.test", "unread"))
        Alerts()
        Settings.Variables.boolAlertService = True
        Dim keywords(1020) As String
        keywords(0) = "damaged"
        Call New Priritia.IO.FileAccess1D().Write(Folder, "", "keywords.dat", keywords)
        Dim log = Query()
        Assert.Contains("ERROR: System.FormatException", log)
        Dim alert = Assert.Single(Mail)
        Assert.Contains("X-Envelope-To: admin@local.test", alert)
        Assert.Contains("SUBJECT: Service Failure Alert!", alert)
    End Sub

    ' The service's timer runs the query again and again; so does this derived class, in this process
    ' (its settings folder is the tests' folder).
    Private Class Service
        Inherits TalmeLia.GALROZAService
        Public Sub Query()
            StartMailQuery()
        End Sub
    End Class

    ' Every fifth failure in a row of an account (here a server refusing the connection) mails the mailbox alert.
    <Fact>
    Public Sub FifthFailureMailsMailboxAlert()
        Dim home = Windows.Forms.Application.StartupPath & "/"
        Settings.POPaccounts(0) = New elmeZa.FileAccess.AccountInfo With {.AccountName = "gone", .MailServer = "127.0.0.9", .Username = "u"}
        Alerts()
        Settings.Variables.boolAlertMailbox = True
        Settings.Write(home)
        Dim before = Directory.GetFiles(Run & "/smtp")
        Try
            Dim engine As New Service
            For i = 1 To 5
                engine.Query()
                Assert.Equal(i \ 5, Directory.GetFiles(Run & "/smtp").Except(before).Count)
            Next
        Finally
            For Each file In {"main.dat", "accounts.dat", "Revision.dat"}
                IO.File.Delete(home & file)
            Next
        End Try
        Dim alert = IO.File.ReadAllText(Directory.GetFiles(Run & "/smtp").Except(before).Single)
        Assert.Contains("SUBJECT: GALROZA POP3 Connector Mailbox Delivery Alert!", alert)
        Assert.Contains("5 continuous failures occured for account: gone", alert)
    End Sub

    ' Started as a service (taldazo through the service stand-in), the engine queries 10 seconds later.
    <Fact>
    Public Sub ServiceQueriesAfterStart()
        Dim user = Account(Message("ann@sender.test", "by the service"))
        Settings.Write(Folder)
        IO.File.WriteAllText(Folder & "services", "PELRINEX " & Folder & "POP3CNT.exe")
        Dim before = Directory.GetFiles(Run & "/smtp")
        Assert.Equal("Service has started" & vbCrLf, Taldazo("start"))
        For i = 1 To 60
            If Directory.GetFiles(Run & "/smtp").Except(before).Any Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Equal("Service has stopped" & vbCrLf, Taldazo("stop"))
        Assert.Contains("Subject: by the service", IO.File.ReadAllText(Directory.GetFiles(Run & "/smtp").Except(before).Single))
        Dim log = String.Join(vbLf, Directory.GetFiles(Folder & "eventlog", "*.log", SearchOption.AllDirectories).Select(AddressOf IO.File.ReadAllText))
        Assert.Contains("Service Started.", log)
        Assert.Contains("1 of 1 routed.", log)
    End Sub

    Private Function Taldazo(command As String) As String
        Dim start As New ProcessStartInfo("mono", "taldazo.exe " & command & " PELRINEX") With {.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False, .RedirectStandardOutput = True}
        start.EnvironmentVariables("SERVICE_TABLE") = Folder & "services"
        start.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Folder & "eventlog"
        Using control = Process.Start(start)
            Dim output = control.StandardOutput.ReadToEnd
            control.WaitForExit()
            Return output
        End Using
    End Function

    <Fact>
    Public Sub TriggersRunBeforeAndAfterQuery()
        Settings.TriggerBefore = New elmeZa.FileAccess.Trigger With {.boolEnabled = True, .boolWait = True, .strTrigger = "touch " & Folder & "before"}
        Settings.TriggerAfter = New elmeZa.FileAccess.Trigger With {.boolEnabled = True, .boolWait = True, .strTrigger = "touch " & Folder & "after"}
        Query()
        Assert.True(IO.File.Exists(Folder & "before"))
        Assert.True(IO.File.Exists(Folder & "after"))
    End Sub

    ' An empty settings folder: the trial starts, no SMTP server is set, nothing is fetched.
    <Fact>
    Public Sub EmptyFolderLogsMissingSmtpServer()
        IO.File.Delete(Folder & "main.dat")
        Dim log = Query(False)
        Assert.Contains("You have 30 days to evaluate this product.", log)
        Assert.Contains("No SMTP server defined.", log)
        Assert.Empty(Mail)
    End Sub

    ' A trial that began 31 days ago: the engine marks the product expired and ends before fetching.
    <Fact>
    Public Sub ExpiredTrialEndsEngine()
        Dim user = Account(Message("ann@sender.test", "unread"))
        Settings.Write(Folder)
        Dim main(100) As String
        Priritia.IO.FileAccess1D.Read(Folder, "", "main.dat", main)
        main(41) = Str(Today.AddDays(-31).ToOADate)
        Call New Priritia.IO.FileAccess1D().Write(Folder, "", "main.dat", main)
        Dim log = Query(False)
        Assert.Contains("This product has expired.", log)
        Assert.DoesNotContain("Connecting to", log)
        Settings.Read(Folder)
        Assert.Equal("1", Settings.Licensing.ExpiredProduct)
        Assert.Equal(1, Left(user))
    End Sub
End Class
