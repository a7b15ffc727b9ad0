Namespace Marshal
	''' <summary>
	''' This class allows you to place password fields and list items on the system clipboard.
	''' </summary>
	Public Class Clipboard
		''' <summary>
		''' Contains classes that specify types for clipboard data.
		''' </summary>
		Public Class DataFormats
			''' <summary>
			''' The data type for Password Vault 4 list items.
			''' </summary>
			''' <remarks>This data type may not be used in Password Vault 5. Use PasswordVault5ListItem instead.</remarks>
			<Obsolete("This data type may not be used in Password Vault 5. Use Regex.PasswordVault5.ListItem instead.")>
			Public Shared ReadOnly PasswordVault4ListItem As String = "Regex.PasswordVault4.ListItem"
			''' <summary>
			''' The data type for Password Vault 5 list items.
			''' </summary>
			Public Shared ReadOnly PasswordVault5ListItem As String = "Regex.PasswordVault5.ListItem"
		End Class

		''' <summary>
		''' Identifies a field of a password list item, for specifying which field should be put on the clipboard.
		''' </summary>
		Public Enum PasswordFields
			Username
			Email
			Password
			Url
			Custom1
			Custom2
			Custom3
			Custom4
			Comments
		End Enum

		''' <summary>
		''' Clears the contents of the system clipboard.
		''' </summary>
		Public Shared Sub Clear()
			' Clipboard access can fail while another process holds the clipboard; the error is
			' swallowed so clearing never surfaces as a failure.
			Try
				System.Windows.Forms.Clipboard.Clear()
			Catch
			End Try
		End Sub

		''' <summary>
		''' Copies a password list item field to the system clipboard.
		''' </summary>
		Public Shared Sub CopyPasswordField(password As List.ListItem.Password, field As PasswordFields, user As Users.User)

			If password Is Nothing OrElse user Is Nothing Then Exit Sub

			' WipeKeyIV locks the same user object, so the keys cannot be wiped between the check
			' below and reading the field.
			SyncLock user
				' This may show the password prompt; if it is cancelled nothing is copied.
				If Not Security.CheckKeys(user) Then Exit Sub
				Dim text As String = String.Empty

				Select Case field
					Case PasswordFields.Username
						text = password.Username(user)
					Case PasswordFields.Email
						text = password.Email(user)
					Case PasswordFields.Password
						text = password.Password(user)
					Case PasswordFields.Url
						text = password.Url(user)
					Case PasswordFields.Custom1
						text = password.Custom1(user)
					Case PasswordFields.Custom2
						text = password.Custom2(user)
					Case PasswordFields.Custom3
						text = password.Custom3(user)
					Case PasswordFields.Custom4
						text = password.Custom4(user)
					Case PasswordFields.Comments
						text = password.Comments(user)
				End Select

				' Empty fields leave both the clipboard and any pending clear timer untouched.
				If Not String.IsNullOrEmpty(text) Then
					Try
						System.Windows.Forms.Clipboard.SetText(text)
						' The clear timer only starts once SetText has succeeded.
						StartClearClipboardTimer(user)
					Catch
					End Try
				End If
			End SyncLock
	
		End Sub

		Private Shared WithEvents ClearClipboardTimer As Timers.Timer

		Public Shared Sub StartClearClipboardTimer(user As Users.User)
			' Only one clear is ever pending, so the clipboard is cleared one interval after the
			' most recent copy.
			If ClearClipboardTimer IsNot Nothing Then
				ClearClipboardTimer.Stop()
				ClearClipboardTimer.Dispose()
				ClearClipboardTimer = Nothing
			End If
			' An interval of -1 turns automatic clearing off.
			If user.ClearClipboardInterval <> -1 Then
				ClearClipboardTimer = New Timers.Timer
				With ClearClipboardTimer
					.AutoReset = False
					.Interval = user.ClearClipboardInterval
					' Elapsed is raised through MessageListener instead of a thread-pool thread,
					' because the Windows Forms clipboard must be used from an STA thread.
					.SynchronizingObject = Win32.MessageListener
					.Start()
				End With
			End If
		End Sub

		Public Shared Sub ClearClipboardTimerElapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles ClearClipboardTimer.Elapsed
			If ClearClipboardTimer IsNot Nothing Then
				ClearClipboardTimer.Stop()
				ClearClipboardTimer.Dispose()
				ClearClipboardTimer = Nothing
			End If
			Clear()
		End Sub

	End Class

End Namespace
