' Carries a line-oriented ASCII text exchange over a TcpClient and its NetworkStream, which the
' caller owns and passes by reference. ClientConnect connects and fills in the stream, SendData
' writes text, GetData reads until a CR LF arrives, and ClientDisconnect closes both. isCode
' compares the first four characters of a reply with an expected code. The two shared helpers
' convert text to and from space-separated decimal character codes.
Option Explicit On 
Option Strict On
Imports System
Imports System.Net.Sockets
Imports System.Text

Namespace eltaTix
Friend Class galrozaNetwork

    Public Function ClientConnect(ByRef tcpClient As TcpClient, ByRef networkStream As NetworkStream, ByVal strServerAddress As String, ByVal intPort As Integer) As Boolean

        Try
            tcpClient.Connect(strServerAddress, intPort)
        Catch ex As Exception
            Return False
        End Try

        ' The stream is taken only after a successful connect, so when the method returns False
        ' the caller's networkStream is left unchanged.
        networkStream = tcpClient.GetStream

        Return True

    End Function

    Public Function ClientDisconnect(ByRef tcpClient As TcpClient, ByRef networkStream As NetworkStream) As Boolean

        Try
            If networkStream IsNot Nothing Then networkStream.Close()
            tcpClient.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetData(ByRef tcpClientLocal As TcpClient, ByRef networkStream As NetworkStream, ByRef strResult As String, Optional ByVal longBytesExpected As Int64 = 0, Optional ByRef longBytesReceived As Int64 = 0) As Boolean

        Dim bytesData(1024) As [Byte]
        Dim strStringData As String
        Dim intStringLenght As Integer
        Dim boolSuccess As Boolean
        Dim longReadTimeout As Int32

        ' The deadline is in seconds since midnight, from DateAndTime.Timer; for example, a 5000
        ' ms ReceiveTimeout at Timer 100.0 gives 105, and CInt rounds the result to a whole
        ' second.
        longReadTimeout = CInt(DateAndTime.Timer + (tcpClientLocal.ReceiveTimeout / 1000)) ' convert into seconds


        ' The loop ends when the accumulated text contains CR LF, when the deadline passes
        ' (checked only if a receive timeout is set), when Read throws, or after a zero-byte read.
        While (InStr(strStringData, vbCrLf, CompareMethod.Text) = 0)
            If tcpClientLocal.ReceiveTimeout > 0 AndAlso DateAndTime.Timer > longReadTimeout Then
                Exit While
            End If
            Try
                intStringLenght = networkStream.Read(bytesData, 0, bytesData.Length)
            Catch ex As Exception
                'Timeout
                Exit While
            End Try


            strStringData = strStringData & Encoding.ASCII.GetString(bytesData, 0, intStringLenght)
            Console.WriteLine(String.Format("Received: {0}", strStringData))
            Dim myByteArray As Byte() = Encoding.ASCII.GetBytes(strStringData)
            Console.WriteLine(String.Format("Bytes Received: {0}", myByteArray.Length))
            longBytesReceived = myByteArray.Length
            strResult = strStringData
            boolSuccess = True
            ' A zero-byte read means the peer closed the connection, so whatever text is already
            ' in strResult is returned as success.
            If intStringLenght = 0 Then Exit While

        End While

        Return boolSuccess

    End Function

    Public Function SendData(ByRef tcpClientLocal As TcpClient, ByRef networkStreamLocal As NetworkStream, ByVal strData As String) As Boolean

        Dim longWriteTimeout As Int32

        longWriteTimeout = CInt(DateAndTime.Timer + (tcpClientLocal.ReceiveTimeout / 1000)) ' convert into seconds


        If networkStreamLocal.CanWrite Then
            '
            If tcpClientLocal.ReceiveTimeout > 0 AndAlso DateAndTime.Timer > longWriteTimeout Then
                Exit Function
            End If

            '
            Dim sendByteArray As [Byte]() = Encoding.ASCII.GetBytes(strData)
            Try
                networkStreamLocal.Write(sendByteArray, 0, sendByteArray.Length)
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
        '
        Return True
    End Function

    Public Function isCode(ByVal strCode As String, ByVal strServerResponse As String, ByRef strActualCode As String) As Boolean
        strActualCode = CStr(Left(strServerResponse, 4))
        ' Both sides are cut to four characters and trimmed, so strCode "123" matches a reply "123
        ' OK": the reply's "123 " trims to "123".
        If CStr(Trim(Left(strCode, 4))) = Trim(strActualCode) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function ASCIIKey2Chr(ByVal strLicenseKey As String) As String
        Dim strOutput As String
        '
        Debug.WriteLine("--> " & strLicenseKey)
        '
        For intCount As Integer = 1 To Len(strLicenseKey)
            ' Each character becomes its Asc code in decimal followed by a space; for example,
            ' "AB" gives "65 66 ".
            strOutput = strOutput & Trim(Str(Asc(Mid(strLicenseKey, intCount, 1)))) & " "
        Next intCount
        '
        Debug.WriteLine(strOutput)
        '
        Return (strOutput)
    End Function

    Public Shared Function ChrKey2ASCII(ByVal strASCIIKey As String) As String
        Dim strOutput As String
        Dim strChr As String
        Dim strStackedChray As String
        '
        Debug.WriteLine("----> " & strASCIIKey)
        '
        For intCount As Integer = 1 To Len(strASCIIKey)
            strChr = Mid(strASCIIKey, intCount, 1)
            If strChr = " " Then
                ' A space ends a number: Val parses the collected digits and Chr turns them back
                ' into a character, so "65 66 " gives "AB".
                strStackedChray = Chr(CInt(Val(strStackedChray)))
                strOutput = strOutput & strStackedChray
                strStackedChray = ""
            Else
                strStackedChray = strStackedChray & strChr
            End If
        Next intCount
        '
        If Not strStackedChray = "" Then
            strStackedChray = Chr(CInt(Val(strStackedChray)))
            strOutput = strOutput & strStackedChray
        End If
        '
        Debug.WriteLine(strOutput)
        '
        Return (strOutput)
    End Function

End Class
End Namespace
