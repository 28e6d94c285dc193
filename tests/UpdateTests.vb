Imports Priritia.programs.updateclient

' 006: the update client's find and apply (galrozaUpdate) against the update-server stand-in
' (stubs/updateserver.py) on the console's server name and port, and the stopping of the
' programs it replaces (Priritia.Process.Tools).
Public Class UpdateTests
    Private Const Server As String = "activation.vendor.example"
    Private Const Product As String = "Pop_Connector_V522"

    ' Served: pop3cnt.exe (4.6.28619.01), newer than the client's (0.0.0.0); System.Memory.dll
    ' (4.6.31308.01), the same as the client's; new.dll, which the client lacks.
    Private Shared Function MakeFolders(ByRef served As String) As String
        Dim bin = AppDomain.CurrentDomain.BaseDirectory
        Dim root = IO.Path.Combine(IO.Path.GetTempPath(), "upd-" & Guid.NewGuid.ToString("N"))
        served = IO.Path.Combine(root, "served", Product)
        Dim app = IO.Path.Combine(root, "app")
        IO.Directory.CreateDirectory(served)
        IO.Directory.CreateDirectory(app)
        IO.File.Copy(IO.Path.Combine(bin, "System.Buffers.dll"), IO.Path.Combine(served, "pop3cnt.exe"))
        IO.File.Copy(IO.Path.Combine(bin, "System.Memory.dll"), IO.Path.Combine(served, "System.Memory.dll"))
        IO.File.Copy(IO.Path.Combine(bin, "System.Numerics.Vectors.dll"), IO.Path.Combine(served, "new.dll"))
        IO.File.Copy(IO.Path.Combine(bin, "Tests.dll"), IO.Path.Combine(app, "pop3cnt.exe"))
        IO.File.Copy(IO.Path.Combine(bin, "System.Memory.dll"), IO.Path.Combine(app, "System.Memory.dll"))
        Return app & "\" ' as the console passes its folder
    End Function

    Private Shared Function StartServer(ByVal served As String) As Process
        Dim script = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "updateserver.py")
        Dim listener = Process.Start(New ProcessStartInfo("/usr/bin/python3", """" & script & """ 4500 """ & IO.Path.GetDirectoryName(served) & """") With {.UseShellExecute = False})
        For i = 1 To 100
            Try
                Using probe As New Net.Sockets.TcpClient("127.0.0.1", 4500)
                End Using
                Return listener
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return listener
    End Function

    <Fact>
    Public Sub FindsTheNewerFilesThenAppliesThem()
        Dim served As String = Nothing
        Dim app = MakeFolders(served)
        Dim updateServer = StartServer(served)
        Try
            Dim found() As String = Nothing
            Assert.True(New galrozaUpdate().GetUpdates(Server, 4500, Product, app, found))
            Assert.Equal({"new.dll", "pop3cnt.exe"}, found.Where(Function(s) Trim(s) <> "").ToArray())

            Assert.True(New galrozaUpdate().DoUpdates(Server, 4500, Product, app, found, Nothing))
            For Each name In {"new.dll", "pop3cnt.exe"}
                Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(served, name)), IO.File.ReadAllBytes(app & name))
            Next
            Assert.True(New galrozaUpdate().GetUpdates(Server, 4500, Product, app, found))
            Assert.Empty(found.Where(Function(s) Trim(s) <> ""))

            ' A name that leads out of the folder is refused, and nothing is written there.
            Assert.False(New galrozaUpdate().DoUpdates(Server, 4500, Product, app, {"../new.dll"}, Nothing))
            Assert.False(IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(app.TrimEnd("\"c)), "new.dll")))
        Finally
            updateServer.Kill()
            updateServer.WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub NoServerGivesNoList()
        ' Form1 shows "Unable to connect" for this answer.
        Dim found() As String = Nothing
        Assert.True(New galrozaUpdate().GetUpdates(Server, 4500, Product, "/tmp/\", found))
        Assert.Null(found)
    End Sub

    <Fact>
    Public Sub FindsARunningProgramByNameAndStopsIt()
        ' A .NET program runs under Mono as "mono <name>.exe", as the engine does; the name is
        ' unique, since other runs on this machine may have programs of the same name.
        Dim name = "u" & Guid.NewGuid.ToString("N").Substring(0, 7) & ".exe"
        Dim exe = IO.Path.Combine(IO.Path.GetTempPath(), name)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "arxupdateclient.exe"), exe)
        Dim start As New ProcessStartInfo("mono", """" & exe & """ one,argument") With {.UseShellExecute = False}
        start.EnvironmentVariables("MONO_PATH") = AppDomain.CurrentDomain.BaseDirectory
        Dim running = Process.Start(start) ' it waits on its "can not be run from the command line" message

        Dim tools As New Priritia.Process.Tools()
        tools.Enumerate()
        Dim found = tools.Find(name.ToUpper())
        Assert.Equal(running.Id, found.intProcessID)
        Assert.True(tools.Terminate(found))
        Assert.True(running.HasExited)
        tools.Enumerate()
        Assert.Equal(0, tools.Find(name).intProcessID)
    End Sub
End Class
