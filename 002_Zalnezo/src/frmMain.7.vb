Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Event handlers"
    Private Sub itmIdentityProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmIdentityProperties.Click
        Dim node As TreeNode = TreeView.SelectedNode
        ' Identity properties open only when a user is signed in and the selected node holds an
        ' identity.
        If Not node Is Nothing AndAlso Not Users.CurrentUser Is Nothing Then
            If Not node.Tag Is Nothing Then
                If TypeOf node.Tag Is List.ListItem.Identity Then
                    EditIdentity(CType(node.Tag, List.ListItem.Identity), frmIdentityProperties.PropertyTabs.Personal)
                End If
            End If
        End If
    End Sub

    Private Sub itmExpandTreeNode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim node As TreeNode = TreeView.SelectedNode
        If Not node Is Nothing Then
            If Not node.Tag Is Nothing Then
                ' Only vault-file and group nodes are expanded. Record nodes have no children.
                If TypeOf node.Tag Is File.VaultFile OrElse TypeOf node.Tag Is List.ListItem.Group Then node.Expand()
            End If
        End If
    End Sub

    Private Sub itmCollapseTreeNode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim node As TreeNode = TreeView.SelectedNode
        If Not node Is Nothing Then
            If Not node.Tag Is Nothing Then
                ' Collapse(True) also collapses every descendant, not only this node.
                If TypeOf node.Tag Is File.VaultFile OrElse TypeOf node.Tag Is List.ListItem.Group Then node.Collapse(True)
            End If
        End If
    End Sub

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

#End Region

#Region "Methods"
    ''' <summary>
    ''' Captures the selection by its Tag object and its row offset before changing the sorter,
    ''' because assigning TreeViewNodeSorter re-sorts every node and moves the selected row. The Tag
    ''' is matched later by reference, so the same list item object must stay on the node across the
    ''' sort.
    ''' </summary>
    Private Sub SetTreeViewNodeSorterRetainSelection(ByVal targetTreeView As System.Windows.Forms.TreeView, ByVal sorter As System.Collections.IComparer)
        Dim selectionTag As Object = Nothing
        Dim selectionTopOffset As Integer

        If Not targetTreeView.SelectedNode Is Nothing Then
            selectionTag = targetTreeView.SelectedNode.Tag
            selectionTopOffset = targetTreeView.SelectedNode.Bounds.Top
        End If

        targetTreeView.TreeViewNodeSorter = sorter

        If Not selectionTag Is Nothing AndAlso targetTreeView.Nodes.Count > 0 Then
            Dim currentNode As TreeNode = targetTreeView.Nodes(0)

            Do Until currentNode Is Nothing
                If currentNode.Tag Is selectionTag Then
                    Dim visibleNode As TreeNode = currentNode

                    Do Until visibleNode Is Nothing
                        ' Finds the node that, as the top row, puts the selected node at its old
                        ' height. Example: the selection was at Top 48 with 16-pixel rows and now
                        ' sits at Top 160, so the node at Top 112 (160 - 112 = 48) becomes
                        ' TopNode. If no node gives an exact match, TopNode is left as the sort
                        ' put it.
                        If currentNode.Bounds.Top - visibleNode.Bounds.Top = selectionTopOffset Then
                            targetTreeView.TopNode = visibleNode
                            ' This leaves only the inner loop. The selection is still set below.
                            Exit Do
                        End If

                        visibleNode = visibleNode.PrevVisibleNode
                    Loop

                    targetTreeView.SelectedNode = currentNode
                    Exit Do
                End If

                ' Only visible nodes are searched, so a selection under a collapsed parent is not
                ' restored.
                currentNode = currentNode.NextVisibleNode
            Loop
        End If
    End Sub

#End Region

