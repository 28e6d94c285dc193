' Declares process-wide globals: build constants, one elmeZa.FileAccess helper and one FilterRules
' instance created at module load, the startup folder path, a query flag and a remote-user array.
Imports Priritia.P3File.FileAccess 
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.Windows.Forms
Imports galrozaPOPMail
Imports System.Web
Imports System.Web.Mail
Imports elmeZa
Imports Priritia.Messaging
Imports Priritia.File
Imports Priritia.Registry
Imports Priritia.Person
Imports Priritia.Web
Module MainMod
    Public Const boolIsBETA As Boolean = False
    Public Const DateofBuild As Double = 38369
    Public FileMain As New elmeZa.FileAccess
    Public Filter As New FilterRules
    ''' <summary>
    ''' The trailing backslash lets callers append a file name directly.
    ''' </summary>
    Public AppPath As String = Application.StartupPath & "\"
    Public boolActiveQuery As Boolean = False
    ''' <summary>
    ''' Declared with upper bound 0, so it starts with one element.
    ''' </summary>
    Public strRemoteUsers(0) As String
End Module
