Imports Xceed.Zip

Public Class UtilitiesFS
    Private ZIPLic As Licenser
    Private ZIP As QuickZip
    Public Sub New()
        '
        ' Xceed ZIP license key
        '
        Licenser.LicenseKey = "<XCEED_ZIP_LICENSE_KEY>"
    End Sub
    ''' <summary>
    ''' Zips every .dat and .ini file directly in strAppPath into one archive. If zipping throws, it
    ''' returns False and puts the message in strMessage.
    ''' </summary>
    Public Function BackupFileSystem(ByVal strAppPath As String, _
                ByVal strPathWithFN As String, _
                Optional ByRef strMessage As String = "") As Boolean
        Dim strDATFiles As String()
        Dim strINIFiles As String()
        Try
            ' Any existing archive is removed first, and a failure here, such as no file to
            ' remove, is ignored.
            Kill(strPathWithFN)
        Catch ex As Exception
        End Try
        strDATFiles = System.IO.Directory.GetFiles(strAppPath, "*.dat")
        strINIFiles = System.IO.Directory.GetFiles(strAppPath, "*.ini")
        Try
            Xceed.Zip.QuickZip.Zip(strPathWithFN, strDATFiles)
            Xceed.Zip.QuickZip.Zip(strPathWithFN, strINIFiles)
            Return True
        Catch ex As Exception
            strMessage = ex.Message
        End Try
    End Function
End Class
