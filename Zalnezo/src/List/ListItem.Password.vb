Imports Zalnezo.Marshal

Namespace List

	Partial Public MustInherit Class ListItem

#Region " Password "
		''' <summary>
		''' A log-in record: user name, e-mail, password, URLs, custom fields, notes and attached
		''' files, all encrypted under the record key, plus the plain auto-complete, expiry and
		''' generator settings.
		''' </summary>
		Public Class Password
			Inherits Record

#Region " Events "
			''' <summary>
			''' Raised by CreatePasswordInteractive after the new password was added to its group.
			''' </summary>
			Public Shared Event PasswordCreated(ByVal password As Password)
			''' <summary>
			''' Raised by EditPasswordInteractive after the changes were stored.
			''' </summary>
			Public Shared Event PasswordModified(ByVal password As Password)
			''' <summary>
			''' Raised by Close, once the password's fields are destroyed.
			''' </summary>
			Public Shared Event PasswordDeleted(ByVal password As Password)
#End Region

#Region " Encrypted Fields "
			Friend m_Username As SecureData
			Friend m_Email As SecureData
			Friend m_Password As SecureData
			Friend m_Comments As SecureData

			Private ReadOnly m_Urls As New UrlCollection
			Private ReadOnly m_CustomFields As New CustomFieldCollection
			Private ReadOnly m_Files As New FileCollection
#End Region

#Region " Public Variables "
			Public AutoCompleteMode As AutoComplete.AutoCompleteMode = AutoComplete.AutoCompleteMode.Smart
			Public ReadOnly SimpleAutoCompleteScript As New Generic.List(Of AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement)
			''' <summary>
			''' How many times the password was auto-completed.
			''' </summary>
			Public AutoCompletes As Integer

			Public PasswordExpirationEnabled As Boolean
			''' <summary>
			''' Expiry date in ticks (Date.Ticks), not as a file time.
			''' </summary>
			Public PasswordExpirationDate As Long
			Public PasswordExpirationDaysDefault As Integer
			''' <summary>
			''' Days before the expiry date from which the password is reported as expiring.
			''' </summary>
			Public PasswordExpirationReminder As Integer

			Public GeneratorPasswordLength As Integer
			Public GeneratorMinimumUppercaseLetters As Integer
			Public GeneratorMinimumLowercaseLetters As Integer
			Public GeneratorMinimumNumbers As Integer
			Public GeneratorMinimumSpecialCharacters As Integer
			Public GeneratorMinimumCustomCharacters As Integer
			Public GeneratorCustomCharacters As String

			''' <summary>
			''' When the password itself last changed, as a Windows file time.
			''' </summary>
			Public DatePasswordLastModified As Long
#End Region

