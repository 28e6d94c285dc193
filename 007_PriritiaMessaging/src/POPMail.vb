Option Strict Off
Imports System.IO
Imports System.Net.Sockets
Imports Priritia.Strings
Partial Public Class POPMail
#Region "Class Variables"
    ''' <summary>
    ''' Seconds counter used as the class's clock. New sets a 1000 ms interval, and each Elapsed
    ''' adds one to dblRealTimer. TurnOffKeepAlive and GetResponse measure their timeouts against
    ''' that count. Authenticate restarts the timer and Logoff stops it.
    ''' </summary>
    Private WithEvents tmrRealTimer As New Timers.Timer
    ''' <summary>
    ''' Keep-alive timer. New gives it a 10000 ms interval and leaves it stopped until
    ''' TurnOnKeepAlive enables it. Each tick runs FlushTCP, which drains pending data and sends a
    ''' NOOP on the open connection.
    ''' </summary>
    Private WithEvents tmrKeepAlive As New Timers.Timer
    Private strAppName As String = "POP Engine"
    ''' <summary>
    ''' Counts ticks of tmrRealTimer, so it only advances while that timer runs. Authenticate resets
    ''' it to 0, and timeouts compare differences of it rather than wall-clock times.
    ''' </summary>
    Private dblRealTimer As Double = 0
    ''' <summary>
    ''' True only while a keep-alive tick is inside FlushTCP. TurnOffKeepAlive waits for it to drop
    ''' before returning.
    ''' </summary>
    Private boolKeepAliveActive As Boolean = False
    ''' <summary>
    ''' Must match strRealPassword before any method that calls VerifyPassword will run. Code that
    ''' creates its own POPMail instance sets this field first, as DownloadMessages and
    ''' DownloadMessage do.
    ''' </summary>
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"
    ''' <summary>
    ''' One connection per instance, shared by every send and receive call. Logoff closes it and
    ''' replaces it with a new client, so Logon can connect again on the same object.
    ''' </summary>
    Private TcpClient As System.Net.Sockets.TcpClient = New System.Net.Sockets.TcpClient
#End Region
#Region "Private Methods"
    ''' <summary>
    ''' Gate used by most public methods. On a mismatch, Err.Raise throws error 9999 with strAppName
    ''' as its source, so callers get an exception rather than a False result.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function
#End Region
#Region "Events"
    ''' <summary>
    ''' Runs once per second while tmrRealTimer is enabled. It only counts ticks, and Authenticate
    ''' sets the count back to 0.
    ''' </summary>
    Private Sub tmrRealTimer_onTick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrRealTimer.Elapsed
        dblRealTimer = dblRealTimer + 1
    End Sub
    ''' <summary>
    ''' The flag brackets the whole flush, so TurnOffKeepAlive can tell that a tick is in progress.
    ''' FlushTCP(15) also leaves the connection's ReceiveTimeout at 15000 ms.
    ''' </summary>
    Private Sub tmrKeepAlive_onTick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrKeepAlive.Elapsed
        boolKeepAliveActive = True
        FlushTCP(15, "")
        boolKeepAliveActive = False
    End Sub
#End Region
#Region "Assistive Methods"
    'KeepAlive has to be turned on to function
    Public Function TurnOnKeepAlive() As Boolean
        ' Once enabled, a tick fires every 10 seconds, as set in New, until TurnOffKeepAlive
        ' disables it.
        tmrKeepAlive.Enabled = True
    End Function
    'Prevents the program from execution until the keep alive is false so it wont have dirty data
    Public Function TurnOffKeepAlive() As Boolean
        ' The timer is disabled first so that no new tick can start while this method waits for a
        ' running one to finish.
        tmrKeepAlive.Enabled = False
        ' Snapshot of the seconds counter used for the 20-second limit below. For example, with a
        ' snapshot of 100, the method gives up once dblRealTimer reaches 120. The limit only
        ' advances while tmrRealTimer runs, and Logoff stops that timer.
        Dim localTimer As Integer = dblRealTimer
        Do While boolKeepAliveActive
            ' Pumps Windows messages so the UI stays responsive while the keep-alive tick
            ' finishes.
            System.Windows.Forms.Application.DoEvents()
            'timeout
            If dblRealTimer - localTimer >= 20 Then
                Return False
            End If
        Loop
        ' Reached only after the tick has cleared boolKeepAliveActive.
        Return True
    End Function
