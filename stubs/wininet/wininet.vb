' Stand-in for wininet.dll: InternetCheckConnection (the ANSI InternetCheckConnectionA), which
' Priritia.Web.Tools.SiteActive calls. It opens a TCP connection to the URL's host and port, as the
' Windows call does to check a site; both flags take this one path.
Imports System.Net.Sockets

Public Module wininet
    Private Const TIMEOUT_MS As Integer = 10000

    'Returns nonzero (TRUE) when the connection opens within the time-out, zero (FALSE) otherwise.
    Public Function InternetCheckConnection(ByVal lpszUrl As String, ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer
        Dim objUri As Uri = Nothing
        If Not Uri.TryCreate(lpszUrl, UriKind.Absolute, objUri) Then Return 0
        Try
            Using objClient As New TcpClient()
                If objClient.ConnectAsync(objUri.Host, objUri.Port).Wait(TIMEOUT_MS) Then Return 1
            End Using
        Catch
        End Try
        Return 0
    End Function
End Module
