' Drives the tree view's right-click menu and its drag-and-drop of list items between groups and
' open files. A drag is armed in MouseDown and started in MouseMove, which serializes the node's
' list item into a data object. DragOver picks copy or move, selects and auto-expands the hovered
' node and scrolls near the edges. DragDrop rebuilds the item from the bytes and commits it to the
' target group. For a move started here, the drop side only adds the new item; the source side
' removes the original once the drag returns Move, and then selects the item that DragDrop stored
' in DragItemDeserialized. The Drag* fields carry this state between the handlers, and
' ResetDragState clears them.
Imports Zalnezo.UI.HotKeys


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Private Fields"

    ' dragging objects between nodes in the treeview
    ' auto-scroll and auto-expand during drag

#End Region


#Region "Methods"

    ''' <summary>
    ''' Menu built by ShowTreeViewContextMenu; a fresh menu is built on every right-click, and this
    ''' field keeps it alive until the next call replaces it.
    ''' </summary>
    Private m_TreeViewContextMenu As ContextMenuStripEx

    ''' <summary>
    ''' Builds the menu from the type of the selected node's Tag. Files and groups get expand or
    ''' collapse; groups, passwords and identities get edit; records get auto-complete; passwords
    ''' get launch URL and copy field. The clipboard and new-item commands follow for every node.
    ''' Called from TreeView1_MouseUp after the clicked node has been made the selection, with
    ''' ptScreen already in screen coordinates.
    ''' </summary>
    Private Sub ShowTreeViewContextMenu(ByVal ptScreen As Point)

        ' make sure the user is still active (did not log off or close the application)
        If Users.CurrentUser Is Nothing Then Exit Sub

        Dim selectednode As TreeNode = TreeView.SelectedNode
        Dim cms As New ContextMenuStripEx
        ' Labels are looked up by key in the frmMain.Strings resources of this assembly, for the
        ' current UI culture.
        Dim localization As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
        With cms
            .Renderer = UI.Theming.ToolStripRenderer
            .Font = UI.Fonts.WindowFont
            .AlwaysShowKeyboardCues = True

            ' For a file node the expand state is read from its root group (Items), and for a
            ' group node from the group itself. The chosen entry becomes the bold default item;
            ' nodes with other tags get no expand or collapse entry.
            If selectednode IsNot Nothing AndAlso selectednode.Tag IsNot Nothing Then
                If TypeOf selectednode.Tag Is File.VaultFile Then
                    If DirectCast(selectednode.Tag, File.VaultFile).Items.Expanded Then
                        .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuCollapseTreeNode"), Nothing, AddressOf itmCollapseTreeNode, String.Empty) With {.DefaultItem = True})
                    Else
                        .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuExpandTreeNode"), Nothing, AddressOf itmExpandTreeNode, String.Empty) With {.DefaultItem = True})
                    End If
                ElseIf TypeOf selectednode.Tag Is List.ListItem.Group Then
                    If DirectCast(selectednode.Tag, List.ListItem.Group).Expanded Then
                        .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuCollapseTreeNode"), Nothing, AddressOf itmCollapseTreeNode, String.Empty) With {.DefaultItem = True})
                    Else
                        .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuExpandTreeNode"), Nothing, AddressOf itmExpandTreeNode, String.Empty) With {.DefaultItem = True})
                    End If
                End If
            End If

            ' The group edit entry uses the plain Items.Add overload and is not marked as default,
            ' so the expand or collapse entry above stays the default for groups. Passwords and
            ' identities have no such entry, so their edit entry is the default.
            If selectednode IsNot Nothing AndAlso selectednode.Tag IsNot Nothing Then
                If TypeOf selectednode.Tag Is List.ListItem.Group Then
                    .Items.Add(localization.GetString("ContextMenuEditItem"), My.Resources.properties_16_16_16M, AddressOf itmGroupProperties_Click)
                ElseIf TypeOf selectednode.Tag Is List.ListItem.Password Then
                    .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuEditItem"), My.Resources.properties_16_16_16M, AddressOf itmPasswordProperties_Click, String.Empty) With {.DefaultItem = True})
                ElseIf TypeOf selectednode.Tag Is List.ListItem.Identity Then
                    .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuEditItem"), My.Resources.properties_16_16_16M, AddressOf itmIdentityProperties_Click, String.Empty) With {.DefaultItem = True})
                End If
            End If
            ' This separator is added for every node, even one without a tag, so the menu can
            ' start with it.
            .Items.Add(New ToolStripSeparator)

            Dim itemAutoCompleteRecord As ToolStripMenuItemEx
            ' Auto-complete is offered for any Record tag. Only when the tag is also a Password is
            ' its label wrapped in a mode template.
            If selectednode IsNot Nothing AndAlso selectednode.Tag IsNot Nothing AndAlso TypeOf selectednode.Tag Is List.ListItem.Record Then
                itemAutoCompleteRecord = New ToolStripMenuItemEx(localization.GetString("ContextMenuAutoComplete"), My.Resources.rename_16_16_16M, AddressOf itmAutoCompleteRecord_Click, String.Empty)
                If TypeOf selectednode.Tag Is List.ListItem.Password Then
                    ' Example: in Smart mode the "{0}" in the Smart template is replaced by the
                    ' plain auto-complete label, so the mode text surrounds the original caption.
                    ' Any other mode leaves the label unchanged.
                    Select Case DirectCast(selectednode.Tag, List.ListItem.Password).AutoCompleteMode
                        Case AutoComplete.AutoCompleteMode.Smart
                            itemAutoCompleteRecord.Text = localization.GetString("AutoCompleteSmartTemplate").Replace("{0}", itemAutoCompleteRecord.Text)
                        Case AutoComplete.AutoCompleteMode.Simple
                            itemAutoCompleteRecord.Text = localization.GetString("AutoCompleteSimpleTemplate").Replace("{0}", itemAutoCompleteRecord.Text)
                    End Select
                End If
                .Items.Add(itemAutoCompleteRecord)
            End If
            ' Launch URL and the copy-field submenu appear only for passwords. The submenu parent
            ' has no click handler; only its nine child entries do.
            If selectednode IsNot Nothing AndAlso selectednode.Tag IsNot Nothing AndAlso TypeOf selectednode.Tag Is List.ListItem.Password Then
                .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuLaunchUrl"), My.Resources.launch_url_16_16_16M, AddressOf itmLaunchUrl_Click))

                ' copy field menu item
                Dim itemCopyField As New ToolStripMenuItemEx(localization.GetString("ContextMenuCopyField"), Nothing, Nothing, String.Empty)
                With itemCopyField
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyUsername"), Nothing, AddressOf itmCopyUsernameField_Click)
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyEmail"), Nothing, AddressOf itmCopyEmailField_Click)
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyPassword"), Nothing, AddressOf itmCopyPasswordField_Click)
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyUrl"), Nothing, AddressOf itmCopyUrlField_Click)
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyCustom1"), Nothing, AddressOf itmCopyCustom1Field_Click)
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyCustom2"), Nothing, AddressOf itmCopyCustom2Field_Click)
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyCustom3"), Nothing, AddressOf itmCopyCustom3Field_Click)
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyCustom4"), Nothing, AddressOf itmCopyCustom4Field_Click)
                    .DropDownItems.Add(localization.GetString("ContextMenuCopyComments"), Nothing, AddressOf itmCopyCommentsField_Click)
                End With
                .Items.Add(itemCopyField)
            End If

            ' Closes off the record block, so this separator is only present when auto-complete
            ' (and, for passwords, the launch and copy entries) were added.
            If selectednode IsNot Nothing AndAlso selectednode.Tag IsNot Nothing AndAlso TypeOf selectednode.Tag Is List.ListItem.Record Then .Items.Add(New ToolStripSeparator)

            Dim itemCut As New ToolStripMenuItemEx(localization.GetString("ContextMenuCutItem"), My.Resources.cut_16_16_16M, AddressOf itmCut_Click, Nothing)
            Dim itemCopy As New ToolStripMenuItemEx(localization.GetString("ContextMenuCopyItem"), My.Resources.copy_16_16_16M, AddressOf itmCopy_Click, Nothing)
            Dim itemPaste As New ToolStripMenuItemEx(localization.GetString("ContextMenuPasteItem"), My.Resources.paste_16_16_16M, AddressOf itmPaste_Click, Nothing)
            Dim itemDelete As New ToolStripMenuItemEx(localization.GetString("ContextMenuDeleteItem"), My.Resources.delete_16_16_16M, AddressOf itmDeleteItem_Click, Nothing)
            ' Cut, Copy and Delete share the single CutCopyAvailable flag, while Paste uses
            ' PasteAvailable. Both are read when the menu is built, not when an entry is clicked.
            itemCut.Enabled = CutCopyAvailable
            itemCopy.Enabled = itemCut.Enabled
            itemPaste.Enabled = PasteAvailable
            itemDelete.Enabled = itemCut.Enabled
            .Items.Add(itemCut)
            .Items.Add(itemCopy)
            .Items.Add(itemPaste)
            .Items.Add(itemDelete)
            .Items.Add(New ToolStripSeparator)

            ' The three new-item entries are added for every node, whatever its tag.
            .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuNewPassword"), My.Resources.password_16_16_16M, AddressOf itmAddPassword_Click))
            .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuNewIdentity"), My.Resources.identity_16_16_16M, AddressOf itmAddIdentity_Click))
            .Items.Add(New ToolStripMenuItemEx(localization.GetString("ContextMenuNewGroup"), My.Resources.group_16_16_16M, AddressOf itmAddGroup_Click))
        End With

        ' show menu
        ' The menu of the last call is disposed here, once its item's click has run.
        If m_TreeViewContextMenu IsNot Nothing Then m_TreeViewContextMenu.Dispose()
        m_TreeViewContextMenu = cms
        ' ContextMenuStrip.Show returns at once; the chosen entry's handler runs later from the
        ' message loop.
        cms.Show(ptScreen)

    End Sub

    ''' <summary>
    ''' Re-reads the selection and re-checks the logged-in user and the tag type at click time, so a
    ''' click after the selection changed or the user logged off does nothing.
    ''' </summary>
    Private Sub itmGroupProperties_Click(sender As Object, e As System.EventArgs) Handles itmGroupProperties.Click
        Dim n As TreeNode = TreeView.SelectedNode
        If n IsNot Nothing AndAlso Users.CurrentUser IsNot Nothing AndAlso n.Tag IsNot Nothing AndAlso TypeOf n.Tag Is List.ListItem.Group Then
            EditGroup(DirectCast(n.Tag, List.ListItem.Group))
        End If
    End Sub

    ''' <summary>
    ''' Same guards as the group handler; the password editor opens on its General tab.
    ''' </summary>
    Private Sub itmPasswordProperties_Click(sender As Object, e As System.EventArgs) Handles itmPasswordProperties.Click
        Dim n As TreeNode = TreeView.SelectedNode
        If n IsNot Nothing AndAlso Users.CurrentUser IsNot Nothing AndAlso n.Tag IsNot Nothing AndAlso TypeOf n.Tag Is List.ListItem.Password Then
            EditPassword(DirectCast(n.Tag, List.ListItem.Password), frmPasswordProperties.PropertyTabs.General)
        End If
    End Sub

