' Stand-in for the Xceed Encryption Library (COM, XceedEncryptionLib), written from its callers
' (019 Priritia.Strings.Encryption and Priritia.IO.Encryption, 017 eltaTix): only the members they
' call. Twofish (CBC, PKCS7 padding) over BouncyCastle.Cryptography. Key and IV come from the pass
' phrase alone (SHA-512), so every process that knows the pass phrase reads what another wrote.
' Text turns to bytes and back in the Windows ANSI code page (1252), the one FilePut writes, so
' cipher text kept as a string in a settings file comes back byte for byte.
Imports System.IO
Imports System.Linq
Imports System.Security.Cryptography
Imports System.Text
Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.Crypto.Modes
Imports Org.BouncyCastle.Crypto.Paddings
Imports Org.BouncyCastle.Crypto.Parameters

Public Enum EXEFileProcessing
    efpEncrypt
    efpDecrypt
End Enum

Public Class XceedTwofishEncryptionMethod
    Private bytKey As Byte()
    Private bytIV As Byte()

    ''' <summary>Sets a key of lKeySize bits (128, 192 or 256) made from the pass phrase.</summary>
    Public Sub SetSecretKeyFromPassPhrase(ByVal sPassPhrase As String, ByVal lKeySize As Integer)
        If lKeySize <> 128 AndAlso lKeySize <> 192 AndAlso lKeySize <> 256 Then
            Throw New ArgumentException("Twofish takes a key of 128, 192 or 256 bits.")
        End If
        Dim bytHash As Byte()
        Using objHash As SHA512 = SHA512.Create()
            bytHash = objHash.ComputeHash(Encoding.UTF8.GetBytes(sPassPhrase))
        End Using
        bytKey = bytHash.Take(lKeySize \ 8).ToArray()
        bytIV = bytHash.Skip(48).ToArray()
    End Sub

    Friend Function Process(ByVal boolEncrypt As Boolean, ByVal bytData As Byte()) As Byte()
        If bytKey Is Nothing Then Throw New InvalidOperationException("No secret key has been set.")
        Dim objCipher As New PaddedBufferedBlockCipher(New CbcBlockCipher(New TwofishEngine()), New Pkcs7Padding())
        objCipher.Init(boolEncrypt, New ParametersWithIV(New KeyParameter(bytKey), bytIV))
        Return objCipher.DoFinal(bytData)
    End Function
End Class

Public Class XceedEncryption
    Private Shared ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)
    Private bytPending As Byte() = {}

    Public Property EncryptionMethod As XceedTwofishEncryptionMethod

    ''' <summary>Any licence key is taken as it is.</summary>
    Public Sub License(ByVal sLicense As String)
    End Sub

    Public Function FromString(ByVal sText As String) As Object
        Return Ansi.GetBytes(If(sText, ""))
    End Function

    Public Overloads Function ToString(ByVal vaBytes As Object) As String
        Return Ansi.GetString(CType(vaBytes, Byte()))
    End Function

    ''' <summary>Data given with bEndOfData False waits for the call that ends it.</summary>
    Public Function Encrypt(ByVal vaSource As Object, ByVal bEndOfData As Boolean) As Object
        Return Process(True, CType(vaSource, Byte()), bEndOfData)
    End Function

    Public Function Decrypt(ByVal vaSource As Object, ByVal bEndOfData As Boolean) As Object
        Return Process(False, CType(vaSource, Byte()), bEndOfData)
    End Function

    ''' <summary>
    ''' Encrypts or decrypts lBytesToProcess bytes (0: all) of sSourceFilename from lSourceOffset on
    ''' into sDestFilename, appended when bAppend is True. vaBytesRead gets the count read.
    ''' </summary>
    Public Sub ProcessFile(ByVal sSourceFilename As String, ByVal lSourceOffset As Integer, ByVal lBytesToProcess As Integer, ByVal eAction As EXEFileProcessing, ByVal bEndOfData As Boolean, ByVal sDestFilename As String, ByVal bAppend As Boolean, ByRef vaBytesRead As Object)
        Dim bytSource As Byte() = File.ReadAllBytes(sSourceFilename).Skip(lSourceOffset).ToArray()
        If lBytesToProcess > 0 Then bytSource = bytSource.Take(lBytesToProcess).ToArray()
        Dim bytResult As Byte() = Process(eAction = EXEFileProcessing.efpEncrypt, bytSource, bEndOfData)
        Using objDest As New FileStream(sDestFilename, If(bAppend, FileMode.Append, FileMode.Create))
            objDest.Write(bytResult, 0, bytResult.Length)
        End Using
        vaBytesRead = bytSource.Length
    End Sub

    Private Function Process(ByVal boolEncrypt As Boolean, ByVal bytSource As Byte(), ByVal bEndOfData As Boolean) As Byte()
        bytPending = bytPending.Concat(bytSource).ToArray()
        If Not bEndOfData Then Return New Byte() {}
        Dim bytAll As Byte() = bytPending
        bytPending = New Byte() {}
        Return EncryptionMethod.Process(boolEncrypt, bytAll)
    End Function
End Class
