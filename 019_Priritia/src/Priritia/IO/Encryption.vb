Option Explicit On 


Imports XceedEncryptionLib

Namespace Priritia.IO
''' <summary>
''' Encrypts or decrypts whole files with the Twofish method of XceedEncryption, using a key derived
''' from a passphrase; both methods need the password check to pass.
''' </summary>
Public Class Encryption
    Private strAppName As String = "GALROZA Security"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"

    Private Function VerifyPassword() As Boolean
        If (strClassPassword = strRealPassword) Then
            VerifyPassword = True
        Else
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    Public Function EncryptFile( _
        ByVal strEncryptionLicenseKey As String, _
        ByVal strEncryptionPassPhrase As String, _
        ByVal intEncryptionStrength As Integer, _
        ByVal strInputFile As String, _
        ByVal strOutputFile As String _
    ) As Boolean
        Dim objEncryption As XceedEncryption
        Dim objResult As Object

        ' The check runs before On Error is set, so an error raised by VerifyPassword goes to the
        ' caller instead of jumping to Failure.
        If VerifyPassword() = False Then : Exit Function : End If

        objEncryption = New XceedEncryption()
        objEncryption.License(strEncryptionLicenseKey)
        objEncryption.EncryptionMethod = New XceedTwofishEncryptionMethod()
        ' From here on, any runtime error jumps to Failure. Failure deletes the partial output
        ' file and returns the default Boolean, False.
        On Error GoTo Failure
        objEncryption.EncryptionMethod.SetSecretKeyFromPassPhrase(strEncryptionPassPhrase, intEncryptionStrength)
        objEncryption.ProcessFile(strInputFile, 0, 0, EXEFileProcessing.efpEncrypt, True, strOutputFile, False, objResult)

        If Err.Number <> 0 Then : GoTo Failure : End If

        ' Once the file is encrypted, the plaintext input is deleted. Dir returns an empty string
        ' for a missing file, so Kill runs only when the file exists.
        If Trim(Dir(strInputFile)) <> "" Then : Kill(strInputFile) : End If
        Return True

Failure:
        If Trim(Dir(strOutputFile)) <> "" Then : Kill(strOutputFile) : End If
    End Function

    Public Function DecryptFile( _
        ByVal strEncryptionLicenseKey As String, _
        ByVal strEncryptionPassPhrase As String, _
        ByVal intEncryptionStrength As Integer, _
        ByVal strInputFile As String, _
        ByVal strOutputFile As String _
    ) As Boolean
        Dim objEncryption As XceedEncryption
        Dim objResult As Object

        If VerifyPassword() = False Then : Exit Function : End If

        objEncryption = New XceedEncryption()
        objEncryption.License(strEncryptionLicenseKey)
        objEncryption.EncryptionMethod = New XceedTwofishEncryptionMethod()
        On Error GoTo Failure
        objEncryption.EncryptionMethod.SetSecretKeyFromPassPhrase(strEncryptionPassPhrase, intEncryptionStrength)
        objEncryption.ProcessFile(strInputFile, 0, 0, EXEFileProcessing.efpDecrypt, True, strOutputFile, False, objResult)

        If Err.Number <> 0 Then
            GoTo Failure
        End If

        ' Unlike EncryptFile, decryption leaves the encrypted input file in place.
        Return True

Failure:
        ' Success returns before this label, so the output is removed only after an error.
        If Trim(Dir(strOutputFile)) <> "" Then : Kill(strOutputFile) : End If
    End Function

End Class
End Namespace
