' Console tool that takes a command and a service name from the command line and drives a Windows
' service through one module-level ServiceController. Main picks a helper by command word. Each
' helper sends the control request, then calls Refresh and DoEvents in a loop until the status
' reaches its target, re-sending the request on each pass. Restart chains the stop and start
' helpers.
Option Strict Off
Option Explicit On

Imports System.ServiceProcess
Imports System.Windows.Forms

Module modTaldaZoReboot
    ''' <summary>
    ''' Shared by every helper; Main must set ServiceName before any helper runs, since each helper
    ''' reads Status and capability flags from it.
    ''' </summary>
    Private WithEvents serviceCtrl As New ServiceController

    Public Sub Main()
        Try

            Dim cmds() As String
            ' Command() returns only the arguments after the program name, so for "taldazo stop
            ' Spooler" the first token is "stop" and the second is "Spooler".
            Dim arguments As String = Command()
            ' Splitting on single spaces means "stop  Spooler" (two spaces) yields an empty second
            ' token, so the check below does nothing and prints no usage. Tokens after the second
            ' are ignored.
            cmds = arguments.Split(" ")

            If cmds.Length > 1 Then
                If cmds(1).Trim <> "" And cmds(0).Trim <> "" Then
                    serviceCtrl.ServiceName = cmds(1)
                    ' Only the command word is lowercased, so "STOP" matches; the service name is
                    ' passed on as typed.
                    Dim command As String = cmds(0).Trim.ToLower
                    Select Case command
                        Case "restart"
                            RestartSVC()
                        Case "stop"
                            stopSVC()
                        Case "start"
                            StartSVC()
                        Case "pause"
                            pauseSVC()
                        Case "continue"
                            continueSVC()
                        Case Else
                            DisplayUsage()
                    End Select
                End If
            Else
                DisplayUsage()
            End If

        Catch ex As Exception
            ' Catches anything a helper lets escape, such as an unknown service name. The message
            ' is written without a trailing newline.
            If ex.InnerException Is Nothing Then
                System.Console.Write(ex.Message & " ")
            Else
                System.Console.Write(ex.Message & " " & ex.InnerException.ToString)
            End If
        End Try
    End Sub

    Private Function DisplayUsage()
        System.Console.WriteLine("Priritia & Associates Service Control Command-line Tool, Copyright 2004-2005")
        System.Console.WriteLine("Description: TALDAZO is a command line program")
        System.Console.WriteLine("             used for communicating with services.")
        System.Console.WriteLine("Usage:")
        System.Console.WriteLine("taldazo [command] [service name]")
        System.Console.WriteLine(vbCrLf & "commands:")
        System.Console.WriteLine("continue-----------Continues a service.")
        System.Console.WriteLine("pause--------------Pauses a service.")
        System.Console.WriteLine("start--------------Starts a service.")
        System.Console.WriteLine("stop---------------Stops a service.")
        System.Console.WriteLine("restart------------Restarts a service.")
    End Function

    ''' <summary>
    ''' The first Start is outside any Try, so its exception ends the command through Main's
    ''' handler. Later retries are swallowed, because the service may still be StartPending.
    ''' </summary>
    Private Function StartSVC() As Boolean
        serviceCtrl.Start()
        serviceCtrl.Refresh()
        ' Status is cached until Refresh is called, so each check is preceded by Refresh. The loop
        ' has no time limit; it exits on Running, or returns False if the service falls back to Stopped.
        While serviceCtrl.Status <> ServiceControllerStatus.Running
            Application.DoEvents()
            If serviceCtrl.Status = ServiceControllerStatus.Stopped Then
                System.Console.Write("Service did not start" & vbCrLf)
                Return False
            End If
            Try : serviceCtrl.Start()
            Catch ex As Exception
            End Try
            serviceCtrl.Refresh()
        End While
        System.Console.Write("Service has started" & vbCrLf)
        Return True
    End Function

    ''' <summary>
    ''' Mirrors StartSVC with Stopped as the target and Running as the failure state.
    ''' </summary>
    Private Function stopSVC() As Boolean
        ' When CanStop is False, the method ends without Return, so the Boolean result is False.
        ' RestartSVC then reports failure without trying to start.
        If serviceCtrl.CanStop Then
            If serviceCtrl.Status <> ServiceControllerStatus.Stopped Then
                serviceCtrl.Stop()
            End If
            serviceCtrl.Refresh()
            While serviceCtrl.Status <> ServiceControllerStatus.Stopped
                Application.DoEvents()
                If serviceCtrl.Status = ServiceControllerStatus.Running Then
                    System.Console.Write("Service did not stop" & vbCrLf)
                    Return False
                End If
                ' The retry may throw while the service is StopPending, so the error is ignored
                ' and the next Refresh decides.
                Try : serviceCtrl.Stop()
                Catch ex As Exception
                End Try
                serviceCtrl.Refresh()
            End While
            System.Console.Write("Service has stopped" & vbCrLf)
            Return True
        Else
            System.Console.Write("Service cannot use the control request stop at this time" & vbCrLf)
        End If
    End Function

    ''' <summary>
    ''' The outcome is only printed; the function never sets a return value. StartSVC runs only
    ''' after stopSVC returns True.
    ''' </summary>
    Private Function RestartSVC() As Boolean
        If stopSVC() Then
            If StartSVC() Then
                System.Console.Write("Restart operation completed" & vbCrLf)
            Else
                System.Console.Write("Restart operation failed" & vbCrLf)
            End If
        Else
            System.Console.Write("Restart operation failed" & vbCrLf)
        End If
    End Function

    Private Function pauseSVC() As Boolean
        If serviceCtrl.CanPauseAndContinue Then
            If serviceCtrl.Status <> ServiceControllerStatus.Paused Then
                serviceCtrl.Pause()
            End If
            serviceCtrl.Refresh()
            ' Unlike start and stop, this loop has no failure state: it polls until the service
            ' reports Paused.
            While serviceCtrl.Status <> ServiceControllerStatus.Paused
                Application.DoEvents()
                Try : serviceCtrl.Pause()
                Catch ex As Exception
                End Try
                serviceCtrl.Refresh()
            End While
            System.Console.Write("Service has been paused" & vbCrLf)
            Return True
        Else
            System.Console.Write("Service cannot use the control request pause at this time" & vbCrLf)
        End If

    End Function

    Private Function continueSVC() As Boolean
        If serviceCtrl.CanPauseAndContinue Then
            If serviceCtrl.Status <> ServiceControllerStatus.Running Then
                serviceCtrl.Continue()
            End If
            serviceCtrl.Refresh()
            ' Same pattern as pausing, with Running as the only exit. A service that was already
            ' running passes straight through after one Refresh.
            While serviceCtrl.Status <> ServiceControllerStatus.Running
                Application.DoEvents()
                Try : serviceCtrl.Continue()
                Catch ex As Exception
                End Try
                serviceCtrl.Refresh()
            End While
            System.Console.Write("Service has continued" & vbCrLf)
            Return True
        Else
            System.Console.Write("Service cannot use the control request continue at this time" & vbCrLf)
        End If
    End Function

End Module
