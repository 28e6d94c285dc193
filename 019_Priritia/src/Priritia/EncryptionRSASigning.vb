Option Explicit On 

Imports System.Security.Cryptography

Namespace Priritia
''' <summary>
''' Signs strings and checks signatures with one RSA key; each public call first passes the password
''' check.
''' </summary>
Public Class EncryptionRSASigning
    Private strAppName As String = "GALROZA RSA Signing"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"
    ''' <summary>
    ''' The key pair comes from the default constructor and is never imported or exported here, so
    ''' Verify only accepts signatures that Sign made on this same instance.
    ''' </summary>
    Private objKey As New RSACryptoServiceProvider()

    ''' <summary>
    ''' On a mismatch, Err.Raise raises error 9999, which reaches the caller as an exception.
    ''' </summary>
    Private Function VerifyPassword() As Boolean
        If (strClassPassword = strRealPassword) Then
            VerifyPassword = True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    Public Function Sign(ByVal strData As String) As String
        If VerifyPassword() Then
            ' Text becomes bytes through the system default code page and is hashed with SHA1. The
            ' signature is returned as Base64, the form Verify expects.
            Sign = Convert.ToBase64String(objKey.SignData(System.Text.Encoding.Default.GetBytes(strData), New SHA1CryptoServiceProvider()))
        End If
    End Function

    Public Function Verify(ByVal strData As String, ByVal strDataSigned As String) As Boolean
        If VerifyPassword() Then
            Verify = objKey.VerifyData(System.Text.Encoding.Default.GetBytes(strData), New SHA1CryptoServiceProvider(), Convert.FromBase64String(strDataSigned))
        End If
    End Function

End Class
End Namespace
