Imports Microsoft.VisualBasic
Imports velvaTix
Imports System
Imports System.Threading
Imports System.Net.Sockets
Imports System.IO
Imports System.Security.Permissions
Imports System.Security
Imports System.Timers

Namespace meltaLia
Public Class SMTPMail
    Private WithEvents tmrRealTimer As Timers.Timer
    ''' <summary>
    ''' Once started, this timer raises Elapsed about every 1000 ms and onTick adds one to
    ''' dblRealTimer, which RetrieveData uses as a coarse seconds clock for its read deadline. Logon
    ''' starts it, and Logoff or a failed greeting stops it.
    ''' </summary>
    Private strAppName As String = "SMTP Engine"
    ''' <summary>
    ''' Callers must set this to the value held in strRealPassword before calling any public method,
    ''' because each of them begins with VerifyPassword.
    ''' </summary>
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"
    ''' <summary>
    ''' Seconds counted by onTick since Logon last reset it to 0. It only advances while
    ''' tmrRealTimer is running.
    ''' </summary>
    Private dblRealTimer As Double = 0
    ''' <summary>
    ''' Each SMTPMail instance holds one connection, created with the object. Logon connects it;
    ''' Logoff and the failure paths of Logon close it. SendEmail therefore builds a fresh SMTPMail
    ''' for each message rather than reusing this one.
    ''' </summary>
    Dim tcpClient As TcpClient = New TcpClient()

    ''' <summary>
    ''' On a mismatch Err.Raise throws, so callers see an exception with number 9999 and source
    ''' strAppName rather than a False result.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only the one-second interval is set here; the timer stays stopped until Logon calls Start,
    ''' so dblRealTimer does not advance before a connection attempt.
    ''' </summary>
    Public Sub New()
        tmrRealTimer = New Timers.Timer
        tmrRealTimer.Interval = 1000
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, so this counter is bumped
    ''' concurrently with the reading loop in RetrieveData.
    ''' </summary>
    Private Sub onTick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrRealTimer.Elapsed
        dblRealTimer += 1
    End Sub

    Private Function StripLineBreaks(ByVal strValue As String) As String
        If strValue Is Nothing Then Return strValue
        Return strValue.Replace(vbCr, "").Replace(vbLf, "")
    End Function

    'This function compares a passed in command code against the passed in response code
    'Command : SMTP Command used to derive the response code
    'Response : Actual response code returned
    'boolSendError : Check to send an error and now allow the string strError to be supplied
    Public Function isCode(ByVal strCode As String, ByVal strResponse As String, ByVal boolSendError As Boolean, ByRef strError As String) As Boolean
        ' Only the first three characters are compared, so code "250" matches a reply such as "250
        ' OK" and also an EHLO reply line starting with "250-". A reply such as "550 no such user"
        ' fails the match, and with boolSendError set it fills strError with both codes and
        ' returns False.
        If VerifyPassword() = True Then
            ' Left returns the whole string when it is shorter than three characters, so an empty
            ' response from RetrieveData never equals a three-digit code.
            If Not Left(strCode, 3) = Left(strResponse, 3) Then
                If boolSendError Then
                    strError = "SMTP service error, improper response code. Code should have been: " & strCode & " Code received: " & strResponse
                    Return False
                End If
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads whatever the server has sent, decoded as ASCII, and stops once no more bytes are
    ''' buffered on the socket. intTimeOutSec is measured on dblRealTimer, so it only counts while
    ''' Logon's timer runs. Each blocking Read is separately bounded by the ReceiveTimeout that
    ''' Logon sets. Any failure returns an empty string with the exception text in strError.
    ''' </summary>
    Public Function RetrieveData(Optional ByVal intTimeOutSec As Integer = 30, Optional ByRef strError As String = "") As String
        If VerifyPassword() = True Then
            Dim boolQuickRead As Boolean = False

            Dim clientStream As NetworkStream
            Try
                ' GetStream throws when the client is not connected, for example after Logoff
                ' closed it. That case is reported through strError instead of being raised.
                clientStream = tcpClient.GetStream()
            Catch e As Exception
                strError = e.ToString
                Return ""
            End Try

            ' Pumps the Windows Forms message queue so a hosting UI keeps painting while this call
            ' waits on the network.
            System.Windows.Forms.Application.DoEvents()
            Try
                If clientStream.CanRead Then
                    Dim array() As Byte
                    Dim strResult As String
                    ' A VB array bound is the upper index, so this allocates 10,240,001 bytes on
                    ' every call. Each Read can fill all of them at once.
                    Dim bytBuff(10240000) As Byte
                    strResult = ""

                    Dim intBuff As Integer = 0
                    Dim intBuff2 As Integer = 0
                    Dim dblTimeOut As Double = 0
                    ' Deadline in timer seconds. If dblRealTimer is 12 and intTimeOutSec is 30,
                    ' the loop may run until the counter passes 42. Every successful read moves
                    ' the deadline forward again.
                    dblTimeOut = dblRealTimer + intTimeOutSec

                    If boolQuickRead = False Then
                        Do Until dblRealTimer > dblTimeOut
                            Try
                                ' Read blocks until at least one byte arrives or ReceiveTimeout
                                ' expires. A timeout throws, which the Catch below turns into an
                                ' empty result. A return of 0 means the peer closed the connection
                                ' and adds nothing to the result.
                                intBuff = clientStream.Read(bytBuff, 0, bytBuff.Length)
                                dblTimeOut = dblRealTimer + intTimeOutSec
                            Catch e As Exception
                                strError = e.ToString
                                Return ""
                            End Try
                            ' ASCII decoding turns any byte above 127 into "?". Replies are
                            ' appended across iterations, so a reply split over several reads is
                            ' concatenated.
                            strResult = strResult & System.Text.Encoding.ASCII.GetString(bytBuff, 0, intBuff)
                            array = System.Text.Encoding.ASCII.GetBytes(strResult)
                            intBuff2 = array.Length
                            System.Windows.Forms.Application.DoEvents()
                            ' Leaves the loop as soon as the socket has no buffered bytes. A reply
                            ' whose remainder arrives after a pause is returned as what had
                            ' arrived by then; the callers in this class only look at its first
                            ' three characters.
                            If clientStream.DataAvailable = False Then Exit Do
                        Loop
                        Return strResult
                    Else
                        Do Until dblRealTimer > dblTimeOut
                            Try
                                intBuff = clientStream.Read(bytBuff, 0, bytBuff.Length)
                                dblTimeOut = dblRealTimer + intTimeOutSec
                            Catch e As Exception
                                strError = e.ToString
                                Return ""
                            End Try
                            strResult = strResult & System.Text.Encoding.ASCII.GetString(bytBuff, 0, intBuff)
                            array = System.Text.Encoding.ASCII.GetBytes(strResult)
                            intBuff2 = array.Length
                            System.Windows.Forms.Application.DoEvents()
                            If clientStream.DataAvailable = False Then Exit Do
                        Loop
                        Return strResult
                    End If
                Else
                    Console.WriteLine("Sorry.  You cannot read from this NetworkStream.")
                End If
            Catch e As Exception
                strError = e.ToString
                Return ""
            End Try
        End If
    End Function

    ''' <summary>
    ''' Encodes strData as ASCII, mapping non-ASCII characters to "?", and writes it in one call
    ''' bounded by SendTimeout. It returns True only after the write completes. Callers must include
    ''' the CRLF themselves, as every call in this class does with vbNewLine.
    ''' </summary>
    Public Function SendData(ByVal strData As String, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() = True Then
            Dim clientStream As NetworkStream
            Try
                clientStream = tcpClient.GetStream()
            Catch e As Exception
                strError = e.ToString
                Return False
            End Try

            Try
                If clientStream.CanWrite Then
                    Dim buffer As Byte() = System.Text.Encoding.ASCII.GetBytes(strData)
                    clientStream.Write(buffer, 0, buffer.Length)
                    Return True
                Else
                    Return False
                End If
            Catch e As Exception
                strError = e.ToString
                Return False
            End Try
        End If
    End Function

    'This function provides a way to sign on to the SMTP server.
    'Server : Address of the server
    'Port : Port for the SMTP server
    'intTimeout in seconds
    Public Function Logon(ByVal strServer As String, ByVal strPort As String, ByVal intTimeout As Integer, Optional ByRef strError As String = "") As Boolean
        ' Connects, then waits for the server greeting and requires code 220. The result stays
        ' True from the next line unless a failure path overrides it, so callers can go straight
        ' on to HELO or EHLO.
        If VerifyPassword() = True Then
            Logon = True

            ' Both socket timeouts are set in milliseconds, so an intTimeout of 60 gives 60000 ms
            ' for each blocking read or write.
            tcpClient.ReceiveTimeout = intTimeout * 1000
            tcpClient.SendTimeout = intTimeout * 1000

            ' Resets the seconds clock before connecting so RetrieveData deadlines start from zero
            ' for this session.
            dblRealTimer = 0
            tmrRealTimer.Start()
            Try
                ' A non-numeric strPort makes the CType conversion throw inside this Try, so it is
                ' reported the same way as an unreachable host.
                tcpClient.Connect(strServer, CType(strPort, Integer))
            Catch e As Exception
                strError = "Connection terminated during host resolving and connecting stage to: " & strServer & ", " & e.Message()
                Logon = False
                tcpClient.Close()
                Exit Function
            End Try

            Dim strRetrieve As String
            ' The greeting wait uses a fixed 30 timer-seconds rather than intTimeout. A read error
            ' leaves its text in strError, but the no-response message below replaces it.
            strRetrieve = RetrieveData(30, strError)

            If strRetrieve <> "" Then
                If Not isCode("220", strRetrieve, True, strError) Then
                    tcpClient.Close()
                    tmrRealTimer.Stop()
                    Return False
                End If
            Else
                strError = "No response was recieved from the remote location"
                tcpClient.Close()
                tmrRealTimer.Stop()
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' With boolGracefulLogOff set, sends QUIT and waits up to 10 timer-seconds. Any non-empty
    ''' reply counts as success, and a code other than 221 is only written to strError. Once the
    ''' password check passes, every path closes the socket and stops the timer.
    ''' </summary>
    Public Function Logoff(Optional ByVal boolGracefulLogOff As Boolean = True, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() = True Then
            If boolGracefulLogOff = True Then
                Dim strRetrieve As String
                Dim strQuit As String = "QUIT" & vbNewLine
                If SendData(strQuit) = True Then
                    strRetrieve = RetrieveData(10, strError)
                    If strRetrieve = "" Then
                        Logoff = False
                    Else
                        ' The result of isCode is ignored here, so a reply other than 221 still
                        ' gives True.
                        isCode("221", strRetrieve, True, strError)
                        Logoff = True
                    End If
                Else
                    Logoff = False
                End If
            Else
                Logoff = True
            End If

            tcpClient.Close()
            tmrRealTimer.Stop()
        End If
    End Function

    ''' <summary>
    ''' First drains unread data by setting a 2-second receive timeout. RetrieveData then blocks
    ''' until that timeout throws inside it, and the empty string it returns ends the loop. It then
    ''' restores the caller's timeout in seconds and checks the link with NOOP, expecting 250. The
    ''' For loop runs exactly once.
    ''' </summary>
    Public Function FlushTCP(ByVal longTimeout As Long, Optional ByRef strError As String = "")
        If VerifyPassword() = True Then
            tcpClient.ReceiveTimeout = 2000
            Try
                Do Until RetrieveData() = ""
                    System.Windows.Forms.Application.DoEvents()
                Loop
            Catch ex As Exception
            End Try

            tcpClient.ReceiveTimeout = longTimeout * 1000

            Dim intSMTPRetries As Integer
            For intSMTPRetries = 1 To 1
                If SendData("NOOP" & vbNewLine) Then
                    If Not isCode("250", RetrieveData(), False, strError) Then
                        strError = "Ping Error: " & Err.Description
                        Return False
                    Else
                        Return True
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Runs one complete SMTP conversation on its own new connection: greeting 220, HELO or EHLO
    ''' with optional AUTH LOGIN, MAIL FROM 250, RCPT TO 250, DATA 354, the message and 250, then
    ''' QUIT. Each failed step writes to Service's event log with an event ID and drops the
    ''' connection without QUIT. Service must be non-null and have an EventLog source.
    ''' </summary>
    Public Function SendEmail(ByVal MailServerName As String, ByVal MailServerPort As String, ByVal SharedPop As Boolean, ByVal FromEmailAddress As String, ByVal strMultiAddress() As String, ByVal PostMaster As String, ByVal strMessage As String, ByVal intSMTPTimeOut As Integer, ByRef Service As System.ServiceProcess.ServiceBase, Optional ByVal boolAuthenticate As Boolean = False, Optional ByVal strUsername As String = "", Optional ByVal strPassword As String = "", Optional ByVal intLogLevel As Integer = 3, Optional ByRef strError As String = "") As Boolean

        If VerifyPassword() = True Then
            ' The inner SMTPMail and the encoder each check their own password field, so both must
            ' be set before their first call.
            Dim objSmtp As SMTPMail = New meltaLia.SMTPMail
            objSmtp.strClassPassword = "--GALROZA--"
            Dim objBase64 As velvaTix.galrozaBase64 = New velvaTix.galrozaBase64
            objBase64.strClassPassword = "--GALROZA--"

            If objSmtp.Logon(MailServerName, MailServerPort, intSMTPTimeOut, strError) = False Then
                ' A connection or greeting failure is logged as a warning with ID 9006, using the
                ' text Logon put in strError.
                System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, System.Diagnostics.EventLogEntryType.Warning, 9006)
                Return False
            End If

            Dim strSMTPEnvelope As String
            ' A blank or whitespace-only sender falls back to PostMaster. classReturnEmail passes
            ' "<>" for both, which produces "mail from: <>", the empty reverse path that keeps a
            ' bounce from being bounced back.
            If Not Trim(FromEmailAddress) = "" Then
                strSMTPEnvelope = ("mail from: " & StripLineBreaks(FromEmailAddress) & vbNewLine)
            Else
                strSMTPEnvelope = ("mail from: " & StripLineBreaks(PostMaster) & vbNewLine)
            End If

            ' strTemp collects error text from the intermediate SendData and RetrieveData calls.
            ' strError carries the code-mismatch text that is logged.
            Dim strTemp As String

            If Not boolAuthenticate Then
                '           --------------- SMTP sequence with no authentication ----------------
                objSmtp.SendData("HELO " & MailServerName & vbNewLine, strTemp)
                ' Plain HELO must be answered with 250 before the envelope is sent.
                If Not objSmtp.isCode("250", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                    System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, System.Diagnostics.EventLogEntryType.Error, 7211)
                    objSmtp.Logoff(False, strError)
                    Return False
                End If
            Else
                '           --------------- SMTP sequence with authentication -------------------
                objSmtp.SendData("EHLO " & MailServerName & vbNewLine, strTemp)
                ' EHLO replies can span several "250-" lines; because only the first three
                ' characters are checked, the first line is enough to pass.
                If Not objSmtp.isCode("250", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                    System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, System.Diagnostics.EventLogEntryType.Error, 7211)
                    objSmtp.Logoff(False, strError)
                    Return False
                Else
                    ' AUTH LOGIN is a two-prompt exchange: the server answers 334 to ask for the
                    ' username, then 334 again for the password. Each value is sent on its own
                    ' line after objBase64.Encode.
                    objSmtp.SendData("AUTH LOGIN " & vbNewLine, strTemp)
                    If Not objSmtp.isCode("334", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                        System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, System.Diagnostics.EventLogEntryType.Error, 7217)
                        objSmtp.Logoff(False, strError)
                        Return False
                    Else
                        objSmtp.SendData(objBase64.Encode(strUsername) & vbNewLine, strTemp)
                        If Not objSmtp.isCode("334", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                            System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, System.Diagnostics.EventLogEntryType.Error, 7217)
                            objSmtp.Logoff(False, strError)
                            Return False
                        Else
                            objSmtp.SendData(objBase64.Encode(strPassword) & vbNewLine, strTemp)
                            ' 235 is the SMTP code for accepted authentication. Any other code
                            ' ends the session with event ID 7217, as for the other AUTH steps.
                            If Not objSmtp.isCode("235", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                                System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, System.Diagnostics.EventLogEntryType.Error, 7217)
                                objSmtp.Logoff(False, strError)
                                Return False
                            End If
                        End If
                    End If
                End If
            End If

            ' The envelope sender built above goes out only after the greeting and any
            ' authentication have succeeded, and the server must answer 250.
            objSmtp.SendData(strSMTPEnvelope, strTemp)
            If Not objSmtp.isCode("250", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & vbNewLine & vbNewLine & "If this error continues to occur with this message please contact customer support.", System.Diagnostics.EventLogEntryType.Warning, 7211)
                objSmtp.Logoff(False, strError)
                Return False
            End If

            Dim intMultiAddressCount As Integer
            Dim strID As String
            ' When SharedPop is False only element 0 of strMultiAddress is used, so the array must
            ' have at least one element.
            If SharedPop = False Then
                objSmtp.SendData("rcpt to:  " & StripLineBreaks(strMultiAddress(0)) & vbNewLine, strTemp)
                If Not objSmtp.isCode("250", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                    System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & vbNewLine & vbNewLine & _
                                                    "If this error continues to occur with this message please contact customer support.  ", System.Diagnostics.EventLogEntryType.Warning, 7211)
                    objSmtp.Logoff(False, strError)
                    Return False
                End If
            Else
                ' Sends one RCPT TO per entry, stopping at the end of the array or at the first
                ' blank entry. For {"a@x", "b@x", "", "c@x"} two recipients are sent and "c@x" is
                ' never reached. A single rejected recipient aborts the whole message.
                Do Until (intMultiAddressCount > (strMultiAddress.GetLength(0) - 1)) OrElse (Len(Trim(strMultiAddress(intMultiAddressCount))) = 0)
                    'Check for multiple destinations and add each individual rcpt to list here
                    objSmtp.SendData("rcpt to: " & StripLineBreaks(strMultiAddress(intMultiAddressCount)) & vbNewLine, strTemp)
                    If Not objSmtp.isCode("250", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                        System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & vbNewLine & vbNewLine & "If this error continues to occur with this message please contact customer support.", System.Diagnostics.EventLogEntryType.Warning, 7211)
                        objSmtp.Logoff(False, strError)
                        Return False
                    End If
                    intMultiAddressCount = intMultiAddressCount + 1
                Loop

                strID = Trim(MailServerName) & Trim(Str(Hour(TimeOfDay))) & Trim(Str(Minute(TimeOfDay))) & Trim(Str(Second(TimeOfDay)))

                ' A count of zero means the first entry was blank or the array was empty, so no
                ' RCPT TO was accepted and DATA is never sent.
                If intMultiAddressCount = 0 Then
                    'No good recipients were found.
                    System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Could not find an address to send this message.  If this error continues to occur with this message please contact customer support.", System.Diagnostics.EventLogEntryType.Error, 7200)
                    objSmtp.Logoff(False, strError)
                    Return False
                End If
            End If

            ' The server must answer 354 before the message body may be sent.
            objSmtp.SendData("data" & vbNewLine, strTemp)
            If Not objSmtp.isCode("354", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, System.Diagnostics.EventLogEntryType.Error, 7211)
                objSmtp.Logoff(False, strError)
                Return False
            End If
            ' Looks for the CRLF "." CRLF end-of-data marker in the last 20 characters. A body
            ' ending in "Bye" gets a blank line and the marker appended. Text from
            ' ConstructReturnMessage already ends with the marker, so it only gets one extra CRLF.
            If InStr(1, Right(strMessage, 20), vbNewLine & "." & vbNewLine) = 0 Then
                objSmtp.SendData(strMessage & vbNewLine & vbNewLine & "." & vbNewLine, strTemp)
            Else
                objSmtp.SendData(strMessage & vbNewLine, strTemp)
            End If

            ' A 250 after the end-of-data marker means the server accepted the message. A failure
            ' here is logged with ID 7201.
            If Not objSmtp.isCode("250", objSmtp.RetrieveData(30, strTemp), True, strError) Then
                System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, "Failed to deliver a message to the SMTP server.  " & vbNewLine & vbNewLine & "If this error continues to occur with this message please contact customer support.", System.Diagnostics.EventLogEntryType.Error, 7201)
                objSmtp.Logoff(False, strError)
                Return False
            End If

            ' The graceful QUIT fails only when QUIT cannot be written or no reply arrives, and
            ' that case is logged as an error.
            If Not objSmtp.Logoff(True, strError) Then
                System.Diagnostics.EventLog.WriteEntry(Service.EventLog.Source, strError, System.Diagnostics.EventLogEntryType.Error, 7211)
                Return False
            End If

            Return True

        End If
    End Function

End Class

''' <summary>
''' Builds a failure delivery-status report for strDestEmail and mails it back to strSourceEmail
''' through SMTPMail.SendEmail, using an empty sender.
''' </summary>
Public Class classReturnEmail
    Private strAppName As String = "SMTP Return Message"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function

    Public Function Send(ByVal strSmtpServer As String, ByVal strSmtpPort As String, ByVal strSourceEmail As String, ByVal strDestEmail As String, ByVal strLocalServername As String, ByVal strLocalDomain As String, ByVal strEmailMessage As String, ByVal svc As System.ServiceProcess.ServiceBase, Optional ByVal boolAuthenticate As Boolean = False, Optional ByVal strUsername As String = "", Optional ByVal strPassword As String = "", Optional ByRef strMessage As String = "") As Boolean
        If VerifyPassword() = True Then
            Dim objSmtp As SMTPMail = New meltaLia.SMTPMail
            objSmtp.strClassPassword = "--GALROZA--"

            ' When the source contains "report-type=delivery-status" the incoming message was
            ' itself a status report. Returning True without sending keeps two servers from
            ' bouncing reports at each other forever.
            If InStr(strSourceEmail.ToLower, "report-type=delivery-status", CompareMethod.Text) > 0 Then
                'Drop message, we are sending to a delivery status address like a bounced response
                Return True
            End If

            Dim strError As String
            ' A one-element recipient list matches the SharedPop False path in SendEmail, which
            ' reads only element 0.
            Dim strMultiAddress(0) As String
            strMultiAddress(0) = strSourceEmail
            Dim strReturnMessage As String = ConstructReturnMessage(strSourceEmail, strDestEmail, strLocalServername, strLocalDomain, strEmailMessage)
            ' Both the sender and the postmaster fallback are "<>", so the envelope sender is
            ' empty. The SMTP timeout is fixed at 60 seconds.
            Return objSmtp.SendEmail(strSmtpServer, strSmtpPort, False, "<>", strMultiAddress, "<>", strReturnMessage, 60, svc, boolAuthenticate, strUsername, strPassword, 3, strMessage)
        End If
    End Function

    Private Function StripLineBreaks(ByVal strValue As String) As String
        If strValue Is Nothing Then Return strValue
        Return strValue.Replace(vbCr, "").Replace(vbLf, "")
    End Function

    ''' <summary>
    ''' Assembles a MIME multipart/report in three parts: a plain-text notice, a
    ''' message/delivery-status block, and the original message as message/rfc822. The result ends
    ''' with the SMTP end-of-data marker so it can be passed straight to SendEmail.
    ''' </summary>
    Private Function ConstructReturnMessage(ByVal strSource As String, ByVal strDest As String, ByVal strLocalServername As String, ByVal strLocalDomain As String, ByVal strMessage As String) As String
        ' Line breaks are stripped because both addresses are placed directly into header lines
        ' and DSN fields below.
        strSource = StripLineBreaks(strSource)
        strDest = StripLineBreaks(strDest)
        Dim intNewMessageStart As Integer
        Dim strSeparator As String = ""
        Dim strFormattedMessage As String
        Dim strBoundraySeparator As String
        Dim strEndBoundrarySeparator As String
        Dim strPostMasterEmail As String
        Dim strPostMasterServer As String

        ' The boundary text is derived from the local domain. Each part opens with "--" plus this
        ' text, and the closing line adds a further "--".
        strSeparator = "GALROZA--Return--Email" & strLocalDomain
        strBoundraySeparator = "--" & strSeparator
        strEndBoundrarySeparator = "--" & strSeparator & "--"

        strPostMasterEmail = "GALROZA-POP3-Postmaster@" & strLocalDomain

        strPostMasterServer = strLocalServername & "." & strLocalDomain

        Dim strServerDate As String
        Dim strUTCTime As String
        ' Builds the +hhmm or -hhmm zone suffix. An offset of -5:30 gives Hours -5, shown as
        ' "-05", and Minutes -30, shown as "30", giving "-0530". An offset of +1:00 gives "+0100".
        Dim tsOffset As TimeSpan = System.TimeZone.CurrentTimeZone.GetUtcOffset(Now())
        If tsOffset < TimeSpan.Zero Then
            strUTCTime = "-" & Format(Math.Abs(tsOffset.Hours), "00")
        Else
            strUTCTime = "+" & Format(tsOffset.Hours, "00")
        End If

        strUTCTime = strUTCTime & Format(Math.Abs(tsOffset.Minutes), "00")

        ' The date takes the first three letters of the weekday name, then ", dd MMM yyyy HH:mm:ss
        ' " and the zone suffix. Day and month names follow the current culture.
        strServerDate = Mid(Format(Now, "dddd"), 1, 3) & Format(Now, ", dd MMM yyyy HH:mm:ss ") & strUTCTime

        strFormattedMessage = "Return-Path: <>" & vbNewLine
        ' The host is taken from the part of strDest after "@". Without an "@", InStr returns 0,
        ' Mid starts at 1, and the whole address is used.
        strFormattedMessage = strFormattedMessage & "Received: from " & Mid(strDest, InStr(strDest, "@", CompareMethod.Text) + 1) & " by " & strPostMasterServer & ";" & strServerDate & " with Priritia and Associates GALROZA POP3 Connector(" & System.Windows.Forms.Application.ProductVersion & ")" & vbNewLine
        strFormattedMessage = strFormattedMessage & "From: " & strPostMasterEmail & vbNewLine
        strFormattedMessage = strFormattedMessage & "To: " & strSource & vbNewLine
        strFormattedMessage = strFormattedMessage & "Date: " & strServerDate & vbNewLine
        strFormattedMessage = strFormattedMessage & "MIME-Version: 1.0" & vbNewLine
        ' The boundary value is quoted, and the parameter is on a tab-indented continuation line
        ' so it stays part of the Content-Type header.
        strFormattedMessage = strFormattedMessage & "Content-Type: multipart/report; report-type=delivery-status;" & vbNewLine & vbTab & "boundary =" & """" & strSeparator & """" & vbNewLine
        strFormattedMessage = strFormattedMessage & "Subject: Delivery Status Notification (Failure)" & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & "This is a MIME-formatted message." & vbNewLine
        strFormattedMessage = strFormattedMessage & "Portions of this message may be unreadable without a MIME-capable mail program." & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & strBoundraySeparator & vbNewLine
        strFormattedMessage = strFormattedMessage & "Content-Type: text/plain; charset=unicode-1-1-utf-7" & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & "This is an automatically generated Delivery Status Notification." & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & "Delivery to the following recipients failed." & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        ' The failed recipient is listed in the readable part; the same address reappears as
        ' Final-Recipient below.
        strFormattedMessage = strFormattedMessage & strDest & vbNewLine

        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & strBoundraySeparator & vbNewLine
        strFormattedMessage = strFormattedMessage & "Content-Type: message/delivery-status" & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & "Reporting-MTA: dns;" & strPostMasterServer & vbNewLine
        strFormattedMessage = strFormattedMessage & "Arrival-Date: " & strServerDate
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & "Final-Recipient: rfc822;" & strDest & vbNewLine
        strFormattedMessage = strFormattedMessage & "Action: failed" & vbNewLine
        ' Status 5.1.1 is the enhanced status code for a bad destination mailbox address. Together
        ' with Action: failed, it marks the delivery as permanently failed.
        strFormattedMessage = strFormattedMessage & "Status: 5.1.1" & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & strBoundraySeparator & vbNewLine
        strFormattedMessage = strFormattedMessage & "Content-Type: message/rfc822" & vbNewLine
        strFormattedMessage = strFormattedMessage & vbNewLine
        ' The original message is cut at its first CRLF "." CRLF so the embedded copy cannot end
        ' the DATA phase early. "Subject: x", a blank line, "hi" and a "." line reduce to the text
        ' ending at "hi". When the marker is found at position p, Mid keeps the p-1 characters
        ' before it.
        intNewMessageStart = InStr(strMessage, vbNewLine & "." & vbNewLine, CompareMethod.Text)
        If intNewMessageStart > 0 Then
            strMessage = Mid(strMessage, 1, intNewMessageStart - 1)
        End If

        strFormattedMessage = strFormattedMessage & strMessage & vbNewLine
        strFormattedMessage = strFormattedMessage & strEndBoundrarySeparator & vbNewLine
        ' Adding the end-of-data marker here lets SendEmail's check of the last 20 characters find
        ' it, so no second marker is appended.
        strFormattedMessage = strFormattedMessage & vbNewLine & vbNewLine & "." & vbNewLine
        Return strFormattedMessage
    End Function

End Class
End Namespace
