Imports System.Security.Cryptography
Imports Zalnezo.Marshal

''' <summary>
''' The vault's key handling, run through its own Marshal classes on the Windows DLL stand-in.
''' </summary>
Public Class CryptographyTests
    Inherits VaultTest

    <Fact>
    Public Sub RsaKeyEncryptsAndDecryptsAndRefusesTamperedData()
        ' A fresh key pair from the vault's own generator; the same parameters both encrypt and
        ' decrypt.
        Dim key As RSAParameters = KeyGeneration.GenerateRSAParameters()
        Dim data As Byte() = Text.Encoding.UTF8.GetBytes("record key and IV")

        Dim cipher As Byte() = Encryption.EncryptRSA(data, key)
        Assert.Equal(data, Encryption.DecryptRSA(cipher, key))

        ' XOR with 1 flips the lowest bit of the middle ciphertext byte, and DecryptRSA must then
        ' throw rather than return altered data.
        cipher(cipher.Length \ 2) = cipher(cipher.Length \ 2) Xor CByte(1)
        Assert.ThrowsAny(Of Exception)(Function() Encryption.DecryptRSA(cipher, key))
    End Sub

    <Fact>
    Public Sub SignatureOfMatchingKeyIsAcceptedAndChangedPayloadRefused()
        Dim key As RSAParameters = KeyGeneration.GenerateRSAParameters()
        Dim payload As Byte() = Text.Encoding.UTF8.GetBytes("<updates />")
        Dim signature As Byte()
        ' The signature comes from .NET's own RSA provider with SHA-1, so VerifySignature is
        ' checked against an independent signer.
        Using rsa As New RSACryptoServiceProvider()
            rsa.ImportParameters(key)
            signature = rsa.SignData(payload, New SHA1CryptoServiceProvider())
        End Using

        Assert.True(Hashing.VerifySignature(payload, signature, key, Win32.CryptographicProviderAlgorithm.SHA1))
        ' Replacing the first byte, "<", with "[" must make the same signature fail.
        payload(0) = AscW("["c)
        Assert.False(Hashing.VerifySignature(payload, signature, key, Win32.CryptographicProviderAlgorithm.SHA1))
    End Sub

    <Fact>
    Public Sub AesRoundTrip()
        Dim key As Byte() = KeyGeneration.GenerateRandomKey(), iv As Byte() = KeyGeneration.GenerateRandomIV()
        Dim data As Byte() = Text.Encoding.UTF8.GetBytes("password")

        ' DecryptAES is given the plaintext length, 8 bytes here, and must return exactly the
        ' original bytes.
        Assert.Equal(data, Encryption.DecryptAES(Encryption.EncryptAES(data, key, iv), key, iv, data.Length))
    End Sub

End Class
