' The running programs, for the update client (Form1 stops the programs it is about to replace):
' Enumerate takes a list of them, Find looks one up by its program name, Terminate ends it.
Namespace Global.Priritia.Process

    Public Class Tools

        ''' <summary>A running program; intProcessID is 0 when Find found none.</summary>
        Public Class Process
            Public intProcessID As Integer
            Public strName As String
        End Class

        Private colProcesses As New List(Of Process)

        ''' <summary>Takes the list of the programs running now.</summary>
        Public Sub Enumerate()
            colProcesses.Clear()
            For Each objRunning As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
                Dim objProcess As New Process
                Try
                    objProcess.intProcessID = objRunning.Id
                    objProcess.strName = ProgramName(objRunning)
                    colProcesses.Add(objProcess)
                Catch ex As InvalidOperationException ' it ended meanwhile
                End Try
            Next
        End Sub

        ''' <summary>
        ''' The process's name; under Mono a .NET program runs as "mono [options] program.exe
        ''' [arguments]" (or through mono-service.exe), and its name is that of the last .exe named.
        ''' </summary>
        Private Shared Function ProgramName(ByVal objRunning As System.Diagnostics.Process) As String
            Dim strCmdLine As String = "/proc/" & objRunning.Id & "/cmdline"
            If objRunning.ProcessName.StartsWith("mono", StringComparison.OrdinalIgnoreCase) AndAlso System.IO.File.Exists(strCmdLine) Then
                Try
                    Dim strExe As String = Nothing
                    For Each strArg As String In System.IO.File.ReadAllText(strCmdLine).Split(ChrW(0))
                        If strArg.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then strExe = strArg
                    Next
                    If strExe IsNot Nothing Then Return System.IO.Path.GetFileNameWithoutExtension(strExe.Replace("\", "/"))
                Catch ex As System.IO.IOException
                End Try
            End If
            Return objRunning.ProcessName
        End Function

        ''' <summary>The program of that name ("pop3cnt.exe" or "pop3cnt", any case) in the list.</summary>
        Public Function Find(ByVal strName As String) As Process
            Dim strWanted As String = strName.Trim()
            If strWanted.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then strWanted = strWanted.Substring(0, strWanted.Length - 4)
            For Each objProcess As Process In colProcesses
                If String.Equals(objProcess.strName, strWanted, StringComparison.OrdinalIgnoreCase) Then Return objProcess
            Next
            Dim objNone As New Process
            objNone.strName = strName
            Return objNone
        End Function

        ''' <summary>
        ''' Ends the program; True once it has ended (within ten seconds), that is once it is no
        ''' longer listed as that program. (Mono's WaitForExit may miss the end of a program it
        ''' did not start.)
        ''' </summary>
        Public Function Terminate(ByVal objProcess As Process) As Boolean
            Try
                System.Diagnostics.Process.GetProcessById(objProcess.intProcessID).Kill()
            Catch ex As ArgumentException
                Return True ' it had already ended
            Catch ex As Exception
                Return False
            End Try
            For intTry As Integer = 1 To 100
                Enumerate()
                If Find(objProcess.strName).intProcessID <> objProcess.intProcessID Then Return True
                System.Threading.Thread.Sleep(100)
            Next
            Return False
        End Function

    End Class

End Namespace