#End Region


#Region " Drag & Drop "

    ''' <summary>
    ''' Target side of a drop. DragItemSource is Nothing when the drag did not start from this
    ''' form's MouseMove, for example a drop from another window. The bytes are rebuilt into a new
    ''' list item, placed under a group chosen from the node under the cursor, and committed. Every
    ''' rejection sets Effect to None and calls ResetDragState. For a move started here, the
    ''' original is removed afterwards by TreeView1_MouseMove, not here.
    ''' </summary>
    Private Sub TreeView1_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragDrop

        Try
            ' check if item can be dropped here
            If Not e.Data.GetDataPresent(Marshal.Clipboard.DataFormats.PasswordVault5ListItem) Then
                e.Effect = DragDropEffects.None
                ResetDragState()
                Exit Sub
            End If

            ' if menu was opened by right-click dragging, find out if user wants to move or copy the item
            If DragRightClick Then

                ' show menu, use weird stuff in order for proper positioning
                Win32.SetForegroundWindow(Handle)
                ' DragEventArgs X and Y are screen coordinates, so they are converted to client
                ' coordinates for the Show overload that takes a control and a point relative to
                ' it.
                DragContextMenu.Show(DirectCast(sender, Control), DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y)))
                ' Tells TreeView1_MouseUp that the drop menu is open, so the next mouse-up only
                ' clears this flag instead of resetting the drag state.
                DragRightClickMenuMode = True

                ' wait for user input
                Do While DragRightClickEffect = frmMain.DragEffectResult.Unknown
                    ' Pumps messages so the menu can be used while this handler stays on the
                    ' stack. The loop ends once itmMoveContext, itmCopyContext,
                    ' itmCancelDragContext or DragContextMenu_Closed sets DragRightClickEffect to
                    ' something other than Unknown.
                    Application.DoEvents()
                Loop

                ' process menu input
                Select Case DragRightClickEffect
                    ' Cancel from the menu, or closing it without a choice, ends the drop here.
                    Case DragEffectResult.None
                        e.Effect = DragDropEffects.None
                        ResetDragState()
                        Exit Sub
                    Case DragEffectResult.Move
                        e.Effect = DragDropEffects.Move
                    Case DragEffectResult.Copy
                        e.Effect = DragDropEffects.Copy
                End Select

            End If

            ' find out at which node the user wants to drop the list items
            Dim n As TreeNode = DirectCast(sender, TreeView).GetNodeAt(DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y)))
            ' g is the group that will receive the item. pos stays -1 on every path, including a
            ' drop on a record, and is passed unchanged to CommitDeserializedListItem.
            Dim g As List.ListItem.Group = Nothing
            Dim pos As Integer = -1
            If n IsNot Nothing Then

                ' node has no tag, should never occur
                If n.Tag Is Nothing Then
                    e.Effect = DragDropEffects.None
                    ResetDragState()
                    Exit Sub
                End If

                ' A file node maps to its root group and a group node to itself. A record node
                ' maps to the record's parent, so dropping on a password places the item beside
                ' it. Any other tag leaves g as Nothing, and the drop is rejected below.
                If TypeOf n.Tag Is File.VaultFile Then
                    g = DirectCast(n.Tag, File.VaultFile).Items
                ElseIf TypeOf n.Tag Is List.ListItem.Group Then
                    g = DirectCast(n.Tag, List.ListItem.Group)
                ElseIf TypeOf n.Tag Is List.ListItem.Record Then
                    g = DirectCast(n.Tag, List.ListItem.Record).Parent
                    pos = -1
                End If

                ' no group selected, move to top-level. otherwise, add to group
            ElseIf File.Files.Count = 1 Then
                ' Example: with exactly one open file, dropping on empty space below the last node
                ' targets that file's root group. With zero, two or more files there is no target
                ' and the drop is refused. DragOver applies the same rule.
                g = File.Files(0).Items
            End If
            If g Is Nothing Then
                e.Effect = DragDropEffects.None
                ResetDragState()
                Exit Sub
            End If

            ' check group recursion
            If e.Effect = DragDropEffects.Move AndAlso DragItemSource IsNot Nothing AndAlso TypeOf DragItemSource Is List.ListItem.Group Then
                ' Only moves of a group are checked; a copy adds a new deserialized item and
                ' leaves the source where it is.
                Dim ancestor As List.ListItem.Group = Nothing
                If n IsNot Nothing AndAlso TypeOf n.Tag Is List.ListItem.Group Then
                    ancestor = DirectCast(n.Tag, List.ListItem.Group)
                ElseIf n IsNot Nothing AndAlso TypeOf n.Tag Is List.ListItem.Record Then
                    ancestor = DirectCast(n.Tag, List.ListItem.Record).Parent
                End If
                ' This walks from the drop target up through its parents. If the dragged group
                ' appears on that path, it would be moved into itself or one of its descendants.
                ' Dropping on a file node leaves ancestor as Nothing and always passes.
                Do While ancestor IsNot Nothing
                    ' Example: dragging group A onto its child B starts the walk at B, steps to A,
                    ' finds the match and refuses the drop with A's description in the message.
                    If ancestor.Equals(DirectCast(DragItemSource, List.ListItem.Group)) Then
                        Dim localization As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
                        MsgBox(localization.GetString("DropGroupRecursionMessage").Replace("{0}", DirectCast(DragItemSource, List.ListItem.Group).Description), MsgBoxStyle.Exclamation, Application.ProductName)
                        e.Effect = DragDropEffects.None
                        ResetDragState()
                        Exit Sub
                    End If
                    ancestor = ancestor.Parent
                Loop
            End If

            ' deserialize list item, get missing users and hotkeys
            Dim deserializedusers As New Users.UserCollection
            Dim deserializedhotkeys As New List(Of HotKey)
            ' The two collections are filled during this call and must go with the item to
            ' CommitDeserializedListItem. The item is not part of g until that call, so an early
            ' exit below leaves the file unchanged.
            Dim it As List.ListItem = Marshal.Serialization.DeserializeListItem(DirectCast(e.Data.GetData(Marshal.Clipboard.DataFormats.PasswordVault5ListItem), Byte()), g.File, Users.CurrentUser, deserializedusers, deserializedhotkeys)

            ' no item could be deserialized (invalid data)
            If it Is Nothing Then
                e.Effect = DragDropEffects.None
                ResetDragState()
                Exit Sub
            End If

            ' check if limit has been reached, if so the change will not be commited
            ' note that copy and move operations are only denied when moving items from another file to a trial
            If Version.Release = Version.ReleaseType.Trial Then
                ' A move within this form leaves the totals unchanged, so only drops from outside
                ' and copies are counted. Example: if the open files hold 10 passwords and
                ' MaxTrialPasswords is 10, one more password gives 11 > 10 and is denied.
                If DragItemSource Is Nothing OrElse e.Effect = DragDropEffects.Copy Then
                    Dim pwcount As Integer = 0
                    Dim itcount As Integer = 0
                    Dim denied As Boolean = False

                    ' count records in other opened files
                    For Each f As File.VaultFile In File.Files
                        ' Totals span every open file and all users, not only the target file.
                        pwcount += f.CountRecordsAllUsers(List.ListItemType.Password)
                        itcount += f.CountRecordsAllUsers(List.ListItemType.Identity)
                    Next

                    If TypeOf it Is List.ListItem.Password Then
                        pwcount += 1
                        If pwcount > Version.MaxTrialPasswords Then
                            denied = True
                        End If
                    ElseIf TypeOf it Is List.ListItem.Identity Then
                        itcount += 1
                        If itcount > Version.MaxTrialIdentities Then
                            denied = True
                        End If
                    ElseIf TypeOf it Is List.ListItem.Group Then
                        ' A dropped group adds all its passwords and identities at once and is
                        ' refused if either total exceeds its limit.
                        pwcount += DirectCast(it, List.ListItem.Group).CountRecordsAllUsers(List.ListItemType.Password)
                        itcount += DirectCast(it, List.ListItem.Group).CountRecordsAllUsers(List.ListItemType.Identity)
                        If pwcount > Version.MaxTrialPasswords OrElse itcount > Version.MaxTrialIdentities Then
                            denied = True
                        End If
                    End If

                    If denied Then
                        Dim localization As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
                        ' The "{0}" and "{1}" in the message are filled with the password and
                        ' identity limits.
                        MsgBox(localization.GetString("DropListItemTrialRecordLimitReachedMessage").Replace("{0}", Version.MaxTrialPasswords.ToString).Replace("{1}", Version.MaxTrialIdentities.ToString), MsgBoxStyle.Exclamation, Application.ProductName)
                        e.Effect = DragDropEffects.None
                        ResetDragState()
                        Exit Sub
                    End If

                End If
            End If

            ' The key check, renaming, commit and refresh all run while holding the lock on the
            ' current user object.
            SyncLock Users.CurrentUser

                ' check if all required keys are available
                If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then
                    e.Effect = DragDropEffects.None
                    ResetDragState()
                    Exit Sub
                End If

                ' we need to change the description until there is no other group in the database with the same description
                If TypeOf it Is List.ListItem.Group Then
                    ' if moving group, check if item has been moved to the original location or not
                    If e.Effect = DragDropEffects.Move AndAlso DragItemSource IsNot Nothing AndAlso DragItemSource.Parent IsNot Nothing AndAlso DragItemSource.Parent.Equals(g) Then
                        ' don't check, the group is moved to the original location
                    Else
                        ' Suffixes are always built from the original description, not from the
                        ' previous attempt. Example: dropping "Mail" where "Mail" and "Mail (2)"
                        ' exist tries "Mail (2)", then "Mail (3)", which is free. The user is
                        ' told, and the item is renamed before commit.
                        Dim description As String = DirectCast(it, List.ListItem.Group).Description
                        Dim counter As Integer = 1
                        Do While g.Items.Item(List.ListItemType.Group, description, Nothing) IsNot Nothing
                            counter += 1
                            description = DirectCast(it, List.ListItem.Group).Description & " (" & counter.ToString & ")"
                        Loop
                        If counter > 1 Then
                            Dim localization As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
                            MsgBox(localization.GetString("DropGroupDuplicateDescriptionMessage").Replace("{0}", DirectCast(it, List.ListItem.Group).Description).Replace("{1}", description), MsgBoxStyle.Information, Application.ProductName)
                            DirectCast(it, List.ListItem.Group).Description = description
                        End If
                    End If
                End If

                ' add list item to the selected group
                Marshal.Serialization.CommitDeserializedListItem(it, g, pos, deserializedusers, deserializedhotkeys)

                ' refresh the list and select the item
                RefreshList(Users.CurrentUser, False, True)
                ' For outside drops and copies, the new node is selected now. For a move started
                ' here, the item is stored in DragItemDeserialized instead, because
                ' TreeView1_MouseMove removes the original, refreshes again, and then selects it.
                If DragItemSource Is Nothing OrElse e.Effect = DragDropEffects.Copy Then
                    Dim droppedNode As TreeNode = FindNodeByTag(it, Nothing)
                    If droppedNode IsNot Nothing Then
                        TreeView.SelectedNode = droppedNode
                        droppedNode.EnsureVisible()
                    End If
                Else
                    DragItemDeserialized = it
                End If
                ' Drag state is kept for drags started here, since TreeView1_MouseMove still reads
                ' DragItemDeserialized and calls ResetDragState itself once the drag returns.
                If DragItemSource Is Nothing Then ResetDragState()
                UpdateUIElements()

            End SyncLock

        Catch ea As Marshal.AccessDeniedException

            ' An AccessDeniedException from anywhere in the try block gets its own system-modal
            ' message; any partial work already done is not rolled back here.
            Dim localization As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
            MsgBox(localization.GetString("DropListItemAccessDeniedMessage"), MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Application.ProductName)
            e.Effect = DragDropEffects.None
            ResetDragState()

        Catch ex As Exception
            ' Any other exception is reported, then cancels the drop and clears the drag state.
            MsgBox(ex.Message, MsgBoxStyle.Critical, Application.ProductName)
            e.Effect = DragDropEffects.None
            ResetDragState()
        End Try

    End Sub

    ''' <summary>
    ''' The tree view takes focus on entry only when the incoming drag already carries an effect
    ''' other than None.
    ''' </summary>
    Private Sub TreeView1_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragEnter
        If e.Effect <> DragDropEffects.None Then
            DirectCast(sender, TreeView).Focus()
        End If
    End Sub

    ''' <summary>
    ''' Sets the effect that DragDrop later reads from e.Effect. The same pass also selects the
    ''' hovered node, drives hover-expand and edge scrolling, and records whether the right button
    ''' is held.
    ''' </summary>
    Private Sub TreeView1_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragOver

        ' the drop target is invalid, do not accept drop
        If Not e.Data.GetDataPresent(Marshal.Clipboard.DataFormats.PasswordVault5ListItem) Then
            e.Effect = DragDropEffects.None

        Else

            ' holding CTRL forces copy operation. Holding right mouse button
            ' and otherwise valid operation will show the drop menu. Mono leaves KeyState 0, so
            ' the CTRL key is also read from ModifierKeys.
            If ((e.KeyState And 8) = 8 OrElse (ModifierKeys And Keys.Control) = Keys.Control) AndAlso (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                ' KeyState bit 8 is the CTRL key. Copy is chosen only if the source allows it;
                ' otherwise move is tried, and None is used when neither is allowed.
                e.Effect = DragDropEffects.Copy
            ElseIf (e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If

            ' make sure the node under the mouse is always selected
            Dim dropnode As TreeNode
            ' AfterSelect is detached while the hovered node is selected, so crossing nodes during
            ' a drag does not run TreeView_AfterSelect for each one. It is reattached straight
            ' after.
            RemoveHandler TreeView.AfterSelect, AddressOf TreeView_AfterSelect
            dropnode = DirectCast(sender, TreeView).GetNodeAt(DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y)))
            If dropnode IsNot Nothing Then DirectCast(sender, TreeView).SelectedNode = dropnode
            AddHandler TreeView.AfterSelect, AddressOf TreeView_AfterSelect

            ' if hovering over a node for some time, expand it
            If DragHoverNode IsNot Nothing AndAlso DragHoverNode.Equals(dropnode) Then
                ' Hover time is measured from when this node first became DragHoverNode. Moving to
                ' another node, or off all nodes, restarts the count.
                Dim ticks As Long = DateTime.Now.Ticks - DragHoverStartTime
                ' auto-expand the group after 0.33 seconds of hovering
                If ticks >= 3300000 Then dropnode.Expand()
            Else
                DragHoverNode = dropnode
                DragHoverStartTime = DateTime.Now.Ticks
            End If

            ' scroll the tree view when dragging items over header and footer
            Dim y As Integer = DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y)).Y
            ' Within 7 pixels of the top or bottom edge, the neighbouring visible node is scrolled
            ' into view. This happens at most once every 1000000 ticks (0.1 seconds), so a resting
            ' cursor scrolls about ten nodes a second.
            If y <= 7 Then
                If dropnode IsNot Nothing AndAlso dropnode.PrevVisibleNode IsNot Nothing Then
                    If DateTime.Now.Ticks >= DragLastScrollTime + 1000000 Then
                        dropnode.PrevVisibleNode.EnsureVisible()
                        DragLastScrollTime = DateTime.Now.Ticks
                    End If
                End If
            ElseIf y >= DirectCast(sender, TreeView).ClientSize.Height - 7 Then
                If dropnode IsNot Nothing AndAlso dropnode.NextVisibleNode IsNot Nothing Then
                    If DateTime.Now.Ticks >= DragLastScrollTime + 1000000 Then
                        dropnode.NextVisibleNode.EnsureVisible()
                        DragLastScrollTime = DateTime.Now.Ticks
                    End If
                End If
            End If

            ' data can be dropped outside of a node if we are hovering over the open file
            If dropnode Is Nothing Then
                DirectCast(sender, TreeView).SelectedNode = Nothing
                ' Empty space is a valid target only when exactly one file is open, which matches
                ' the fallback in DragDrop.
                If File.Files.Count <> 1 Then e.Effect = DragDropEffects.None
            End If

            ' determine if this drag and drop operation was initiated by right clicking
            If e.Effect <> DragDropEffects.None Then
                ' KeyState bit 2 is the right mouse button. The flag and the reset menu result are
                ' only updated while the drop is allowed, so DragDrop knows whether to ask move or
                ' copy.
                If (e.KeyState And 2) = 2 Then DragRightClick = True Else DragRightClick = False
                DragRightClickEffect = DragEffectResult.Unknown
            End If

        End If

    End Sub

    ''' <summary>
    ''' Either button arms a possible drag. Example: with a drag size of 4 by 4 and a press at (100,
    ''' 50), the rectangle spans (98, 48) to (102, 52). A press on empty space stores
    ''' Rectangle.Empty, which MouseMove treats as no pending drag.
    ''' </summary>
    Private Sub TreeView1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView.MouseDown

        ' remember the node under the mouse; a drag starts once the mouse leaves the drag
        ' detection rectangle centred on this point
        If (e.Button And MouseButtons.Left) = MouseButtons.Left OrElse (e.Button And MouseButtons.Right) = MouseButtons.Right Then
            DragNode = DirectCast(sender, TreeView).GetNodeAt(e.X, e.Y)
            If DragNode IsNot Nothing Then
                Dim dragSize As Size = SystemInformation.DragSize
                DragRectangle = New Rectangle(New Point(e.X - dragSize.Width \ 2, e.Y - dragSize.Height \ 2), dragSize)
            Else
                DragRectangle = Rectangle.Empty
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts the drag and, through the effect UI.DoDragDropDisableMinimize returns, also handles
    ''' the source side. On Move it removes the original, refreshes, and selects the item DragDrop
    ''' recorded in DragItemDeserialized.
    ''' </summary>
    Private Sub TreeView1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView.MouseMove

        ' allow dragging with the left or right mouse button
        If (e.Button And MouseButtons.Left) = MouseButtons.Left OrElse (e.Button And MouseButtons.Right) = MouseButtons.Right Then

            ' test to see if we have moved the mouse more than the drag detection size,
            ' if we have start an actual drag and drop operation
            If (Not DragRectangle.IsEmpty AndAlso Not DragRectangle.Contains(e.X, e.Y)) AndAlso DragNode IsNot Nothing Then

                ' node has no tag, should never occur
                If DragNode.Tag Is Nothing Then Exit Sub

                ' get the selected list item and serialize it for drag & drop
                If TypeOf DragNode.Tag Is List.ListItem Then

                    ' DragDrop uses DragItemSource to tell a drag started here from one started
                    ' elsewhere, for the recursion check and for the original-parent test when
                    ' renaming groups.
                    DragItemSource = DirectCast(DragNode.Tag, List.ListItem)

                    ' determine if this drag and drop operation was initiated by right clicking
                    If (e.Button And MouseButtons.Right) = MouseButtons.Right Then
                        DragRightClick = True
                    Else
                        DragRightClick = False
                    End If
                    DragRightClickEffect = DragEffectResult.Unknown

                    ' The item is serialized for the current user under the same data format that
                    ' DragOver and DragDrop test for.
                    Dim d As New DataObject(Marshal.Clipboard.DataFormats.PasswordVault5ListItem, Marshal.Serialization.SerializeListItem(DirectCast(DragNode.Tag, List.ListItem), Users.CurrentUser))
                    Dim dropEffect As DragDropEffects = UI.DoDragDropDisableMinimize(DirectCast(sender, TreeView), d, DragDropEffects.Copy Or DragDropEffects.Move)
                    ' Only Move removes the original; Copy or None leave it in place.
                    If dropEffect = DragDropEffects.Move Then

                        ' remove from original location
                        If TypeOf DragNode.Tag Is List.ListItem.Group Then
                            Dim g As List.ListItem.Group = DirectCast(DragNode.Tag, List.ListItem.Group)
                            ' remove the group, handle recursions
                            If DeleteGroupIterateChildren(g) Then
                                g.Parent.Items.Remove(g)
                                g.File.Modified = True
                            Else
                                Dim localization As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
                                MsgBox(localization.GetString("DeleteGroupAccessDeniedMessage").Replace("{0}", g.Description), MsgBoxStyle.Exclamation, Application.ProductName)
                            End If
                        ElseIf TypeOf DragNode.Tag Is List.ListItem.Record Then
                            Dim rec As List.ListItem.Record = DirectCast(DragNode.Tag, List.ListItem.Record)
                            ' The record is detached from its parent and logged as deleted by
                            ' type. Its file is marked modified, and the record is then closed.
                            rec.Parent.Items.Remove(rec)
                            If TypeOf rec Is List.ListItem.Password Then
                                rec.File.Logging.Log(Logging.LogEntryAction.PasswordDeleted, Users.CurrentUser, rec)
                            ElseIf TypeOf rec Is List.ListItem.Identity Then
                                rec.File.Logging.Log(Logging.LogEntryAction.IdentityDeleted, Users.CurrentUser, rec)
                            End If
                            rec.File.Modified = True
                            If TypeOf rec Is List.ListItem.Password Then
                                DirectCast(rec, List.ListItem.Password).Close()
                            ElseIf TypeOf rec Is List.ListItem.Identity Then
                                DirectCast(rec, List.ListItem.Identity).Close()
                            End If
                        End If

                        ' refresh the list
                        RefreshList(Users.CurrentUser, False, True)
                        ' DragItemDeserialized is set only by DragDrop for moves started here; it
                        ' is selected after the refresh so the moved item stays in view.
                        If DragItemDeserialized IsNot Nothing Then
                            Dim n As TreeNode = FindNodeByTag(DragItemDeserialized, Nothing)
                            If n IsNot Nothing Then
                                DirectCast(sender, TreeView).SelectedNode = n
                                n.EnsureVisible()
                            End If
                        End If
                        UpdateUIElements()

                    End If
                Else
                    ' not a list item, do not allow the node to be "moved"
                    UI.DoDragDropDisableMinimize(DirectCast(sender, TreeView), DragNode, DragDropEffects.None)
                End If

                ' Runs after every drag started here, whatever its result, clearing the fields
                ' both sides used.
                ResetDragState()

            End If
        End If

    End Sub

    ''' <summary>
    ''' The node under the cursor is selected first, since ShowTreeViewContextMenu reads
    ''' SelectedNode. A right-button drag sets DragRightClick, so releasing after such a drag does
    ''' not open the menu.
    ''' </summary>
    Private Sub TreeView1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView.MouseUp

        If (e.Button And MouseButtons.Right) = MouseButtons.Right AndAlso Not DragRightClick Then
            ' popup treeview menu after right-click
            Dim n As TreeNode = DirectCast(sender, TreeView).GetNodeAt(e.X, e.Y)
            If n IsNot Nothing Then
                DirectCast(sender, TreeView).SelectedNode = n
                ShowTreeViewContextMenu(DirectCast(sender, TreeView).PointToScreen(New Point(e.X, e.Y)))
            End If
        End If

        ' When the drop menu is open, the state DragDrop still needs is kept and only the menu
        ' flag is cleared.
        If Not DragRightClickMenuMode Then
            ' reset drag state
            ResetDragState()
        Else
            DragRightClickMenuMode = False
        End If

    End Sub

    ''' <summary>
    ''' A cancelled drag returns None to TreeView1_MouseMove, so nothing is removed from the source.
    ''' </summary>
    Private Sub TreeView1_QueryContinueDrag(sender As Object, e As System.Windows.Forms.QueryContinueDragEventArgs) Handles TreeView.QueryContinueDrag

        ' make sure it is possible to cancel a drag & drop operation using the ESC key
        If e.EscapePressed Then
            ' reset drag state
            e.Action = DragAction.Cancel
            ResetDragState()
        End If

    End Sub

    ''' <summary>
    ''' Returns every shared drag field to its idle value and refreshes the UI. Assigning Nothing to
    ''' DragRectangle gives an empty rectangle, which MouseMove treats as no pending drag.
    ''' </summary>
    Private Sub ResetDragState()

        DragNode = Nothing
        DragRectangle = Nothing
        DragItemSource = Nothing
        DragItemDeserialized = Nothing

        DragRightClick = False
        DragRightClickMenuMode = False
        DragRightClickEffect = DragEffectResult.Unknown

        DragHoverNode = Nothing
        DragHoverStartTime = Nothing

        UpdateUIElements()

    End Sub

    ''' <summary>
    ''' These three item handlers set the result that ends the wait loop in TreeView1_DragDrop.
    ''' </summary>
    Private Sub itmMoveContext_Click(sender As Object, e As System.EventArgs) Handles itmMoveContext.Click
        DragRightClickEffect = DragEffectResult.Move
    End Sub

    Private Sub itmCopyContext_Click(sender As Object, e As System.EventArgs) Handles itmCopyContext.Click
        DragRightClickEffect = DragEffectResult.Copy
    End Sub

    Private Sub itmCancelDragContext_Click(sender As Object, e As System.EventArgs) Handles itmCancelDragContext.Click
        DragRightClickEffect = DragEffectResult.None
    End Sub

    ''' <summary>
    ''' Closing the menu in any way sets None, so the wait loop in TreeView1_DragDrop can always
    ''' finish.
    ''' </summary>
    Private Sub DragContextMenu_Closed(sender As Object, e As System.EventArgs) Handles DragContextMenu.Closed
        ' user may close the popup by pressing escape or clicking outside of the ContextMenuStrip control
        DragRightClickEffect = DragEffectResult.None
    End Sub

#End Region


End Class
