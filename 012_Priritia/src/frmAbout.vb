' Shows an About window whose Load handler reads the public fields, so these must be set before
' the form is shown. Load fills the title, product name and version, then builds a two-column
' list. With boolComponents True the list holds each DLL in the startup folder with its file
' version, otherwise a single placeholder row. The System Info button reads the MSInfo path from
' the local-machine registry and launches it, showing the same message if the file is missing or
' cannot be started.
Option Strict Off
Option Explicit On

Imports System.IO


Partial Friend Class frmAbout
    Public boolComponents As Boolean = False
    Public strAppName As String = ""
    Public strAppDescription As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & strAppName
        lblProductName.Text = strAppName
        Dim fnc As New Strings.Functions
        lblVersion.Text = fnc.FixVersionNumber(Application.ProductVersion)
        ' Each column is a third of the list width times 1.4; a 300-pixel list gives two 140-pixel
        ' columns.
        lvVersions.Columns.Add("Components", CInt(lvVersions.Width / 3 * 1.4), HorizontalAlignment.Left)
        lvVersions.Columns.Add("Version", CInt(lvVersions.Width / 3 * 1.4), HorizontalAlignment.Left)
        If boolComponents Then
            Dim VersionInfo As FileVersionInfo
            Dim lvItem As ListViewItem
            Dim strDLL As String
            Dim intModule As Integer
            Dim strModules() As String
            strModules = Directory.GetFiles(Application.StartupPath)
            For intModule = 0 To strModules.GetLength(0) - 1
                strDLL = strModules(intModule)
                ' Uppercasing the extension makes the filter case-insensitive, so "a.dll" and
                ' "A.DLL" both pass.
                If UCase(Path.GetExtension(strDLL)) <> ".DLL" Then Continue For
                VersionInfo = FileVersionInfo.GetVersionInfo(strDLL)
                ' Mid drops the startup path and its trailing backslash, so with startup "C:\App",
                ' "C:\App\a.dll" skips 7 characters and shows "a.dll".
                lvItem = lvVersions.Items.Add(Mid(strDLL, Len(Application.StartupPath & "\") + 1))
                lvItem.SubItems.Add(VersionInfo.FileVersion)
            Next intModule
        Else
            lvVersions.Items.Add("Unavailable")
        End If

    End Sub

    Private Sub cmdSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSysInfo.Click
        StartSysInfo()
    End Sub

    Public Sub StartSysInfo()
        Dim Reg As New Priritia.IO.Registry.LocalMachine
        Const conPath As String = "SOFTWARE\\Microsoft\\Shared Tools\\MSInfo\\"
        Dim sysInfoPath As String
        ' Try To Get System Info Program Path\Name From Registry...
        Reg.strPassword = "--ARX--"
        sysInfoPath = Reg.Read(conPath, "Path", "")
        ' Validate Existance Of Known 32 Bit File Version
        If Dir(sysInfoPath) = "" Then
            ' Error - File Can Not Be Found
            MsgBox("System Information is unavailable at this time", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "About")
            Exit Sub
        End If

        Try
            ' Style 1 opens the program in a normal window with focus; any launch failure falls to
            ' the catch below.
            Shell(sysInfoPath, 1)
        Catch e As Exception
            MsgBox("System Information is unavailable at this time", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "About")

        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
