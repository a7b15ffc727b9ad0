Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub BulkSetPermissions()
        If Users.CurrentUser Is Nothing Then
            Return
        End If

        ' The lock on the current user is held across every modal dialog below. Other code locking
        ' the same object waits until the whole exchange ends.
        SyncLock Users.CurrentUser
            Using frmSelect As New frmMultiSelect()
                With frmSelect
                    .Title = Strings.GetString("BulkSetPermissionsTitle")
                    .MainInstruction = Strings.GetString("BulkSetPermissionsMainInstruction")
                End With

                Dim records() As List.ListItem.Record = Nothing
                Dim result As DialogResult = DialogResult.None
                Dim insufficientPermissions As Boolean = False

                Do
                    result = frmSelect.ShowDialog()

                    ' Cancel exits only while no permissions dialog has answered No. After a No, a
                    ' Cancel here keeps the earlier selection and carries on.
                    If (result = DialogResult.Cancel) AndAlso (Not insufficientPermissions) Then
                        Exit Sub
                    End If

                    If result <> DialogResult.Cancel Then
                        records = frmSelect.SelectedRecords
                    End If

                    ' records is always set when this runs, because a Cancel on the first pass has
                    ' already exited above.
                    If records.Length > 0 Then
                        Using frmBulkPerms As New frmBulkPermissions(records)
                            ' No sets the flag and shows the picker again. Any result other than
                            ' OK, Cancel or No also loops back to the picker.
                            Select Case frmBulkPerms.ShowDialog()
                                Case DialogResult.OK
                                    RefreshListRetainSelection(Users.CurrentUser, , True)
                                    Exit Sub
                                Case DialogResult.Cancel
                                    Exit Sub
                                Case DialogResult.No
                                    insufficientPermissions = True
                            End Select
                        End Using
                    Else
                        MessageBox.Show(Strings.GetString("BulkSetPermissionsNoSelectionMessage"), Strings.GetString("BulkSetPermissionsTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Loop
            End Using
        End SyncLock
    End Sub

    Private Sub itmBulkDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmBulkDelete.Click
        DeleteItemsInteractive()
    End Sub

    Private Sub DeleteItemsInteractive()
        If Users.CurrentUser Is Nothing Then
            Return
        End If

        SyncLock Users.CurrentUser
            Using frmSelect As New frmMultiSelect()
                Dim itemsToDelete() As List.ListItem = Nothing

                With frmSelect
                    .Title = Strings.GetString("BulkDeleteTitle")
                    .MainInstruction = Strings.GetString("BulkDeleteMainInstruction")
                    .AcceptButtonText = Strings.GetString("BulkDeleteAcceptButtonText")
                End With

                Do
                    If frmSelect.ShowDialog() = DialogResult.OK Then
                        itemsToDelete = frmSelect.SelectedItems
                        If frmSelect.SelectedRecords.Length > 0 Then
                            ' Button2 makes No the default button, so pressing Enter does not
                            ' delete.
                            If MessageBox.Show(Strings.GetString("BulkDeleteConfirmationMessage"), Strings.GetString("BulkDeleteTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                Exit Do
                            End If
                        Else
                            MessageBox.Show(Strings.GetString("BulkDeleteNoSelectionMessage"), Strings.GetString("BulkDeleteTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    Else
                        Exit Sub
                    End If
                Loop

                Dim itemsList As New System.Collections.Generic.List(Of List.ListItem)
                Dim groupsList As New System.Collections.Generic.List(Of List.ListItem.Group)

                ' Groups are gathered first so that items inside a selected group can be dropped
                ' from the list below.
                For Each item As List.ListItem In itemsToDelete

                    If TypeOf item Is List.ListItem.Group Then
                        groupsList.Add(DirectCast(item, List.ListItem.Group))
                    End If
                Next

                'Make a copy of items to delete
                itemsList.AddRange(itemsToDelete)

                'Remove any items that are children of selected groups,
                'When we delete a group all its children are deleted automatically
                For i As Integer = itemsList.Count - 1 To 0 Step -1
                    For Each group As List.ListItem.Group In groupsList
                        If group.Items.Contains(itemsList(i)) Then
                            ' i runs downward, so removing at i leaves every index still to be
                            ' visited pointing at the same item.
                            itemsList.RemoveAt(i)
                            ' Leaving the group loop here is required. After RemoveAt, index i
                            ' names the next item or lies past the end. With three items and i =
                            ' 2, the list drops to two and itemsList(2) would throw.
                            Exit For
                        End If
                    Next
                Next

                'Delete the items, deal with the possibility we do not have access to delete
                If Not DeleteItems(itemsList.ToArray()) Then
                    MessageBox.Show(Strings.GetString("BulkDeleteAccessDeniedMessage"), Strings.GetString("BulkDeleteTitle"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' The list is refreshed whether or not access was denied, since some of the items
                ' may already be gone.
                RefreshListRetainSelection(Users.CurrentUser, , True)
            End Using
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns False only when a group deletion reports failure, because record deletions never
    ''' change the result. An empty array returns True. Items that are neither groups nor records
    ''' are skipped.
    ''' </summary>
    Private Function DeleteItems(ByVal items() As List.ListItem) As Boolean
        Dim accessDenied As Boolean = False
        For Each item As List.ListItem In items
            If TypeOf item Is List.ListItem.Group Then
                If Not DeleteGroup(DirectCast(item, List.ListItem.Group)) Then
                    accessDenied = True
                End If
            ElseIf TypeOf item Is List.ListItem.Record Then
                DeleteRecord(DirectCast(item, List.ListItem.Record))
            End If
        Next
        Return Not accessDenied
    End Function

    Private Sub VaultFileAutoSaveStarting( _
        ByVal sender As Object, _
        ByVal e As File.AutoSave.AutoSaveEventArgs)

        ' Only the literal {0} is replaced, so any other braces in the localized text stay as they
        ' are.
        SetStatus( _
            Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "AutoSaveVaultFileStatus").Replace("{0}", e.File.Name), _
            My.Resources.save_16_16_16M)
    End Sub

    ''' <summary>
    ''' Opening a file locks the window and shows the progress bar until FileOpened or
    ''' FileOpenCancelled arrives; one of the two always follows.
    ''' </summary>
    Private Sub VaultFileOpening(ByVal path As String)
        If Me.InvokeRequired Then
            Me.Invoke(New VaultFileOpeningCallback(AddressOf VaultFileOpening), New Object() {path})
        Else
            ShowOperationProgress()
            SetOperationProgressIndeterminate()
            BeginSetStatus(Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "OpenVaultFileStatus").Replace("{0}", IO.Path.GetFileName(path)))
        End If
    End Sub

    Private Sub VaultFileOpenProgress(ByVal percentage As Double)
        If Me.InvokeRequired Then
            Me.Invoke(New VaultFileOpenProgressCallback(AddressOf VaultFileOpenProgress), New Object() {percentage})
        Else
            SetOperationProgress(percentage)
        End If
    End Sub

    ''' <summary>
    ''' The opened file has replaced every file open before it, so the whole list is rebuilt.
    ''' </summary>
    Private Sub VaultFileOpened()
        If Me.InvokeRequired Then
            Me.Invoke(New VaultFileOpenedCallback(AddressOf VaultFileOpened))
        Else
            HideOperationProgress()
            EndSetStatus()
            RefreshList(Users.CurrentUser, False, True)
        End If
    End Sub

    ''' <summary>
    ''' A cancelled or failed open leaves the files that were open before it untouched.
    ''' </summary>
    Private Sub VaultFileOpenCancelled()
        If Me.InvokeRequired Then
            Me.Invoke(New VaultFileOpenCancelledCallback(AddressOf VaultFileOpenCancelled))
        Else
            HideOperationProgress()
            EndSetStatus()
        End If
    End Sub

    ''' <summary>
    ''' A save clears the file's external-change flag, so the warning in the status bar and in the
    ''' file's detail pane goes away.
    ''' </summary>
    Private Sub VaultFileSavedHandler(ByVal sender As Object, ByVal e As File.FileSavedEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New VaultFileSavedHandlerCallback(AddressOf VaultFileSavedHandler), New Object() {sender, e})
        Else
            UpdateUIElements()
            If TreeView.SelectedNode IsNot Nothing AndAlso TypeOf TreeView.SelectedNode.Tag Is File.VaultFile Then DisplayDetail(DisplayMode.File, TreeView.SelectedNode.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Raised by the file's watcher thread when another program writes the file. The status bar
    ''' button and the file's detail pane offer to reload it.
    ''' </summary>
    Private Sub VaultFileModifiedExternal(ByVal sender As Object, ByVal e As File.FileModifiedEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New VaultFileModifiedExternalCallback(AddressOf VaultFileModifiedExternal), New Object() {sender, e})
        Else
            UpdateUIElements()
            If TreeView.SelectedNode IsNot Nothing AndAlso TypeOf TreeView.SelectedNode.Tag Is File.VaultFile Then DisplayDetail(DisplayMode.File, TreeView.SelectedNode.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Raised when the keys are wiped, also from the wipe timer's thread. A password or identity
    ''' on show is replaced by the locked pane.
    ''' </summary>
    Private Sub ApplicationLocked()
        If Me.InvokeRequired Then
            Me.Invoke(New ApplicationLockedCallback(AddressOf ApplicationLocked))
        Else
            btnApplicationLockStatus.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "LockStatusLockedButtonText")
            btnApplicationLockStatus.ToolTipText = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "LockStatusLockedTooltip")
            btnApplicationLockStatus.Image = My.Resources.lock_closed_small_16_16_16M
            itmWipeKeyIV.Enabled = False

            Dim recordShown As Boolean = False
            For Each ctl As Control In pnlDetail.Controls
                If TypeOf ctl Is pnlPasswordDetail OrElse TypeOf ctl Is pnlIdentityDetail Then recordShown = True
            Next
            If recordShown Then DisplayDetail(DisplayMode.ApplicationLocked)
        End If
    End Sub

    ''' <summary>
    ''' Raised when the keys are back. Only the locked pane is replaced by the record: while a
    ''' record is being shown the pane is empty, and the record appears on its own.
    ''' </summary>
    Private Sub ApplicationUnlocked()
        If Me.InvokeRequired Then
            Me.Invoke(New ApplicationUnlockedCallback(AddressOf ApplicationUnlocked))
        Else
            btnApplicationLockStatus.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "LockStatusUnlockedButtonText")
            btnApplicationLockStatus.ToolTipText = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "LockStatusUnlockedTooltip")
            btnApplicationLockStatus.Image = My.Resources.lock_open_small_16_16_16M
            itmWipeKeyIV.Enabled = (Users.CurrentUser IsNot Nothing)

            Dim lockedPaneShown As Boolean = False
            For Each ctl As Control In pnlDetail.Controls
                If TypeOf ctl Is pnlApplicationLocked Then lockedPaneShown = True
            Next
            If lockedPaneShown Then RefreshDetailsPane()
        End If
    End Sub

    ''' <summary>
    ''' Raised when a user is logged on. The user has just been let in, so the button starts out
    ''' unlocked; the constructor follows with ApplicationLocked for a user without keys.
    ''' </summary>
    Private Sub LockStatusEnabled()
        btnApplicationLockStatus.Visible = True
        btnApplicationLockStatus.Enabled = Not Me.InterfaceLocked
        btnApplicationLockStatus.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "LockStatusUnlockedButtonText")
        btnApplicationLockStatus.ToolTipText = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "LockStatusUnlockedTooltip")
        btnApplicationLockStatus.Image = My.Resources.lock_open_small_16_16_16M
        itmWipeKeyIV.Enabled = True
    End Sub

    ''' <summary>
    ''' Raised when the user is logged off; with nobody logged on there is nothing to lock.
    ''' </summary>
    Private Sub LockStatusDisabled()
        btnApplicationLockStatus.Visible = False
        btnApplicationLockStatus.Enabled = False
        itmWipeKeyIV.Enabled = False
    End Sub

    ''' <summary>
    ''' Raised by the background update check on a thread-pool thread when an update was found and
    ''' is not downloaded on its own.
    ''' </summary>
    Private Sub UpdateAvailableBackground()
        If Me.InvokeRequired Then
            Me.Invoke(New UpdateAvailableBackgroundCallback(AddressOf UpdateAvailableBackground))
        Else
            InformationBar.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "UpdateAvailableMessage")
            itmCheckUpdates.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "MenuDownloadUpdate")
            InformationBar.Show()
            InformationBar.Flash()
        End If
    End Sub

    ''' <summary>
    ''' Raised once a downloaded update has been verified; it is installed by restarting.
    ''' </summary>
    Private Sub VerifyUpdateComplete()
        If Me.InvokeRequired Then
            Me.Invoke(New VerifyUpdateCompleteCallback(AddressOf VerifyUpdateComplete))
        Else
            InformationBar.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "UpdateRestartRequiredMessage")
            itmCheckUpdates.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "MenuRestart")
            InformationBar.Show()
            InformationBar.Flash()
        End If
    End Sub

    Private Sub InformationBar_LocationChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles InformationBar.LocationChanged

    End Sub

    Private Delegate Sub ApplicationLockedCallback()
    Private Delegate Sub ApplicationUnlockedCallback()

    Private Enum DisplayMode
        Empty
        EmptyNoGroups
        StartPage
        ApplicationLocked
        File
        Group
        Password
        Identity
    End Enum

    Private Enum DragEffectResult
        Unknown
        None
        Move
        Copy
    End Enum

    Private Delegate Sub UpdateAvailableBackgroundCallback()
    Private Delegate Sub VaultFileModifiedExternalCallback(ByVal sender As Object, ByVal e As File.FileModifiedEventArgs)
    Private Delegate Sub VaultFileOpenCancelledCallback()
    Private Delegate Sub VaultFileOpenProgressCallback(ByVal percentage As Double)
    Private Delegate Sub VaultFileOpenedCallback()
    Private Delegate Sub VaultFileOpeningCallback(ByVal path As String)
    Private Delegate Sub VaultFileSavedHandlerCallback(ByVal sender As Object, ByVal e As File.FileSavedEventArgs)
    Private Delegate Sub VerifyUpdateCompleteCallback()

End Class
