Option Explicit On 


Imports System.Security.Cryptography

Namespace Priritia.IO
''' <summary>
''' Holds one RSA key as RSAParameters, moves it to and from XML strings and files, and encrypts or
''' decrypts with it. Each operation builds a fresh RSACryptoServiceProvider from RSAparam, so that
''' field is the only state kept between calls.
''' </summary>
Public Class EncryptionRSA
    Private strAppName As String = "GALROZA RSA Security"
    Public strClassPassword As String = ""
    Private strRealPassword As String = "--GALROZA--"
    ''' <summary>
    ''' Starts empty. SetAllKeys, SetPublicKey, GenerateRandomParameters or the RSAParameters setter
    ''' must fill it before any export, Encrypt or Decrypt.
    ''' </summary>
    Private RSAparam As RSAParameters = New RSAParameters

    Private Function VerifyPassword() As Boolean
        If (strClassPassword = strRealPassword) Then
            VerifyPassword = True
        Else
            ' Err.Raise makes the mismatch reach the caller as an exception.
            Err.Raise(9999, strAppName, "Invalid License Code")
            VerifyPassword = False
        End If
    End Function

    ''' <summary>
    ''' The setter replaces the key without the password check.
    ''' </summary>
    Public Property RSAParameters() As RSAParameters
        Get
            RSAParameters = RSAparam
        End Get
        Set(ByVal Value As RSAParameters)
            RSAparam = Value
        End Set
    End Property

    Private Function ClearKeyInfo() As Boolean
        RSAparam = New RSAParameters
    End Function

    Public Function GetAllKeys() As String
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            objRSA = New RSACryptoServiceProvider()
            objRSA.ImportParameters(RSAparam)
            ' ToXmlString(True) needs the private parameters; after SetPublicKey only the public
            ' part is present.
            GetAllKeys = objRSA.ToXmlString(True)
            objRSA = Nothing
        End If
    End Function

    Public Function SetAllKeys(ByVal strKey As String) As Boolean
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            ' The old key is cleared first, so if the XML fails to parse, the instance is left
            ' with empty parameters.
            ClearKeyInfo()
            objRSA = New RSACryptoServiceProvider()
            objRSA.FromXmlString(strKey)
            ' ExportParameters(True) needs private parts in the XML; public-only XML makes this
            ' export fail.
            RSAparam = objRSA.ExportParameters(True)
            objRSA = Nothing
            SetAllKeys = True
        End If
    End Function

    Public Function ReadAllKeys(ByVal strFilename As String) As Boolean
        Try
            ' Uses fixed file number 1, which must not already be open elsewhere in the program.
            FileOpen(1, strFilename, OpenMode.Input)
            ' Reads the whole file as one string, with FileLen as the character count.
            ReadAllKeys = SetAllKeys(InputString(1, FileLen(strFilename)))
            FileClose()

        Catch ex As Exception
            ' FileClose with no arguments closes every file opened with FileOpen, not only number
            ' 1.
            FileClose()
            Return False
        End Try
        Return True
    End Function

    Public Function WriteAllKeys(ByVal strFilename As String) As Boolean
        Try
            FileOpen(1, strFilename, OpenMode.Output)
            Print(1, GetAllKeys())
            FileClose()
        Catch ex As Exception
            FileClose()
            Return False
        End Try
        Return True
    End Function

    Public Function GetPublicKey() As String
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            objRSA = New RSACryptoServiceProvider()
            objRSA.ImportParameters(RSAparam)
            GetPublicKey = objRSA.ToXmlString(False)
            objRSA = Nothing
        End If
    End Function

    Public Function SetPublicKey(ByVal strKey As String) As Boolean
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            ClearKeyInfo()
            objRSA = New RSACryptoServiceProvider()
            objRSA.FromXmlString(strKey)
            ' Only the modulus and exponent are kept, so afterwards Encrypt and GetPublicKey work,
            ' but Decrypt has no private key to use.
            RSAparam = objRSA.ExportParameters(False)
            objRSA = Nothing
            SetPublicKey = True
        End If
    End Function

    Public Function ReadPublicKey(ByVal strFilename As String) As Boolean
        ' FileOpen sits outside the Try, so an open failure goes to the caller and Finally runs
        ' only once the file is open.
        FileOpen(1, strFilename, OpenMode.Input)
        Try
            ReadPublicKey = SetPublicKey(InputString(1, FileLen(strFilename)))
        Finally
            FileClose()
        End Try
    End Function

    Public Function WritePublicKey(ByVal strFilename As String) As Boolean
        FileOpen(1, strFilename, OpenMode.Output)
        Try
            Print(1, GetPublicKey())
        Finally
            FileClose()
        End Try
        Return True
    End Function

    Public Function GenerateRandomParameters()
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            ' A new provider creates a fresh random key pair. Exporting with True keeps the
            ' private parts, so this instance can both encrypt and decrypt.
            objRSA = New RSACryptoServiceProvider()
            RSAparam = objRSA.ExportParameters(True)
            objRSA = Nothing
        End If
    End Function


    Public Function Decrypt(ByRef strData As String) As Boolean
        Dim bytesDecryptedData As Byte()
        Dim bytesData() As Byte
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            Try
                ' Expects the string form that Encrypt produces, which is the cipher bytes mapped
                ' through the system default code page.
                bytesData = System.Text.Encoding.Default.GetBytes(strData)
                objRSA = New RSACryptoServiceProvider()
                objRSA.ImportParameters(RSAparam)
                ' False selects PKCS#1 v1.5 padding, the same padding Encrypt uses, so the two
                ' must stay matched.
                bytesDecryptedData = objRSA.Decrypt(bytesData, False)
                strData = System.Text.Encoding.Default.GetString(bytesDecryptedData)
                Decrypt = True
                objRSA = Nothing
            Catch ex As CryptographicException
                ' A CryptographicException is raised again as error 10 with its message; other
                ' exception types pass through unchanged.
                Err.Raise(10, strAppName, ex.Message)
            End Try
        End If
    End Function

    Public Function Decrypt(ByRef strData() As Byte) As Boolean
        Dim bytesDecryptedData As Byte()
        Dim bytesData() As Byte
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            Try
                bytesData = strData
                objRSA = New RSACryptoServiceProvider()
                objRSA.ImportParameters(RSAparam)
                bytesDecryptedData = objRSA.Decrypt(bytesData, False)
                ' ByRef lets the caller's variable be replaced by the new plaintext array.
                strData = bytesDecryptedData
                Decrypt = True
                objRSA = Nothing
            Catch ex As CryptographicException
                Err.Raise(10, strAppName, ex.Message)
            End Try
        End If
    End Function

    Public Function Encrypt(ByRef strData As String) As Boolean
        Dim bytesEncryptedData As Byte()
        Dim bytesData() As Byte
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            Try
                bytesData = System.Text.Encoding.Default.GetBytes(strData)
                objRSA = New RSACryptoServiceProvider()
                objRSA.ImportParameters(RSAparam)
                ' PKCS#1 v1.5 limits input to the modulus size minus 11 bytes. With a 1024-bit key
                ' that is 128 − 11 = 117 bytes; longer input fails and becomes error 11.
                bytesEncryptedData = objRSA.Encrypt(bytesData, False)
                ' The result is always modulus-sized, for example 128 bytes for a 1024-bit key.
                strData = System.Text.Encoding.Default.GetString(bytesEncryptedData)
                Encrypt = True
                objRSA = Nothing
            Catch ex As CryptographicException
                Err.Raise(11, strAppName, ex.Message)
            End Try
        End If
    End Function

    Public Function Encrypt(ByRef strData() As Byte) As Boolean
        Dim bytesEncryptedData As Byte()
        Dim bytesData() As Byte
        Dim objRSA As RSACryptoServiceProvider

        If VerifyPassword() Then
            Try
                bytesData = strData
                objRSA = New RSACryptoServiceProvider()
                objRSA.ImportParameters(RSAparam)
                bytesEncryptedData = objRSA.Encrypt(bytesData, False)
                ' The caller's variable now refers to the ciphertext array.
                strData = bytesEncryptedData
                Encrypt = True
                objRSA = Nothing
            Catch ex As CryptographicException
                Err.Raise(11, strAppName, ex.Message)
            End Try
        End If
    End Function

End Class
End Namespace
