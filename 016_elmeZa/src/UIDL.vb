Imports Priritia
''' <summary>
''' Seen message IDs, one per entry, with room for 50001.
''' </summary>
Public Class UIDL
    Public strMessageIDs(50000) As String
    Sub New()
        strMessageIDs.Initialize()
    End Sub
    ''' <summary>
    ''' Returns True when the file is absent or was deleted. If deletion throws, the error is
    ''' swallowed and the result is False.
    ''' </summary>
    Public Function Delete(ByVal strPath As String, strFile As String) As Boolean
        Try
            If Len(Dir(strPath & strFile)) > 0 Then
                Kill(strPath & strFile)
            End If
            Return True
        Catch ex As Exception
        End Try
    End Function
    Public Function CreateUIDLFileName(strSeed As String) As String
        Dim StrFunc As New Strings.Functions
        strSeed = StrFunc.KeepAlpha(strSeed) & StrFunc.KeepNum(strSeed)
        ' The combined length is appended, so a 7-character string gets "7" added and ends up 8
        ' characters long.
        strSeed &= Len(strSeed)
        Return strSeed
    End Function
    Public Function Read(strPath As String, strFile As String) As Boolean
        Dim objFAIF As New IO.FileAccess1D
        Read = objFAIF.Read(strPath, "", strFile, strMessageIDs, -1)
    End Function
    Public Function Write(strPath As String, strfile As String) As Boolean
        Dim objFAIF As New IO.FileAccess1D
        Return objFAIF.Write(strPath, "", strfile, strMessageIDs, -1)
    End Function
End Class
