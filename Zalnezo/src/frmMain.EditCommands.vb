Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    
    ''' <summary>
    ''' Removes one record, logs it as deleted for the current user, marks its file modified, then
    ''' closes it. The record is closed only after the log entry is written, which reads its name.
    ''' </summary>
    Private Sub DeleteRecord(ByVal record As Zalnezo.List.ListItem.Record)
        Dim password As Zalnezo.List.ListItem.Password = Nothing
        Dim identity As Zalnezo.List.ListItem.Identity = Nothing
        
        ' Remove the record from the list and log the deletion
        record.Parent.Items.Remove(record)
        If TypeOf record Is Zalnezo.List.ListItem.Password Then
            record.File.Logging.Log(Logging.LogEntryAction.PasswordDeleted, Zalnezo.Users.CurrentUser, record)
        ElseIf TypeOf record Is Zalnezo.List.ListItem.Identity Then
            record.File.Logging.Log(Logging.LogEntryAction.IdentityDeleted, Zalnezo.Users.CurrentUser, record)
        End If
        record.File.Modified = True
        
        ' Ensure the item is closed if it is currently opened, destroying references to the object
        If TypeOf record Is Zalnezo.List.ListItem.Password Then
            password = CType(record, Zalnezo.List.ListItem.Password)
            password.Close()
        ElseIf TypeOf record Is Zalnezo.List.ListItem.Identity Then
            identity = CType(record, Zalnezo.List.ListItem.Identity)
            identity.Close()
        End If
    End Sub
    
    ''' <summary>
    ''' Asks for confirmation first. The prompt defaults to No, so pressing Enter keeps the record.
    ''' </summary>
    Private Sub DeleteRecordInteractive(ByVal record As Zalnezo.List.ListItem.Record)
        Dim delStrings As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
        
        ' Delete the record if the user verifies
        If MsgBox(delStrings.GetString("DeleteRecordConfirmationPrompt").Replace("{0}", record.DescriptionCached(Users.CurrentUser)), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Application.ProductName) = MsgBoxResult.Yes Then
            DeleteRecord(record)
            RefreshListRetainSelection(Users.CurrentUser, False, True)
        End If
    End Sub
    
    ''' <summary>
    ''' Asks for confirmation first. The prompt defaults to No, so pressing Enter keeps the group.
    ''' </summary>
    Private Sub DeleteGroupInteractive(ByVal group As Zalnezo.List.ListItem.Group)
        Dim delStrings As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
        
        ' Delete the group if the user verifies
        If MsgBox(delStrings.GetString("DeleteGroupConfirmationPrompt").Replace("{0}", group.Description), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Application.ProductName) = MsgBoxResult.Yes Then
            ' A False result does not mean nothing happened. Every child the user was allowed to
            ' delete is already gone, and only the group and whatever blocked it remain.
            If Not DeleteGroup(group) Then
                MsgBox(delStrings.GetString("DeleteGroupAccessDeniedMessage").Replace("{0}", group.Description), MsgBoxStyle.Exclamation, Application.ProductName)
            End If
            ' The list is refreshed on both outcomes, because a refused delete can still have
            ' removed some children.
            RefreshListRetainSelection(Users.CurrentUser, False, True)
        End If
    End Sub
    
    ''' <summary>
    ''' The group itself is removed only when every child beneath it, at any depth, could be
    ''' removed.
    ''' </summary>
    Private Function DeleteGroup(ByVal group As Zalnezo.List.ListItem.Group) As Boolean
        If DeleteGroupIterateChildren(group) Then
            group.Parent.Items.Remove(group)
            group.File.Modified = True
            Return True
        Else
            Return False
        End If
    End Function
    
    ''' <summary>
    ''' Recursively removes the children of parentGroup that the current user may delete. It returns
    ''' True only when nothing is left behind. Groups holding a record the user may not delete stay
    ''' in place, and so does every group above them. Only records write log entries; removed groups
    ''' are not logged.
    ''' </summary>
    Private Function DeleteGroupIterateChildren(ByVal parentGroup As Zalnezo.List.ListItem.Group) As Boolean
        ' Variables
        Dim itemsLeft As Boolean = True
        ' Items are only collected during the scan and removed in the second loop, so
        ' parentGroup.Items is never changed while it is being enumerated.
        Dim childItemsToDelete As New System.Collections.Generic.List(Of Zalnezo.List.ListItem)
        
        ' Get number of items that can be deleted in this group
        For Each item As Zalnezo.List.ListItem In parentGroup.Items
            If TypeOf item Is Zalnezo.List.ListItem.Record Then
                ' A record counts as deletable when its indexer yields True for the current user.
                ' Otherwise it stays and blocks this group.
                If CType(item, Zalnezo.List.ListItem.Record)(Users.CurrentUser) Then
                    childItemsToDelete.Add(item)
                Else
                    itemsLeft = False
                End If
            ElseIf TypeOf item Is Zalnezo.List.ListItem.Group Then
                ' A subgroup is queued only when its own recursion returned True. By then the
                ' subgroup is already empty, so removing it below removes nothing else.
                If DeleteGroupIterateChildren(CType(item, Zalnezo.List.ListItem.Group)) Then
                    childItemsToDelete.Add(item)
                Else
                    itemsLeft = False
                End If
            End If
        Next
        
        ' Remove child items
        For Each item As Zalnezo.List.ListItem In childItemsToDelete
          ' The record leaves its parent and is logged before it is closed, the same as in a
          ' single-record delete.
          If TypeOf item Is Zalnezo.List.ListItem.Password Then
            Dim password As Zalnezo.List.ListItem.Password = CType(item, Zalnezo.List.ListItem.Password)
            password.Parent.Items.Remove(password)
            password.File.Logging.Log(Logging.LogEntryAction.PasswordDeleted, Zalnezo.Users.CurrentUser, password)
            password.Close()
            password.File.Modified = True
          ElseIf TypeOf item Is Zalnezo.List.ListItem.Identity Then
            Dim identity As Zalnezo.List.ListItem.Identity = CType(item, Zalnezo.List.ListItem.Identity)
            identity.Parent.Items.Remove(identity)
            identity.File.Logging.Log(Logging.LogEntryAction.IdentityDeleted, Zalnezo.Users.CurrentUser, identity)
            identity.Close()
            identity.File.Modified = True
          ElseIf TypeOf item Is Zalnezo.List.ListItem.Group Then
            Dim group As Zalnezo.List.ListItem.Group = CType(item, Zalnezo.List.ListItem.Group)
            group.Parent.Items.Remove(group)
            group.File.Modified = True
          End If
        Next
        childItemsToDelete.Clear()
        
        ' Return result
        Return itemsLeft
    End Function
    
    ''' <summary>
    ''' One handler serves all three delete items. The action depends on the type of the selected
    ''' node's Tag, not on which menu item raised the event.
    ''' </summary>
    Private Sub itmDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmDeletePassword.Click, itmDeleteIdentity.Click, itmDeleteGroup.Click
        ' Get the selected node
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode Is Nothing Then Return
        
        ' Ensure a valid node has been selected
        If selectedNode.Tag Is Nothing Then Return
        
        If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Group Then
            ' Delete the group if the user can delete every item within it
            DeleteGroupInteractive(CType(selectedNode.Tag, Zalnezo.List.ListItem.Group))
        ElseIf TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Record Then
            ' Delete the record
            DeleteRecordInteractive(CType(selectedNode.Tag, Zalnezo.List.ListItem.Record))
        End If
    End Sub
    
    Private Sub itmClearClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmClearClipboard.Click
        ' Clear the clipboard
        Zalnezo.Marshal.Clipboard.Clear()
    End Sub
    
    Private Sub itmCopyUsernameField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyUsernameField.Click
        ' Copy the Username field of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            ' Only password records have these fields. When an identity, a group or a file is
            ' selected, nothing is copied and no message is shown.
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Username, Users.CurrentUser)
            End If
        End If
    End Sub
    
    Private Sub itmCopyEmailField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyEmailField.Click
        ' Copy the E-Mail field of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Email, Users.CurrentUser)
            End If
        End If
    End Sub
    
    Private Sub itmCopyPasswordField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyPasswordField.Click
        ' Copy the password of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Password, Users.CurrentUser)
            End If
        End If
    End Sub
    
    Private Sub itmCopyUrlField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyUrlField.Click
        ' Copy the Url field of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Url, Users.CurrentUser)
            End If
        End If
    End Sub
    
    Private Sub itmCopyCustom1Field_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyCustom1Field.Click
        ' Copy the first custom field of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Custom1, Users.CurrentUser)
            End If
        End If
    End Sub
    
    Private Sub itmCopyCustom2Field_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyCustom2Field.Click
        ' Copy the second custom field of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Custom2, Users.CurrentUser)
            End If
        End If
    End Sub
    
    Private Sub itmCopyCustom3Field_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyCustom3Field.Click
        ' Copy the third custom field of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Custom3, Users.CurrentUser)
            End If
        End If
    End Sub
    
    Private Sub itmCopyCustom4Field_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyCustom4Field.Click
        ' Copy the fourth custom field of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Custom4, Users.CurrentUser)
            End If
        End If
    End Sub
    
    Private Sub itmCopyCommentsField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyCommentsField.Click
        ' Copy the comments of the selected item to the clipboard
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode IsNot Nothing AndAlso selectedNode.Tag IsNot Nothing Then
            If TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Password Then
                Zalnezo.Marshal.Clipboard.CopyPasswordField(CType(selectedNode.Tag, Zalnezo.List.ListItem.Password), Zalnezo.Marshal.Clipboard.PasswordFields.Comments, Users.CurrentUser)
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' The item is put on the clipboard before anything is removed. If the copy fails, the item
    ''' stays where it is.
    ''' </summary>
    Private Sub CutListItem(ByVal listItem As Zalnezo.List.ListItem)
        If listItem Is Nothing Then Return
        
        ' Any exception during the cut is swallowed without a message.
        Try
            ' Copy, then remove
            If CopyListItem(listItem) Then
                If TypeOf listItem Is Zalnezo.List.ListItem.Group Then
                    ' Group removal
                    Dim group As Zalnezo.List.ListItem.Group = CType(listItem, Zalnezo.List.ListItem.Group)
                    ' A group is cut with the same rule as a delete. Children the user may delete
                    ' are removed even when the group itself must stay, and the access message
                    ' then reports that.
                    If DeleteGroupIterateChildren(group) Then
                        group.Parent.Items.Remove(group)
                        group.File.Modified = True
                    Else
                        Dim delStrings As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
                        MsgBox(delStrings.GetString("CutGroupAccessDeniedMessage").Replace("{0}", group.Description), MsgBoxStyle.Exclamation, Application.ProductName)
                    End If
                ElseIf TypeOf listItem Is Zalnezo.List.ListItem.Record Then
                    ' Record removal
                    Dim record As Zalnezo.List.ListItem.Record = CType(listItem, Zalnezo.List.ListItem.Record)
                    record.Parent.Items.Remove(record)
                    If TypeOf record Is Zalnezo.List.ListItem.Password Then
                        ' Cut records are logged as cut, not deleted, so the log can tell the two
                        ' apart.
                        record.File.Logging.Log(Logging.LogEntryAction.PasswordCut, Zalnezo.Users.CurrentUser, record)
                    ElseIf TypeOf record Is Zalnezo.List.ListItem.Identity Then
                        record.File.Logging.Log(Logging.LogEntryAction.IdentityCut, Zalnezo.Users.CurrentUser, record)
                    End If
                    record.File.Modified = True
                    If TypeOf record Is Zalnezo.List.ListItem.Password Then
                        CType(record, Zalnezo.List.ListItem.Password).Close()
                    ElseIf TypeOf record Is Zalnezo.List.ListItem.Identity Then
                        CType(record, Zalnezo.List.ListItem.Identity).Close()
                    End If
                End If
                
                ' Refresh the list
                RefreshListRetainSelection(Users.CurrentUser, False, True)
            End If
        Catch
        End Try
    End Sub
    
    Private Sub itmCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCut.Click
        ' Verify the user is currently logged in
        If Users.CurrentUser Is Nothing Then Return
        
        ' Determine the selected node
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode Is Nothing Then Return
        If selectedNode.Tag Is Nothing Then Return
        If TypeOf selectedNode.Tag IsNot Zalnezo.List.ListItem Then Return
        
        ' Cut the selected list item
        CutListItem(CType(selectedNode.Tag, Zalnezo.List.ListItem))
    End Sub
    
    ''' <summary>
    ''' Returns True only when both serialization and the clipboard write succeed. Returning from
    ''' Try still runs the Finally block.
    ''' </summary>
    Private Function CopyListItem(ByVal listItem As Zalnezo.List.ListItem) As Boolean
        If listItem Is Nothing Then Return False
        
        Dim serializedListItem As Byte() = Nothing
        Try
            ' Serialize the list item
            serializedListItem = Zalnezo.Marshal.Serialization.SerializeListItem(listItem, Users.CurrentUser)
            
            ' Store a copy on the clipboard: Mono's clipboard keeps the array it is given, and the
            ' buffer itself is zeroed below
            System.Windows.Forms.Clipboard.SetData(Zalnezo.Marshal.Clipboard.DataFormats.PasswordVault5ListItem, serializedListItem.Clone())
            
            ' Return success
            Return True
        Catch
            ' Failure is reported only through the return value. CutListItem relies on it to leave
            ' the item in place.
            Return False
        Finally
            ' Clear the serialized list item
            If Not (serializedListItem Is Nothing) Then
                ' The local byte buffer is zeroed on both the success and the failure path.
                System.Array.Clear(serializedListItem, 0, serializedListItem.Length)
                serializedListItem = Nothing
            End If
        End Try
    End Function
    
    Private Sub itmCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopy.Click
        ' Verify the user is currently logged in
        If Users.CurrentUser Is Nothing Then Return
        
        ' Determine the selected node
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        If selectedNode Is Nothing Then Return
        If selectedNode.Tag Is Nothing Then Return
        If TypeOf selectedNode.Tag IsNot Zalnezo.List.ListItem Then Return
        
        ' Copy the selected list item
        CopyListItem(CType(selectedNode.Tag, Zalnezo.List.ListItem))
    End Sub
    
    ''' <summary>
    ''' Pastes the list item on the clipboard into parentGroup. Trial limits are checked before
    ''' anything is added, and a pasted group is renamed if a sibling group already has its name.
    ''' </summary>
    Private Sub PasteListItem(ByVal parentGroup As Zalnezo.List.ListItem.Group)
        If parentGroup Is Nothing Then Return
        
        ' Callers make sure Users.CurrentUser is not Nothing, because SyncLock on Nothing throws.
        ' Any Return or Exit Sub inside the SyncLock still releases the lock.
        Try
            ' Aquire a lock on the CurrentUser before manipulating this data structure
            SyncLock Users.CurrentUser
                ' Check the ZalnezoUser keyfiles, if necessary
                If Not Zalnezo.Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then Return
                
                ' Retrieve the serialized list item from the clipboard
                If System.Windows.Forms.Clipboard.ContainsData(Zalnezo.Marshal.Clipboard.DataFormats.PasswordVault5ListItem) Then
                    ' Deserialize the list item
                    Dim userKeys As New Zalnezo.Users.UserCollection
                    ' The deserializer fills userKeys and pastedHotKeys. The same instances are
                    ' handed to CommitDeserializedListItem, so both steps see the same data.
                    Dim pastedHotKeys As New System.Collections.Generic.List(Of UI.HotKeys.HotKey)
                    Dim listItem As Zalnezo.List.ListItem = Zalnezo.Marshal.Serialization.DeserializeListItem(CType(System.Windows.Forms.Clipboard.GetDataObject().GetData(Zalnezo.Marshal.Clipboard.DataFormats.PasswordVault5ListItem), Byte()), parentGroup.File, Users.CurrentUser, userKeys, pastedHotKeys)
                    
                    ' In a trial release, records are counted across every open file and all
                    ' users, plus the records the paste would add.
                    If Version.Release = Version.ReleaseType.Trial Then
                        ' Check whether adding the item exceeds the trial record limits
                        Dim passwordCount As Int32 = 0
                        Dim identityCount As Int32 = 0
                        Dim addCausesOverage As Boolean = False
                        For Each vaultFile As Zalnezo.File.VaultFile In Zalnezo.File.Files
                            passwordCount += vaultFile.CountRecordsAllUsers(List.ListItemType.Password)
                            identityCount += vaultFile.CountRecordsAllUsers(List.ListItemType.Identity)
                        Next
                        
                        If TypeOf listItem Is Zalnezo.List.ListItem.Password Then
                            passwordCount += 1
                            
                            ' Only exceeding the limit refuses the paste, so reaching it exactly
                            ' is allowed.
                            If passwordCount > Version.MaxTrialPasswords Then
                                addCausesOverage = True
                            End If
                        ElseIf TypeOf listItem Is Zalnezo.List.ListItem.Identity Then
                            identityCount += 1
                            
                            If identityCount > Version.MaxTrialIdentities Then
                                addCausesOverage = True
                            End If
                        ElseIf TypeOf listItem Is Zalnezo.List.ListItem.Group Then
                            passwordCount += CType(listItem, Zalnezo.List.ListItem.Group).CountRecordsAllUsers(List.ListItemType.Password)
                            identityCount += CType(listItem, Zalnezo.List.ListItem.Group).CountRecordsAllUsers(List.ListItemType.Identity)
                            
                            ' A group is refused if either total goes over. For example, with a
                            ' limit of 25 passwords and 24 already stored, a group holding 2
                            ' passwords gives 26 and the paste is refused.
                            If passwordCount > Version.MaxTrialPasswords OrElse identityCount > Version.MaxTrialIdentities Then
                                addCausesOverage = True
                            End If
                        End If
                        
                        If addCausesOverage Then
                            Dim addStrings As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
                            MsgBox(addStrings.GetString("PasteListItemTrialRecordLimitReachedMessage").Replace("{0}", Version.MaxTrialPasswords.ToString).Replace("{1}", Version.MaxTrialIdentities.ToString), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Application.ProductName)
                            ' Nothing has been added yet, and the clipboard still holds the item.
                            Exit Sub
                        End If
                    End If
                    
                    ' Determine if the group name is unique
                    If TypeOf listItem Is Zalnezo.List.ListItem.Group Then
                        Dim desc As String = CType(listItem, Zalnezo.List.ListItem.Group).Description
                        ' The counter starts at 1, so the first alternative tried is " (2)".
                        Dim descCounter As Integer = 1
                        
                        ' Only sibling groups are compared, and a lookup result of Nothing means
                        ' the name is free. For example, if "Bank" and "Bank (2)" exist, the new
                        ' name is "Bank (3)".
                        While parentGroup.Items(Zalnezo.List.ListItemType.Group, desc, Nothing) IsNot Nothing
                            descCounter += 1
                            desc = CType(listItem, Zalnezo.List.ListItem.Group).Description & " (" & descCounter.ToString & ")"
                        End While
                        
                        If descCounter > 1 Then
                            ' Display a warning message to the user indicating that the group description has been changed to be unique
                            Dim pasteStrings As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
                            ' The message is built before the description is changed, so {0} still
                            ' shows the original name.
                            MsgBox(pasteStrings.GetString("PasteGroupDuplicateDescriptionMessage").Replace("{0}", CType(listItem, Zalnezo.List.ListItem.Group).Description).Replace("{1}", desc), MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, Application.ProductName)
                            
                            ' Change the group description to be unique
                            CType(listItem, Zalnezo.List.ListItem.Group).Description = desc
                        End If
                    End If
                    
                    ' Add the list item and commit necessary data to disk
                    If Not listItem Is Nothing Then
                        ' Until this commit, the deserialized item is not attached to parentGroup.
                        Zalnezo.Marshal.Serialization.CommitDeserializedListItem(listItem, parentGroup, userKeys, pastedHotKeys)
                    End If
                    
                    ' Refresh the list without retaining the selection, since the pasted item is selected below
                    RefreshList(Users.CurrentUser, False, True)
                    
                    ' Select the item added
                    Dim itemNode As TreeNode = Me.FindNodeByTag(listItem, Nothing)
                    ' The node may not be found, for example when the item is not shown for this
                    ' user, so selecting it is skipped.
                    If Not (itemNode Is Nothing) Then
                        Me.TreeView.SelectedNode = itemNode
                        itemNode.EnsureVisible()
                    End If
                End If
            End SyncLock
        Catch ex As Zalnezo.Marshal.AccessDeniedException
            ' Access-denied failures show this message. Any other exception shows its own message.
            Dim pasteStrings As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
            MsgBox(pasteStrings.GetString("PasteListItemAccessDeniedMessage"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Application.ProductName)
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Application.ProductName)
            RefreshListRetainSelection(Users.CurrentUser, False, True)
        End Try
    End Sub
    
    Private Sub itmPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmPaste.Click
        ' Verify the user is currently logged in
        If Users.CurrentUser Is Nothing Then Return
        
        ' Determine the selected node
        Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
        ' With a record selected, the paste goes into the record's parent group. With nothing
        ' selected, a paste happens only when exactly one file is open, and it goes into that
        ' file's top level.
        If selectedNode IsNot Nothing Then
            ' Paste the list item
            If selectedNode.Tag IsNot Nothing Then
                If TypeOf selectedNode.Tag Is Zalnezo.File.VaultFile Then
                    PasteListItem(CType(selectedNode.Tag, Zalnezo.File.VaultFile).Items)
                ElseIf TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Group Then
                    PasteListItem(CType(selectedNode.Tag, Zalnezo.List.ListItem.Group))
                ElseIf TypeOf selectedNode.Tag Is Zalnezo.List.ListItem.Record Then
                    PasteListItem(CType(selectedNode.Tag, Zalnezo.List.ListItem.Record).Parent)
                End If
            End If
        ElseIf File.Files.Count = 1 Then
            ' Paste the group onto the only VaultFile
            PasteListItem(File.Files(0).Items)
        End If
    End Sub
    
    Private ReadOnly Property CutCopyAvailable() As Boolean
        Get
            ' Determine the selected node
            Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
            If selectedNode Is Nothing Then Return False
            If selectedNode.Tag Is Nothing Then Return False
            If TypeOf selectedNode.Tag IsNot Zalnezo.List.ListItem Then Return False
            
            ' A cut or copy operation will be available if we made it this far
            Return True
        End Get
    End Property
    
    ''' <summary>
    ''' With exactly one open file, paste is offered whatever is selected. With several files, a
    ''' file or list item must be selected. With no files open, it is never offered.
    ''' </summary>
    Private ReadOnly Property PasteAvailable() As Boolean
        Get
            ' Determine the selected node
            If System.Windows.Forms.Clipboard.ContainsData(Zalnezo.Marshal.Clipboard.DataFormats.PasswordVault5ListItem) Then
                If Zalnezo.File.Files.Count = 1 Then
                    Return True
                ElseIf Zalnezo.File.Files.Count > 1 Then
                    ' Ensure the selected node is a VaultFile or Group
                    Dim selectedNode As TreeNode = Me.TreeView.SelectedNode
                    If selectedNode IsNot Nothing Then
                        If selectedNode.Tag IsNot Nothing Then
                            If TypeOf selectedNode.Tag Is Zalnezo.File.VaultFile OrElse TypeOf selectedNode.Tag Is Zalnezo.List.ListItem Then
                                ' Paste operation available!
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
            
            Return False
        End Get
    End Property
    
    ''' <summary>
    ''' Cut, Copy and Paste are re-enabled when the menu closes, so their shortcut keys keep
    ''' working. Each handler repeats its own selection checks.
    ''' </summary>
    Private Sub headEdit_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles headEdit.DropDownClosed
        ' Show all the options
        itmCut.Enabled = True
        itmCopy.Enabled = True
        itmPaste.Enabled = True
    End Sub
    
    Private Sub headEdit_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles headEdit.DropDownOpening
        ' Display the available options
        Me.itmCut.Enabled = CutCopyAvailable
        Me.itmCopy.Enabled = itmCut.Enabled
        Me.itmPaste.Enabled = PasteAvailable
    End Sub
End Class
