' Resolves host names and IP addresses through DNS and finds a network adapter's MAC address in
' two separate ways. GetMac runs the nbtstat tool against a remote address and passes the matching
' output line to ValueSepR, which cuts out the value after the equals sign. GetMacAddress instead
' queries local adapter configurations through WMI. Each method catches its own exceptions and
' writes them to debug output, leaving the result as Nothing, so callers must expect a missing
' value.
Option Strict Off
Option Explicit On
Imports System.Net
Imports System.Diagnostics
Imports System.Management
Namespace galvoNix
Public Class NetworkFunctions
    Private Function HostToIP(ByVal HostStr As String) As String
        Try
            Dim HostEntry As IPHostEntry = New IPHostEntry
            ' Only the first address of the resolved list is returned.
            HostEntry = Dns.GetHostByName(HostStr)
            Dim ipAddr As IPAddress = CType(HostEntry.AddressList.GetValue(0), IPAddress)
            HostToIP = ipAddr.ToString()
        Catch objError As Exception
            Debug.WriteLine(objError.Message)
        End Try

    End Function
    Private Function IPtoHost(ByVal IPstr As String) As String
        Try
            Dim hoseentry As IPHostEntry = New IPHostEntry
            hoseentry = Dns.GetHostByAddress(IPstr)
            IPtoHost = hoseentry.HostName()
        Catch objError As Exception
            Debug.WriteLine(objError.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns everything after the first occurrence of SepChar, or the whole string when it is
    ''' absent; for "key=value" and "=", InStr gives 4 and Right takes 9 - 4 = 5 characters,
    ''' "value".
    ''' </summary>
    Function ValueSepR(ByVal RawString As String, ByVal SepChar As String) As String
        ' InStr yields a position, which is zero and so False only when the separator is missing.
        If InStr(1, RawString, SepChar) Then
            ValueSepR = Right(RawString, Len(RawString) - InStr(1, RawString, SepChar))
        Else
            ValueSepR = RawString
        End If
    End Function
    Function GetMac(ByVal IP As String) As String
        Try
            Dim p As ProcessStartInfo = New ProcessStartInfo()
            Dim template As String = Nothing
            Dim pos As Integer = -1
            Dim Process1 As Process = New Process()
            p.FileName = "nbtstat"
            p.RedirectStandardInput = False
            p.RedirectStandardOutput = True
            ' With -A, nbtstat lists the name table of the remote machine at that IP address, and
            ' its output includes a MAC Address line.
            p.Arguments = "-A " & IP
            p.UseShellExecute = False
            Process1 = Process.Start(p)
            Using Process1
                ' Empty lines compare equal to Nothing and are skipped; the loop stops at the
                ' first line containing "mac address" in any letter case, or when the output ends.
                While (pos <= -1)
                    If (template <> Nothing) Then
                        pos = template.Trim().ToLower().IndexOf("mac address", 0)
                        If (pos > -1) Then
                            Exit While
                        End If
                    End If
                    template = Process1.StandardOutput.ReadLine()
                    If template Is Nothing Then Exit While
                End While
                Process1.WaitForExit()
                ' The kept line holds a label, then "=", then the address, so only the trimmed
                ' part after "=" is returned.
                GetMac = ValueSepR(template.Trim(), "=").Trim()
            End Using
        Catch objError As Exception
            Debug.WriteLine(objError.Message + objError.StackTrace)
        End Try
    End Function
    Function GetMacAddress(Optional ByVal IP As String = Nothing) As String
        Try
            'Get Mac Address using Windows Management Interface (WMI)
            Using wmiQuery As New ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration")
            Using objMOC As ManagementObjectCollection = wmiQuery.Get()
            Dim objmgtObject As ManagementObject = Nothing
            Dim boolFoundCard As Boolean = False
            For Each objmgtObject In objMOC
                Using objmgtObject
                    If Not IsDBNull(objmgtObject("IPAddress")) Then
                        ' IPAddress is an array of strings whose entries are joined with dots into
                        ' one string, and that whole string is compared with the trimmed IP.
                        Dim strIf As String = CStr(Join(objmgtObject("IPAddress"), "."))
                        If strIf <> "" Then
                            ' With no IP given, any adapter with a non-empty address qualifies, so
                            ' the first one that also has a MAC address is returned.
                            If IP <> "" Then
                                If strIf = IP.Trim Then
                                    boolFoundCard = True
                                End If
                            Else
                                boolFoundCard = True
                            End If
                        End If
                    End If
                    If boolFoundCard = True Then
                        If Not IsDBNull(objmgtObject("macaddress")) Then
                            If objmgtObject("macaddress") <> "" Then Return CStr(objmgtObject("macaddress"))
                        End If
                        ' The flag is cleared after each adapter so that a match never carries
                        ' over to the next one.
                        boolFoundCard = False
                    Else
                        boolFoundCard = False
                    End If
                End Using
            Next
            ' Shows a message and returns "" when no matching adapter had a MAC address. Exceptions instead leave the
            ' result as Nothing.
            If boolFoundCard = False Then
                MsgBox("No Mac Address Found")
                Return ""
            End If
            End Using
            End Using

        Catch objException As Exception
            Debug.WriteLine(objException.Message + objException.StackTrace)
        End Try
    End Function
End Class
End Namespace
