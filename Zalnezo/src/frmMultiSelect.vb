''' <summary>
''' Shows the vault files as a checkable tree of groups, passwords and identities, and returns
''' whatever the user has ticked. The constructor picks a node sorter from the current user's sort
''' key and builds the tree once. RefreshList recurses through each file's item hierarchy, copying
''' each node's icon into the form's own image list and tagging the node with its item. User clicks
''' cascade down to descendants and up to ancestors in the AfterCheck handler, while check changes
''' made by code are ignored there so the builder can set group states itself. SelectedItems and
''' SelectedRecords walk the whole tree, collecting checked nodes whose tag has the requested type.
''' </summary>
Public Class frmMultiSelect

    Public Sub New()
        InitializeComponent()

        Font = UI.Fonts.WindowFont

        ' With no current user the sorter keeps its existing value, and RefreshList below exits
        ' early, so the tree stays empty.
        If Users.CurrentUser IsNot Nothing Then
            'Set sort order of treeview to user's preferred sort order.
            Select Case Users.CurrentUser.SortKey
                Case UI.Sorting.SortKey.DescriptionAscending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer
                Case UI.Sorting.SortKey.DescriptionDescending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer
                Case UI.Sorting.SortKey.DateCreatedAscending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedAscendingComparer
                Case UI.Sorting.SortKey.DateCreatedDescending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedDescendingComparer
                Case UI.Sorting.SortKey.DateModifiedAscending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedAscendingComparer
                Case UI.Sorting.SortKey.DateModifiedDescending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedDescendingComparer
                ' Any unrecognised sort key removes the comparer.
                Case Else
                    tvList.TreeViewNodeSorter = Nothing
            End Select
        End If

        ' The tree is built here in the constructor, so it reflects the files as they stood when
        ' the form was created.
        RefreshList()
    End Sub

    Public Property Title() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' These properties pass straight through to the caption, the instruction label and the OK
    ''' button, so callers set the dialog's wording without touching its controls.
    ''' </summary>
    Public Property MainInstruction() As String
        Get
            Return lblMainInstruction.Text
        End Get
        Set(ByVal value As String)
            lblMainInstruction.Text = value
        End Set
    End Property

    Public Property AcceptButtonText() As String
        Get
            Return btnOK.Text
        End Get
        Set(ByVal value As String)
            btnOK.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Collects checked nodes at any depth whose tag is a ListItem, in pre-order, so a node comes
    ''' before its descendants; a fully checked group therefore appears alongside its checked
    ''' children.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As List.ListItem()
        Get
            Dim items As New System.Collections.Generic.List(Of List.ListItem)
            For Each node As TreeNode In tvList.Nodes
                If node.Checked AndAlso node.Tag IsNot Nothing AndAlso TypeOf node.Tag Is List.ListItem Then
                    items.Add(DirectCast(node.Tag, List.ListItem))
                End If
                ' Children are visited whether or not this node is checked, because a partly
                ' checked group is unchecked but can still hold checked items.
                SelectedItemsIterateChildren(node, items)
            Next
            Return items.ToArray
        End Get
    End Property

    ''' <summary>
    ''' Applies the same test recursively, appending to the caller's shared list.
    ''' </summary>
    Private Sub SelectedItemsIterateChildren(ByVal nodeParent As TreeNode, ByVal items As System.Collections.Generic.List(Of List.ListItem))
        For Each node As TreeNode In nodeParent.Nodes
            If node.Checked AndAlso node.Tag IsNot Nothing AndAlso TypeOf node.Tag Is List.ListItem Then
                items.Add(DirectCast(node.Tag, List.ListItem))
            End If
            SelectedItemsIterateChildren(node, items)
        Next
    End Sub

    ''' <summary>
    ''' Same traversal as SelectedItems, but it keeps only tags of type Record, so which kinds of
    ''' node appear depends on which item types are Records.
    ''' </summary>
    Public ReadOnly Property SelectedRecords() As List.ListItem.Record()
        Get
            Dim records As New System.Collections.Generic.List(Of List.ListItem.Record)
            For Each node As TreeNode In tvList.Nodes
                If node.Checked AndAlso node.Tag IsNot Nothing AndAlso TypeOf node.Tag Is List.ListItem.Record Then
                    records.Add(DirectCast(node.Tag, List.ListItem.Record))
                End If
                SelectedRecordsIterateChildren(node, records)
            Next
            Return records.ToArray
        End Get
    End Property

    Private Sub SelectedRecordsIterateChildren(ByVal nodeParent As TreeNode, ByVal records As System.Collections.Generic.List(Of List.ListItem.Record))
        For Each node As TreeNode In nodeParent.Nodes
            If node.Checked AndAlso node.Tag IsNot Nothing AndAlso TypeOf node.Tag Is List.ListItem.Record Then
                records.Add(DirectCast(node.Tag, List.ListItem.Record))
            End If
            SelectedRecordsIterateChildren(node, records)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch; slot 0 of ilIcons is the blank fallback image, and each
    ''' node's ImageIndex points at the image appended just for it.
    ''' </summary>
    Private Sub RefreshList()
        If Users.CurrentUser Is Nothing Then Exit Sub

        Cursor = Cursors.WaitCursor
        tvList.BeginUpdate()
        tvList.Nodes.Clear()

        ' Clearing and then re-adding the blank icon keeps index 0 as the fallback used by every
        ' Catch below.
        ilIcons.Images.Clear()
        ilIcons.Images.Add(My.Resources.blank_16_16_16M)

        For Each vaultFile As File.VaultFile In File.Files
            Dim node As New TreeNode
            With node
                .Text = vaultFile.Name
                Try
                    ' An ImageIndex of -1 makes the item supply its own Image; any other value is
                    ' looked up in the shared master list.
                    If vaultFile.Items.ImageIndex = -1 Then
                        ilIcons.Images.Add(vaultFile.Items.Image)
                    Else
                        ilIcons.Images.Add(Icons.MasterImageList.Images(vaultFile.Items.ImageIndex))
                    End If
                    ' Count - 1 is the index of the image just added; for the first file this is
                    ' 1, because index 0 holds the blank icon.
                    .ImageIndex = ilIcons.Images.Count - 1
                    .SelectedImageIndex = .ImageIndex
                Catch
                    .ImageIndex = 0
                    .SelectedImageIndex = 0
                End Try
                .Tag = vaultFile
            End With
            ' Children are built before the root's check state is decided, because that state
            ' depends on them.
            RefreshListIterateChildren(vaultFile.Items, node)

            'Now decide whether the file root node should be checked.
            'The root node is only checked if all the child nodes are checked.
            node.Checked = True
            ' A file with no child nodes keeps Checked = True, because this loop body never runs.
            For Each child As TreeNode In node.Nodes
                If Not child.Checked Then
                    node.Checked = False
                    Exit For
                End If
            Next

            tvList.Nodes.Add(node)
        Next
        tvList.ExpandAll()
        ' GetNodeCount(False) counts only the root nodes; scrolling to the first root puts the top
        ' of the expanded tree in view.
        If tvList.GetNodeCount(False) > 0 Then tvList.Nodes(0).EnsureVisible()
        tvList.EndUpdate()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Mirrors a group's items as child nodes of nodeParent; only groups, passwords and identities
    ''' become nodes, and any other item kind is skipped.
    ''' </summary>
    Private Sub RefreshListIterateChildren(ByVal groupParent As List.ListItem.Group, ByVal nodeParent As TreeNode)
        ' The check is repeated on every recursive call because the password and identity tests
        ' below need the current user.
        If Users.CurrentUser Is Nothing Then Exit Sub

        For Each item As List.ListItem In groupParent.Items
            If TypeOf item Is List.ListItem.Group Then
                Dim group As List.ListItem.Group = DirectCast(item, List.ListItem.Group)
                Dim node As New TreeNode
                With node
                    .Text = group.Description
                    Try
                        If group.ImageIndex = -1 Then
                            ilIcons.Images.Add(group.Image)
                        Else
                            ilIcons.Images.Add(Icons.MasterImageList.Images(group.ImageIndex))
                        End If
                        .ImageIndex = ilIcons.Images.Count - 1
                        .SelectedImageIndex = .ImageIndex
                    Catch
                        .ImageIndex = 0
                        .SelectedImageIndex = 0
                    End Try
                    .Tag = group
                End With
                ' Recursion fills this node first so that its check state can be derived from its
                ' children.
                RefreshListIterateChildren(group, node)

                'Now decide whether the group node should be checked
                'The group node is only checked if all the child nodes are checked
                node.Checked = True
                ' Every password and identity node starts unchecked, so a group is checked on load
                ' only when it has no such descendants, for example a group holding only empty
                ' groups.
                For Each child As TreeNode In node.Nodes
                    If Not child.Checked Then
                        node.Checked = False
                        Exit For
                    End If
                Next

                nodeParent.Nodes.Add(node)
            ElseIf TypeOf item Is List.ListItem.Password Then
                Dim password As List.ListItem.Password = DirectCast(item, List.ListItem.Password)
                ' A password is added only when its default property, indexed by the current user,
                ' returns True; otherwise it is left out of the tree and can never be selected.
                If password(Users.CurrentUser) Then
                    Dim node As New TreeNode
                    With node
                        ' The display text comes from DescriptionCached for the current user,
                        ' whereas groups use Description directly.
                        .Text = password.DescriptionCached(Users.CurrentUser)
                        .Checked = False
                        Try
                            If password.ImageIndex = -1 Then
                                ilIcons.Images.Add(password.Image)
                            Else
                                ilIcons.Images.Add(Icons.MasterImageList.Images(password.ImageIndex))
                            End If
                            .ImageIndex = ilIcons.Images.Count - 1
                            .SelectedImageIndex = .ImageIndex
                        Catch
                            .ImageIndex = 0
                            .SelectedImageIndex = 0
                        End Try
                        .Tag = password
                    End With
                    nodeParent.Nodes.Add(node)
                End If
            ElseIf TypeOf (item) Is List.ListItem.Identity Then
                Dim identity As List.ListItem.Identity = DirectCast(item, List.ListItem.Identity)
                ' Uses the same per-user visibility test and node construction as passwords.
                If identity(Users.CurrentUser) Then
                    Dim node As New TreeNode
                    With node
                        .Text = identity.DescriptionCached(Users.CurrentUser)
                        .Checked = False
                        Try
                            If identity.ImageIndex = -1 Then
                                ilIcons.Images.Add(identity.Image)
                            Else
                                ilIcons.Images.Add(Icons.MasterImageList.Images(identity.ImageIndex))
                            End If
                            .ImageIndex = ilIcons.Images.Count - 1
                            .SelectedImageIndex = .ImageIndex
                        Catch
                            .ImageIndex = 0
                            .SelectedImageIndex = 0
                        End Try
                        .Tag = identity
                    End With
                    nodeParent.Nodes.Add(node)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Check changes made by code, including the parent and child updates in this handler, arrive
    ''' with TreeViewAction.Unknown and are ignored, so the cascade below does not re-enter itself.
    ''' </summary>
    Private Sub tvList_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvList.AfterCheck
        If e.Action = TreeViewAction.Unknown Then
            'Checking node by code, so ignore this event to let the calling code manipulate the (grand)parent nodes
            'to achieve the required appearance
        Else
            'Checking node by user, so now wish to check nodes accordingly.
            'If checking the node, check all of its descendents first.
            SetDescendentsChecked(e.Node, e.Node.Checked)

            'Now let's handle the parents.
            'If checking the node, a parent is only checked if all its children are checked.
            'If unchecking the node, then uncheck all the parent nodes.
            If e.Node.Checked Then
                ' Climbs ancestor by ancestor to the root, checking each one whose children are
                ' all checked; for example, ticking the last unchecked password in a group checks
                ' that group, and also its parent if the group's siblings are all checked.
                Dim parent As TreeNode = e.Node
                Dim unchecked As Boolean
                Do
                    parent = parent.Parent
                    If parent Is Nothing Then Exit Do

                    'Should the parent be checked?
                    'It should be checked only if all of its children are checked
                    unchecked = False
                    For Each child As TreeNode In parent.Nodes
                        If Not child.Checked Then
                            unchecked = True
                            Exit For
                        End If
                    Next

                    If Not unchecked Then
                        parent.Checked = True
                    End If
                Loop
            Else
                ' Unticking any node unchecks every ancestor up to the file root, since none of
                ' them can still have all of its children checked.
                Dim parent As TreeNode = e.Node
                Do
                    parent = parent.Parent
                    If parent Is Nothing Then Exit Do
                    parent.Checked = False
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets every descendant to the given state, depth first; these code-made changes reach
    ''' AfterCheck as Unknown and do not cascade again.
    ''' </summary>
    Private Sub SetDescendentsChecked(ByVal node As TreeNode, ByVal checked As Boolean)
        For Each child As TreeNode In node.Nodes
            child.Checked = checked
            SetDescendentsChecked(child, checked)
        Next
    End Sub

    ''' <summary>
    ''' Checks each root and all of its descendants; no upward pass is needed because the whole tree
    ''' ends in one state.
    ''' </summary>
    Private Sub CheckAll()
        For Each node As TreeNode In tvList.Nodes
            node.Checked = True
            SetDescendentsChecked(node, True)
        Next
    End Sub
    Private Sub btnCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        CheckAll()
    End Sub

    ''' <summary>
    ''' Unchecks every node in the tree, the mirror of CheckAll.
    ''' </summary>
    Private Sub CheckNone()
        For Each node As TreeNode In tvList.Nodes
            node.Checked = False
            SetDescendentsChecked(node, False)
        Next
    End Sub
    Private Sub btnCheckNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckNone.Click
        CheckNone()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        'Draw divider line between listview and buttons
        Using pen As New Pen(SystemColors.ControlDark, 1.0F)
            ' The y value equals btnCancel.Top minus the gap between the button's bottom and the
            ' client area's bottom; for Top 300, Height 23 and client height 335, y = 646 - 23 -
            ' 335 = 288, which is 12 pixels above the button.
            e.Graphics.DrawLine(pen, 0, 2 * btnCancel.Bottom - btnCancel.Height - ClientRectangle.Height, ClientRectangle.Width, 2 * btnCancel.Bottom - btnCancel.Height - ClientRectangle.Height)
        End Using
    End Sub

    ''' <summary>
    ''' Runs once the form appears, re-expanding the tree built in the constructor and giving it
    ''' keyboard focus so items can be ticked straight away.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)

        'Ensure fully expanded
        tvList.ExpandAll()
        tvList.Focus()
    End Sub

End Class
