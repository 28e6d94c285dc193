Imports System.Diagnostics

' 002: taldazo, the service-control tool, run as the program itself (taldazo.exe beside the tests,
' under Mono) against a service table in the hosts' run folder (where stubs/hosts.sh stops what is
' left running) that lists the engine beside the tests.
Public Class ServiceTests
    Private Shared ReadOnly table As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOSTS_RUN"), "tests.services")

    Shared Sub New()
        IO.File.WriteAllText(table, "PELRINEX " & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "POP3CNT.exe") & vbLf & "BROKEN " & table & vbLf)
    End Sub

    Private Shared Function Taldazo(ByVal arguments As String) As String
        Dim start As New ProcessStartInfo("mono", "taldazo.exe " & arguments)
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        start.EnvironmentVariables("SERVICE_TABLE") = table
        Using run As Process = Process.Start(start)
            If Not run.WaitForExit(60000) Then run.Kill()
            Return run.StandardOutput.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub UsageForAMissingServiceNameOrAnUnknownCommand()
        For Each arguments In {"start", "bounce PELRINEX"}
            Dim output = Taldazo(arguments)
            Assert.StartsWith("Priritia & Associates Service Control Command-line Tool", output)
            Assert.Contains("taldazo [command] [service name]", output)
        Next
    End Sub

    <Fact>
    Public Sub UnknownServiceFailsWithTheControllersError()
        Assert.Equal("Service NOSUCH was not found on computer '.'. ", Taldazo("stop NOSUCH"))
    End Sub

    <Fact>
    Public Sub StoppedServiceIsNeitherStoppedNorRestarted()
        Assert.Equal("Service cannot use the control request stop at this time" & vbCrLf & "Restart operation failed" & vbCrLf, Taldazo("restart PELRINEX"))
    End Sub

    <Fact>
    Public Sub ServiceThatFailsToStartIsReported()
        Assert.Equal("Service did not start" & vbCrLf, Taldazo("start BROKEN"))
    End Sub

    <Fact>
    Public Sub StartPauseContinueRestartAndStopTheEngine()
        Assert.Equal("Service has started" & vbCrLf, Taldazo("start PELRINEX"))
        Assert.Equal("Service has been paused" & vbCrLf, Taldazo("pause PELRINEX"))
        Assert.Equal("Service has continued" & vbCrLf, Taldazo("continue PELRINEX"))
        Assert.Equal("Service has stopped" & vbCrLf & "Service has started" & vbCrLf & "Restart operation completed" & vbCrLf, Taldazo("restart PELRINEX"))
        Assert.Equal("Service has stopped" & vbCrLf, Taldazo("stop PELRINEX"))
    End Sub
End Class
