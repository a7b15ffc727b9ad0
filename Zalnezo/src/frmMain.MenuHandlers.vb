' Runs the main window's menu, toolbar and status-bar commands by reading the tree view's selected
' node, branching on the type held in its Tag (vault file, group, password or identity) and
' handing the work to the edit, autofill, file, search, sort and update routines. Commands that
' read encrypted data lock Users.CurrentUser and pass Marshal.Security.CheckKeys first, returning
' without action when the check fails. File commands go through File.FileOperations, which offers
' to save before a file is replaced, reloaded or closed, and most of them end by rebuilding the
' list with RefreshListRetainSelection. Sort commands store the key on the current user, swap the
' tree's comparer while keeping the selected row in place, and mark each open file modified.
' Instant search either rebuilds the list from SearchProvider's results or, for a narrowing query,
' prunes the tree already shown.
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Event handlers"
    ''' <summary>
    ''' Opens the selected identity on its Personal tab. It does nothing when no node is selected,
    ''' nobody is logged on, or the Tag holds anything other than an identity. btnProperties_Click
    ''' also calls it, passing on its own sender and arguments.
    ''' </summary>
    Private Sub itmIdentityProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmIdentityProperties.Click
        Dim node As TreeNode = TreeView.SelectedNode
        If Not node Is Nothing AndAlso Not Users.CurrentUser Is Nothing Then
            If Not node.Tag Is Nothing Then
                If TypeOf node.Tag Is List.ListItem.Identity Then
                    EditIdentity(CType(node.Tag, List.ListItem.Identity), frmIdentityProperties.PropertyTabs.Personal)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only vault-file and group nodes are expanded; a password or identity node is left as it is,
    ''' and so is a node with no Tag.
    ''' </summary>
    Private Sub itmExpandTreeNode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim node As TreeNode = TreeView.SelectedNode
        If Not node Is Nothing Then
            If Not node.Tag Is Nothing Then
                If TypeOf node.Tag Is File.VaultFile OrElse TypeOf node.Tag Is List.ListItem.Group Then node.Expand()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passing True to Collapse leaves the expanded state of the child nodes untouched, so they
    ''' open again as they were when the node is next expanded.
    ''' </summary>
    Private Sub itmCollapseTreeNode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim node As TreeNode = TreeView.SelectedNode
        If Not node Is Nothing Then
            If Not node.Tag Is Nothing Then
                If TypeOf node.Tag Is File.VaultFile OrElse TypeOf node.Tag Is List.ListItem.Group Then node.Collapse(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The sender is the tree itself, which is why the cast works. Passwords open on the General
    ''' tab and identities on the Personal tab; groups and files are not handled here.
    ''' </summary>
    Private Sub TreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView.DoubleClick
        Dim node As TreeNode = CType(sender, System.Windows.Forms.TreeView).SelectedNode
        If Not node Is Nothing AndAlso Not node.Tag Is Nothing Then

            If TypeOf node.Tag Is List.ListItem.Password Then
                EditPassword(CType(node.Tag, List.ListItem.Password), frmPasswordProperties.PropertyTabs.General)
            ElseIf TypeOf node.Tag Is List.ListItem.Identity Then
                EditIdentity(CType(node.Tag, List.ListItem.Identity), frmIdentityProperties.PropertyTabs.Personal)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the properties of the selected group, password or identity through its menu command.
    ''' </summary>
    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        Dim node As TreeNode = TreeView.SelectedNode
        If Not node Is Nothing AndAlso Not node.Tag Is Nothing Then
            ' Each branch hands the same sender and arguments to the matching menu handler, which
            ' reads the selection again and runs its own checks.
            If TypeOf node.Tag Is List.ListItem.Group Then
                itmGroupProperties_Click(sender, e)
            ElseIf TypeOf node.Tag Is List.ListItem.Password Then
                itmPasswordProperties_Click(sender, e)
            ElseIf TypeOf node.Tag Is List.ListItem.Identity Then
                itmIdentityProperties_Click(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the selected password or identity into another window. The main window is in front
    ''' when this runs, so a smart fill switches to the next window first if the user allows it;
    ''' the delay gives the user time to reach the target field.
    ''' </summary>
    Private Sub itmAutoCompleteRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoCompleteRecord.Click, itmAutoCompletePassword.Click, itmAutoCompleteIdentity.Click
        Dim node As TreeNode = TreeView.SelectedNode
        ' Autofill needs both a selected node and a logged-on user.
        If node Is Nothing OrElse Users.CurrentUser Is Nothing Then Exit Sub
        ' TypeOf on a Nothing Tag is False, so a node with no Tag also ends here, as does a group
        ' or file node.
        If Not TypeOf node.Tag Is List.ListItem.Record Then Exit Sub

        ' Read before the lock and the key check, so the window recorded is the one that was in
        ' front when the command was given, not anything the check may bring up.
        Dim activeWindow As IntPtr = Win32.GetForegroundWindow()

        ' Locking the user object keeps this fill from running at the same time as other code in
        ' this class that locks the same user, such as opening a URL, printing or changing the
        ' password.
        SyncLock Users.CurrentUser
            ' The third argument is the user's setting for whether autofill needs the password
            ' again; if the check fails, the method returns before the status is changed.
            If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, Users.CurrentUser.RequireAuthenticationAutoComplete) Then Exit Sub

            SetStatus(Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "AutoCompleteRecordStatus"))
            If TypeOf node.Tag Is List.ListItem.Password Then
                Dim password As List.ListItem.Password = CType(node.Tag, List.ListItem.Password)
                ' Windows are switched only for a smart fill; a simple fill types into whatever
                ' the user brings to the front during the delay.
                If password.AutoCompleteMode = AutoComplete.AutoCompleteMode.Smart AndAlso Users.CurrentUser.AutoCompleteSwitchWindows AndAlso Win32.IsApplicationWindow(activeWindow) Then
                    Win32.SwitchToNextWindow(activeWindow)
                End If

                ' A password whose mode is neither Simple nor Smart gets the status text but no
                ' fill.
                Select Case password.AutoCompleteMode
                    Case AutoComplete.AutoCompleteMode.Simple
                        ' The delays are stored in seconds.
                        Threading.Thread.Sleep(Users.CurrentUser.AutoCompleteSimpleMenuDelay * 1000)
                        AutoComplete.SimpleAutoComplete.AutoCompletePassword(Users.CurrentUser, password)
                    Case AutoComplete.AutoCompleteMode.Smart
                        ' For example, a smart menu delay of 2 gives Sleep(2000), two seconds
                        ' before the fill starts.
                        Threading.Thread.Sleep(Users.CurrentUser.AutoCompleteSmartMenuDelay * 1000)
                        ' The foreground window is read again after the delay, so the fill targets
                        ' the window the user moved to while waiting, not the one captured
                        ' earlier.
                        AutoComplete.SmartAutoComplete.AutoCompleteRecord(Users.CurrentUser, password, False, Win32.GetForegroundWindow(), False)
                End Select
            ElseIf TypeOf node.Tag Is List.ListItem.Identity Then
                ' Identities are filled by the smart routine only, so switching depends just on
                ' the user setting and on whether the captured window is an application window.
                If Users.CurrentUser.AutoCompleteSwitchWindows AndAlso Win32.IsApplicationWindow(activeWindow) Then
                    Win32.SwitchToNextWindow(activeWindow)
                End If

                Threading.Thread.Sleep(Users.CurrentUser.AutoCompleteSmartMenuDelay * 1000)
                AutoComplete.SmartAutoComplete.AutoCompleteRecord(Users.CurrentUser, CType(node.Tag, List.ListItem.Identity), False, Win32.GetForegroundWindow(), False)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Opens the first URL of the selected password in the browser. The keys are checked first,
    ''' since the URL is stored encrypted.
    ''' </summary>
    Private Sub itmLaunchUrl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmLaunchUrl.Click
        Dim node As TreeNode = TreeView.SelectedNode
        If node Is Nothing OrElse Users.CurrentUser Is Nothing Then Exit Sub
        ' Only passwords carry a URL; any other node, or a node with no Tag, ends the command.
        If Not TypeOf node.Tag Is List.ListItem.Password Then Exit Sub

        SyncLock Users.CurrentUser
            ' False here, unlike the autofill check, which passes the user's own authentication
            ' setting.
            If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then Exit Sub

            ' The URL is read through the current user, whose keys the check above has just
            ' confirmed.
            Dim url As String = CType(node.Tag, List.ListItem.Password).Url(Users.CurrentUser)
            ' Both a missing and an empty URL give the same warning, and nothing is started.
            If String.IsNullOrEmpty(url) Then
                Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
                MsgBox(sm.GetString("LaunchUrlNullUrlMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Sub
            End If

            Try
                ' Process.Start passes the string to the shell, which opens it with the program
                ' registered for it, such as the default browser for a web address.
                System.Diagnostics.Process.Start(url)
            Catch ex As Exception
                Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
                ' The resource text holds a {0} marker that is replaced by the exception's
                ' message.
                MsgBox(sm.GetString("LaunchUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
            End Try
        End SyncLock
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Setting TreeViewNodeSorter re-sorts the whole tree, which can move the selected row and
    ''' scroll the view. Before sorting, the method notes the selected node's Tag and its pixel
    ''' offset from the top of the tree; afterwards it finds the node with the same Tag object and
    ''' scrolls so that node sits at the same offset. Example: the selection was 60 px from the top;
    ''' after sorting it lies at 200 px, and the node three rows above it lies at 140 px; 200 − 140
    ''' = 60, so that node becomes TopNode and the selection appears 60 px down, as before.
    ''' </summary>
    Private Sub SetTreeViewNodeSorterRetainSelection(ByVal targetTreeView As System.Windows.Forms.TreeView, ByVal sorter As System.Collections.IComparer)
        ' Stays Nothing when nothing is selected or the selected node has no Tag, in which case no
        ' selection is restored.
        Dim selectionTag As Object = Nothing
        Dim selectionTopOffset As Integer

        If Not targetTreeView.SelectedNode Is Nothing Then
            selectionTag = targetTreeView.SelectedNode.Tag
            selectionTopOffset = targetTreeView.SelectedNode.Bounds.Top
        End If

        targetTreeView.TreeViewNodeSorter = sorter

        ' The search follows NextVisibleNode, so nodes under collapsed parents are not examined;
        ' when no node matches, the selection is whatever the sort left.
        If Not selectionTag Is Nothing AndAlso targetTreeView.Nodes.Count > 0 Then
            Dim currentNode As TreeNode = targetTreeView.Nodes(0)

            Do Until currentNode Is Nothing
                ' Tags are compared by reference (Is), so only the same item object counts, not an
                ' equal copy.
                If currentNode.Tag Is selectionTag Then
                    Dim visibleNode As TreeNode = currentNode

                    Do Until visibleNode Is Nothing
                        ' The offset matches only when the rows between the two nodes add up
                        ' exactly to the old distance; if no node above gives that distance,
                        ' TopNode is left as the sort left it, and the node is still selected.
                        If currentNode.Bounds.Top - visibleNode.Bounds.Top = selectionTopOffset Then
                            targetTreeView.TopNode = visibleNode
                            Exit Do
                        End If

                        visibleNode = visibleNode.PrevVisibleNode
                    Loop

                    targetTreeView.SelectedNode = currentNode
                    Exit Do
                End If

                currentNode = currentNode.NextVisibleNode
            Loop
        End If
    End Sub

#End Region

#Region "Event handlers"
    ''' <summary>
    ''' Sets the check marks to match the stored sort key before the menu appears. The click
    ''' handlers below read these marks to choose between column and direction, so the marks must
    ''' reflect the key.
    ''' </summary>
    Private Sub itmSort_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmSort.DropDownOpening
        If Users.CurrentUser Is Nothing Then Return

        ' The first Select sets which column is checked; None unchecks all three.
        Select Case Users.CurrentUser.SortKey
            Case UI.Sorting.SortKey.DescriptionAscending, UI.Sorting.SortKey.DescriptionDescending
                itmSortKeyDescription.Checked = True
                itmSortKeyDateCreated.Checked = False
                itmSortKeyDateModified.Checked = False
            Case UI.Sorting.SortKey.DateCreatedAscending, UI.Sorting.SortKey.DateCreatedDescending
                itmSortKeyDescription.Checked = False
                itmSortKeyDateCreated.Checked = True
                itmSortKeyDateModified.Checked = False
            Case UI.Sorting.SortKey.DateModifiedAscending, UI.Sorting.SortKey.DateModifiedDescending
                itmSortKeyDescription.Checked = False
                itmSortKeyDateCreated.Checked = False
                itmSortKeyDateModified.Checked = True
            Case UI.Sorting.SortKey.None
                itmSortKeyDescription.Checked = False
                itmSortKeyDateCreated.Checked = False
                itmSortKeyDateModified.Checked = False
        End Select

        ' The second Select sets the direction; None unchecks both directions.
        Select Case Users.CurrentUser.SortKey
            Case UI.Sorting.SortKey.DescriptionAscending, UI.Sorting.SortKey.DateCreatedAscending, UI.Sorting.SortKey.DateModifiedAscending
                itmSortAscending.Checked = True
                itmSortDescending.Checked = False
            Case UI.Sorting.SortKey.DescriptionDescending, UI.Sorting.SortKey.DateCreatedDescending, UI.Sorting.SortKey.DateModifiedDescending
                itmSortAscending.Checked = False
                itmSortDescending.Checked = True
            Case UI.Sorting.SortKey.None
                itmSortAscending.Checked = False
                itmSortDescending.Checked = False
        End Select
    End Sub

    Private Sub itmSortKeyDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSortKeyDescription.Click
        ' The direction comes from the current check mark. When neither direction is checked, as
        ' under SortKey.None, ascending is used.
        If itmSortDescending.Checked Then
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DescriptionDescending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer)
        Else
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DescriptionAscending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer)
        End If

        ' The sort key is stored on the user, so every open file is marked modified for the change
        ' to be written on the next save.
        For Each vaultFile As File.VaultFile In File.Files
            vaultFile.Modified = True
        Next
    End Sub

    Private Sub itmSortKeyDateCreated_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSortKeyDateCreated.Click
        If itmSortDescending.Checked Then
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DateCreatedDescending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDateCreatedDescendingComparer)
        Else
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DateCreatedAscending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDateCreatedAscendingComparer)
        End If


        For Each vaultFile As File.VaultFile In File.Files
            vaultFile.Modified = True
        Next
    End Sub

    Private Sub itmSortKeyDateModified_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSortKeyDateModified.Click
        If itmSortDescending.Checked Then
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DateModifiedDescending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDateModifiedDescendingComparer)
        Else
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DateModifiedAscending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDateModifiedAscendingComparer)
        End If

        For Each vaultFile As File.VaultFile In File.Files
            vaultFile.Modified = True
        Next
    End Sub

    Private Sub itmSortAscending_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSortAscending.Click
        ' When the date-created item is not checked and neither is date-modified, whether
        ' description is checked or no key is set, description is used.
        If itmSortKeyDateCreated.Checked Then
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DateCreatedAscending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDateCreatedAscendingComparer)
        ElseIf itmSortKeyDateModified.Checked Then
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DateModifiedAscending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDateModifiedAscendingComparer)
        Else
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DescriptionAscending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer)
        End If

        For Each vaultFile As File.VaultFile In File.Files
            vaultFile.Modified = True
        Next
    End Sub

    Private Sub itmSortDescending_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSortDescending.Click
        ' The same column choice as for ascending, with description as the fallback.
        If itmSortKeyDateCreated.Checked Then
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DateCreatedDescending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDateCreatedDescendingComparer)
        ElseIf itmSortKeyDateModified.Checked Then
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DateModifiedDescending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDateModifiedDescendingComparer)
        Else
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DescriptionDescending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer)
        End If

        For Each vaultFile As File.VaultFile In File.Files
            vaultFile.Modified = True
        Next
    End Sub

    Private Sub itmStatusBarSecurityOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmStatusBarSecurityOptions.Click
        Options.ShowOptionsDialog(frmOptions.OptionsTabs.Security)
    End Sub

    Private Sub itmOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmOptions.Click
        ' The starting cursor shows while the options dialog loads and is reset once the modal
        ' dialog closes.
        Me.Cursor = Cursors.AppStarting
        Options.ShowOptionsDialog(frmOptions.OptionsTabs.General)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub itmWipeKeyIV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmWipeKeyIV.Click
        ' Wiping the keys raises ApplicationLocked, which updates the window.
        If Not Users.CurrentUser Is Nothing Then Marshal.Security.WipeKeyIV(Users.CurrentUser)
    End Sub

    ''' <summary>
    ''' Also handles a click on the status bar's lock button, which locks an
    ''' unlocked application and asks for the password to unlock a locked one.
    ''' </summary>
    Private Sub itmStatusBarLockApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmStatusBarLockApplication.Click, btnApplicationLockStatus.ButtonClick
        ' Without a logged-on user there are no keys to lock or unlock.
        If Users.CurrentUser Is Nothing Then Return

        ' The same command toggles: locked leads to a key check, unlocked leads to wiping the
        ' keys.
        If Marshal.Security.IsApplicationLocked Then
            ' A successful check raises ApplicationUnlocked.
            SyncLock Users.CurrentUser
                Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False)
            End SyncLock
        Else
            Marshal.Security.WipeKeyIV(Users.CurrentUser)
        End If
    End Sub

    ''' <summary>
    ''' Changes the current user's name, password and security code. The present password is asked
    ''' for first and filled into the dialog together with the name and code. The open files are
    ''' marked modified, because saving writes the current user into each of them.
    ''' </summary>
    Private Sub itmChangePasswordCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmChangePasswordCode.Click
        ' Needs a logged-on user, whose keys are checked inside the lock below.
        If Users.CurrentUser Is Nothing Then Return

        Me.Cursor = Cursors.AppStarting

        SyncLock Users.CurrentUser
            ' Start empty; the check below fills them with the user's present password and code
            ' when it succeeds.
            Dim password As String = String.Empty
            Dim code As String = String.Empty
            ' If the check fails or is cancelled, no dialog is shown and nothing changes.
            If Marshal.Security.CheckKeysForPasswordChange(Users.CurrentUser, password, code) Then
                Dim form As New frmNewUser(frmNewUser.ModeType.Normal, False)
                With form
                    .NewUserControl.Username = Users.CurrentUser.Name
                    .NewUserControl.Password = password
                    .NewUserControl.SecurityCode = code

                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The password and code are always applied after OK, even when the user
                        ' left them unchanged.
                        Users.CurrentUser.ChangePasswordCode(.NewUserControl.Password, .NewUserControl.SecurityCode)
                        ' An ordinal comparison, so a change in letter case alone counts as a
                        ' rename and updates the name's time stamp.
                        If String.Compare(.NewUserControl.Username, Users.CurrentUser.Name, StringComparison.Ordinal) <> 0 Then
                            Users.CurrentUser.Name = .NewUserControl.Username
                            ' ToFileTime stores the local time as a Windows file time, the count
                            ' of 100-nanosecond intervals since 1601 UTC.
                            Users.CurrentUser.NameLastModified = Date.Now.ToFileTime
                        End If

                        For Each vaultFile As File.VaultFile In File.Files
                            vaultFile.Modified = True
                        Next
                    End If

                    ' The dialog is disposed whether it returned OK or not, still inside the lock.
                    .Dispose()
                End With
            End If
        End SyncLock

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the users of the open files; new and imported users go into the current file.
    ''' </summary>
    Private Sub itmManageUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmManageUsers.Click
        ' The users dialog needs a current file as the destination for new and imported users.
        If File.CurrentFile Is Nothing Then Return

        Me.Cursor = Cursors.AppStarting

        Dim form As New frmSelectUser
        form.DefaultFile = File.CurrentFile
        form.ShowDialog()
        form.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub OpenMfuFile(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The menu item's Tag holds the file's full path, set when the item was built in
        ' headFile_DropDownOpening.
        OpenVaultFile(CStr(CType(sender, ToolStripMenuItem).Tag))
    End Sub

    ''' <summary>
    ''' Lists the recent files, as the start page orders them, under Recent Files. The placeholder
    ''' stays the only entry when there are none.
    ''' </summary>
    Private Sub headFile_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles headFile.DropDownOpening
        For Each mfuFile As File.MfuFiles.MfuFile In File.MfuFiles.GetMfuFiles()
            ' A single & in menu text marks a keyboard mnemonic, so each one in the path is
            ' doubled to show it literally; for example, a folder named A&B shows as A&B, not AB
            ' with an underlined B. The last argument stores the unchanged path in the item's Tag.
            Dim item As New ToolStripMenuItemEx(mfuFile.Path.Replace("&", "&&"), Nothing, AddressOf OpenMfuFile, String.Empty, mfuFile.Path)
            itmOpenMfuFile.DropDownItems.Add(item)
        Next
        ' A count of 1 means the placeholder is the only entry, so it is shown; once any recent
        ' file is added, it is hidden.
        itmMfuFilePlaceholder.Visible = (itmOpenMfuFile.DropDownItems.Count = 1)
    End Sub

    ''' <summary>
    ''' The recent-file items are built again on every opening, so they are removed when the menu
    ''' closes. The placeholder stays.
    ''' </summary>
    Private Sub headFile_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles headFile.DropDownClosed
        ' Walking backwards lets items be removed by index without skipping the one that moves
        ' into the freed slot.
        For i As Integer = itmOpenMfuFile.DropDownItems.Count - 1 To 0 Step -1
            Dim item As ToolStripItem = itmOpenMfuFile.DropDownItems(i)
            If Not item Is itmMfuFilePlaceholder Then
                itmOpenMfuFile.DropDownItems.Remove(item)
                item.Dispose()
            End If
        Next
    End Sub

    Private Sub DragContextMenu_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles DragContextMenu.Closed
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Unmasking may require the password when the user has asked for that; masking never does. The
    ''' menu check mark and the user's setting are changed together, so they stay in step. A failed
    ''' check leaves both unchanged, and with no logged-on user nothing happens.
    ''' </summary>
    Private Sub ToggleMaskSensitiveFields()
        If Not Users.CurrentUser Is Nothing Then
            If Users.CurrentUser.MaskSensitiveFields Then
                If Users.CurrentUser.RequireAuthenticationUnmaskSensitiveFields Then
                    If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, True) Then
                        Return
                    End If
                End If

                itmMaskSensitiveFields.Checked = False
                Users.CurrentUser.MaskSensitiveFields = False
            Else
                itmMaskSensitiveFields.Checked = True
                Users.CurrentUser.MaskSensitiveFields = True
            End If
        End If
    End Sub
#End Region

#Region "Event handlers"
    Private Sub itmMaskPasswordField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmMaskSensitiveFields.Click
        ToggleMaskSensitiveFields()
    End Sub

    Private Sub itmThrowException_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmThrowException.Click
        ' Asks for confirmation before raising an unhandled exception on purpose; No is the
        ' default button.
        If MsgBox("This will cause Password Vault to crash. Are you sure you want to continue?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, "Throw Unhandled Exception") = MsgBoxResult.Yes Then
            Throw New Exception("An exception was thrown by the user.")
        End If
    End Sub

    Private Sub itmShowExpiredPasswords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmShowExpiredPasswords.Click
        ' The shared expired-passwords window refreshes its list before it is shown.
        UI.ExpiredPasswordsNotification.ShowWindow()
    End Sub

    Private Sub BreakExecutionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BreakExecutionToolStripMenuItem.Click
        ' Breaks into the debugger when one is attached; without one, Windows may offer to attach
        ' a debugger.
        Debugger.Break()
    End Sub

    ''' <summary>
    ''' Reports the control ID of the window under the mouse pointer five seconds after the message
    ''' is closed, which leaves time to point at a control in another program's dialog box.
    ''' </summary>
    Private Sub GetDialogControlIdToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetDialogControlIdToolStripMenuItem.Click
        If MsgBox("Point at the dialog box control within five seconds after closing this message.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Get Dialog Control ID") = MsgBoxResult.Ok Then
            ' The five seconds give the user time to move the pointer over a control in another
            ' window.
            Threading.Thread.Sleep(5000)

            Dim handle As IntPtr = Win32.WindowFromPoint(Cursor.Position)
            ' A 256-character buffer for GetClassName, which writes at most the given capacity,
            ' truncating longer class names.
            Dim className As New System.Text.StringBuilder(256)
            Win32.GetClassName(handle, className, className.Capacity)

            ' GetDlgCtrlID returns 0 for a top-level window or when the window has no control ID.
            MsgBox("Control ID: " & Win32.GetDlgCtrlID(handle).ToString & vbCrLf & "Class: " & className.ToString, MsgBoxStyle.Information, "Get Dialog Control ID")
        End If
    End Sub

    Private Sub itmShowSpecialFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmShowSpecialFolders.Click
        Dim folders As New System.Text.StringBuilder
        ' Every SpecialFolder value is listed; GetFolderPath returns an empty string for folders
        ' that do not exist on this system, and values that share a number can print the same name
        ' twice.
        For Each folder As Environment.SpecialFolder In [Enum].GetValues(GetType(Environment.SpecialFolder))
            folders.AppendLine(folder.ToString & ": " & Environment.GetFolderPath(folder))
        Next
        MsgBox(folders.ToString, MsgBoxStyle.Information, "Special Folder Locations")
    End Sub

    Private Sub itmShowOperatingSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmShowOperatingSystem.Click
        MsgBox(Version.OperatingSystem.WindowsVersion.ToString & " " & Version.OperatingSystem.Version.ToString & If(Version.OperatingSystem.Is64BitWindows, " (64-bit)", " (32-bit)"), MsgBoxStyle.Information, "Operating System Version")
    End Sub
#End Region

    ''' <summary>
    ''' The dialog opens on the file's present name and folder. The chosen folder is remembered for
    ''' later dialogs, and the list is rebuilt after the dialog's OK whether the save succeeded or
    ''' failed.
    ''' </summary>
    Private Sub SaveVaultFileAs(ByVal vaultFile As File.VaultFile)
        Me.Cursor = Cursors.AppStarting
        Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
        Using dialog As New SaveFileDialog
            With dialog
                .DefaultExt = "pvf"
                .FileName = IO.Path.GetFileName(vaultFile.Path)
                .Filter = sm.GetString("FileDialogPasswordVaultFileFilter")
                .InitialDirectory = IO.Path.GetDirectoryName(vaultFile.Path)
                .Title = sm.GetString("SaveVaultFileAsDialogTitle")
            End With

            If dialog.ShowDialog = DialogResult.OK Then
                ' Remembered before the save, so a failed save still updates the starting folder.
                Zalnezo.Options.UserOptions.InitialDirectory = IO.Path.GetDirectoryName(dialog.FileName)

                Try
                    vaultFile.SaveAs(dialog.FileName)
                Catch ex As Exception
                    MessageBox.Show(Strings.GetString("SaveVaultFileErrorMessage").Replace("{0}", ex.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                ' The file's path and name may have changed, so the list is rebuilt with the
                ' selection kept.
                RefreshListRetainSelection(Users.CurrentUser, False, True)
            End If
        End Using

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub itmSaveVaultFileAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSaveVaultFileAs.Click
        If Not File.CurrentFile Is Nothing Then
            SaveVaultFileAs(File.CurrentFile)
        End If
    End Sub

    ''' <summary>
    ''' Saves the file. When another program has changed it on disk, the user is first offered to
    ''' merge those changes or to overwrite them.
    ''' </summary>
    Private Sub SaveVaultFile(ByVal vaultFile As File.VaultFile)
        ' Cursor, status text and icon are set before the save and cleared afterwards even if it
        ' fails, since both catch blocks only show a message.
        Me.Cursor = Cursors.AppStarting
        BeginSetStatus(Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "SaveVaultFileStatus").Replace("{0}", vaultFile.Name))
        lblStatus.Image = My.Resources.save_16_16_16M

        Try
            ' Saving goes through the check for changes made on disk by another program instead of
            ' writing the file directly.
            File.FileOperations.AskSaveExternalChanges(vaultFile, False)
        Catch ex As UnauthorizedAccessException
            ' A read-only or locked vault file cannot be written.
            MessageBox.Show(Strings.GetString("SaveVaultFileReadOnlyFileMessage").Replace("{0}", vaultFile.Name), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            MessageBox.Show(Strings.GetString("SaveVaultFileErrorMessage").Replace("{0}", ex.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Cleared in the reverse order of setting: icon first, then the status begun above.
        lblStatus.Image = Nothing
        EndSetStatus()

        ' A merge with the changes on disk can add or change items, so the list is rebuilt.
        RefreshListRetainSelection(Users.CurrentUser, False, True)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub itmSaveVaultFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSaveVaultFile.Click, btnSaveVaultFile.Click
        If Not File.CurrentFile Is Nothing Then
            SaveVaultFile(File.CurrentFile)
        End If
    End Sub

    ''' <summary>
    ''' Creates a vault file at a path the user picks, for a new user who becomes the current user.
    ''' The open files are closed first, after the save prompt. The new file is marked modified and
    ''' is written by the first save.
    ''' </summary>
    Private Sub NewVaultFile()
        ' If the user cancels the save prompt for the open files, no dialog is shown.
        If Not File.FileOperations.AskSave(Nothing) Then Return

        Me.Cursor = Cursors.AppStarting
        Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
        Using dialog As New SaveFileDialog
            With dialog
                .DefaultExt = "pvf"
                .Filter = sm.GetString("FileDialogPasswordVaultFileFilter")
                .InitialDirectory = Zalnezo.Options.UserOptions.InitialDirectory
                .Title = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "NewVaultFileDialogTitle")
            End With

            ' Cancelling the file dialog or the new-user dialog leaves no new file created.
            If dialog.ShowDialog = DialogResult.OK Then
                Zalnezo.Options.UserOptions.InitialDirectory = IO.Path.GetDirectoryName(dialog.FileName)

                ' The open files are closed for the new one, so a name used in them may be taken.
                Dim form As New frmNewUser(frmNewUser.ModeType.Normal, False)
                If form.ShowDialog() = DialogResult.OK Then
                    ' The user is built from the three values entered in the dialog.
                    Dim user As New Users.User(form.NewUserControl.Username, form.NewUserControl.Password, form.NewUserControl.SecurityCode)
                    File.FileOperations.NewVaultFile(dialog.FileName, user, False)
                    ' Users.CurrentUser is read after NewVaultFile has run, so the list is built
                    ' for the new user.
                    RefreshList(Users.CurrentUser, False, True)
                End If
                ' The user dialog is disposed whether or not it returned OK.
                form.Dispose()
            End If
        End Using

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub itmNewVaultFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmNewVaultFile.Click, btnNewVaultFile.Click
        NewVaultFile()
    End Sub

    ''' <summary>
    ''' Asks for a vault file and opens it.
    ''' </summary>
    Private Sub OpenVaultFile()
        ' The chosen folder becomes the starting folder for later file dialogs before the file is
        ' opened, so it is kept even if opening fails.
        Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
        Using dialog As New OpenFileDialog
            With dialog
                .DefaultExt = "pvf"
                .Filter = sm.GetString("FileDialogPasswordVaultFileFilter")
                .InitialDirectory = Zalnezo.Options.UserOptions.InitialDirectory
                .Title = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "OpenVaultFileDialogTitle")
            End With

            If dialog.ShowDialog = DialogResult.OK Then
                Zalnezo.Options.UserOptions.InitialDirectory = IO.Path.GetDirectoryName(dialog.FileName)
                OpenVaultFile(dialog.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Opens a vault file in place of the open ones, after the save prompt. The window follows the
    ''' opening through FileOpening, FileOpenProgress, FileOpened and FileOpenCancelled.
    ''' </summary>
    Private Sub OpenVaultFile(ByVal path As String)
        ' Declining the save prompt cancels the open.
        If Not File.FileOperations.AskSave(Nothing) Then Return

        Try
            ' Errors from opening are shown with the exception's message; the files already open
            ' are left to the file operations.
            File.FileOperations.Open(path, False)
        Catch ex As Exception
            Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
            MsgBox(sm.GetString("OpenVaultFileErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    Private Sub itmOpenVaultFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmOpenVaultFile.Click, btnOpenVaultFile.Click
        OpenVaultFile()
    End Sub

    ''' <summary>
    ''' Adapter for the file detail panel's reload request, which names the file to reload.
    ''' </summary>
    Private Sub ReloadVaultFile(ByVal sender As Object, ByVal e As pnlFileDetail.ReloadFileEventArgs)
        ReloadVaultFile(e.File)
    End Sub

    ''' <summary>
    ''' Reads the file again from disk after another program changed it. Unsaved changes are
    ''' offered for saving first, which also offers to merge them with the changes on disk. A
    ''' reload does not count as another use of the file in the recent files.
    ''' </summary>
    Private Sub ReloadVaultFile(ByVal vaultFile As File.VaultFile)
        ' File.CurrentFile may be Nothing when the menu command calls this.
        If vaultFile Is Nothing Then Return
        If Not File.FileOperations.AskSave(vaultFile) Then Return

        Try
            File.FileOperations.Open(vaultFile.Path, False, False)
        Catch ex As Exception
            Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
            MsgBox(sm.GetString("OpenVaultFileErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    Private Sub itmReloadVaultFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmReloadVaultFile.Click
        ReloadVaultFile(File.CurrentFile)
    End Sub

    ''' <summary>
    ''' Closing the last file logs the user off, as closing the last window does, and the start
    ''' page is shown again.
    ''' </summary>
    Private Sub itmCloseVaultFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmCloseVaultFile.Click
        ' Closing needs a current file and a save prompt that was not cancelled.
        If File.CurrentFile Is Nothing Then Return
        If Not File.FileOperations.AskSave(File.CurrentFile) Then Return

        File.FileOperations.Close(File.CurrentFile)
        ' With no files left, the current user is cleared, so the refresh below runs with Nothing.
        If File.Files.Count = 0 Then Users.CurrentUser = Nothing

        RefreshList(Users.CurrentUser, False, True)
    End Sub

    Private Sub itmBackUpVaultFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmBackUpVaultFile.Click
        ' Needs a current file to back up.
        If File.CurrentFile Is Nothing Then Return

        ' The backup asks for a folder when none is set and reports its own errors.
        Me.Cursor = Cursors.AppStarting
        File.BackupOperations.Backup(File.CurrentFile, File.BackupOperations.BackupRegistry.BackupDescription.ManualBackup, True)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub itmViewBackups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmViewBackups.Click
        If File.CurrentFile Is Nothing Then Return

        Me.Cursor = Cursors.AppStarting

        ' The backups are listed from the registry in the file's backup folder.
        Dim backupDir As String = String.Empty
        ' An empty folder is passed when the file has no backup settings.
        If Not File.CurrentFile.BackupParams Is Nothing Then backupDir = File.CurrentFile.BackupParams.BackupDir

        Dim form As New frmRestoreBackup(File.CurrentFile.Path, backupDir)
        form.ShowDialog()
        form.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Merges another vault file into the current one and writes the merged result to that other
    ''' file. Conflicts are shown for the user to settle while the files are merged.
    ''' </summary>
    Private Sub itmSyncVaultFileExternalFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSyncVaultFileExternalFile.Click
        ' Syncing needs both a current file and a logged-on user, whose keys the sync uses.
        If File.CurrentFile Is Nothing OrElse Users.CurrentUser Is Nothing Then Return

        Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
        Using dialog As New OpenFileDialog
            With dialog
                .DefaultExt = "pvf"
                .Filter = sm.GetString("FileDialogPasswordVaultFileFilter")
                .InitialDirectory = Zalnezo.Options.UserOptions.InitialDirectory
                .Title = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "SyncVaultFileDialogTitle")
            End With

            If dialog.ShowDialog = DialogResult.OK Then
                Zalnezo.Options.UserOptions.InitialDirectory = IO.Path.GetDirectoryName(dialog.FileName)

                ' The wait cursor shows for the whole merge, which can take time and may stop for
                ' conflicts.
                Me.Cursor = Cursors.WaitCursor
                BeginSetStatus(Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "SyncVaultFileStatus").Replace("{0}", File.CurrentFile.Name))

                Try
                    ' The results are reported as when changes on disk are merged before a save;
                    ' a file over the trial limits is refused without a message.
                    Select Case File.FileOperations.SyncFiles.SyncMergeFileInFilePrimary(File.CurrentFile, dialog.FileName, Users.CurrentUser)
                        ' Cancelled is reported as the authentication message, so it covers a key
                        ' check the user did not pass.
                        Case File.FileOperations.SyncFiles.SyncFilesResult.Cancelled
                            MsgBox(sm.GetString("SyncVaultFileAuthenticationRequiredMessage"), MsgBoxStyle.Critical, Application.ProductName)
                        Case File.FileOperations.SyncFiles.SyncFilesResult.UnsupportedVaultFile
                            MsgBox(sm.GetString("SyncVaultFileUnsupportedFileMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                        Case File.FileOperations.SyncFiles.SyncFilesResult.AccessDenied
                            MsgBox(sm.GetString("SyncVaultFileAccessDeniedMessage"), MsgBoxStyle.Critical, Application.ProductName)
                        ' File errors and unknown errors share one message without details.
                        Case File.FileOperations.SyncFiles.SyncFilesResult.FileError, File.FileOperations.SyncFiles.SyncFilesResult.UnknownError
                            MsgBox(sm.GetString("SyncVaultFileNoDetailsErrorMessage"), MsgBoxStyle.Critical, Application.ProductName)
                    End Select
                Catch ex As Exception
                    MsgBox(sm.GetString("SyncVaultFileNoDetailsErrorMessage"), MsgBoxStyle.Critical, Application.ProductName)
                End Try

                ' Status and list are reset whether the sync succeeded, failed or threw, since the
                ' exception is caught above.
                EndSetStatus()
                RefreshListRetainSelection(Users.CurrentUser, False, True)
                Me.Cursor = Cursors.Default
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Closing the last main window asks to save and closes the files in FormClosing, and brings
    ''' UI.LoadedContexts to zero, which ends the message loop. modMain then runs
    ''' ApplicationShutdown, which saves the options unless /nosettings was given.
    ''' </summary>
    Private Sub itmExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmExit.Click
        ' Close raises the FormClosing handling, so the save prompt runs there and not here.
        Me.Close()
    End Sub


    Private Sub itmFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmFind.Click
        ' Opens the find dialog with an empty query.
        AdvancedFind("")
    End Sub

    ''' <summary>
    ''' The find dialog fills SearchProvider. On OK, the list is rebuilt in search-results mode and
    ''' the results header is shown; on cancel, the list is left as it was.
    ''' </summary>
    Private Sub AdvancedFind(Optional ByVal query As String = "")
        Me.Cursor = Cursors.AppStarting

        Dim find As New frmFind(Me.SearchProvider, query)
        If find.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SearchResultsHeader.Show()
            RefreshListRetainSelection(Users.CurrentUser, True, True)

            ' GetNodeCount(False) counts root nodes only. The first result is selected unless a
            ' record is already selected, so a selection that survived the rebuild is kept.
            If TreeView.GetNodeCount(False) > 0 AndAlso (TreeView.SelectedNode Is Nothing OrElse TreeView.SelectedNode.Tag Is Nothing OrElse Not TypeOf TreeView.SelectedNode.Tag Is List.ListItem.Record) Then SelectFirstSearchResult()
        End If

        find.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

#Region "Event handlers"
#Region "Instant search"
    Private Sub InstantSearchQueryChanged(ByVal sender As Object, ByVal e As Zalnezo.InstantSearchBox.SearchQueryChangedEventArgs)
        ' An empty query leaves search mode and rebuilds the full list.
        If e.Query.Length > 0 Then
            SearchProvider.InstantSearch(e.Query)
            SearchResultsHeader.Show()

            ' Pruning only removes nodes, so this path depends on the new results being a subset
            ' of those already shown; any other query rebuilds the list from the results.
            If e.NarrowingQuery Then
                NarrowInstantSearchResults()
            Else
                RefreshListRetainSelection(Users.CurrentUser, True, False)
            End If

            ' The same rule as in AdvancedFind: keep a selected record, otherwise select the first
            ' result.
            If TreeView.GetNodeCount(False) > 0 AndAlso (TreeView.SelectedNode Is Nothing OrElse TreeView.SelectedNode.Tag Is Nothing OrElse Not TypeOf TreeView.SelectedNode.Tag Is List.ListItem.Record) Then SelectFirstSearchResult()
        Else
            RefreshListRetainSelection(Users.CurrentUser, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Prunes the current tree to the latest search results without rebuilding it. A first pass
    ''' removes record nodes not in the results; a second pass removes groups and files left with no
    ''' records. If nothing remains, the detail pane is emptied and the tree shows the empty-results
    ''' message.
    ''' </summary>
    Private Sub NarrowInstantSearchResults()
        ' Without results there is nothing to compare against, so the tree is left as it is.
        If SearchProvider.SearchResults Is Nothing Then Return

        SetStatus(Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "InstantSearchWorkingStatus"))
        ' The handler is detached around ExpandAll so that expanding every node does not run
        ' TreeView_AfterExpand for each one; it is attached again straight after.
        RemoveHandler TreeView.AfterExpand, AddressOf TreeView_AfterExpand
        ' Expanding everything makes every node visible, so the NextVisibleNode walks below reach
        ' the whole tree.
        TreeView.ExpandAll()
        AddHandler TreeView.AfterExpand, AddressOf TreeView_AfterExpand

        Dim node As TreeNode = Nothing
        If TreeView.Nodes.Count > 0 Then node = TreeView.Nodes(0)

        ' First pass: records that are not in the results are removed; groups, files and untagged
        ' nodes are skipped over.
        Do Until node Is Nothing
            If node.Tag Is Nothing Then
                node = node.NextVisibleNode
            ElseIf TypeOf node.Tag Is List.ListItem.Record Then
                If SearchProvider.SearchResults.Contains(CType(node.Tag, List.ListItem.Record)) Then
                    node = node.NextVisibleNode
                Else
                    Dim nodeToDelete As TreeNode = node

                    ' The next node is taken before the removal, while the node is still in the
                    ' tree and its neighbours can be reached.
                    node = node.NextVisibleNode

                    ' The selection is cleared first; the caller then selects the first result
                    ' because no record is selected.
                    If TreeView.SelectedNode Is nodeToDelete Then TreeView.SelectedNode = Nothing

                    If nodeToDelete.Parent Is Nothing Then
                        TreeView.Nodes.Remove(nodeToDelete)
                    Else
                        nodeToDelete.Parent.Nodes.Remove(nodeToDelete)
                    End If
                End If
            Else
                node = node.NextVisibleNode
            End If
        Loop

        ' Second pass, from the top again. If the tree is already empty, node is still Nothing
        ' from the end of the first loop and the pass is skipped.
        If TreeView.Nodes.Count > 0 Then node = TreeView.Nodes(0)

        Do Until node Is Nothing
            If node.Tag Is Nothing Then
                node = node.NextVisibleNode
            ElseIf TypeOf node.Tag Is List.ListItem.Group OrElse TypeOf node.Tag Is File.VaultFile Then
                ' Counts records in nested groups too, so a group holding only an empty subgroup
                ' counts as 0 and is removed with it.
                If GetTreeNodeRecordCount(node) = 0 Then
                    Dim nodeToDelete As TreeNode = node

                    ' Steps past the node's children, which are removed with it.
                    Do While node.NextNode Is Nothing AndAlso node.Parent IsNot Nothing
                        node = node.Parent
                    Loop
                    ' Example: an empty group that is the last child of its file climbs to the
                    ' file and continues with the file's next sibling; if the file has none
                    ' either, node becomes Nothing and the pass ends.
                    node = node.NextNode

                    If nodeToDelete.Parent Is Nothing Then
                        TreeView.Nodes.Remove(nodeToDelete)
                    Else
                        nodeToDelete.Parent.Nodes.Remove(nodeToDelete)
                    End If
                Else
                    node = node.NextVisibleNode
                End If
            Else
                node = node.NextVisibleNode
            End If
        Loop

        ' Brings a selection that survived the pruning back into view after the changes to the
        ' tree.
        If Not TreeView.SelectedNode Is Nothing Then TreeView.SelectedNode.EnsureVisible()

        If TreeView.Nodes.Count = 0 Then
            DisplayDetail(DisplayMode.Empty, Nothing)
            TreeView.DisplayMessage = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "SearchResultsEmptyMessage")
        End If
    End Sub

    ''' <summary>
    ''' Counts the records under a group or file node, going down through nested groups. It returns
    ''' -1 for Nothing, an untagged node or any other kind of node; the recursion only visits
    ''' groups, so the sum never adds a -1. Example: a file holding a group with two passwords and
    ''' one empty group gives 2.
    ''' </summary>
    Private Function GetTreeNodeRecordCount(ByVal node As TreeNode) As Integer
        If node Is Nothing Then Return -1
        If node.Tag Is Nothing Then Return -1
        If Not TypeOf node.Tag Is List.ListItem.Group AndAlso Not TypeOf node.Tag Is File.VaultFile Then Return -1

        Dim count As Integer
        ' Children with no Tag, and vault-file nodes below this one, add nothing.
        For Each child As TreeNode In node.Nodes
            If Not child.Tag Is Nothing Then
                If TypeOf child.Tag Is List.ListItem.Group Then
                    count += GetTreeNodeRecordCount(child)
                ElseIf TypeOf child.Tag Is List.ListItem.Record Then
                    count += 1
                End If
            End If
        Next child
        Return count
    End Function

    ''' <summary>
    ''' Clears the box, returns focus to the tree and rebuilds the full list, leaving search mode.
    ''' </summary>
    Private Sub InstantSearchCancelled()
        InstantSearchBox.InstantSearchBox.Clear()
        TreeView.Focus()
        RefreshListRetainSelection(Users.CurrentUser, False, True)
    End Sub

    Private Sub InstantSearchAdvancedFindRequested(ByVal query As String)
        AdvancedFind(query)
    End Sub

    ''' <summary>
    ''' Moves the selection down through the visible nodes; from the last visible node it wraps to
    ''' the first root node, and with no selection it starts at the first root node.
    ''' </summary>
    Private Sub InstantSearchDownArrowPressed()
        If TreeView.SelectedNode Is Nothing Then
            If TreeView.GetNodeCount(False) > 0 Then TreeView.SelectedNode = TreeView.Nodes(0)
        Else
            If TreeView.SelectedNode.NextVisibleNode Is Nothing Then
                TreeView.SelectedNode = TreeView.Nodes(0)
            Else
                TreeView.SelectedNode = TreeView.SelectedNode.NextVisibleNode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection up; from the top it wraps to the bottom. The bottom node is found by
    ''' following LastNode from the last root node until a node has no children; for example, a last
    ''' file whose last group holds p1 and p2 gives p2.
    ''' </summary>
    Private Sub InstantSearchUpArrowPressed()
        If TreeView.SelectedNode Is Nothing Then
            If TreeView.GetNodeCount(False) > 0 Then
                Dim lastNode As TreeNode = TreeView.Nodes(TreeView.GetNodeCount(False) - 1)
                Do Until lastNode.LastNode Is Nothing
                    lastNode = lastNode.LastNode
                Loop
                TreeView.SelectedNode = lastNode
            End If
        Else
            If TreeView.SelectedNode.PrevVisibleNode Is Nothing Then
                Dim lastNode As TreeNode = TreeView.Nodes(TreeView.GetNodeCount(False) - 1)
                Do Until lastNode.LastNode Is Nothing
                    lastNode = lastNode.LastNode
                Loop
                TreeView.SelectedNode = lastNode
            Else
                TreeView.SelectedNode = TreeView.SelectedNode.PrevVisibleNode
            End If
        End If
    End Sub

    ''' <summary>
    ''' The box can be placed elsewhere; it is focused only when it sits on the main toolbar,
    ''' otherwise the user is told it is hidden.
    ''' </summary>
    Private Sub itmInstantSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmInstantSearch.Click
        If InstantSearchBox.Placement = ToolStripItemPlacement.Main Then
            InstantSearchBox.InstantSearchBox.FocusForSearch()
        Else
            MessageBox.Show(Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "InstantSearchBoxHiddenMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Cancelling from the results header ends the search in the same way as cancelling from the
    ''' search box.
    ''' </summary>
    Private Sub SearchResultsHeader_SearchCancelled() Handles SearchResultsHeader.SearchCancelled
        InstantSearchCancelled()
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Walks the visible nodes from the top and selects the first record that is in the search
    ''' results, scrolling it into view. Records under collapsed nodes are not reached. The guard on
    ''' the root count makes sure the first node exists before the loop reads it.
    ''' </summary>
    Private Sub SelectFirstSearchResult()
        If TreeView.Nodes.Count > 0 AndAlso Not SearchProvider.SearchResults Is Nothing AndAlso SearchProvider.SearchResults.Count > 0 Then
            Dim currentNode As TreeNode = TreeView.Nodes(0)

            Do
                If Not currentNode.Tag Is Nothing AndAlso TypeOf currentNode.Tag Is List.ListItem.Record AndAlso SearchProvider.SearchResults.Contains(CType(currentNode.Tag, List.ListItem.Record)) Then
                    TreeView.SelectedNode = currentNode
                    currentNode.EnsureVisible()
                    Exit Do
                End If

                currentNode = currentNode.NextVisibleNode
            Loop Until currentNode Is Nothing
        End If
    End Sub

#End Region

#Region "Event handlers"
    Private Sub itmGeneratePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmGeneratePassword.Click
        Me.Cursor = Cursors.AppStarting

        ' The generator opens in its standalone mode, not as part of editing a record.
        Dim generator As New frmPasswordGenerator(frmPasswordGenerator.Modes.Standalone)
        generator.ShowDialog()
        generator.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub itmProductKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmProductKey.Click
        Me.Cursor = Cursors.AppStarting

        Dim form As New frmProductKey

        With form
            .ShowIcon = False
            .ShowInTaskbar = False
            .StartPosition = FormStartPosition.CenterParent

            ' Menu items change only when a key was accepted while the release is a trial.
            Dim result As DialogResult = form.ShowDialog
            If result = Windows.Forms.DialogResult.OK AndAlso Version.Release = Version.ReleaseType.Trial Then
                'A valid product key was entered and the product version is trial: remove product key and purchase menu items.
                Version.Release = Version.ReleaseType.RTM
                Version.TrialMode = False

                ' The separator is removed along with the items it set apart.
                headHelp.DropDownItems.Remove(sepProductKey)
                headHelp.DropDownItems.Remove(itmProductKey)

                headHelp.DropDownItems.Remove(itmPurchase)
            End If

            ' The form is disposed whether or not a key was accepted.
            .Dispose()
        End With

        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Methods"
    Private Sub ImportExport()
        Me.Cursor = Cursors.AppStarting

        ' The list is rebuilt only when the wizard finishes with OK.
        Dim form As New frmImportExportWizard

        If form.ShowDialog = DialogResult.OK Then
            RefreshListRetainSelection(Users.CurrentUser, False, True)
        End If

        form.Dispose()

        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Event handlers"
    Private Sub itmImportExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmImportExport.Click
        ImportExport()
    End Sub
#End Region

#Region "Methods"
    Private Sub Print()
        ' Without an installed printer, a warning is shown and no print dialog opens.
        If PrinterSettings.InstalledPrinters.Count = 0 Then
            Dim rm As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            MsgBox(rm.GetString("NoPrintersInstalledMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
            Return
        End If

        Me.Cursor = Cursors.AppStarting

        ' Strings for this window, used for the printing status text.
        Dim sm As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
        ' Kept outside the inner Try so the Finally can dispose it whether creating, showing or
        ' printing failed.
        Dim dialog As frmPrint = Nothing

        Try

            Try
                ' The shared print document goes to the dialog, so the settings chosen there apply
                ' to the Print call below.
                dialog = New frmPrint(Printing.Document)

                ' The user object is locked for the dialog and the print, as for other commands
                ' that read record data.
                SyncLock Users.CurrentUser
                    If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.UseWaitCursor = True

                        BeginSetStatus(sm.GetString("PrintVaultFileStatus"))
                        lblStatus.Image = My.Resources.Resources.printer_16_16_16M
                        ' Repaints now so the status text, icon and wait cursor show before Print
                        ' blocks the window.
                        Me.Refresh()

                        Printing.Document.Print()
                    End If
                End SyncLock
            Catch ex As Exception
                Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

                MsgBox(rm.GetString("PrintDialogErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
            End Try

        Finally
            If Not dialog Is Nothing Then dialog.Dispose()
        End Try

        ' Status, icon and cursors are reset whether the print ran, was cancelled or failed.
        lblStatus.Image = Nothing
        EndSetStatus()

        Me.UseWaitCursor = False

        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Event handlers"
    Private Sub itmPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmPrint.Click
        Print()
    End Sub

    Private Sub itmPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmPurchase.Click
        ' Opens the purchase web page; if the start fails, the error message is shown with the
        ' exception's text.
        Try
            System.Diagnostics.Process.Start("http://www.productsite.example/go.aspx?id=2&from=client")
        Catch ex As Exception
            Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            MsgBox(sm.GetString("LaunchExternalUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    Private Sub itmFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmFeedback.Click, lnkStatusBarSendFeedback.Click
        ' Also opened from the status bar's feedback link.
        Dim form As New frmFeedback
        form.ShowDialog()
        form.Dispose()
    End Sub

    Private Sub itmAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmAbout.Click
        Dim form As New frmAbout
        form.ShowDialog()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Also serves the first item of the information bar's menu. A verified update is installed by
    ''' restarting, as in the update dialog; an update found in the background opens the dialog on
    ''' that update, and otherwise the dialog checks for updates.
    ''' </summary>
    Private Sub itmCheckUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmCheckUpdates.Click
        If Version.Update.RestartRequired Then
            ' Declining the save prompt cancels the restart.
            If File.FileOperations.AskSave(Nothing) Then
                ' Keeps the count of loaded contexts above zero while the restart closes the
                ' windows.
                UI.LoadedContexts += 1
                Application.Restart()
            End If
        Else
            Me.Cursor = Cursors.AppStarting

            Dim form As frmUpdate
            ' An update already found in the background is handed to the dialog; otherwise the
            ' dialog starts a new check.
            If Version.Update.AvailableUpdate IsNot Nothing Then
                form = New frmUpdate(Version.Update.AvailableUpdate)
            Else
                form = New frmUpdate()
            End If
            form.ShowDialog()
            form.Dispose()

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' The information bar's menu starts with the command for the update it reports, above the
    ''' first separator. That item is built afresh each time; the check marks show the update
    ''' options, which group policy may fix.
    ''' </summary>
    Private Sub UpdateContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles UpdateContextMenu.Opening
        ' Strings for the inserted command's text.
        Dim sm As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)

        ' ToolStripMenuItem14 is the first item when no command has been inserted; any other first
        ' item is the command from the previous opening, which is removed and disposed, so at most
        ' one inserted command exists at a time.
        If Not UpdateContextMenu.Items(0) Is ToolStripMenuItem14 Then
            Dim previousItem As ToolStripItem = UpdateContextMenu.Items(0)
            UpdateContextMenu.Items.Remove(previousItem)
            previousItem.Dispose()
        End If

        ' A pending restart takes precedence over an available download; with neither, no command
        ' is inserted.
        If Version.Update.RestartRequired Then
            UpdateContextMenu.Items.Insert(0, New ToolStripMenuItemEx(sm.GetString("UpdateContextMenuRestart"), Nothing, AddressOf itmCheckUpdates_Click, String.Empty) With {.DefaultItem = True})
        ElseIf Version.Update.AvailableUpdate IsNot Nothing Then
            UpdateContextMenu.Items.Insert(0, New ToolStripMenuItemEx(sm.GetString("UpdateContextMenuDownload"), Nothing, AddressOf itmCheckUpdates_Click, String.Empty) With {.DefaultItem = True})
        End If

        itmAutoCheckUpdates.Checked = Options.UserOptions.CheckForUpdates
        itmAutoDownloadUpdates.Checked = Options.UserOptions.DownloadUpdates
        itmAutoCheckUpdates.Enabled = Not Options.GroupPolicy.AutoUpdateIsSet
        ' Automatic download can be changed only when checking is allowed and turned on. Example:
        ' with the policy set, both items are disabled.
        itmAutoDownloadUpdates.Enabled = itmAutoCheckUpdates.Enabled AndAlso itmAutoCheckUpdates.Checked
    End Sub

    Private Sub itmHideUpdateContextMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmHideUpdateContextMenu.Click
        ' Hides the information bar itself, not just its menu.
        InformationBar.Hide()
    End Sub

    Private Sub itmAutoCheckUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmAutoCheckUpdates.Click
        ' The item checks itself on click. Without the check, updates are not installed on their
        ' own either, as in the options dialog.
        Options.UserOptions.CheckForUpdates = itmAutoCheckUpdates.Checked
        If Not itmAutoCheckUpdates.Checked Then Options.UserOptions.DownloadUpdates = False
    End Sub

    Private Sub itmAutoDownloadUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmAutoDownloadUpdates.Click
        ' The item has already toggled its own check mark by the time this runs, so the option
        ' takes its new state.
        Options.UserOptions.DownloadUpdates = itmAutoDownloadUpdates.Checked
    End Sub

    Private Sub itmHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmHomePage.Click
        Try
            ' Opens the home page; if the start fails, the same error message as for the other web
            ' pages is shown.
            System.Diagnostics.Process.Start("http://www.productsite.example/?from=client")
        Catch ex As Exception
            Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            MsgBox(sm.GetString("LaunchExternalUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    Private Sub itmSupportWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSupportWebsite.Click
        Try
            ' Opens the support web page, with the same error handling.
            System.Diagnostics.Process.Start("http://www.productsite.example/go.aspx?id=1&from=client")
        Catch ex As Exception
            Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            MsgBox(sm.GetString("LaunchExternalUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    Private Sub itmHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmHelp.Click
        Help.ShowHelp()
    End Sub

    Private Sub itmQuickStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmQuickStart.Click
        ' Opens help at the tutorials topic instead of its main page.
        Help.ShowHelp(Help.HelpTopics.Tutorials)
    End Sub

    Private Sub VaultFileReadOnlyChanged(ByVal sender As Object, ByVal e As Zalnezo.File.FileReadOnlyChangedEventArgs)
        ' A file's read-only state decides which commands apply, so the UI elements are updated
        ' when it changes.
        UpdateUIElements()
    End Sub

    Private Sub itmBulkSetPermissions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmBulkSetPermissions.Click
        ' Handles the menu command by calling BulkSetPermissions.
        BulkSetPermissions()
    End Sub
#End Region

End Class
