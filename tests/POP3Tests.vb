Imports Priritia.Messaging

' 007: the POP3 client against the POP3 server of stubs/hosts.sh (dovecot on 127.0.0.1:110).
Public Class POP3Tests
    ' A new mailbox holding the given messages, put in by the server's own delivery agent.
    Friend Shared Function NewMailbox(ParamArray messages() As String) As String
        Dim run = Environment.GetEnvironmentVariable("HOSTS_RUN")
        Dim user = "pop" & Guid.NewGuid.ToString("N").Substring(0, 8)
        IO.File.AppendAllText(run & "/users", user & ":{PLAIN}secret:65534:65534::" & run & "/mail/" & user & "::" & vbLf)
        ' dovecot reads the users file at most once a second; delivery waits for it, a log on alone doesn't
        If messages.Length = 0 Then Threading.Thread.Sleep(1100)
        For Each message In messages
            Dim deliver = Process.Start(New ProcessStartInfo(run & "/deliver", user) With {.UseShellExecute = False, .RedirectStandardInput = True})
            deliver.StandardInput.Write(message)
            deliver.StandardInput.Close()
            deliver.WaitForExit()
            Assert.Equal(0, deliver.ExitCode)
        Next
        Return user
    End Function

    Private Shared Function LoggedOn(user As String, Optional password As String = "secret") As POPMail
        Dim pop As New POPMail With {.strClassPassword = "--GALROZA--"}
        Dim strError = ""
        Assert.True(pop.Logon("127.0.0.1", 110, 30, strError), strError)
        Assert.True(pop.Authenticate(user, password, strError), strError)
        Return pop
    End Function

    ' The engine's session (RouteMail): STAT, UIDL, LIST, RETR, DELE, QUIT.
    <Fact>
    Public Sub SessionListsRetrievesAndDeletesMail()
        Dim user = NewMailbox("From: a@example.test" & vbLf & "Subject: first" & vbLf & vbLf & "hello" & vbLf & ".dots" & vbLf,
                              "From: b@example.test" & vbLf & "Subject: second" & vbLf & vbLf & "bye" & vbLf)
        Dim pop = LoggedOn(user)
        Dim strError = ""
        Dim count As Integer
        Assert.True(pop.MsgCount(count, strError))
        Assert.Equal(2, count)
        Dim ids() As String = Nothing
        Assert.True(pop.GetMessageIDs(pop, ids, strError), strError)
        Assert.Equal(2, ids.Length)
        Assert.NotEqual(ids(0), ids(1))
        Assert.True(pop.FlushTCP(10))
        Dim size = pop.MsgSize(1, strError)

        Assert.True(pop.SendData("RETR 1" & vbCrLf))
        Dim timedOut As Boolean
        Dim answer = pop.RetrieveData(True, 30, strError, timedOut)
        Assert.False(timedOut, strError)
        Assert.StartsWith("+OK", answer)
        Assert.Contains("Subject: first" & vbCrLf, answer)
        ' The answer comes as sent: dot-stuffed lines and the closing "." line stay for the relay.
        Assert.Contains(vbCrLf & "..dots" & vbCrLf & "." & vbCrLf, answer)
        Assert.True(answer.EndsWith(vbCrLf & "." & vbCrLf))
        Dim message = answer.Substring(answer.IndexOf(vbCrLf) + 2)
        Assert.Equal(size, message.Length - 3 - 1)

        Assert.True(pop.DeleteMsg(1, strError))
        Assert.True(pop.Logoff(True, strError), strError)

        ' the same instance logs on again
        Assert.True(pop.Logon("127.0.0.1", 110, 30, strError), strError)
        Assert.True(pop.Authenticate(user, "secret", strError), strError)
        Assert.True(pop.MsgCount(count, strError))
        Assert.Equal(1, count)
        pop.Logoff()
    End Sub

    ' A multi-line command that fails gets a one-line "-ERR" answer, which ends the read at once.
    <Fact>
    Public Sub FailedMultiLineCommandAnswersOneLine()
        Dim pop = LoggedOn(NewMailbox())
        Dim strError = "", timedOut As Boolean
        Dim started = DateTime.Now
        pop.SendData("RETR 7" & vbCrLf)
        Dim answer = pop.RetrieveData(True, 30, strError, timedOut)
        Assert.False(timedOut)
        Assert.StartsWith("-ERR", answer)
        Assert.True((DateTime.Now - started).TotalSeconds < 5)
        ' and the next answer is read in step
        Dim count As Integer = -1
        Assert.True(pop.MsgCount(count, strError))
        Assert.Equal(0, count)
        pop.Logoff()
    End Sub

    ' DownloadMessages, logging on itself or on a connection already made: every message, taken off
    ' the server only with remove on.
    <Fact>
    Public Sub DownloadMessagesRemovesOnlyWhenAsked()
        Dim user = NewMailbox("Subject: one" & vbLf & vbLf & "a" & vbLf, "Subject: two" & vbLf & vbLf & "b" & vbLf)
        Dim pop As New POPMail With {.strClassPassword = "--GALROZA--"}
        Dim messages() As String = Nothing, strError = "", count As Integer
        Assert.True(pop.DownloadMessages("127.0.0.1", user, "secret", 30, messages, False, strError, True), strError)
        Assert.Equal(2, messages.Length)
        messages = Nothing
        Assert.True(pop.Logon("127.0.0.1", 110, 30, strError), strError)
        Assert.True(pop.DownloadMessages("127.0.0.1", user, "secret", 30, messages, False, strError), strError)
        Assert.Equal(2, messages.Length)
        pop.Logoff()
        messages = Nothing
        Assert.True(pop.DownloadMessages("127.0.0.1", user, "secret", 30, messages, True, strError, True), strError)
        Assert.Contains("Subject: two", messages(1))
        pop = LoggedOn(user)
        Assert.True(pop.MsgCount(count, strError))
        Assert.Equal(0, count)
        pop.Logoff()
    End Sub

    <Fact>
    Public Sub WrongPasswordFailsAuthenticateWithServerError()
        Dim user = NewMailbox()
        Dim pop As New POPMail With {.strClassPassword = "--GALROZA--"}
        Dim strError = ""
        Assert.True(pop.Logon("127.0.0.1", 110, 30, strError), strError)
        Assert.False(pop.Authenticate(user, "wrong", strError))
        Assert.Contains("-ERR", strError)
        pop.Logoff(False)
    End Sub

    ' A server that closes without a greeting: no "+OK", so no log on.
    <Fact>
    Public Sub NoAnswerIsNoSuccess()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        listener.BeginAcceptTcpClient(Sub(accepted) listener.EndAcceptTcpClient(accepted).Close(), Nothing)
        Dim pop As New POPMail With {.strClassPassword = "--GALROZA--"}
        Assert.False(pop.Logon("127.0.0.1", CType(listener.LocalEndpoint, Net.IPEndPoint).Port, 5))
        listener.Stop()
    End Sub

    ' The To line is found as a line, not inside Reply-To or Delivered-To: its place and its local recipients.
    <Fact>
    Public Sub ToFieldIsReadFromTheToLine()
        Dim pop As New POPMail With {.strClassPassword = "--GALROZA--"}
        Dim users(3) As String, header = "Reply-To: ann@local.test" & vbCrLf & "To: kim@local.test, lee@other.test" & vbCrLf & "Subject: hi" & vbCrLf
        Assert.True(pop.getDirectHeaderTOField(header, users, "local.test"))
        Assert.Equal("kim@local.test", users(0))
        Dim locations(25) As Integer
        Assert.True(pop.enumerateHeaderFields(header, locations, 0, 0))
        Assert.Equal(header.IndexOf(vbLf & "To:") + 2, locations(1))
    End Sub
End Class
