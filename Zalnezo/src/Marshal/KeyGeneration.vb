Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Namespace Marshal
''' <summary>
''' Shared generators for AES keys and IVs derived from a password or a five-digit code, for
''' 1024-bit RSA key pairs from CryptoAPI, and for random keys, IVs and codes.
''' </summary>
Public Class KeyGeneration

#Region "AES"

    ''' <summary>
    ''' Derives a 32-byte AES-256 key. It takes the SHA-256 of the password's UTF-16 bytes, then
    ''' runs 99 more rounds that each hash the previous digest, 100 rounds in all. The same password
    ''' always gives the same key. A Nothing password fails in GetBytes and the error is rewrapped.
    ''' </summary>
    Public Shared Function GenerateKey(ByRef password As String) As Byte()

        Dim iCounter As Integer
        Dim hash As SHA256Managed = Nothing

        Try

            hash = New SHA256Managed
            hash.ComputeHash(System.Text.Encoding.Unicode.GetBytes(password))

            For iCounter = 1 To 99
                hash.ComputeHash(hash.Hash)
            Next iCounter

            GenerateKey = hash.Hash

        Catch ex As Exception

            Throw New System.Exception(ex.Message, ex)

        Finally
            If Not hash Is Nothing Then
                hash.Clear()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Accepts only exactly five characters that are all digits, and throws
    ''' InvalidSecurityCodeException otherwise. Each digit becomes its numeric byte value, so
    ''' "40721" becomes {4, 0, 7, 2, 1}, which the byte overload turns into the IV. The temporary
    ''' array is zeroed afterwards.
    ''' </summary>
    Public Overloads Shared Function GenerateIV(ByRef code As String) As Byte()

        Dim i As Integer
        Dim tmp() As Byte

        If code.Length = 5 Then
            For i = 0 To 4
                If Char.IsDigit(code, i) = False Then
                    Throw New InvalidSecurityCodeException
                End If
            Next i
        Else
            Throw New InvalidSecurityCodeException
        End If

        ReDim tmp(4)
        Try
            'Converts the code to Byte
            For i = 0 To 4
                tmp(i) = CByte(Val(code.Chars(i)))
            Next i

            'Generates the code
            GenerateIV = GenerateIV(tmp)

        Catch ex As Exception

            Throw New System.Exception(ex.Message, ex)

        Finally

            Array.Clear(tmp, 0, tmp.Length)
            tmp = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Turns a five-byte code into a 16-byte IV. 100 rounds of SHA-1 over the code give a 20-byte
    ''' digest, and four positions in that digest are skipped, chosen from pairs of neighbouring
    ''' code bytes.
    ''' </summary>
    Public Overloads Shared Function GenerateIV(ByRef code() As Byte) As Byte()

        Dim sha As SHA1Managed = Nothing
        Dim n(3) As Byte
        Dim codeValid(15) As Byte
        Dim i As Integer
        Dim k As Integer = 0
        Dim invalid As Boolean = False

        If code.Length <> 5 Then
            Throw New InvalidSecurityCodeException
        End If

        Try

            sha = New SHA1Managed

            'Rebuilds the code removing the changing elements
            For i = 0 To 3
                ' Each index is (10 * a + b) Mod 20, so it lies between 0 and 19, inside the
                ' 20-byte SHA-1 digest. For {4, 0, 7, 2, 1} the indices are 40 Mod 20 = 0, 7, 72
                ' Mod 20 = 12 and 21 Mod 20 = 1, so positions 0, 1, 7 and 12 are skipped.
                n(i) = CByte((10 * code(i) + code(i + 1)) Mod 20)
            Next i

            'Computes the SHA-1 hash of the code
            sha.ComputeHash(code)

            'Get 100 times the hash (deep SHA)
            For i = 1 To 99
                sha.ComputeHash(sha.Hash)
            Next

            'Takes 16 bytes of the hash skipping the changing bytes
            i = 0

            'Create a Security Code of non changing elements
            While i < 16
                ' k walks the digest from index 0, and a byte is kept unless k equals one of the
                ' four indices. With the example exclusions it keeps indices 2-6, 8-11 and 13-19,
                ' exactly 16 bytes. If indices repeat, fewer positions are skipped and the loop
                ' stops before the end of the digest. At most four are ever skipped, so k never
                ' passes 19.
                Dim j As Integer
                For j = 0 To 3
                    If k = n(j) Then
                        invalid = True
                        Exit For
                    End If
                Next
                If Not invalid Then
                    'Takes the byte
                    codeValid(i) = sha.Hash(k)
                    i += 1
                End If
                k += 1
                ' invalid is reset for the next index.
                invalid = False
            End While

            'Returns the Security Code
            Return codeValid

        Catch ex As Exception

            Throw New System.Exception(ex.Message, ex)

        Finally

            If Not sha Is Nothing Then
                sha.Clear()
            End If
            Array.Clear(n, 0, n.Length)
            n = Nothing

        End Try

    End Function

#End Region

