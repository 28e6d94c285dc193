Imports System.Text
Imports System.Net.Sockets


Namespace Priritia.IO.Network
'Contains the functions relevant to communication 
'Use this as a reference class
Public Class Communication

    Private strAppName As String = "Network Communcation"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    'Formats the placeholder message if Client Code Class password fails
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    Public Function ClientConnect(ByRef tcpClient As TcpClient, ByVal strServerAddress As String, ByVal intPort As Integer, Optional ByRef strMessage As String = "") As Boolean
        'Connect to a specified server
        'This is called to connect to a specified server
        'In this program ClientConnect("www.google.com",80)
        If VerifyPassword() = True Then
            Try
                'Create a client connection
                tcpClient.Connect(strServerAddress, intPort)
                ClientConnect = True
            Catch ex As Exception
                ' Return the message if we have an issue
                strMessage = ex.Message
                ClientConnect = False
                Exit Function
            End Try
        End If

    End Function 'Connect

    Public Function ClientDisconnect(ByRef tcpClient As TcpClient) As Boolean
        'Disconnect Client from server
        'This is called to close the connectionto the serevr
        'In this program ClientDisconnect(tcpClient)
        If VerifyPassword() = True Then
            Try
                'Close the TCPClient Stream
                tcpClient.GetStream.Close()
                tcpClient.Close()
                ClientDisconnect = True
            Catch ex As Exception
                tcpClient.Close()
                ClientDisconnect = False
                Exit Function
            End Try
        End If

    End Function 'Disconnect

    Public Function GetData(ByRef tcpClientLocal As TcpClient, ByRef strResult As String, Optional ByVal longBytesExpected As Long = -1, Optional ByRef longBytesReceived As Long = 0) As Boolean
        'Gets data from the connected server. Append is a list of server specific 
        'This is called to get data fromthe server after requests have been sent
        'In the ASP Class GetData(request.ctx,html,EndOfHeader(html))
        Dim nBytes As Integer
        Dim byteResponse() As Byte
        Dim sout As String
        Dim tmOldTimer As Integer

        If VerifyPassword() = True Then

            strResult = ""
            ReDim byteResponse(1024)
            sout = vbNullString

            If longBytesExpected = -1 Then longBytesExpected = 999999999999999999

            tmOldTimer = CInt(Timer + tcpClientLocal.ReceiveTimeout / 1000)

            While InStr(sout, vbCrLf, CompareMethod.Text) = 0 And longBytesReceived < longBytesExpected
                'at this point, we received at least part of the reply
                If Timer > tmOldTimer Then
                    GetData = False
                    Exit While
                Else
                    Try
                        nBytes = tcpClientLocal.GetStream.Read(byteResponse, 0, byteResponse.Length)

                        If nBytes = 0 Then
                            GetData = False
                            Exit While
                        Else
                            tmOldTimer = CInt(Timer + tcpClientLocal.ReceiveTimeout / 1000)
                        End If
                    Catch ex As Exception
                        GetData = False
                        Exit While
                    End Try
                End If

                'add this to the string of info received
                sout = sout & Encoding.Default.GetString(byteResponse, 0, nBytes)
                longBytesReceived = longBytesReceived + nBytes
                'put value into string
                strResult = sout
                GetData = True

            End While

        End If

    End Function 'GetData

    Public Function Size(ByVal bytes() As Byte) As Integer
        'Establish the size of the available data
        Try
            Size = bytes.Length
        Catch ex As Exception
        End Try
    End Function

    Public Function Size(ByVal str As String) As Integer
        'Establish the size of the available data
        Try
            Size = Encoding.Default.GetBytes(str).Length
        Catch ex As Exception
        End Try
    End Function

    Public Function SendData(ByRef tcpClientLocal As TcpClient, ByVal strData As String, Optional ByVal boolSendCrLF As Boolean = False, Optional ByRef strError As String = "") As Boolean
        'Send data to server.
        'This is called to send information to the server from the 
        'client. In this case it is used to send headers and data 
        'after the page has already been requested.
        'In the asp code SendData(request.ctx,strData)
        'strData is guranteed to be new line terminated by ASP
        'module.
        If VerifyPassword() = True Then

            Try
                'Write message to server
                If tcpClientLocal.GetStream.CanWrite = True Then
                    Dim byteRequest() As Byte
                    If boolSendCrLF = False Then
                        byteRequest = Encoding.Default.GetBytes(strData)
                    Else
                        byteRequest = Encoding.Default.GetBytes(strData & vbCrLf)
                    End If
                    'Send the string as a byte array
                    tcpClientLocal.GetStream.Write(byteRequest, 0, byteRequest.Length)
                Else
                    Return False
                End If

            Catch ex As Exception
                ' Return the message if we have an issue
                strError = ex.ToString
                Return False
            End Try

            Return True
        End If
    End Function 'SendData

    Public Function isCode(ByVal strCode As String, ByVal strServerResponse As String, ByRef strActualCode As String) As Boolean
        'Returns the actual code in the string (the first chracter to the first space) and compares it to the
        'strCode to see if it is the same.
        If VerifyPassword() = True Then
            strActualCode = Left(strServerResponse, 4)
            If Trim(Left(strCode, 4)) <> Trim(strActualCode) Then
                isCode = False
                Exit Function
            Else
                isCode = True
            End If
        End If
    End Function

    Public Function ASCIIKey2Chr(ByVal strChr As String) As String
        'Converts a string to an alphanumaric space delimited series of keys
        If VerifyPassword() = True Then
            Dim i As Integer
            Dim strTMP As String
            For i = 1 To Len(strChr)
                strTMP = strTMP + Trim(Str(Asc((Mid(strChr, i, 1))))) + " "
            Next i
            ASCIIKey2Chr = strTMP
        End If
    End Function

    Public Function ChrKey2ASCII(ByVal strASCII As String) As String
        'Converts an alphanumaric space delimited series of keys to a string
        If VerifyPassword() = True Then
            Dim tmpChar As String = ""
            Dim strChr As String
            Dim strTMP As String = ""
            Dim i As Integer
            strChr = ""
            For i = 1 To Len(strASCII)
                tmpChar = Mid(strASCII, i, 1)
                If tmpChar = " " Then
                    strTMP = Chr(Val(strTMP))
                    strChr = strChr + strTMP
                    strTMP = ""
                Else
                    strTMP = strTMP + tmpChar
                End If
            Next i
            'If there are any digits left in strTMP, 
            'add it to the converted string.
            If strTMP <> "" Then
                strTMP = Chr(Val(strTMP))
                strChr = strChr + strTMP
            End If
            ChrKey2ASCII = strChr

        End If
    End Function

End Class
End Namespace
