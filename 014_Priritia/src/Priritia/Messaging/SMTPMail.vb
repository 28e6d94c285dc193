Imports System.Net.Sockets
Imports System.Threading
Imports System.Timers
Imports System.Windows.Forms
Imports Priritia.Strings
Imports Priritia.IO.Network
Imports System.ServiceProcess

Namespace Priritia.Messaging

Public Class SMTPMail

    ''' <summary>
    ''' Fires every 1000 ms once Logon starts it, and each tick adds one to dblRealTimer, so that
    ''' field counts roughly the seconds since the last Logon. System.Timers.Timer raises Elapsed on
    ''' a thread pool thread unless a synchronizing object is set, and none is set here.
    ''' </summary>
    Private WithEvents tmrRealTimer As New Timers.Timer()
    Private strAppName As String = "SMTP Engine"
    ''' <summary>
    ''' Every public method first compares this field with strRealPassword through VerifyPassword,
    ''' so callers must set it before calling anything else. SendviaDNS and SendEmail set it on each
    ''' helper object they create.
    ''' </summary>
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"
    ''' <summary>
    ''' Holds the number of seconds elapsed since Logon, as counted by onTick. RetrieveData measures
    ''' its time limit against this value, so the limit only advances while the timer is running.
    ''' </summary>
    Private dblRealTimer As Double = 0
    ''' <summary>
    ''' Holds the single connection that Logon, SendData, RetrieveData and FlushTCP all work on.
    ''' Logoff closes it and puts a new unconnected client in its place, so the same SMTPMail object
    ''' can log on again later.
    ''' </summary>
    Private tcpClient As New TcpClient

    ''' <summary>
    ''' Checks for CR and for LF separately, so a lone LF counts too. A Nothing value counts as
    ''' having no break. Callers use this to reject an address or host name that would end the SMTP
    ''' command line early and start another.
    ''' </summary>
    Private Function ContainsLineBreak(ByVal strValue As String) As Boolean
        If strValue Is Nothing Then Return False
        Return strValue.IndexOf(vbCr) >= 0 OrElse strValue.IndexOf(vbLf) >= 0
    End Function

    ''' <summary>
    ''' Doubles any dot that starts a line, so a body line that is a single dot cannot end the DATA
    ''' section early. For example, "a" &amp; vbCrLf &amp; ".b" becomes "a" &amp; vbCrLf &amp;
    ''' "..b".
    ''' </summary>
    Private Function StuffDots(ByVal strBody As String) As String
        ' The first line has no CRLF in front of it, so the Replace on the next line would not
        ' catch it and it is handled here. For example, ".x" becomes "..x".
        If Left(strBody, 1) = "." Then strBody = "." & strBody
        Return Replace(strBody, vbCrLf & ".", vbCrLf & "..")
    End Function

    ''' <summary>
    ''' On a mismatch, Err.Raise throws a run-time error, so the calling public method stops at that
    ''' point unless the caller handles the error. Those callers only continue when this returns
    ''' True.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    ''' <summary>
    ''' The interval is set here, but the timer does not start until Logon.
    ''' </summary>
    Public Sub New()
        tmrRealTimer.Interval = 1000
    End Sub

    Private Sub onTick(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles tmrRealTimer.Elapsed
        dblRealTimer += 1
    End Sub

    ''' <summary>
    ''' Compares only the first three characters, which hold the SMTP reply code. For example, code
    ''' "250" matches the response "250 OK" and returns True. On a mismatch the function keeps its
    ''' default value, False. strError is written only when boolSendError is True, so a caller
    ''' passing False keeps whatever was already in strError.
    ''' </summary>
    Public Function isCode(ByVal strCode As String, ByVal strResponse As String, ByVal boolSendError As Boolean, ByRef strError As String) As Boolean
        If VerifyPassword() = True Then
            If Left(strCode, 3) = Left(strResponse, 3) Then
                'The code is correct
                isCode = True
            Else
                If boolSendError = True Then
                    strError = "SMTP service error, improper response code. Code should have been: " & strCode & " Code received: " & strResponse
                    isCode = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads one server reply from tcpClient and returns it as text. It returns "" on any failure,
    ''' with the exception text in strError. The wait is bounded in two ways: by the socket
    ''' ReceiveTimeout that Logon or FlushTCP set, and by intTimeOutSec measured against
    ''' dblRealTimer. Because of the connection and the timer, Logon must have been called first.
    ''' </summary>
    Public Function RetrieveData(Optional ByVal intTimeOutSec As Integer = 30, _
                        Optional ByRef strError As String = "") As String

        Dim boolFlushTCP As Boolean = False
        If VerifyPassword() = True Then
            Dim tcpStream As NetworkStream

            Try
                ' GetStream throws when the client is not connected or has been closed. That
                ' exception is turned into an empty result here rather than passed on to the
                ' caller.
                tcpStream = tcpClient.GetStream
            Catch e As Exception
                strError = e.ToString
                RetrieveData = ""
                Exit Function
            End Try

            ' Lets a Windows Forms caller process its pending messages before the blocking read
            ' starts.
            Application.DoEvents()

            Try

                If tcpStream.CanRead Then
                    Dim bytBuffer As Byte()
                    ' VB array bounds are inclusive, so this buffer holds 10240001 bytes. Each
                    ' Read may fill as much of it as has arrived.
                    Dim bytInMessage(10240000) As Byte
                    Dim bytestrInMessage As String = ""
                    Dim intNumBytesRead As Integer = 0
                    Dim intMessageLength As Integer = 0
                    Dim dblTimeOut As Double = 0
                    ' Sets the deadline in timer seconds. For example, if dblRealTimer is 5 and
                    ' intTimeOutSec is 30, the loop gives up once the counter passes 35. Each
                    ' successful read moves the deadline forward again.
                    dblTimeOut = dblRealTimer + intTimeOutSec


                    If boolFlushTCP = True Then
                        'Don't wait more than intTimeOutSec for the server's reply.
                        Do

                            If dblRealTimer > dblTimeOut Then Exit Do
                            Try
                                ' Blocks until some bytes arrive or the socket ReceiveTimeout
                                ' expires. On expiry it throws, and the catch below returns "". It
                                ' returns 0 once the peer has closed the connection.
                                intNumBytesRead = tcpStream.Read(bytInMessage, 0, bytInMessage.Length)
                                dblTimeOut = dblRealTimer + intTimeOutSec
                            Catch ex As Exception
                                strError = ex.ToString
                                RetrieveData = ""
                                Exit Function
                            End Try

                            ' Decodes only the bytes received in this read, using the system
                            ' default code page, and appends them to the reply collected so far.
                            bytestrInMessage = bytestrInMessage & System.Text.Encoding.Default.GetString(bytInMessage, 0, intNumBytesRead)
                            bytBuffer = System.Text.Encoding.Default.GetBytes(bytestrInMessage)
                            intMessageLength = bytBuffer.Length
                            Application.DoEvents()
                        Loop While tcpStream.DataAvailable
                        RetrieveData = bytestrInMessage
                        Exit Function
                    Else


                        ' Keeps reading only while the socket already has more bytes waiting. The
                        ' returned text is therefore whatever has arrived by the time
                        ' DataAvailable turns false. A multi-line reply that arrives after that
                        ' point is left for the next call.
                        Do

                            'This loop would trap program when one side decided to quit without socketing properly.
                            'If this happens, use the 'FlushTCP' command to close that connection.

                            If dblRealTimer > dblTimeOut Then Exit Do
                            Try
                                intNumBytesRead = tcpStream.Read(bytInMessage, 0, bytInMessage.Length)
                                dblTimeOut = dblRealTimer + intTimeOutSec
                            Catch ex As Exception
                                strError = ex.ToString
                                RetrieveData = ""
                                Exit Function
                            End Try

                            bytestrInMessage = bytestrInMessage & System.Text.Encoding.Default.GetString(bytInMessage, 0, intNumBytesRead)
                            bytBuffer = System.Text.Encoding.Default.GetBytes(bytestrInMessage)
                            intMessageLength = bytBuffer.Length
                            Application.DoEvents()
                        Loop While tcpStream.DataAvailable
                        RetrieveData = bytestrInMessage
                        Exit Function
                    End If
                Else
                    ' When the stream cannot be read, a message goes to the console and the
                    ' function returns its default value, Nothing, rather than "".
                    Console.WriteLine("Sorry.  You cannot read from this NetworkStream.")
                End If

            Catch ex As Exception
                strError = ex.ToString
                RetrieveData = ""
                Exit Function
            End Try

        End If
    End Function

    ''' <summary>
    ''' Encodes strData with the system default code page and writes it in a single Write call.
    ''' Callers must include the trailing vbCrLf themselves. The function returns False both when
    ''' the stream cannot be written and on an exception, but strError is set only in the exception
    ''' case.
    ''' </summary>
    Public Function SendData(ByVal strData As String, _
            Optional ByRef strError As String = "") As Boolean

        If VerifyPassword() = True Then
            Dim tcpStream As NetworkStream

            Try
                tcpStream = tcpClient.GetStream
            Catch e As Exception
                strError = e.ToString
                Return False
            End Try

            Try
                If tcpStream.CanWrite Then
                    Dim bytBuffer() As Byte
                    bytBuffer = System.Text.Encoding.Default.GetBytes(strData)
                    tcpStream.Write(bytBuffer, 0, bytBuffer.Length)
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                strError = ex.ToString
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Connects to strServer on the port given as text, and succeeds only if the first reply starts
    ''' with 220. intTimeout is in seconds and is applied to both socket directions. The SMTP
    ''' greeting must be read before any command is sent, which is why RetrieveData is called right
    ''' after Connect.
    ''' </summary>
    Public Function Logon(ByVal strServer As String, ByVal strPort As String, _
            ByVal intTimeout As Integer, Optional ByRef strError As String = "") As Boolean

        If VerifyPassword() = True Then
            Logon = True
            ' The socket timeouts are in milliseconds. For example, an intTimeout of 60 becomes
            ' 60000.
            tcpClient.ReceiveTimeout = intTimeout * 1000
            tcpClient.SendTimeout = intTimeout * 1000

            'Reset the tmrRealTimer
            dblRealTimer = 0
            ' Resetting the counter and starting the timer here is what makes the intTimeOutSec
            ' deadlines in RetrieveData advance for this connection.
            tmrRealTimer.Start()

            Try
                ' CInt throws on a port string that is not a number. The catch below reports that
                ' in the same way as a connection failure.
                tcpClient.Connect(strServer, CInt(strPort))
            Catch e As Exception
                strError = "Connection terminated during host resolving and connecting stage to: " & strServer & ", " & e.Message
                Logon = False
                tcpClient.Close()
                Exit Function
            End Try

            ' Any error from RetrieveData lands in strError first. If the reply is empty, the
            ' message below replaces it.
            Dim strGreetings As String = RetrieveData(30, strError)

            If strGreetings <> "" Then
                If isCode("220", strGreetings, True, strError) = False Then
                    Logon = False
                End If
            Else
                strError = "No response was recieved from the remote location"
                Logon = False
            End If
        End If
    End Function

    ''' <summary>
    ''' A graceful logoff sends QUIT and returns True whenever any reply arrives. The 221 check only
    ''' fills in strError and does not change the result. Whether graceful or not, the connection is
    ''' always closed and replaced, and the timer is stopped. dblRealTimer keeps its value until the
    ''' next Logon resets it.
    ''' </summary>
    Public Function Logoff(Optional ByVal boolGracefulLogOff As Boolean = True, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() = True Then
            If boolGracefulLogOff = True Then
                Dim strLogOff As String
                If SendData("QUIT" & vbCrLf) Then
                    strLogOff = RetrieveData(10, strError)
                    If strLogOff <> "" Then
                        isCode("221", strLogOff, True, strError)
                        Logoff = True
                    Else
                        Logoff = False
                    End If
                Else
                    Logoff = False
                End If
            Else
                Logoff = True
            End If
            ' Replacing the client is needed because a closed TcpClient cannot connect again, and
            ' the next Logon on this object reuses tcpClient.
            tcpClient.Close()
            tcpClient = New TcpClient
            tmrRealTimer.Stop()
        End If
    End Function

    ''' <summary>
    ''' Clears any replies left unread on the connection, then checks that the server still answers
    ''' with NOOP. The function has no As clause, so it returns Object. When the NOOP cannot be sent
    ''' it returns Nothing.
    ''' </summary>
    Public Function FlushTCP(ByVal longTimeout As Long, Optional ByRef strError As String = "")
        If VerifyPassword() = True Then
            ' A 2-second receive timeout makes each drain read fail quickly once nothing is left.
            ' That failure makes RetrieveData return "", which ends the loop below.
            tcpClient.ReceiveTimeout = 2000
            Try
                While RetrieveData(30) <> ""
                    Application.DoEvents()
                End While
            Catch ex As Exception
            End Try

            ' Restores a longer receive timeout, with longTimeout given in seconds. For example,
            ' 30 becomes 30000 ms.
            tcpClient.ReceiveTimeout = longTimeout * 1000

            Dim varHold As Integer
            ' This loop runs exactly once. Exit For skips the rest after a successful NOOP
            ' exchange.
            For varHold = 1 To 1
                If SendData("NOOP" & vbCrLf) Then
                    If isCode("250", RetrieveData(30), False, strError) = False Then
                        ' isCode is called with boolSendError set to False here, so it leaves
                        ' strError alone. The text written here is the only error this function
                        ' reports for a wrong reply code.
                        strError = "Ping Error: " & Err.Description
                        FlushTCP = False
                        Exit Function
                    End If
                    FlushTCP = True
                    Exit For
                End If
            Next
        End If
    End Function

    Public Function SendviaDNS(ByVal strFrom As String, ByVal strTo() As String, Optional ByVal strError As String = "") As Boolean
    End Function

    ''' <summary>
    ''' Delivers one message directly to the recipient domain's mail exchangers. It looks up MX
    ''' answers and tries each one in turn on port 25 with a 60-second timeout, using a new SMTPMail
    ''' for every attempt. It returns True once one server accepts the message. Every early exit
    ''' returns the default, False, with the reason in strError.
    ''' </summary>
    Public Function SendviaDNS(ByVal strFrom As String, _
                                  ByVal strTo As String, _
                                  ByVal strMessage As String, _
                                  Optional ByVal strHostname As String = Nothing, _
                                  Optional ByRef strError As String = "") As Boolean

        If VerifyPassword() = True Then

            Dim answers As Dns.IAnswer()
            Dim boolStage As Boolean
            Dim dns As Dns
            Dim strMailFrom As String
            ' When no host name is given, the local machine name from System.Net.Dns is used for
            ' HELO.
            If strHostname Is Nothing Then strHostname = System.Net.Dns.GetHostName()
            If ContainsLineBreak(strFrom) OrElse ContainsLineBreak(strTo) OrElse ContainsLineBreak(strHostname) Then
                strError = "Sender, recipient or host name contains a line break."
                Exit Function
            End If
            If InStr(strTo, "@", CompareMethod.Text) < 1 Then
                strError = "Recipient has no domain"
                Exit Function
            End If

            Dim strDomain As String = Mid(strTo, (InStr(strTo, "@", CompareMethod.Text) + 1)).Trim

            Dim intAnswer As Integer
            dns = New Dns
            dns.strClassPassword = "--GALROZA--"
            ' Dns here is the project's own resolver class, not System.Net.Dns. It also checks its
            ' own class password, so that field is set just before the query.
            answers = dns.GetDnsQuery(strDomain, Dns.QueryType.MX).Answers

            ' The two checks give the same message. One covers a missing answer list and the other
            ' an empty one.
            If answers Is Nothing Then
                strError = "No reply from default nameserver, unable to send messsage."
                Exit Function
            End If

            If answers.Length = 0 Then
                strError = "No reply from default nameserver, unable to send messsage."
                Exit Function
            End If

            For intAnswer = 0 To answers.Length - 1
                ' A separate connection is used per answer, so a failed attempt on one host leaves
                ' nothing behind for the next.
                Dim oSMTP As New SMTPMail
                oSMTP.strClassPassword = "--GALROZA--"
                ' Each answer's text is split on commas, and the second field is used as the host
                ' name for Logon. This depends on the format the answer type's ToString produces.
                Dim strData() As Object = answers(intAnswer).ToString.Split(New Char() {","c})
                If oSMTP.Logon(strData(1), 25, 60, strError) Then
                    'Response was 'ok', send domain name.
                    Dim strHelo As String = "HELO " & strHostname & vbCrLf
                    If oSMTP.SendData(strHelo) Then
                        If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = True Then
                            'now send sender
                            If Trim(strFrom) = "" Then
                                ' A blank sender is sent as "<>", the empty reverse-path that SMTP
                                ' allows.
                                strMailFrom = "mail from: " & "<>" & vbCrLf
                            Else
                                strMailFrom = "mail from: " & strFrom & vbCrLf
                            End If

                            'First start mail from: sender, then rpct to:, and finally, data.
                            If oSMTP.SendData(strMailFrom) Then
                                If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = True Then
                                    If oSMTP.SendData("rcpt to: " & strTo & vbCrLf) Then
                                        If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = True Then
                                            'Now send data
                                            If oSMTP.SendData("data" & vbCrLf) Then
                                                If oSMTP.isCode("354", oSMTP.RetrieveData(, ), True, strError) = True Then
                                                    ' Checks only the last 20 characters for a CRLF,
                                                    ' dot, CRLF terminator that the caller may already
                                                    ' have written. If none is there, the body is
                                                    ' dot-stuffed and a blank line plus the terminator
                                                    ' are appended.
                                                    If InStr(1, Right(strMessage, 20), vbCrLf & "." & vbCrLf) = 0 Then
                                                        oSMTP.SendData(StuffDots(strMessage) & vbCrLf & vbCrLf & "." & vbCrLf)
                                                    Else
                                                        Dim intEnd As Integer = InStrRev(strMessage, vbCrLf & "." & vbCrLf)
                                                        ' Only the text before the terminator's CRLF is
                                                        ' dot-stuffed. The caller's terminator, and anything
                                                        ' after it, is passed through as is, with vbCrLf
                                                        ' added. For example, "Hi" & vbCrLf & "." & vbCrLf
                                                        ' gives intEnd = 3, so "Hi" is stuffed and the sent
                                                        ' text is "Hi", then the original terminator, then
                                                        ' vbCrLf.
                                                        oSMTP.SendData(StuffDots(Left(strMessage, intEnd - 1)) & Mid(strMessage, intEnd) & vbCrLf)
                                                    End If
                                                    ' boolStage becomes True only after the final 250
                                                    ' reply to the message body. This is the only
                                                    ' success path, and it is followed by a graceful
                                                    ' QUIT.
                                                    If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = True Then
                                                        boolStage = True
                                                        oSMTP.Logoff(True, strError)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' Any failed step still closes that attempt's connection without sending QUIT
                ' before the next answer is tried.
                If boolStage = False Then oSMTP.Logoff(False)
                If boolStage = True Then
                    SendviaDNS = True
                    Exit For
                End If
            Next

        End If

    End Function

    ''' <summary>
    ''' Sends one message through a given relay server. The steps are Logon, then either EHLO with
    ''' AUTH LOGIN or plain HELO, then MAIL FROM, RCPT TO for one or many recipients, DATA, the
    ''' body, and QUIT. When Service is given, each failure also writes an event log entry under
    ''' that service's source. Any failure closes the connection and returns False. The work is done
    ''' on a new SMTPMail, not on this instance's own connection.
    ''' </summary>
    Public Function SendEmail(ByVal MailServerName As String, _
                               ByVal MailServerPort As String, _
                               ByVal boolMultiSend As Boolean, _
                               ByVal FromEmailAddress As String, _
                               ByVal strMultiAddress() As String, _
                               ByVal PostMaster As String, _
                               ByVal strMessage As String, _
                               ByVal intSMTPTimeOut As Integer, _
                               Optional ByVal strHostname As String = Nothing, _
                               Optional ByRef Service As ServiceBase = Nothing, _
                               Optional ByVal boolAuthenticate As Boolean = False, _
                               Optional ByVal strUsername As String = "", _
                               Optional ByVal strPassword As String = "", _
                               Optional ByVal intLogLevel As Integer = 3, _
                               Optional ByRef strError As String = "") As Boolean

        Dim IntCount As Integer
        Dim strMailFrom As String

        If VerifyPassword() = True Then

            Dim oSMTP As New SMTPMail
            oSMTP.strClassPassword = "--GALROZA--"
            Dim oBase64 As New galrozaBase64
            oBase64.strClassPassword = "--GALROZA--"

            ' All addresses and host names are checked before connecting, including every
            ' recipient in the array, so no command is ever sent with an embedded line break.
            Dim boolLineBreak As Boolean = ContainsLineBreak(FromEmailAddress) OrElse ContainsLineBreak(PostMaster) _
                OrElse ContainsLineBreak(strHostname) OrElse ContainsLineBreak(MailServerName)
            If Not strMultiAddress Is Nothing Then
                For IntCount = 0 To strMultiAddress.GetLength(0) - 1
                    If ContainsLineBreak(strMultiAddress(IntCount)) Then boolLineBreak = True
                Next
            End If
            If boolLineBreak Then
                strError = "Sender, recipient or host name contains a line break."
                If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7200)
                Exit Function
            End If

            If oSMTP.Logon(MailServerName, MailServerPort, intSMTPTimeOut, strError) = False Then
                If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Warning, 9006)
                ' Logon has already closed the client on a connect failure. This call also
                ' replaces the client and stops the timer.
                oSMTP.Logoff(False)
                Exit Function
            Else
                ' When FromEmailAddress is blank, the sender falls back to PostMaster, not to the
                ' empty "<>" path.
                If Trim(FromEmailAddress) = "" Then
                    strMailFrom = "mail from: " & PostMaster & vbCrLf
                Else
                    strMailFrom = "mail from: " & FromEmailAddress & vbCrLf
                End If

                ' With authentication on, EHLO is sent first, since AUTH is only offered after
                ' EHLO. The server must then answer 334 to AUTH LOGIN and to the username, and 235
                ' to the password.
                If boolAuthenticate = True Then
                    'EHLO <sender_domain>

                    If strHostname Is Nothing Then
                        oSMTP.SendData("EHLO " & MailServerName & vbCrLf)
                    Else
                        oSMTP.SendData("EHLO " & strHostname & vbCrLf)
                    End If

                    If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = False Then
                        If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7211)
                        oSMTP.Logoff(False, strError)
                        Exit Function
                    End If

                    oSMTP.SendData("AUTH LOGIN " & vbCrLf)
                    If oSMTP.isCode("334", oSMTP.RetrieveData(, ), True, strError) = False Then
                        If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7217)
                        oSMTP.Logoff(False, strError)
                        Exit Function
                    End If

                    ' AUTH LOGIN expects the username and then the password, each Base64-encoded
                    ' on its own line, each answering a 334 prompt.
                    oSMTP.SendData(oBase64.Encode(strUsername) & vbCrLf)
                    If oSMTP.isCode("334", oSMTP.RetrieveData(, ), True, strError) = False Then
                        If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7217)
                        oSMTP.Logoff(False, strError)
                        Exit Function
                    End If

                    oSMTP.SendData(oBase64.Encode(strPassword) & vbCrLf)
                    If oSMTP.isCode("235", oSMTP.RetrieveData(, ), True, strError) = False Then
                        If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7217)
                        oSMTP.Logoff(False, strError)
                        Exit Function
                    End If
                Else

                    'inform receiving server who we are
                    If strHostname Is Nothing Then
                        ' Without an explicit host name, the relay server's own name is used as
                        ' the HELO argument.
                        oSMTP.SendData("HELO " & MailServerName & vbCrLf)
                    Else
                        oSMTP.SendData("HELO " & strHostname & vbCrLf)
                    End If
                    If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = False Then
                        If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7211)
                        oSMTP.Logoff(False, strError)
                        Exit Function
                    End If
                End If
            End If

            oSMTP.SendData(strMailFrom)
            If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = False Then
                If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & vbCrLf & vbCrLf & _
                    "If this error continues to occur with this message please contact customer support.", EventLogEntryType.Warning, 7211)
                oSMTP.Logoff(False, strError)
                Exit Function
            End If


            'Just one address to send message to.
            If boolMultiSend = False Then

                ' In single-recipient mode only element 0 is used, so strMultiAddress must hold at
                ' least one element. Any further entries are ignored.
                oSMTP.SendData("rcpt to:  " & strMultiAddress(0) & vbCrLf)
                If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = False Then
                    If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & vbCrLf & vbCrLf & _
                        "If this error continues to occur with this message please contact customer support.  ", EventLogEntryType.Warning, 7211)
                    oSMTP.Logoff(False, strError)
                    Exit Function
                End If

            Else
                'Send multiple email addresses off of the list contained in this array.
                'rcpt for each person
                Dim intRcptCount As Integer = 0
                For IntCount = 0 To strMultiAddress.GetLength(0) - 1
                    ' Blank or whitespace-only entries are skipped and not counted. This lets the
                    ' array contain empty slots.
                    If Len(Trim(strMultiAddress(IntCount))) <> 0 Then
                        intRcptCount += 1
                        'Send the recepient... this is everybody... Includes "To" and "CC"
                        oSMTP.SendData("rcpt to: " & strMultiAddress(IntCount) & vbCrLf)
                        If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = False Then
                            If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & vbCrLf & vbCrLf & _
                                "If this error continues to occur with this message please contact customer support.", EventLogEntryType.Warning, 7211)
                            oSMTP.Logoff(False, strError)
                            Exit Function
                        End If
                    End If
                Next

                ' If every entry was blank, no RCPT TO was sent. The session is ended before DATA,
                ' because DATA needs at least one accepted recipient.
                If intRcptCount = 0 Then
                    If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, "Could not find an address to send this message.  " & _
                        "If this error continues to occur with this message please contact customer support.", EventLogEntryType.Error, 7200)
                    oSMTP.Logoff(False, strError)
                    Exit Function
                End If
            End If

            oSMTP.SendData("data" & vbCrLf)
            If oSMTP.isCode("354", oSMTP.RetrieveData(, ), True, strError) = False Then
                If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7211)
                oSMTP.Logoff(False, strError)
                Exit Function
            End If

            ' Same terminator handling as in SendviaDNS: only the last 20 characters are searched
            ' for an existing CRLF, dot, CRLF. Text before it is dot-stuffed and the terminator is
            ' kept.
            If InStr(1, Right(strMessage, 20), vbCrLf & "." & vbCrLf) = 0 Then
                oSMTP.SendData(StuffDots(strMessage) & vbCrLf & vbCrLf & "." & vbCrLf)
            Else
                Dim intEnd As Integer = InStrRev(strMessage, vbCrLf & "." & vbCrLf)
                oSMTP.SendData(StuffDots(Left(strMessage, intEnd - 1)) & Mid(strMessage, intEnd) & vbCrLf)
            End If

            ' The 250 reply read here is the server's answer to the whole message body, sent after
            ' the terminating dot.
            If oSMTP.isCode("250", oSMTP.RetrieveData(, ), True, strError) = False Then
                If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & vbCrLf & vbCrLf & _
                    "If this error continues to occur with this message please contact customer support.", EventLogEntryType.Error, 7201)
                oSMTP.Logoff(False, strError)
                Exit Function
            End If

            'Attempt to logoff.  Knowing that failure to logoff (for whatever reason) is not a serious issue.  We will still
            'return true for the sending... the connection may timeout or whatever, but it's not your problem now... the message 
            'wave been relayed to the recipients
            If oSMTP.Logoff(True, strError) = False Then
                ' The return value follows the graceful Logoff. It is False only when QUIT could
                ' not be sent or no reply to it came back.
                If Service Is Nothing = False Then EventLog.WriteEntry(Service.EventLog.Source, strError, EventLogEntryType.Error, 7211)
                Return False
            Else
                Return True
            End If

        End If

        ' Reached only when VerifyPassword returned without raising an error and without being
        ' True.
        Return False

    End Function

End Class

End Namespace
