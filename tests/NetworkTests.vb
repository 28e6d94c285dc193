Imports IPAddress = System.Net.IPAddress
Imports IPEndPoint = System.Net.IPEndPoint
Imports System.Net.Sockets
Imports System.Threading
Imports Priritia.IO.Network

' 021: TCP helpers against a listener of the test's own, the DNS client against dnsmasq of
' stubs/hosts.sh (records in stubs/dns.conf), and GetMac through the nbtstat stand-in.
Public Class NetworkTests
    ' A line server on 127.0.0.1: greets "+OK ready", then answers each line with "+OK " and the line.
    Private Shared Function StartLineServer() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim serve As New Thread(
            Sub()
                Using client = listener.AcceptTcpClient(), reader As New IO.StreamReader(client.GetStream()), writer As New IO.StreamWriter(client.GetStream())
                    writer.Write("+OK ready" & vbCrLf) : writer.Flush()
                    Dim line = reader.ReadLine()
                    While line IsNot Nothing
                        writer.Write("+OK " & line & vbCrLf) : writer.Flush()
                        line = reader.ReadLine()
                    End While
                End Using
                listener.Stop()
            End Sub)
        serve.IsBackground = True
        serve.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    ' The update client's and the activation client's way: TcpClient with timeouts, greeting, command.
    <Fact>
    Public Sub CommunicationTalksToALineServer()
        Dim port = StartLineServer()
        Dim com As New Communication With {.strClassPassword = "--GALROZA--"}
        Dim client As New TcpClient With {.SendTimeout = 15000, .ReceiveTimeout = 15000}
        Dim data = "", code = ""
        Assert.True(com.ClientConnect(client, "127.0.0.1", port))
        Dim lngReceived As Long
        Assert.True(com.GetData(client, data, -1, lngReceived))
        Assert.Equal(11L, lngReceived)
        Assert.True(com.isCode("+OK", data, code))
        Dim keys = com.ASCIIKey2Chr("AB c")
        Assert.Equal("65 66 32 99 ", keys)
        Assert.True(com.SendData(client, "STAS " & keys, True))
        Assert.True(com.GetData(client, data))
        Assert.Equal("+OK STAS 65 66 32 99 " & vbCrLf, data)
        Assert.Equal("AB c", com.ChrKey2ASCII(Mid(data, 10).Trim))
        Assert.False(com.isCode("-ERR", data, code))
        Assert.Equal("+OK ", code)
        Assert.True(com.ClientDisconnect(client))
        ' a port nobody listens on: the error comes back in the message
        Dim message = ""
        Assert.False(com.ClientConnect(New TcpClient, "127.0.0.1", 9, message))
        Assert.NotEqual("", message)
    End Sub

    <Fact>
    Public Sub SocketsTalkToALineServer()
        Dim port = StartLineServer()
        Dim sock As New Sockets With {.strClassPassword = "--GALROZA--"}
        Dim data = "", code = ""
        Assert.True(sock.ClientConnect("127.0.0.1", port))
        sock.intTimeOutSeconds = 5
        Assert.Equal("127.0.0.1", sock.RemoteIPAddress.ToString)
        Dim lngReceived As Long
        Assert.True(sock.GetData(data, -1, lngReceived))
        Assert.Equal(11L, lngReceived)
        Assert.True(sock.isCode("+OK", data, code))
        Assert.True(sock.SendData("PING", True))
        Assert.True(sock.GetData(data))
        Assert.Equal("+OK PING" & vbCrLf, data)
        Assert.True(sock.ClientDisconnect())
        ' a port nobody listens on
        Dim message = ""
        Assert.False(New Sockets With {.strClassPassword = "--GALROZA--"}.ClientConnect("127.0.0.1", 9, message))
        Assert.NotEqual("", message)
    End Sub

    ' Text to decimal codes, each followed by a space, and back, in both classes.
    <Fact>
    Public Sub KeysToDecimalCodesAndBack()
        Dim sock As New Sockets With {.strClassPassword = "--GALROZA--"}
        Dim com As New Communication With {.strClassPassword = "--GALROZA--"}
        Assert.Equal("80 233 32 49 ", sock.ASCIIKey2Chr("P" & Chr(233) & " 1"))
        Assert.Equal("P" & Chr(233) & " 1", sock.ChrKey2ASCII("80 233 32 49 "))
        Assert.Equal("80 233 32 49 ", com.ASCIIKey2Chr("P" & Chr(233) & " 1"))
        Assert.Equal("P" & Chr(233) & " 1", com.ChrKey2ASCII("80 233 32 49"))
    End Sub

    Private Shared Function Ask(name As String, type As Dns.QueryType) As Dns.IAnswer()
        Return New Dns With {.strClassPassword = "--GALROZA--"}.GetDnsQuery(name, type).Answers
    End Function

    ' The server comes from GetNetworkParams (the nameserver of resolv.conf: dnsmasq here).
    <Fact>
    Public Sub DnsClientQueriesMXHostAndNS()
        Dim mx = Ask("mail.test", Dns.QueryType.MX)
        Assert.Single(mx)
        Assert.Equal("mail.test,mx.mail.test,10", mx(0).ToString)
        Assert.Equal("mx.mail.test", DirectCast(mx(0), Dns.MXAnswer).MailExchange)
        Assert.Equal("Name:mx.mail.test, IP:127.0.0.1", Ask("mx.mail.test", Dns.QueryType.Host)(0).ToString)
        Assert.Equal("Name:mail.test, NS Name:ns1.mail.test", Ask("mail.test", Dns.QueryType.NS)(0).ToString)
        Assert.Null(Ask("nothing.test", Dns.QueryType.MX))
        ' the additional record's name points past byte 255 of the reply
        Dim strLong = StrDup(60, "a"c) & "." & StrDup(60, "b"c) & "." & StrDup(60, "c"c) & "." & StrDup(40, "d"c) & ".test"
        Assert.Equal("Name:m.test, IP:127.0.0.1", New Dns With {.strClassPassword = "--GALROZA--"}.GetDnsQuery(strLong, Dns.QueryType.MX).Additionals(0).ToString)
    End Sub

    ' GetMac runs nbtstat -A (stubs/nbtstat here) and reads its "MAC Address = ..." line.
    <Fact>
    Public Sub GetMacReadsTheMacLineOfNbtstat()
        Dim stubs = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../stubs/nbtstat"))
        Dim path = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", stubs & ":" & path)
        Try
            Dim functions As New Functions
            Assert.Equal("00-00-00-00-00-00", functions.GetMac("127.0.0.1"))
            Assert.Null(functions.GetMac("127.0.0.9"))
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub
End Class
