' 019: settings-cell and file encryption (Twofish), RSA encryption with a public key, RSA signing.
Public Class EncryptionTests
    <Fact>
    Public Sub CellsNeedTheSamePassPhrase()
        Dim cells As New Priritia.Strings.Encryption With {.strClassPassword = "--GALROZA--", .strEncryptionPassPhrase = "first"}
        Dim ok As Boolean
        Dim sealed = cells.Encrypt("pop.example.com", ok)
        Assert.True(ok)
        Assert.NotEqual("pop.example.com", sealed)
        Assert.Equal("pop.example.com", cells.Decrypt(sealed))
        cells.strEncryptionPassPhrase = "second"
        Assert.NotEqual("pop.example.com", cells.Decrypt(sealed, ok))
        Assert.False(ok)
        cells.strEncryptionPassPhrase = ""
        Assert.Null(cells.Encrypt("x", ok))
        Assert.False(ok)
    End Sub

    <Fact>
    Public Sub EncryptFileThenDecryptFile()
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "enc-" & Guid.NewGuid.ToString("N"))).FullName & "/"
        Dim files As New Priritia.IO.Encryption With {.strClassPassword = "--GALROZA--"}
        IO.File.WriteAllText(folder & "plain.txt", "settings to keep")
        Assert.True(files.EncryptFile("licence", "pass phrase", 128, folder & "plain.txt", folder & "sealed.bin"))
        Assert.False(IO.File.Exists(folder & "plain.txt")) ' the plain file is removed
        Assert.DoesNotContain("settings", IO.File.ReadAllText(folder & "sealed.bin"))
        Assert.False(files.DecryptFile("licence", "other phrase", 128, folder & "sealed.bin", folder & "wrong.txt"))
        Assert.False(IO.File.Exists(folder & "wrong.txt"))
        Assert.True(files.DecryptFile("licence", "pass phrase", 128, folder & "sealed.bin", folder & "back.txt"))
        Assert.Equal("settings to keep", IO.File.ReadAllText(folder & "back.txt"))
    End Sub

    <Fact>
    Public Sub RSAEncryptsWithThePublicKeyAndDecryptsWithBoth()
        Dim owner As New Priritia.IO.EncryptionRSA With {.strClassPassword = "--GALROZA--"}
        owner.GenerateRandomParameters()
        Dim sender As New Priritia.IO.EncryptionRSA With {.strClassPassword = "--GALROZA--"}
        Assert.True(sender.SetPublicKey(owner.GetPublicKey()))

        Dim text = "activation 123456"
        Assert.True(sender.Encrypt(text))
        Assert.NotEqual("activation 123456", text)
        Assert.True(owner.Decrypt(text))
        Assert.Equal("activation 123456", text)

        Dim bytes As Byte() = {1, 2, 3, 250}
        Assert.True(sender.Encrypt(bytes))
        Assert.Equal(128, bytes.Length)
        Assert.True(owner.Decrypt(bytes))
        Assert.Equal(New Byte() {1, 2, 3, 250}, bytes)

        ' The public key alone cannot decrypt: an error is raised.
        Dim sealed As Byte() = {9, 8, 7}
        sender.Encrypt(sealed)
        Assert.ThrowsAny(Of Exception)(Function() sender.Decrypt(sealed))
    End Sub

    ' Keys kept in files by one object: the public key serves a sender, both keys a receiver.
    <Fact>
    Public Sub KeysWrittenToFilesServeOtherObjects()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "rsa-" & Guid.NewGuid.ToString("N"))
        Dim owner As New Priritia.IO.EncryptionRSA With {.strClassPassword = "--GALROZA--"}
        IO.File.WriteAllText(file & ".all", "not a key")
        Assert.False(owner.ReadAllKeys(file & ".all")) ' and leaves the file closed for the next
        owner.GenerateRandomParameters()
        Assert.True(owner.WriteAllKeys(file & ".all"))
        Assert.True(owner.WritePublicKey(file & ".public"))
        Dim sender As New Priritia.IO.EncryptionRSA With {.strClassPassword = "--GALROZA--"}
        Dim receiver As New Priritia.IO.EncryptionRSA With {.strClassPassword = "--GALROZA--"}
        Assert.True(sender.ReadPublicKey(file & ".public"))
        Assert.True(receiver.ReadAllKeys(file & ".all"))
        Dim text = "activation 123456"
        Assert.True(sender.Encrypt(text))
        Assert.True(receiver.Decrypt(text))
        Assert.Equal("activation 123456", text)
    End Sub

    <Fact>
    Public Sub SignThenVerify()
        Dim signer As New Priritia.EncryptionRSASigning With {.strClassPassword = "--GALROZA--"}
        Dim signature = signer.Sign("product 42")
        Assert.True(signer.Verify("product 42", signature))
        Assert.False(signer.Verify("product 43", signature))
    End Sub
End Class