#Region "RSA"

    ''' <summary>
    ''' Creates a new 1024-bit RSA key exchange pair in a temporary CryptoAPI context and returns it
    ''' as RSAParameters with all its private parts. The Exportable flag is required, or
    ''' CryptExportKey would refuse the private key blob.
    ''' </summary>
    Public Shared Function GenerateRSAParameters() As RSAParameters

        Dim PrivateKeyBlob() As Byte = Nothing 'encoded private key
        Dim ProvHandle As IntPtr               'handle to provider
        Dim KeyHandle As IntPtr                'handle to key
        Dim PrivateKey As Win32.PrivateKeyBlob = Nothing        'private key parameters
        Dim PrivateKeySize As Integer          'size of the encoded key


        Try

            If Not Win32.CryptAcquireContext(ProvHandle, String.Empty, Win32.CryptographicProviderName.MicrosoftEnhancedProvider, Win32.CryptographicProviderType.RSAFull, Win32.CryptAcquireContextFlag.VerifyContext) Then
                Throw New CryptographicException("CryptAcquireContext failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            If Not Win32.CryptGenKey(ProvHandle, Win32.CryptographicProviderAlgorithm.RSAKeyExchange, Win32.CryptGenKeyFlag.RSA1024BitKey Or Win32.CryptGenKeyFlag.Exportable, KeyHandle) Then
                Throw New CryptographicException("CryptGenKey failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ' The first export call passes no buffer and only learns the blob size, in
            ' PrivateKeySize. The second call fills a buffer of that size.
            If Not Win32.CryptExportKey(KeyHandle, IntPtr.Zero, Win32.CryptographicKeyBlobType.PrivateKeyBlob, 0, Nothing, PrivateKeySize) Then
                Throw New CryptographicException("CryptExportKey failed while getting BLOB length with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ReDim PrivateKeyBlob(PrivateKeySize - 1)

            If Not Win32.CryptExportKey(KeyHandle, IntPtr.Zero, Win32.CryptographicKeyBlobType.PrivateKeyBlob, 0, PrivateKeyBlob, PrivateKeySize) Then
                Throw New CryptographicException("CryptExportKey failed while exporting key pair with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ' Parses the exported blob, from offset 0, into its separate key components.
            PrivateKey = New Win32.PrivateKeyBlob(PrivateKeyBlob, 0)

            GenerateRSAParameters = PrivateKey.ToRSAParameters()

        Finally
            ' Runs whether or not generation succeeded. The wrapper's private fields and the raw
            ' blob are zeroed, then the key handle and the context handle are released.
            If Not IsNothing(PrivateKey) Then
                If Not PrivateKey.D Is Nothing Then Array.Clear(PrivateKey.D, 0, PrivateKey.D.Length)
                If Not PrivateKey.DP Is Nothing Then Array.Clear(PrivateKey.DP, 0, PrivateKey.DP.Length)
                If Not PrivateKey.DQ Is Nothing Then Array.Clear(PrivateKey.DQ, 0, PrivateKey.DQ.Length)
                If Not PrivateKey.InverseQ Is Nothing Then Array.Clear(PrivateKey.InverseQ, 0, PrivateKey.InverseQ.Length)
                If Not PrivateKey.P Is Nothing Then Array.Clear(PrivateKey.P, 0, PrivateKey.P.Length)
                If Not PrivateKey.Q Is Nothing Then Array.Clear(PrivateKey.Q, 0, PrivateKey.Q.Length)
                PrivateKey.D = Nothing
                PrivateKey.DP = Nothing
                PrivateKey.DQ = Nothing
                PrivateKey.InverseQ = Nothing
                PrivateKey.P = Nothing
                PrivateKey.Q = Nothing
            End If
            If Not PrivateKeyBlob Is Nothing Then Array.Clear(PrivateKeyBlob, 0, PrivateKeyBlob.Length)
            PrivateKeyBlob = Nothing
            Win32.CryptDestroyKey(KeyHandle)
            Win32.CryptReleaseContext(ProvHandle, 0)
        End Try

    End Function

#End Region

#Region "Randomizers"

    ''' <summary>
    ''' Returns 32 random bytes from RNGCryptoServiceProvider, the size of an AES-256 key.
    ''' </summary>
    Public Shared Function GenerateRandomKey() As Byte()

        Dim byKey(31) As Byte

        Try

            Using RNG As New RNGCryptoServiceProvider()

                'Generates the key
                RNG.GetBytes(byKey)
            End Using

            Return byKey

        Catch ex As Exception

            Throw New System.Exception(ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Five random bytes, each reduced Mod 10, give a five-digit string; byte 237, for example,
    ''' gives 7. Leading zeros are kept because each digit is appended separately, so the result
    ''' always has the form that GenerateIV(String) accepts.
    ''' </summary>
    Public Shared Function GenerateRandomCode() As String

        Dim byKey(4) As Byte
        Dim stTemp As System.Text.StringBuilder

        Try

            Using RNG As New RNGCryptoServiceProvider()
                stTemp = New System.Text.StringBuilder()

                'Generates the code
                RNG.GetBytes(byKey)
            End Using

            'Transforms the elements from 0-255 to 0-9
            For i As Integer = 0 To byKey.GetUpperBound(0)
                stTemp.Append(byKey(i) Mod 10)
            Next

            Return stTemp.ToString()

        Catch ex As Exception

            Throw New System.Exception(ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns 16 random bytes, one AES block, for use as an IV.
    ''' </summary>
    Public Shared Function GenerateRandomIV() As Byte()

        Dim byKey(15) As Byte

        Try

            Using RNG As New RNGCryptoServiceProvider()

                'Genera la secure random IV
                RNG.GetBytes(byKey)
            End Using

            Return byKey

        Catch ex As Exception

            Throw New System.Exception(ex.Message, ex)

        End Try

    End Function

#End Region

End Class
End Namespace
