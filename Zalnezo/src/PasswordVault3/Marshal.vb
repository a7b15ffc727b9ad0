Option Explicit On
Option Strict On

Namespace PasswordVault3
Public Class Marshal

    Public Shared ReadOnly DefaultIV() As Byte = {&H17, &HFF, &HA3, &H47, &H24, &HD5, &H7, &H60, &H8E, &HE6, _
                                                  &H54, &H25, &H9C, &HD2, &HA0, &H2C}

    Public Shared ReadOnly VerificationArray() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, _
                                                          11, 12, 13, 14, 15, 16}

    Public Enum IVTypes
        UserIV
        DefaultIV
    End Enum

    ''' <summary>
    ''' Returns a byte array containing a secure encryption of the specified string
    ''' </summary>
    ''' <param name="s">String to secure</param>
    ''' <param name="key">Data encryption key</param>
    ''' <param name="iv">Initiaization vector  for encrypting key</param>
    ''' <returns></returns>
    Public Shared Function SecureString(ByVal s As String, ByVal key() As Byte, ByVal iv() As Byte) As Byte()

        Dim unmanagedBytes() As Byte = Nothing

        Try

            'Convert the unmanaged bytes to a byte array we can encrypt
            unmanagedBytes = Text.Encoding.Unicode.GetBytes(s)

            'Encrypt the byte array
            Return SecureStringInner(unmanagedBytes, key, iv)

        Catch ex As Exception

            'Return the exception
            Throw New Exception(ex.Message, ex)

        Finally

            'If there were bytes allocated
            If Not unmanagedBytes Is Nothing Then

                'Clear the array
                Array.Clear(unmanagedBytes, 0, unmanagedBytes.Length)
                unmanagedBytes = Nothing

            End If

        End Try

    End Function

    ''' <summary>
    ''' Returns a byte array with the encrypted contents of the specified byte array
    ''' </summary>
    ''' <param name="data">Byte array to encrypt</param>
    ''' <param name="key">Data encryption key</param>
    ''' <param name="iv">Initiaization vector for encrypting key</param>
    ''' <returns>Encrypted byte array</returns>
    Public Shared Function SecureStringInner(ByVal data() As Byte, ByVal key() As Byte, ByVal iv() As Byte) As Byte()

        Dim rManaged As Security.Cryptography.RijndaelManaged = Nothing
        Dim encryptor As Security.Cryptography.ICryptoTransform = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim cs As Security.Cryptography.CryptoStream = Nothing

        Try

            rManaged = New Security.Cryptography.RijndaelManaged
            encryptor = rManaged.CreateEncryptor(key, iv)

            'Create a memory stream
            ms = New System.IO.MemoryStream

            'Create a Crypto stream that is attached to the memory stream
            cs = New Security.Cryptography.CryptoStream(ms, encryptor, Security.Cryptography.CryptoStreamMode.Write)

            'Write the encrypted text into the Crypto Stream
            cs.Write(data, 0, data.Length)

            'Close the Crypto Stream
            cs.FlushFinalBlock()

            Return ms.ToArray

        Catch ex As Exception

            'Return the exception
            Throw New Exception(ex.Message, ex)

        Finally

            'Clear everythign just to be safe
            If Not rManaged Is Nothing Then rManaged.Clear()
            If Not encryptor Is Nothing Then encryptor.Dispose()
            If Not ms Is Nothing Then ms.Close()
            If Not cs Is Nothing Then cs.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Returns the string decrypted from the specified bytes
    ''' </summary>
    ''' <param name="data">Bytes to unsecure into a string</param>
    ''' <param name="key">Data encryption key</param>
    ''' <param name="iv">Initialization vector for the data encryption key</param>
    ''' <returns></returns>
    Public Shared Function UnsecureString(ByVal data() As Byte, ByVal key() As Byte, ByVal iv() As Byte) As String

        Dim plaintext() As Byte = Nothing

        Try

            plaintext = UnsecureStringInner(data, key, iv)

            '  Convert to string
            Return Text.Encoding.Unicode.GetString(plaintext).Trim(ChrW(&H0))

        Catch ex As Exception

            'Return the exception
            Throw New Exception(ex.Message, ex)

        Finally

            'Clear everythign just to be safe
            If Not plaintext Is Nothing Then
                Array.Clear(plaintext, 0, plaintext.Length)
                plaintext = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Returns an unsecured byte array from the specified secured bytes
    ''' </summary>
    ''' <param name="data"></param>
    ''' <param name="key"></param>
    ''' <param name="iv"></param>
    ''' <returns></returns>
    Public Shared Function UnsecureStringInner(ByVal data() As Byte, ByVal key() As Byte, ByVal iv() As Byte) As Byte()

        Dim rManaged As Security.Cryptography.RijndaelManaged = Nothing
        Dim decryptor As Security.Cryptography.ICryptoTransform = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim cs As Security.Cryptography.CryptoStream = Nothing

        Try

            rManaged = New Security.Cryptography.RijndaelManaged
            decryptor = rManaged.CreateDecryptor(key, iv)

            'Create a memory stream
            ms = New System.IO.MemoryStream(data)

            'Create a Crypto stream that is attached to the memory stream
            cs = New Security.Cryptography.CryptoStream(ms, decryptor, Security.Cryptography.CryptoStreamMode.Read)

            'Decrypt the contents of the Crypto stream into our byte array
            Dim plaintext() As Byte = New Byte(CInt(ms.Length - 1)) {}
            cs.Read(plaintext, 0, plaintext.Length)

            Return plaintext

        Catch ex As Exception

            'Return the exception
            Throw New Exception(ex.Message, ex)

        Finally

            'Clear everything just to be safe
            If Not rManaged Is Nothing Then rManaged.Clear()
            If Not decryptor Is Nothing Then decryptor.Dispose()
            If Not ms Is Nothing Then ms.Close()
            If Not cs Is Nothing Then cs.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Encrypts a verification array with the specified key and compares it to the specified verification 
    ''' array
    ''' </summary>
    ''' <param name="password">Accepted password for specified salt</param>
    ''' <param name="code">Security code used to generate the initialization vector</param>
    ''' <param name="salt">Data salt</param>
    ''' <param name="verification">Verification string</param>
    ''' <param name="key">Data encryption key</param>
    ''' <param name="iv">Initialization vector</param>
    ''' <returns>True if the keys are correct</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckKeys(ByVal password As String, ByVal code As String, _
                                     ByVal salt() As Byte, ByVal verification() As Byte, _
                                     ByRef key() As Byte, ByRef iv() As Byte) As Boolean

        'Check for a blank code
        If code.Length = 0 Then

            'Set the iv to the default array
            iv = CType(DefaultIV.Clone(), Byte())

        Else

            'Otherwise generate one from the passed in code

            'Set up some variables
            Dim codeArray() As Byte = Nothing
            Dim codeHasher As Security.Cryptography.SHA1Managed = Nothing
            Dim points(3) As Integer
            Dim hashIdx As Integer = 0
            Dim skip As Boolean = False
            Dim idx1, idx2, idx3 As Integer

            Try

                'Initialize the iv
                ReDim iv(15)

                'Convert the code to an array of numbers
                codeArray = CodeFromString(code)

                'Get an instance of the SHA-1 algorithm
                codeHasher = New Security.Cryptography.SHA1Managed

                'Pick 4 hash indexes from the code array that are left out of the iv
                For idx1 = 0 To 3

                    'Choose an index to skip
                    points(idx1) = (10 * CInt(codeArray(idx1)) + CInt(codeArray(idx1 + 1))) Mod 20

                Next

                'Compute code hash for hashing
                codeHasher.ComputeHash(codeArray)

                ' Calculate hash to increase time it takes to brute force
                For idx2 = 1 To 99
                    codeHasher.ComputeHash(codeHasher.Hash)
                Next

                'Now we can construct our initialization vector from the hash of our hash
                idx2 = 0
                Do While idx2 < 16

                    'Figure out if the current hash index is one of the skipped points
                    For idx3 = 0 To 3
                        If hashIdx = points(idx3) Then
                            skip = True
                            Exit For
                        End If
                    Next

                    If Not skip Then

                        'Write the iv
                        iv(idx2) = codeHasher.Hash(hashIdx)

                        'increment the iv index
                        idx2 += 1

                    End If

                    'increment the hash index
                    hashIdx += 1

                    'reset the skip variable
                    skip = False

                Loop

            Catch ex As InvalidCastException

                Return False

            Catch ex As Exception

                Throw New Exception(ex.Message, ex)

            Finally

                'Clear everything just to be safe.
                If Not codeHasher Is Nothing Then codeHasher.Clear()
                If Not codeArray Is Nothing Then
                    Array.Clear(codeArray, 0, codeArray.Length)
                    codeArray = Nothing
                End If
                Array.Clear(points, 0, points.Length)
                points = Nothing

            End Try

        End If

        'Set up some variables
        Dim passwordHasher As Security.Cryptography.SHA256Managed = Nothing
        Dim passwordArray() As Byte = Nothing
        Dim keyHash() As Byte
        Dim verifyArray() As Byte

        Try

            'Generate a hash key from the specified password
            passwordHasher = New Security.Cryptography.SHA256Managed
            passwordArray = Text.Encoding.Unicode.GetBytes(password)
            passwordHasher.ComputeHash(passwordArray)

            ' Calculate hash to increase time it takes to brute force
            For idx As Integer = 1 To 99
                passwordHasher.ComputeHash(passwordHasher.Hash)
            Next

            'Get the final hash
            keyHash = passwordHasher.Hash

        Catch ex As Exception

            'Clear the string just to be safe
            If Not passwordArray Is Nothing Then
                Array.Clear(passwordArray, 0, passwordArray.Length)
                passwordArray = Nothing
            End If

            'Return the exception
            Throw New Exception(ex.Message, ex)

        Finally

            'Clear what we have left
            If Not passwordHasher Is Nothing Then passwordHasher.Clear()

        End Try

        'Set up some variables
        Dim rManagedSeed As Security.Cryptography.RijndaelManaged = Nothing
        Dim decryptorSeed As Security.Cryptography.ICryptoTransform = Nothing
        Dim saltStream As System.IO.MemoryStream = Nothing
        Dim readerStream As Security.Cryptography.CryptoStream = Nothing
        Dim data() As Byte = New Byte(salt.GetUpperBound(0)) {}

        'Try to get the original seed
        Try

            rManagedSeed = New Security.Cryptography.RijndaelManaged
            decryptorSeed = rManagedSeed.CreateDecryptor(keyHash, iv)

            'Create a memory stream
            saltStream = New System.IO.MemoryStream(salt)

            'Create a Crypto stream that is attached to the memory stream
            readerStream = New Security.Cryptography.CryptoStream(saltStream, decryptorSeed, Security.Cryptography.CryptoStreamMode.Read)

            'Decrypt the contents of the Crypto stream into our byte array
            readerStream.Read(data, 0, data.Length)

            ReDim Preserve data(31)

        Catch ex As Exception

            Return False

        Finally

            'Clear everything just to be safe
            If Not rManagedSeed Is Nothing Then rManagedSeed.Clear()
            If Not decryptorSeed Is Nothing Then decryptorSeed.Dispose()
            If Not saltStream Is Nothing Then saltStream.Close()
            If Not readerStream Is Nothing Then
                Try
                    readerStream.Clear()
                Catch
                End Try
            End If

        End Try

        'Set up some variables
        Dim hasher As Security.Cryptography.SHA256Managed = New Security.Cryptography.SHA256Managed
        Dim passwordAndSeed(passwordArray.GetUpperBound(0) + data.Length) As Byte

        'Generate a key to encrypt the stored verification array
        Try

            'copy the password array into the new array
            For idx1 As Integer = 0 To passwordArray.GetUpperBound(0)
                passwordAndSeed(idx1) = passwordArray(idx1)
            Next

            'copy the seed to then end of the new array
            For idx1 As Integer = 0 To 31
                passwordAndSeed(passwordArray.Length + idx1) = data(idx1)
            Next

            'Create a hash from the new array for the stored binary information
            hasher.ComputeHash(passwordAndSeed)

            ' Calculate hash to increase time it takes to brute force
            For idx2 As Integer = 1 To 99
                hasher.ComputeHash(hasher.Hash)
            Next

            'set the encryption key
            key = hasher.Hash

        Catch ex As Exception

            'Rethrow the exception
            Throw New Exception(ex.Message, ex)

        Finally

            'Clean up
            If Not hasher Is Nothing Then hasher.Clear()
            Array.Clear(passwordAndSeed, 0, passwordAndSeed.Length)
            passwordAndSeed = Nothing

        End Try

        'Set up some variables
        Dim rManagedWord As Security.Cryptography.RijndaelManaged = Nothing
        Dim decryptorWord As Security.Cryptography.ICryptoTransform = Nothing
        Dim verificationStream As System.IO.MemoryStream = Nothing
        Dim verificationReaderStream As Security.Cryptography.CryptoStream = Nothing
        ReDim verifyArray(verification.GetUpperBound(0))

        ' Decrypt the verification array with the new key
        Try

            rManagedWord = New Security.Cryptography.RijndaelManaged
            decryptorWord = rManagedWord.CreateDecryptor(key, iv)

            'Create a memory stream
            verificationStream = New System.IO.MemoryStream(verification)

            'Create a Crypto stream that is attached to the memory stream
            verificationReaderStream = New Security.Cryptography.CryptoStream(verificationStream, decryptorWord, Security.Cryptography.CryptoStreamMode.Read)

            'Decrypt the contents of the Crypto stream into our byte array
            verificationReaderStream.Read(verifyArray, 0, verifyArray.Length)

            ReDim Preserve verifyArray(15)

            'Check against the verification array
            Return ArrayElementsEqual(verifyArray, VerificationArray)

        Catch ex As Exception

            Return False

        Finally

            'Clear everything just to be safe
            If Not rManagedWord Is Nothing Then rManagedWord.Clear()
            If Not decryptorWord Is Nothing Then decryptorWord.Dispose()
            If Not verificationStream Is Nothing Then verificationStream.Close()
            If Not verificationReaderStream Is Nothing Then
                Try
                    verificationReaderStream.Clear()
                Catch
                End Try
            End If

            'Clean up
            Array.Clear(verifyArray, 0, verifyArray.Length)
            verifyArray = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Returns a code byte array from the specified string of 5 characters or less
    ''' </summary>
    ''' <param name="code">Code to pair</param>
    ''' <returns>Array with characters of the code as numeric values</returns>
    ''' <remarks></remarks>
    Public Shared Function CodeFromString(ByVal code As String) As Byte()

        Dim codeArray As Byte() = New Byte(4) {}

        Try

            For idx As Integer = 0 To 4
                If code.Length > idx Then
                    codeArray(idx) = CByte(code.Substring(idx, 1))
                Else
                    codeArray(idx) = 0
                End If
            Next


        Catch ex As InvalidCastException

            Throw New InvalidCastException(ex.Message, ex)

        End Try

        Return codeArray

    End Function

    ''' <summary>
    ''' Returns true if two byte arrays have the same elements
    ''' </summary>
    ''' <param name="array1">Byte array</param>
    ''' <param name="array2">Byte array</param>
    ''' <returns>True if byte arrays have the same elements</returns>
    ''' <remarks></remarks>
    Public Shared Function ArrayElementsEqual(ByVal array1() As Byte, ByVal array2() As Byte) As Boolean

        'Check the arrays for basic things that may cause them to be different
        If array1.Rank = array2.Rank Then
            If array1.Length = array2.Length Then

                'Set a flag to indicate if the elements are different
                Dim unequal As Boolean = False

                'Test all the elements of the array
                For idx As Integer = 0 To array1.GetUpperBound(0)
                    If Not array1(idx).Equals(array2(idx)) Then unequal = True
                Next

                'Check the flag for equalness
                If unequal Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

End Class
End Namespace