#Region "Event handlers"
    ''' <summary>
    ''' Syncs both check groups with the stored SortKey. The sort click handlers read these check
    ''' marks to choose the other half of the key, so they must match before a click. SortKey.None
    ''' clears every mark.
    ''' </summary>
    Private Sub itmSort_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmSort.DropDownOpening
        If Users.CurrentUser Is Nothing Then Return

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
        ' The direction comes from the current direction check. If neither direction is checked,
        ' it falls back to ascending.
        If itmSortDescending.Checked Then
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DescriptionDescending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer)
        Else
            Users.CurrentUser.SortKey = UI.Sorting.SortKey.DescriptionAscending
            SetTreeViewNodeSorterRetainSelection(TreeView, New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer)
        End If

        ' Every open vault file is flagged as modified, not only the current one.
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
        ' Keeps the current field and changes only the direction. If no field is checked, it falls
        ' back to Description.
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
        ' Keeps the current field and changes only the direction. If no field is checked, it falls
        ' back to Description.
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

    Private Sub OpenMfuFile(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A recent-file menu item's Tag holds the vault file path as a string.
        OpenVaultFile(CStr(CType(sender, ToolStripMenuItem).Tag))
    End Sub

    Private Sub DragContextMenu_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles DragContextMenu.Closed
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Unmasking can require the user to authenticate again. Masking never does. The menu check and
    ''' the user setting are always changed together.
    ''' </summary>
    Private Sub ToggleMaskSensitiveFields()
        If Not Users.CurrentUser Is Nothing Then
            If Users.CurrentUser.MaskSensitiveFields Then
                If Users.CurrentUser.RequireAuthenticationUnmaskSensitiveFields Then
                    ' If the key check fails, nothing changes and the fields stay masked.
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
        ' DefaultButton2 makes No the default, so pressing Enter does not crash the application.
        If MsgBox("This will cause Password Vault to crash. Are you sure you want to continue?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, "Throw Unhandled Exception") = MsgBoxResult.Yes Then
            Throw New Exception("An exception was thrown by the user.")
        End If
    End Sub
#End Region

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
                ' The directory is remembered as soon as the dialog is accepted, even if the save
                ' below fails.
                Zalnezo.Options.UserOptions.InitialDirectory = IO.Path.GetDirectoryName(dialog.FileName)

                Try
                    vaultFile.SaveAs(dialog.FileName)
                Catch ex As Exception
                    ' The message is inserted with Replace rather than String.Format, so braces
                    ' inside it are left alone.
                    MessageBox.Show(Strings.GetString("SaveVaultFileErrorMessage").Replace("{0}", ex.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                ' The list is refreshed whether or not the save succeeded.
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


    Private Sub itmFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmFind.Click
        AdvancedFind("")
    End Sub

    Private Sub AdvancedFind(Optional ByVal query As String = "")
        Me.Cursor = Cursors.AppStarting

        Dim find As New frmFind(Me.SearchProvider, query)
        If find.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SearchResultsHeader.Show()
            RefreshListRetainSelection(Users.CurrentUser, True, True)

            ' As with instant search, an existing record selection is kept. Otherwise the first
            ' visible match is selected.
            If TreeView.GetNodeCount(False) > 0 AndAlso (TreeView.SelectedNode Is Nothing OrElse TreeView.SelectedNode.Tag Is Nothing OrElse Not TypeOf TreeView.SelectedNode.Tag Is List.ListItem.Record) Then SelectFirstSearchResult()
        End If

        find.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

#Region "Event handlers"
#Region "Instant search"
    Private Sub InstantSearchQueryChanged(ByVal sender As Object, ByVal e As Zalnezo.InstantSearchBox.SearchQueryChangedEventArgs)
        If e.Query.Length > 0 Then
            SearchProvider.InstantSearch(e.Query)
            SearchResultsHeader.Show()

            ' A narrowing query only prunes the tree already shown. Any other query rebuilds the
            ' list from the new results.
            If e.NarrowingQuery Then
                NarrowInstantSearchResults()
            Else
                RefreshListRetainSelection(Users.CurrentUser, True, False)
            End If

            ' A first result is picked only when no record is selected, so a record already
            ' selected stays selected.
            If TreeView.GetNodeCount(False) > 0 AndAlso (TreeView.SelectedNode Is Nothing OrElse TreeView.SelectedNode.Tag Is Nothing OrElse Not TypeOf TreeView.SelectedNode.Tag Is List.ListItem.Record) Then SelectFirstSearchResult()
        Else
            ' An empty query leaves search mode and restores the full list.
            RefreshListRetainSelection(Users.CurrentUser, False, False)
        End If
    End Sub

    Private Sub NarrowInstantSearchResults()
        If SearchProvider.SearchResults Is Nothing Then Return

        SetStatus(Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "InstantSearchWorkingStatus"))
        ' The AfterExpand handler is detached while every node is expanded, so it does not run
        ' once per node. It is attached again right after.
        RemoveHandler TreeView.AfterExpand, AddressOf TreeView_AfterExpand
        ' Both pruning passes walk with NextVisibleNode, which skips the children of collapsed
        ' nodes. Everything must be expanded so that every record is checked.
        TreeView.ExpandAll()
        AddHandler TreeView.AfterExpand, AddressOf TreeView_AfterExpand

        Dim node As TreeNode = Nothing
        If TreeView.Nodes.Count > 0 Then node = TreeView.Nodes(0)

        Do Until node Is Nothing
            If node.Tag Is Nothing Then
                node = node.NextVisibleNode
            ElseIf TypeOf node.Tag Is List.ListItem.Record Then
                If SearchProvider.SearchResults.Contains(CType(node.Tag, List.ListItem.Record)) Then
                    node = node.NextVisibleNode
                Else
                    Dim nodeToDelete As TreeNode = node

                    ' Steps to the next node before removing this one. A node taken out of the
                    ' tree has no valid next visible node.
                    node = node.NextVisibleNode

                    ' The selection is cleared before its node is removed, so it never points at a
                    ' detached node.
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

        ' The second pass runs only after all non-matching records are gone. Group and file counts
        ' depend on that, so the two passes must stay in this order.
        If TreeView.Nodes.Count > 0 Then node = TreeView.Nodes(0)

        Do Until node Is Nothing
            If node.Tag Is Nothing Then
                node = node.NextVisibleNode
            ElseIf TypeOf node.Tag Is List.ListItem.Group OrElse TypeOf node.Tag Is File.VaultFile Then
                ' A group or file left with no matching records anywhere below it is removed.
                ' GetTreeNodeRecordCount counts through nested groups.
                If GetTreeNodeRecordCount(node) = 0 Then
                    Dim nodeToDelete As TreeNode = node

                    node = node.NextVisibleNode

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

        If Not TreeView.SelectedNode Is Nothing Then TreeView.SelectedNode.EnsureVisible()

        If TreeView.Nodes.Count = 0 Then
            DisplayDetail(DisplayMode.Empty, Nothing)
            TreeView.DisplayMessage = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "SearchResultsEmptyMessage")
        End If
    End Sub

    ''' <summary>
    ''' Counts record nodes below a group or vault-file node, recursing through groups. Example: a
    ''' group holding two records and a subgroup with one record returns 3. Returns -1 for a null
    ''' node, an untagged node, or a node that is neither a group nor a file. Callers only test for
    ''' 0.
    ''' </summary>
    Private Function GetTreeNodeRecordCount(ByVal node As TreeNode) As Integer
        If node Is Nothing Then Return -1
        If node.Tag Is Nothing Then Return -1
        If Not TypeOf node.Tag Is List.ListItem.Group AndAlso Not TypeOf node.Tag Is File.VaultFile Then Return -1

        Dim count As Integer
        For Each child As TreeNode In node.Nodes
            If Not child.Tag Is Nothing Then
                If TypeOf node.Tag Is File.VaultFile Then
                    count += GetTreeNodeRecordCount(child)
                ElseIf TypeOf child.Tag Is List.ListItem.Group Then
                    count += GetTreeNodeRecordCount(child)
                ElseIf TypeOf child.Tag Is List.ListItem.Record Then
                    count += 1
                End If
            End If
        Next child
        Return count
    End Function

    Private Sub InstantSearchCancelled()
        InstantSearchBox.InstantSearchBox.Clear()
        TreeView.Focus()
        RefreshListRetainSelection(Users.CurrentUser, False, True)
    End Sub

    Private Sub InstantSearchAdvancedFindRequested(ByVal query As String)
        AdvancedFind(query)
    End Sub

    Private Sub InstantSearchDownArrowPressed()
        If TreeView.SelectedNode Is Nothing Then
            ' With no selection, Down selects the first root node.
            If TreeView.GetNodeCount(False) > 0 Then TreeView.SelectedNode = TreeView.Nodes(0)
        Else
            If TreeView.SelectedNode.NextVisibleNode Is Nothing Then
                ' Down on the last visible node wraps back to the first root node.
                TreeView.SelectedNode = TreeView.Nodes(0)
            Else
                TreeView.SelectedNode = TreeView.SelectedNode.NextVisibleNode
            End If
        End If
    End Sub

    Private Sub InstantSearchUpArrowPressed()
        If TreeView.SelectedNode Is Nothing Then
            If TreeView.GetNodeCount(False) > 0 Then
                ' Follows LastNode down to the deepest last descendant, so Up with no selection
                ' starts at the bottom of the tree.
                Dim lastNode As TreeNode = TreeView.Nodes(TreeView.GetNodeCount(False) - 1)
                Do Until lastNode.LastNode Is Nothing
                    lastNode = lastNode.LastNode
                Loop
                TreeView.SelectedNode = lastNode
            End If
        Else
            ' Up on the first visible node wraps to that same bottom node.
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

    Private Sub itmInstantSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmInstantSearch.Click
        ' The box can take focus only when it sits on the main tool strip. Otherwise the user is
        ' told it is hidden.
        If InstantSearchBox.Placement = ToolStripItemPlacement.Main Then
            InstantSearchBox.InstantSearchBox.FocusForSearch()
        Else
            MessageBox.Show(Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "InstantSearchBoxHiddenMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
#End Region

    Private Sub SearchResultsHeader_SearchCancelled() Handles SearchResultsHeader.SearchCancelled
        InstantSearchCancelled()
    End Sub
#End Region

#Region "Methods"
    Private Sub SelectFirstSearchResult()
        If TreeView.Nodes.Count > 0 AndAlso Not SearchProvider.SearchResults Is Nothing AndAlso SearchProvider.SearchResults.Count > 0 Then
            Dim currentNode As TreeNode = TreeView.Nodes(0)

            ' The body runs at least once. The Nodes.Count guard above ensures currentNode is not
            ' Nothing on that first pass.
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

            Dim result As DialogResult = form.ShowDialog
            ' The release is switched only from Trial. Removing the menu items affects only this
            ' session's menu.
            If result = Windows.Forms.DialogResult.OK AndAlso Version.Release = Version.ReleaseType.Trial Then
                'A valid product key was entered and the product version is trial: remove product key and purchase menu items.
                Version.Release = Version.ReleaseType.RTM
                Version.TrialMode = False

                headHelp.DropDownItems.Remove(sepProductKey)
                headHelp.DropDownItems.Remove(itmProductKey)

                headHelp.DropDownItems.Remove(itmPurchase)
            End If

            .Dispose()
        End With

        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Methods"
    Private Sub ImportExport()
        Me.Cursor = Cursors.AppStarting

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
        ' Runs before the cursor is changed, so the early return leaves the cursor untouched.
        If PrinterSettings.InstalledPrinters.Count = 0 Then
            Dim rm As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            MsgBox(rm.GetString("NoPrintersInstalledMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
            Return
        End If

        Me.Cursor = Cursors.AppStarting

        Dim sm As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
        Dim dialog As frmPrint = Nothing

        Try

            Try
                dialog = New frmPrint(Printing.Document)

                ' The lock on the current user is held for the whole modal print dialog and the
                ' print job. Other code that locks the same user object waits until printing ends.
                SyncLock Users.CurrentUser
                    If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.UseWaitCursor = True

                        BeginSetStatus(sm.GetString("PrintVaultFileStatus"))
                        lblStatus.Image = My.Resources.Resources.printer_16_16_16M
                        ' Repaints now so the status text and printer icon show before the
                        ' blocking Print call.
                        Me.Refresh()

                        Printing.Document.Print()
                    End If
                End SyncLock
            Catch ex As Exception
                Dim rm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

                MsgBox(rm.GetString("PrintDialogErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
            End Try

        Finally
            ' dialog stays Nothing if the frmPrint constructor throws, so the check is needed.
            If Not dialog Is Nothing Then dialog.Dispose()
        End Try

        ' The status is reset whether the print succeeded, failed or was cancelled.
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
        Try
            System.Diagnostics.Process.Start("http://www.productsite.example/go.aspx?id=2&from=client")
        Catch ex As Exception
            Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            MsgBox(sm.GetString("LaunchExternalUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    Private Sub itmFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmFeedback.Click
        Dim form As New frmFeedback
        form.ShowDialog()
        form.Dispose()
    End Sub

    Private Sub itmHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmHomePage.Click
        Try
            System.Diagnostics.Process.Start("http://www.productsite.example/?from=client")
        Catch ex As Exception
            Dim sm As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            MsgBox(sm.GetString("LaunchExternalUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    Private Sub itmSupportWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSupportWebsite.Click
        Try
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
        Help.ShowHelp(Help.HelpTopics.Tutorials)
    End Sub

    Private Sub VaultFileReadOnlyChanged(ByVal sender As Object, ByVal e As Zalnezo.File.FileReadOnlyChangedEventArgs)
        UpdateUIElements()
    End Sub

    Private Sub itmBulkSetPermissions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmBulkSetPermissions.Click
        BulkSetPermissions()
    End Sub
#End Region

End Class
