''' <summary>
''' Lets the current user choose which vault files, groups, passwords and identities get printed,
''' shown as a checkable tree built from File.Files. The constructor picks the node sorter from the
''' user's sort key and then fills the tree. Each node's Tag holds the object it shows, and its
''' image is copied into the form's own image list. Checking a node by hand cascades to its
''' descendants and ancestors, and the quick-select buttons reset the tree and then re-check by
''' record type. Only OK copies the checked states back to the Print flags before closing with an OK
''' result.
''' </summary>
Public Class frmPrintSelection
    
#Region " Constructor "

    ''' <summary>
    ''' With no current user, no sorter is chosen and RefreshList does nothing, so the form opens
    ''' with an empty tree.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Font = UI.Fonts.WindowFont

        ' The sorter is set before RefreshList fills the tree, so nodes are ordered as they are
        ' added. An unrecognised key leaves them in insertion order.
        If Users.CurrentUser IsNot Nothing Then
            Select Case Users.CurrentUser.SortKey
                Case UI.Sorting.SortKey.DescriptionAscending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer()
                Case UI.Sorting.SortKey.DescriptionDescending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer()
                Case UI.Sorting.SortKey.DateCreatedAscending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedAscendingComparer()
                Case UI.Sorting.SortKey.DateCreatedDescending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedDescendingComparer()
                Case UI.Sorting.SortKey.DateModifiedAscending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedAscendingComparer()
                Case UI.Sorting.SortKey.DateModifiedDescending
                    tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedDescendingComparer()
                Case Else
                    tvList.TreeViewNodeSorter = Nothing
            End Select
        End If

        RefreshList()
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Rebuilds the whole tree from scratch. The image list is cleared along with it because every
    ''' node's ImageIndex points into it.
    ''' </summary>
    Private Sub RefreshList()
        If Users.CurrentUser IsNot Nothing Then
            Cursor = Cursors.WaitCursor

            ' BeginUpdate and EndUpdate stop the tree repainting once for every node added.
            tvList.BeginUpdate()

            tvList.Nodes.Clear()

            With ilIcons
                .Images.Clear()

                ' Index 0 is the blank fallback image, used by any node whose own image can't be
                ' added.
                .Images.Add(My.Resources.blank_16_16_16M)
            End With

            For Each passwordFile As File.VaultFile In File.Files
                Dim nodeFile As New TreeNode

                With nodeFile
                    .Text = passwordFile.Name

                    Try
                        ' An ImageIndex of -1 means the item carries its own image; otherwise the
                        ' shared master list is used. Each node appends its own copy, so the new
                        ' image is the last one, e.g. with the blank at 0 the third node added
                        ' gets index 3.
                        If passwordFile.Items.ImageIndex = -1 Then
                            ilIcons.Images.Add(passwordFile.Items.Image)
                        Else
                            ilIcons.Images.Add(Icons.MasterImageList.Images(passwordFile.Items.ImageIndex))
                        End If
                        .ImageIndex = ilIcons.Images.Count - 1
                        .SelectedImageIndex = .ImageIndex
                    Catch
                        .ImageIndex = 0
                        .SelectedImageIndex = 0
                    End Try

                    ' btnOK_Click later reads this Tag to write the Print flag back.
                    .Tag = passwordFile
                End With

                ' Children are built first so the file's own check mark can be derived from them.
                RefreshListIterateChildren(passwordFile.Items, nodeFile)

                ' A file is checked if any direct child is checked. Each group was derived the
                ' same way, so this means any printable entry anywhere beneath it.
                nodeFile.Checked = False

                For Each node As TreeNode In nodeFile.Nodes
                    If node.Checked Then
                        nodeFile.Checked = True
                        Exit For
                    End If
                Next

                tvList.Nodes.Add(nodeFile)
            Next

            tvList.ExpandAll()

            ' Scrolls back to the top after ExpandAll. This is skipped when there are no files.
            If tvList.GetNodeCount(False) > 0 Then tvList.Nodes(0).EnsureVisible()

            tvList.EndUpdate()

            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Recursively adds a group's members beneath nodeParent, depth first. Item kinds other than
    ''' group, password and identity are skipped.
    ''' </summary>
    Private Sub RefreshListIterateChildren(ByVal groupParent As List.ListItem.Group, ByVal nodeParent As TreeNode)
        For Each item As List.ListItem In groupParent.Items
            If TypeOf item Is List.ListItem.Group Then
                Dim group As List.ListItem.Group = CType(item, List.ListItem.Group)

                Dim nodeGroup As New TreeNode

                With nodeGroup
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

                ' Recurse before deriving this group's check mark. A group with no children, or no
                ' checked child, ends up unchecked but is still added.
                RefreshListIterateChildren(group, nodeGroup)

                nodeGroup.Checked = False

                For Each node As TreeNode In nodeGroup.Nodes
                    If node.Checked Then
                        nodeGroup.Checked = True
                        Exit For
                    End If
                Next

                nodeParent.Nodes.Add(nodeGroup)

            ElseIf TypeOf item Is List.ListItem.Password Then
                Dim pwd As List.ListItem.Password = CType(item, List.ListItem.Password)

                ' Entries for which Item(CurrentUser) is False get no node. They are neither shown
                ' nor touched by btnOK_Click, so their Print flags keep their old values.
                If pwd.Item(Users.CurrentUser) Then
                    Dim nodeHost As New TreeNode

                    With nodeHost
                        .Text = pwd.DescriptionCached(Users.CurrentUser)
                        ' Leaf nodes start from the stored Print flag, which then drives the
                        ' derived state of every ancestor.
                        .Checked = pwd.Print

                        Try
                            If pwd.ImageIndex = -1 Then
                                ilIcons.Images.Add(pwd.Image)
                            Else
                                ilIcons.Images.Add(Icons.MasterImageList.Images(pwd.ImageIndex))
                            End If
                            .ImageIndex = ilIcons.Images.Count - 1
                            .SelectedImageIndex = .ImageIndex
                        Catch
                            .ImageIndex = 0
                            .SelectedImageIndex = 0
                        End Try

                        .Tag = pwd
                    End With

                    nodeParent.Nodes.Add(nodeHost)
                End If

            ElseIf TypeOf item Is List.ListItem.Identity Then
                ' Identity entries are handled the same way as passwords.
                Dim idy As List.ListItem.Identity = CType(item, List.ListItem.Identity)

                If idy.Item(Users.CurrentUser) Then
                    Dim nodeUser As New TreeNode

                    With nodeUser
                        .Text = idy.DescriptionCached(Users.CurrentUser)
                        .Checked = idy.Print

                        Try
                            If idy.ImageIndex = -1 Then
                                ilIcons.Images.Add(idy.Image)
                            Else
                                ilIcons.Images.Add(Icons.MasterImageList.Images(idy.ImageIndex))
                            End If
                            .ImageIndex = ilIcons.Images.Count - 1
                            .SelectedImageIndex = .ImageIndex
                        Catch
                            .ImageIndex = 0
                            .SelectedImageIndex = 0
                        End Try

                        .Tag = idy
                    End With

                    nodeParent.Nodes.Add(nodeUser)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets every node beneath node, at any depth, to the same state. The node itself is left
    ''' unchanged.
    ''' </summary>
    Private Sub SetDescendentsChecked(ByVal node As TreeNode, ByVal checked As Boolean)
        Dim nodeChild As TreeNode

        For Each nodeChild In node.Nodes
            nodeChild.Checked = checked
            SetDescendentsChecked(nodeChild, checked)
        Next

    End Sub

