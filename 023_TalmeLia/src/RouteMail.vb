' Pulls mail from one POP3 mailbox and relays each message to an SMTP server, with optional
' filtering, routing rules, throttling and a remembered list of already-downloaded message IDs.
' Route runs the POP3 session: it logs on, counts messages and walks them by number, downloading
' each one with RETR. For each message it works out the recipients and return path, then either
' bounces it to its sender or hands the rebuilt message to SendEmail. SendEmail runs a single SMTP
' transaction and, when the server refuses the sender, a recipient or the data, writes the message
' to a local message store. Deletions on the POP server are sent per message and take effect when
' Route logs off.
Imports Priritia.Messaging.HeaderReader
Imports Priritia.Messaging
Imports System.ServiceProcess

''' <summary>
''' Stateless between calls apart from the dispose flag, so one instance can route several accounts
''' in turn.
''' </summary>
Public Class RouteMail
    Implements IDisposable
#Region "   Dispose Functions  "

    ''' <summary>
    ''' Set by the first Dispose call so that SuppressFinalize runs only once.
    ''' </summary>
    Private boolDisposed As Boolean = False

    ''' <summary>
    ''' Can be called more than once; only the first call changes state.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not boolDisposed Then
            GC.SuppressFinalize(Me)
            boolDisposed = True
        End If

        ' Runs on every call, including repeated ones, and forces a full collection each time.
        GC.Collect()
    End Sub

#End Region


#Region "Logon and Authentication of User"
    ''' <summary>
    ''' Returns True when the mailbox was processed to the end or was empty, and False when any POP3
    ''' step failed. intEmailsSent is only incremented here, never reset, so a caller that reuses
    ''' one variable accumulates counts across accounts. intEmailsTotal is set to the server's
    ''' message count before any throttle is applied.
    ''' </summary>
    Public Function Route(ByVal strAccountName As String, ByVal strPOPUsername As String, ByVal strPOPPassword As String, ByVal strPopMailServer As String, ByVal strPrefix As String, ByVal boolSMTPAuth As Boolean, ByVal strSMTPUsername As String, ByVal strSMTPPassword As String, ByVal strSMTPServer As String, ByVal mySMTPPort As String, ByVal strLocalUser As String, ByVal strLocalDomain As String, ByVal strRemoteDomains() As String, ByVal boolSharedPop As Boolean, ByVal boolKeepMail As Boolean, ByVal boolRememberMail As Boolean, ByVal mySvc As ARXService, ByRef intEmailsSent As Integer, ByRef intEmailsTotal As Integer, ByVal boolThrottleEnabled As Boolean, ByVal longThrottleCount As Long) As Boolean

        Dim strComposite As String
        Dim strResults As String

        'Logon
        Dim intMessageCount As Integer
        Dim strMessageIDs As String()
        Dim bDownloadMessage As Integer
        Dim POPMail As New POPMail
        Dim HeaderReader As New HeaderReader
        ' Each message is parsed twice. mailHeader keeps the headers as received and is used for
        ' logging, bouncing and recipient lookup, while mailHeader2 is the copy that gets the
        ' Filtered and new Received lines before sending.
        Dim mailHeader As New Header, mailHeader2 As New Header
        POPMail.strClassPassword = "--GALROZA--"
        HeaderReader.strClassPassword = "--GALROZA--"

        Dim strError As String = ""
        Dim strResponse As String = ""
        Dim dataUIDL As New elmeZa.UIDL
        Dim strReturnPath As String = ""
        Dim intLogonError As Integer = 0
        Dim i As Integer
        Dim boolError As Boolean
        Dim intMsgSize As Integer
        Dim boolHold As Boolean
        Dim strReturnPathSpam As String
        Dim boolThrottleSizeTimespan As Boolean
        Dim boolReroute As Boolean
        Dim strFoundAddresses As String
        'Used for assembling the headers and body with Received lines
        Dim StrTCPServer As String, StrTCPHostServer As String
        Dim strVersion As String

        ' A blank, non-numeric, zero or negative timeout setting is replaced with 30, and the
        ' setting itself is overwritten so later calls see the default.
        If Val(FileMain.Variables.strPOPTimeOut) <= 0 Then
            FileMain.Variables.strPOPTimeOut = "30"
        End If

        ' The POP3 port is fixed at 110. Logon, Authenticate and MsgCount must succeed in that
        ' order, and any failure logs off without committing deletions.
        If POPMail.Logon(strPopMailServer, 110, Val(FileMain.Variables.strPOPTimeOut), strError, intLogonError) = False Then
            Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, intLogonError) : Catch : End Try
            GoTo Falsity
        End If
        'Authenticate with username and password
        If POPMail.Authenticate(strPOPUsername, strPOPPassword, strError) = False Then
            Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8026) : Catch : End Try
            GoTo Falsity
        End If
        'Count the available mail on the POP server
        If POPMail.MsgCount(intMessageCount, strError) = False Then
            Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8000) : Catch : End Try
            GoTo Falsity
        End If
        'Read the last UIDL downloaded before
        If boolKeepMail And boolRememberMail Then
            ' The remembered IDs live in a file named from the account name with a .mif extension
            ' under the application path. It is read only when mail is kept on the server and
            ' remembering is switched on.
            dataUIDL.Read(AppPath, dataUIDL.CreateUIDLFileName(strAccountName) & ".mif")

            ' strMessageIDs is zero-based, so the ID for POP message number i is at index i - 1
            ' throughout the loop.
            If POPMail.GetMessageIDs(POPMail, strMessageIDs, strError) = False Then
                Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 3500) : Catch : End Try
                GoTo Falsity
            End If
        End If
        'Log the number of messages in queue

        If FileMain.Variables.strLogMode >= "4" Then
            Try : mySvc.localEventLog.WriteEntry(Trim(Str(intMessageCount)) & " messages are in queue", EventLogEntryType.Information, 8001) : Catch : End Try
        End If
        'When a user has no mail to download:
        If intMessageCount <= 0 Then
            intEmailsTotal = 0
            If FileMain.Variables.strLogMode >= "4" Then
                Try : mySvc.localEventLog.WriteEntry("Disconnecting from POP3 Server", EventLogEntryType.Information, 8002) : Catch : End Try
            End If
            Route = True
            POPMail.Logoff(True, "")
            Exit Function
        Else
            ' Example: 50 messages with throttling on and a limit of 20 gives intEmailsTotal = 50,
            ' but only messages 1 to 20 are processed this run.
            intEmailsTotal = intMessageCount
            If boolThrottleEnabled = True Then
                If intMessageCount > longThrottleCount Then
                    Try : mySvc.localEventLog.WriteEntry("Throttling message download for this account to download" & _
                                                        " only " & Trim(Str(longThrottleCount)) & " messages of" & _
                                                        " " & Trim(Str(intMessageCount)), EventLogEntryType.Information, 8003) : Catch : End Try
                    ' The Long limit is narrowed to Integer here; it is only reached when it is
                    ' smaller than the Integer message count.
                    intMessageCount = longThrottleCount
                End If
            End If
        End If
        'Flush the TCP Buffer
        If POPMail.FlushTCP(10, "") = False Then
            Try : mySvc.localEventLog.WriteEntry("Unable to clear buffer for: " & strPopMailServer & ", " & strError, EventLogEntryType.Warning, 8023) : Catch : End Try
        Else
            ' POP3 message numbers start at 1 and stay fixed for the session, because deletions
            ' only take effect at logoff.
            For i = 1 To intMessageCount
                'If keeping mail, then check if UIDL is in the strMessageIDs array
                If boolKeepMail And boolRememberMail Then
                    If Not strMessageIDs Is Nothing Then
                        ' A message is skipped as already downloaded only when its ID is present
                        ' in the server list and also found in the remembered history.
                        If strMessageIDs.GetLength(0) <> 0 And strMessageIDs.GetLength(0) >= i Then
                            If POPMail.FindMessageID(strMessageIDs(i - 1), dataUIDL.strMessageIDs) >= 0 Then
                                GoTo Nexta
                            End If
                        End If
                    End If
                End If
                'Reset variables for Header processing.
                HeaderReader.ClearHeader(mailHeader)
                HeaderReader.ClearHeader(mailHeader2)
                strError = ""
                intMsgSize = POPMail.MsgSize(i, strError)
                ' A size of -2 means the connection dropped and aborts the whole run. A size of -1
                ' or 0 only skips this message and moves to the next number.
                If intMsgSize = -2 Then
                    Console.WriteLine("Unable to download message size for message " & Str(i) & strPopMailServer)
                    Try : mySvc.localEventLog.WriteEntry("Connection terminated during download of message size stage to: " & strPopMailServer & ", " & strError, EventLogEntryType.Warning, 8004) : Catch : End Try
                    GoTo Falsity
                End If
                If intMsgSize = -1 Or intMsgSize = 0 Then
                    Try : mySvc.localEventLog.WriteEntry("Connection terminated during download of message size stage to: " & strPopMailServer & " , skipping message; " & strError, EventLogEntryType.Warning, 8024) : Catch : End Try
                Else
                    'Check if the size throttle is enabled
                    If FileMain.Variables.boolThrottleSizeEnabled = True Then
                        'Check size throttle allows this hour
                        boolThrottleSizeTimespan = True

                        ' Weekday with Sunday first returns 1 to 7, so the index runs from 0 for
                        ' Sunday to 6 for Saturday. A True entry for today switches the size
                        ' throttle off for the whole day.
                        If FileMain.SizeThrottleSchedule.boolWeekdays(Weekday(Today, FirstDayOfWeek.Sunday) - 1) = True Then
                            boolThrottleSizeTimespan = False
                        End If

                        If boolThrottleSizeTimespan = True AndAlso FileMain.SizeThrottleSchedule.boolTimeEnabled = True Then
                            If Weekday(Today, FirstDayOfWeek.Sunday) = 1 Or Weekday(Today, FirstDayOfWeek.Sunday) = 7 Then
                                ' Subtracting the whole days from the OLE date leaves the fraction
                                ' of the day, for example 0.75 at 18:00. The throttle stays on
                                ' only while that fraction is between the start and end values,
                                ' inclusive.
                                If Now.ToOADate - Fix(Now.ToOADate) < FileMain.SizeThrottleSchedule.LongStartWeekend Or Now.ToOADate - Fix(Now.ToOADate) > FileMain.SizeThrottleSchedule.LongEndWeekend Then

                                    boolThrottleSizeTimespan = False

                                End If

                            Else
                                If Now.ToOADate - Fix(Now.ToOADate) < FileMain.SizeThrottleSchedule.LongStartWeekday Or Now.ToOADate - Fix(Now.ToOADate) > FileMain.SizeThrottleSchedule.LongEndWeekday Then

                                    boolThrottleSizeTimespan = False
                                End If

                            End If
                        End If


                        If boolThrottleSizeTimespan = True Then
                            ' The limit is the configured throttle size count multiplied by ten.
                            ' For example, a count of 100 skips any message whose reported size is
                            ' above 1000, and the skipped message stays on the server.
                            If intMsgSize > Val(FileMain.Variables.strThrottleSizeCount * 10) Then
                                Console.WriteLine("Message size exceeds throttle size")
                                Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " exceeds throttle message size", EventLogEntryType.Warning, 8024) : Catch : End Try
                                GoTo Nexta
                            End If
                        End If
                    End If
                    strResults = ""

                    'Flush TCP Buffer
                    If POPMail.FlushTCP(10, "") = False Then
                        Try : mySvc.localEventLog.WriteEntry("Unable to clear buffer for: " & strPopMailServer & ", " & strError, EventLogEntryType.Warning, 8023) : Catch : End Try
                        GoTo Falsity
                    End If
                    'Send the RETR command to download the message
                    POPMail.SendData("RETR " & Trim(Str(i)) & vbCrLf, "")
                    If FileMain.Variables.strLogMode >= "4" Then
                        Try : mySvc.localEventLog.WriteEntry("Downloading message " & Trim(Str(i)) & " of size " & Trim(Str(intMsgSize)) & " from the POP3 Server", EventLogEntryType.Information, 8005) : Catch : End Try
                    End If
                    'Read the response
                    Try
                        ' A flagged error and a thrown exception both end the whole session
                        ' through Falsity, so later messages wait for the next run.
                        strResponse = POPMail.RetrieveData(True, 30, strError, boolError)
                        If boolError = True Then
                            Console.WriteLine("Unable to download a message from " & strPopMailServer)
                            Try : mySvc.localEventLog.WriteEntry("Connection terminated during message download stage to: " & strPopMailServer & ", " & strError, EventLogEntryType.Warning, 8009) : Catch : End Try
                            GoTo Falsity
                        End If
                    Catch ex As Exception
                        Console.WriteLine("Unable to download a message from " & strPopMailServer)
                        Try : mySvc.localEventLog.WriteEntry("Connection terminated during message download stage to: " & strPopMailServer & ", " & ex.ToString, EventLogEntryType.Warning, 8007) : Catch : End Try
                        GoTo Falsity
                    End Try
                    ' A blank response is treated as a lost connection rather than an empty
                    ' message.
                    If Trim(strResponse) = "" Then
                        GoTo Falsity
                    End If
                    'If the response holds the ok code, process it from the first line break on.
                    If InStr(1, strResponse, "+OK", CompareMethod.Text) Then
                        'Process the Mail Body
                        strComposite = Mid(strResponse, InStr(1, strResponse, vbCrLf) + Len(vbCrLf))
                        ' strComposite is the response with its first line, the +OK status,
                        ' removed, so it holds headers and body only.
                        HeaderReader.Disassemble(mailHeader, strComposite)
                        HeaderReader.Disassemble(mailHeader2, strComposite)
                        If FileMain.Variables.strLogMode >= "4" Then
                            Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " is to be routed from sender " & HeaderReader.RemoveEntryName(mailHeader.strFrom) & " with subject of " & HeaderReader.RemoveEntryName(mailHeader.strSubject), EventLogEntryType.Information, 8006) : Catch : End Try
                        End If

                        '   Process routing
                        boolReroute = False

                        ' On a shared mailbox, recipients are collected from the headers for each
                        ' remote domain and mapped to the local domain. On a single-user mailbox,
                        ' the one configured local user is the only recipient.
                        If boolSharedPop = True Then
                            'Shared Account
                            strRemoteUsers = Nothing
                            If Not strRemoteDomains Is Nothing Then
                                For bDownloadMessage = 0 To strRemoteDomains.Length - 1
                                    ' strRemoteUsers is passed along on each call, so addresses
                                    ' found for later domains are gathered into the same array.
                                    HeaderReader.ReadHeaderTo(mailHeader, strRemoteDomains(bDownloadMessage), strLocalDomain, strRemoteUsers)
                                Next bDownloadMessage
                            End If

                            ' When no recipient matched any domain, the message is marked for
                            ' bouncing to its sender.
                            If strRemoteUsers Is Nothing = True Then
                                boolReroute = True
                            Else
                                ' The prefix is removed only when it starts the address, compared
                                ' without regard to case. For example, with prefix "pop_",
                                ' "POP_alice" becomes "alice" and "xpop_bob" is left unchanged.
                                If strPrefix <> "" Then
                                    For bDownloadMessage = 0 To strRemoteUsers.Length - 1
                                        If InStr(strRemoteUsers(bDownloadMessage), strPrefix, CompareMethod.Text) = 1 Then
                                            strRemoteUsers(bDownloadMessage) = Mid(strRemoteUsers(bDownloadMessage), strPrefix.Length + 1)
                                        End If
                                    Next bDownloadMessage
                                End If
                            End If
                        Else
                            'Pop Account
                            ReDim strRemoteUsers(0)
                            ' A single-user mailbox delivers every message to the configured local
                            ' user, whatever its headers say.
                            strRemoteUsers(0) = strLocalUser
                        End If
                        If Not strRemoteUsers Is Nothing Then
                            ' Unless the system-admin option equals 1, the envelope sender comes
                            ' from the message's From header, and "<>", the null sender, is used
                            ' when that cannot be read. With the option set, the postmaster
                            ' address is used instead.
                            If Int(Val(FileMain.Variables.chkSystemAdmin)) <> 1 Then
                                If HeaderReader.ReadHeaderFrom(mailHeader, strReturnPath) = False Then
                                    strReturnPath = "<>"
                                End If
                            Else
                                strReturnPath = FileMain.Variables.PostMaster
                            End If
                            ' Keep-alive stays on while filtering and sending, which can take
                            ' longer than the POP server's idle timeout. It is switched off before
                            ' a held message is deleted and after SendEmail returns.
                            POPMail.TurnOnKeepAlive()

                            'filtering
                            If Filter.FileProperties.variables.boolEnabled = True Then
                                boolHold = False
                                ' The filter gets the mailHeader2 copy, so any header changes it
                                ' makes travel with the relayed message, and it can set the spam
                                ' return path and the hold flag.
                                If Filter.isFiltered(Filter.FileProperties.variables.strSpamAddress, strComposite, strReturnPathSpam, strRemoteUsers, mailHeader2, mySvc, boolHold) = True Then
                                    If FileMain.Variables.strLogMode >= "4" Then
                                        Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " was filtered.", EventLogEntryType.Information, 8012) : Catch : End Try
                                    End If
                                    ' A filtered message is relayed with the null sender, so any
                                    ' delivery failure notice it causes is not returned to its
                                    ' apparent author.
                                    strReturnPath = "<>"
                                    ' A held message is deleted from the POP server and counted as
                                    ' sent without being relayed. If the DELE command cannot be
                                    ' sent, the message is instead routed on as a filtered
                                    ' message.
                                    If boolHold = True Then
                                        POPMail.TurnOffKeepAlive()
                                        If POPMail.SendData("dele " & Trim(Str(i)) & vbCrLf, strError) = True Then

                                            'successfully sent command
                                            If POPMail.isCode("+OK", POPMail.RetrieveData(False, 30, "", False), True, strError) = False Then
                                                Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8013) : Catch : End Try
                                                GoTo Falsity
                                            Else
                                                intEmailsSent += 1
                                                GoTo Nexta
                                            End If
                                        Else
                                            'unable to send command
                                            Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8014) : Catch : End Try
                                        End If
                                    End If
                                    ' The Filtered header is added only when the filter returned a
                                    ' non-empty spam return path.
                                    If strReturnPathSpam Is Nothing = False And strReturnPathSpam = "" = False Then
                                        mailHeader2.strFiltered = "Filtered: " & strReturnPathSpam
                                    End If
                                End If
                            End If

                            '--------------------------------------Destination Address Cracker-----------------------------------------------
                            If Filter.processSenderRules(strReturnPath, strRemoteUsers) = False Then
                                'Routing
                                If boolReroute = False Then
                                    ' Receipt rules may rewrite the addresses in strRemoteUsers in
                                    ' place; the True result is only used for logging.
                                    If Filter.processRcptRules(strRemoteUsers) = True Then
                                        If FileMain.Variables.strLogMode >= "4" Then
                                            Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " changed destination by a rcpt routing rule.", EventLogEntryType.Information, 8015) : Catch : End Try
                                        End If
                                    End If
                                Else

                                    strRemoteUsers(0) = HeaderReader.RemoveEntryName(mailHeader.strTo)
                                    If Filter.processRcptRules(strRemoteUsers) = True Then
                                        If FileMain.Variables.strLogMode >= "4" Then
                                            Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " changed destination by a rcpt routing rule.", EventLogEntryType.Information, 8025) : Catch : End Try
                                        End If
                                        boolReroute = False
                                    End If
                                End If
                            Else
                                If FileMain.Variables.strLogMode >= "4" Then
                                    Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " changed destination by a sender routing rule.", EventLogEntryType.Information, 8016) : Catch : End Try
                                End If
                                ' A sender rule supplies the destination, so the message is
                                ' delivered even if no recipient was found earlier.
                                boolReroute = False
                            End If
                        End If

                        ' A bounced message is never relayed through SendEmail, because the
                        ' delivery block below requires boolReroute to be False.
                        If boolReroute = True Then
                            Dim NoSend As New ReturnMail
                            NoSend.strClassPassword = "--GALROZA--"
                            ' The bounce carries the original headers from mailHeader, without the
                            ' added Received or Filtered lines. It goes to the original sender
                            ' (ReturnMail's source) through the routing SMTP server.
                            strComposite = HeaderReader.Assemble(mailHeader) & HeaderReader.GrabMessageBody(strComposite)

                            ' The bounce uses the separate routing SMTP settings, not the
                            ' account's own SMTP server. The sender address has its line breaks
                            ' stripped so it cannot add extra SMTP commands.
                            If NoSend.Send(FileMain.SMTPRouting.strServername, FileMain.SMTPRouting.strPort, StripLineBreaks(HeaderReader.RemoveEntryName(mailHeader.strFrom)), FileMain.Variables.PostMaster, _
                           FileMain.SMTPRouting.strServername, FileMain.SMTPRouting.strLocalDomain, strComposite, mySvc, FileMain.SMTPRouting.boolAuthentication, FileMain.SMTPRouting.strUsername, FileMain.SMTPRouting.strPassword, strResponse) = False Then
                                Try : mySvc.localEventLog.WriteEntry("There is no valid recipient for message " & Str(i) & ", the connector was unable to send an undeliverable message to sender" & vbCrLf & mailHeader.strFrom & vbCrLf & mailHeader.strTo & vbCrLf & mailHeader.strSubject, EventLogEntryType.Warning, 7101) : Catch : End Try
                            Else
                                Try : mySvc.localEventLog.WriteEntry("Unable to send a DSN because there is no valid recipient for message " & Str(i) & ", it has been returned to its sender" & vbCrLf & mailHeader.strFrom & vbCrLf & mailHeader.strTo & vbCrLf & mailHeader.strSubject, EventLogEntryType.Warning, 7103) : Catch : End Try
                            End If
                            ' Whatever the bounce result, the original is deleted from the POP
                            ' server only when mail is not kept. A refused DELE ends the run,
                            ' while a DELE that could not be sent is only logged.
                            If boolKeepMail = False Then
                                If POPMail.SendData("dele " & Trim(Str(i)) & vbCrLf, strError) = True Then
                                    'successfully sent command
                                    If POPMail.isCode("+OK", POPMail.RetrieveData(False, 30, "", False), True, strError) = False Then
                                        Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8020) : Catch : End Try
                                        GoTo Falsity
                                    Else
                                        Try : mySvc.localEventLog.WriteEntry("There is no valid recipient for message " & Str(i) & ", message has now been removed from the POP3 Host queue" & vbCrLf & mailHeader.strFrom & vbCrLf & mailHeader.strTo & vbCrLf & mailHeader.strSubject, EventLogEntryType.Information, 7102) : Catch : End Try
                                    End If
                                Else
                                    'unable to send command
                                    Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8021) : Catch : End Try
                                End If

                            End If

                        End If

                        ' strResponse still holds the RETR response here, unless the bounce branch
                        ' overwrote it, so delivery proceeds only for a message that was
                        ' downloaded and not bounced.
                        If Trim(strResponse) <> "" And boolReroute = False Then
                            ' This check compares numerically, while the log-mode checks around it
                            ' compare as text.
                            If Val(FileMain.Variables.strLogMode) >= 4 Then

                                strFoundAddresses = ""
                                ' Blank entries and addresses already in the list are skipped,
                                ' using a case-insensitive containment check. Example: "a@x", "",
                                ' "A@x", "b@x" logs as "a@x, b@x".
                                For intPOPMessage As Integer = 0 To strRemoteUsers.GetLength(0) - 1
                                    If strRemoteUsers(intPOPMessage) <> "" Then
                                        If InStr(strFoundAddresses, strRemoteUsers(intPOPMessage), CompareMethod.Text) < 1 Then
                                            strFoundAddresses &= strRemoteUsers(intPOPMessage) & ", "
                                        End If
                                    End If
                                Next
                                If strFoundAddresses <> "" Then
                                    ' Removes the trailing ", " left by the last appended address.
                                    strFoundAddresses = Mid(strFoundAddresses, 1, Len(strFoundAddresses) - 2)
                                End If
                                Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " is to be delivered to " & strFoundAddresses, EventLogEntryType.Information, 8011) : Catch : End Try
                            End If
                            If FileMain.Variables.strLogMode >= "4" Then
                                Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " is being sent via " & strSMTPServer & " via port " & mySMTPPort, EventLogEntryType.Information, 8017) : Catch : End Try
                            End If

                            Dim objFunctions As New Priritia.Strings.Functions
                            ' The application's product version is written into the Received line
                            ' below.
                            strVersion = objFunctions.FixVersionNumber(System.Windows.Forms.Application.ProductVersion)
                            Try
                                ' If the host name lookup fails, StrTCPHostServer keeps its
                                ' previous value.
                                StrTCPHostServer = System.Net.Dns.GetHostName()
                            Catch
                            End Try
                            Try
                                ' The first resolved address of this host is used, with the
                                ' loopback address as the fallback when resolution fails.
                                StrTCPServer = System.Net.Dns.Resolve(System.Net.Dns.GetHostName()).AddressList(0).ToString()
                            Catch
                                StrTCPServer = "127.0.0.1"
                            End Try

                            ' The new Received line must come first, above the existing ones, so
                            ' the array is grown by one and shifted up.
                            If mailHeader2.strReceived Is Nothing Then
                                ReDim mailHeader2.strReceived(0)
                            Else
                                ' Example: with "R1","R2", the array becomes "R1","R2",Nothing. A
                                ' copy of the first two items is then written back starting at
                                ' index 1, giving "R1","R1","R2" before index 0 is overwritten.
                                ReDim Preserve mailHeader2.strReceived(mailHeader2.strReceived.Length)
                                Dim copyvar() As Object : ReDim copyvar(mailHeader2.strReceived.Length - 2)
                                Array.Copy(mailHeader2.strReceived, copyvar, mailHeader2.strReceived.Length - 1)
                                Array.Copy(copyvar, 0, mailHeader2.strReceived, 1, copyvar.Length)
                            End If
                            ' The timestamp uses UTC with a -0000 offset, in weekday, day, month,
                            ' year and then 24-hour time order.
                            mailHeader2.strReceived(0) = "Received: from " & StrTCPHostServer & " (" & "[" & StrTCPServer & "]" & ") by " & StrTCPHostServer & " with ARX POP Connector(" & strVersion & "); " & Format(Date.UtcNow, "ddd, d MMM yyyy") & " " & Format(Date.UtcNow, "HH:mm:ss") & " -0000" & vbCrLf

                            ' The message is rebuilt from mailHeader2's headers, with the new
                            ' Received and any Filtered line, plus the original body.
                            strComposite = HeaderReader.Assemble(mailHeader2) & HeaderReader.GrabMessageBody(strComposite)
                            ' SendEmail also returns True when the SMTP server refused the message
                            ' and it was written to the local message store, so that case is
                            ' counted, remembered and deleted from the POP server like a delivery.
                            If SendEmail(strSMTPServer, mySMTPPort, boolSharedPop, strReturnPath, strRemoteUsers, FileMain.Variables.PostMaster, strComposite, Int(FileMain.Variables.strSMTPTimeOut), mySvc, boolSMTPAuth, strSMTPUsername, strSMTPPassword, Int(FileMain.Variables.strLogMode), strError) = True Then

                                If FileMain.Variables.strLogMode >= "4" Then
                                    Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " was sent successfully", EventLogEntryType.Information, 8018) : Catch : End Try
                                End If

                                ' Counted as soon as SendEmail reports success, before the
                                ' remembered ID is stored or the POP deletion happens.
                                intEmailsSent += 1
                                POPMail.TurnOffKeepAlive()
                                'Append the message ID to the IDs file, only if we are remembering what mail we have downloaded before.

                                If boolKeepMail And boolRememberMail AndAlso Not strMessageIDs Is Nothing AndAlso strMessageIDs.GetLength(0) >= i Then
                                    Dim intpos As Integer
                                    Dim intpos2 As Integer
                                    Dim intFreeSlot As Integer
                                    Try
                                        ' Both a Nothing slot and an empty-string slot count as
                                        ' free; a failed lookup leaves the position at 0.
                                        intpos = Array.IndexOf(dataUIDL.strMessageIDs, Nothing)
                                        intpos2 = Array.IndexOf(dataUIDL.strMessageIDs, "")
                                    Catch ex As Exception

                                    End Try

                                    If intpos = -1 Then intpos = 9999999
                                    If intpos2 = -1 Then intpos2 = 9999999
                                    ' Picks the first free slot, whether it is Nothing or empty.
                                    ' 9999999 stands for "not found", so when the history has no
                                    ' free slot, intFreeSlot is past the end and the oldest ID is
                                    ' dropped below.
                                    If intpos > intpos2 Then
                                        intFreeSlot = intpos2
                                    Else
                                        intFreeSlot = intpos
                                    End If
                                    ' Example: with a full three-slot history "A","B","C", the
                                    ' copy below moves "B","C" into the first two slots.
                                    ' Array.Copy handles the overlap within the same array, and
                                    ' the new ID goes last, giving "B","C","new".
                                    If intFreeSlot <= dataUIDL.strMessageIDs.GetLength(0) - 1 Then
                                        dataUIDL.strMessageIDs(intFreeSlot) = strMessageIDs(i - 1)
                                    Else
                                        Dim strMinus() As String
                                        strMinus = dataUIDL.strMessageIDs
                                        Array.Copy(strMinus, 1, dataUIDL.strMessageIDs, 0, strMinus.GetLength(0) - 1)
                                        dataUIDL.strMessageIDs(dataUIDL.strMessageIDs.GetLength(0) - 1) = strMessageIDs(i - 1)
                                    End If
                                End If
                                ' The DELE is sent only after the message has been handed to SMTP.
                                ' A refused DELE ends the whole run, while a DELE that could not
                                ' be sent is only logged and processing continues.
                                If boolKeepMail = False Then
                                    'do not keep a copy of message on POP Server
                                    If FileMain.Variables.strLogMode >= "4" Then
                                        Try : mySvc.localEventLog.WriteEntry("Message " & Trim(Str(i)) & " is being deleted from the POP3 server", EventLogEntryType.Information, 8019) : Catch : End Try
                                    End If
                                    If POPMail.SendData("dele " & Trim(Str(i)) & vbCrLf, strError) = True Then

                                        'successfully sent command
                                        If POPMail.isCode("+OK", POPMail.RetrieveData(False, 30, "", False), True, strError) = False Then
                                            Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8020) : Catch : End Try
                                            GoTo Falsity

                                        End If
                                    Else
                                        'unable to send command
                                        Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8021) : Catch : End Try
                                    End If
                                End If

                            Else
                                'Error sending message
                                POPMail.TurnOffKeepAlive()
                                Try : mySvc.localEventLog.WriteEntry(strError, EventLogEntryType.Error, 8023) : Catch : End Try

                            End If
                        End If
                    End If
                End If

Nexta:
                ' Cleared before the next message so that recipients from this message cannot
                ' carry over.
                strRemoteUsers = Nothing
            Next
            'Now log off the user so their E-mail's get deleted.

            Route = True
            ' Logging off with True commits the DELE commands sent during the session, since POP3
            ' removes marked messages only on a normal QUIT.
            POPMail.Logoff(True, "")
            'Save UIDL
            If boolKeepMail And boolRememberMail Then
                ' The history is written only after a successful logoff, so IDs remembered during
                ' a failed run are not saved.
                dataUIDL.Write(AppPath, dataUIDL.CreateUIDLFileName(strAccountName) & ".mif")
            End If

            ' Jumps over Falsity so that a successful run does not log off a second time.
            GoTo ResetVariables
        End If

' Every POP3 failure arrives here. Logging off with False ends the session without committing
' deletions.
Falsity:
        Route = False
        POPMail.Logoff(False, "")

ResetVariables:
        ' Reached from both outcomes; the return value was already set by Route = True or Route =
        ' False.
        POPMail = Nothing
        HeaderReader = Nothing

        mailHeader = Nothing
        mailHeader2 = Nothing

        strError = Nothing
        strResponse = Nothing
        strResponse = Nothing
        strReturnPath = Nothing
        intMessageCount = 0
        i = 0
        strResults = Nothing
        strComposite = Nothing
        intMsgSize = 0
        boolReroute = False
        strMessageIDs = Nothing
        dataUIDL = Nothing
        intLogonError = 0

    End Function
#End Region

#Region "Send - Sends the SMTP data provided."
    ''' <summary>
    ''' Runs one SMTP session: greet, optionally authenticate, send the sender, the recipients and
    ''' the data, then quit. It returns False for connection, greeting, authentication, DATA or quit
    ''' failures. It returns True when the message was accepted, and also when it was refused and
    ''' saved to the message store for review.
    ''' </summary>
    Public Function SendEmail(ByVal MailServerName As String, ByVal MailServerPort As String, ByVal SharedPop As Boolean, ByVal FromEmailAddress As String, ByVal strMultiAddress() As String, ByVal PostMaster As String, ByVal strMessage As String, ByVal intSMTPTimeOut As Integer, ByRef Service As ServiceBase, Optional ByVal boolAuthenticate As Boolean = False, Optional ByVal strUsername As String = "", Optional ByVal strPassword As String = "", Optional ByVal intLogLevel As Integer = 3, Optional ByRef strError As String = "") As Boolean

        'variable declarations
        Dim SMTPMail As New SMTPMail
        Dim strSMTPFrom As String
        SMTPMail.strClassPassword = "--GALROZA--"
        Dim arxBase64 As New Priritia.Strings.galrozaBase64
        Dim intNumber As Integer
        Dim mystore As Priritia.Messaging.MessageStore
        arxBase64.strClassPassword = "--GALROZA--"

        ' A failed logon jumps to Falsity, which still calls Logoff.
        If SMTPMail.Logon(MailServerName, MailServerPort, intSMTPTimeOut, strError) = False Then
            Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Warning, 7000) : Catch : End Try
            GoTo Falsity

        End If
        'Found postmaster
        If Trim(FromEmailAddress) <> "" Then
            ' A null sender "<>" from Route is not blank, so it is sent as given. Only a blank
            ' address falls back to the postmaster.
            strSMTPFrom = "mail from: " & StripLineBreaks(FromEmailAddress) & vbCrLf
        Else
            strSMTPFrom = "mail from: " & StripLineBreaks(PostMaster) & vbCrLf
        End If
        ' Without authentication, a plain HELO is enough. With it, EHLO is needed so that the
        ' server offers AUTH.
        If boolAuthenticate = False Then
            SMTPMail.SendData("HELO " & MailServerName & vbCrLf, "")
            If SMTPMail.isCode("250", SMTPMail.RetrieveData(30, ""), True, strError) = False Then
                Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7001) : Catch : End Try
                GoTo Falsity
            End If
        Else
            SMTPMail.SendData("EHLO " & MailServerName & vbCrLf, "")
            If SMTPMail.isCode("250", SMTPMail.RetrieveData(30, ""), True, strError) = False Then
                Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7002) : Catch : End Try
                GoTo Falsity
            End If
            ' AUTH LOGIN sends the username and then the password, each Base64-encoded on its own
            ' line. The server should reply 334 to each prompt and 235 when authentication
            ' succeeds.
            SMTPMail.SendData("AUTH LOGIN " & vbCrLf, "")
            If SMTPMail.isCode(SMTPMail.RetrieveData(30, ""), "334", True, strError) = False Then
                Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7003) : Catch : End Try
                GoTo Falsity
            End If
            SMTPMail.SendData(arxBase64.Encode(strUsername) & vbCrLf, "")
            If SMTPMail.isCode(SMTPMail.RetrieveData(30, ""), "334", True, strError) = False Then
                Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7004) : Catch : End Try
                GoTo Falsity
            End If
            SMTPMail.SendData(arxBase64.Encode(strPassword) & vbCrLf, "")
            If SMTPMail.isCode(SMTPMail.RetrieveData(30, ""), "235", True, strError) = False Then
                Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7005) : Catch : End Try
                GoTo Falsity
            End If
        End If


        'Found Users mail server
        SMTPMail.SendData(strSMTPFrom, "")

        ' A refused sender stores the full message with all recipients marked "Send Failed" and
        ' the server's error, then ends the session through Ambivilant.
        If SMTPMail.isCode("250", SMTPMail.RetrieveData(30, ""), True, strError) = False Then
            'Messages are sent to the badly routed messages area for inspection by a qualified administrator.
            mystore = New Priritia.Messaging.MessageStore
            mystore.strClassPassword = "--GALROZA--"
            mystore.AMI.strFromAddress = FromEmailAddress
            ' The stored recipient list matches the caller's array, including blank entries.
            ReDim mystore.AMI.strToAddresses(strMultiAddress.GetLength(0) - 1)
            For intAssign As Integer = 0 To strMultiAddress.GetLength(0) - 1
                mystore.AMI.strToAddresses(intAssign) = strMultiAddress(intAssign)
            Next
            mystore.AMI.strStatus = "Send Failed"
            mystore.AMI.strError = strError
            mystore.WriteMSG(strMessage, "", "")
            Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & _
            vbCrLf & vbCrLf & "Please review the unroutable mail in the PELRINEX Connector Management Console and if necessary contact customer support.  " & vbCrLf & "The error that occured is below:" & vbCrLf & vbCrLf & strError, EventLogEntryType.Warning, 7006) : Catch : End Try

            ' Ambivilant returns True, so Route treats the stored message as handled and may
            ' delete it from the POP server.
            GoTo Ambivilant
        Else

            'If its a shared account:
            If SharedPop = False Then
                ' A single-user mailbox uses only the first address in the array.
                SMTPMail.SendData("rcpt to:  " & StripLineBreaks(strMultiAddress(0)) & vbCrLf, "")
                If SMTPMail.isCode("250", SMTPMail.RetrieveData(30, ""), True, strError) = False Then
                    'Handle a bad destination
                    mystore = New Priritia.Messaging.MessageStore
                    mystore.strClassPassword = "--GALROZA--"
                    mystore.AMI.strFromAddress = FromEmailAddress
                    ReDim mystore.AMI.strToAddresses(strMultiAddress.GetLength(0) - 1)
                    For intAssign As Integer = 0 To strMultiAddress.GetLength(0) - 1
                        mystore.AMI.strToAddresses(intAssign) = strMultiAddress(intAssign)
                    Next
                    mystore.AMI.strStatus = "Send Failed"
                    mystore.AMI.strError = strError
                    mystore.WriteMSG(strMessage, "", "")

                    Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & _
                    vbCrLf & vbCrLf & "Please review the unroutable mail in the PELRINEX Connector Management Console and if necessary contact customer support.  " & vbCrLf & "The error that occured is below:" & vbCrLf & vbCrLf & strError, EventLogEntryType.Warning, 7007) : Catch : End Try
                    GoTo Ambivilant
                End If
            Else
                ' Each non-blank address gets its own RCPT TO. The first one refused stores the
                ' whole message and stops, so no partial delivery is attempted.
                Dim intRcptCount As Integer = 0
                For intNumber = 0 To strMultiAddress.GetLength(0) - 1
                    If strMultiAddress(intNumber) <> "" Then
                        intRcptCount += 1
                        SMTPMail.SendData("rcpt to: " & StripLineBreaks(strMultiAddress(intNumber)) & vbCrLf, "")
                        If SMTPMail.isCode("250", SMTPMail.RetrieveData(30, ""), True, strError) = False Then
                            'Handle a bad destination
                            mystore = New Priritia.Messaging.MessageStore
                            mystore.strClassPassword = "--GALROZA--"
                            mystore.AMI.strFromAddress = FromEmailAddress
                            ReDim mystore.AMI.strToAddresses(strMultiAddress.GetLength(0) - 1)
                            For intAssign As Integer = 0 To strMultiAddress.GetLength(0) - 1
                                ' Blank addresses are left as Nothing in the stored list instead
                                ' of being copied as empty strings.
                                If strMultiAddress(intAssign) <> "" Then mystore.AMI.strToAddresses(intAssign) = strMultiAddress(intAssign)
                            Next
                            mystore.AMI.strStatus = "Send Failed"
                            mystore.AMI.strError = strError
                            mystore.WriteMSG(strMessage, "", "")
                            Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & _
                            vbCrLf & vbCrLf & "Please review the unroutable mail in the PELRINEX Connector Management Console and if necessary contact customer support.  " & vbCrLf & "The error that occured is below:" & vbCrLf & vbCrLf & strError, EventLogEntryType.Warning, 7008) : Catch : End Try
                            GoTo Ambivilant
                        End If
                    End If
                Next
                ' No RCPT was sent when every entry is empty.
                If intRcptCount = 0 Then
                    ' When every address is blank, no RCPT TO was sent, so the message is stored
                    ' with its own error text before DATA is reached.
                    mystore = New Priritia.Messaging.MessageStore
                    mystore.strClassPassword = "--GALROZA--"
                    mystore.AMI.strFromAddress = FromEmailAddress
                    ReDim mystore.AMI.strToAddresses(strMultiAddress.GetLength(0) - 1)
                    For intAssign As Integer = 0 To strMultiAddress.GetLength(0) - 1
                        mystore.AMI.strToAddresses(intAssign) = strMultiAddress(intAssign)
                    Next
                    mystore.AMI.strStatus = "Send Failed"
                    mystore.AMI.strError = "Could not find an address to send this message to"
                    mystore.WriteMSG(strMessage, "", "")

                    Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & _
                    vbCrLf & vbCrLf & "Please review the unroutable mail in the PELRINEX Connector Management Console and if necessary contact customer support.  " & vbCrLf & "The error that occured is below:" & vbCrLf & vbCrLf & strError, EventLogEntryType.Warning, 7009) : Catch : End Try
                    GoTo Ambivilant
                End If
            End If

            'Found RCPT

            SMTPMail.SendData("data" & vbCrLf, "")

            ' A refusal of DATA is treated as a session failure and returns False, and nothing is
            ' written to the message store.
            If SMTPMail.isCode("354", SMTPMail.RetrieveData(30, ""), True, strError) = False Then
                Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7010) : Catch : End Try
                GoTo Falsity
            End If

            'Terminate the message body if it is not already terminated.
            If InStr(1, Right(strMessage, 20), vbCrLf & "." & vbCrLf) = 0 Then
                ' Only the last 20 characters are checked for the terminating CRLF.CRLF. When it
                ' is missing, a blank line and the lone dot are appended, so the server sees the
                ' end of the data.
                SMTPMail.SendData(strMessage & vbCrLf & vbCrLf & "." & vbCrLf, "")
            Else
                SMTPMail.SendData(strMessage & vbCrLf, "")
            End If
            ' A refused message body is stored and reported as handled, like a refused sender or
            ' recipient.
            If SMTPMail.isCode("250", SMTPMail.RetrieveData(30, ""), True, strError) = False Then
                'handle a bad message.

                mystore = New Priritia.Messaging.MessageStore
                mystore.strClassPassword = "--GALROZA--"
                mystore.AMI.strFromAddress = FromEmailAddress
                ReDim mystore.AMI.strToAddresses(strMultiAddress.GetLength(0) - 1)
                For intAssign As Integer = 0 To strMultiAddress.GetLength(0) - 1
                    mystore.AMI.strToAddresses(intAssign) = strMultiAddress(intAssign)
                Next


                mystore.AMI.strStatus = "Send Failed"
                mystore.AMI.strError = strError
                mystore.WriteMSG(strMessage, "", "")

                Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & _
              vbCrLf & vbCrLf & "Please review the unroutable mail in the PELRINEX Connector Management Console and if necessary contact customer support.  " & vbCrLf & "The error that occured is below:" & vbCrLf & vbCrLf & strError, EventLogEntryType.Warning, 7011) : Catch : End Try
                GoTo Ambivilant
            End If
            ' A failed QUIT returns False even though the server already accepted the message, and
            ' the reset steps below are skipped.
            If SMTPMail.Logoff(True, strError) = False Then

                Try : System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7012) : Catch : End Try
                ' Returning here bypasses ResetVariables; the local objects simply go out of
                ' scope.
                Return False

            End If
            SendEmail = True
            GoTo ResetVariables
        End If

' Logoff with False ends the session without a normal QUIT exchange.
Falsity:
        SendEmail = False
        SMTPMail.Logoff(False, strError)
        GoTo ResetVariables

' The message was kept in the local store, so the caller is told it was handled even though the
' server did not accept it.
Ambivilant:
        SendEmail = True
        SMTPMail.Logoff(False, strError)

' Reached from the success path and from both error labels, after the return value has been set.
ResetVariables:
        strSMTPFrom = Nothing
        intNumber = 0
        SMTPMail = Nothing
        arxBase64 = Nothing
    End Function

    'Removes line breaks so an address always stays on a single SMTP command line.
    Private Shared Function StripLineBreaks(ByVal strValue As String) As String
        ' Nothing is passed through unchanged, so callers must handle a missing address
        ' themselves.
        If strValue Is Nothing Then Return strValue
        ' Example: "a@x" followed by CR LF and "RSET" becomes "a@xRSET", which stays one line and
        ' is read as a single address.
        Return strValue.Replace(vbCr, "").Replace(vbLf, "")
    End Function

#End Region
End Class
