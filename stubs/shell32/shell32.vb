' Stand-in for shell32.dll: ShellExecute (the ANSI ShellExecuteA), which Priritia.Web.Tools.Browse
' calls to open a web page or a mailto link. It hands the target to the desktop's opener, xdg-open;
' where that cannot start, it answers SE_ERR_NOASSOC, as Windows does when nothing opens the target.
Imports System.Diagnostics

Public Module shell32
    Private Const SE_ERR_NOASSOC As Integer = 31
    Private Const OPENED As Integer = 33 'any value above 32 means success

    Public Function ShellExecute(ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
        Try
            Dim objStart As New ProcessStartInfo("xdg-open", """" & lpFile & """") With {.UseShellExecute = False}
            If lpDirectory <> "" Then objStart.WorkingDirectory = lpDirectory
            Process.Start(objStart).Dispose()
            Return OPENED
        Catch
            Return SE_ERR_NOASSOC
        End Try
    End Function
End Module