#End Region

#Region " Event Handlers "

    Private Sub tvList_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvList.AfterCheck
        ' Skip changes that were made in code.
        If e.Action = TreeViewAction.Unknown Then Exit Sub

        ' The Checked assignments below raise AfterCheck with an Unknown action, so they return at
        ' the guard above instead of recursing.
        SetDescendentsChecked(e.Node, e.Node.Checked)

        If e.Node.Checked Then
            Dim nodeParent = e.Node

            ' Check each ancestor.
            While True
                nodeParent = nodeParent.Parent

                If nodeParent Is Nothing Then Exit While

                ' Checking a leaf also checks its group and file, so the whole path to it is
                ' marked for printing.
                nodeParent.Checked = True
            End While
        Else
            Dim nodeParent = e.Node

            Dim ancestorSelected = False

            ' Uncheck each ancestor that has no checked children.
            While True
                ' The walk continues to the root rather than stopping at the first ancestor that
                ' stays checked. Example: a file holds a group with A and B, all checked.
                ' Unchecking A leaves the group and file checked because B still is. Then
                ' unchecking B clears the group, which leaves the file with no checked child, so
                ' it is cleared too.
                nodeParent = nodeParent.Parent

                If nodeParent Is Nothing Then Exit While

                ancestorSelected = False

                For Each nodeChild As TreeNode In nodeParent.Nodes
                    If nodeChild.Checked Then
                        ancestorSelected = True
                        Exit For
                    End If
                Next

                If Not ancestorSelected Then nodeParent.Checked = False
            End While
        End If
    End Sub

    ''' <summary>
    ''' Each root is set directly, and SetDescendentsChecked covers everything below it.
    ''' </summary>
    Private Sub btnCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        Dim nodeChild As TreeNode

        For Each nodeChild In tvList.Nodes
            nodeChild.Checked = True
            SetDescendentsChecked(nodeChild, True)
        Next

    End Sub

    ''' <summary>
    ''' Clears every check mark in the tree. It is used by the None button and as the reset before
    ''' selecting by type.
    ''' </summary>
    Private Sub CheckNone()
        Dim nodeChild As TreeNode

        For Each nodeChild In tvList.Nodes
            nodeChild.Checked = False
            SetDescendentsChecked(nodeChild, False)
        Next
    End Sub

    Private Sub btnCheckNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckNone.Click
        CheckNone()
    End Sub

    ''' <summary>
    ''' Everything is cleared first. Then each password node at any depth is checked along with all
    ''' its ancestors, so groups and files with no passwords under them stay unchecked.
    ''' </summary>
    Private Sub btnCheckPasswords_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckPasswords.Click
        CheckNone()

        For Each nodeChild As TreeNode In tvList.Nodes
            If nodeChild.Tag IsNot Nothing AndAlso TypeOf nodeChild.Tag Is List.ListItem.Password Then
                nodeChild.Checked = True

                Dim nodeParent As TreeNode = nodeChild.Parent
                While nodeParent IsNot Nothing
                    nodeParent.Checked = True
                    nodeParent = nodeParent.Parent
                End While
            End If

            CheckRecordTypeNodesIterateChildren(nodeChild, List.ListItemType.Password)
        Next
    End Sub

    ''' <summary>
    ''' Works like the password selection, but for identity entries.
    ''' </summary>
    Private Sub btnCheckIdentities_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckIdentities.Click
        CheckNone()

        For Each nodeChild As TreeNode In tvList.Nodes
            If nodeChild.Tag IsNot Nothing AndAlso TypeOf nodeChild.Tag Is List.ListItem.Identity Then
                nodeChild.Checked = True

                Dim nodeParent As TreeNode = nodeChild.Parent
                While nodeParent IsNot Nothing
                    nodeParent.Checked = True
                    nodeParent = nodeParent.Parent
                End While
            End If

            CheckRecordTypeNodesIterateChildren(nodeChild, List.ListItemType.Identity)
        Next
    End Sub

    ''' <summary>
    ''' Depth-first walk that checks each node whose Tag matches recordType, then every ancestor up
    ''' to the root. Non-matching nodes are left as CheckNone set them.
    ''' </summary>
    Private Sub CheckRecordTypeNodesIterateChildren(ByVal nodeParent As TreeNode, ByVal recordType As List.ListItemType)
        For Each nodeChild As TreeNode In nodeParent.Nodes
            Select Case recordType
                Case List.ListItemType.Password
                    If nodeChild.Tag IsNot Nothing AndAlso TypeOf nodeChild.Tag Is List.ListItem.Password Then
                        nodeChild.Checked = True

                        Dim nodeNextParent As TreeNode = nodeChild.Parent
                        While nodeNextParent IsNot Nothing
                            nodeNextParent.Checked = True
                            nodeNextParent = nodeNextParent.Parent
                        End While
                    End If

                Case List.ListItemType.Identity
                    If nodeChild.Tag IsNot Nothing AndAlso TypeOf nodeChild.Tag Is List.ListItem.Identity Then
                        nodeChild.Checked = True

                        Dim nodeNextParent As TreeNode = nodeChild.Parent
                        While nodeNextParent IsNot Nothing
                            nodeNextParent.Checked = True
                            nodeNextParent = nodeNextParent.Parent
                        End While
                    End If

            End Select

            ' Recurse into every child, matched or not, because matching entries can sit at any
            ' depth inside groups.
            CheckRecordTypeNodesIterateChildren(nodeChild, recordType)
        Next
    End Sub

    ''' <summary>
    ''' Copies each node's check state into the Print flag of its tagged object. For a file node
    ''' that is the file's top-level Items group; for any other node it is the list item itself. No
    ''' other code in this form writes Print flags.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        For Each node As TreeNode In tvList.Nodes
            If node.Tag IsNot Nothing Then
                If TypeOf node.Tag Is File.VaultFile Then
                    CType(node.Tag, File.VaultFile).Items.Print = node.Checked
                ElseIf TypeOf node.Tag Is List.ListItem Then
                    CType(node.Tag, List.ListItem).Print = node.Checked
                End If
            End If

            UpdatePrintFlagIterateChildren(node)
        Next

        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Does the same write-back as btnOK_Click for every node below nodeParent, at any depth.
    ''' </summary>
    Private Sub UpdatePrintFlagIterateChildren(ByVal nodeParent As TreeNode)
        For Each node As TreeNode In nodeParent.Nodes
            If node.Tag IsNot Nothing Then
                If TypeOf node.Tag Is File.VaultFile Then
                    CType(node.Tag, File.VaultFile).Items.Print = node.Checked
                ElseIf TypeOf node.Tag Is List.ListItem Then
                    CType(node.Tag, List.ListItem).Print = node.Checked
                End If
            End If

            UpdatePrintFlagIterateChildren(node)
        Next
    End Sub

    ''' <summary>
    ''' On Windows Vista or later, the area above the divider is painted in the window colour. On
    ''' every version, a one-pixel ControlDark line is drawn across the form.
    ''' </summary>
    Private Sub frmPrintSelection_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Using brush As New SolidBrush(SystemColors.Window)
                ' The divider's y is 2*Bottom - Height - ClientHeight, which equals btnCancel.Top
                ' minus the gap below the button. So it sits as far above the button as the button
                ' sits above the form's bottom edge. Example: client height 300, button top 265,
                ' height 23, bottom 288 gives 576 - 23 - 300 = 253, which is 12 pixels above the
                ' top, matching the 12-pixel gap below.
                e.Graphics.FillRectangle(brush, 0, 0, Me.ClientRectangle.Width, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height)
            End Using
        End If

        Using pen As New Pen(SystemColors.ControlDark, 1)
            e.Graphics.DrawLine(pen, _
                                0, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height, _
                                Me.ClientRectangle.Width, 2 * btnCancel.Bottom - btnCancel.Height - Me.ClientRectangle.Height)
        End Using
    End Sub

#End Region

End Class
