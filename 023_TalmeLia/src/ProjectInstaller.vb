' Registers the program as a Windows service when run by the install utility. The constructor
' calls InitializeComponent, which builds four installers and adds them to Installers so they are
' applied together. The service runs as LocalSystem, starts automatically and depends on the
' workstation service. An event log with its source and a performance counter category of fifteen
' 32-bit item counters, five each for routed, attempted and failed mail, are created alongside it.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.ServiceProcess
Imports System.Diagnostics
<RunInstaller(True)> Public Class ProjectInstaller
    Inherits System.Configuration.Install.Installer

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Installer overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are released only on an explicit Dispose, not during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ServiceProcessInstaller As System.ServiceProcess.ServiceProcessInstaller
    Friend WithEvents ServiceInstaller As System.ServiceProcess.ServiceInstaller
    Friend WithEvents EventLogInstaller As System.Diagnostics.EventLogInstaller
    Friend WithEvents PerformanceCounterInstaller1 As System.Diagnostics.PerformanceCounterInstaller

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ServiceProcessInstaller = New System.ServiceProcess.ServiceProcessInstaller
        Me.ServiceInstaller = New System.ServiceProcess.ServiceInstaller
        Me.EventLogInstaller = New System.Diagnostics.EventLogInstaller
        Me.PerformanceCounterInstaller1 = New System.Diagnostics.PerformanceCounterInstaller
        '
        'ServiceProcessInstaller
        '
        Me.ServiceProcessInstaller.Account = System.ServiceProcess.ServiceAccount.LocalSystem
        Me.ServiceProcessInstaller.Password = Nothing
        Me.ServiceProcessInstaller.Username = Nothing
        '
        'ServiceInstaller
        '
        Me.ServiceInstaller.DisplayName = "GALROZA POP3 Connector"
        Me.ServiceInstaller.ServiceName = "PELRINEX"
        Me.ServiceInstaller.ServicesDependedOn = New String() {"lanmanworkstation"}
        Me.ServiceInstaller.StartType = System.ServiceProcess.ServiceStartMode.Automatic
        '
        'EventLogInstaller
        '
        Me.EventLogInstaller.Log = "GALROZA POP3 Connector"
        Me.EventLogInstaller.Source = "RoutingEngine"
        '
        'PerformanceCounterInstaller1
        '
        Me.PerformanceCounterInstaller1.CategoryHelp = "Help not available."
        Me.PerformanceCounterInstaller1.CategoryName = "GALROZA POP Connector"
        Me.PerformanceCounterInstaller1.Counters.AddRange(New System.Diagnostics.CounterCreationData() {New System.Diagnostics.CounterCreationData("Mail Routed Total", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Routed Per Min", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Routed Per Min Peek", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Routed Per Hour", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Routed Per Hour Peek", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Attempted Total", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Attempted Per Min", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Attempted Per Min Peek", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Attempted Per Hour", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Attempted Per Hour Peek", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Failed Total", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Failed Per Min", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Failed Per Min Peek", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Failed Per Hour", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32), New System.Diagnostics.CounterCreationData("Mail Failed Per Hour Peek", "", System.Diagnostics.PerformanceCounterType.NumberOfItems32)})
        '
        'ProjectInstaller
        '
        Me.Installers.AddRange(New System.Configuration.Install.Installer() {Me.ServiceProcessInstaller, Me.ServiceInstaller, Me.EventLogInstaller, Me.PerformanceCounterInstaller1})

    End Sub

End Class
