' Stand-in for IPHlpApi.dll (the Windows IP Helper API): GetNetworkParams, which
' Priritia.IO.Network.Dns calls for the DNS server. It fills the FIXED_INFO structure in the layout of
' the running process, as Windows does (DnsServerList.IpAddress at byte 264 + two pointers: 272 in a
' 32-bit process, 280 in a 64-bit one) with the first nameserver of /etc/resolv.conf; the other
' fields stay empty.
Imports System.Runtime.CompilerServices
Imports System.Text

Public Module IPHlpApi
    Private Const FIXED_INFO_SIZE As Integer = 584
    Private ReadOnly DNS_SERVER_IPADDRESS As Integer = 264 + 2 * IntPtr.Size
    Private Const ERROR_SUCCESS As Integer = 0
    Private Const ERROR_BUFFER_OVERFLOW As Integer = 111

    'FixedInfo is the first byte of the caller's buffer of pOutBufLen bytes. A buffer too small for
    'FIXED_INFO is left alone and pOutBufLen set to the size needed, as the Windows call does.
    Public Function GetNetworkParams(ByRef FixedInfo As Byte, ByRef pOutBufLen As Integer) As Integer
        If pOutBufLen < FIXED_INFO_SIZE Then
            pOutBufLen = FIXED_INFO_SIZE
            Return ERROR_BUFFER_OVERFLOW
        End If
        Dim bytInfo(FIXED_INFO_SIZE - 1) As Byte
        For Each strLine As String In IO.File.ReadAllLines("/etc/resolv.conf")
            Dim strFields() As String = strLine.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If strFields.Length > 1 AndAlso strFields(0) = "nameserver" Then
                Encoding.ASCII.GetBytes(strFields(1), 0, Math.Min(strFields(1).Length, 15), bytInfo, DNS_SERVER_IPADDRESS)
                Exit For
            End If
        Next
        Unsafe.CopyBlockUnaligned(FixedInfo, bytInfo(0), CUInt(FIXED_INFO_SIZE))
        Return ERROR_SUCCESS
    End Function
End Module
