Imports System.Security.Cryptography
Imports System.Resources

Namespace Marshal
	Public Class Security

		''' <summary>
		''' Provides information about the type of IV which has been or will be used.
		''' </summary>
		''' <remarks>The DefaultIV should only be used for older Password Vault databases which were created before version 5.
		''' New passwords must all use the UserIV.</remarks>
		Public Enum IVType
			UserIV
			DefaultIV
		End Enum

		''' <summary>
		''' Callers always use a clone of this array, so clearing a session IV never alters this
		''' shared array.
		''' </summary>
		Public Shared ReadOnly DefaultIV() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

		''' <summary>
		''' Holds the secure objects which are disposed when the application data is destroyed.
		''' </summary>
		Public Shared ReadOnly SecureObjects As New SecureObjectCollection

		''' <summary>
		''' This class is used for the process of decrypting password fields from list items. The record's
		''' Access Control List specifies which keys were encrypted with which user's public key. This class reads
		''' those values and, by using the private key of the specified user, this class returns the Record Key
		''' and Record IV.
		''' </summary>
		Public Class RecordKeyIVCache

			''' <summary>
			''' These hold plaintext record key material until Dispose is called.
			''' </summary>
			Private m_RecordKey As Byte()
			Private m_RecordIV As Byte()

			''' <summary>
			''' Returns the record-wide key.
			''' </summary>
			Public ReadOnly Property RecordKey As Byte()
				Get
					Return m_RecordKey
				End Get
			End Property

			''' <summary>
			''' Returns the record-wide IV.
			''' </summary>
			Public ReadOnly Property RecordIV As Byte()
				Get
					Return m_RecordIV
				End Get
			End Property

			''' <summary>
			''' Create a new instance of RecordKeyIVCache for the specified record, using the specified user's private key. This
			''' will decrypt the Record Key and Record IV for the specified user.
			''' </summary>
			Public Sub New(record As List.ListItem.Record, user As Users.User)
				' The record's default property is False when the user has no access, and the
				' check runs before any private key is decrypted.
				If Not record(user) Then Throw New AccessDeniedException

				Dim parameters As New RSAParameters

				Dim RecordKey(31), RecordIV(15) As Byte
				Try
					Try
						parameters = Encryption.ReturnRSAParameters(user)
						m_RecordKey = Encryption.DecryptRSA(record.AccessControlList(user).RecordKey.Data, parameters)
						m_RecordIV = Encryption.DecryptRSA(record.AccessControlList(user).RecordIV.Data, parameters)
					Catch ex As Exception
						Throw New Exception(ex.Message, ex)
					End Try
				Finally
					If parameters.D IsNot Nothing Then
						' The decrypted private key parts are zeroed in place before the
						' references are dropped, so the bytes do not linger until garbage
						' collection.
						Array.Clear(parameters.D, 0, parameters.D.Length)
						Array.Clear(parameters.DP, 0, parameters.DP.Length)
						Array.Clear(parameters.DQ, 0, parameters.DQ.Length)
						Array.Clear(parameters.Exponent, 0, parameters.Exponent.Length)
						Array.Clear(parameters.InverseQ, 0, parameters.InverseQ.Length)
						Array.Clear(parameters.Modulus, 0, parameters.Modulus.Length)
						Array.Clear(parameters.P, 0, parameters.P.Length)
						Array.Clear(parameters.Q, 0, parameters.Q.Length)
						parameters.D = Nothing
						parameters.DP = Nothing
						parameters.DQ = Nothing
						parameters.Exponent = Nothing
						parameters.InverseQ = Nothing
						parameters.Modulus = Nothing
						parameters.P = Nothing
						parameters.Q = Nothing
					End If
				End Try
			End Sub

			''' <summary>
			''' Destroy the fields on this object.
			''' </summary>
			Public Sub Dispose()
				' Both fields are zeroed and released, and a second call does nothing.
				If m_RecordKey IsNot Nothing Then
					Array.Clear(m_RecordKey, 0, m_RecordKey.Length)
					m_RecordKey = Nothing
				End If
				If m_RecordIV IsNot Nothing Then
					Array.Clear(m_RecordIV, 0, m_RecordIV.Length)
					m_RecordIV = Nothing
				End If
			End Sub

		End Class

		''' <summary>
		''' Prompts for the user's password and security code, derives the Session Key and Session IV from them and verifies
		''' them against the user's private RSA key. The Session Key and Session IV are then stored encrypted under a newly
		''' generated Marshal Key and Marshal IV.
		''' </summary>
		Public Shared Function CheckKeys(ByRef user As Users.User, Optional ByRef users As Users.UserCollection = Nothing, Optional forcePasswordPrompt As Boolean = False) As Boolean

			' Passing a user collection always prompts, and the dialog decides which user is
			' unlocked.
			If users IsNot Nothing Then forcePasswordPrompt = True

			If Not forcePasswordPrompt Then
				' A user who is already unlocked is returned at once, without a prompt.
				If user.Key IsNot Nothing AndAlso user.Key.IsAllocated Then Return True
			End If

			'Collect password and security code from user

			Dim sessionKey(31) As Byte, sessionIV(15) As Byte
			' The prompt repeats until the keys verify or the dialog is cancelled.
			While True
				Dim frmPassword As frmPassword
				If users Is Nothing Then
					' DefaultIV users enter only a password, because their IV is not derived from
					' a security code.
					If user.IVType = IVType.DefaultIV Then
						frmPassword = New frmPassword(user, frmPassword.ModeType.NormalPasswordOnly)
					Else
						frmPassword = New frmPassword(user, frmPassword.ModeType.NormalPasswordCode)
					End If
				Else
					frmPassword = New frmPassword(users, frmPassword.ModeType.NormalPasswordCode)
				End If
				frmPassword.ShowDialog()
				' Cancelling returns False and leaves the user's stored keys unchanged.
				If frmPassword.DialogResult = DialogResult.Cancel Then
					frmPassword.Dispose()
					'Destroy session key bytes
					Array.Clear(sessionKey, 0, sessionKey.Length)
					Array.Clear(sessionIV, 0, sessionIV.Length)
					sessionKey = Nothing

					'Destroy session IV bytes
					sessionIV = Nothing

					Return False
				End If
				If users IsNot Nothing Then user = frmPassword.User
				' These sizes match a 1024-bit key: D is as long as the 128-byte modulus, and each
				' CRT part is half that length, 64 bytes.
				Dim D(127), DP(63), DQ(63), InverseQ(63), P(63), Q(63) As Byte, RSAParameters As New RSAParameters
				Try
					' The session key comes from the password and the session IV from the security
					' code.
					sessionKey = KeyGeneration.GenerateKey(frmPassword.txtPassword.Text)
					If user.IVType = IVType.DefaultIV Then
						sessionIV = DefaultIV.Clone()
					Else
						sessionIV = KeyGeneration.GenerateIV(frmPassword.txtCode.Text)
					End If
					frmPassword.Dispose()

					D = Encryption.DecryptAES(user.PrivateRSAParameters.D.Data, sessionKey, sessionIV, 128)
					DP = Encryption.DecryptAES(user.PrivateRSAParameters.DP.Data, sessionKey, sessionIV, 64)
					DQ = Encryption.DecryptAES(user.PrivateRSAParameters.DQ.Data, sessionKey, sessionIV, 64)
					InverseQ = Encryption.DecryptAES(user.PrivateRSAParameters.InverseQ.Data, sessionKey, sessionIV, 64)
					P = Encryption.DecryptAES(user.PrivateRSAParameters.P.Data, sessionKey, sessionIV, 64)
					Q = Encryption.DecryptAES(user.PrivateRSAParameters.Q.Data, sessionKey, sessionIV, 64)

					RSAParameters.D = D
					RSAParameters.DP = DP
					RSAParameters.DQ = DQ
					RSAParameters.Exponent = user.PublicRSAParameters.Exponent
					RSAParameters.InverseQ = InverseQ
					RSAParameters.Modulus = user.PublicRSAParameters.Modulus
					RSAParameters.P = P
					RSAParameters.Q = Q

					' Round trip of random bytes with the rebuilt key. A wrong password or code
					' gives bad key parts, so the AES or RSA step throws and control reaches
					' Catch.
					Dim testTextRSA() As Byte = KeyGeneration.GenerateRandomIV
					Dim encryptedTextRSA() As Byte = Encryption.EncryptRSA(testTextRSA, RSAParameters)
					Encryption.DecryptRSA(encryptedTextRSA, RSAParameters)

					Exit While
				Catch ex As Exception
					frmPassword.Dispose()
					' After the message the loop prompts again.
					Dim resmgr As New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
					MsgBox(resmgr.GetString("InvalidPasswordOrSecurityCodeMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
					Array.Clear(sessionKey, 0, sessionKey.Length)
					Array.Clear(sessionIV, 0, sessionIV.Length)
				Finally
					' The decrypted parts are cleared after success and after failure alike, and
					' RSAParameters refers to these same arrays.
					Array.Clear(D, 0, D.Length)
					Array.Clear(DP, 0, DP.Length)
					Array.Clear(DQ, 0, DQ.Length)
					Array.Clear(InverseQ, 0, InverseQ.Length)
					Array.Clear(P, 0, P.Length)
					Array.Clear(Q, 0, Q.Length)
					D = Nothing
					DP = Nothing
					DQ = Nothing
					InverseQ = Nothing
					P = Nothing
					Q = Nothing
				End Try
			End While

			' A forced prompt for a user who is already unlocked only re-verifies the password and
			' keeps the existing Marshal Key and Session Key.
			If forcePasswordPrompt AndAlso user.Key IsNot Nothing AndAlso user.Key.IsAllocated Then Return True

			' Each unlock generates a fresh Marshal Key and IV, and the session key is kept only
			' in encrypted form under them.
			Dim newMarshalKey() As Byte = KeyGeneration.GenerateRandomKey
			Dim marshalKey As New SecureKey(newMarshalKey)
			Dim newMarshalIV() As Byte = KeyGeneration.GenerateRandomIV
			Dim marshalIV As New SecureKey(newMarshalIV)

			user.MarshalKey = marshalKey
			user.MarshalIV = marshalIV

			user.Key = New SecureKey(Encryption.EncryptAES(sessionKey, marshalKey.Data, marshalIV.Data))
			If user.IVType = IVType.UserIV Then
				user.IV = New SecureKey(Encryption.EncryptAES(sessionIV, marshalKey.Data, marshalIV.Data))
			ElseIf user.IVType = IVType.DefaultIV Then
				user.IV = New SecureKey(Encryption.EncryptAES(DefaultIV.Clone, marshalKey.Data, marshalIV.Data))
			End If

			' The wipe timer applies only to the current user. It fires once, its period being
			' Infinite, a negative interval disables it, and any earlier timer is disposed so only
			' one wipe is ever pending.
			If ReferenceEquals(user, Zalnezo.Users.CurrentUser) Then
				If user.WipeKeyIVTimer IsNot Nothing Then user.WipeKeyIVTimer.Dispose()
				If user.WipeKeyIVTimerInterval >= 0 Then
					user.WipeKeyIVTimer = New Threading.Timer(AddressOf WipeKeyIV, user, user.WipeKeyIVTimerInterval, Threading.Timeout.Infinite)
				End If
				WipeKeyIVInterval.OnApplicationUnlocked()
			End If

			'Destroy session key bytes
			Array.Clear(sessionKey, 0, sessionKey.Length)
			Array.Clear(sessionIV, 0, sessionIV.Length)
			sessionKey = Nothing

			'Destroy session IV bytes
			sessionIV = Nothing

			Return True

		End Function

		''' <summary>
		''' Like CheckKeys, but it always prompts for this one user and, on success, returns the
		''' entered password and code for the password change.
		''' </summary>
		Public Shared Function CheckKeysForPasswordChange(user As Users.User, ByRef password As String, ByRef code As String) As Boolean

			'Collect password and security code from user

			Dim sessionKey(31) As Byte, sessionIV(15) As Byte
			While True
				Dim frmPassword As frmPassword
				If user.IVType = IVType.DefaultIV Then
					frmPassword = New frmPassword(user, frmPassword.ModeType.NormalPasswordOnly)
				Else
					frmPassword = New frmPassword(user, frmPassword.ModeType.NormalPasswordCode)
				End If
				frmPassword.ShowDialog()
				If frmPassword.DialogResult = DialogResult.Cancel Then
					frmPassword.Dispose()
					'Destroy session key bytes
					Array.Clear(sessionKey, 0, sessionKey.Length)
					Array.Clear(sessionIV, 0, sessionIV.Length)
					sessionKey = Nothing

					'Destroy session IV bytes
					sessionIV = Nothing

					Return False
				End If
				Dim D(127), DP(63), DQ(63), InverseQ(63), P(63), Q(63) As Byte, RSAParameters As New RSAParameters
				Try
					sessionKey = KeyGeneration.GenerateKey(frmPassword.txtPassword.Text)
					If user.IVType = IVType.DefaultIV Then
						sessionIV = DefaultIV.Clone()
					Else
						sessionIV = KeyGeneration.GenerateIV(frmPassword.txtCode.Text)
					End If

					D = Encryption.DecryptAES(user.PrivateRSAParameters.D.Data, sessionKey, sessionIV, 128)
					DP = Encryption.DecryptAES(user.PrivateRSAParameters.DP.Data, sessionKey, sessionIV, 64)
					DQ = Encryption.DecryptAES(user.PrivateRSAParameters.DQ.Data, sessionKey, sessionIV, 64)
					InverseQ = Encryption.DecryptAES(user.PrivateRSAParameters.InverseQ.Data, sessionKey, sessionIV, 64)
					P = Encryption.DecryptAES(user.PrivateRSAParameters.P.Data, sessionKey, sessionIV, 64)
					Q = Encryption.DecryptAES(user.PrivateRSAParameters.Q.Data, sessionKey, sessionIV, 64)

					RSAParameters.D = D
					RSAParameters.DP = DP
					RSAParameters.DQ = DQ
					RSAParameters.Exponent = user.PublicRSAParameters.Exponent
					RSAParameters.InverseQ = InverseQ
					RSAParameters.Modulus = user.PublicRSAParameters.Modulus
					RSAParameters.P = P
					RSAParameters.Q = Q

					Dim testTextRSA() As Byte = KeyGeneration.GenerateRandomIV
					Dim encryptedTextRSA() As Byte = Encryption.EncryptRSA(testTextRSA, RSAParameters)
					Encryption.DecryptRSA(encryptedTextRSA, RSAParameters)

					' Password and code are only written back after the key verification has
					' succeeded.
					password = frmPassword.txtPassword.Text
					code = frmPassword.txtCode.Text
					frmPassword.Dispose()

					Exit While
				Catch ex As Exception
					frmPassword.Dispose()
					Dim resmgr As New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
					MsgBox(resmgr.GetString("InvalidPasswordOrSecurityCodeMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
					Array.Clear(sessionKey, 0, sessionKey.Length)
					Array.Clear(sessionIV, 0, sessionIV.Length)
				Finally
					Array.Clear(D, 0, D.Length)
					Array.Clear(DP, 0, DP.Length)
					Array.Clear(DQ, 0, DQ.Length)
					Array.Clear(InverseQ, 0, InverseQ.Length)
					Array.Clear(P, 0, P.Length)
					Array.Clear(Q, 0, Q.Length)
					D = Nothing
					DP = Nothing
					DQ = Nothing
					InverseQ = Nothing
					P = Nothing
					Q = Nothing
				End Try
			End While

			' If the user is already unlocked the existing keys are kept, so they are not
			' replaced.
			If user.Key IsNot Nothing AndAlso user.Key.IsAllocated Then Return True

			Dim newMarshalKey() As Byte = KeyGeneration.GenerateRandomKey
			Dim marshalKey As New SecureKey(newMarshalKey)
			Dim newMarshalIV() As Byte = KeyGeneration.GenerateRandomIV
			Dim marshalIV As New SecureKey(newMarshalIV)

			user.MarshalKey = marshalKey
			user.MarshalIV = marshalIV

			user.Key = New SecureKey(Encryption.EncryptAES(sessionKey, marshalKey.Data, marshalIV.Data))
			If user.IVType = IVType.UserIV Then
				user.IV = New SecureKey(Encryption.EncryptAES(sessionIV, marshalKey.Data, marshalIV.Data))
			ElseIf user.IVType = IVType.DefaultIV Then
				user.IV = New SecureKey(Encryption.EncryptAES(DefaultIV.Clone, marshalKey.Data, marshalIV.Data))
			End If

			If ReferenceEquals(user, Users.CurrentUser) Then
				If user.WipeKeyIVTimer IsNot Nothing Then user.WipeKeyIVTimer.Dispose()
				If user.WipeKeyIVTimerInterval >= 0 Then
					user.WipeKeyIVTimer = New Threading.Timer(AddressOf WipeKeyIV, user, user.WipeKeyIVTimerInterval, Threading.Timeout.Infinite)
				End If
				WipeKeyIVInterval.OnApplicationUnlocked()
			End If

			'Destroy session key bytes
			Array.Clear(sessionKey, 0, sessionKey.Length)
			Array.Clear(sessionIV, 0, sessionIV.Length)
			sessionKey = Nothing

			'Destroy session IV bytes
			sessionIV = Nothing

			Return True

		End Function

		''' <summary>
		''' Called by the key's System.Threading.Timer when it expires; passes the timer's state on to WipeKeyIV for the specified user.
		''' </summary>
		Public Shared Sub WipeKeyIV(user As Object)
			' This is the timer callback overload. Any state that is not a User throws.
			If TypeOf user Is Users.User Then
				WipeKeyIV(DirectCast(user, Users.User))
			Else
				Dim resmgr As New ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
				Throw New ArgumentException(resmgr.GetString("WipeKeyIVInvalidArgumentTypeMessage"))
			End If
		End Sub

		''' <summary>
		''' Destroy the Marshal Key and Marshal IV bytes so that sensitive data cannot be copied from memory.
		''' </summary>
		Public Shared Sub WipeKeyIV(user As Users.User)
			' A Nothing user is ignored.
			If user Is Nothing Then Exit Sub

			' This is the same lock CopyPasswordField holds, so no field is read while its key is
			' being destroyed.
			SyncLock user
				If user.WipeKeyIVTimer IsNot Nothing Then
					' The timer is disposed first so that no further wipe is pending for these
					' keys.
					user.WipeKeyIVTimer.Dispose()
					user.WipeKeyIVTimer = Nothing
				End If
				If user.MarshalKey IsNot Nothing Then
					user.MarshalKey.Dispose()
					user.MarshalKey = Nothing
				End If
				If user.MarshalIV IsNot Nothing Then
					user.MarshalIV.Dispose()
					user.MarshalIV = Nothing
				End If
				If user.Key IsNot Nothing Then
					user.Key.Dispose()
					user.Key = Nothing
				End If
				If user.IV IsNot Nothing Then
					user.IV.Dispose()
					user.IV = Nothing
				End If
			End SyncLock

			' IsApplicationLocked becomes True once Key is Nothing.
			If ReferenceEquals(user, Users.CurrentUser) Then WipeKeyIVInterval.OnApplicationLocked()
		End Sub

		''' <summary>
		''' Dispose every object in the SecureObjects collection.
		''' </summary>
		Public Shared Sub DestroyData()
			' Count is read once before the loop, so the loop runs once for each object present at
			' the start.
			For n As Integer = 0 To SecureObjects.Count - 1
				'Always dispose item 0 because the collection gets recreated as items are disposed
				SecureObjects(0).Dispose()
			Next
		End Sub

		Public Shared ReadOnly Property IsApplicationLocked As Boolean
			Get
				If Users.CurrentUser Is Nothing Then Return True

				' The application counts as locked before the first successful CheckKeys and after
				' every WipeKeyIV.
				Return Users.CurrentUser.Key Is Nothing
			End Get
		End Property

	End Class
End Namespace
