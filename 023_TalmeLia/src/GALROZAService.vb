Imports System.ServiceProcess
Imports System.Configuration.Install
Imports Priritia.POPMail
Imports System.Threading
Imports System.Net

''' <summary>
''' Windows service that, on each tick of chkMailTmr, reloads its configuration and filter lists and
''' hands every enabled POP account to RouteMail, adding the sent and attempted counts to running
''' totals. Three performance timers turn those totals into Total, per-minute, per-hour and peak
''' counters. tmrLicense rechecks activation hourly and tmrUpdateLists refreshes two filter lists
''' daily. The shared flag MainMod.boolActiveQuery keeps queries from overlapping, and a query error
''' that escapes StartMailQuery ends the process with End.
''' </summary>
Public Class GALROZAService
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Runs twice on a normal start: once for the instance Boot builds and once for the instance
    ''' handed to ServiceBase.Run. Each run creates the event source and the counter category when
    ''' they are missing, which needs rights to create them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Component Designer.
        InitializeComponent()

        ' ServiceBase's own EventLog, whose Source follows the ServiceName that
        ' InitializeComponent has just set. tmrUpdateLists_Elapsed writes its warnings through
        ' this source, and here the source is registered under that log if it does not exist yet.
        Dim theEventLog1 As String = EventLog.Source
        Dim theCat1 As String = EventLog.Log

        If System.Diagnostics.EventLog.SourceExists(theEventLog1) = False Then
            System.Diagnostics.EventLog.CreateEventSource(theEventLog1, theCat1)
        End If
        ' ProjectInstaller creates the counters' category at setup; where it has not run, the service creates it.
        If Not PerformanceCounterCategory.Exists(pcntMailRouted.CategoryName) Then
            ' The installer's counter definitions are reused, so the category and counter names
            ' match the ones the pcnt fields open. Checking one counter's CategoryName is enough
            ' because every counter field uses the same category.
            With New ProjectInstaller().PerformanceCounterInstaller1
                PerformanceCounterCategory.Create(.CategoryName, .CategoryHelp, .CategoryType, .Counters)
            End With
        End If
        ' Set once at construction; StartMailQuery later reads every filter list through this same
        ' MainMod.Filter object.
        MainMod.Filter.strClassPassword = "--ARX--"
    End Sub

    'Service overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents localEventLog As System.Diagnostics.EventLog
    ''' <summary>
    ''' Drives mail queries. It starts at 10 seconds so the first query runs soon after start, and
    ''' each query then resets Interval to the configured number of minutes.
    ''' </summary>
    Friend WithEvents chkMailTmr As System.Timers.Timer
    ''' <summary>
    ''' The hour (3,600,000 ms), second (1,000 ms) and minute (60,000 ms) timers are enabled in
    ''' InitializeComponent, so they run from construction and not only from OnStart.
    ''' </summary>
    Friend WithEvents tmrPerformanceHour As System.Timers.Timer
    Friend WithEvents tmrPerformance As System.Timers.Timer
    Friend WithEvents tmrPerformanceMin As System.Timers.Timer
    ''' <summary>
    ''' Each of the three measures (routed, attempted, failed) has five counters: a running Total,
    ''' an average per minute and per hour since start, and the largest increase seen in a single
    ''' minute and in a single hour.
    ''' </summary>
    Friend WithEvents pcntMailRoutedMinPeek As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailRoutedMin As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailRouted As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailRoutedHourPeek As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailRoutedHour As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailAttemptedMinPeek As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailAttemptedMin As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailAttempted As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailAttemptedHourPeek As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailAttemptedHour As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailFailed As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailFailedHourPeek As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailFailedMin As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailFailedMinPeek As System.Diagnostics.PerformanceCounter
    Friend WithEvents pcntMailFailedHour As System.Diagnostics.PerformanceCounter
    ''' <summary>
    ''' Hourly (3,600,000 ms). Unlike the other timers, it is never stopped by OnPause or restarted
    ''' by OnContinue.
    ''' </summary>
    Friend WithEvents tmrLicense As System.Timers.Timer
    ''' <summary>
    ''' 86,400,000 ms, so the auto-update check runs once a day while the service is running and not
    ''' paused.
    ''' </summary>
    Friend WithEvents tmrUpdateLists As System.Timers.Timer

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.localEventLog = New System.Diagnostics.EventLog
        Me.chkMailTmr = New System.Timers.Timer
        Me.tmrPerformanceHour = New System.Timers.Timer
        Me.tmrPerformance = New System.Timers.Timer
        Me.tmrPerformanceMin = New System.Timers.Timer
        Me.pcntMailRoutedMinPeek = New System.Diagnostics.PerformanceCounter
        Me.pcntMailRoutedMin = New System.Diagnostics.PerformanceCounter
        Me.pcntMailRouted = New System.Diagnostics.PerformanceCounter
        Me.pcntMailRoutedHourPeek = New System.Diagnostics.PerformanceCounter
        Me.pcntMailRoutedHour = New System.Diagnostics.PerformanceCounter
        Me.pcntMailAttemptedMinPeek = New System.Diagnostics.PerformanceCounter
        Me.pcntMailAttemptedMin = New System.Diagnostics.PerformanceCounter
        Me.pcntMailAttempted = New System.Diagnostics.PerformanceCounter
        Me.pcntMailAttemptedHourPeek = New System.Diagnostics.PerformanceCounter
        Me.pcntMailAttemptedHour = New System.Diagnostics.PerformanceCounter
        Me.pcntMailFailedHourPeek = New System.Diagnostics.PerformanceCounter
        Me.pcntMailFailedMin = New System.Diagnostics.PerformanceCounter
        Me.pcntMailFailed = New System.Diagnostics.PerformanceCounter
        Me.pcntMailFailedMinPeek = New System.Diagnostics.PerformanceCounter
        Me.pcntMailFailedHour = New System.Diagnostics.PerformanceCounter
        Me.tmrLicense = New System.Timers.Timer
        Me.tmrUpdateLists = New System.Timers.Timer
        CType(Me.localEventLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMailTmr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmrPerformanceHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmrPerformance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmrPerformanceMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailRoutedMinPeek, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailRoutedMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailRouted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailRoutedHourPeek, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailRoutedHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailAttemptedMinPeek, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailAttemptedMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailAttempted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailAttemptedHourPeek, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailAttemptedHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailFailedHourPeek, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailFailedMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailFailed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailFailedMinPeek, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pcntMailFailedHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmrLicense, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmrUpdateLists, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'localEventLog
        '
        Me.localEventLog.Log = "GALROZA POP3 Connector"
        Me.localEventLog.Source = "RoutingEngine"
        '
        'chkMailTmr
        '
        Me.chkMailTmr.Interval = 10000
        '
        'tmrPerformanceHour
        '
        Me.tmrPerformanceHour.Enabled = True
        Me.tmrPerformanceHour.Interval = 3600000
        '
        'tmrPerformance
        '
        Me.tmrPerformance.Enabled = True
        Me.tmrPerformance.Interval = 1000
        '
        'tmrPerformanceMin
        '
        Me.tmrPerformanceMin.Enabled = True
        Me.tmrPerformanceMin.Interval = 60000
        '
        'pcntMailRoutedMinPeek
        '
        Me.pcntMailRoutedMinPeek.CategoryName = "GALROZA POP Connector"
        Me.pcntMailRoutedMinPeek.CounterName = "Mail Routed Per Min Peek"
        Me.pcntMailRoutedMinPeek.ReadOnly = False
        '
        'pcntMailRoutedMin
        '
        Me.pcntMailRoutedMin.CategoryName = "GALROZA POP Connector"
        Me.pcntMailRoutedMin.CounterName = "Mail Routed Per Min"
        Me.pcntMailRoutedMin.ReadOnly = False
        '
        'pcntMailRouted
        '
        Me.pcntMailRouted.CategoryName = "GALROZA POP Connector"
        Me.pcntMailRouted.CounterName = "Mail Routed Total"
        Me.pcntMailRouted.ReadOnly = False
        '
        'pcntMailRoutedHourPeek
        '
        Me.pcntMailRoutedHourPeek.CategoryName = "GALROZA POP Connector"
        Me.pcntMailRoutedHourPeek.CounterName = "Mail Routed Per Hour Peek"
        Me.pcntMailRoutedHourPeek.ReadOnly = False
        '
        'pcntMailRoutedHour
        '
        Me.pcntMailRoutedHour.CategoryName = "GALROZA POP Connector"
        Me.pcntMailRoutedHour.CounterName = "Mail Routed Per Hour"
        Me.pcntMailRoutedHour.ReadOnly = False
        '
        'pcntMailAttemptedMinPeek
        '
        Me.pcntMailAttemptedMinPeek.CategoryName = "GALROZA POP Connector"
        Me.pcntMailAttemptedMinPeek.CounterName = "Mail Attempted Per Min Peek"
        Me.pcntMailAttemptedMinPeek.ReadOnly = False
        '
        'pcntMailAttemptedMin
        '
        Me.pcntMailAttemptedMin.CategoryName = "GALROZA POP Connector"
        Me.pcntMailAttemptedMin.CounterName = "Mail Attempted Per Min"
        Me.pcntMailAttemptedMin.ReadOnly = False
        '
        'pcntMailAttempted
        '
        Me.pcntMailAttempted.CategoryName = "GALROZA POP Connector"
        Me.pcntMailAttempted.CounterName = "Mail Attempted Total"
        Me.pcntMailAttempted.ReadOnly = False
        '
        'pcntMailAttemptedHourPeek
        '
        Me.pcntMailAttemptedHourPeek.CategoryName = "GALROZA POP Connector"
        Me.pcntMailAttemptedHourPeek.CounterName = "Mail Attempted Per Hour Peek"
        Me.pcntMailAttemptedHourPeek.ReadOnly = False
        '
        'pcntMailAttemptedHour
        '
        Me.pcntMailAttemptedHour.CategoryName = "GALROZA POP Connector"
        Me.pcntMailAttemptedHour.CounterName = "Mail Attempted Per Hour"
        Me.pcntMailAttemptedHour.ReadOnly = False
        '
        'pcntMailFailedHourPeek
        '
        Me.pcntMailFailedHourPeek.CategoryName = "GALROZA POP Connector"
        Me.pcntMailFailedHourPeek.CounterName = "Mail Failed Per Hour Peek"
        Me.pcntMailFailedHourPeek.ReadOnly = False
        '
        'pcntMailFailedMin
        '
        Me.pcntMailFailedMin.CategoryName = "GALROZA POP Connector"
        Me.pcntMailFailedMin.CounterName = "Mail Failed Per Min"
        Me.pcntMailFailedMin.ReadOnly = False
        '
        'pcntMailFailed
        '
        Me.pcntMailFailed.CategoryName = "GALROZA POP Connector"
        Me.pcntMailFailed.CounterName = "Mail Failed Total"
        Me.pcntMailFailed.ReadOnly = False
        '
        'pcntMailFailedMinPeek
        '
        Me.pcntMailFailedMinPeek.CategoryName = "GALROZA POP Connector"
        Me.pcntMailFailedMinPeek.CounterName = "Mail Failed Per Min Peek"
        Me.pcntMailFailedMinPeek.ReadOnly = False
        '
        'pcntMailFailedHour
        '
        Me.pcntMailFailedHour.CategoryName = "GALROZA POP Connector"
        Me.pcntMailFailedHour.CounterName = "Mail Failed Per Hour"
        Me.pcntMailFailedHour.ReadOnly = False
        '
        'tmrLicense
        '
        Me.tmrLicense.Interval = 3600000
        '
        'tmrUpdateLists
        '
        Me.tmrUpdateLists.Interval = 86400000
        '
        'GALROZAService
        '
        Me.CanPauseAndContinue = True
        Me.CanShutdown = True
        Me.ServiceName = "PELRINEX"
        CType(Me.localEventLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMailTmr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmrPerformanceHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmrPerformance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmrPerformanceMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailRoutedMinPeek, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailRoutedMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailRouted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailRoutedHourPeek, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailRoutedHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailAttemptedMinPeek, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailAttemptedMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailAttempted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailAttemptedHourPeek, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailAttemptedHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailFailedHourPeek, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailFailedMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailFailed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailFailedMinPeek, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pcntMailFailedHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmrLicense, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmrUpdateLists, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Running totals since the process started. Only StartMailQuery adds to them and nothing
    ''' resets them, so every counter is derived from them. longOnlineHours and longOnlineMins count
    ''' elapsed ticks of the hour and minute timers and are the divisors for the averages.
    ''' </summary>
    Dim longMailRouted As Long = 0
    Dim longMailAttempted As Long = 0
    Dim longMailFailed As Long = 0
    Dim longOnlineHours As Long = 0
    Dim longOnlineMins As Long = 0

    ''' <summary>
    ''' For each measure and window, Start holds the total at the previous tick and Peek holds the
    ''' largest difference between two consecutive ticks so far; both begin at 0.
    ''' </summary>
    Dim longMailRoutedPeekHour As Long = 0
    Dim longStartMailRoutedHour As Long = 0
    Dim longMailRoutedPeekMin As Long = 0
    Dim longStartMailRoutedMin As Long = 0

    Dim longMailAttemptedPeekHour As Long = 0
    Dim longStartMailAttemptedHour As Long = 0
    Dim longMailAttemptedPeekMin As Long = 0
    Dim longStartMailAttemptedMin As Long = 0

    Dim longMailFailedPeekHour As Long = 0
    Dim longStartMailFailedHour As Long = 0
    Dim longMailFailedPeekMin As Long = 0
    Dim longStartMailFailedMin As Long = 0

    ' The main entry point for the process
    <STAThread()> _
    Public Shared Sub Main()
        ' Only this thread's culture is set. Boot, including a -query run, executes on it, so its
        ' dates and weekday names are in US English form whatever the regional settings.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
        ' Boot runs before the service is registered. With a -query argument it performs one query
        ' and then terminates the process, so ServiceBase.Run is reached only when that did not
        ' happen.
        Boot()
        ' More than one user Service may run within the same process.
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New GALROZAService()}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    ''' <summary>
    ''' The 10-second interval brings the first query shortly after start and overrides whatever
    ''' interval a previous query left.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        chkMailTmr.Interval = 10000
        chkMailTmr.Enabled = True
        ' tmrLicense and tmrUpdateLists are left off in InitializeComponent and only begin here.
        tmrLicense.Enabled = True
        tmrUpdateLists.Enabled = True
        ' The per-minute and per-hour counters are zeroed at once. tmrPerformance_Elapsed rewrites
        ' them from the running totals within a second anyway.
        pcntMailRoutedMin.RawValue = 0
        pcntMailRoutedHour.RawValue = 0
        pcntMailAttemptedMin.RawValue = 0
        pcntMailAttemptedHour.RawValue = 0
        pcntMailFailedMin.RawValue = 0
        pcntMailFailedHour.RawValue = 0
        ' Start on an already enabled System.Timers.Timer leaves it running, so these calls matter
        ' only after the timers were stopped.
        tmrPerformance.Start()
        tmrPerformanceMin.Start()
        tmrPerformanceHour.Start()
    
        ' A failure to write to the event log must not keep the service from starting.
        Try
            localEventLog.WriteEntry("Service Started.")
        Catch ex As Exception
            ' Ignore problem.

        End Try
    End Sub

    ''' <summary>
    ''' Every timer, tmrLicense included, is stopped before Dispose below. A query already running
    ''' on a timer thread is not waited for.
    ''' </summary>
    Protected Overrides Sub OnStop()
        chkMailTmr.Stop()
        tmrLicense.Stop()
        tmrUpdateLists.Stop()
        tmrPerformance.Stop()
        tmrPerformanceMin.Stop()
        tmrPerformanceHour.Stop()
        pcntMailRoutedMin.RawValue = 0
        pcntMailRoutedHour.RawValue = 0
        pcntMailAttemptedMin.RawValue = 0
        pcntMailAttemptedHour.RawValue = 0
        pcntMailFailedMin.RawValue = 0
        pcntMailFailedHour.RawValue = 0
        
        Try
            localEventLog.WriteEntry("Service Stopped.")
        Catch ex As Exception
            ' Ignore problem.
        End Try
        ' Releases the designer component container if it was created, then the base service
        ' resources.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Resumes what OnPause stopped. chkMailTmr keeps the interval the last query set, so the next
    ''' query follows the configured schedule rather than the 10-second start delay.
    ''' </summary>
    Protected Overrides Sub OnContinue()
        chkMailTmr.Start()
        tmrUpdateLists.Start()
        pcntMailRoutedMin.RawValue = 0
        pcntMailRoutedHour.RawValue = 0
        pcntMailAttemptedMin.RawValue = 0
        pcntMailAttemptedHour.RawValue = 0
        pcntMailFailedMin.RawValue = 0
        pcntMailFailedHour.RawValue = 0
        tmrPerformance.Start()
        tmrPerformanceMin.Start()
        tmrPerformanceHour.Start()

        Try
            localEventLog.WriteEntry("Service Resumed.")
        Catch ex As Exception
            ' Ignore problem.
        End Try
    End Sub

    ''' <summary>
    ''' Scans the raw command line one character at a time. A '-' starts an option word that runs to
    ''' the next space. Only the word query is acted on; other words are ignored because the inner
    ''' Select has no Case Else.
    ''' </summary>
    Protected Shared Function Boot()
        Dim strTempParam As String
        Dim intParamTrol
        Dim intParamIndex As Int16
        Dim strParameters(10) As String
        Dim strTmp As String
        Dim strStatus As String
        Dim ServiceCore As New GALROZAService

        ' intParamTrol is declared without a type and is never initialised, so it starts as
        ' Nothing and compares and adds as 0. The loop ends when it reaches the length of the
        ' command line.
        Do While intParamTrol < Len(Command())
            intParamTrol = intParamTrol + 1
            strTempParam = Mid(Command(), intParamTrol, 1)
            Select Case strTempParam
                Case "-"
                    intParamTrol = intParamTrol + 1
                    ' Appending a space guarantees that InStr finds an end for the last word. For
                    ' the command line "-query", the '-' is at position 1 and intParamTrol becomes
                    ' 2. The space is found at 7, so Mid takes 7 - 2 = 5 characters and gives
                    ' "query".
                    strTempParam = Trim(LCase(Mid(Command & " ", intParamTrol, InStr(intParamTrol, Command & " ", " ") - intParamTrol)))
                    Select Case strTempParam
                        Case "query"
                            Try
                                Try
                                    ServiceCore.localEventLog.WriteEntry("Manual mail query requested", EventLogEntryType.Information, 1)
                                Catch ex As Exception
                                    ' Ignore problem.
                                End Try
                                ' Runs the query on this standalone instance, outside the service
                                ' controller. The End that follows terminates the whole process
                                ' after a successful query.
                                ServiceCore.StartMailQuery()
                                Try
                                    ServiceCore.localEventLog.WriteEntry("Manual mail query request completed", EventLogEntryType.Information, 2)
                                Catch ex As Exception
                                    ' Ignore problem.
                                End Try
                                End
                            Catch ex2 As Exception
                                ' Only the success path ends the process. After a failure the
                                ' error is logged and an alert may be mailed. Scanning then
                                ' continues and Main goes on to run the service.
                                Try
                                    ServiceCore.localEventLog.WriteEntry("ERROR: " & ex2.ToString, EventLogEntryType.Error, 3000)
                                Catch ex As Exception
                                    ' Ignore problem.
                                    
                                End Try
                                ' The alert is sent only when boolAlertService is on, and it uses
                                ' the SMTPAlerts server settings rather than the routing server.
                                If MainMod.FileMain.Variables.boolAlertService Then
                                    Dim objMail As New Priritia.Messaging.SMTPMail
                                    objMail.strClassPassword = "--GALROZA--"
                                    ' strTmp starts as Nothing, which VB concatenation treats as
                                    ' an empty string, so the text begins with the FROM header.
                                    ' Header lines, a blank line and then the body follow.
                                    strTmp += "FROM: " & MainMod.FileMain.Variables.PostMaster & vbCrLf
                                    strTmp += "TO: " & Trim(MainMod.FileMain.Variables.strAlertEmail) & vbCrLf
                                    strTmp += "SUBJECT: Service Failure Alert!" & vbCrLf
                                    strTmp += vbCrLf & "Fault occured " & DateTime.Now.ToString & vbCrLf & ex2.Message


                                    ' A False result from SendEmail is treated as a failure, and
                                    ' the strStatus passed in with the call is logged as the
                                    ' reason under event 2011.
                                    If objMail.SendEmail(MainMod.FileMain.SMTPAlerts.strServername, MainMod.FileMain.SMTPAlerts.strPort, False, MainMod.FileMain.Variables.PostMaster, _
                                    New String() {MainMod.FileMain.Variables.strAlertEmail}, _
                                    MainMod.FileMain.Variables.PostMaster, _
                                    strTmp, Val(MainMod.FileMain.Variables.strPOPTimeOut), System.Net.IPAddress.Any.ToString, _
                                    ServiceCore, MainMod.FileMain.SMTPAlerts.boolAuthentication, MainMod.FileMain.SMTPAlerts.strUsername, MainMod.FileMain.SMTPAlerts.strPassword, Val(MainMod.FileMain.Variables.strLogMode), strStatus) = False Then
                                        Try
                                            ServiceCore.localEventLog.WriteEntry("Failed to send service alert using " & MainMod.FileMain.SMTPAlerts.strServername & " on port " & MainMod.FileMain.SMTPAlerts.strPort & _
                                            " because:" & vbCrLf & strStatus, EventLogEntryType.Error, 2011)
                                        Catch ex As Exception
                                            ' Ignore problem.
                                        End Try
                                    Else
                                        Try
                                            ServiceCore.localEventLog.WriteEntry("The service sent a service alert", EventLogEntryType.Information, 2010)
                                        Catch ex As Exception
                                            ' Ignore problem.
                                        End Try

                                    End If
                                End If
                            End Try
                    End Select

                Case Else
                    ' intParamIndex never changes, so every character that is not '-' goes into
                    ' strParameters(0). Because intParamTrol is not moved past an option word,
                    ' that includes the word's own letters on the following passes.
                    strParameters(intParamIndex) = strParameters(intParamIndex) & strTempParam
            End Select
        Loop
    End Function

    ''' <summary>
    ''' Elapsed fires on a thread-pool thread at each interval, even while a previous query is still
    ''' running. MainMod.boolActiveQuery makes such an overlapping tick log a warning and leave.
    ''' </summary>
    Private Sub chkMailTmr_Tick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles chkMailTmr.Elapsed
        Dim strTmp As String
        Dim strStatus As String
        If MainMod.boolActiveQuery = True Then
            ' strLogMode is compared as text. For single-digit modes this orders them as numbers
            ' would: "3" or higher enables this warning, and "2" or higher enables the progress
            ' messages below.
            If MainMod.FileMain.Variables.strLogMode >= "3" Then
                Try
                    localEventLog.WriteEntry("A current query is in progress, the service will wait until the next query.", EventLogEntryType.Warning, 999)
                Catch ex As Exception
                    ' Ignore problem.
                End Try
            End If
            Exit Sub
        End If
        ' Set before the query and cleared only after StartMailQuery returns. On the error path
        ' the process is ended instead of clearing it.
        MainMod.boolActiveQuery = True
        Try
            StartMailQuery()
            ' Chooses between "minute" and "minutes". ChkInterval is the same value StartMailQuery
            ' has just used to set the timer.
            If MainMod.FileMain.Schedule.ChkInterval = 1 Then
                If MainMod.FileMain.Variables.strLogMode >= "2" Then
                    Try
                        localEventLog.WriteEntry("Finished mail query, next mail query will be in " & Trim(Str(MainMod.FileMain.Schedule.ChkInterval)) & " minute.", EventLogEntryType.Information, 1001)
                    Catch ex As Exception
                        ' Ignore problem.
                    End Try
                End If
            Else
                If MainMod.FileMain.Variables.strLogMode >= "2" Then
                    Try
                        localEventLog.WriteEntry("Finished mail query, next mail query will be in " & Trim(Str(MainMod.FileMain.Schedule.ChkInterval)) & " minutes.", EventLogEntryType.Information, 1001)
                    Catch ex As Exception
                        ' Ignore problem.
                    End Try
                End If
            End If
        Catch exB As Exception
            ' Any exception that escapes StartMailQuery is fatal. It is logged, an alert is mailed
            ' if boolAlertService is on, and End then terminates the process, as the alert text
            ' states.
            Try
                localEventLog.WriteEntry("ERROR: " & exB.ToString, EventLogEntryType.Error, 1002)
            Catch ex As Exception
                ' Ignore problem.
            End Try
            If MainMod.FileMain.Variables.boolAlertService Then
                Try
                    Dim objMail As New Priritia.Messaging.SMTPMail
                    objMail.strClassPassword = "--GALROZA--"
                    strTmp += "FROM: " & MainMod.FileMain.Variables.PostMaster & vbCrLf
                    strTmp += "TO: " & Trim(MainMod.FileMain.Variables.strAlertEmail) & vbCrLf
                    strTmp += "SUBJECT: Service Failure Alert!" & vbCrLf
                    strTmp += vbCrLf & "The GALROZA POP3 Connector Service recorded a fault on " & DateTime.Now.ToString & " and the service will shutdown. Below is the error:" & vbCrLf & vbCrLf & exB.ToString

                    If objMail.SendEmail(MainMod.FileMain.SMTPAlerts.strServername, MainMod.FileMain.SMTPAlerts.strPort, False, MainMod.FileMain.Variables.PostMaster, _
                    New String() {MainMod.FileMain.Variables.strAlertEmail}, _
                    MainMod.FileMain.Variables.PostMaster, _
                    strTmp, Val(MainMod.FileMain.Variables.strPOPTimeOut), System.Net.IPAddress.Any.ToString, _
                    Me, MainMod.FileMain.SMTPAlerts.boolAuthentication, MainMod.FileMain.SMTPAlerts.strUsername, MainMod.FileMain.SMTPAlerts.strPassword, Val(MainMod.FileMain.Variables.strLogMode), strStatus) = False Then
                        Try
                            localEventLog.WriteEntry("Failed to send service alert using " & MainMod.FileMain.SMTPAlerts.strServername & " on port " & MainMod.FileMain.SMTPAlerts.strPort & _
                            " because:" & vbCrLf & strStatus, EventLogEntryType.Error, 2011)
                        Catch ex As Exception
                            ' Ignore problem.
                        End Try
                    Else
                        Try
                            localEventLog.WriteEntry("The service sent a service alert", EventLogEntryType.Information, 1003)
                        Catch ex As Exception
                            ' Ignore problem.
                        End Try

                    End If
                Catch exC As Exception
                    ' Building and sending the alert are wrapped together, so a failure in either
                    ' is logged under event 2011 and execution still reaches the End.
                    Try
                        localEventLog.WriteEntry("Failed to send service alert using " & MainMod.FileMain.SMTPAlerts.strServername & " on port " & MainMod.FileMain.SMTPAlerts.strPort & _
                        " because:" & vbCrLf & exC.ToString, EventLogEntryType.Error, 2011)
                    Catch ex As Exception
                        ' Ignore problem.
                    End Try
                End Try
            End If
            End
        End Try
        ' The forced collection runs once per completed query, before the flag is cleared to let
        ' the next tick start a new one.
        GC.Collect()
        MainMod.boolActiveQuery = False
    End Sub

    ''' <summary>
    ''' Performs one mail query in this order: reload the configuration and filter lists, run the
    ''' before trigger, check connectivity, SMTP settings and the schedule, route each enabled
    ''' account, then run the after trigger. Every early Exit Function returns normally, so
    ''' chkMailTmr_Tick still clears the active-query flag.
    ''' </summary>
    Protected Function StartMailQuery()
        Dim strTmp As String
        Dim strStatus As String
        Dim XVar As PELRINEXLicense
        Dim objWeb As New Priritia.Web.Tools

        If MainMod.FileMain.Read(MainMod.AppPath, "", -1, False) = False Then
            Try
                localEventLog.WriteEntry("Unable to access data files:" & vbCrLf & vbCrLf & strStatus, EventLogEntryType.Error, 1200)
            Catch ex As Exception
                ' Ignore problem.
            End Try
            ' When the main data file cannot be read, the next attempt is scheduled 5 minutes out:
            ' 5 * 60000 = 300000 ms.
            MainMod.FileMain.Schedule.ChkInterval = 5
            chkMailTmr.Interval = MainMod.FileMain.Schedule.ChkInterval * 60000
            Exit Function
        End If

        ' The configured interval is applied on every run, so schedule edits take effect from the
        ' next cycle; ChkInterval 15 gives 900000 ms. Setting Interval on a running
        ' System.Timers.Timer restarts its count.
        chkMailTmr.Interval = MainMod.FileMain.Schedule.ChkInterval * 60000
        ' Every filter list is reloaded from AppPath on each query. Edited files, including the
        ' Auto Keywords and Attachment lists that tmrUpdateLists_Elapsed rewrites, are therefore
        ' picked up without a restart.
        MainMod.Filter.FileScripts.Read(MainMod.AppPath)
        MainMod.Filter.FileWhiteList.Read(MainMod.AppPath)
        MainMod.Filter.FileBlockedDomains.Read(MainMod.AppPath)
        MainMod.Filter.FileContentFiltered.Read(MainMod.AppPath)
        MainMod.Filter.FileDNS.Read(MainMod.AppPath)
        MainMod.Filter.FileDNSBlack.Read(MainMod.AppPath)
        MainMod.Filter.FileKeywords.Read(MainMod.AppPath)
        MainMod.Filter.FileAutoKeywords.Read(MainMod.AppPath)
        MainMod.Filter.FileSubject.Read(MainMod.AppPath)
        MainMod.Filter.FileTrans.Read(MainMod.AppPath)
        MainMod.Filter.FileProperties.Read(MainMod.AppPath)
        ' An empty spam address falls back to "Administrator" in memory only; nothing here writes
        ' it back to the file.
        If MainMod.Filter.FileProperties.variables.strSpamAddress = "" Then
            MainMod.Filter.FileProperties.variables.strSpamAddress = "Administrator"
        End If
        ' The send and recipient rule files are read under the file names held in MainMod.Filter.
        MainMod.Filter.FileRulesSend.Read(MainMod.AppPath, MainMod.Filter.strRuleSendFile)
        MainMod.Filter.FileRulesRcpt.Read(MainMod.AppPath, MainMod.Filter.strRuleRcptFile)

        ' A new license object runs this check on every query, with this service instance passed
        ' in.
        XVar = New PELRINEXLicense
        XVar.VerifyEvaluation(False, Me)

        Try
            If MainMod.FileMain.TriggerBefore.boolEnabled = True Then
                ' The before trigger is launched hidden, and if boolWait is set the query waits
                ' for it to exit. A failure to launch is logged as event 1020 and the query
                ' carries on.
                Shell(MainMod.FileMain.TriggerBefore.strTrigger, AppWinStyle.Hide, MainMod.FileMain.TriggerBefore.boolWait)
            End If
        Catch exA As Exception
            Try
                localEventLog.WriteEntry("The Before query trigger failed to load", EventLogEntryType.Error, 1020)
            Catch ex As Exception
                ' Ignore problem.
            End Try
        End Try

        Dim intCount As Integer
        intCount = 0
        ' A chkInternet value of "0" turns this check on. When a fixed public web site cannot be
        ' reached, this cycle stops before any account is touched.
        If MainMod.FileMain.Variables.chkInternet = "0" Then
            If Not Priritia.Web.Tools.SiteActive("http://www.microsoft.com", True) Then
                Try
                    localEventLog.WriteEntry("Internet connection was not detected, retrying at next mail retrieval cycle.  Note: Be sure you have TCP port 80 open for outbound requests and ""Work Offline"" unchecked in Internet Explorer", EventLogEntryType.Warning, 8010)
                Catch ex As Exception
                    ' Ignore problem.
                End Try
                Exit Function
            End If
        End If
        Call chkOnline(Me)
        ' Routing needs a server name, a port and a local domain; if any of them is empty, this
        ' cycle ends.
        If MainMod.FileMain.SMTPRouting.strServername = "" Or MainMod.FileMain.SMTPRouting.strPort = "" Or MainMod.FileMain.SMTPRouting.strLocalDomain = "" Then
            Try
                localEventLog.WriteEntry("No SMTP server defined.  Run the Connector Management console", EventLogEntryType.Error, 8897)
            Catch ex As Exception
                ' Ignore problem.
            End Try
            Exit Function
        End If
        ' boolWeekdays is indexed from 0 (Sunday) to 6 (Saturday), because Weekday with Sunday
        ' first returns 1 to 7. A True entry marks a day to skip; on a Wednesday, Weekday returns
        ' 4 and index 3 is read.
        If MainMod.FileMain.Schedule.boolWeekdays(Weekday(Today, FirstDayOfWeek.Sunday) - 1) = True Then
            Try
                localEventLog.WriteEntry("Mail is not scheduled to be downloaded on " & WeekdayName(Weekday(Today, FirstDayOfWeek.Sunday), False, FirstDayOfWeek.Sunday), EventLogEntryType.Information, 1002)
            Catch ex As Exception
                ' Ignore problem.
            End Try
            Exit Function
        End If
        ' The part of Now.ToOADate after its whole number is the time of day as a fraction of 24
        ' hours; 06:00 is 0.25 and 18:00 is 0.75. Weekday 1 and 7 (Sunday and Saturday) use the
        ' weekend window and other days the weekday window. A time equal to either bound is still
        ' allowed.
        If MainMod.FileMain.Schedule.boolTimeEnabled Then
            If Weekday(Today, FirstDayOfWeek.Sunday) = 1 Or Weekday(Today, FirstDayOfWeek.Sunday) = 7 Then
                If Now.ToOADate - Fix(Now.ToOADate) < MainMod.FileMain.Schedule.LongStartWeekend Or Now.ToOADate - Fix(Now.ToOADate) > MainMod.FileMain.Schedule.LongEndWeekend Then
                    Try
                        localEventLog.WriteEntry("Mail is not scheduled to be downloaded during this time.", EventLogEntryType.Information, 1003)
                    Catch ex As Exception
                        ' Ignore problem.
                    End Try
                    Exit Function
                End If
            Else
                If Now.ToOADate - Fix(Now.ToOADate) < MainMod.FileMain.Schedule.LongStartWeekday Or Now.ToOADate - Fix(Now.ToOADate) > MainMod.FileMain.Schedule.LongEndWeekday Then
                    Try
                        localEventLog.WriteEntry("Mail is not scheduled to be downloaded during this time.", EventLogEntryType.Information, 1004)
                    Catch ex As Exception
                        ' Ignore problem.
                    End Try
                    Exit Function
                End If
            End If
        End If

        ' Accounts are taken from index 0 up to the first entry whose trimmed AccountName is
        ' empty; entries after that one are never reached.
        Do Until Trim(MainMod.FileMain.POPaccounts(intCount).AccountName) = ""
            With MainMod.FileMain
                ' Reset for each account before Route. Afterwards they hold the number of messages
                ' routed and the number attempted for this account.
                Dim intEmailsSent As Integer = 0
                Dim intEmailsTotal As Integer = 0
                If MainMod.FileMain.Variables.strLogMode >= "2" Then
                    If .POPaccounts(intCount).boolDisabled = False Then
                        Try
                            localEventLog.WriteEntry("Connecting to " & .POPaccounts(intCount).AccountName & _
                            "(" & .POPaccounts(intCount).MailServer & ")", EventLogEntryType.Information, 1005)
                        Catch ex As Exception
                            ' Ignore problem.
                        End Try
                    Else
                        Try
                            localEventLog.WriteEntry("Account disabled " & .POPaccounts(intCount).AccountName & _
                            "(" & .POPaccounts(intCount).MailServer & ")", EventLogEntryType.Information, 1035)
                        Catch ex As Exception
                            ' Ignore problem.
                        End Try
                    End If
                End If
                If .POPaccounts(intCount).boolDisabled = False Then
                    Dim RMail As New RouteMail
                    ' Route's result picks the branch, but both branches add the counts, so
                    ' messages routed before a failure still count. The failed count is the
                    ' difference: 10 attempted and 8 sent adds 2.
                    If Not RMail.Route(.POPaccounts(intCount).AccountName, .POPaccounts(intCount).Username, .POPaccounts(intCount).Password, .POPaccounts(intCount).MailServer, .POPaccounts(intCount).strPrefix, MainMod.FileMain.SMTPRouting.boolAuthentication, MainMod.FileMain.SMTPRouting.strUsername, MainMod.FileMain.SMTPRouting.strPassword, MainMod.FileMain.SMTPRouting.strServername, MainMod.FileMain.SMTPRouting.strPort, .POPaccounts(intCount).LocalUserEmail, _
                    MainMod.FileMain.SMTPRouting.strLocalDomain, .POPaccounts(intCount).strRemoteUserDomains, .POPaccounts(intCount).boolSharedPop, .POPaccounts(intCount).KeepMailonHost, .POPaccounts(intCount).boolRememberMessages, Me, intEmailsSent, intEmailsTotal, MainMod.FileMain.Variables.boolThrottleEnabled, Val(MainMod.FileMain.Variables.strThrottleCount)) Then
                        longMailRouted = longMailRouted + intEmailsSent
                        longMailAttempted = longMailAttempted + intEmailsTotal
                        longMailFailed = longMailFailed + (intEmailsTotal - intEmailsSent)
                        ' intFailures counts consecutive failed runs for the account, and a
                        ' success resets it. With boolAlertMailbox on, an alert goes out at the
                        ' 5th, 10th, 15th failure and so on, because Mod 5 = 0 at those counts.
                        .POPaccounts(intCount).intFailures += 1
                        If (.POPaccounts(intCount).intFailures Mod 5 = 0) And (MainMod.FileMain.Variables.boolAlertMailbox) Then
                            Dim objMail As New Priritia.Messaging.SMTPMail
                            objMail.strClassPassword = "--GALROZA--"
                            ' Here strTmp is assigned with = rather than +=, so text left by an
                            ' earlier alert in the same query is replaced, not extended.
                            strTmp = "FROM: " & MainMod.FileMain.Variables.PostMaster & vbCrLf
                            strTmp += "TO: " & Trim(MainMod.FileMain.Variables.strAlertEmail) & vbCrLf
                            strTmp += "SUBJECT: GALROZA POP3 Connector Mailbox Delivery Alert!" & vbCrLf
                            strTmp += vbCrLf & Trim(Str(.POPaccounts(intCount).intFailures)) & " continuous failures occured for account: " & .POPaccounts(intCount).AccountName _
                            & vbCrLf & vbCrLf & "If you continue to recieve this message then please confirm that this server is online and that your account Username and Password with this server are still active and accurate."

                            If objMail.SendEmail(MainMod.FileMain.SMTPAlerts.strServername, MainMod.FileMain.SMTPAlerts.strPort, False, MainMod.FileMain.Variables.PostMaster, _
                            New String() {MainMod.FileMain.Variables.strAlertEmail}, _
                            MainMod.FileMain.Variables.PostMaster, _
                            strTmp, Val(MainMod.FileMain.Variables.strPOPTimeOut), System.Net.IPAddress.Any.ToString, _
                            Me, MainMod.FileMain.SMTPAlerts.boolAuthentication, MainMod.FileMain.SMTPAlerts.strUsername, MainMod.FileMain.SMTPAlerts.strPassword, Val(MainMod.FileMain.Variables.strLogMode), strStatus) = False Then
                                Try
                                    localEventLog.WriteEntry("Failed to send mailbox delivery alert for mailbox: " & .POPaccounts(intCount).AccountName & "(" & .POPaccounts(intCount).MailServer & ") because: " & vbCrLf & vbCrLf & strStatus, EventLogEntryType.Error, 2001)
                                Catch ex As Exception
                                    ' Ignore problem.
                                End Try
                            Else
                                Try
                                    localEventLog.WriteEntry("Mailbox delivery alert sent for mailbox: " & .POPaccounts(intCount).AccountName & "(" & .POPaccounts(intCount).MailServer & ")", EventLogEntryType.Information, 2000)
                                Catch ex As Exception
                                    ' Ignore problem.
                                End Try
                            End If
                            objMail = Nothing
                            Try
                                localEventLog.WriteEntry("Mailbox delivery alert: " & Trim(Str(.POPaccounts(intCount).intFailures)) & " continuous failures occured for account: " & .POPaccounts(intCount).AccountName & "(" & .POPaccounts(intCount).MailServer & ")", EventLogEntryType.Error, 3001)
                            Catch ex As Exception
                                ' Ignore problem.
                            End Try
                        End If
                        Try
                            localEventLog.WriteEntry("Mail retrieval and delivery failed on " & .POPaccounts(intCount).AccountName & "(" & .POPaccounts(intCount).MailServer & ") Refer to the errors and warnings preceding this event.", EventLogEntryType.Error, 1010)
                        Catch ex As Exception
                            ' Ignore problem.
                        End Try
                    Else
                        longMailRouted = longMailRouted + intEmailsSent
                        longMailAttempted = longMailAttempted + intEmailsTotal
                        longMailFailed = longMailFailed + (intEmailsTotal - intEmailsSent)
                        .POPaccounts(intCount).intFailures = 0
                        If MainMod.FileMain.Variables.strLogMode >= "2" Then
                            Try
                                localEventLog.WriteEntry("Mail retrieval and delivery was completed for " & .POPaccounts(intCount).AccountName & "(" & .POPaccounts(intCount).MailServer & ")" + Chr(10) & Trim(Str(intEmailsSent)) & " of " & Trim(Str(intEmailsTotal)) & " routed.", EventLogEntryType.Information, 1000)
                            Catch ex As Exception
                                ' Ignore problem.
                            End Try
                        End If
                    End If
                    ' Each account gets its own RouteMail, which is disposed before the next
                    ' account.
                    RMail.Dispose()
                    ' Pumps pending Windows Forms messages between accounts.
                    System.Windows.Forms.Application.DoEvents()
                End If
            End With
            intCount += 1
        Loop
        Try
            ' The after trigger follows the same rules as the before trigger and logs event 1021
            ' if it fails to launch. It runs only when the query got past every check above.
            If MainMod.FileMain.TriggerAfter.boolEnabled = True Then
                Shell(MainMod.FileMain.TriggerAfter.strTrigger, AppWinStyle.Hide, MainMod.FileMain.TriggerAfter.boolWait)
            End If
        Catch exA As Exception
            Try
                localEventLog.WriteEntry("The after query trigger failed to load", EventLogEntryType.Error, 1021)
            Catch ex As Exception
                ' Ignore problem.
            End Try
        End Try
        intCount = 0
        objWeb = Nothing
        XVar = Nothing
    End Function

    ''' <summary>
    ''' Stops every timer except tmrLicense, which keeps running while the service is paused. A
    ''' query already in progress runs to its end.
    ''' </summary>
    Protected Overrides Sub OnPause()
        chkMailTmr.Stop()
        tmrUpdateLists.Stop()
        tmrPerformance.Stop()
        tmrPerformanceMin.Stop()
        tmrPerformanceHour.Stop()
        pcntMailRoutedMin.RawValue = 0
        pcntMailRoutedHour.RawValue = 0
        pcntMailAttemptedMin.RawValue = 0
        pcntMailAttemptedHour.RawValue = 0
        pcntMailFailedMin.RawValue = 0
        pcntMailFailedHour.RawValue = 0
        Try
            localEventLog.WriteEntry("Service Paused.")
        Catch ex As Exception
            ' Ignore problem.
        End Try
    End Sub

    ''' <summary>
    ''' Every second, each counter is set from the running totals: RawValue = 0 followed by
    ''' IncrementBy(x) leaves the counter at x.
    ''' </summary>
    Private Sub tmrPerformance_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrPerformance.Elapsed
        pcntMailRouted.RawValue = 0
        pcntMailRouted.IncrementBy(longMailRouted)
        Try
            pcntMailRoutedHour.RawValue = 0
            ' The per-hour figure is the average since start, not the count for the current hour;
            ' 90 routed after 3 elapsed hours gives 30. Before the first hour tick,
            ' longOnlineHours is 0. The Double quotient is then infinite or NaN and cannot convert
            ' to the Long that IncrementBy takes, so the Catch shows the plain total instead.
            pcntMailRoutedHour.IncrementBy(longMailRouted / longOnlineHours)
        Catch ex As Exception
            pcntMailRoutedHour.IncrementBy(longMailRouted)
        End Try
        Try
            pcntMailRoutedMin.RawValue = 0
            ' The same scheme per minute. A fractional quotient is rounded when converted to Long;
            ' 100 / 3 gives 33.
            pcntMailRoutedMin.IncrementBy(longMailRouted / longOnlineMins)
        Catch ex As Exception
            pcntMailRoutedMin.IncrementBy(longMailRouted)
        End Try
        pcntMailAttempted.RawValue = 0
        pcntMailAttempted.IncrementBy(longMailAttempted)
        Try
            pcntMailAttemptedHour.RawValue = 0
            pcntMailAttemptedHour.IncrementBy(longMailAttempted / longOnlineHours)
        Catch ex As Exception
            pcntMailAttemptedHour.IncrementBy(longMailAttempted)
        End Try
        Try
            pcntMailAttemptedMin.RawValue = 0
            pcntMailAttemptedMin.IncrementBy(longMailAttempted / longOnlineMins)
        Catch ex As Exception
            pcntMailAttemptedMin.IncrementBy(longMailAttempted)
        End Try
        pcntMailFailed.RawValue = 0
        pcntMailFailed.IncrementBy(longMailFailed)
        Try
            pcntMailFailedHour.RawValue = 0
            pcntMailFailedHour.IncrementBy(longMailFailed / longOnlineHours)
        Catch outerEx As Exception
            pcntMailFailedHour.IncrementBy(longMailFailed)
        End Try
        Try
            pcntMailFailedMin.RawValue = 0
            pcntMailFailedMin.IncrementBy(longMailFailed / longOnlineMins)
        Catch outerEx As Exception
            pcntMailFailedMin.IncrementBy(longMailFailed)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once an hour. It advances the hour divisor used by tmrPerformance_Elapsed and, for each
    ''' measure, compares this hour's increase with the best so far. If the routed total was 500 at
    ''' the previous tick and is 620 now, the increase of 120 replaces a peak of 100.
    ''' </summary>
    Private Sub tmrPerformanceHour_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrPerformanceHour.Elapsed
        longOnlineHours = longOnlineHours + 1
        If longMailRouted - longStartMailRoutedHour > longMailRoutedPeekHour Then
            longMailRoutedPeekHour = longMailRouted - longStartMailRoutedHour
            pcntMailRoutedHourPeek.RawValue = 0
            pcntMailRoutedHourPeek.IncrementBy(longMailRoutedPeekHour)
        End If
        ' The snapshot is taken whether or not a new peak was set, so each comparison covers
        ' exactly one interval. Peaks are never lowered, and the Peek counters change only when a
        ' new peak appears.
        longStartMailRoutedHour = longMailRouted
        If longMailAttempted - longStartMailAttemptedHour > longMailAttemptedPeekHour Then
            longMailAttemptedPeekHour = longMailAttempted - longStartMailAttemptedHour
            pcntMailAttemptedHourPeek.RawValue = 0
            pcntMailAttemptedHourPeek.IncrementBy(longMailAttemptedPeekHour)
        End If
        longStartMailAttemptedHour = longMailAttempted
        If longMailFailed - longStartMailFailedHour > longMailFailedPeekHour Then
            longMailFailedPeekHour = longMailFailed - longStartMailFailedHour
            pcntMailFailedHourPeek.RawValue = 0
            pcntMailFailedHourPeek.IncrementBy(longMailFailedPeekHour)
        End If
        longStartMailFailedHour = longMailFailed
    End Sub

    ''' <summary>
    ''' The same scheme over one-minute intervals; it advances the divisor for the per-minute
    ''' averages.
    ''' </summary>
    Private Sub tmrPerformanceMin_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrPerformanceMin.Elapsed
        longOnlineMins = longOnlineMins + 1
        If longMailRouted - longStartMailRoutedMin > longMailRoutedPeekMin Then
            longMailRoutedPeekMin = longMailRouted - longStartMailRoutedMin
            pcntMailRoutedMinPeek.RawValue = 0
            pcntMailRoutedMinPeek.IncrementBy(longMailRoutedPeekMin)
        End If
        longStartMailRoutedMin = longMailRouted
        If longMailAttempted - longStartMailAttemptedMin > longMailAttemptedPeekMin Then
            longMailAttemptedPeekMin = longMailAttempted - longStartMailAttemptedMin
            pcntMailAttemptedMinPeek.RawValue = 0
            pcntMailAttemptedMinPeek.IncrementBy(longMailAttemptedPeekMin)
        End If
        longStartMailAttemptedMin = longMailAttempted
        If longMailFailed - longStartMailFailedMin > longMailFailedPeekMin Then
            longMailFailedPeekMin = longMailFailed - longStartMailFailedMin
            pcntMailFailedMinPeek.RawValue = 0
            pcntMailFailedMinPeek.IncrementBy(longMailFailedPeekMin)
        End If
        longStartMailFailedMin = longMailFailed
    End Sub

    ''' <summary>
    ''' Hourly activation check. A hardware mismatch is logged as event 9906 and the check goes on.
    ''' The key is then checked up to twice, and event 9907 is logged only if both attempts return
    ''' False. Nothing here stops mail processing.
    ''' </summary>
    Private Sub tmrLicense_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrLicense.Elapsed
        Dim Key As New Priritia.Activation.Client.Tools
        Dim intStatus As Integer
        Dim strError As String

        Dim strFeaturecode As String = "Pop_Connector_V4"
        Key.strPassword = "--GALROZA--"
        If Key.SameHardwareFile(strFeaturecode, "") = False Then
            Try
                localEventLog.WriteEntry("Hardware changes detected, You will need to reactivate this software.", EventLogEntryType.Error, 9906)
            Catch ex As Exception
                ' Ignore problem.
            End Try
        End If

        strError = ""
        intStatus = -1

        If Key.ActiveKey(MainMod.FileMain.Licensing.LicenseKey, strFeaturecode, "activation.vendor.example", 4000, True, strError, intStatus) = False Then
            If Key.ActiveKey(MainMod.FileMain.Licensing.LicenseKey, strFeaturecode, "activation.vendor.example", 4000, True, strError, intStatus) = False Then
                Try
                    localEventLog.WriteEntry("The Activation key that was used to activate this product is no longer valid and has been disabled by the manufacturer.  Using this product hereafter is in violation of the End-User License Agreement thus illegal.  If you feel that your getting this message in error please contact support at legal@vendor.example", EventLogEntryType.Error, 9907)
                Catch ex As Exception
                    ' Ignore problem.
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Daily refresh of the Auto Keywords and Attachment lists, each only when its own
    ''' boolAutoUpdate flag is on. The list is downloaded to a file under AppPath, merged into the
    ''' copy in memory and written back, and the next StartMailQuery reloads the written file.
    ''' </summary>
    Private Sub tmrUpdateLists_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrUpdateLists.Elapsed
        If MainMod.Filter.FileAutoKeywords.variables.boolAutoUpdate Then
            Dim FileAutoKeywordsDownload As New elmeZa.FilterAutoKeywords
            If FileAutoKeywordsDownload.Download(MainMod.AppPath, "autoDownload.dat", "http://www.vendor.example/_private/us/software/connector/autoKeywords.dat") = True Then
                If MainMod.Filter.FileAutoKeywords.Merge(FileAutoKeywordsDownload) = True Then
                    MainMod.Filter.FileAutoKeywords.Write(MainMod.AppPath)
                Else
                    Try
                        ' These warnings go through the ServiceBase.EventLog source registered in
                        ' the constructor, not through localEventLog. When a download or merge
                        ' fails, the Write is skipped.
                        EventLog.WriteEntry(EventLog.Source, "Could not merge the web resource data into the local Auto Keywords list", EventLogEntryType.Warning, 2501)
                    Catch ex2 As Exception
                        ' Ignore problem.
                    End Try
                End If
            Else
                Try
                    EventLog.WriteEntry(EventLog.Source, "Could not access the web resource to update the Auto Keywords.  This feature requires port 80 to be open.  Turning off Auto Update will elminate this message from appearing.", EventLogEntryType.Warning, 2500)
                Catch ex2 As Exception
                    ' Ignore problem.
                End Try
            End If
        End If
        If MainMod.Filter.FileContentFiltered.variables.boolAutoUpdate Then
            Dim FileContentFilteredDownload As New elmeZa.FilterAttachments
            If FileContentFilteredDownload.Download(MainMod.AppPath, "attachments.dat", "http://www.vendor.example/_private/us/software/connector/attachments.dat") = True Then
                If MainMod.Filter.FileContentFiltered.Merge(FileContentFilteredDownload) = True Then
                    MainMod.Filter.FileContentFiltered.Write(MainMod.AppPath)
                Else
                    Try
                        EventLog.WriteEntry(EventLog.Source, "Could not merge the web resource data into the local Attachment list", EventLogEntryType.Warning, 2503)
                    Catch ex As Exception
                        ' Ignore problem.
                    End Try
                End If
            Else
                Try
                    EventLog.WriteEntry(EventLog.Source, "Could not access the web resource to update the Attachment list.  This feature requires port 80 to be open.  Turning off Auto Update will elminate this message from appearing.", EventLogEntryType.Warning, 2502)
                Catch ex2 As Exception
                    ' Ignore problem.
                End Try
            End If
        End If
    End Sub
End Class
