' Builds the tray icon's context menu from scratch each time it opens, and handles the clicks on
' its items. ContextMenuStripEx_Opening disposes the old items and calls BuildMenu. BuildMenu adds
' a most-used submenu from CompileTopPasswords and a tree of the current file from
' BuildMenuIterateChildren, then a fixed set of commands. The record handlers read the list item
' from the sender's Tag, which is the last argument given when each item is built. They lock
' CurrentUser, pass Marshal.Security.CheckKeys, and then auto-complete, launch a URL or copy a
' field. A single left click opens the menu through DoubleClickTimer, while a second click before
' the timer elapses cancels it.
Imports Zalnezo.Icons
Imports Zalnezo.Users

Imports System.Security
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.Collections.Generic

Partial Public Class UI
	Partial Public Class SystemTrayIcon

		'Private Members

		'Handlers
		Private Sub BuildMenu(ByRef menu As ContextMenuStripEx)
			' Loads the localized menu texts from the resource table embedded in this assembly;
			' each builder method creates its own manager rather than sharing one.
			Dim rmStrings As New Resources.ResourceManager("Zalnezo.SystemTrayIcon.Strings", GetType(SystemTrayIcon).Assembly)

			' The two record submenus exist only while a file is open; with no file the menu
			' starts directly with the Launch URL command.
			If File.CurrentFile IsNot Nothing Then
				Dim itmTopPasswords As New ToolStripMenuItemEx(rmStrings.GetString("MostUsedPasswordsText"), Nothing, Nothing, "itmTopPasswords")
				itmTopPasswords.DropDownItems.AddRange(CompileTopPasswords(File.CurrentFile))
				' A disabled placeholder keeps an empty submenu from opening as a blank drop-down
				' and cannot itself be clicked.
				If itmTopPasswords.DropDownItems.Count = 0 Then itmTopPasswords.DropDownItems.Add(New ToolStripMenuItemEx() With {
					.Text = rmStrings.GetString("EmptyPlaceholder"),
					.Enabled = False
				})
				menu.Items.Add(itmTopPasswords)

				Dim itmAllItems As New ToolStripMenuItemEx(rmStrings.GetString("AllItemsText"), Nothing, Nothing, "itmAllItems")
				itmAllItems.DropDownItems.AddRange(BuildMenuIterateChildren(File.CurrentFile.Items))
				If itmAllItems.DropDownItems.Count = 0 Then itmAllItems.DropDownItems.Add(New ToolStripMenuItemEx() With {
					.Text = rmStrings.GetString("EmptyPlaceholder"),
					.Enabled = False
				})
				menu.Items.Add(itmAllItems)

				' This separator is added only inside the file branch, so no separator leads the
				' menu when no file is open.
				menu.Items.Add(New ToolStripSeparator)
			End If

			menu.Items.Add(New ToolStripMenuItemEx(rmStrings.GetString("LaunchUrlListText"), My.Resources.launch_url_16_16_16M, AddressOf itmSelectAndLaunchUrl_Click, "itmLaunchUrl"))
			menu.Items.Add(New ToolStripMenuItemEx(rmStrings.GetString("AutoCompletePasswordText"), My.Resources.password_16_16_16M, AddressOf itmAutoCompletePassword_Click, "itmAutoCompletePassword"))
			menu.Items.Add(New ToolStripMenuItemEx(rmStrings.GetString("AutoCompleteIdentityText"), My.Resources.identity_16_16_16M, AddressOf itmAutoCompleteIdentity_Click, "itmAutoCompleteIdentity"))
			menu.Items.Add(New ToolStripSeparator)
			menu.Items.Add(New ToolStripMenuItemEx(rmStrings.GetString("AddPasswordText"), Nothing, AddressOf itmAddPassword_Click, "itmAddPassword"))
			menu.Items.Add(New ToolStripMenuItemEx(rmStrings.GetString("GeneratePasswordText"), Nothing, AddressOf itmGeneratePassword_Click, "itmGeneratePassword"))
			menu.Items.Add(New ToolStripSeparator)

			' Wired to itmWipeKeyIV_Click. It is disabled when Marshal.Security reports the
			' application already locked, so it can't be chosen a second time.
			Dim itmLockApplication As New ToolStripMenuItemEx(rmStrings.GetString("LockApplicationText"), My.Resources.lock_closed_16_16_16M, AddressOf itmWipeKeyIV_Click, "itmLockApplication")
			If Marshal.Security.IsApplicationLocked Then itmLockApplication.Enabled = False
			menu.Items.Add(itmLockApplication)
			menu.Items.Add(New ToolStripMenuItemEx(rmStrings.GetString("ClearClipboardText"), Nothing, AddressOf itmClearClipboard_Click, "itmClearClipboard"))
			menu.Items.Add(New ToolStripSeparator)
			' Restore is flagged as the default item of the menu.
			menu.Items.Add(New ToolStripMenuItemEx(rmStrings.GetString("RestoreText"), Nothing, AddressOf itmRestore_Click, "itmRestore") With {
				.DefaultItem = True
			})
			menu.Items.Add(New ToolStripMenuItemEx(rmStrings.GetString("ExitText"), Nothing, AddressOf itmExit_Click, "itmExit"))
		End Sub
		''' <summary>
		''' Walks one group and returns its menu items, recursing into subgroups. A password or
		''' identity is included only when Item(CurrentUser) is True. Groups are always included,
		''' even when nothing inside them passes that check. Each level is sorted on its own by
		''' CurrentUser.SortKey. A key not listed in the Select Case leaves the items in file order.
		''' </summary>
		Private Function BuildMenuIterateChildren(ByVal parentGroup As List.ListItem.Group) As ToolStripMenuItem()
			Dim returnValue As New List(Of ToolStripMenuItem)
			Dim rmStrings As New Resources.ResourceManager("Zalnezo.SystemTrayIcon.Strings", GetType(SystemTrayIcon).Assembly)

			For Each selectedItem As List.ListItem In parentGroup.Items
				'Store selected item image
				Dim selectedItemImage As Image
				' An ImageIndex of -1 means the item carries its own Image; any other value
				' indexes the shared MasterImageList.
				If selectedItem.ImageIndex = -1 Then
					selectedItemImage = selectedItem.Image
				Else
					selectedItemImage = Icons.MasterImageList.Images(selectedItem.ImageIndex)
				End If

				'Determine item type
				If TypeOf (selectedItem) Is List.ListItem.Password Then
					Dim _selectedItem As List.ListItem.Password = CType(selectedItem, List.ListItem.Password)
					' Ampersands in the description are doubled so the menu shows them literally
					' instead of treating them as mnemonic markers: "A&B" becomes "A&&B" and
					' displays as "A&B".
					If _selectedItem.Item(CurrentUser) = True Then
						'Add item with dropdown options
						Dim tmiPassword As New ToolStripMenuItemEx(_selectedItem.DescriptionCached(CurrentUser).Replace("&", "&&"), selectedItemImage, Nothing, String.Empty, selectedItem)
						With tmiPassword.DropDownItems
							Dim itmAutoComplete As New ToolStripMenuItemEx(rmStrings.GetString("AutoCompleteText"), My.Resources.rename_16_16_16M, AddressOf itmAutoCompleteRecord_Click, String.Empty, selectedItem)
							' For Smart and Simple modes, the localized template's {0} is replaced
							' by the plain "auto-complete" text. Any other mode keeps the plain
							' text.
							Select Case CType(selectedItem, List.ListItem.Password).AutoCompleteMode
								Case AutoComplete.AutoCompleteMode.Smart
									itmAutoComplete.Text = rmStrings.GetString("AutoCompleteSmartTemplate").Replace("{0}", itmAutoComplete.Text)
								Case AutoComplete.AutoCompleteMode.Simple
									itmAutoComplete.Text = rmStrings.GetString("AutoCompleteSimpleTemplate").Replace("{0}", itmAutoComplete.Text)
							End Select
							.Add(itmAutoComplete)
							.Add(New ToolStripMenuItemEx(rmStrings.GetString("LaunchUrlText"), My.Resources.launch_url_16_16_16M, AddressOf itmLaunchUrl_Click, String.Empty, selectedItem))
							' Copy Field has no click handler of its own; it only opens the list
							' of per-field copy items added below.
							Dim itmCopyField As New ToolStripMenuItemEx(rmStrings.GetString("CopyFieldText"), Nothing, Nothing, String.Empty, selectedItem)
							.Add(itmCopyField)
							.Add(New ToolStripSeparator)
							.Add(New ToolStripMenuItemEx(rmStrings.GetString("EditPasswordText"), My.Resources.properties_16_16_16M, AddressOf itmEditPassword_Click, String.Empty, selectedItem))

							'Copy Field SubItems
							'############################################################
							With itmCopyField.DropDownItems
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordUsernameDescriptor"), Nothing, AddressOf itmCopyUsernameField_Click, String.Empty, selectedItem))
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordEmailDescriptor"), Nothing, AddressOf itmCopyEmailField_Click, String.Empty, selectedItem))
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordPasswordDescriptor"), Nothing, AddressOf itmCopyPasswordField_Click, String.Empty, selectedItem))
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordUrlDescriptor"), Nothing, AddressOf itmCopyUrlField_Click, String.Empty, selectedItem))
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordCustom1Descriptor"), Nothing, AddressOf itmCopyCustom1Field_Click, String.Empty, selectedItem))
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordCustom2Descriptor"), Nothing, AddressOf itmCopyCustom2Field_Click, String.Empty, selectedItem))
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordCustom3Descriptor"), Nothing, AddressOf itmCopyCustom3Field_Click, String.Empty, selectedItem))
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordCustom4Descriptor"), Nothing, AddressOf itmCopyCustom4Field_Click, String.Empty, selectedItem))
								.Add(New ToolStripMenuItemEx(rmStrings.GetString("PasswordCommentsDescriptor"), Nothing, AddressOf itmCopyCommentsField_Click, String.Empty, selectedItem))
							End With
							'############################################################
						End With
						returnValue.Add(tmiPassword)
					End If
				ElseIf TypeOf (selectedItem) Is List.ListItem.Identity Then
					Dim _selectedItem As List.ListItem.Identity = CType(selectedItem, List.ListItem.Identity)
					If _selectedItem.Item(CurrentUser) = True Then
						' An identity gets no submenu. Clicking it goes straight to
						' itmAutoCompleteRecord_Click, which always uses smart auto-complete for
						' identities.
						returnValue.Add(New ToolStripMenuItemEx(_selectedItem.DescriptionCached(CurrentUser).Replace("&", "&&"), selectedItemImage, AddressOf itmAutoCompleteRecord_Click, String.Empty, selectedItem))
					End If
				ElseIf TypeOf (selectedItem) Is List.ListItem.Group Then
					Dim _selectedItem As List.ListItem.Group = CType(selectedItem, List.ListItem.Group)
					Dim itmGroup As New ToolStripMenuItemEx(_selectedItem.Description.Replace("&", "&&"), selectedItemImage, Nothing, String.Empty, selectedItem)
					' Recursion depth follows group nesting, and the returned items become this
					' group's drop-down.
					itmGroup.DropDownItems.AddRange(BuildMenuIterateChildren(_selectedItem))
					returnValue.Add(itmGroup)
				End If
			Next

			'Sort
			Select Case CurrentUser.SortKey
				' Every comparer here sorts ToolStripMenuItems, so groups, passwords and
				' identities at one level are mixed together in a single ordering.
				Case Sorting.SortKey.DescriptionAscending
					returnValue.Sort(New Sorting.Comparers.ToolStripMenuItemDescriptionAscendingComparer)
				Case Sorting.SortKey.DescriptionDescending
					returnValue.Sort(New Sorting.Comparers.ToolStripMenuItemDescriptionDescendingComparer)
				Case Sorting.SortKey.DateCreatedAscending
					returnValue.Sort(New Sorting.Comparers.ToolStripMenuItemDateCreatedAscendingComparer)
				Case Sorting.SortKey.DateCreatedDescending
					returnValue.Sort(New Sorting.Comparers.ToolStripMenuItemDateCreatedDescendingComparer)
				Case Sorting.SortKey.DateModifiedAscending
					returnValue.Sort(New Sorting.Comparers.ToolStripMenuItemDateModifiedAscendingComparer)
				Case Sorting.SortKey.DateModifiedDescending
					returnValue.Sort(New Sorting.Comparers.ToolStripMenuItemDateModifiedDescendingComparer)
			End Select

			Return returnValue.ToArray
		End Function
		''' <summary>
		''' Returns at most ten password items, the most auto-completed first. A password counts
		''' only if it is readable by CurrentUser and has AutoCompletes above zero. A Nothing file
		''' yields an empty array, which BuildMenu then fills with the placeholder.
		''' </summary>
		Private Function CompileTopPasswords(ByVal sourceFile As File.VaultFile) As ToolStripMenuItem()
			Dim returnValue As New List(Of ToolStripMenuItem)

			'Get the top 10 passwords
			'###############################################################################
			Dim topPasswords As New List(Of List.ListItem.Password)
			Dim rmStrings As New Resources.ResourceManager("Zalnezo.SystemTrayIcon.Strings", GetType(SystemTrayIcon).Assembly)

			If sourceFile IsNot Nothing Then CompileTopPasswordsIterateChildren(topPasswords, sourceFile.Items)
			' Sorting is ascending by AutoCompletes, so the most used passwords end up at the back
			' of the list. List.Sort is unstable, so the order of passwords with equal counts is
			' not fixed.
			topPasswords.Sort(AddressOf ComparePasswordsByAutoCompletes)
			' Trims from the front so the ten largest counts remain. For example, 12 passwords
			' with counts 1 to 12 drop counts 1 and 2, and the Reverse below turns 3..12 into
			' 12..3.
			If topPasswords.Count > 10 Then topPasswords.RemoveRange(0, topPasswords.Count - 10)
			topPasswords.Reverse()
			'###############################################################################

			'Build the menu items
			'###############################################################################
			For Each password In topPasswords
				'Store selected item image
				Dim selectedItemImage As Image
				If password.ImageIndex = -1 Then
					selectedItemImage = password.Image
				Else
					selectedItemImage = Icons.MasterImageList.Images(password.ImageIndex)
				End If

				'Create menu item
				Dim passwordMenuItem As New ToolStripMenuItemEx(password.DescriptionCached(CurrentUser).Replace("&", "&&"), selectedItemImage, AddressOf itmAutoCompleteRecord_Click, String.Empty, password)
				' Unlike the All Items tree, a top password is a single item that auto-completes
				' directly when clicked, so the mode template goes on the item itself.
				Select Case password.AutoCompleteMode
					Case AutoComplete.AutoCompleteMode.Smart
						passwordMenuItem.Text = rmStrings.GetString("AutoCompleteSmartTemplate").Replace("{0}", passwordMenuItem.Text)
					Case AutoComplete.AutoCompleteMode.Simple
						passwordMenuItem.Text = rmStrings.GetString("AutoCompleteSimpleTemplate").Replace("{0}", passwordMenuItem.Text)
				End Select
				returnValue.Add(passwordMenuItem)
			Next
			'###############################################################################

			Return returnValue.ToArray
		End Function
		''' <summary>
		''' Appends qualifying passwords to the caller's list during a depth-first walk. Groups are
		''' always entered, and identities are never collected.
		''' </summary>
		Private Sub CompileTopPasswordsIterateChildren(ByRef topPasswords As List(Of List.ListItem.Password), ByVal parentGroup As List.ListItem.Group)
			For Each item As List.ListItem In parentGroup.Items
				If TypeOf item Is List.ListItem.Password Then
					If CType(item, List.ListItem.Password).Item(CurrentUser) = True Then
						If CType(item, List.ListItem.Password).AutoCompletes > 0 Then
							topPasswords.Add(item)
						End If
					End If

				ElseIf TypeOf item Is List.ListItem.Group Then
					'Recur into sub group
					CompileTopPasswordsIterateChildren(topPasswords, item)

				End If
			Next
		End Sub
		''' <summary>
		''' Orders passwords ascending by AutoCompletes, with Nothing placed before any password and
		''' two Nothing values treated as equal.
		''' </summary>
		Private Function ComparePasswordsByAutoCompletes(ByVal x As List.ListItem.Password, ByVal y As List.ListItem.Password) As Integer
			'Handle null cases
			If x Is Nothing AndAlso y Is Nothing Then Return 0
			If x Is Nothing Then Return -1
			If y Is Nothing Then Return 1

			'Return comparison
			Return x.AutoCompletes.CompareTo(y.AutoCompletes)
		End Function
		''' <summary>
		''' Rebuilding on every open means the menu always reflects the current file, the lock state
		''' and the sort key. Cancel is cleared because a strip with no items starts Opening with
		''' Cancel set, and the items are only added here.
		''' </summary>
		Private Sub ContextMenuStripEx_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
			e.Cancel = False

			' The loop counts down from the last index, so if disposing an item removes it from
			' the collection, no unvisited item shifts. Clear then empties whatever remains.
			With CType(sender, ContextMenuStripEx)
				'Clear
				For i As Integer = .Items.Count - 1 To 0 Step -1
					.Items(i).Dispose()
				Next
				.Items.Clear()

				'Refresh
				.AlwaysShowKeyboardCues = True
				BuildMenu(CType(sender, ContextMenuStripEx))

			End With
		End Sub
		''' <summary>
		''' The first left MouseUp starts DoubleClickTimer. A second one before it elapses stops it,
		''' so a double click never opens the menu. The timer's elapsed handler is what shows the
		''' menu for a single click.
		''' </summary>
		Private Sub Icon_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
			' Mono raises DoubleClick on the second press, so a restore has already hidden the icon
			' and dropped the timer when that click's MouseUp arrives.
			If e.Button = MouseButtons.Left AndAlso DoubleClickTimer IsNot Nothing Then

				If DoubleClickTimer.Enabled = True Then
					'A click happened before the timer elapsed. This is a double click or higher.
					DoubleClickTimer.Stop()

				Else
					'This is the start or a single or a series of single clicks.
					'Start the double click timer.
					DoubleClickTimer.Start()

				End If

			End If
		End Sub
		''' <summary>
		''' The timer is stopped first so a single click opens the menu only once. The non-public
		''' method is looked up by name and invoked with no arguments on Icon.
		''' </summary>
		Private Sub DoubleClickTimer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs)
			'Stop the timer
			CType(sender, Timers.Timer).Stop()

			'Show the icon menu
			Dim showContextMenu As Reflection.MethodInfo = GetType(NotifyIcon).GetMethod("ShowContextMenu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
			' NotifyIcon has no public member that shows its context menu, so the non-public
			' method is called to open it the same way a right-click would. Mono's NotifyIcon has no
			' such method; its right-click shows the menu above and to the left of the pointer.
			If showContextMenu IsNot Nothing Then
				showContextMenu.Invoke(Icon, Nothing)
			Else
				' Fallback when the reflected method is not found: shows the strip at the pointer,
				' opening up and to the left.
				Icon.ContextMenuStrip.Show(Control.MousePosition, ToolStripDropDownDirection.AboveLeft)
			End If
		End Sub
		Private Sub itmAutoCompletePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
			' When IsApplicationWindow reports the foreground window, SwitchToNextWindow runs
			' before the hotkey routine, so that routine starts with the foreground moved away
			' from it. The identity handler below does the same.
			Dim activeWindow As IntPtr = Win32.GetForegroundWindow()
			If Win32.IsApplicationWindow(activeWindow) Then Win32.SwitchToNextWindow(activeWindow)
			AutoComplete.HotKey.AutoCompletePasswordManualSelect(CurrentUser)
		End Sub
		Private Sub itmAutoCompleteIdentity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
			Dim activeWindow As IntPtr = Win32.GetForegroundWindow()
			If Win32.IsApplicationWindow(activeWindow) Then Win32.SwitchToNextWindow(activeWindow)
			AutoComplete.HotKey.AutoCompleteIdentity(CurrentUser)
		End Sub
		''' <summary>
		''' No key check is made here; choosing and launching are left entirely to
		''' AutoComplete.HotKey.LaunchUrl.
		''' </summary>
		Private Sub itmSelectAndLaunchUrl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
			AutoComplete.HotKey.LaunchUrl(CurrentUser)
		End Sub
		Private Sub itmAddPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
			' New passwords always go into the first entry of File.Files, not File.CurrentFile.
			' Nothing happens when no file is loaded.
			If File.Files.Count > 0 Then List.ListItem.Password.CreatePasswordInteractive(File.Files(0).Items, Nothing)
		End Sub
		''' <summary>
		''' Silently ignores a sender that is not a menu item or whose Tag is not a password, so
		''' only the per-password Edit items take effect.
		''' </summary>
		Private Sub itmEditPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If sender IsNot Nothing AndAlso TypeOf sender Is ToolStripMenuItem Then
				With CType(sender, ToolStripMenuItem)
					If .Tag IsNot Nothing AndAlso TypeOf (.Tag) Is List.ListItem.Password Then
						List.ListItem.Password.EditPasswordInteractive(CType(.Tag, List.ListItem.Password), Nothing)
					End If
				End With
			End If
		End Sub
		Private Sub itmGeneratePassword_Click(ByVal sender As Object, ByVal e As System.EventArgs)

			' Opens the generator modelessly in standalone mode, with its own taskbar button,
			' centered on screen. Show returns at once and the click handler ends.
			With New frmPasswordGenerator(frmPasswordGenerator.Modes.Standalone)
				.ShowIcon = True
				.ShowInTaskbar = True
				.StartPosition = FormStartPosition.CenterScreen
				.Show()
			End With

		End Sub
		''' <summary>
		''' Auto-completes the password or identity held in the sender's Tag. The handler holds the
		''' CurrentUser lock for the whole run, including the delay sleep. A Nothing Tag or Nothing
		''' CurrentUser does nothing. Delays are in seconds: a setting of 2 sleeps 2000 ms. Smart
		''' mode then receives the window that is in the foreground after that sleep.
		''' </summary>
		Private Sub itmAutoCompleteRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
			'Determine the item to auto-complete
			Dim selectedItem As Object = CType(sender, ToolStripMenuItem).Tag
			If selectedItem IsNot Nothing AndAlso CurrentUser IsNot Nothing Then
				'Check for window switching
				Dim activeWindow As IntPtr = Win32.GetForegroundWindow()

				'Verify encryption keys are present (and request them if not)
				'User must have the required permissions to view this password
				SyncLock CurrentUser
					' CheckKeys uses the user's RequireAuthenticationAutoComplete setting as its
					' third argument. On False the handler exits, and leaving the SyncLock block
					' releases the lock.
					If Marshal.Security.CheckKeys(CurrentUser, Nothing, CurrentUser.RequireAuthenticationAutoComplete) = False Then Exit Sub
					If TypeOf (selectedItem) Is List.ListItem.Password Then
						' Window switching is attempted only for Smart mode. Simple mode types
						' into whatever window is in the foreground after its delay.
						Dim autoCompleteMode As AutoComplete.AutoCompleteMode = CType(selectedItem, List.ListItem.Password).AutoCompleteMode

						'Check for window switching
						If autoCompleteMode = AutoComplete.AutoCompleteMode.Smart AndAlso CurrentUser.AutoCompleteSwitchWindows AndAlso Win32.IsApplicationWindow(activeWindow) Then
							'Switch away from the current window and record its handle so it is the target window later
							activeWindow = Win32.SwitchToNextWindow(activeWindow)
						End If

						'Auto-Complete the record
						Select Case autoCompleteMode
							Case AutoComplete.AutoCompleteMode.Simple
								Threading.Thread.Sleep(CurrentUser.AutoCompleteSimpleMenuDelay * 1000)
								AutoComplete.SimpleAutoComplete.AutoCompletePassword(CurrentUser, CType(selectedItem, List.ListItem.Password))
							Case AutoComplete.AutoCompleteMode.Smart
								Threading.Thread.Sleep(CurrentUser.AutoCompleteSmartMenuDelay * 1000)
								AutoComplete.SmartAutoComplete.AutoCompleteRecord(CurrentUser, CType(selectedItem, List.ListItem.Password), False, Win32.GetForegroundWindow(), False)
						End Select

					ElseIf TypeOf (selectedItem) Is List.ListItem.Identity Then
						'Check for window switching
						If CurrentUser.AutoCompleteSwitchWindows AndAlso Win32.IsApplicationWindow(activeWindow) Then
							'Switch away from the current window and record its handle so it is the target window later
							activeWindow = Win32.SwitchToNextWindow(activeWindow)
						End If

						'Auto-Complete the record
						Threading.Thread.Sleep(CurrentUser.AutoCompleteSmartMenuDelay * 1000)
						' Identities always use smart auto-complete with the smart menu delay,
						' whatever mode setting a password would have.
						AutoComplete.SmartAutoComplete.AutoCompleteRecord(CurrentUser, CType(selectedItem, List.ListItem.Identity), False, Win32.GetForegroundWindow(), False)
					End If
				End SyncLock
			End If
		End Sub
		''' <summary>
		''' Launches the URL of the password in the sender's Tag. It exits without a message when
		''' there is no user, the key check fails or the Tag is not a password. An empty URL and a
		''' failed launch each show a system-modal error.
		''' </summary>
		Private Sub itmLaunchUrl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If CurrentUser Is Nothing Then Exit Sub
			SyncLock CurrentUser
				'Verify encryption keys are present (and request them if not)
				'User must have the required permissions to view this password
				If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) = False Then Exit Sub

				'Verify the input object
				Dim selectedPassword As List.ListItem.Password
				If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso TypeOf CType(sender, ToolStripMenuItem).Tag Is List.ListItem.Password Then
					selectedPassword = CType(sender, ToolStripMenuItem).Tag
				Else
					Exit Sub
				End If

				'Decrypt the url of the password and make sure it's non-null and non-empty
				Dim url As String = selectedPassword.Url(CurrentUser)
				If String.IsNullOrEmpty(url) Then
					' These messages come from the application-wide "Zalnezo.Strings" table rather
					' than the tray's own string table.
					Dim rmStrings As New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
					MsgBox(rmStrings.GetString("LaunchUrlNullUrlMessage"), MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, Application.ProductName)
					Exit Sub
				End If

				'Launch the url
				Try
					' Process.Start hands the URL to the shell. Any exception it throws is caught,
					' and its message is substituted for {0} in the error text.
					Diagnostics.Process.Start(url)
				Catch ex As Exception
					Dim rmStrings As New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
					MsgBox(rmStrings.GetString("LaunchUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, Application.ProductName)
				End Try
			End SyncLock
		End Sub
		''' <summary>
		''' Each copy handler follows one pattern: the Tag must be a password, CurrentUser is
		''' locked, and CheckKeys is called with False as its third argument, unlike auto-complete.
		''' The handlers differ only in which PasswordFields value is copied.
		''' </summary>
		Private Sub itmCopyUsernameField_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso TypeOf (CType(sender, ToolStripMenuItem).Tag) Is List.ListItem.Password Then
				SyncLock CurrentUser
					If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then
						' The field is read and copied for CurrentUser while the lock is still
						' held, so the key check and the copy happen inside one locked block.
						Marshal.Clipboard.CopyPasswordField(CType(sender, ToolStripMenuItem).Tag, Marshal.Clipboard.PasswordFields.Username, CurrentUser)
					End If
				End SyncLock
			End If
		End Sub
		Private Sub itmCopyEmailField_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso TypeOf (CType(sender, ToolStripMenuItem).Tag) Is List.ListItem.Password Then
				SyncLock CurrentUser
					If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then
						Marshal.Clipboard.CopyPasswordField(CType(sender, ToolStripMenuItem).Tag, Marshal.Clipboard.PasswordFields.Email, CurrentUser)
					End If
				End SyncLock
			End If
		End Sub
		''' <summary>
		''' Same pattern, copying the Password field.
		''' </summary>
		Private Sub itmCopyPasswordField_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso TypeOf (CType(sender, ToolStripMenuItem).Tag) Is List.ListItem.Password Then
				SyncLock CurrentUser
					If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then
						Marshal.Clipboard.CopyPasswordField(CType(sender, ToolStripMenuItem).Tag, Marshal.Clipboard.PasswordFields.Password, CurrentUser)
					End If
				End SyncLock
			End If
		End Sub
		Private Sub itmCopyUrlField_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso TypeOf (CType(sender, ToolStripMenuItem).Tag) Is List.ListItem.Password Then
				SyncLock CurrentUser
					If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then
						Marshal.Clipboard.CopyPasswordField(CType(sender, ToolStripMenuItem).Tag, Marshal.Clipboard.PasswordFields.Url, CurrentUser)
					End If
				End SyncLock
			End If
		End Sub
		''' <summary>
		''' Same pattern, for the first custom field; the Custom2 handler below differs only in its
		''' PasswordFields value.
		''' </summary>
		Private Sub itmCopyCustom1Field_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso TypeOf (CType(sender, ToolStripMenuItem).Tag) Is List.ListItem.Password Then
				SyncLock CurrentUser
					If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then
						Marshal.Clipboard.CopyPasswordField(CType(sender, ToolStripMenuItem).Tag, Marshal.Clipboard.PasswordFields.Custom1, CurrentUser)
					End If
				End SyncLock
			End If
		End Sub
		Private Sub itmCopyCustom2Field_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If CType(sender, ToolStripMenuItem).Tag IsNot Nothing AndAlso TypeOf (CType(sender, ToolStripMenuItem).Tag) Is List.ListItem.Password Then
				SyncLock CurrentUser
					If Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then
						Marshal.Clipboard.CopyPasswordField(CType(sender, ToolStripMenuItem).Tag, Marshal.Clipboard.PasswordFields.Custom2, CurrentUser)
					End If
				End SyncLock
			End If
		End Sub

	End Class
End Class
