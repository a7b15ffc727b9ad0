Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.IO
Namespace Marshal
''' <summary>
''' Shared helpers only: AES through the managed Rijndael class, RSA with OAEP padding through
''' CryptoAPI calls wrapped by Win32, and a routine that rebuilds a user's full RSA key by
''' decrypting its stored private parts.
''' </summary>
Public Class Encryption

#Region "AES"

    ''' <summary>
    ''' Encrypts with a fresh RijndaelManaged at its defaults: CBC mode, PKCS7 padding and 16-byte
    ''' blocks. The key must be 16, 24 or 32 bytes and the IV 16 bytes. Output is the input rounded
    ''' up to the next whole block, with a full extra block when the input already fills whole
    ''' blocks, so 20 bytes give 32 and 32 bytes give 48. Any failure is rethrown as a plain
    ''' Exception that wraps the original.
    ''' </summary>
    Public Overloads Shared Function EncryptAES(ByRef data() As Byte, ByRef key() As Byte, ByRef iv() As Byte) As Byte()
        Dim Encryptor As ICryptoTransform
        Dim ms As MemoryStream
        Dim cs As CryptoStream
        Dim rm As RijndaelManaged = Nothing

        Encryptor = Nothing
        ms = Nothing
        cs = Nothing

        Try

            rm = New RijndaelManaged
            Encryptor = rm.CreateEncryptor(key, iv)
            ms = New MemoryStream
            cs = New CryptoStream(ms, Encryptor, CryptoStreamMode.Write)
            cs.Write(data, 0, data.Length)
            ' FlushFinalBlock writes the padded last block into the memory stream, so ms must not
            ' be read before this call or that block would be missing.
            cs.FlushFinalBlock()

            EncryptAES = ms.ToArray()

        Catch ex As Exception

            Throw New System.Exception(ex.Message, ex)

        Finally

            ' Cleanup runs on both success and failure. Each object is checked for Nothing because
            ' an exception can leave the later ones unassigned.
            If Not rm Is Nothing Then
                rm.Clear()
            End If

            If Not Encryptor Is Nothing Then
                Encryptor.Dispose()
            End If

            If Not ms Is Nothing Then
                ms.Close()
            End If
            If Not cs Is Nothing Then
                cs.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Decrypts with the same defaults as EncryptAES. A positive length asks for exactly that many
    ''' plaintext bytes from the front of the stream, so callers can take a fixed-size value such as
    ''' a 32-byte key. Zero or the default -1 reads everything and returns the plaintext with its
    ''' padding removed.
    ''' </summary>
    Public Overloads Shared Function DecryptAES(ByRef cipherText() As Byte, ByRef key() As Byte, ByRef iv() As Byte, Optional ByVal length As Integer = -1) As Byte()
        Dim Decryptor As ICryptoTransform
        Dim ms As MemoryStream
        Dim cs As CryptoStream
        Dim buffer() As Byte
        Dim rm As RijndaelManaged = Nothing

        Decryptor = Nothing
        ms = Nothing
        cs = Nothing

        Try

            rm = New RijndaelManaged
            Decryptor = rm.CreateDecryptor(key, iv)
            ms = New MemoryStream(cipherText)
            cs = New CryptoStream(ms, Decryptor, CryptoStreamMode.Read)

            ' On the fixed-length path the buffer is exactly length bytes and is filled by a
            ' single Read.
            If length > 0 Then
                ReDim buffer(length - 1)
                cs.Read(buffer, 0, length)
            Else
                ' Under padding the plaintext is never longer than the ciphertext, so a buffer the
                ' size of the ciphertext is enough. Read may return fewer bytes than asked, so the
                ' loop runs until Read returns 0 or the buffer is full. The buffer is then cut to
                ' the bytes actually read: 48 ciphertext bytes of a 32-byte message leave total at
                ' 32.
                ReDim buffer(CInt(ms.Length) - 1)
                Dim total As Integer = 0
                Dim n As Integer
                Do
                    n = cs.Read(buffer, total, buffer.Length - total)
                    total += n
                Loop While n > 0 AndAlso total < buffer.Length
                ReDim Preserve buffer(total - 1)
            End If

            Try

                ' The flush is tried only on the fixed-length path, and only when the ciphertext
                ' holds at least one block beyond the bytes requested. BlockSize is in bits, so
                ' 128 / 8 = 16; with length 32 and 48 ciphertext bytes, 48 >= 48 and the flush is
                ' attempted. Every exception it raises is swallowed, so the buffer already read is
                ' still returned.
                If length > 0 And CInt(ms.Length) >= length + rm.BlockSize / 8 Then
                    cs.FlushFinalBlock()
                End If

            Catch ex As NotSupportedException
            Catch ex As Exception
            End Try

            DecryptAES = buffer

        Catch ex As Exception

            Throw New System.Exception(ex.Message, ex)

        Finally

            ' rm, Decryptor, ms and cs are released here whatever the outcome; cs is cleared
            ' rather than closed.
            If Not rm Is Nothing Then
                rm.Clear()
            End If

            If Not Decryptor Is Nothing Then
                Decryptor.Dispose()
            End If

            If Not ms Is Nothing Then
                ms.Close()
            End If
            If Not cs Is Nothing Then
                cs.Clear()
            End If

        End Try

    End Function

