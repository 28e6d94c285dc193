' Reads and writes string values under a registry key path, with identical logic for the current
' user's hive and for the local machine's hive. Read opens the key read-only and falls back to the
' caller's default when the value is absent. Write opens the key for writing and creates it when
' it is missing. Write reports the outcome as a Boolean instead of throwing.
Option Explicit On 
Option Strict On

Imports Microsoft.Win32

Namespace eltaTix
Friend Class RegEditCurrentUser
    Public Shared Function Read(ByVal strRegKeyName As String, ByVal strName As String, ByVal strDataDefault As String) As String
        Dim strReturn As String
        Dim rkey As RegistryKey
        '
        rkey = Registry.CurrentUser.OpenSubKey(strRegKeyName, False)
        If Not rkey Is Nothing Then
            ' GetValue returns strDataDefault when the key exists but has no value of that name,
            ' and CStr converts whatever object is stored to text.
            strReturn = CStr(rkey.GetValue(strName, strDataDefault))
            rkey.Close()
        End If
        '
        Return strReturn
    End Function

    Public Shared Function Write(ByVal strRegKeyName As String, ByVal strName As String, ByVal strData As String) As Boolean
        Dim rkey As RegistryKey
        '
        Try
            '
            rkey = Registry.CurrentUser.OpenSubKey(strRegKeyName, True)
            If rkey Is Nothing Then
                ' CreateSubKey creates any missing keys along the path, or opens an existing one,
                ' with write access.
                rkey = Registry.CurrentUser.CreateSubKey(strRegKeyName)
            End If
            '
            If Not rkey Is Nothing Then
                Call rkey.SetValue(strName, strData)
                rkey.Close()
            End If
            '
            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function
End Class

Friend Class RegEditLocalMachine
    Public Shared Function Read(ByVal strRegKeyName As String, ByVal strName As String, ByVal strDataDefault As String) As String
        Dim strReturn As String
        Dim rkey As RegistryKey
        '
        rkey = Registry.LocalMachine.OpenSubKey(strRegKeyName, False)
        If Not rkey Is Nothing Then
            strReturn = CStr(rkey.GetValue(strName, strDataDefault))
            rkey.Close()
        End If
        '
        Return strReturn
    End Function

    Public Shared Function Write(ByVal strRegKeyName As String, ByVal strName As String, ByVal strData As String) As Boolean
        Dim rkey As RegistryKey
        '
        Try
            '
            rkey = Registry.LocalMachine.OpenSubKey(strRegKeyName, True)
            If rkey Is Nothing Then
                rkey = Registry.LocalMachine.CreateSubKey(strRegKeyName)
            End If
            '
            If Not rkey Is Nothing Then
                Call rkey.SetValue(strName, strData)
                rkey.Close()
            End If
            '
            Return True
        Catch Ex As Exception
            ' Writing under the local machine hive often needs elevated rights, so a refused open,
            ' create or write ends here and is reported as False.
            Return False
        End Try
    End Function
End Class
End Namespace
