Imports System.Net.Sockets
Imports System.Text

Namespace galvoNix
''' <summary>
''' Network Based Class
''' Handles SOCK_STREAM Network based Operations
''' </summary>
''' <remarks></remarks>
Public Class galrozaNetwork
    Dim strAppName As String = "Network Communcation"
    ''' <summary>
    ''' Must be set to the license value before any other member is called.
    ''' </summary>
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    ''' <summary>
    ''' Every routine below calls this first. A mismatch raises error 9999, so the False return is
    ''' not reached and callers get an exception rather than False.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        'PASSWORD CHECK
        If strClassPassword = strRealPassword Then
            Return True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Client Connect to the Client
    ''' Returns TCP Client OK when all is well, else Error Message
    ''' </summary>
    ''' <param name="tcpClient">TCPClient Object to use For the connection</param>
    ''' <param name="strServerAddress">Calling IP/HostName</param>
    ''' <param name="intPort">Port Number to connect to</param>
    ''' <param name="strMessage">Error (If any) returned in this parameter, Server Message Text (Optional), defaults === blank</param>
    ''' <returns>
    ''' True = OK, 
    ''' False = Connection Error, strMessage = Error Message</returns>
    ''' <remarks></remarks>
    Function ClientConnect(ByRef tcpClient As TcpClient, ByVal strServerAddress As String, ByVal intPort As Integer, Optional ByRef strMessage As String = "") As Boolean
        If VerifyPassword() = False Then Exit Function
        Try
            tcpClient.Connect(strServerAddress, intPort)
            Return True
        Catch ex As Exception 'SOME SORT OF CONNECTION ERROR
            strMessage = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    '''  Disconnects an Open TCP Connection
    ''' </summary>
    ''' <param name="tcpClient">TCPClient Object to use For the connection</param>
    ''' <returns>True= OK, False, not online</returns>
    ''' <remarks></remarks>
    Function ClientDisconnect(ByRef tcpClient As TcpClient) As Boolean
        If VerifyPassword() = False Then Exit Function
        Try
            ' The stream is closed before the client. GetStream throws on a client that is not
            ' connected, which returns False.
            tcpClient.GetStream.Close()
            tcpClient.Close()
            Return True
        Catch ex As Exception 'CONNECTION ERROR
            tcpClient.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Standard TCP/IP Call
    ''' Request Data from the Set Network Location. 
    ''' Returns:
    ''' True = Success = Returned in strResult
    ''' False = Failed
    ''' </summary>
    ''' <param name="tcpClientLocal">Client Connection Established Via tcpConnect</param>
    ''' <param name="strResult">Data Retrieved on Success</param>
    ''' <param name="longBytesExpected">Total Bytes expected to recieve (Only necessary for larger items).  Optional, defaults to -1 </param>
    ''' <param name="longBytesReceived">TOtal Bytes Actually received thus far.  Optional, defaults to 0</param>
    ''' <returns>True/False, True = Verified</returns>
    ''' <remarks></remarks>
    Public Function GetData(ByRef tcpClientLocal As TcpClient, _
                            ByRef strResult As String, _
                            Optional ByVal longBytesExpected As Long = -1, _
                            Optional ByRef longBytesReceived As Long = 0) As Boolean
        If VerifyPassword() = False Then Exit Function
        strResult = ""
        ' VB arrays take an upper bound, so this buffer holds 1025 bytes and each read takes up to
        ' that many.
        Dim getBuffer(1024) As Byte
        Dim sbuf As String = Nothing
        Dim intResult As Integer
        ' -1 means no size limit, so only a CRLF in the received text or the deadline ends the
        ' loop.
        If longBytesExpected = -1 Then longBytesExpected = 999999999999999999
        ' Deadline in seconds since midnight. For example, Timer 100.4 with a ReceiveTimeout of
        ' 5000 ms gives 105.4, stored as 105. A ReceiveTimeout of 0 puts the deadline at the
        ' current time.
        Dim intTimeOutTime As Integer = DateAndTime.Timer + tcpClientLocal.ReceiveTimeout / 1000

        ' The CRLF test runs over all text received so far, not just the last read, so a CRLF
        ' anywhere ends the loop.
        Do Until (InStr(sbuf, vbCrLf, CompareMethod.Text) <> 0 Or longBytesReceived >= longBytesExpected) 'Wait Until Done, ensure with bytes expected and bytes read
            'Stops the loop on timeout
            If GetData AndAlso DateAndTime.Timer > intTimeOutTime Then Exit Do
            Try 'Read Data from the network stream
                ' Read blocks until data arrives or ReceiveTimeout elapses. An exception ends the
                ' loop, and strResult keeps whatever was read before it.
                intResult = tcpClientLocal.GetStream.Read(getBuffer, 0, getBuffer.Length)
            Catch ex As Exception
                Exit Do
            End Try
            ' A read of 0 bytes, which happens when the peer closes, adds nothing, and the loop
            ' continues until the deadline.
            sbuf = sbuf & Encoding.ASCII.GetString(getBuffer, 0, intResult)
            Console.WriteLine(String.Format("Received: {0}", sbuf))
            Dim myReadBuffer() As Byte = Encoding.ASCII.GetBytes(sbuf)
            Console.WriteLine(String.Format("Bytes Received: {0}", myReadBuffer.Length))

            ' This is the running total of the re-encoded text, not the size of the last read.
            ' ASCII gives one byte per character, so it equals the character count.
            longBytesReceived = myReadBuffer.Length
            strResult = sbuf
            ' The result stays False only when no read completed.
            GetData = True
        Loop
    End Function
    ''' <summary>
    ''' Send Data to the Set Network Location.  Data is assumed to be Text.
    ''' Returns:
    ''' True = Success
    ''' False = Failed
    ''' </summary>
    ''' <param name="tcpClientLocal">TCP Client for Connection</param>
    ''' <param name="strData">Text Data to Send</param>
    ''' <param name="boolSendCrLF">Is Carriage Return/Line Feed Necessary.  Default = False</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Function SendData(ByRef tcpClientLocal As TcpClient, _
                      ByVal strData As String, Optional ByVal boolSendCrLF As Boolean = False) As Boolean
        If VerifyPassword() = False Then Exit Function
        Dim intTimeOutTime As Integer = DateAndTime.Timer + tcpClientLocal.ReceiveTimeout / 1000
        'Send Data
        If tcpClientLocal.GetStream.CanWrite Then
            If tcpClientLocal.ReceiveTimeout > 0 AndAlso DateAndTime.Timer > intTimeOutTime Then Exit Function
            Dim mySendBuffer() As Byte
            If boolSendCrLF = False Then
                mySendBuffer = Encoding.ASCII.GetBytes(strData)
            Else
                mySendBuffer = Encoding.ASCII.GetBytes(strData & vbCrLf)
            End If
            Try
                tcpClientLocal.GetStream.Write(mySendBuffer, 0, mySendBuffer.Length)
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Attempts to Verify that the strCode === A Code From A Server Reply
    ''' Returns:
    ''' True -  The Code is found
    ''' False -  Code Not found
    ''' strActualCode gets the value
    ''' </summary>
    ''' <param name="strCode">Code to Verify</param>
    ''' <param name="strServerResponse">Server Response</param>
    ''' <param name="strActualCode">Code found from Server Response</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Function isCode(ByVal strCode As String, _
                    ByVal strServerResponse As String, ByRef strActualCode As String) As Boolean
        If VerifyPassword() = False Then Exit Function
        ' Both sides are compared by their first four characters, trimmed. For example, strCode
        ' "250 OK" against "250 ready" gives True, and strActualCode is left as the untrimmed "250
        ' ".
        strActualCode = Left(strServerResponse, 4)
        If Trim(Left(strCode, 4)) <> Trim(strActualCode) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Writes each character as its decimal code followed by one space. For example, "AB" gives "65
    ''' 66 ".
    ''' </summary>
    Function ASCIIKey2Chr(ByVal strLicenseKey As String) As String
        If VerifyPassword() = False Then Exit Function
        Dim seq As Integer
        Dim slong As String

        Debug.WriteLine("--> " & strLicenseKey)
        For seq = 1 To Len(strLicenseKey)
            slong = slong & Trim(Str(Asc(Mid(strLicenseKey, seq, 1)))) & " "
        Next
        Debug.WriteLine(slong)
        ASCIIKey2Chr = slong
    End Function
    ''' <summary>
    ''' Reverses the encoding above by turning each space-separated decimal number into its
    ''' character, so "65 66 " or "65 66" both give "AB". Two spaces in a row add a character with
    ''' code 0.
    ''' </summary>
    Function ChrKey2ASCII(ByVal strASCIIKey As String) As String
        If VerifyPassword() = False Then Exit Function
        Dim stemp As String = ""
        Dim tchr As String = ""
        Dim temp As String = ""
        Dim temp2 As String = ""
        Dim seq As Integer
        Dim templen As Integer
        Debug.WriteLine("----> " & strASCIIKey)
        For seq = 1 To Len(strASCIIKey)
            tchr = Mid(strASCIIKey, seq, 1)
            If tchr = " " Then
                temp2 = Chr(CInt(Val(temp2))).ToString
                temp = temp & temp2
                templen = Len(temp)
                Debug.WriteLine(templen.ToString)
                temp2 = ""
            Else
                temp2 = temp2 & tchr
            End If
        Next
        ' Covers input that does not end with a space, where the last number has no space after it
        ' to trigger its conversion.
        If temp2 <> "" Then
            'Do it one last time to get the last number
            temp2 = CStr(Chr(CInt(Val(temp2))))
            temp = temp & temp2
        End If
        ChrKey2ASCII = temp
        Debug.WriteLine(temp)
    End Function
End Class
End Namespace
