Imports System.Security.Cryptography

Namespace Marshal
    ''' <summary>
    ''' Keeps secret bytes in memory: SecureKey wraps a raw key array, and SecureData holds one
    ''' field of a Record as AES ciphertext plus its plaintext byte length. Every instance adds
    ''' itself to Security.SecureObjects when constructed, and the two subclasses remove themselves
    ''' again on Dispose, which also zeroes their arrays. SecureData encrypts and decrypts with its
    ''' owning Record's key and IV. These come either from a RecordKeyIVCache that already holds
    ''' them, or from a user whose RSA parameters decrypt that user's access-list entry for the
    ''' length of one call. Text is stored as UTF-16 (Encoding.Unicode), and temporary plaintext,
    ''' key and IV arrays are zeroed in Finally blocks.
    ''' </summary>
    Public MustInherit Class SecureObject
        Private m_Description As String
        Public Overrides Function ToString() As String
            Return m_Description
        End Function
        ''' <summary>
        ''' The description is what ToString returns; with the parameterless constructor ToString
        ''' returns Nothing.
        ''' </summary>
        Public Sub New(ByVal description As String)
            m_Description = description
            ' MyBase.New runs before a subclass constructor body, so an object is already
            ' registered even if its subclass constructor then throws.
            Security.SecureObjects.Add(Me)
        End Sub
        Public Sub New()
            Security.SecureObjects.Add(Me)
        End Sub
        ''' <summary>
        ''' Overrides wipe their own bytes first and then call this to drop the description.
        ''' </summary>
        Public Overridable Sub Dispose()
            ' dispose of the description
            m_Description = Nothing
        End Sub
    End Class
    Public Class SecureObjectCollection
        Inherits CollectionBase
        Public Default ReadOnly Property Item(ByVal index As Integer) As SecureObject
            Get
                Return DirectCast(List(index), SecureObject)
            End Get
        End Property
        Public Function Add(ByRef value As SecureObject) As Integer
            Return List.Add(value)
        End Function
        Public Sub Remove(ByRef value As SecureObject)
            ' SecureObject does not override Equals, so the object to remove is matched by
            ' reference.
            List.Remove(value)
        End Sub
        Public Sub RemoveAt(ByVal index As Integer)
            List.RemoveAt(index)
        End Sub
        ''' <summary>
        ''' Exposes the lock object of the underlying list, so callers can lock the shared registry
        ''' while they enumerate or change it.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object
            Get
                Return List.SyncRoot
            End Get
        End Property
    End Class
    ''' <summary>
    ''' The key array is not copied: the constructor keeps the caller's array, so Dispose zeroes
    ''' that same array for every holder of the reference.
    ''' </summary>
    Public Class SecureKey
        Inherits SecureObject
        Private m_Data() As Byte
        Public IsAllocated As Boolean
        Public ReadOnly Property Data() As Byte()
            Get
                Return m_Data
            End Get
        End Property
        Public Overrides Sub Dispose()
            ' Only a call made while data is present clears the array and unregisters; later calls
            ' just reset IsAllocated and the description.
            If Not (m_Data Is Nothing) Then
                Array.Clear(m_Data, 0, m_Data.Length)
                m_Data = Nothing
                Security.SecureObjects.Remove(Me)
            End If
            IsAllocated = False
            MyBase.Dispose()
        End Sub
        Public Sub New(ByRef key() As Byte)
            MyBase.New()
            m_Data = key
            ' IsAllocated is True even when key is Nothing, and in that case Dispose never removes
            ' the object from SecureObjects.
            IsAllocated = True
        End Sub
    End Class
    Public Class SecureData
        Inherits SecureObject
        Private m_Data() As Byte
        ''' <summary>
        ''' The plaintext byte count, stored at encryption and handed to DecryptAES on every read.
        ''' </summary>
        Private m_DataLength As Integer
        ''' <summary>
        ''' The owner whose access list supplies the encrypted key and IV on the user paths, and
        ''' whose indexer gates UnsecureToString(user).
        ''' </summary>
        Friend Record As Zalnezo.List.ListItem.Record
        Public ReadOnly Property Data() As Byte()
            Get
                Return m_Data
            End Get
        End Property
        Protected Sub EncryptData(ByRef user As Users.User, ByRef str As String)
            Dim buff() As Byte = Nothing
            Try
                ' UTF-16 uses two bytes per character here, so "abc" becomes 6 bytes and 6 is
                ' stored as m_DataLength.
                buff = System.Text.Encoding.Unicode.GetBytes(str)
                EncryptData(user, buff, buff.Length)
            Catch ex As Exception
                ' Failures are rethrown as a plain Exception with the same message and the
                ' original as its inner exception.
                Throw New Exception(ex.Message, ex)
            Finally
                If Not buff Is Nothing Then
                    Array.Clear(buff, 0, buff.Length)
                    buff = Nothing
                End If
            End Try
        End Sub
        Protected Sub EncryptData(ByRef cache As Security.RecordKeyIVCache, ByRef str As String)
            Dim buff() As Byte = Nothing
            Try
                buff = System.Text.Encoding.Unicode.GetBytes(str)
                EncryptData(cache, buff, buff.Length)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                If Not buff Is Nothing Then
                    Array.Clear(buff, 0, buff.Length)
                    buff = Nothing
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Decrypts the record key and IV from user's entry in Record's access list with user's RSA
        ''' parameters, AES-encrypts the bytes, and wipes the parameters, key and IV in Finally.
        ''' </summary>
        Protected Sub EncryptData(ByRef user As Users.User, ByRef dataBytes() As Byte, ByVal length As Integer)
            Dim params As New RSAParameters
            ' Both variables are rebound to DecryptRSA's results, so Finally zeroes whichever
            ' arrays they hold when it runs.
            Dim recordKey(31) As Byte
            Dim recordIV(15) As Byte
            Try
                params = Encryption.ReturnRSAParameters(user)
                recordKey = Encryption.DecryptRSA(Record.AccessControlList.Item(user).RecordKey.Data, params)
                recordIV = Encryption.DecryptRSA(Record.AccessControlList.Item(user).RecordIV.Data, params)

                m_Data = Encryption.EncryptAES(dataBytes, recordKey, recordIV)
                ' Set only after EncryptAES succeeds; on failure m_Data and m_DataLength keep
                ' their earlier values.
                m_DataLength = length
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                ' D marks that private parameters came back. When it is set, all eight arrays must
                ' be non-null, because each is passed to Array.Clear.
                If params.D IsNot Nothing Then
                    Array.Clear(params.D, 0, params.D.Length)
                    Array.Clear(params.DP, 0, params.DP.Length)
                    Array.Clear(params.DQ, 0, params.DQ.Length)
                    Array.Clear(params.Exponent, 0, params.Exponent.Length)
                    Array.Clear(params.InverseQ, 0, params.InverseQ.Length)
                    Array.Clear(params.Modulus, 0, params.Modulus.Length)
                    Array.Clear(params.P, 0, params.P.Length)
                    Array.Clear(params.Q, 0, params.Q.Length)
                    params.D = Nothing
                    params.DP = Nothing
                    params.DQ = Nothing
                    params.Exponent = Nothing
                    params.InverseQ = Nothing
                    params.Modulus = Nothing
                    params.P = Nothing
                    params.Q = Nothing
                End If
                Array.Clear(recordKey, 0, recordKey.Length)
                Array.Clear(recordIV, 0, recordIV.Length)
            End Try
        End Sub
        ''' <summary>
        ''' No RSA step and no access check: the cache must already hold this Record's key and IV.
        ''' </summary>
        Protected Sub EncryptData(ByRef cache As Security.RecordKeyIVCache, ByRef dataBytes() As Byte, ByVal length As Integer)
            Try
                m_Data = Encryption.EncryptAES(dataBytes, cache.RecordKey, cache.RecordIV)
                m_DataLength = length
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub
        ''' <summary>
        ''' The old ciphertext is wiped and the length set to 0 before the new encryption. If that
        ''' encryption throws, the field has no data and later reads return Nothing.
        ''' </summary>
        Public Sub ModifyData(ByRef user As Users.User, ByRef str As String)
            ' zero out the data and data length
            If Not m_Data Is Nothing Then
                Array.Clear(m_Data, 0, m_Data.Length)
                m_Data = Nothing
            End If
            ' Assigning Nothing to an Integer gives 0.
            m_DataLength = Nothing
            Dim dataBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(str)
            EncryptData(user, dataBytes, dataBytes.Length)
        End Sub
        Public Sub ModifyData(ByRef cache As Security.RecordKeyIVCache, ByRef str As String)
            ' zero out the data and data length
            If Not m_Data Is Nothing Then
                Array.Clear(m_Data, 0, m_Data.Length)
                m_Data = Nothing
            End If
            m_DataLength = Nothing
            Dim dataBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(str)
            EncryptData(cache, dataBytes, dataBytes.Length)
        End Sub
        ''' <summary>
        ''' The whole of dataBytes is encrypted, but length is stored unchanged as the plaintext
        ''' size for later reads.
        ''' </summary>
        Public Sub ModifyData(ByRef user As Users.User, ByRef dataBytes() As Byte, ByVal length As Integer)
            ' zero out the data and data length
            If Not m_Data Is Nothing Then
                Array.Clear(m_Data, 0, m_Data.Length)
                m_Data = Nothing
            End If
            m_DataLength = Nothing
            EncryptData(user, dataBytes, length)
        End Sub
        Public Sub ModifyData(ByRef cache As Security.RecordKeyIVCache, ByRef dataBytes() As Byte, ByVal length As Integer)
            ' zero out the data and data length
            If Not m_Data Is Nothing Then
                Array.Clear(m_Data, 0, m_Data.Length)
                m_Data = Nothing
            End If
            m_DataLength = Nothing
            EncryptData(cache, dataBytes, length)
        End Sub
        Public Function UnsecureToString(ByRef user As Users.User) As String
            ' The access check runs first, so a user without an entry gets AccessDeniedException
            ' even when there is no data.
            If Not Record.Item(user) Then Throw New AccessDeniedException
            ' A field with no data reads as Nothing here, whereas Record.GetField returns
            ' String.Empty only when the field object itself is missing.
            If Data Is Nothing Then Return Nothing
            Dim buff() As Byte = Nothing
            Try
                buff = UnsecureToByteArray(user)
                If buff Is Nothing Then Return String.Empty
                ' Trim removes NUL characters at both ends, so zero bytes around the text in the
                ' decrypted buffer do not reach the caller.
                Return System.Text.Encoding.Unicode.GetString(buff).Trim(ControlChars.NullChar)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                ' Finally runs after the Return value is built, so buff is zeroed only once the
                ' string already exists.
                If Not buff Is Nothing Then
                    Array.Clear(buff, 0, buff.Length)
                    buff = Nothing
                End If
            End Try
        End Function
        ''' <summary>
        ''' Unlike the user overload, nothing checks access: holding a cache for this record is
        ''' enough.
        ''' </summary>
        Public Function UnsecureToString(ByRef cache As Security.RecordKeyIVCache) As String
            If Data Is Nothing Then Return Nothing
            Dim buff() As Byte = Nothing
            Try
                buff = UnsecureToByteArray(cache)
                If buff Is Nothing Then Return String.Empty
                Return System.Text.Encoding.Unicode.GetString(buff).Trim(ControlChars.NullChar)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                If Not buff Is Nothing Then
                    Array.Clear(buff, 0, buff.Length)
                    buff = Nothing
                End If
            End Try
        End Function
        ''' <summary>
        ''' The caller receives the decrypted plaintext array; UnsecureToString zeroes it after
        ''' decoding.
        ''' </summary>
        Public Function UnsecureToByteArray(ByRef user As Users.User) As Byte()
            Dim params As New RSAParameters
            Dim recordKey(31) As Byte
            Dim recordIV(15) As Byte
            Try
                params = Encryption.ReturnRSAParameters(user)
                recordKey = Encryption.DecryptRSA(Record.AccessControlList.Item(user).RecordKey.Data, params)
                recordIV = Encryption.DecryptRSA(Record.AccessControlList.Item(user).RecordIV.Data, params)

                ' The result is computed before Finally wipes the key and IV.
                Return Encryption.DecryptAES(m_Data, recordKey, recordIV, m_DataLength)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                If params.D IsNot Nothing Then
                    Array.Clear(params.D, 0, params.D.Length)
                    Array.Clear(params.DP, 0, params.DP.Length)
                    Array.Clear(params.DQ, 0, params.DQ.Length)
                    Array.Clear(params.Exponent, 0, params.Exponent.Length)
                    Array.Clear(params.InverseQ, 0, params.InverseQ.Length)
                    Array.Clear(params.Modulus, 0, params.Modulus.Length)
                    Array.Clear(params.P, 0, params.P.Length)
                    Array.Clear(params.Q, 0, params.Q.Length)
                    params.D = Nothing
                    params.DP = Nothing
                    params.DQ = Nothing
                    params.Exponent = Nothing
                    params.InverseQ = Nothing
                    params.Modulus = Nothing
                    params.P = Nothing
                    params.Q = Nothing
                End If
                Array.Clear(recordKey, 0, recordKey.Length)
                Array.Clear(recordIV, 0, recordIV.Length)
                recordKey = Nothing
                recordIV = Nothing
            End Try
        End Function
        ''' <summary>
        ''' The same decryption as the user overload, but with the key and IV already held by the
        ''' cache.
        ''' </summary>
        Public Function UnsecureToByteArray(ByRef cache As Security.RecordKeyIVCache) As Byte()
            Try
                Return Encryption.DecryptAES(m_Data, cache.RecordKey, cache.RecordIV, m_DataLength)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function
        Public Overrides Sub Dispose()
            If Not (m_Data Is Nothing) Then
                Array.Clear(m_Data, 0, m_Data.Length)
                m_Data = Nothing
            End If
            m_DataLength = Nothing

            ' Unlike SecureKey, this removal runs on every Dispose call, even when m_Data is
            ' already Nothing.
            Security.SecureObjects.Remove(Me)
            MyBase.Dispose()
        End Sub
        Public Sub New(ByRef user As Users.User, ByRef ownerRecord As Zalnezo.List.ListItem.Record, ByRef str As String)
            MyBase.New()
            ' Record has to be set before encrypting, because the user path reads Record's access
            ' list.
            Me.Record = ownerRecord
            Me.EncryptData(user, str)
        End Sub
        Public Sub New(ByRef cache As Security.RecordKeyIVCache, ByRef ownerRecord As Zalnezo.List.ListItem.Record, ByRef str As String)
            MyBase.New()
            Me.Record = ownerRecord
            Me.EncryptData(cache, str)
        End Sub
        Public Sub New(ByRef user As Users.User, ByRef ownerRecord As Zalnezo.List.ListItem.Record, ByRef dataBytes() As Byte)
            MyBase.New()
            Me.Record = ownerRecord
            EncryptData(user, dataBytes, dataBytes.Length)
        End Sub
        Public Sub New(ByRef cache As Security.RecordKeyIVCache, ByRef ownerRecord As Zalnezo.List.ListItem.Record, ByRef dataBytes() As Byte)
            MyBase.New()
            Me.Record = ownerRecord
            EncryptData(cache, dataBytes, dataBytes.Length)
        End Sub
        ''' <summary>
        ''' For bytes that are already encrypted, for example when read back. The array is kept
        ''' without copying, and m_DataLength becomes the ciphertext length, so reads pass that to
        ''' DecryptAES.
        ''' </summary>
        Public Sub New(ByRef ownerRecord As Zalnezo.List.ListItem.Record, ByRef encryptedData() As Byte)
            MyBase.New()
            Me.Record = ownerRecord
            m_Data = encryptedData
            m_DataLength = encryptedData.Length
        End Sub
    End Class

End Namespace
