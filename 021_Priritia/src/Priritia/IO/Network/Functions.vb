' Network lookup helpers for Windows. HostToIP and IPtoHost do forward and reverse DNS lookups.
' GetMac finds a MAC address by running nbtstat against a remote IP and reading its output.
' GetMacAddress finds a MAC address by querying local adapters through WMI. ValueSepR is the small
' parser GetMac uses to take the value after the "=" on the matching output line. Each lookup
' catches its own exceptions and returns Nothing on failure instead of throwing.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Security
Imports System.Security.Principal
Imports System.Net.NetworkInformation
Imports System.Net
Imports System.Text.RegularExpressions.Regex
Imports System.Management


Namespace Priritia.IO.Network
 Public Class Functions

    ''' <summary>
    ''' Returns only the first resolved address. An empty address list makes GetValue(0) throw, and
    ''' the catch then lets the function return Nothing.
    ''' </summary>
    Private Function HostToIP(ByVal HostStr As String) As String
        Try
            Dim hostIPA As New IPHostEntry
            hostIPA = System.Net.Dns.GetHostByName(HostStr)
            Dim IPAddr As IPAddress
            IPAddr = hostIPA.AddressList.GetValue(0)

            Return IPAddr.ToString
        Catch
        End Try
    End Function
    ''' <summary>
    ''' Reverse lookup of an address string to a host name; any resolution failure yields Nothing.
    ''' </summary>
    Private Function IPtoHost(ByVal IPstr As String) As String
        Try
            Dim hostIPA As New IPHostEntry

            hostIPA = System.Net.Dns.GetHostByAddress(IPstr)

            Return hostIPA.HostName
        Catch
        End Try
    End Function
    ''' <summary>
    ''' Returns the text after the first occurrence of SepChar, or the whole string if it is absent.
    ''' For example "a=b" with "=" finds position 2, so Right takes 3 - 2 = 1 character, giving "b".
    ''' Only one character is skipped, so a longer separator leaves its tail in the result.
    ''' </summary>
    Public Function ValueSepR(ByVal RawString As String, ByVal SepChar As String) As String
        If InStr(1, RawString, SepChar) Then
            Return Right(RawString, Len(RawString) - InStr(1, RawString, SepChar))
        Else
            Return RawString
        End If
    End Function
    Public Function GetMac(ByVal IP As String) As String
        Dim pro As Process = Nothing
        Try
            Dim pri As New ProcessStartInfo
            Dim sRead As String

            pri.FileName = "nbtstat"
            pri.RedirectStandardInput = False
            pri.RedirectStandardOutput = True
            ' Embedded quotes are stripped so the address stays a single quoted argument; Nothing
            ' becomes an empty argument.
            pri.Arguments = "-A """ & If(IP, "").Replace("""", "") & """"
            pri.UseShellExecute = False
            pro = Process.Start(pri)


            Dim intPos As Integer = -1
            ' The first pass has no line yet, so it only reads. Later passes lower-case each line
            ' and look for "mac address". A line is read until one matches or the output ends.
            While intPos <= -1
                If Not sRead = Nothing Then
                    intPos = sRead.Trim.ToLower.IndexOf("mac address", 0)
                    If intPos > -1 Then
                        Exit While 'Line Exists. exit loop
                    End If
                End If
                sRead = pro.StandardOutput.ReadLine
                If sRead Is Nothing Then
                    Exit While
                End If

            End While

            pro.WaitForExit()
            ' If no line matched, sRead is Nothing here, so Trim throws and the catch makes the
            ' function return Nothing.
            Return ValueSepR(sRead.Trim, "=").Trim

        Catch
        Finally
            If pro IsNot Nothing Then
                Try
                    ' Draining the rest of stdout before waiting lets the child finish writing, so
                    ' WaitForExit can return before the process is disposed.
                    pro.StandardOutput.ReadToEnd()
                    pro.WaitForExit()
                Catch
                End Try
                pro.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Without IP, returns the MAC of the first adapter that has an address and a non-empty MAC.
    ''' With IP, returns the MAC of the adapter whose addresses match it. Any exception yields
    ''' Nothing.
    ''' </summary>
    Public Function GetMacAddress(Optional ByVal IP As String = Nothing) As String
        Try
            Dim boolUseMe As Boolean = False
            Using searcher As New Management.ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration"), results As Management.ManagementObjectCollection = searcher.Get()
            Dim oItem As Management.ManagementObject
            For Each oItem In results


                If Not IsDBNull(oItem("IPAddress")) Then
                    ' The adapter's address array is joined with dots, so an adapter with several
                    ' addresses matches only if IP equals that whole joined string.
                    Dim strIPAddress As String = Join(oItem("IPAddress"), ".")
                    If strIPAddress <> "" Then
                        If IP <> "" Then
                            If strIPAddress = IP.Trim Then
                                boolUseMe = True
                            End If
                        Else
                            boolUseMe = True
                        End If
                    End If
                End If
                Select Case boolUseMe
                    Case True

                        If Not IsDBNull(oItem("macaddress")) Then
                            If oItem("macaddress") <> "" Then
                                Return oItem("macaddress")
                            End If
                        End If
                        ' The flag is cleared after every adapter, so a match never carries over
                        ' to the next one.
                        boolUseMe = False
                    Case False
                        boolUseMe = False
                End Select
            Next
            End Using
            ' Every iteration leaves the flag False, so reaching this point always shows the
            ' message and returns an empty string.
            If boolUseMe = False Then
                MsgBox("No Mac Address Found")
                Return ""
            End If
        Catch
        End Try
    End Function
 End Class
End Namespace
