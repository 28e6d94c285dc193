Imports VB = Microsoft.VisualBasic
Namespace Priritia.Web
Public Class Tools

    Public Const conSwNormal As Short = 1

    'ShellExecute: the shell32 module (stubs/shell32) stands in for shell32.dll's ShellExecuteA

    Private Const FLAG_ICC_FORCE_CONNECTION As Short = &H1

    Private Const FLAG_ICC_DONOTFORCE_CONNECTION As Short = &H0

    'InternetCheckConnection: the wininet module (stubs/wininet) stands in for wininet.dll's InternetCheckConnectionA

    'URLDownloadToFile: the urlmon module (stubs/urlmon) stands in for urlmon.dll's URLDownloadToFileA

    Private ret As Boolean

    'Browse a website and loads the default browser
    Public Shared Function Browse(ByRef WebSite As String) As Boolean
        'http://msdn.microsoft.com/library/default.asp?url=/library/en-us/shellcc/platform/shell/programmersguide/shell_basics/shell_basics_programming.asp
        Dim lngResult As Integer
        Browse = False
        lngResult = ShellExecute(0, "open", WebSite, vbNullString, vbNullString, conSwNormal)
        Browse = (lngResult > 32)
    End Function

    'Checks if the website exists - With ability
    'to force a connection if the user is not connected
    'to the internet. If the user doesn't want to force
    'a connection, then some websites will return a false positive
    'saying they don't exist when really the user needs to connect
    'to the internet first.
    Public Shared Function SiteActive(ByVal strWebsite As String, ByVal boolForceConnection As Boolean) As Boolean
        Dim intResult As Int32

        If Mid(strWebsite, 1, 7).ToLower <> "http://" AndAlso Mid(strWebsite, 1, 8).ToLower <> "https://" Then
            strWebsite = "http://" & strWebsite
        End If

        If boolForceConnection = False Then
            intResult = _
                InternetCheckConnection(strWebsite, FLAG_ICC_DONOTFORCE_CONNECTION, 0&)
            ' InternetCheckConnection returns a nonzero BOOL on success and zero on failure. The
            ' value is not a handle.
            If intResult = 0& Then
                SiteActive = False
            Else
                SiteActive = True
            End If
        Else
            ' The force flag lets wininet try to establish a connection, which may dial, before
            ' checking the site.
            intResult = _
                InternetCheckConnection(strWebsite, FLAG_ICC_FORCE_CONNECTION, 0&)
            If intResult = 0& Then
                SiteActive = False
            Else
                SiteActive = True
            End If
        End If

    End Function

    'Downloads a file from the net to the disk
    Public Shared Function DownloadFile(ByRef strURL As String, ByRef strFilename As String) As Boolean
        Dim lret As Integer
        ' No caller or progress callback is passed, so the call blocks until the download ends.
        ' The result is an HRESULT.
        lret = URLDownloadToFile(0, strURL, strFilename, 0, 0)
        ' Only S_OK (zero) counts as success. Any other code leaves the result at its default of
        ' False.
        If lret = 0 Then
            DownloadFile = True
        End If
    End Function

End Class
End Namespace
