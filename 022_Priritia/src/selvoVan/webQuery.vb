' Wraps three Win32 calls: opening an address through the shell, checking whether a site is
' reachable, and saving a URL's contents to a local file. Each shared function makes one native
' call and turns its return code into a Boolean, with no shared state or required call order.
Option Explicit On 
Option Strict On
Imports System
Imports System.Windows.Forms


Namespace selvoVan
Public Class webQuery

    Public Const conSwNormal As Short = 1
    Private Const FLAG_ICC_FORCE_CONNECTION As Short = &H1S
    Private Const FLAG_ICC_DONOTFORCE_CONNECTION As Short = &H0S

    Private ret As Boolean


    Public Declare Ansi Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    Private Declare Ansi Function InternetCheckConnection Lib "wininet.dll" Alias "InternetCheckConnectionA" (ByVal lpszUrl As String, ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer

    Private Declare Ansi Function URLDownloadToFile Lib "urlmon" Alias "URLDownloadToFileA" (ByVal pCaller As Integer, ByVal szURL As String, ByVal szFileName As String, ByVal dwReserved As Integer, ByVal lpfnCB As Integer) As Integer

    Public Shared Function Browse(ByRef WebSite As String) As Boolean

        ' ShellExecute returns a value above 32 on success and a smaller error code otherwise, so
        ' the result is True only when the shell launched a handler for the address.
        Browse = ShellExecute(0, "open", WebSite, Nothing, Nothing, conSwNormal) > 32

    End Function

    Public Shared Function SiteActive(ByVal strWebsite As String, ByVal boolForceConnection As Boolean) As Boolean

        If Mid(strWebsite, 1, 7).ToLower <> "http://" AndAlso Mid(strWebsite, 1, 8).ToLower <> "https://" Then 'Simple check
            strWebsite = "http://" + strWebsite
        End If

        If boolForceConnection = False Then
            ' A nonzero result means the site answered, and flag 0 checks without forcing a
            ' connection.
            If InternetCheckConnection(strWebsite, FLAG_ICC_DONOTFORCE_CONNECTION, 0&) = 0 Then
                SiteActive = False
                Debug.WriteLine("--> Site Unavailable")
            Else
                SiteActive = True
                Debug.WriteLine("--> Site Online")
            End If
        Else
            If InternetCheckConnection(strWebsite, FLAG_ICC_FORCE_CONNECTION, 0&) = 0 Then
                SiteActive = False
                Debug.WriteLine("--> Site Unavailable")
            Else
                SiteActive = True
                Debug.WriteLine("--> Site Online")
            End If
        End If

    End Function

    Public Shared Function DownloadFile(ByRef strURL As String, ByRef strFilename As String) As Boolean

        Dim intRetValue As Integer
        intRetValue = URLDownloadToFile(0, strURL, strFilename, 0, 0)
        ' Zero means S_OK, and any other HRESULT leaves the function at its default value of
        ' False.
        If intRetValue = 0 Then
            DownloadFile = True
        End If

    End Function

End Class
End Namespace
