' Stands in for the Windows service control manager as the suite's programs reach it:
' System.ServiceProcess.ServiceController and ServiceControllerStatus, which Mono leaves unimplemented
' on Linux. It is no assembly of its own: each caller links this file into its project
' (<Compile Include="...\stubs\System.ServiceProcess\ServiceController.vb" Link=... />), where this
' Friend copy, a type of the compilation itself, wins over the framework's, and ServiceBase stays the
' framework's.
' It drives Mono's mono-service. The service table, the file that the SERVICE_TABLE environment
' variable names (else "services" beside the program), holds a line per service:
'     <service name> <exe> [<folder>]
' with paths free of spaces, relative ones taken from the table's folder; the folder, where the
' service runs and keeps its files, is the exe's unless given. Beside the table stand the service's
' <name>.lock (mono-service's lock file, holding its pid) and <name>.state (that pid and the state
' the last request left: StartPending, Paused, StopPending or Running).
Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.System.ServiceProcess

    Friend Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Friend Class ServiceController
        Private strName As String = "", strMachine As String = "."
        Private statusRead As ServiceControllerStatus ' 0 until read; then kept until Refresh, as on Windows

        Public Property ServiceName() As String
            Get
                Return strName
            End Get
            Set(ByVal value As String)
                strName = value : statusRead = 0
            End Set
        End Property

        Public Property MachineName() As String
            Get
                Return strMachine
            End Get
            Set(ByVal value As String)
                strMachine = value : statusRead = 0
            End Set
        End Property

        Public ReadOnly Property Status() As ServiceControllerStatus
            Get
                If statusRead = 0 Then statusRead = ReadStatus()
                Return statusRead
            End Get
        End Property

        ' Both are False unless the service runs (or is paused), as on Windows.
        Public ReadOnly Property CanStop() As Boolean
            Get
                Return Status = ServiceControllerStatus.Running Or Status = ServiceControllerStatus.Paused
            End Get
        End Property

        Public ReadOnly Property CanPauseAndContinue() As Boolean
            Get
                Return CanStop
            End Get
        End Property

        ' Holds no handle of the service manager, so there is nothing to release.
        Public Sub Dispose()
        End Sub

        Public Sub Refresh()
            statusRead = 0
        End Sub

        Public Sub Start()
            Dim entry() As String = Lookup()
            If ReadStatus() <> ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("Cannot start service " & strName & " on computer '" & strMachine & "': an instance of the service is already running.")
            If Not File.Exists(entry(1)) Then Throw New InvalidOperationException("Cannot start service " & strName & " on computer '" & strMachine & "': " & entry(1) & " was not found.")
            File.Delete(entry(3)) ' a stale lock keeps mono-service from starting
            ' mono-service runs from a link in the service's folder, as Application.StartupPath, where
            ' the service looks for its files, is the folder of the entry program, mono-service.exe.
            Dim runner As String = Path.Combine(RuntimeEnvironment.GetRuntimeDirectory(), "mono-service.exe")
            Dim launch As New ProcessStartInfo("/bin/sh", "-c ""ln -sf " & runner & " $0/mono-service.exe; exec mono $0/mono-service.exe -l:$1 -d:$0 -n:$2 $3 </dev/null >/dev/null 2>&1 & echo $!"" " & entry(2) & " " & entry(3) & " " & entry(0) & " " & entry(1))
            launch.UseShellExecute = False
            launch.RedirectStandardOutput = True
            Dim shell As Process = Process.Start(launch)
            Dim pid As String = shell.StandardOutput.ReadToEnd.Trim
            shell.WaitForExit()
            File.WriteAllText(entry(4), pid & " StartPending")
        End Sub

        Public Sub [Stop]()
            Control("stop", SIGTERM, ServiceControllerStatus.StopPending, ServiceControllerStatus.Running, ServiceControllerStatus.Paused)
        End Sub

        Public Sub Pause()
            Control("pause", SIGUSR1, ServiceControllerStatus.Paused, ServiceControllerStatus.Running)
        End Sub

        Public Sub [Continue]()
            Control("continue", SIGUSR2, ServiceControllerStatus.Running, ServiceControllerStatus.Paused)
        End Sub

        Private Const SIGUSR1 As Integer = 10, SIGUSR2 As Integer = 12, SIGTERM As Integer = 15

        <DllImport("libc")> Private Shared Function kill(ByVal pid As Integer, ByVal signal As Integer) As Integer
        End Function

        ' Sends mono-service the signal of a request the service accepts in its present state, and
        ' remembers the state it leaves.
        Private Sub Control(ByVal verb As String, ByVal signal As Integer, ByVal leaves As ServiceControllerStatus, ByVal ParamArray accepted() As ServiceControllerStatus)
            Dim entry() As String = Lookup()
            If Array.IndexOf(accepted, ReadStatus()) < 0 Then Throw New InvalidOperationException("Cannot " & verb & " " & strName & " service on computer '" & strMachine & "'.")
            Dim pid As String = ReadFile(entry(3)).Trim
            kill(CInt(pid), signal)
            File.WriteAllText(entry(4), pid & " " & leaves.ToString)
        End Sub

        Private Function ReadStatus() As ServiceControllerStatus
            Dim entry() As String = Lookup()
            Dim lockPid As String = ReadFile(entry(3)).Trim
            Dim state() As String = (ReadFile(entry(4)) & " ").Split(" "c)
            If Alive(lockPid) Then
                If Not Catches(lockPid, SIGUSR1) Then Return ServiceControllerStatus.StartPending
                If state(0) = lockPid And (state(1) = "Paused" Or state(1) = "StopPending") Then Return [Enum].Parse(GetType(ServiceControllerStatus), state(1))
                Return ServiceControllerStatus.Running
            ElseIf Alive(state(0)) And state(1) = "StartPending" Then
                Return ServiceControllerStatus.StartPending ' launched, its lock not yet written
            End If
            Return ServiceControllerStatus.Stopped ' no lock, or a stale one
        End Function

        ' A live mono-service process (not a zombie, nor another program that took the pid).
        Private Shared Function Alive(ByVal pid As String) As Boolean
            Return pid <> "" AndAlso ReadFile("/proc/" & pid & "/cmdline").Contains("mono-service")
        End Function

        ' Whether a live mono-service process has set its handler for a signal: it sets them for the
        ' requests once the service's OnStart has returned (before that a signal would kill it).
        Private Shared Function Catches(ByVal pid As String, ByVal signal As Integer) As Boolean
            For Each line As String In ReadFile("/proc/" & pid & "/status").Split(ControlChars.Lf)
                If line.StartsWith("SigCgt:") Then Return ((Convert.ToInt64(line.Substring(7).Trim, 16) >> (signal - 1)) And 1L) = 1L
            Next
            Return False
        End Function

        Private Shared Function ReadFile(ByVal file As String) As String
            Try
                Return IO.File.ReadAllText(file)
            Catch ex As Exception
                Return ""
            End Try
        End Function

        ' The service's line of the table: {name, exe, folder, lock file, state file}. Fails as
        ' Windows does when the machine or the service is not there.
        Private Function Lookup() As String()
            If strMachine <> "." And LCase(strMachine) <> "localhost" And LCase(strMachine) <> LCase(Environment.MachineName) Then
                Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & strMachine & "'. This operation might require other privileges.")
            End If
            Dim table As String = Environment.GetEnvironmentVariable("SERVICE_TABLE")
            If table = "" Then table = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "services")
            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(table))
            For Each line As String In ReadFile(table).Split(ControlChars.Lf)
                Dim fields() As String = line.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries)
                If fields.Length > 1 AndAlso String.Compare(fields(0), strName, True) = 0 Then
                    Dim exe As String = Path.Combine(folder, fields(1))
                    Dim home As String = Path.GetDirectoryName(exe)
                    If fields.Length > 2 Then home = Path.Combine(folder, fields(2))
                    Return New String() {fields(0), exe, home, Path.Combine(folder, fields(0) & ".lock"), Path.Combine(folder, fields(0) & ".state")}
                End If
            Next
            Throw New InvalidOperationException("Service " & strName & " was not found on computer '" & strMachine & "'.")
        End Function
    End Class

End Namespace
