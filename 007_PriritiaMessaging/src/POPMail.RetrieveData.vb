Option Strict Off
Partial Public Class POPMail
#Region "Output Methods"
    'Reads the POP3 server's answer: one line, or with boolMultiLine (UIDL, LIST, RETR) the lines up to
    'the "." line that ends a multi-line answer; a "-ERR" answer is one line either way.
    'The text comes back as the server sent it, with its line breaks and the ending "." line.
    'Each read waits as long as TcpClient.ReceiveTimeout; no data within intTimeOutSec, an error or a
    'closed connection ends it early with what was read, strError and boolTimedOut set.
    Public Function RetrieveData(ByVal boolMultiLine As Boolean, ByVal intTimeOutSec As Integer, Optional ByRef strError As String = "", Optional ByRef boolTimedOut As Boolean = False) As String
        If VerifyPassword() Then
            Dim NetStrm As NetworkStream
            Dim msResponse As New MemoryStream
            Dim bytInMessage(8191) As Byte
            Dim intNumBytesRead As Integer
            Dim dblTimeOut As Double
            boolTimedOut = True
            Try
                NetStrm = TcpClient.GetStream()
            Catch ex As Exception
                strError = ex.ToString
                Return ""
            End Try
            dblTimeOut = dblRealTimer + intTimeOutSec
            Try
                Do
                    If dblRealTimer > dblTimeOut Then
                        strError = "No response from the POP3 server within " & intTimeOutSec & " seconds"
                        Exit Do
                    End If
                    'One line is read a byte at a time, so that nothing after it is taken from the stream
                    If boolMultiLine Then
                        intNumBytesRead = NetStrm.Read(bytInMessage, 0, bytInMessage.Length)
                    Else
                        intNumBytesRead = NetStrm.Read(bytInMessage, 0, 1)
                    End If
                    If intNumBytesRead = 0 Then
                        strError = "The POP3 server closed the connection"
                        Exit Do
                    End If
                    dblTimeOut = dblRealTimer + intTimeOutSec
                    msResponse.Write(bytInMessage, 0, intNumBytesRead)
                    If isEndOfResponse(msResponse.GetBuffer(), CInt(msResponse.Length), boolMultiLine) Then
                        boolTimedOut = False
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                strError = ex.ToString
            End Try
            Return Text.Encoding.Default.GetString(msResponse.ToArray())
        End If
    End Function
    'True when the bytes read so far hold the whole answer
    Private Function isEndOfResponse(ByVal bytResponse() As Byte, ByVal intLength As Integer, ByVal boolMultiLine As Boolean) As Boolean
        If intLength < 2 OrElse bytResponse(intLength - 2) <> 13 OrElse bytResponse(intLength - 1) <> 10 Then Return False
        If Not boolMultiLine OrElse bytResponse(0) = AscW("-"c) Then Return True
        Return intLength >= 5 AndAlso bytResponse(intLength - 5) = 13 AndAlso bytResponse(intLength - 4) = 10 AndAlso bytResponse(intLength - 3) = AscW("."c)
    End Function
#End Region
End Class