#End Region
#Region "Input Methods"
    ''' <summary>
    ''' Writes the raw text to the socket without reading any reply, so every caller pairs it with
    ''' RetrieveData. Callers append the CRLF that POP3 commands need. On failure the result is
    ''' False, and strError holds the exception text when the caller passes it.
    ''' </summary>
    Public Function SendData(ByVal strData As String, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            Dim NetStrm As NetworkStream
            Try
                ' GetStream throws when the client is not connected, for example before Logon or
                ' after Logoff.
                NetStrm = TcpClient.GetStream()
            Catch ex As Exception
                strError = ex.ToString
                Return False
            End Try
            Try
                If NetStrm.CanWrite Then
                    ' The string is turned into bytes with the platform's default encoding, not a
                    ' fixed one.
                    Dim sendBytes As [Byte]() = Text.Encoding.Default.GetBytes(strData)
                    NetStrm.Write(sendBytes, 0, sendBytes.Length)
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                strError = ex.ToString()
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Runs the POP3 USER/PASS exchange. A step only counts as passed when the server's reply
    ''' starts with +OK, and any failed step leaves the result False. The PASS send is not given
    ''' strError, so a failure at that send leaves strError unchanged.
    ''' </summary>
    Public Function Authenticate(ByVal strUserName As String, ByVal strPassword As String, Optional ByRef strError As String = "") As Boolean
        Dim RetMsg As String
        Dim RetBoolean As Boolean
        ' Restarts the seconds counter at zero so later timeouts are measured from the start of
        ' authentication.
        dblRealTimer = 0
        tmrRealTimer.Start()

        'Send the user name to the pop3 server
        If SendData("USER " & strUserName & ControlChars.CrLf, strError) Then
            'Waits up to 30 seconds for the response of the POP3 Server
            RetMsg = RetrieveData(False, 30, strError)
            'isCode compares the codes and will give the true if the server and the strMessagecode match
            If isCode("+OK", RetMsg, True, strError) Then
                'Send password to the server
                If SendData("PASS " & strPassword & ControlChars.CrLf) Then
                    'Waits for the answer from the pop3 server
                    RetMsg = RetrieveData(False, 30, strError)
                    'Meaning + OK the answer is Success
                    If isCode("+OK", RetMsg, True, strError) Then
                        ' Set only when both the USER and the PASS replies pass isCode. In every
                        ' other path the Boolean keeps its default of False.
                        RetBoolean = True
                    End If
                End If
            End If
        End If

        Return RetBoolean
    End Function
    ''' <summary>
    ''' Connects and reads the server greeting but does not log in; Authenticate must follow. Both a
    ''' connect failure and a greeting that is not +OK report error 8006. On a bad greeting,
    ''' strMessage holds the server text written by isCode.
    ''' </summary>
    Public Function Logon(ByVal strPOPMailServer As String, ByVal intPort As Integer, ByVal intTimeout As Integer, Optional ByRef strMessage As String = "", Optional ByRef intError As Integer = 0) As Boolean
        If VerifyPassword() Then
            Logon = True

            'SET TIMEOUT
            'Timeout for receiving when lookin for mail option
            TcpClient.ReceiveTimeout = intTimeout * 1000
            'Timeout for sending data
            TcpClient.SendTimeout = intTimeout * 1000

            'connects to the pop3 server
            Try
                ' Host name resolution also happens here, so DNS failures land in the same catch
                ' with error 8006.
                TcpClient.Connect(strPOPMailServer, intPort)
            Catch ex As Exception
                Logon = False
                strMessage = "Connection terminated during host resolving and connecting stage to: " & strPOPMailServer & ", " & ex.Message
                intError = 8006
                Exit Function
            End Try

            'Pop server give +OK pop3 server ready
            'This waits for the OK from the pop3 server and doesnt show username
            If isCode("+OK", RetrieveData(False, 30), True, strMessage) = False Then
                Logon = False
                strMessage = strMessage
                intError = 8006
            End If
        End If
    End Function
    ''' <summary>
    ''' Sends STAT and reads the message count from a reply such as "+OK 2 320".
    ''' ReadNumOfMsgsResponse returns "2 " for that reply, and Val turns it into 2. A reply that is
    ''' not +OK gives "-1", so the result is still True, with intMessages set to -1.
    ''' </summary>
    Public Function MsgCount(ByRef intMessages As Integer, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            'Looks at the strResponse to see how may messages are available
            Dim strResponse As String
            'This responds with the answer all goes under strResponse here all the message
            'goes into strResponse from the msg
            If SendData("STAT" + ControlChars.CrLf) Then
                strResponse = RetrieveData(False, 30, strError)
                'If the response is not empty the number of messages is read from it
                If Trim(strResponse) <> "" Then
                    intMessages = Val(ReadNumOfMsgsResponse(strResponse))
                    MsgCount = True
                Else
                    MsgCount = False
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' With boolGracefulLogOff set, sends QUIT, which is when a POP3 server applies the deletions
    ''' marked by DeleteMsg. Without QUIT the marks are dropped. The socket is closed and replaced
    ''' in every case. The result is False only when the QUIT reply is empty or is not +OK.
    ''' </summary>
    Public Function Logoff(Optional ByVal boolGracefulLogOff As Boolean = True, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            Logoff = True
            If boolGracefulLogOff Then
                SendData("QUIT" + ControlChars.CrLf)
                Dim Retmesg As String
                Retmesg = RetrieveData(False, 30, strError)
                '+ ok singn off ok
                If Retmesg <> "" Then
                    ' isCode compares only the first three characters of both arguments, so the
                    ' swapped argument order still gives the same verdict.
                    If isCode(Retmesg, "+OK", True, strError) = False Then
                        Logoff = False
                    End If
                Else
                    Logoff = False
                End If
            End If
            'Really close the connection
            TcpClient.Close()
            ' A closed TcpClient cannot connect again, so a new one is created for the next Logon.
            TcpClient = New System.Net.Sockets.TcpClient
            ' Stops the seconds counter until Authenticate starts it again.
            tmrRealTimer.Stop()
        End If
    End Function
#End Region
#Region "Mime header methods"
    ''' <summary>
    ''' Fills slots 0 to 25 of intHeaderFieldLocation with the 1-based position of each known header
    ''' name, or 0 when the name is absent. The caller's array therefore needs at least 26 elements.
    ''' Matching is case-insensitive. It then reports the smallest and the largest position found
    ''' through intCurrentLB and intCurrentUB.
    ''' </summary>
    Public Function enumerateHeaderFields(ByRef strEmailHeader As String, ByRef intHeaderFieldLocation() As Integer, ByRef intCurrentLB As Integer, ByRef intCurrentUB As Integer) As Boolean
        If VerifyPassword() Then
            intHeaderFieldLocation(0) = InStr(1, strEmailHeader, "Date:", CompareMethod.Text)
            ' Prepending vbLf to the text and to the pattern makes only a "To:" at the start of a
            ' line match. This skips "Reply-To:" and "Delivered-To:". The extra leading character
            ' and the vbLf in the pattern cancel out, so the value is still the position of "To:"
            ' in strEmailHeader.
            intHeaderFieldLocation(1) = InStr(1, vbLf & strEmailHeader, vbLf & "To:", CompareMethod.Text)
            intHeaderFieldLocation(2) = InStr(1, strEmailHeader, "From:", CompareMethod.Text)
            intHeaderFieldLocation(3) = InStr(1, strEmailHeader, "Return-Path:", CompareMethod.Text)
            intHeaderFieldLocation(4) = InStr(1, strEmailHeader, "Content-Type:", CompareMethod.Text)
            intHeaderFieldLocation(5) = InStr(1, strEmailHeader, "Subject:", CompareMethod.Text)
            intHeaderFieldLocation(6) = InStr(1, strEmailHeader, "Reply-To:", CompareMethod.Text)
            intHeaderFieldLocation(7) = InStr(1, strEmailHeader, "Delivered-To:", CompareMethod.Text)
            intHeaderFieldLocation(8) = InStr(1, strEmailHeader, "Received:", CompareMethod.Text)
            intHeaderFieldLocation(9) = InStr(1, strEmailHeader, "X-MimeOLE:", CompareMethod.Text)
            intHeaderFieldLocation(10) = InStr(1, strEmailHeader, "Content-class:", CompareMethod.Text)
            intHeaderFieldLocation(11) = InStr(1, strEmailHeader, "MIME-Version:", CompareMethod.Text)
            intHeaderFieldLocation(12) = InStr(1, strEmailHeader, "Message-ID:", CompareMethod.Text)
            intHeaderFieldLocation(13) = InStr(1, strEmailHeader, "X-MS-Has-Attach:", CompareMethod.Text)
            intHeaderFieldLocation(14) = InStr(1, strEmailHeader, "X-MS-TNEF-Correlator:", CompareMethod.Text)
            intHeaderFieldLocation(15) = InStr(1, strEmailHeader, "Thread-Topic:", CompareMethod.Text)
            intHeaderFieldLocation(16) = InStr(1, strEmailHeader, "Thread-Index:", CompareMethod.Text)
            intHeaderFieldLocation(17) = InStr(1, strEmailHeader, "X-UIDL:", CompareMethod.Text)
            intHeaderFieldLocation(18) = InStr(1, strEmailHeader, "X-OriginalArrivalTime:", CompareMethod.Text)
            intHeaderFieldLocation(19) = InStr(1, strEmailHeader, "X-Loop-Detect:", CompareMethod.Text)
            intHeaderFieldLocation(20) = InStr(1, strEmailHeader, "Status:", CompareMethod.Text)
            intHeaderFieldLocation(21) = InStr(1, strEmailHeader, "Importance:", CompareMethod.Text)
            intHeaderFieldLocation(22) = InStr(1, strEmailHeader, "X-Priority:", CompareMethod.Text)
            intHeaderFieldLocation(23) = InStr(1, strEmailHeader, "X-MSMail-Priority:", CompareMethod.Text)
            intHeaderFieldLocation(24) = InStr(1, strEmailHeader, "X-Mailer:", CompareMethod.Text)
            intHeaderFieldLocation(25) = InStr(1, strEmailHeader, "X-RCPT-TO:", CompareMethod.Text)

            ' Sentinels: when no field is found, intCurrentLB stays 99999999 and intCurrentUB
            ' stays 0.
            intCurrentLB = 99999999
            intCurrentUB = 0
            Dim intHeaderCounter As Integer
            'get lower bound of header
            For intHeaderCounter = 0 To 25
                ' Zero means a field was not found, so zeros are skipped. For example, positions
                ' Date 1, To 20 and Subject 40 give a lower bound of 1.
                If intCurrentLB > intHeaderFieldLocation(intHeaderCounter) And intHeaderFieldLocation(intHeaderCounter) <> 0 Then intCurrentLB = intHeaderFieldLocation(intHeaderCounter)
            Next intHeaderCounter
            'get upper bound of header
            For intHeaderCounter = 0 To 25
                ' The upper bound is the start of the last field name found, not the end of its
                ' line. With the same example it is 40.
                If intCurrentUB < intHeaderFieldLocation(intHeaderCounter) And intHeaderFieldLocation(intHeaderCounter) <> 0 Then intCurrentUB = intHeaderFieldLocation(intHeaderCounter)
            Next intHeaderCounter
            Return True
        End If
    End Function
    Public Function getHeaderWicketTOField(ByVal intStart As Integer, ByVal strHeader As String, ByVal strRemoteDomain As String, ByVal strLocalDomain As String, ByRef strRemoteUsers() As String) As Boolean
        If VerifyPassword() Then
            Dim j As Integer
            Dim AlreadyExists As Boolean
            Dim galrozaStringFunctions As New Functions
            Dim intEnd As Integer
            Dim strEmailAddress As String
            Dim intClientRemoteToNumberLimit As Integer

            Do While intStart <> 0 And strRemoteDomain <> ""
                ' Searching from just past the previous "<" moves the scan forward to the next
                ' bracketed address.
                intStart = InStr(intStart, strHeader, "<", CompareMethod.Binary)
                If intStart = 0 Then Exit Do
                intStart = intStart + 1
                intEnd = InStr(intStart, strHeader, ">", CompareMethod.Binary)
                If intEnd = 0 Then getHeaderWicketTOField = False : Exit Do
                ' The address text between the brackets, excluding both brackets.
                strEmailAddress = Mid$(strHeader, intStart, intEnd - intStart)

                If InStr(1, LCase(strEmailAddress), "@" & LCase(strRemoteDomain)) Then
                    AlreadyExists = False
                    ' Checks every stored entry, including the next free slot, against the
                    ' rewritten form, so a recipient that appears twice is stored once.
                    For j = 0 To intClientRemoteToNumberLimit
                        If LCase(strRemoteUsers(j)) = LCase((Left$(strEmailAddress, InStr(1, strEmailAddress, "@")) & LCase(strLocalDomain))) Then
                            AlreadyExists = True
                        End If
                    Next j
                    If AlreadyExists = False Then
                        ' Keeps everything up to and including the "@", so the local domain can be
                        ' appended directly.
                        strEmailAddress = Left$(strEmailAddress, InStr(1, LCase(strEmailAddress), "@" & LCase(strRemoteDomain)))
                        strEmailAddress = strEmailAddress & strLocalDomain
                        If galrozaStringFunctions.ValidateEmailaddress(strEmailAddress, True) = False Then
                            strRemoteUsers(intClientRemoteToNumberLimit) = LCase(galrozaStringFunctions.FixEmailAddress(strRemoteUsers(intClientRemoteToNumberLimit), False))
                            If galrozaStringFunctions.ValidateEmailaddress(strEmailAddress, True) = False Then
                                strRemoteUsers(intClientRemoteToNumberLimit) = 1
                            Else
                                intClientRemoteToNumberLimit = intClientRemoteToNumberLimit + 1
                            End If
                        Else
                            strRemoteUsers(intClientRemoteToNumberLimit) = strEmailAddress
                            intClientRemoteToNumberLimit = intClientRemoteToNumberLimit + 1
                        End If
                    End If
                End If
                intEnd = intStart
            Loop
            getHeaderWicketTOField = True
        End If
    End Function
    Public Function getHeaderWicketFROMField(ByRef intStart As Integer, ByRef strOffSet As Integer, ByVal strHeader As String) As String
        'Returns the from field from the standard email header
        'Looks from the beginning of the header for the first from field

        If VerifyPassword() Then

            Dim strEmailAddress As String
            intStart = InStr(1, strHeader, "Return-Path:", CompareMethod.Text)
            If intStart <> 0 Then
                intStart = InStr(intStart, strHeader, "<", CompareMethod.Text)
                ' The "<" must come before the first line feed after the Return-Path label. When
                ' there is no line feed at all, that InStr returns 0, so any match is discarded.
                If intStart > InStr(InStr(1, strHeader, "Return-Path:", CompareMethod.Text) + 12, strHeader, vbLf, CompareMethod.Text) Then
                    intStart = 0
                End If
                If intStart > strOffSet Then intStart = 0
            End If

            If intStart = 0 Then
                ' This search uses Binary comparison, so unlike the Return-Path lookup it only
                ' matches "From:" with exactly that case.
                intStart = InStr(strHeader, "From:", CompareMethod.Binary)
                If intStart <> 0 Then
                    intStart = InStr(intStart, strHeader, "<", CompareMethod.Text)
                    ' The "<" must come before the next colon after the From label. A later colon
                    ' normally belongs to the following header line.
                    If intStart > InStr(InStr(strHeader, "From:", CompareMethod.Binary) + 6, strHeader, ":", CompareMethod.Text) Then
                        intStart = 0
                    End If
                End If
                If intStart > strOffSet Then intStart = 0
            End If

            If intStart <> 0 Then
                ' Skips the "<" itself.
                intStart = intStart + 1

                Dim intEnd As Integer
                intEnd = InStr(intStart, strHeader, ">", CompareMethod.Text)
                ' When the line ends before a ">", the end is pulled back to one before the line
                ' feed. That also drops the CR of a CRLF ending.
                If intEnd > InStr(intStart, strHeader, vbLf, CompareMethod.Text) Then intEnd = InStr(intStart, strHeader, vbLf, CompareMethod.Text) - 1
                ' Nothing is extracted when no ">" was found, or when no line feed follows the
                ' address.
                If intEnd And intStart < intEnd Then strEmailAddress = Mid$(strHeader, intStart, intEnd - intStart)
            End If

            getHeaderWicketFROMField = strEmailAddress
        End If

    End Function
    ''' <summary>
    ''' Acts only when longLStart is 0 on entry, finding "From:" in strHeaderCopy and scanning from
    ''' just after "From: " to the first CR or LF. Positions are computed in strHeaderCopy but the
    ''' text is cut from strMsg, so both must share the same header layout. The loop variables are
    ''' Short, so positions beyond 32767 overflow.
    ''' </summary>
    Function getDirectHeaderFROMField(ByRef longLStart As Integer, ByRef strHeaderCopy As String, ByRef strFromAddress As String, ByRef strMsg As String)
        If VerifyPassword() Then
            getDirectHeaderFROMField = False
            If longLStart = 0 Then
                longLStart = InStr(1, strHeaderCopy, "From:", CompareMethod.Text)
                Dim longHLen As Short
                Dim longHEnd As Short
                For longHLen = longLStart + Len("From: ") To longLStart + Len(Mid(strHeaderCopy, longLStart + Len("From: "), InStr(longLStart + Len("From: "), strHeaderCopy, Chr(13), CompareMethod.Text)))
                    If AscW(Mid$(strHeaderCopy, longHLen, 1)) = 13 Or AscW(Mid$(strHeaderCopy, longHLen, 1)) = 10 Then
                        ' On success, longLStart is left at the first character of the address
                        ' text. For "From: x@y" followed by CRLF, longLStart is 7, longHEnd is 10,
                        ' and the result is "x@y".
                        longLStart = longLStart + Len("From: ")
                        longHEnd = longHLen
                        ' Values of one character or fewer are not accepted, so the scan continues
                        ' to the next line break.
                        If longHEnd - longLStart > 1 Then
                            strFromAddress = Mid$(strMsg, longLStart, longHEnd - longLStart)
                            getDirectHeaderFROMField = True
                            Exit For
                        End If
                    End If
                Next longHLen
            End If
        End If
    End Function
    Public Function getDirectHeaderTOField(ByVal strHeader As String, ByRef strRemoteUsers() As String, ByVal strRemoteDomain As String) As Boolean
        If VerifyPassword() Then
            Dim intStart As Integer
            Dim EndDelimFound As Boolean = False
            Dim strToLine As String
            intStart = InStr(1, vbLf & strHeader.ToUpper, vbLf & "To:".ToUpper, CompareMethod.Text)
            Dim c As Integer
            Dim i As Integer
            Dim j As Integer
            For c = intStart + Len("To:") To intStart + Len(Mid$(strHeader, intStart + Len("To:"), InStr(intStart + Len("To:"), strHeader, Chr(13), CompareMethod.Text)))
                If AscW(Mid$(strHeader, c, 1)) = 13 Or AscW(Mid$(strHeader, c, 1)) = 10 Then
                    ' Skips the three characters of "To:" and stops before the line break.
                    strToLine = Mid$(strHeader, intStart + 3, c - (intStart + 3))
Again:
                    For i = 1 To Len(strToLine)
                        If Mid$(strToLine, i, 1) = "," Or Mid$(strToLine, i, 1) = ";" Then
                            ' The recipient before the delimiter is stored in slot j. The text
                            ' after the delimiter becomes the new line to scan.
                            strRemoteUsers(j) = Trim(Mid$(strToLine, 1, i - 1))
                            strToLine = Right(strToLine, Len(strToLine) - i)
                            If InStr(1, strRemoteUsers(j), "@" & LCase(strRemoteDomain), CompareMethod.Text) Then
                                ' j only advances for matching recipients, so a rejected slot is
                                ' cleared and reused by the next one.
                                j = j + 1
                            Else
                                strRemoteUsers(j) = ""
                            End If
                        End If
                        ' The last recipient, which has no trailing delimiter, is taken once i
                        ' reaches the end of the remaining text.
                        If i = Len(strToLine) Then
                            strRemoteUsers(j) = Trim(strToLine)
                            If InStr(1, strRemoteUsers(j), "@" & LCase(strRemoteDomain), CompareMethod.Text) = 0 Then strRemoteUsers(j) = ""
                            EndDelimFound = True
                            GoTo EndTo
                        End If
                    Next i
                    If Len(strToLine) = 0 Then
                        EndDelimFound = True
                        GoTo EndTo
                    End If
                    ' Rescans the shortened line from its start until it is used up.
                    GoTo Again
                End If
EndTo:
                If EndDelimFound = True Then Exit For
            Next c
            getDirectHeaderTOField = True
        End If
    End Function
#End Region
#Region "Response Handling"
    ''' <summary>
    ''' Waits, while pumping Windows messages, until strResponse(index) contains CRLF "." CRLF,
    ''' which is the end marker of a POP3 multi-line reply. This method only reads the array, so its
    ''' contents must change elsewhere while DoEvents runs.
    ''' </summary>
    Public Function GetResponse(ByRef MsgSize As Integer, ByRef strResponse() As String, ByVal index As Short, ByVal intPOPTimeOut As Integer) As Boolean
        If VerifyPassword() Then
            Dim j As Integer
            Dim startSecs As Single
            Dim SecsPast As Single
            j = 0
            startSecs = dblRealTimer
            ' Integer snapshot of the seconds counter for the deadline below. For example, j = 50
            ' with a timeout of 30 gives up once the counter reaches 80, returning without setting
            ' the result to True.
            j = dblRealTimer

            Do While Len(strResponse(index)) = 0 And System.Math.Abs(SecsPast) > intPOPTimeOut
                SecsPast = dblRealTimer - startSecs
                If SecsPast < 0 Then
                    startSecs = dblRealTimer
                End If
                System.Windows.Forms.Application.DoEvents()
            Loop
            Do While InStr(1, strResponse(index), ControlChars.CrLf & "." & ControlChars.CrLf, CompareMethod.Binary) = 0
                System.Windows.Forms.Application.DoEvents()
                If dblRealTimer >= j + intPOPTimeOut Then Exit Function
            Loop
            GetResponse = True
        End If
    End Function
    ''' <summary>
    ''' Turns a STAT reply into its message-count text. "+OK 2 320" gives "2 ", which includes the
    ''' trailing space, and "+OK 0 0" gives "0". A reply with no space after the count, such as "+OK
    ''' 2", gives "", which Val reads as 0. Any reply that is not +OK gives "-1".
    ''' </summary>
    Public Function ReadNumOfMsgsResponse(ByVal strResponse As String) As String
        Dim tempString As String
        If VerifyPassword() Then
            If Trim(Left$(strResponse, 3)) = "+OK" Then 'SUCCESS
                'Returns the number of messages
                Dim dblNumOfMsgs As Double
                ' Only the three characters after "+OK" are tested here, so this is just a check
                ' that the count is positive. The full number is taken from the space-delimited
                ' text below.
                dblNumOfMsgs = Val(Mid$(strResponse, 4, 3))
                If dblNumOfMsgs <= 0 Then
                    Return 0
                End If
                tempString = Mid$(strResponse, InStr(1, strResponse, " ") + 1)
                tempString = Mid$(tempString, 1, InStr(1, tempString, " "))
                Return tempString
            Else
                'Failed
                Return "-1"
            End If
        End If
    End Function
    ''' <summary>
    ''' Sends LIST for one message and returns its size in octets. For example, "+OK 3 1520" gives
    ''' 1520: the text after the first space is "3 1520", and the text after the next space is
    ''' "1520". A reply of just "+OK" gives 0, and any send, receive or status failure gives -2.
    ''' </summary>
    Public Function MsgSize(ByVal intMsgNumber As Integer, Optional ByRef strMessage As String = "") As Int32
        If VerifyPassword() Then
            'Asks the server for the size of the message, -2 is returned when it is not available
            If SendData("LIST" & " " & Trim(Str(intMsgNumber)) + ControlChars.CrLf, strMessage) Then
                Dim strResponse As String
                strResponse = RetrieveData(False, 30, strMessage)
                'When Response is nothing the connection timed out or something went wrong
                If strResponse <> "" Then
                    If isCode("+OK", strResponse, True, strMessage) Then
                        Dim strScratch As String
                        Dim scratch As String
                        If Trim(Left$(strResponse, 3)) = "+OK" Then ' Success
                            ' A reply of exactly "+OK" leaves nothing after the status, so the
                            ' size is reported as 0.
                            scratch = Mid$(strResponse.Trim, 4, 3)
                            If scratch = "" Then Return 0
                            If strResponse.Trim().Length > 5 Then
                                strScratch = Mid$(strResponse, InStr(1, strResponse, " ") + 1)
                                'The size follows the message number
                                strScratch = Mid$(strScratch, InStr(1, strScratch, " ") + 1).Trim()
                                Return Val(strScratch)
                            End If
                        End If
                    End If
                End If
            End If
            'error code
            Return -2
        End If
    End Function
#End Region
#Region "Error Handling"
    ''' <summary>
    ''' Compares only the first three characters of the expected code and the reply. For example,
    ''' "+OK" against "-ERR ..." compares "+OK" with "-ER" and fails. An empty reply always fails.
    ''' strError is written only when boolSendError is True; otherwise a mismatch returns False
    ''' silently.
    ''' </summary>
    Public Function isCode(ByVal strCode As String, ByVal strResponse As String, ByVal boolSendError As Boolean, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            If Left$(strCode, 3) <> Left$(strResponse, 3) Then 'ERROR
                If boolSendError = True Then
                    strError = "This error was returned from the POP Server: " & strResponse
                    isCode = False
                End If
            Else
                isCode = True
            End If
        End If
    End Function
#End Region
#Region "Skipping messages"
    ''' <summary>
    ''' First reads and discards whatever is already waiting on the socket. It then sends NOOP to
    ''' check the connection is alive. A receive timeout on the NOOP reply still counts as success,
    ''' and so does a failed send. The receive timeout is left at longTimeout seconds, replacing the
    ''' one Logon set; for example, FlushTCP(10) leaves 10000 ms.
    ''' </summary>
    Public Function FlushTCP(ByVal longTimeout As Long, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            Dim Retmesg As String
            ' ReceiveTimeout is in milliseconds, so the drain loop ends almost as soon as nothing
            ' more is pending. The exception that ends it is swallowed below.
            TcpClient.ReceiveTimeout = 2
            Try
                While RetrieveData(False, 30) <> ""
                    System.Windows.Forms.Application.DoEvents()
                End While
            Catch ex As Exception

            End Try
            TcpClient.ReceiveTimeout = longTimeout * 1000
            Dim intI As Integer = 1
            Dim hasTimeout As Boolean
            If SendData("NOOP" + ControlChars.CrLf) Then
                Retmesg = RetrieveData(False, 30, , hasTimeout)
                If hasTimeout = True Then
                    Return True
                Else
                    If isCode("+OK", Retmesg, False, strError) = False Then
                        ' This replaces the server reply that isCode just stored with the
                        ' description from the VB Err object.
                        strError = "Ping Error: " & Err.Description
                        Return False
                    Else
                        Return True
                    End If
                End If
            Else
                Return True
            End If
        End If
    End Function
#End Region
#Region "Messages Handling"
    ''' <summary>
    ''' Appends strMail to StartupPath\filename.msg, with a dump line before it and a separator line
    ''' after it. When that file already exists, a random number from 1 to 1000 is added to the name
    ''' through Str, which adds a leading space: "dump" becomes for example "dump 5". Because
    ''' filename is ByRef, the caller sees the new name. Any file error returns False.
    ''' </summary>
    Private Function WriteErrortoLog(ByRef strMail As String, ByRef filename As String) As Boolean

        On Error GoTo DirectErr
        'if another temp file is there then save it
        If Dir(System.Windows.Forms.Application.StartupPath & "\" & filename & ".msg") <> "" Then 'if name exists then
            Randomize(Microsoft.VisualBasic.DateAndTime.Timer)
            filename = filename & Str(Int((Rnd() * 1000) + 1))
        End If

        ' Uses fixed file number 9, so it cannot run at the same time as other code using that
        ' number.
        FileOpen(9, System.Windows.Forms.Application.StartupPath & "\" & filename & ".msg", OpenMode.Append)
        PrintLine(9, "Mail Dump on: " & Str(Today.ToOADate) & " " & Str(TimeOfDay.ToOADate)) 'print day andtime
        PrintLine(9, strMail)
        PrintLine(9, "----------------------------------------------------")
        FileClose(9)

        Return True

DirectErr:
        Return False

    End Function
    ''' <summary>
    ''' Sends UIDL through the given POP instance and collects the unique ID of each listed message.
    ''' The status check runs on this instance, so both instances must pass VerifyPassword. The
    ''' array grows by one per line and is filled from index 0.
    ''' </summary>
    Public Function GetMessageIDs(ByRef POP As POPMail, ByRef strMessageID() As String, ByRef strError As String) As Boolean
        If POP.SendData("UIDL" & ControlChars.CrLf, strError) Then
            Dim strResponse As String
            Dim hasTimeout As Boolean
            strResponse = POP.RetrieveData(True, 30, strError, hasTimeout)
            If hasTimeout = True Then
                Exit Function
            End If
            If isCode("+OK", strResponse, True, strError) Then
                If strResponse IsNot Nothing Then
                    Dim strArray() As String = strResponse.Trim().Split(ControlChars.CrLf)
                    Dim i As Integer
                    Dim j As Integer = 0
                    ' Skips the first element, which holds the +OK status, and the last one. For
                    ' each line in between, the text after the first space is kept: "1 abc" gives
                    ' "abc".
                    For i = 1 To strArray.Length - 2
                        ReDim Preserve strMessageID(j)
                        strMessageID(j) = Mid(strArray(i), InStr(strArray(i), " ") + 1).Trim()
                        j = j + 1
                    Next i
                    GetMessageIDs = True
                End If
            End If
        End If
    End Function
    Public Function FindMessageID(ByVal strMessageID As String, ByVal strMessageIDs() As String) As Integer
        Dim intkey As Integer = -1
        Try
            ' Array.IndexOf throws when the array is Nothing; the exception is swallowed, so the
            ' result is -1, the same as for an ID that is not found.
            intkey = Array.IndexOf(strMessageIDs, strMessageID)
        Catch ex As Exception
        End Try
        Return intkey
    End Function

    ''' <summary>
    ''' Downloads every message in the mailbox. With boolLogon set, it opens its own session on port
    ''' 110; otherwise it reuses this instance's open connection after an RSET. It then
    ''' authenticates, counts, flushes and fetches messages 1 to n in order through DownloadMessage
    ''' on the same session. Results are appended to strMessages. The first failure stops the run
    ''' with False, and an empty mailbox also returns without True.
    ''' </summary>
    Public Function DownloadMessages(ByVal strServer As String, ByVal strUsername As String, ByVal strPassword As String, ByVal intTimeout As Integer, ByRef strMessages() As String, ByVal boolRemove As Boolean, Optional ByRef strError As String = "", Optional ByVal boolLogon As Boolean = False, Optional ByRef progressMessage As System.Windows.Forms.ProgressBar = Nothing) As Boolean
        If VerifyPassword() Then
            Dim strTemp As String
            Dim POP As New POPMail
            Dim intTempCount As Integer
            Dim intError As Integer
            Dim intMessageCounter As Integer
            Dim intLastMessageCount As Integer
            POP.strClassPassword = "--GALROZA--"
            intLastMessageCount = 0
            intError = 0
            'No user-defined timeout
            If Val(intTimeout) <= 0 Then intTimeout = "30"
            If boolLogon = True Then
                If POP.Logon(strServer, 110, Val(intTimeout), strError, intError) = False Then Exit Function
            Else
                ' Reuses this instance and its connection. RSET clears any deletion marks left
                ' from earlier work in the session.
                POP = Me
                Reset()
            End If
            'Authenticate
            If POP.Authenticate(strUsername, strPassword, strError) = False Then
                POP.Logoff()
                Exit Function
            End If
            'MsgCount
            If POP.MsgCount(intLastMessageCount, strError) = False Then
                POP.Logoff()
                Exit Function
            End If
            If intLastMessageCount <= 0 Then
                If boolLogon = True Then
                    POP.Logoff()
                End If
                Exit Function
            End If

            'Check the receive buffer is empty
            If POP.FlushTCP(10) = False Then
                POP.Logoff()
                strError = "Unable to clear buffer for: " & strServer
                Exit Function
            End If
            strError = ""
            'Get Individual messages
            intMessageCounter = 0
            If progressMessage IsNot Nothing Then
                ' The bar's Value is only incremented, never reset, so the caller should start it
                ' at 0 for it to stay within Maximum.
                progressMessage.Maximum = intLastMessageCount
            End If
            For intTempCount = 1 To intLastMessageCount

                'reset strtemp
                strTemp = ""
                ' Passing False and the shared POP instance makes DownloadMessage skip its own
                ' logon and work on this session.
                If DownloadMessage(strServer, strUsername, strPassword, intTimeout, intTempCount, strTemp, boolRemove, False, POP, strError) = True Then
                    ReDim Preserve strMessages(intMessageCounter)
                    strMessages(intMessageCounter) = strTemp
                    intMessageCounter = intMessageCounter + 1
                Else
                    DownloadMessages = False
                    If boolLogon = True Then POP.Logoff()
                    Exit Function
                End If
                If progressMessage IsNot Nothing Then
                    progressMessage.Value = progressMessage.Value + 1
                End If
            Next intTempCount
            If boolLogon = True Then
                POP.Logoff()
            End If
            Return True
        End If
    End Function


    ''' <summary>
    ''' Fetches one message by number. When no session is passed, it creates an instance and logs on
    ''' itself; because POP is ByRef, the caller receives that instance. The flow is: size via LIST,
    ''' buffer flush, RETR, then removal of the first line. The message is deleted if requested, and
    ''' the session is logged off only when this method opened it.
    ''' </summary>
    Public Function DownloadMessage(ByVal strServer As String, ByVal strUsername As String, ByVal strPassword As String, ByVal intTimeout As Integer, ByRef intMessageNum As Integer, ByRef strMessage As String, ByVal boolRemove As Boolean, Optional ByVal boolLogon As Boolean = False, Optional ByRef POP As POPMail = Nothing, Optional ByRef strError As String = "") As Boolean

        If VerifyPassword() Then
            Dim intSizeOfMessage As Integer
            Dim intError As Integer
            Dim intMessageCount As Integer
            Dim strTemp As String
            Dim hasTimeout As Boolean

            If POP Is Nothing Then
                POP = New POPMail
                ' A newly created instance has no connection, so logging on is forced whatever the
                ' caller passed.
                boolLogon = True
            End If

            POP.strClassPassword = "--GALROZA--"

            intError = 0
            'No user-defined timeout
            If Val(intTimeout) <= 0 Then intTimeout = "30"

            If boolLogon = True Then
                If POP.Logon(strServer, 110, Val(intTimeout), strError, intError) = False Then Exit Function
                'Authenticate
                If POP.Authenticate(strUsername, strPassword, strError) = False Then
                    POP.Logoff()
                    Exit Function
                End If
                'MsgCount
                If POP.MsgCount(intMessageCount, strError) = False Then
                    POP.Logoff()
                    Exit Function
                End If

                'Check the receive buffer is empty
                If POP.FlushTCP(10) = False Then
                    POP.Logoff()
                    strError = "Unable to clear buffer for: " & strServer
                    Exit Function
                End If
                strError = ""
            End If
            'GetMessage Size
            intSizeOfMessage = POP.MsgSize(intMessageNum, strError)
            ' -2 means the LIST exchange itself failed, so the session is closed. A size of -1 or
            ' 0 only fails this message and leaves the session open, so a caller looping over
            ' messages can stop or continue.
            If intSizeOfMessage = -2 Then
                Console.WriteLine("Unable to download message size for message " & Str(intMessageNum) & strServer)
                Try
                    strError = "Connection terminated during download of message size stage to: " & strServer
                Catch ex As Exception

                End Try
                POP.Logoff()
                Exit Function
            ElseIf intSizeOfMessage = -1 Or intSizeOfMessage = 0 Then
                Try
                    strError = "Connection terminated during download of message size stage to: " & strServer & " , skipping message"

                Catch ex As Exception

                End Try
                Exit Function
            End If

            strTemp = ""
            'Clear out the receive handler
            If POP.FlushTCP(10) = False Then
                strError = "Unable to clear buffer for: " & strServer
                POP.Logoff()
                Exit Function
            End If

            'Send retrieve command
            POP.SendData("RETR" & " " & Trim(Str(intMessageNum)) & ControlChars.CrLf)
            'GetMessage

            Try
                strMessage = POP.RetrieveData(True, 30, strError, hasTimeout)
                If hasTimeout = True Then
                    Console.WriteLine("Unable to download a message from " & strServer)
                    POP.Logoff()
                    Exit Function
                End If
            Catch ex As Exception
                Console.WriteLine("Unable to download a message from " & strServer)
                POP.Logoff()
                Exit Function
            End Try

            If Trim(strMessage) = "" Then

            Else
                If InStr(1, strMessage, "+OK", CompareMethod.Text) Then
                    ' Drops everything up to the first CRLF, which is the status line. For
                    ' example, "+OK 120 octets" followed by CRLF and then the body leaves just the
                    ' body.
                    strMessage = Mid$(strMessage, InStr(1, strMessage, vbCrLf, CompareMethod.Binary) + Len(vbCrLf))
                    DownloadMessage = True
                End If
                ' Deletion and logoff happen whenever the reply is non-blank, whether or not "+OK"
                ' was found in it.
                If boolRemove = True Then
                    POP.DeleteMsg(intMessageNum)
                End If
                If boolLogon = True Then
                    POP.Logoff()
                End If
            End If

        End If
    End Function
    ''' <summary>
    ''' Sends DELE, in lowercase, which POP3 accepts because its command keywords are
    ''' case-insensitive. The server only marks the message here; it is removed when Logoff sends
    ''' QUIT, and Reset or an ungraceful close drops the mark.
    ''' </summary>
    Public Function DeleteMsg(ByVal intmsg As Integer, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            'Code to remove the message from the POP3 server
            If SendData("dele" & " " & Trim(Str(intmsg)) & ControlChars.CrLf, strError) Then
                DeleteMsg = isCode(RetrieveData(False, 30), "+OK", True, strError)
            Else
                DeleteMsg = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Sends RSET, which tells the server to unmark every message flagged by DeleteMsg in this
    ''' session.
    ''' </summary>
    Public Function Reset(Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            If SendData("rset" & ControlChars.CrLf, strError) Then
                Reset = isCode(RetrieveData(False, 30), "+OK", True, strError)
            Else
                Reset = False
            End If
        End If
    End Function
#End Region
    ''' <summary>
    ''' The seconds counter starts running when the object is created. The 10-second keep-alive
    ''' stays off until TurnOnKeepAlive is called.
    ''' </summary>
    Sub New()
        tmrRealTimer.Interval = 1000
        tmrRealTimer.Start()
        tmrKeepAlive.Interval = 10000
        tmrKeepAlive.Stop()
    End Sub
End Class
