Imports Zalnezo.Marshal

Namespace List

	Partial Public MustInherit Class ListItem

#Region " Record "
		''' <summary>
		''' What passwords and identities share. Every field of a record is encrypted with AES under
		''' one random record key and IV. Those two are never kept in plain form: each user with
		''' access has an entry in the AccessControlList holding them encrypted with that user's
		''' public RSA key, and Marshal.Security.RecordKeyIVCache recovers them with the user's
		''' private key.
		''' </summary>
		Public MustInherit Class Record
			Inherits ListItem

			Private m_Guid As System.Guid
			Private ReadOnly m_AccessControlList As New Users.AccessControlList
			Private m_DateCreated As Long
			Private m_DateLastModified As Long
			Private m_Deleted As Boolean

			''' <summary>
			''' The encrypted description. Nothing when no description was ever set.
			''' </summary>
			Friend m_Description As SecureData
			Private m_DescriptionCached As String

			''' <summary>
			''' A record with a new Guid and an empty access list, for readers that fill in the
			''' access list and the encrypted fields as they were saved.
			''' </summary>
			Protected Sub New(ByVal file As File.VaultFile)
				MyBase.New(file)
				m_Guid = System.Guid.NewGuid
			End Sub

			''' <summary>
			''' A record with a new Guid and a fresh random record key and IV, to which user alone has
			''' access. Only user's public key is needed here.
			''' </summary>
			Protected Sub New(ByVal user As Users.User, ByVal file As File.VaultFile)
				MyBase.New(file)
				m_Guid = System.Guid.NewGuid
				Dim recordKey As Byte() = KeyGeneration.GenerateRandomKey
				Dim recordIV As Byte() = KeyGeneration.GenerateRandomIV
				Try
					m_AccessControlList.Add(New Users.AccessControlListEntry(user, _
						New SecureKey(Encryption.EncryptRSA(recordKey, user.PublicRSAParameters)), _
						New SecureKey(Encryption.EncryptRSA(recordIV, user.PublicRSAParameters))))
				Finally
					Array.Clear(recordKey, 0, recordKey.Length)
					Array.Clear(recordIV, 0, recordIV.Length)
				End Try
			End Sub

			Public Property Guid() As System.Guid
				Get
					Return m_Guid
				End Get
				Set(ByVal value As System.Guid)
					m_Guid = value
				End Set
			End Property

			''' <summary>
			''' One entry per user with access, holding the record key and IV encrypted for that
			''' user.
			''' </summary>
			Public ReadOnly Property AccessControlList() As Users.AccessControlList
				Get
					Return m_AccessControlList
				End Get
			End Property

			''' <summary>
			''' Creation time as a Windows file time (Date.ToFileTime).
			''' </summary>
			Public Property DateCreated() As Long
				Get
					Return m_DateCreated
				End Get
				Set(ByVal value As Long)
					m_DateCreated = value
				End Set
			End Property

			''' <summary>
			''' Last modification time as a Windows file time (Date.ToFileTime).
			''' </summary>
			Public Property DateLastModified() As Long
				Get
					Return m_DateLastModified
				End Get
				Set(ByVal value As Long)
					m_DateLastModified = value
				End Set
			End Property

			''' <summary>
			''' True once Close has run, that is once the record has been deleted, cut or moved away
			''' or its file closed. Its fields can no longer be read.
			''' </summary>
			Public ReadOnly Property Deleted() As Boolean
				Get
					Return m_Deleted
				End Get
			End Property

			''' <summary>
			''' True when user has an entry in the access list. Nothing has no access.
			''' </summary>
			Default Public ReadOnly Property Item(ByVal user As Users.User) As Boolean
				Get
					If user Is Nothing Then Return False
					Return m_AccessControlList(user) IsNot Nothing
				End Get
			End Property

			''' <summary>
			''' The description, read and written with an already decrypted record key and IV.
			''' Setting it also refreshes DescriptionCached.
			''' </summary>
			Default Public Property Item(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					If m_Description Is Nothing Then Return String.Empty
					Return m_Description.UnsecureToString(cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Description, cache, value)
					m_DescriptionCached = value
				End Set
			End Property

			''' <summary>
			''' The description in plain text, decrypted once for user and then kept. Without a
			''' user, only a description already cached is returned, else an empty string. user
			''' must have access and unlocked keys when the description is not cached yet.
			''' </summary>
			Public ReadOnly Property DescriptionCached(Optional ByVal user As Users.User = Nothing) As String
				Get
					If m_DescriptionCached Is Nothing Then
						If m_Description Is Nothing OrElse user Is Nothing Then Return String.Empty
						m_DescriptionCached = m_Description.UnsecureToString(user)
					End If
					Return m_DescriptionCached
				End Get
			End Property

			''' <summary>
			''' Gives user access by encrypting the record key and IV with user's public key. The key
			''' and IV are recovered with currentUser's private key, so currentUser must have access
			''' and unlocked keys. A user who already has access is left as is.
			''' </summary>
			Public Sub AddUserAccess(ByVal currentUser As Users.User, ByVal user As Users.User)
				If Me(user) Then Return
				If Not Me(currentUser) Then Throw New Marshal.AccessDeniedException
				Dim cache As New Security.RecordKeyIVCache(Me, currentUser)
				Try
					m_AccessControlList.Add(New Users.AccessControlListEntry(user, _
						New SecureKey(Encryption.EncryptRSA(cache.RecordKey, user.PublicRSAParameters)), _
						New SecureKey(Encryption.EncryptRSA(cache.RecordIV, user.PublicRSAParameters))))
				Finally
					cache.Dispose()
				End Try
			End Sub

			''' <summary>
			''' Revokes user's access. The access list refuses when currentUser has no access or
			''' revokes itself. With removeFromFile, user is then closed and removed from the file's
			''' users as well.
			''' </summary>
			Public Sub RemoveUserAccess(ByVal currentUser As Users.User, ByVal user As Users.User, Optional ByVal removeFromFile As Boolean = False)
				Dim entry As Users.AccessControlListEntry = m_AccessControlList(user)
				If entry Is Nothing Then Return
				m_AccessControlList.Remove(currentUser, entry)
				If removeFromFile AndAlso Me.File IsNot Nothing AndAlso Me.File.Users.Contains(user) Then
					user.Close()
					Me.File.Users.Remove(user)
				End If
			End Sub

			''' <summary>
			''' Destroys the description and the access list keys and unregisters the record's own
			''' hot keys. Called when the record leaves its file for good.
			''' </summary>
			Public Overridable Sub Close()
				AutoComplete.HotKey.HotKeys.RemoveDedicatedHotKeys(Me)
				CloseField(m_Description)
				m_DescriptionCached = Nothing
				For Each entry As Users.AccessControlListEntry In m_AccessControlList
					If entry.RecordKey IsNot Nothing Then entry.RecordKey.Dispose()
					If entry.RecordIV IsNot Nothing Then entry.RecordIV.Dispose()
				Next
				m_Deleted = True
			End Sub

			''' <summary>
			''' Reads an encrypted field; a field never set reads as an empty string.
			''' </summary>
			Friend Shared Function GetField(ByVal field As SecureData, ByVal cache As Security.RecordKeyIVCache) As String
				If field Is Nothing Then Return String.Empty
				Return field.UnsecureToString(cache)
			End Function

			Friend Shared Function GetField(ByVal field As SecureData, ByVal user As Users.User) As String
				If field Is Nothing Then Return String.Empty
				Return field.UnsecureToString(user)
			End Function

			''' <summary>
			''' Encrypts value into field for this record, creating the field when it was never set.
			''' </summary>
			Friend Sub SetField(ByRef field As SecureData, ByVal cache As Security.RecordKeyIVCache, ByVal value As String)
				If field Is Nothing Then
					field = New SecureData(cache, Me, value)
				Else
					field.ModifyData(cache, value)
				End If
			End Sub

			Friend Shared Sub CloseField(ByRef field As SecureData)
				If field IsNot Nothing Then
					field.Dispose()
					field = Nothing
				End If
			End Sub

		End Class
#End Region

	End Class

End Namespace
