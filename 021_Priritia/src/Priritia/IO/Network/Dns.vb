Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace Priritia.IO.Network
Public Class Dns
    'API used to get the network parameters
    'GetNetworkParams: the IPHlpApi module (stubs/IPHlpApi) stands in for IPHlpApi.dll

    Private strAppName As String = "Network Communcation - DNS"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    Public Enum QueryType
        MX = &HF
        NS = &H2
        Host = &H1
    End Enum

    Interface IAnswer
        ReadOnly Property [Type]() As QueryType
        Function ToString() As String
        ReadOnly Property Name() As String
    End Interface

    'Formats the placeholder message if Client Code Class password fails
    Private Function VerifyPassword() As Boolean
        If strClassPassword = strRealPassword Then
            VerifyPassword = True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    Private strNameServer As String
    '**************************************************
    'Name Server IP address
    '**************************************************
    Private Property NameServer() As String
        Get
            NameServer = strNameServer
        End Get
        Set(ByVal Value As String)
            strNameServer = Value
        End Set
    End Property


    'Returns the array of answers from the server
    Private byteData() As Byte
    'Number of Answer Records
    Private intAnswer As Integer
    'Number of Authority Records
    Private intAuthority As Integer
    'Number of Additional Records
    Private intAdditional As Integer

    Function GetDnsQuery(ByVal Name As String, ByVal Type As QueryType) As DnsResponse
        ' Returns a dns object from the information
        GetDnsQuery = GetDnsQuery2(Name, Type)
        If GetDnsQuery Is Nothing Then
            GetDnsQuery = New DnsResponse
            GetDnsQuery.Answers = Nothing
        End If
    End Function

    Private Function GetDnsQuery2(ByVal Name As String, ByVal Type As QueryType, Optional ByVal strNServer As String = Nothing) As DnsResponse
        ' Returns a dns object from the information
        If VerifyPassword() = True Then
            If strNServer = Nothing Then
                strNameServer = GetDefaultNS()
            Else
                strNameServer = strNServer
            End If
            Dim iAnswer As Integer
            Dim intLoc As Integer
            Dim objResponse As DnsResponse
            Dim byteHDR() As Byte
            Dim byteQ() As Byte
            Dim byteOut() As Byte

            byteHDR = makeHeader()
            byteQ = makeQuery(Name, Type)
            ReDim byteOut(byteHDR.Length + byteQ.Length - 1)
            Array.Copy(byteHDR, 0, byteOut, 0, byteHDR.Length)
            Array.Copy(byteQ, 0, byteOut, byteHDR.Length, byteQ.Length)
            byteData = udpTransport(strNameServer, 53, byteOut)

            If byteData Is Nothing Then
                GetDnsQuery2 = Nothing
                Exit Function
            End If

            ' Create the return object
            objResponse = New DnsResponse
            ' Get past the header
            intLoc = 0
            intLoc = getHeader()
            ' Get past the query section
            getQuery(intLoc)

            ' get each answer
            If intAnswer > 0 Then
                ReDim objResponse.Answers(intAnswer - 1)
                For iAnswer = 0 To objResponse.Answers.Length - 1
                    objResponse.Answers(iAnswer) = getAnswer(intLoc)
                    ' Return if it is an error message
                    If objResponse.Answers(iAnswer).Type = CType(255, QueryType) Then
                        GetDnsQuery2 = objResponse
                        Exit Function
                    End If
                Next
            End If

            ' get each Authority
            If intAuthority > 0 Then
                ReDim objResponse.Authorities(intAuthority - 1)
                For iAnswer = 0 To objResponse.Authorities.Length - 1
                    objResponse.Authorities(iAnswer) = getAnswer(intLoc)
                    ' Return if it is an error message
                    If objResponse.Authorities(iAnswer).Type = CType(255, QueryType) Then
                        GetDnsQuery2 = objResponse
                        Exit Function
                    End If
                Next
            End If

            ' get each Addition
            If intAdditional > 0 Then
                ReDim objResponse.Additionals(intAdditional - 1)
                For iAnswer = 0 To objResponse.Additionals.Length - 1
                    objResponse.Additionals(iAnswer) = getAnswer(intLoc)
                    ' Return if it is an error message
                    If objResponse.Additionals(iAnswer).Type = CType(255, QueryType) Then
                        GetDnsQuery2 = objResponse
                        Exit Function
                    End If
                Next
            End If

            GetDnsQuery2 = objResponse
        End If
    End Function

    Private Function GetDefaultNS() As String
        'Returns the current default name-server
        Dim intArraySize As Integer
        Dim arrNetworkParams() As Byte
        Dim strNetworkInfo As String

        Try
            GetNetworkParams(Nothing, intArraySize)
            ReDim arrNetworkParams(intArraySize - 1)
            GetNetworkParams(arrNetworkParams(0), intArraySize)
            strNetworkInfo = System.Text.ASCIIEncoding.ASCII.GetString(arrNetworkParams, 264 + 2 * IntPtr.Size, 16).Split(Chr(0))(0)
            GetDefaultNS = strNetworkInfo
        Catch
        End Try

    End Function

    Private Function udpSendRec(ByVal strServer As String, ByVal intPort As Integer, ByVal byteInf() As Byte) As Byte()
        'Attempts a udp data stream to and from the created server at the created port
        Dim udpSocket As UdpClient
        'Abstraction of a udp connection
        'ServerAddress, Byte stream of Data, Number of Bytes to send, intPort Number of Server to send to.
        udpSocket = New UdpClient
        udpSocket.Send(byteInf, byteInf.Length, New IPEndPoint(IPAddress.Parse(strServer), intPort))
        udpSendRec = udpSocket.Receive(New IPEndPoint(IPAddress.Parse(strServer), intPort))

        Try
            udpSocket.Close()
        Catch
            'Just in case we error trying to close
        End Try

        udpSocket = Nothing

    End Function

    Private Function udpTransport(ByVal strServer As String, ByVal intPort As Integer, ByVal byteInf() As Byte) As Byte()
        'Attempts a udp data stream to and from the created server at the created port
        Dim udpSocket As Socket
        Dim intNumBytes As Integer
        'Abstraction of a udp connection
        'ServerAddress, Byte stream of Data, Number of Bytes to send, intPort Number of Server to send to.
        udpSocket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        udpTransport = New Byte(10000) {}

        udpSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeout, 5000)

        udpSocket.SendTo(byteInf, 0, byteInf.Length, SocketFlags.None, New IPEndPoint(IPAddress.Parse(strServer), intPort))

        Dim epServer As New IPEndPoint(IPAddress.Parse(strServer), intPort)
        Dim epFrom As EndPoint
        Try
            Do
                epFrom = New IPEndPoint(IPAddress.Any, 0)
                intNumBytes = udpSocket.ReceiveFrom(udpTransport, 0, 10000, SocketFlags.None, epFrom)
            Loop Until epFrom.Equals(epServer) AndAlso intNumBytes >= 2 AndAlso ToInt(udpTransport) = ToInt(byteInf)
        Catch
            udpSocket.Close()
            udpTransport = Nothing
            Exit Function
        End Try

        Try
            udpSocket.Close()
        Catch
            'Just in case we error trying to close
        End Try
        ReDim Preserve udpTransport(intNumBytes - 1)

    End Function

    Private Function makeHeader() As Byte()
        Dim byteHeader() As Byte
        'Make a structure in byte form
        'Returns an array of the data
        ReDim byteHeader(11)
        Dim byteId(1) As Byte
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider
        rng.GetBytes(byteId)
        byteHeader(0) = byteId(0)
        byteHeader(1) = byteId(1)
        byteHeader(2) = &H1
        byteHeader(3) = &H0
        byteHeader(4) = &H0
        byteHeader(5) = &H1
        byteHeader(6) = &H0
        byteHeader(7) = &H0
        byteHeader(8) = &H0
        byteHeader(9) = &H0
        byteHeader(10) = &H0
        byteHeader(11) = &H0
        makeHeader = byteHeader
    End Function

    Private Function makeQuery(ByVal strName As String, ByVal intType As Integer) As Byte()
        'Format the request data stream to be sent
        Dim aryParts() As String = strName.Split("."c)
        Dim iPart As Integer
        Dim intLen As Integer
        Dim byteQ() As Byte
        ' Get the length of the query
        '*****************************
        For iPart = 0 To aryParts.Length - 1
            intLen += aryParts(iPart).Length
        Next
        ' Add the extra byte lengths to the query size
        intLen += aryParts.Length + 1

        ' Create the query byte array
        ReDim byteQ(intLen + 3)

        'Create query
        '*************
        intLen = 0
        ' Fill the query array with the bytes in the passed variable
        For iPart = 0 To aryParts.Length - 1
            byteQ(intLen) = aryParts(iPart).Length
            Array.Copy(System.Text.Encoding.ASCII.GetBytes(aryParts(iPart)), 0, byteQ, intLen + 1, byteQ(intLen))
            intLen = intLen + (byteQ(intLen) + 1)
        Next

        ' Add the null to end
        byteQ(intLen) = &H0


        ' Add the type and class of query
        '********************************
        Array.Copy(ToByte(intType), 0, byteQ, intLen + 1, 2)
        byteQ(intLen + 3) = &H0
        byteQ(intLen + 4) = &H1
        makeQuery = byteQ
    End Function

    Private Function ToByte(ByVal intValue As Integer) As Byte()
        Dim byteValue(1) As Byte
        ' Return a two byte array of the passed integer
        '**********************************************
        byteValue(0) = Fix(intValue / 256)
        byteValue(1) = intValue Mod 256
        ToByte = byteValue
    End Function

    Private Function ToInt(ByVal byteValue() As Byte, Optional ByVal Index As Integer = 0) As Integer
        ToInt = byteValue(Index) * 256 + byteValue(Index + 1)
    End Function

    Private Sub getQuery(ByRef intLoc As Integer)
        ' Skip by the tag and the class for the byteQurey
        '************************************************
        getName(intLoc)
        intLoc = intLoc + 4
    End Sub

    Private Function getHeader() As Integer
        ' Parse the header into agorithm syles header
        '********************************************
        intAnswer = ToInt(byteData, 6)
        intAuthority = ToInt(byteData, 8)
        intAdditional = ToInt(byteData, 10)
        getHeader = 12
    End Function

    Private Function getAnswer(ByRef intLoc As Integer) As IAnswer
        ' Return an appropriate answer object
        '************************************
        Dim strName As String
        strName = getName(intLoc)

        Select Case ToInt(byteData, intLoc)
            Case QueryType.MX
                ' MX Answer
                intLoc = intLoc + 2
                getAnswer = getMXAnswer(intLoc, strName)

            Case QueryType.NS
                ' NS Answer
                intLoc = intLoc + 2
                getAnswer = getNSAnswer(intLoc, strName)

            Case QueryType.Host
                ' Host Info Answer
                intLoc = intLoc + 2
                getAnswer = getHostAnswer(intLoc, strName)

            Case Else
                ' Add own answer type here
                ' For now just 'error' class
                getAnswer = New UnknownAnswer
        End Select
    End Function

    Private Function getName(ByRef intLoc As Integer) As String
        'This subroutine handles tags/labels and tag/label sequences
        Try
            Do
                'Let's look for a tag/label
                If (byteData(intLoc) And &HC0) = &HC0 Then
                    Dim intSpot As Integer = ((byteData(intLoc) And &H3F) * 256) + byteData(intLoc + 1)

                    'A pointer may only refer to an earlier position in the payload
                    If intSpot >= intLoc Then
                        intLoc += 2
                        Exit Do
                    End If


                    'This subroutine will start to handle the name in the 255th byte, 
                    'so it is necessary to recurse to the first byte in the sequence of labels
                    '************************************************************************
                    Dim strQuery As String = getName(intSpot)

                    'Build the full string
                    getName &= strQuery

                    'Seek past the tag/label/pointer in the payload array
                    intLoc += 2
                    Exit Do

                    'When byteData(intLoc) contains a null, the string is complete
                ElseIf byteData(intLoc) = 0 Then
                    intLoc += 1
                    Exit Do

                    'Walk through all of the labels until we hit a null
                Else
                    Try
                        'Extract the response in the payload array into a string
                        Dim strQuery As String = System.Text.ASCIIEncoding.ASCII.GetString(byteData, intLoc + 1, byteData(intLoc))

                        'Build the full string
                        getName &= "." & strQuery
                    Catch ex As Exception
                        getName &= "." & System.Text.ASCIIEncoding.ASCII.GetString(byteData, 1, byteData.Length)
                    End Try
                    intLoc += (byteData(intLoc) + 1)
                End If
            Loop
        Catch ex As Exception
        End Try

    End Function

    Private Function getMXAnswer(ByRef intLoc As Integer, ByVal RName As String) As MXAnswer
        ' MX Answer Return the answer object
        Dim intPrefer As Integer
        Dim strMX As String

        ' Get to the answer
        intPrefer = ToInt(byteData, intLoc + 8)
        intLoc = intLoc + 10
        strMX = getName(intLoc)

        Return New MXAnswer(RName, strMX, intPrefer)
    End Function

    Private Function getNSAnswer(ByRef intLoc As Integer, ByVal RName As String) As NSAnswer
        ' NS Answer return the answer object
        Dim strNS As String

        ' Get to the name
        intLoc = intLoc + 8
        strNS = getName(intLoc)

        Return New NSAnswer(RName, strNS)
    End Function

    Private Function getHostAnswer(ByRef intLoc As Integer, ByVal RName As String) As HostAnswer
        intLoc = intLoc + 12

        Return New HostAnswer(RName, byteData, intLoc - 4)
    End Function

    Class MXAnswer
        Implements IAnswer

        Private intPreference As Integer
        Private strMailExchange As String
        Private strName As String

        Public Sub New(ByVal RName As String, ByVal MX As String, ByVal Prefer As Integer)
            strMailExchange = MX
            intPreference = Prefer
            strName = RName
        End Sub

        Public ReadOnly Property Name() As String Implements IAnswer.Name
            Get
                Name = Mid(strName, 2)
            End Get
        End Property

        Public ReadOnly Property [Type]() As Dns.QueryType Implements Dns.IAnswer.Type
            Get
                [Type] = Dns.QueryType.MX
            End Get
        End Property

        Public ReadOnly Property MailExchange() As String
            Get
                MailExchange = Mid(strMailExchange, 2)
            End Get
        End Property

        Public ReadOnly Property Preference() As Integer
            Get
                Preference = intPreference
            End Get
        End Property

        Public Function ToString() As String Implements IAnswer.ToString
            ToString = Name & "," & MailExchange & "," & Preference
        End Function
    End Class

    Class NSAnswer
        Implements IAnswer

        Private strNS As String
        Private strName As String

        Public Sub New(ByVal RName As String, ByVal NS As String)
            strNS = NS
            strName = RName
        End Sub

        Public ReadOnly Property Name() As String Implements IAnswer.Name
            Get
                Name = Mid(strName, 2)
            End Get
        End Property

        Public ReadOnly Property [Type]() As QueryType Implements IAnswer.Type
            Get
                [Type] = QueryType.NS
            End Get
        End Property

        Public ReadOnly Property NameServer() As String
            Get
                NameServer = Mid(strNS, 2)
            End Get
        End Property

        Public Function ToString() As String Implements IAnswer.ToString
            ToString = "Name:" & Name & ", NS Name:" & NameServer
        End Function
    End Class

    Class HostAnswer
        Implements IAnswer
        Private strName As String
        Private byteIP(3) As Byte

        Public Sub New(ByVal RName As String, ByVal BIP() As Byte, ByVal Index As Integer)
            strName = RName
            Array.Copy(BIP, Index, byteIP, 0, 4)
        End Sub

        Public ReadOnly Property [Type]() As QueryType Implements IAnswer.Type
            Get
                [Type] = QueryType.Host
            End Get
        End Property

        Public ReadOnly Property Name() As String Implements IAnswer.Name
            Get
                Name = Mid(strName, 2)
            End Get
        End Property

        Public ReadOnly Property IP() As String
            Get
                IP = byteIP(0) & "." & byteIP(1) & "." & byteIP(2) & "." & byteIP(3)
            End Get
        End Property

        Public Function ToString() As String Implements IAnswer.ToString
            ToString = "Name:" & Name & ", IP:" & IP
        End Function
    End Class

    Class UnknownAnswer
        Implements IAnswer

        Public ReadOnly Property [Type]() As QueryType Implements Dns.IAnswer.Type
            Get
                [Type] = CType(255, QueryType)
            End Get
        End Property
        'Format it
        Public Function ToString() As String Implements IAnswer.ToString
            ToString = "Unknown Answer"
        End Function
        'Return it to the sender
        Public ReadOnly Property Name() As String Implements IAnswer.Name
            Get
                Name = ""
            End Get
        End Property
    End Class

    Class DnsResponse
        ' Holds all the answer objects
        Private arrRRs() As IAnswer
        Private arrAuthRRs() As IAnswer
        Private arrAdditRRs() As IAnswer

        Public Property Answers() As IAnswer()
            Get
                Answers = arrRRs
            End Get
            Set(ByVal Value() As IAnswer)
                arrRRs = Value
            End Set
        End Property
        Public Property Authorities() As IAnswer()
            Get
                Authorities = arrAuthRRs
            End Get
            Set(ByVal Value() As IAnswer)
                arrAuthRRs = Value
            End Set
        End Property
        Public Property Additionals() As IAnswer()
            Get
                Additionals = arrAdditRRs
            End Get
            Set(ByVal Value() As IAnswer)
                arrAdditRRs = Value
            End Set
        End Property
    End Class

End Class
End Namespace