#Region " Constructors "
			''' <summary>
			''' An empty password with no access list, for readers that restore a saved one.
			''' </summary>
			Public Sub New(ByVal file As File.VaultFile)
				MyBase.New(file)
			End Sub

			''' <summary>
			''' An empty password to which user alone has access.
			''' </summary>
			Public Sub New(ByVal user As Users.User, ByVal file As File.VaultFile)
				MyBase.New(user, file)
			End Sub

			''' <summary>
			''' A complete password to which user alone has access. user's keys must be unlocked,
			''' because the fields are encrypted with the record key recovered for user. The URL and
			''' the four custom fields are always added, even when empty. All three dates are set to
			''' now.
			''' </summary>
			Public Sub New(ByVal user As Users.User, ByVal description As String, ByVal username As String, ByVal email As String, ByVal password As String, ByVal url As String, _
			  ByVal custom1Descriptor As String, ByVal custom1 As String, ByVal custom2Descriptor As String, ByVal custom2 As String, _
			  ByVal custom3Descriptor As String, ByVal custom3 As String, ByVal custom4Descriptor As String, ByVal custom4 As String, _
			  ByVal comments As String, ByVal autoCompleteMode As AutoComplete.AutoCompleteMode, _
			  ByVal passwordExpirationEnabled As Boolean, ByVal passwordExpirationDate As Long, ByVal passwordExpirationDaysDefault As Integer, ByVal passwordExpirationReminder As Integer, _
			  ByVal generatorPasswordLength As Integer, ByVal generatorMinimumUppercaseLetters As Integer, ByVal generatorMinimumLowercaseLetters As Integer, _
			  ByVal generatorMinimumNumbers As Integer, ByVal generatorMinimumSpecialCharacters As Integer, ByVal generatorMinimumCustomCharacters As Integer, _
			  ByVal generatorCustomCharacters As String, ByVal file As File.VaultFile)
				MyBase.New(user, file)
				Dim cache As New Security.RecordKeyIVCache(Me, user)
				Try
					Me(cache) = description
					SetField(m_Username, cache, username)
					SetField(m_Email, cache, email)
					SetField(m_Password, cache, password)
					m_Urls.Add(url, cache, Me)
					m_CustomFields.Add(custom1Descriptor, custom1, cache, Me)
					m_CustomFields.Add(custom2Descriptor, custom2, cache, Me)
					m_CustomFields.Add(custom3Descriptor, custom3, cache, Me)
					m_CustomFields.Add(custom4Descriptor, custom4, cache, Me)
					SetField(m_Comments, cache, comments)
				Finally
					cache.Dispose()
				End Try
				Me.AutoCompleteMode = autoCompleteMode
				Me.PasswordExpirationEnabled = passwordExpirationEnabled
				Me.PasswordExpirationDate = passwordExpirationDate
				Me.PasswordExpirationDaysDefault = passwordExpirationDaysDefault
				Me.PasswordExpirationReminder = passwordExpirationReminder
				Me.GeneratorPasswordLength = generatorPasswordLength
				Me.GeneratorMinimumUppercaseLetters = generatorMinimumUppercaseLetters
				Me.GeneratorMinimumLowercaseLetters = generatorMinimumLowercaseLetters
				Me.GeneratorMinimumNumbers = generatorMinimumNumbers
				Me.GeneratorMinimumSpecialCharacters = generatorMinimumSpecialCharacters
				Me.GeneratorMinimumCustomCharacters = generatorMinimumCustomCharacters
				Me.GeneratorCustomCharacters = generatorCustomCharacters
				Me.DateCreated = Date.Now.ToFileTime
				Me.DateLastModified = Me.DateCreated
				Me.DatePasswordLastModified = Me.DateCreated
			End Sub
#End Region

