Imports System.Net.Sockets
Imports Priritia.Messaging

' 014: SMTPMail and ReturnMail against the SMTP stand-in of stubs/hosts.sh (stubs/smtp.py on
' 127.0.0.1:$SMTP_PORT, mail kept in $HOSTS_RUN/smtp). SendviaDNS finds the exchanger through
' dnsmasq (stubs/dns.conf: mail.test -> mx.mail.test -> 127.0.0.1) and sends to its port 25.
Public Class SMTPTests
    Private Shared ReadOnly Run As String = Environment.GetEnvironmentVariable("HOSTS_RUN")
    Private Shared ReadOnly Port As String = Environment.GetEnvironmentVariable("SMTP_PORT")

    ' The stored mail (.eml) that names the text, Nothing when there is none.
    Private Shared Function StoredMail(folder As String, text As String) As String
        For Each file In IO.Directory.GetFiles(folder, "*.eml")
            Dim mail = IO.File.ReadAllText(file)
            If mail.Contains(text) Then Return mail
        Next
        Return Nothing
    End Function

    Private Shared Function NewSMTPMail() As SMTPMail
        Return New SMTPMail With {.strClassPassword = "--GALROZA--"}
    End Function

    ' The console's resend of a stored message (frmMailStore): several recipients.
    <Fact>
    Public Sub SendEmailDeliversToEveryRecipient()
        Dim id = Guid.NewGuid.ToString("N")
        Dim message = "From: a@example.test" & vbCrLf & "Subject: " & id & vbCrLf & vbCrLf & "line" & vbCrLf & ".dots" & vbCrLf
        Dim strError = "", mail = NewSMTPMail()
        Assert.True(mail.SendEmail("127.0.0.1", Port, True, "<a@example.test>", {"<x@example.test>", "", "<y@example.test>"},
                                  "<postmaster@example.test>", message, 30, "client.test", Nothing, False, "", "", 3, strError), strError)
        ' the instance that sent through another has no timer left running
        Assert.False(CType(GetType(SMTPMail).GetProperty("tmrRealTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(mail), Timers.Timer).Enabled)
        Dim stored = StoredMail(Run & "/smtp", id)
        Assert.Contains("X-Envelope-From: a@example.test" & vbCrLf & "X-Envelope-To: x@example.test, y@example.test" & vbCrLf, stored)
        ' a line starting with "." is stuffed on the way and arrives whole
        Assert.Contains(vbCrLf & "line" & vbCrLf & ".dots" & vbCrLf, stored)
    End Sub

    <Fact>
    Public Sub SendEmailFailsOnARefusedRecipientOrALineBreak()
        Dim strError = ""
        Assert.False(NewSMTPMail().SendEmail("127.0.0.1", Port, False, "<a@example.test>", {"<refused@example.test>"},
                                            "<postmaster@example.test>", "Subject: no" & vbCrLf, 30, "client.test", Nothing, False, "", "", 3, strError))
        Assert.Contains("550", strError)
        strError = ""
        Assert.False(NewSMTPMail().SendEmail("127.0.0.1", Port, False, "<a@example.test>", {"<x@example.test>" & vbCrLf & "rcpt to: <z@example.test>"},
                                            "<postmaster@example.test>", "Subject: no" & vbCrLf, 30, "client.test", Nothing, False, "", "", 3, strError))
        Assert.Contains("line break", strError)
    End Sub

    ' The engine's bounce of a message with no valid recipient (RouteMail): a delivery status
    ' notice from the null sender back to the original sender, holding the original.
    <Fact>
    Public Sub ReturnMailBouncesToTheOriginalSender()
        Dim id = Guid.NewGuid.ToString("N")
        Dim sender = "s" & id & "@example.test"
        Dim original = "From: " & sender & vbCrLf & "Subject: lost" & vbCrLf & vbCrLf & "text" & vbCrLf & "." & vbCrLf
        Dim bounce As New ReturnMail With {.strClassPassword = "--GALROZA--"}
        Dim strError = ""
        Assert.True(bounce.Send("127.0.0.1", Port, sender, "nobody@local.test", "mx", "local.test", original, Nothing, False, "", "", strError), strError)
        Dim stored = StoredMail(Run & "/smtp", "X-Envelope-To: " & sender)
        Assert.Contains("X-Envelope-From: <>" & vbCrLf, stored)
        Assert.Contains("From: Mailer-Daemon@local.test" & vbCrLf & "To: " & sender & vbCrLf, stored)
        Assert.Matches("Date: \w{3}, \d\d \w{3} \d{4} \d\d:\d\d:\d\d [+-]\d{4}\r\n", stored)
        Assert.Contains("Final-Recipient: rfc822;nobody@local.test" & vbCrLf & "Action: failed", stored)
        Assert.Contains("Subject: lost" & vbCrLf & vbCrLf & "text" & vbCrLf & "--GALROZA--Return--Emaillocal.test--", stored)

        ' a notice is never bounced: nothing is sent
        Dim notice = "r" & id & "; report-type=delivery-status"
        Assert.True(bounce.Send("127.0.0.1", Port, notice, "nobody@local.test", "mx", "local.test", original, Nothing))
        Assert.Null(StoredMail(Run & "/smtp", "r" & id))
    End Sub

    ' stubs/smtp.py as the mail exchanger of mail.test, on the SMTP port SendviaDNS uses.
    Private Shared Function StartMailExchanger(folder As String) As Process
        Dim script = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../stubs/smtp.py"))
        Dim server = Process.Start(New ProcessStartInfo("/usr/bin/python3", script & " 127.0.0.1 25 " & folder) With {.UseShellExecute = False})
        For i = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", 25)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return server
    End Function

    ' The same instance logs on again after logging off.
    <Fact>
    Public Sub LogsOnAgainAfterLoggingOff()
        Dim smtp = NewSMTPMail(), strError = ""
        For i = 1 To 2
            Assert.True(smtp.Logon("127.0.0.1", Environment.GetEnvironmentVariable("SMTP_PORT"), 30, strError), strError)
            Assert.True(smtp.Logoff(True, strError), strError)
        Next
    End Sub

    <Fact>
    Public Sub SendviaDNSSendsToTheMailExchangerOfTheDomain()
        Dim id = Guid.NewGuid.ToString("N")
        Dim server = StartMailExchanger(Run & "/mx")
        Try
            Dim strError = ""
            Assert.True(NewSMTPMail().SendviaDNS("<a@example.test>", "r@mail.test", "Subject: " & id & vbCrLf & vbCrLf & "hi" & vbCrLf, Nothing, strError), strError)
            Assert.Contains("X-Envelope-To: r@mail.test" & vbCrLf, StoredMail(Run & "/mx", id))
            ' a bounce sent that way (ReturnMail.SendDNS) is the delivery-status notice, to the sender
            Dim bounce As New ReturnMail With {.strClassPassword = "--GALROZA--"}
            Assert.True(bounce.SendDNS("s@mail.test", "r@example.test", "mx", "local.test", "Subject: lost " & id & vbCrLf, strError), strError)
            Dim notice = StoredMail(Run & "/mx", "lost " & id)
            Assert.Contains("X-Envelope-From: <>" & vbCrLf & "X-Envelope-To: s@mail.test" & vbCrLf, notice)
            Assert.Contains("Final-Recipient: rfc822;r@example.test" & vbCrLf & "Action: failed", notice)

            Assert.False(NewSMTPMail().SendviaDNS("<a@example.test>", "refused@mail.test", "Subject: no" & vbCrLf, Nothing, strError))
            Assert.Contains("550", strError)
            Assert.False(NewSMTPMail().SendviaDNS("<a@example.test>", "r@nothing.test", "Subject: no" & vbCrLf, Nothing, strError))
            Assert.Contains("nameserver", strError)
            Assert.False(NewSMTPMail().SendviaDNS("<a@example.test>", "nodomain", "Subject: no" & vbCrLf, Nothing, strError))
            Assert.Equal("Recipient has no domain", strError)
        Finally
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub
End Class