#End Region

#Region "RSA"

    ''' <summary>
    ''' Encrypts one block with the public part of rsaParameters (Modulus and Exponent). It uses a
    ''' temporary CryptoAPI context and OAEP padding, and returns the ciphertext big-endian, the
    ''' byte order the .NET RSA types use.
    ''' </summary>
    Public Overloads Shared Function EncryptRSA(ByRef data() As Byte, ByVal rsaParameters As RSAParameters) As Byte()
        Dim ProvHandle As IntPtr = Nothing            'handle to provider
        Dim KeyHandle As IntPtr = Nothing             'handle to key
        Dim EncodedBlob() As Byte = Nothing           'marshaled key
        Dim LittleEndianOutput() As Byte            'result of encryption in little-ending format
        Dim BlockLength As Integer                  'number of bytes to encrypt at a time
        Dim Result() As Byte             'final result - data encrypted with OAEP padding
        Dim PublicKeyBlob As Win32.PublicKeyBlob = Nothing              'public key wrapper object

        Try

            ' VerifyContext gives a temporary context with no stored key container, which is
            ' enough for working with an imported key. The container name passed is empty.
            If Not Win32.CryptAcquireContext(ProvHandle, String.Empty, Win32.CryptographicProviderName.MicrosoftEnhancedProvider, Win32.CryptographicProviderType.RSAFull, Win32.CryptAcquireContextFlag.VerifyContext) Then
                Throw New CryptographicException("CryptAcquireContext failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            PublicKeyBlob = New Win32.PublicKeyBlob(rsaParameters)

            ' ToBuffer serializes the key into the blob layout that CryptImportKey reads.
            EncodedBlob = PublicKeyBlob.ToBuffer()

            If Not Win32.CryptImportKey(ProvHandle, EncodedBlob, EncodedBlob.Length, IntPtr.Zero, 0, KeyHandle) Then
                Throw New CryptographicException("CryptImportKey failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ' The buffer must hold the whole ciphertext, which is as long as the modulus: a
            ' 1024-bit key gives 1024 \ 8 = 128 bytes. data is copied to the front of it, so data
            ' longer than that makes CopyTo throw.
            ReDim LittleEndianOutput((PublicKeyBlob.RSAPubKey.BitLength \ 8) - 1)

            data.CopyTo(LittleEndianOutput, 0)

            ' BlockLength goes in as the plaintext length and comes back from CryptEncrypt as the
            ' ciphertext length. The last argument is the buffer's capacity.
            BlockLength = data.Length

            If Not Win32.CryptEncrypt(KeyHandle, IntPtr.Zero, True, Win32.CryptEncryptFlag.UseOAEPPadding, LittleEndianOutput, BlockLength, LittleEndianOutput.Length) Then
                If Not LittleEndianOutput Is Nothing Then Array.Clear(LittleEndianOutput, 0, LittleEndianOutput.Length)
                LittleEndianOutput = Nothing
                Throw New CryptographicException("CryptEncrypt failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ' Trims the buffer when the ciphertext came out shorter than the modulus size.
            If BlockLength < LittleEndianOutput.Length Then
                ReDim Preserve LittleEndianOutput(BlockLength - 1)
            End If

            ' CryptoAPI writes the ciphertext least-significant byte first. Reversing it gives
            ' big-endian order, which DecryptRSA reverses back before its own CryptDecrypt call.
            Array.Reverse(LittleEndianOutput)

            Result = LittleEndianOutput

        Finally
            ' Runs whether or not encryption succeeded. The blob's modulus and the serialized key
            ' are zeroed, then the key handle and the context handle are released, key first.
            If Not IsNothing(PublicKeyBlob) Then
                If Not PublicKeyBlob.Modulus Is Nothing Then Array.Clear(PublicKeyBlob.Modulus, 0, PublicKeyBlob.Modulus.Length)
                PublicKeyBlob.Modulus = Nothing
            End If
            If Not EncodedBlob Is Nothing Then Array.Clear(EncodedBlob, 0, EncodedBlob.Length)
            EncodedBlob = Nothing
            Win32.CryptDestroyKey(KeyHandle)
            Win32.CryptReleaseContext(ProvHandle, 0)
        End Try

        ' This line is reached only when the Try completed, because any exception leaves through
        ' the Finally.
        EncryptRSA = Result

    End Function

    ''' <summary>
    ''' Copies only the exponent and modulus into an RSAParameters and calls the overload above. A
    ''' CryptographicException keeps its type when rewrapped; any other failure becomes a plain
    ''' Exception.
    ''' </summary>
    Public Overloads Shared Function EncryptRSA(ByRef data() As Byte, ByRef publicRSAParameters As PublicRSAParameters) As Byte()
        Try
            Dim rsaParameters As RSAParameters = New RSAParameters
            rsaParameters.Exponent = publicRSAParameters.Exponent
            rsaParameters.Modulus = publicRSAParameters.Modulus
            EncryptRSA = EncryptRSA(data, rsaParameters)
        Catch ex As CryptographicException
            Throw New CryptographicException(ex.Message, ex)
        Catch ex As Exception
            Throw New System.Exception(ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reverses EncryptRSA. It needs the full private key (D, DP, DQ, InverseQ, P and Q with
    ''' Modulus and Exponent) and a big-endian ciphertext, and returns the plaintext with the OAEP
    ''' padding removed.
    ''' </summary>
    Public Overloads Shared Function DecryptRSA(ByRef cipherText() As Byte, ByVal rsaParameters As RSAParameters) As Byte()
        Dim ProvHandle As IntPtr = Nothing            'handle to provider
        Dim KeyHandle As IntPtr = Nothing             'handle to key
        Dim EncodedBlob() As Byte = Nothing           'marshaled key
        Dim BlockLength As Integer                  'number of bytes to decrypt at a time
        Dim BigEndianInput() As Byte                'input in big-ending format
        Dim Result() As Byte               'final result - decrypted data without padding
        Dim PrivateKeyBlob As Win32.PrivateKeyBlob = Nothing            'private key wrapper object

        ' The working copy is sized from the ciphertext; CryptDecrypt then overwrites it in place
        ' with the shorter plaintext.
        BlockLength = cipherText.Length
        ReDim BigEndianInput(BlockLength - 1)

        Try

            If Not Win32.CryptAcquireContext(ProvHandle, String.Empty, Win32.CryptographicProviderName.MicrosoftEnhancedProvider, Win32.CryptographicProviderType.RSAFull, Win32.CryptAcquireContextFlag.VerifyContext) Then
                Throw New CryptographicException("CryptAcquireContext failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            PrivateKeyBlob = New Win32.PrivateKeyBlob(rsaParameters)

            EncodedBlob = PrivateKeyBlob.ToBuffer()

            If Not Win32.CryptImportKey(ProvHandle, EncodedBlob, EncodedBlob.Length, IntPtr.Zero, 0, KeyHandle) Then
                Throw New CryptographicException("CryptImportKey failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            cipherText.CopyTo(BigEndianInput, 0)

            ' Turns the big-endian ciphertext into the little-endian order CryptDecrypt reads.
            Array.Reverse(BigEndianInput)

            ' On return BlockLength holds the plaintext length, so the ReDim below cuts the buffer
            ' to the message bytes alone: a 128-byte ciphertext of a 20-byte message leaves 20
            ' bytes.
            If Not Win32.CryptDecrypt(KeyHandle, IntPtr.Zero, True, Win32.CryptEncryptFlag.UseOAEPPadding, BigEndianInput, BlockLength) Then
                Throw New CryptographicException("CryptDecrypt failed with error code {0}.".Replace("{0}", Win32.GetLastError().ToString()))
            End If

            ReDim Preserve BigEndianInput(BlockLength - 1)

            Result = BigEndianInput

        Finally
            ' On success or failure, every private component of the blob wrapper and the
            ' serialized key are zeroed and dropped before the handles are released.
            If Not IsNothing(PrivateKeyBlob) Then
                If Not PrivateKeyBlob.D Is Nothing Then Array.Clear(PrivateKeyBlob.D, 0, PrivateKeyBlob.D.Length)
                If Not PrivateKeyBlob.DP Is Nothing Then Array.Clear(PrivateKeyBlob.DP, 0, PrivateKeyBlob.DP.Length)
                If Not PrivateKeyBlob.DQ Is Nothing Then Array.Clear(PrivateKeyBlob.DQ, 0, PrivateKeyBlob.DQ.Length)
                If Not PrivateKeyBlob.InverseQ Is Nothing Then Array.Clear(PrivateKeyBlob.InverseQ, 0, PrivateKeyBlob.InverseQ.Length)
                If Not PrivateKeyBlob.P Is Nothing Then Array.Clear(PrivateKeyBlob.P, 0, PrivateKeyBlob.P.Length)
                If Not PrivateKeyBlob.Q Is Nothing Then Array.Clear(PrivateKeyBlob.Q, 0, PrivateKeyBlob.Q.Length)
                PrivateKeyBlob.D = Nothing
                PrivateKeyBlob.DP = Nothing
                PrivateKeyBlob.DQ = Nothing
                PrivateKeyBlob.InverseQ = Nothing
                PrivateKeyBlob.P = Nothing
                PrivateKeyBlob.Q = Nothing
            End If
            If Not EncodedBlob Is Nothing Then Array.Clear(EncodedBlob, 0, EncodedBlob.Length)
            EncodedBlob = Nothing
            Win32.CryptDestroyKey(KeyHandle)
            Win32.CryptReleaseContext(ProvHandle, 0)
        End Try

        DecryptRSA = Result

    End Function


#End Region

#Region "Helper Wrappers"

    ''' <summary>
    ''' Rebuilds a user's complete RSA key in two steps. First the user's AES key is decrypted with
    ''' the user's marshal key and IV, and so is the user's own IV when the user has one. Then each
    ''' private component is decrypted with that AES key and IV. The fixed lengths fit a 1024-bit
    ''' key: 128 bytes for D and 64 for each CRT part.
    ''' </summary>
    Public Shared Function ReturnRSAParameters(ByRef user As Users.User) As RSAParameters

        Dim aesKey(31) As Byte  'AES key used to encrypt the RSA parameters
        Dim aesIV(15) As Byte   'AES IV used to encrypt the RSA parameters
        Dim pD(127) As Byte     'Decrypted private exponent
        Dim pDP(63) As Byte     'Decrypted private CRT exponent
        Dim pDQ(63) As Byte     'Decrypted private CRT exponent
        Dim pInverseQ(63) As Byte       'Decrypted private CRT coefficient
        Dim pP(63) As Byte              'Decrypted private CRT prime
        Dim pQ(63) As Byte              'Decrypted private CRT prime
        Dim marshalKey() As Byte
        Dim marshalIV() As Byte
        Dim result As RSAParameters
        Dim rsaParameters As New RSAParameters


        Try
            ' When CheckKeys reports false, result has never been assigned, so the returned
            ' RSAParameters has every field set to Nothing.
            If Not Security.CheckKeys(user, Nothing, False) Then
                Return result
            End If

            'Decrypt the AES key
            marshalKey = user.MarshalKey.Data
            marshalIV = user.MarshalIV.Data
            ' Length 32 takes exactly the first 32 plaintext bytes, the size of an AES-256 key.
            aesKey = DecryptAES(user.Key.Data, marshalKey, marshalIV, 32)

            'Decrypt the AES IV
            If user.IVType = Security.IVType.UserIV Then
                marshalKey = user.MarshalKey.Data
                marshalIV = user.MarshalIV.Data
                aesIV = DecryptAES(user.IV.Data, marshalKey, marshalIV, 16)
            Else
                ' The shared DefaultIV is cloned because aesIV is zeroed in the Finally below.
                ' Without the clone, that zeroing would wipe DefaultIV itself.
                aesIV = CType(Security.DefaultIV.Clone, Byte())
            End If

            'Decrypt the private key
            marshalKey = user.PrivateRSAParameters.D.Data
            pD = DecryptAES(marshalKey, aesKey, aesIV, 128)
            marshalKey = user.PrivateRSAParameters.DP.Data
            pDP = DecryptAES(marshalKey, aesKey, aesIV, 64)
            marshalKey = user.PrivateRSAParameters.DQ.Data
            pDQ = DecryptAES(marshalKey, aesKey, aesIV, 64)
            marshalKey = user.PrivateRSAParameters.InverseQ.Data
            pInverseQ = DecryptAES(marshalKey, aesKey, aesIV, 64)
            marshalKey = user.PrivateRSAParameters.P.Data
            pP = DecryptAES(marshalKey, aesKey, aesIV, 64)
            marshalKey = user.PrivateRSAParameters.Q.Data
            pQ = DecryptAES(marshalKey, aesKey, aesIV, 64)

            'Populate the RSA parameters with the decrypted values
            rsaParameters.D = pD
            rsaParameters.DP = pDP
            rsaParameters.DQ = pDQ
            ' The public parts are stored unencrypted and are cloned, so callers who clear the
            ' returned arrays leave the user's own copies intact.
            rsaParameters.Exponent = CType(user.PublicRSAParameters.Exponent.Clone, Byte())
            rsaParameters.InverseQ = pInverseQ
            rsaParameters.Modulus = CType(user.PublicRSAParameters.Modulus.Clone(), Byte())
            rsaParameters.P = pP
            rsaParameters.Q = pQ
            Return rsaParameters
        Catch ex As Exception
            ' On failure, any private parts already decrypted are zeroed before the exception is
            ' rewrapped. The arrays start out preallocated, so none of them is Nothing here.
            Array.Clear(pD, 0, pD.Length)
            Array.Clear(pDP, 0, pDP.Length)
            Array.Clear(pDQ, 0, pDQ.Length)
            Array.Clear(pInverseQ, 0, pInverseQ.Length)
            Array.Clear(pP, 0, pP.Length)
            Array.Clear(pQ, 0, pQ.Length)
            pD = Nothing
            pDP = Nothing
            pDQ = Nothing
            pInverseQ = Nothing
            pP = Nothing
            pQ = Nothing
            Throw New Exception(ex.Message, ex)
        Finally
            ' aesKey and aesIV are zeroed on every path, success included, because they are needed
            ' only to decrypt the private parts.
            Array.Clear(aesKey, 0, aesKey.Length)
            Array.Clear(aesIV, 0, aesIV.Length)
            aesKey = Nothing
            aesIV = Nothing
        End Try

    End Function

#End Region

End Class
End Namespace
