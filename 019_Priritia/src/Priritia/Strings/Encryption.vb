Imports XceedEncryptionLib

Namespace Priritia.Strings
''' <summary>
''' Encrypts and decrypts strings with the Twofish method of XceedEncryption, using a key derived
''' from the public passphrase field. Failure is reported through the optional ByRef boolResult and
''' a Nothing result.
''' </summary>
Public Class Encryption
    Private strAppName As String = "GALROZA Security"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    Public strEncryptionPassPhrase As String = ""
    Protected strEncryptionLicenseKey As String = "YOUR-XCEED-LICENSE-KEY"
    ''' <summary>
    ''' Passed unchanged as the strength argument when the key is derived.
    ''' </summary>
    Protected intEncryptionStrength As Object = 128

    Private Function VerifyPassword() As Boolean
        If (strClassPassword = strRealPassword) Then
            VerifyPassword = True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    Public Function Encrypt(ByVal strData As String, Optional ByRef boolResult As Boolean = False) As String
        Dim objEncryption As XceedEncryption
        Dim varEncryption As Object

        ' Runs before On Error is set, so a raised mismatch reaches the caller rather than
        ' Failure.
        If VerifyPassword() = False Then
            boolResult = False
            Exit Function
        End If

        ' An empty passphrase returns Nothing with boolResult False, without creating a library
        ' object.
        If strEncryptionPassPhrase = "" Then
            boolResult = False
            Exit Function
        End If

        objEncryption = New XceedEncryption()
        objEncryption.License(strEncryptionLicenseKey)
        objEncryption.EncryptionMethod = New XceedTwofishEncryptionMethod()
        On Error GoTo Failure
        objEncryption.EncryptionMethod.SetSecretKeyFromPassPhrase(strEncryptionPassPhrase, intEncryptionStrength)
        ' The whole string is encrypted in a single call, so no state carries over between calls.
        varEncryption = objEncryption.ToString(objEncryption.Encrypt(objEncryption.FromString(strData), True))

        Encrypt = CStr(varEncryption)
        boolResult = True
        Exit Function

' Any library error lands here. A caller that omits boolResult can only detect failure by the
' Nothing result.
Failure:
        boolResult = False
        Return Nothing
    End Function

    Public Function Decrypt(ByVal strData As String, Optional ByRef boolResult As Boolean = False) As String
        Dim objEncryption As XceedEncryption
        Dim varEncryption As Object

        If VerifyPassword() = False Then
            boolResult = False
            Exit Function
        End If

        ' Decrypt needs the same passphrase and strength that Encrypt used to derive the key.
        If strEncryptionPassPhrase = "" Then
            boolResult = False
            Exit Function
        End If

        objEncryption = New XceedEncryption()
        objEncryption.License(strEncryptionLicenseKey)
        objEncryption.EncryptionMethod = New XceedTwofishEncryptionMethod()
        On Error GoTo Failure
        objEncryption.EncryptionMethod.SetSecretKeyFromPassPhrase(strEncryptionPassPhrase, intEncryptionStrength)
        ' The input must be the string that Encrypt returned.
        varEncryption = objEncryption.ToString(objEncryption.Decrypt(objEncryption.FromString(strData), True))

        Decrypt = CStr(varEncryption)
        boolResult = True
        Exit Function

' Errors land here with boolResult False and a Nothing result, the same as in Encrypt.
Failure:
        boolResult = False
        Return Nothing
    End Function

End Class
End Namespace
