' TCP client wrapper around a single shared Socket field. Every connect, disconnect, send, receive
' and conversion call first checks that the public strClassPassword equals a fixed private value,
' so callers must set it before use. ClientConnect resolves the server and creates a new socket
' with the stored timeout. GetData and SendData then use that socket, converting text with
' Encoding.Default. The helpers at the end turn characters into space-separated character codes
' and back.
Imports System.Math
Imports System.Net.Sockets
Imports System.Text
Imports System.Net
Namespace Priritia.IO.Network
Public Class Sockets
    Private strAppName As String = "Network Socket Communcation"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    Public socket As Socket
    ''' <summary>
    ''' Send and receive timeout in milliseconds. It is applied to each new socket in ClientConnect
    ''' and again before each GetData or SendData.
    ''' </summary>
    Private intTimeOut As Integer = 30000

    Public Property intTimeOutSeconds() As Integer

        Get
            ' Converts milliseconds to seconds with VB rounding, so 30000 gives 30.
            Return intTimeOut / 1000
        End Get
        Set(ByVal value As Integer)
            ' The new value is applied to the current socket at once, so setting it before
            ' ClientConnect has created a socket throws.
            intTimeOut = value * 1000
            socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeOut, intTimeOut)
            socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.SendTimeOut, intTimeOut)
        End Set
    End Property
    Public Property RemoteIPAddress() As IPAddress

        Get
            ' Valid only while connected; the setter ignores any value.
            Return IPAddress.Parse(CType(socket.RemoteEndPoint, Net.IPEndPoint).Address.ToString)
        End Get
        Set(ByVal value As IPAddress)
        End Set
    End Property
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            Return True
        Else
            ' Err.Raise throws, so a mismatch surfaces to the caller as error 9999 and False is
            ' never returned.
            Err.Raise(9999, strAppName, "Invalid License Code")
            Return False
        End If
    End Function

    Public Function ClientConnect(ByVal strServerAddress As String, ByVal intPort As Integer, Optional ByRef strMessage As String = "") As Boolean
        If VerifyPassword() = True Then
            Try
                ' Only the first resolved address is tried.
                Dim hostInfo As IPHostEntry = System.Net.Dns.Resolve(strServerAddress)

                Dim iep As New IPEndPoint(hostInfo.AddressList(0), intPort)
                ' Any previous connection is closed before the field is replaced.
                If socket IsNot Nothing Then socket.Close()
                socket = New Socket(iep.Address.AddressFamily, SocketType.Stream, ProtocolType.Tcp)

                ' Set timeouts
                socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeOut, intTimeOut)
                socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.SendTimeOut, intTimeOut)

                socket.Connect(iep)

                Return True
            Catch ex As Exception
                ' The failure text goes back through the ByRef argument, and the half-built socket
                ' is closed.
                strMessage = ex.Message
                If socket IsNot Nothing Then socket.Close()
                Return False
            End Try
        End If
    End Function

    Public Function ClientDisconnect() As Boolean
        If VerifyPassword() = True Then
            Try
                ' With no socket this throws, and the catch reports False.
                socket.Close()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function


    ''' <summary>
    ''' Reads until the received text contains CRLF or the byte limit is reached, putting the
    ''' accumulated text in strResult. The ByRef count is added to rather than reset, so a non-zero
    ''' value passed in counts toward the limit.
    ''' </summary>
    Public Function GetData(ByRef strResult As String, Optional ByVal longBytesExpected As Long = -1, Optional ByRef longBytesReceived As Long = 0, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() = True Then
            Try
                ' Check if we are connected
                If socket.Connected = False Then
                    Return False
                Else
                    strResult = ""
                End If

                socket.Blocking = True
                ' The upper bound is 1024, so the buffer holds 1025 bytes per Receive.
                Dim b(1024) As Byte
                Dim myStr As String = Nothing
                Dim recd As Integer
                If longBytesExpected = -1 Then
                    ' -1 means no limit; this very large value is never reached in practice.
                    longBytesExpected = 999999999999999999
                End If

                ' Set timeouts
                socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeOut, intTimeOut)

                ' Timer is seconds since midnight, so 100.4 plus a 30-second timeout gives a
                ' deadline of 130 after Integer rounding.
                Dim intDeadline As Integer = Timer + intTimeOut / 1000
                Dim testBool As Boolean = False
                ' InStr on the initial Nothing returns 0, so the loop always runs at least once
                ' while under the limit.
                While InStr(myStr, vbCrLf, Microsoft.VisualBasic.CompareMethod.Text) = 0 And longBytesReceived < longBytesExpected
                    If Timer > intDeadline Then
                        GetData = False
                        Exit While
                    End If
                    testBool = False
                    Try
                        recd = socket.Receive(b, b.Length, SocketFlags.None)
                        ' A zero-byte receive means the peer closed the connection.
                        If recd = 0 Then
                            GetData = False
                            Exit While
                        End If
                        ' The deadline restarts after each successful chunk, so it limits idle
                        ' time rather than total time.
                        intDeadline = Timer + intTimeOut / 1000
                    Catch
                        GetData = False
                        Exit While
                    End Try
                    myStr = myStr & Encoding.Default.GetString(b, 0, recd)
                    longBytesReceived = longBytesReceived + recd
                    strResult = myStr
                End While
                ' This Return replaces any False set inside the loop, so a closed or timed-out
                ' read that still got some text reports True.
                If strResult.Length > 0 Then

                    Return True
                Else

                    Return False
                End If
            Catch ex As Exception
                ' Here the function returns its default of False.
                strError = ex.ToString
            End Try
        End If
        
    End Function
    ''' <summary>
    ''' Nothing makes Length throw, and the function then returns 0.
    ''' </summary>
    Public Function Size(ByVal bytes() As Byte) As Integer
        Try
            Return bytes.Length
        Catch ex As Exception

        End Try
    End Function

    Public Function Size(ByVal str As String) As Integer
        Try
            ' Counts bytes under the same Encoding.Default used for sending; Nothing throws inside
            ' GetBytes and gives 0.
            Return Encoding.Default.GetBytes(str).Length
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Sends the text, with an optional trailing CRLF, in one Send call. Returns False if not
    ''' connected or on error, putting the error text in the ByRef argument.
    ''' </summary>
    Public Function SendData(ByVal strData As String, Optional ByVal boolSendCrLF As Boolean = False, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() = True Then
            Try
                ' Check if we are connected
                If socket.Connected = False Then
                    Return False
                Else
                End If

                socket.Blocking = True

                ' Set timeouts
                socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.SendTimeOut, intTimeOut)

                Try
                    Dim sendBytes As [Byte]()
                    If boolSendCrLF = False Then
                        sendBytes = Encoding.Default.GetBytes(strData)
                    Else
                        sendBytes = Encoding.Default.GetBytes(strData & vbCrLf)
                    End If

                    socket.Send(sendBytes, sendBytes.Length, SocketFlags.None)

                Catch ex As Exception
                    Debug.Print(ex.ToString)
                    strError = ex.ToString
                    Return False
                End Try


                Return True
            Catch
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Compares the first four characters of the response with those of strCode, both trimmed. For
    ''' example, "250" against "250 OK" gives an actual code of "250 ", which trims to a match.
    ''' </summary>
    Public Function isCode(ByVal strCode As String, ByVal strServerResponse As String, ByRef strActualCode As String) As Boolean
        If VerifyPassword() = True Then
            strActualCode = Left(strServerResponse, 4)
            If Trim(Left(strCode, 4)) <> Trim(strActualCode) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' Turns each character into its decimal code followed by a space, so "AB" becomes "65 66 ".
    ''' Str adds a leading sign space that Trim removes. Empty input returns Nothing.
    ''' </summary>
    Public Function ASCIIKey2Chr(ByVal strChr As String) As String
        If VerifyPassword() = True Then
            Dim strReturn As String
            Dim i As Integer
            For i = 1 To Len(strChr)
                strReturn = strReturn + Trim(Str(Asc(Mid(strChr, i, 1)))) & " "
            Next
            ASCIIKey2Chr = strReturn
        End If
    End Function

    ''' <summary>
    ''' Inverse of ASCIIKey2Chr: "65 66 " becomes "AB". A final code without a trailing space is
    ''' still converted. An empty or non-numeric token goes through Val as 0 and adds Chr(0).
    ''' </summary>
    Public Function ChrKey2ASCII(ByVal strASCII As String) As String
        If VerifyPassword() = True Then
            Dim strChar As String = ""
            Dim strChr As String = ""
            Dim strTempASCII As Char
            Dim strTempChr As String = ""
            Dim i As Integer

            For i = 1 To Len(strASCII)
                strChar = Mid(strASCII, i, 1)
                If strChar = " " Then
                    strTempASCII = Chr(Val(strTempChr))
                    strTempChr = strTempASCII.ToString
                    strChr = strChr + strTempChr
                    strTempChr = ""
                Else
                    strTempChr = strTempChr + strChar
                End If
            Next
            If strTempChr <> "" Then
                strTempChr = Chr(Val(strTempChr))
                strChr = strChr + strTempChr
            End If

            ChrKey2ASCII = strChr
        End If
    End Function
End Class
End Namespace
