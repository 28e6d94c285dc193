' Encrypts and decrypts strings with the Xceed encryption library's Twofish method, deriving the
' key from the class's pass phrase and strength fields. Encrypt and Decrypt each build and license
' their own encryptor, so the only state they share is the three protected fields. Text encrypted
' by one instance decrypts only where the same pass phrase and strength are used. Either method
' returns Nothing if keying or the cipher call raises an error.
Option Explicit On 
Imports XceedEncryptionLib

Namespace eltaTix
Friend Class EncryptString
    '
    Protected strEncryptionLicenseKey As String = "YOUR_XCEED_LICENSE_KEY"
    Protected strEncryptionPassPhrase = "YOUR_ENCRYPTION_PASSPHRASE"
    ''' <summary>
    ''' Passed as the key-size argument when the secret key is derived, so Encrypt and Decrypt must
    ''' see the same value.
    ''' </summary>
    Protected intEncryptionStrength = 128
    '
    Public Function Encrypt(ByVal strData As String) As String
        Dim objNetwork As galrozaNetwork = New galrozaNetwork()
        Dim objXEncrypt As XceedEncryption = New XceedEncryption()
        Dim strEncrypted As String
        '
        objXEncrypt.License(strEncryptionLicenseKey)
        objXEncrypt.EncryptionMethod = New XceedEncryptionLib.XceedTwofishEncryptionMethod
        '
        On Error GoTo err_Handler
        objXEncrypt.EncryptionMethod.SetSecretKeyFromPassPhrase(strEncryptionPassPhrase, intEncryptionStrength)
        ' Text becomes bytes through FromString, goes through the cipher, and becomes a string
        ' again through ToString; Decrypt runs the same chain with Decrypt in the middle.
        strEncrypted = objXEncrypt.ToString(objXEncrypt.Encrypt(objXEncrypt.FromString(strData), True))
        Return strEncrypted
        '
err_Handler:
        '
        Return Nothing
        '
    End Function
    Public Function Decrypt(ByVal strData As String) As String
        Dim objNetwork As galrozaNetwork = New galrozaNetwork()
        Dim objXEncrypt As XceedEncryption = New XceedEncryption()
        Dim strDecrypted As String
        '
        objXEncrypt.License(strEncryptionLicenseKey)
        objXEncrypt.EncryptionMethod = New XceedEncryptionLib.XceedTwofishEncryptionMethod
        '
        On Error GoTo err_Handler
        objXEncrypt.EncryptionMethod.SetSecretKeyFromPassPhrase(strEncryptionPassPhrase, intEncryptionStrength)
        strDecrypted = objXEncrypt.ToString(objXEncrypt.Decrypt(objXEncrypt.FromString(strData), True))

        Return strDecrypted
        '
err_Handler:
        '
        Return Nothing
        '
    End Function
End Class
End Namespace
