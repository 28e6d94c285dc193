Imports System.Net
Imports System.Net.Sockets
Imports Priritia.Web

' 022 and the list downloads of 016: the site check before a query and the download of a list, against
' an http server the test runs on 127.0.0.1.
Public Class WebTests
    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ' Serves the files of the folder until stopped; 404 for any other path.
    Private Shared Function Serve(ByVal port As Integer, ByVal folder As String) As HttpListener
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Threading.Tasks.Task.Run(
            Sub()
                Try
                    Do
                        Dim context = listener.GetContext()
                        Dim file = IO.Path.Combine(folder, context.Request.Url.AbsolutePath.TrimStart("/"c))
                        If IO.File.Exists(file) Then
                            Dim bytes = IO.File.ReadAllBytes(file)
                            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                        Else
                            context.Response.StatusCode = 404
                        End If
                        context.Response.Close()
                    Loop
                Catch ex As Exception ' stopped
                End Try
            End Sub)
        Return listener
    End Function

    Private Shared Function NewFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "web-" & Guid.NewGuid.ToString("N")) & "/"
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    <Fact>
    Public Sub SiteActiveOnlyWhereAServerListens()
        Dim port = FreePort()
        Assert.False(Tools.SiteActive("127.0.0.1:" & port, False))
        Dim server = Serve(port, NewFolder())
        Try
            Assert.True(Tools.SiteActive("127.0.0.1:" & port, False)) ' "http://" is put in front
            Assert.True(Tools.SiteActive("http://127.0.0.1:" & port & "/", True))
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ListDownloadFetchesAndReadsTheFile()
        Dim site = NewFolder()
        Dim published As New elmeZa.FilterAutoKeywords With {.strFile = "autoKeywords.dat"}
        published.variables.boolEnabled = True
        published.variables.strKeywords(20, 0) = "cheap pills"
        Assert.True(published.Write(site))

        Dim port = FreePort()
        Dim server = Serve(port, site)
        Try
            Dim appPath = NewFolder()
            Dim list As New elmeZa.FilterAutoKeywords
            Assert.True(list.Download(appPath, "autoDownload.dat", "http://127.0.0.1:" & port & "/autoKeywords.dat"))
            Assert.Equal("autoDownload.dat", list.strFile)
            Assert.True(list.variables.boolEnabled)
            Assert.Equal("cheap pills", list.variables.strKeywords(20, 0))

            Assert.False(Tools.DownloadFile("http://127.0.0.1:" & port & "/missing.dat", appPath & "missing.dat"))
        Finally
            server.Stop()
        End Try
    End Sub
End Class
