Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Namespace Marshal
''' <summary>
''' Class to hash data.
''' </summary>
Public Class Hashing

    ''' <summary>
    ''' Checks an RSA signature over data in four steps: it hashes data inside CryptoAPI with
    ''' hashAlg, imports the public key from Modulus and Exponent, and checks a big-endian signature
    ''' against that hash. It returns True on success and False when CryptVerifySignature fails with
    ''' the one error code tested below. Any other failure throws.
    ''' </summary>
    Public Shared Function VerifySignature(ByVal data() As Byte, ByVal signature() As Byte, ByVal publicKey As RSAParameters, ByVal hashAlg As Win32.CryptographicProviderAlgorithm) As Boolean

        Dim ProvHandle As IntPtr = Nothing   'handle to provider
        Dim HashHandle As IntPtr = Nothing   'handle to hash
        Dim KeyHandle As IntPtr = Nothing    'handle to key
        Dim EncodedBlob() As Byte = Nothing  'marshaled key
        Dim VerificationResult As Boolean
        Dim PublicKeyBlob As Win32.PublicKeyBlob = Nothing
        Dim BigEndianInput() As Byte = Nothing

        Try

            If Not Win32.CryptAcquireContext(ProvHandle, String.Empty, Win32.CryptographicProviderName.MicrosoftEnhancedProvider, Win32.CryptographicProviderType.RSAFull, Win32.CryptAcquireContextFlag.VerifyContext) Then
                Throw New CryptographicException("CryptAcquireContext failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ' The hash object lives in the same temporary context. hashAlg must match the
            ' algorithm the signer used, or verification fails.
            If Not Win32.CryptCreateHash(ProvHandle, hashAlg, IntPtr.Zero, 0, HashHandle) Then
                Throw New CryptographicException("CryptCreateHash failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ' All of data is hashed before the key is imported and the signature checked, because
            ' CryptVerifySignature uses the hash state as it stands at that point.
            If Not Win32.CryptHashData(HashHandle, data, data.Length, 0) Then
                Throw New CryptographicException("CryptHashData failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            PublicKeyBlob = New Win32.PublicKeyBlob(publicKey)

            EncodedBlob = PublicKeyBlob.ToBuffer()

            If Not Win32.CryptImportKey(ProvHandle, EncodedBlob, EncodedBlob.Length, IntPtr.Zero, 0, KeyHandle) Then
                Throw New CryptographicException("CryptImportKey failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ' A copy is reversed so that the caller's signature array is left as passed. CryptoAPI
            ' reads the signature least-significant byte first.
            ReDim BigEndianInput(signature.Length - 1)

            signature.CopyTo(BigEndianInput, 0)

            Array.Reverse(BigEndianInput)

            ' The description string is empty and the flags are 0.
            If Not Win32.CryptVerifySignature(HashHandle, BigEndianInput, BigEndianInput.Length, KeyHandle, String.Empty, 0) Then
                ' Only this error code counts as a plain mismatch; any other code is raised as a
                ' CryptographicException.
                If Win32.GetLastError() = &H80090006 Then
                    VerificationResult = False
                Else
                    Throw New CryptographicException("CryptVerifySignature failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
                End If
            Else
                VerificationResult = True
            End If

        Finally
            ' Handles are released in the reverse order of their creation: key, then hash, then
            ' context.
            If Not IsNothing(PublicKeyBlob) Then
                If Not PublicKeyBlob.Modulus Is Nothing Then Array.Clear(PublicKeyBlob.Modulus, 0, PublicKeyBlob.Modulus.Length)
                PublicKeyBlob.Modulus = Nothing
            End If
            If Not EncodedBlob Is Nothing Then Array.Clear(EncodedBlob, 0, EncodedBlob.Length)
            EncodedBlob = Nothing
            If Not BigEndianInput Is Nothing Then Array.Clear(BigEndianInput, 0, BigEndianInput.Length)
            BigEndianInput = Nothing
            Win32.CryptDestroyKey(KeyHandle)
            Win32.CryptDestroyHash(HashHandle)
            Win32.CryptReleaseContext(ProvHandle, 0)
        End Try

        Return VerificationResult

    End Function

    ''' <summary>
    ''' Copies the exponent and modulus into an RSAParameters for the overload above. Exceptions are
    ''' rewrapped, and a CryptographicException keeps its type.
    ''' </summary>
    Public Shared Function VerifySignature(ByVal data() As Byte, ByVal signature() As Byte, ByVal publicKey As PublicRSAParameters, ByVal hashAlg As Win32.CryptographicProviderAlgorithm) As Boolean
        Dim rsaParams As RSAParameters = New RSAParameters
        rsaParams.Exponent = publicKey.Exponent
        rsaParams.Modulus = publicKey.Modulus
        Try
            Return VerifySignature(data, signature, rsaParams, hashAlg)
        Catch ex As CryptographicException
            Throw New CryptographicException(ex.Message, ex)
        Catch ex2 As Exception
            Throw New System.Exception(ex2.Message, ex2)
        End Try
    End Function

End Class
End Namespace