#Region " Collections "
			Public ReadOnly Property Urls() As UrlCollection
				Get
					Return m_Urls
				End Get
			End Property

			Public ReadOnly Property CustomFields() As CustomFieldCollection
				Get
					Return m_CustomFields
				End Get
			End Property

			''' <summary>
			''' Attached files by name, each encrypted under the record key.
			''' </summary>
			Public ReadOnly Property Files() As FileCollection
				Get
					Return m_Files
				End Get
			End Property
#End Region

#Region " Field Properties "
			Public Property Username(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Username, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Username, cache, value)
				End Set
			End Property

			Public ReadOnly Property Username(ByVal user As Users.User) As String
				Get
					Return GetField(m_Username, user)
				End Get
			End Property

			Public Property Email(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Email, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Email, cache, value)
				End Set
			End Property

			Public ReadOnly Property Email(ByVal user As Users.User) As String
				Get
					Return GetField(m_Email, user)
				End Get
			End Property

			Public Shadows Property Password(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Password, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Password, cache, value)
				End Set
			End Property

			Public Shadows ReadOnly Property Password(ByVal user As Users.User) As String
				Get
					Return GetField(m_Password, user)
				End Get
			End Property

			Public Property Comments(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetField(m_Comments, cache)
				End Get
				Set(ByVal value As String)
					SetField(m_Comments, cache, value)
				End Set
			End Property

			Public ReadOnly Property Comments(ByVal user As Users.User) As String
				Get
					Return GetField(m_Comments, user)
				End Get
			End Property

			''' <summary>
			''' The first URL, or an empty string when there is none.
			''' </summary>
			Public ReadOnly Property Url(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					If m_Urls.Count = 0 Then Return String.Empty
					Return m_Urls(0, cache)
				End Get
			End Property

			Public ReadOnly Property Url(ByVal user As Users.User) As String
				Get
					If m_Urls.Count = 0 Then Return String.Empty
					Return m_Urls(0, user)
				End Get
			End Property

			''' <summary>
			''' The values of the first four custom fields; a field that does not exist reads as
			''' an empty string.
			''' </summary>
			Public ReadOnly Property Custom1(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetCustomFieldValue(0, cache)
				End Get
			End Property

			Public ReadOnly Property Custom1(ByVal user As Users.User) As String
				Get
					Return GetCustomFieldValue(0, user)
				End Get
			End Property

			Public ReadOnly Property Custom2(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetCustomFieldValue(1, cache)
				End Get
			End Property

			Public ReadOnly Property Custom2(ByVal user As Users.User) As String
				Get
					Return GetCustomFieldValue(1, user)
				End Get
			End Property

			Public ReadOnly Property Custom3(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetCustomFieldValue(2, cache)
				End Get
			End Property

			Public ReadOnly Property Custom3(ByVal user As Users.User) As String
				Get
					Return GetCustomFieldValue(2, user)
				End Get
			End Property

			Public ReadOnly Property Custom4(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetCustomFieldValue(3, cache)
				End Get
			End Property

			Public ReadOnly Property Custom4(ByVal user As Users.User) As String
				Get
					Return GetCustomFieldValue(3, user)
				End Get
			End Property

			''' <summary>
			''' The descriptors of the first four custom fields; a field that does not exist reads
			''' as an empty string.
			''' </summary>
			Public ReadOnly Property Custom1Descriptor(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetCustomFieldDescriptor(0, cache)
				End Get
			End Property

			Public ReadOnly Property Custom2Descriptor(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetCustomFieldDescriptor(1, cache)
				End Get
			End Property

			Public ReadOnly Property Custom3Descriptor(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetCustomFieldDescriptor(2, cache)
				End Get
			End Property

			Public ReadOnly Property Custom4Descriptor(ByVal cache As Security.RecordKeyIVCache) As String
				Get
					Return GetCustomFieldDescriptor(3, cache)
				End Get
			End Property

			Private Function GetCustomFieldDescriptor(ByVal index As Integer, ByVal cache As Security.RecordKeyIVCache) As String
				If index >= m_CustomFields.Count Then Return String.Empty
				Return m_CustomFields.GetCustomFieldSecure(index).Descriptor.UnsecureToString(cache)
			End Function

			Private Function GetCustomFieldValue(ByVal index As Integer, ByVal cache As Security.RecordKeyIVCache) As String
				If index >= m_CustomFields.Count Then Return String.Empty
				Return m_CustomFields.GetCustomFieldSecure(index).Value.UnsecureToString(cache)
			End Function

			Private Function GetCustomFieldValue(ByVal index As Integer, ByVal user As Users.User) As String
				If index >= m_CustomFields.Count Then Return String.Empty
				Return m_CustomFields.GetCustomFieldSecure(index).Value.UnsecureToString(user)
			End Function
#End Region

#Region " Close "
			''' <summary>
			''' Destroys every encrypted field, URL, custom field and attachment, then raises
			''' PasswordDeleted.
			''' </summary>
			Public Overrides Sub Close()
				CloseField(m_Username)
				CloseField(m_Email)
				CloseField(m_Password)
				CloseField(m_Comments)
				m_Urls.Clear()
				m_CustomFields.Clear()
				For Each entry As DictionaryEntry In m_Files
					CType(entry.Value, SecureData).Dispose()
				Next
				m_Files.Clear()
				MyBase.Close()
				RaiseEvent PasswordDeleted(Me)
			End Sub
#End Region

#Region " Interactive "
			''' <summary>
			''' Shows the password properties dialog for a new password in groupParent. On OK the
			''' password is built for the current user, added to the group chosen in the dialog,
			''' logged, and PasswordCreated is raised. When the key check fails the dialog opens again
			''' with everything entered still in it.
			''' </summary>
			Public Shared Sub CreatePasswordInteractive(ByVal groupParent As Group, ByVal owner As IWin32Window)
				' The trial limit counts the passwords of every open file and all users.
				If Version.Release = Version.ReleaseType.Trial Then
					Dim count As Integer = 0
					For Each f As File.VaultFile In Global.Zalnezo.File.Files
						count += f.CountRecordsAllUsers(ListItemType.Password)
					Next
					If count >= Version.MaxTrialPasswords Then
						MsgBox(Strings.GetString("TrialPasswordLimitReachedMessage").Replace("{0}", Version.MaxTrialPasswords.ToString), MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Application.ProductName)
						Return
					End If
				End If

				Dim newPassword As New Password(Users.CurrentUser, groupParent.File)
				Dim frm As New frmPasswordProperties

				With frm
					.Password = newPassword
					.btnIcon.ImageIndex = Icons.DefaultPasswordImageIndex
					.comParentGroup.SelectedItem = groupParent

					' The access list starts with the current user; the list as it stands on OK
					' becomes the password's access list.
					Dim lvi As New ListViewItem
					lvi.Text = Users.CurrentUser.Name
					lvi.ImageIndex = 0
					lvi.Tag = Users.CurrentUser
					.lvAccessControlList.Items.Add(lvi)
				End With

				Do
					Select Case frm.ShowDialog(owner)
						Case DialogResult.OK
							SyncLock Users.CurrentUser
								If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then
									MsgBox(Strings.GetString("EditPasswordAuthenticationRequiredMessage"), MsgBoxStyle.Critical, Application.ProductName)
									Exit Select
								End If

								' The user may have picked a group in another file; the password then
								' belongs to that file.
								If TypeOf frm.comParentGroup.SelectedItem Is Group Then
									groupParent = CType(frm.comParentGroup.SelectedItem, Group)
									newPassword.File = groupParent.File
								End If

								StoreProperties(frm, newPassword, Users.CurrentUser)

								newPassword.DateCreated = Date.Now.ToFileTime
								newPassword.DateLastModified = newPassword.DateCreated
								newPassword.DatePasswordLastModified = newPassword.DateCreated

								groupParent.Items.Add(newPassword)
								newPassword.File.Logging.Log(Logging.LogEntryAction.PasswordCreated, Users.CurrentUser, newPassword)
								newPassword.File.Modified = True
							End SyncLock
							RaiseEvent PasswordCreated(newPassword)
							Exit Do

						Case DialogResult.Cancel
							Exit Do
					End Select
				Loop

				frm.Dispose()
			End Sub

			''' <summary>
			''' Shows the password properties dialog for password, opened on initialTab. The fields
			''' are decrypted for the current user, whose keys are checked first. On OK the changes
			''' are stored, logged, and PasswordModified is raised. When the key check fails the
			''' dialog opens again with everything entered still in it.
			''' </summary>
			Public Shared Sub EditPasswordInteractive(ByVal password As Password, ByVal owner As IWin32Window, Optional ByVal initialTab As frmPasswordProperties.PropertyTabs = frmPasswordProperties.PropertyTabs.General)
				Dim frm As New frmPasswordProperties

				SyncLock Users.CurrentUser
					If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then
						MsgBox(Strings.GetString("ViewRecordAuthenticationRequiredMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
						frm.Dispose()
						Return
					End If

					Dim cache As New Security.RecordKeyIVCache(password, Users.CurrentUser)
					Try
						With frm
							.Password = password

							.txtDescription.SetText(password(cache))
							.txtUsername.Text = password.Username(cache)
							.txtEmail.Text = password.Email(cache)
							.OldPassword = password.Password(cache)
							.txtPassword.Text = .OldPassword
							.Urls = password.Urls.GetAllUrls(cache)
							If .Urls.Length > 0 Then .txtUrl.Text = .Urls(0)
							.CustomFields = password.CustomFields.GetAllCustomFields(cache)
							.txtNotes.Text = password.Comments(cache)
						End With
					Finally
						cache.Dispose()
					End Try
				End SyncLock

				With frm
					If password.ImageIndex = -1 Then
						.btnIcon.ImageList = Nothing
						.btnIcon.ImageIndex = -1
						.btnIcon.Image = password.Image
					Else
						.btnIcon.ImageIndex = password.ImageIndex
					End If

					' The parent is shown for information only; a password is moved by dragging.
					.comParentGroup.SelectedItem = password.Parent
					.comParentGroup.Enabled = False

					' The dialog works on the same attachment objects; removals are only recorded
					' until OK.
					For Each fileName As String In password.Files.Keys
						.Files.Add(fileName, password.Files(fileName))
						.AddFileToList(fileName)
					Next

					For Each entry As Users.AccessControlListEntry In password.AccessControlList
						Dim lvi As New ListViewItem
						lvi.Text = entry.User.Name
						lvi.ImageIndex = 0
						lvi.Tag = entry.User
						.lvAccessControlList.Items.Add(lvi)
					Next

					.rbAutoCompleteSmart.Checked = (password.AutoCompleteMode = AutoComplete.AutoCompleteMode.Smart)
					.rbAutoCompleteSimple.Checked = (password.AutoCompleteMode = AutoComplete.AutoCompleteMode.Simple)
					For Each element As AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement In password.SimpleAutoCompleteScript
						.SimpleAutoCompleteScript.Add(element.Clone)
					Next
					Dim hotKey As UI.HotKeys.HotKey = AutoComplete.HotKey.HotKeys(password, True)
					If hotKey IsNot Nothing Then
						.hkcAutoComplete.HotKeyModifiers = Win32.GetGetHotKeyModifiers(hotKey.Modifiers, hotKey.ExtendedFlag)
						.hkcAutoComplete.Key = hotKey.Key
					End If

					.chkExpirationEnabled.Checked = password.PasswordExpirationEnabled
					' The date picker cannot show a date before today, so an expiry date already
					' passed is shown as today.
					If password.PasswordExpirationDate > 0 Then
						If password.PasswordExpirationDate < .dateExpirationDate.MinDate.Ticks Then
							.dateExpirationDate.Value = .dateExpirationDate.MinDate
						Else
							.dateExpirationDate.Value = New Date(password.PasswordExpirationDate)
						End If
					End If
					.ExpirationDaysDefault = password.PasswordExpirationDaysDefault
					.numExpirationReminder.Value = password.PasswordExpirationReminder

					.GeneratorPasswordLength = password.GeneratorPasswordLength
					.GeneratorMinimumUppercaseLetters = password.GeneratorMinimumUppercaseLetters
					.GeneratorMinimumLowercaseLetters = password.GeneratorMinimumLowercaseLetters
					.GeneratorMinimumNumbers = password.GeneratorMinimumNumbers
					.GeneratorMinimumSpecialCharacters = password.GeneratorMinimumSpecialCharacters
					.GeneratorMinimumCustomCharacters = password.GeneratorMinimumCustomCharacters
					.GeneratorCustomCharacters = password.GeneratorCustomCharacters

					.lblDateCreated.Text = Date.FromFileTime(password.DateCreated).ToString
					.lblDateModified.Text = Date.FromFileTime(password.DateLastModified).ToString
					.lblDatePasswordModified.Text = Date.FromFileTime(password.DatePasswordLastModified).ToString

					.TabControl.SelectedIndex = initialTab
				End With

				Do
					Select Case frm.ShowDialog(owner)
						Case DialogResult.OK
							SyncLock Users.CurrentUser
								If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then
									MsgBox(Strings.GetString("EditPasswordAuthenticationRequiredMessage"), MsgBoxStyle.Critical, Application.ProductName)
									Exit Select
								End If

								If String.CompareOrdinal(frm.txtPassword.Text, frm.OldPassword) <> 0 Then
									password.DatePasswordLastModified = Date.Now.ToFileTime
								End If

								StoreProperties(frm, password, Users.CurrentUser)

								password.DateLastModified = Date.Now.ToFileTime
								password.File.Logging.Log(Logging.LogEntryAction.PasswordModified, Users.CurrentUser, password)
								password.File.Modified = True
							End SyncLock
							RaiseEvent PasswordModified(password)
							Exit Do

						Case DialogResult.Cancel
							Exit Do
					End Select
				Loop

				frm.Dispose()
			End Sub

			''' <summary>
			''' Writes what the dialog holds into password: the encrypted fields, URLs, custom
			''' fields, attachments, icon, auto-complete settings and hot key, expiry and generator
			''' settings, and finally the access list. user must have access and unlocked keys.
			''' </summary>
			Private Shared Sub StoreProperties(ByVal frm As frmPasswordProperties, ByVal password As Password, ByVal user As Users.User)
				With frm
					Dim cache As New Security.RecordKeyIVCache(password, user)
					Try
						password(cache) = .txtDescription.GetText
						password.Username(cache) = .txtUsername.Text
						password.Email(cache) = .txtEmail.Text
						password.Password(cache) = .txtPassword.Text
						password.Urls.Clear()
						password.Urls.AddRange(.Urls, cache, password)
						password.CustomFields.Clear()
						password.CustomFields.AddRange(.CustomFields, cache, password)
						password.Comments(cache) = .txtNotes.Text
					Finally
						cache.Dispose()
					End Try

					' Attachments removed in the dialog are destroyed; the others, including those
					' added in the dialog, become the password's attachments.
					For Each removed As KeyValuePair(Of String, SecureData) In .RemoveFilesCollection
						If .Files.Contains(removed.Key) Then .Files.Remove(user, removed.Key, False)
					Next
					password.Files.Clear()
					For Each entry As DictionaryEntry In .Files
						password.Files.Add(CStr(entry.Key), CType(entry.Value, SecureData))
					Next

					If .btnIcon.ImageIndex = -1 Then
						password.Image = .btnIcon.Image
						password.ImageIndex = -1
					Else
						password.Image = Nothing
						password.ImageIndex = .btnIcon.ImageIndex
					End If

					If .rbAutoCompleteSimple.Checked Then
						password.AutoCompleteMode = AutoComplete.AutoCompleteMode.Simple
					Else
						password.AutoCompleteMode = AutoComplete.AutoCompleteMode.Smart
					End If
					password.SimpleAutoCompleteScript.Clear()
					password.SimpleAutoCompleteScript.AddRange(.SimpleAutoCompleteScript)

					' The password's own hot key is replaced by the one chosen, if any.
					AutoComplete.HotKey.HotKeys.RemoveDedicatedHotKeys(password)
					If .hkcAutoComplete.Key <> Keys.None Then
						Dim extendedFlag As Boolean
						Dim modifiers As Win32.RegisterHotKeyModifier = Win32.GetRegisterHotKeyModifiers(.hkcAutoComplete.HotKeyModifiers, extendedFlag)
						AutoComplete.HotKey.HotKeys.Add(modifiers, .hkcAutoComplete.Key, extendedFlag, UI.HotKeys.HotKeyMode.DedicatedRecord, password)
					End If

					password.PasswordExpirationEnabled = .chkExpirationEnabled.Checked
					password.PasswordExpirationDate = .dateExpirationDate.Value.Date.Ticks
					password.PasswordExpirationDaysDefault = .ExpirationDaysDefault
					password.PasswordExpirationReminder = Decimal.ToInt32(.numExpirationReminder.Value)

					password.GeneratorPasswordLength = .GeneratorPasswordLength
					password.GeneratorMinimumUppercaseLetters = .GeneratorMinimumUppercaseLetters
					password.GeneratorMinimumLowercaseLetters = .GeneratorMinimumLowercaseLetters
					password.GeneratorMinimumNumbers = .GeneratorMinimumNumbers
					password.GeneratorMinimumSpecialCharacters = .GeneratorMinimumSpecialCharacters
					password.GeneratorMinimumCustomCharacters = .GeneratorMinimumCustomCharacters
					password.GeneratorCustomCharacters = .GeneratorCustomCharacters

					' Every listed user is granted access, then the queued revocations are made.
					For Each lvi As ListViewItem In .lvAccessControlList.Items
						password.AddUserAccess(user, CType(lvi.Tag, Users.User))
					Next
					For Each removeUser As frmPasswordProperties.RemoveUserAccessObject In .RemoveUserAccessObjects
						password.RemoveUserAccess(user, removeUser.User, removeUser.RemoveFromFile)
					Next
				End With
			End Sub

#End Region

		End Class
#End Region

	End Class

End Namespace
