' Stand-in for urlmon.dll: URLDownloadToFile (the ANSI URLDownloadToFileA), which
' Priritia.Web.Tools.DownloadFile calls. It fetches the URL with the framework's WebClient into the
' file, blocking until done, as the Windows call does without a callback.
Imports System.Net

Public Module urlmon
    Private Const S_OK As Integer = 0
    Private Const INET_E_DOWNLOAD_FAILURE As Integer = &H800C0008

    Public Function URLDownloadToFile(ByVal pCaller As Integer, ByVal szURL As String, ByVal szFileName As String, ByVal dwReserved As Integer, ByVal lpfnCB As Integer) As Integer
        Try
            Using objWeb As New WebClient()
                objWeb.DownloadFile(szURL, szFileName)
            End Using
            Return S_OK
        Catch
            Return INET_E_DOWNLOAD_FAILURE
        End Try
    End Function
End Module
