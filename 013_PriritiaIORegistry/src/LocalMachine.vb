Imports Microsoft.Win32
Imports System.Reflection

Public Class LocalMachine

    '*** LocalMachine
    ' Logic:
    ' ======
    ' This class enables working with the HKEY_LOCAL_MACHINE registry section
    ' by reading or writing to it

    '*** Properties

    Public strPassword As String
    ''' <summary>
    ''' Read and Write run only when the caller has set strPassword to this same text.
    ''' </summary>
    Private strRealPassword As String = "--ARX--"

    '*** Methods

    Private Function VerifyPassword() As Boolean
        If strPassword = strRealPassword Then
            VerifyPassword = True
        Else
            ' Err.Raise throws, so on a wrong password neither Read nor Write reaches the
            ' registry, and the caller receives error 9999.
            Err.Raise(9999, Assembly.GetEntryAssembly.GetName.ToString, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    ''' <summary>
    ''' strDataDefault is optional here, so a missing key or value gives an empty string unless the
    ''' caller passes another default.
    ''' </summary>
    Public Function Read(ByVal strRegKeyName As String, ByVal strName As String, Optional ByVal strDataDefault As String = "") As String
        If VerifyPassword() Then
            Dim regKey As RegistryKey
            ' Under HKEY_LOCAL_MACHINE, read-only access is enough for GetValue and needs fewer
            ' rights than write access.
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegKeyName, False)
            If Not regKey Is Nothing Then
                Read = CStr(regKey.GetValue(strName, strDataDefault))
                regKey.Close()
            Else
                Read = strDataDefault
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns True after storing strData as a string value; if opening, creating or setting the
    ''' key throws, for example when access is denied, it returns False and puts the exception text
    ''' in strError.
    ''' </summary>
    Public Function Write(ByVal strRegKeyName As String, ByVal strName As String, ByVal strData As String, Optional ByRef strError As String = "") As Boolean
        If VerifyPassword() Then
            Try
                Dim regKey As RegistryKey
                regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegKeyName, True)
                If regKey Is Nothing Then
                    ' CreateSubKey also creates any missing parent keys in the strRegKeyName path.
                    regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strRegKeyName)
                End If
                If Not regKey Is Nothing Then
                    regKey.SetValue(strName, strData)
                    regKey.Close()
                End If
                Write = True
            Catch ex As Exception
                strError = ex.ToString
                Write = False
            End Try
        End If
    End Function

End Class
