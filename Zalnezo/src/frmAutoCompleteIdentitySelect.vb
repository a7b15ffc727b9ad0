' Builds a picker dialog that shows the current vault file's groups and identities in a tree and
' hands back the identity the user chooses. The constructor sets fonts and the user's sort order,
' fills the tree under a lock on the user, and then selects the first identity. Groups are shown
' in gray and kept only when something below them made it into the tree. Enter or a left click on
' an identity node stores it in SelectedIdentity, sets DialogResult to OK and closes the form.
Option Explicit On
Option Infer Off
Option Strict On

Public Class frmAutoCompleteIdentitySelect

#Region "Module-Level Variables"
    Private user As Users.User
#End Region

#Region "Module-Level Properties"
    ''' <summary>
    ''' Stays Nothing unless the dialog was closed by choosing an identity, so callers should check
    ''' DialogResult or test for Nothing first.
    ''' </summary>
    Friend ReadOnly Property SelectedIdentity() As List.ListItem.Identity
    Get
        Return _SelectedIdentity
    End Get
    End Property
    Private _SelectedIdentity As List.ListItem.Identity
#End Region

#Region "Constructors"
    Public Sub New(ByVal user As Users.User)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' set fonts
        Me.Font = UI.Fonts.WindowFont
        Me.lblMainInstruction.Font = UI.Fonts.HeaderFont
        Me.lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        ' set sort order
        Select Case user.SortKey
            ' The sorter is set before any nodes are added, so every node is placed in this order
            ' as it is inserted; an unrecognised key sets no sorter and keeps the order of the
            ' underlying items.
            Case UI.Sorting.SortKey.DescriptionAscending
                Me.tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer
            Case UI.Sorting.SortKey.DescriptionDescending
                Me.tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer
            Case UI.Sorting.SortKey.DateCreatedAscending
                Me.tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedAscendingComparer
            Case UI.Sorting.SortKey.DateCreatedDescending
                Me.tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedDescendingComparer
            Case UI.Sorting.SortKey.DateModifiedAscending
                Me.tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedAscendingComparer
            Case UI.Sorting.SortKey.DateModifiedDescending
                Me.tvList.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedDescendingComparer
            Case Else
                Me.tvList.TreeViewNodeSorter = Nothing
        End Select

        ' refresh list
        Me.user = user
        ' The tree has to be filled before SelectFirstIdentity runs, because that method only
        ' looks through nodes that already exist.
        Me.RefreshList(user)

        ' select first identity
        SelectFirstIdentity()

    End Sub
#End Region

#Region "Subs"
    ' this sub fills the list for the current user
    Private Sub RefreshList(ByVal user As Users.User)
        If user IsNot Nothing Then
            SyncLock user
                Dim keys As Users.UserCollection = Nothing
                ' If CheckKeys returns False, the method leaves before BeginUpdate is called, so
                ' there is no EndUpdate to balance and the tree keeps whatever it showed before.
                If (Not Marshal.Security.CheckKeys(user, keys, False)) Then
                    Me.Cursor = Cursors.Default
                    Return
                End If

                ' set variables
                Me.Cursor = Cursors.WaitCursor
                Me.tvList.BeginUpdate()
                Me.tvList.Nodes.Clear()
                Me.ilIcons.Images.Clear()
                ' Image 0 is always the blank icon, and every node whose own image can't be loaded
                ' falls back to it.
                Me.ilIcons.Images.Add(My.Resources.blank_16_16_16M)
                Dim cf As File.VaultFile = File.CurrentFile
                If cf IsNot Nothing Then
                    ' create file node
                    Dim tNodeFile As New TreeNode
                    With tNodeFile
                        .Text = cf.Name
                        Try
                            ' Each node appends its own image and takes the last index. For
                            ' example, the file image lands at 1 and the first group at 2; an
                            ' ImageIndex of -1 means the item carries its own Image instead of a
                            ' slot in the master list.
                            If cf.Items.ImageIndex = -1 Then
                                Me.ilIcons.Images.Add(cf.Items.Image)
                            Else
                                Me.ilIcons.Images.Add(Icons.MasterImageList.Images(cf.Items.ImageIndex))
                            End If
                            .ImageIndex = Me.ilIcons.Images.Count - 1
                            .SelectedImageIndex = .ImageIndex
                        Catch
                            .ImageIndex = 0
                            .SelectedImageIndex = 0
                        End Try
                        ' Gray marks file and group nodes as containers; only nodes whose Tag is
                        ' an Identity can be chosen.
                        .ForeColor = SystemColors.GrayText
                        .Tag = cf
                    End With

                    ' add child groups and identities
                    RefreshListIterateChildren(user, cf.Items, tNodeFile)
                    ' Unlike group nodes, the file node is added even when none of its children
                    ' qualified.
                    Me.tvList.Nodes.Add(tNodeFile)

                End If ' If cf IsNot Nothing Then

            End SyncLock

            ' expand all
            Me.tvList.ExpandAll()

            ' Visibility first node
            If Me.tvList.GetNodeCount(False) > 0 Then Me.tvList.Nodes(0).EnsureVisible()

            ' end update
            Me.tvList.EndUpdate()
            Me.Cursor = Cursors.Default

        End If

    End Sub
    ' this sub adds the child groups and identities of a group to a tree node
    Private Sub RefreshListIterateChildren(ByVal user As Users.User, ByVal groupParent As List.ListItem.Group, ByVal nodeParent As TreeNode)
        If user Is Nothing Then Return

        SyncLock user
            ' Holding the collection's SyncRoot keeps the For Each enumeration from running into
            ' changes made to the same items elsewhere under that lock.
            SyncLock groupParent.Items.SyncRoot

                For Each item As List.ListItem In groupParent.Items

                    If TypeOf item Is List.ListItem.Group Then
                        Dim childGroup As List.ListItem.Group = DirectCast(item, List.ListItem.Group)

                        ' create our sub group node of type Groups.Group
                        Dim tNode As New TreeNode
                        With tNode
                            .Text = childGroup.Description
                            Try
                                If childGroup.ImageIndex = -1 Then
                                    Me.ilIcons.Images.Add(childGroup.Image)
                                Else
                                    Me.ilIcons.Images.Add(Icons.MasterImageList.Images(childGroup.ImageIndex))
                                End If
                                .ImageIndex = Me.ilIcons.Images.Count - 1
                                .SelectedImageIndex = .ImageIndex
                            Catch
                                .ImageIndex = 0
                                .SelectedImageIndex = 0
                            End Try
                            .ForeColor = SystemColors.GrayText
                            .Tag = childGroup
                        End With

                        ' add any child groups or identities on this object
                        RefreshListIterateChildren(user, childGroup, tNode)

                        ' add this node IF it has child nodes
                        If tNode.Nodes.Count > 0 Then nodeParent.Nodes.Add(tNode)

                    ElseIf TypeOf item Is List.ListItem.Identity Then
                        Dim childIdentity As List.ListItem.Identity = DirectCast(item, List.ListItem.Identity)

                        ' ONLY add the child identity if we are allowed to access and have the password for it
                        If childIdentity(user) Then
                            ' create a node for the child identity
                            Dim tNode As New TreeNode
                            With tNode
                                .Text = childIdentity.DescriptionCached(user)
                                Try
                                    If childIdentity.ImageIndex = -1 Then
                                        Me.ilIcons.Images.Add(childIdentity.Image)
                                    Else
                                        Me.ilIcons.Images.Add(Icons.MasterImageList.Images(childIdentity.ImageIndex))
                                    End If
                                    .ImageIndex = Me.ilIcons.Images.Count - 1
                                    .SelectedImageIndex = .ImageIndex
                                Catch
                                    .ImageIndex = 0
                                    .SelectedImageIndex = 0
                                End Try
                                .Tag = childIdentity
                            End With

                            ' add the sub identity node
                            nodeParent.Nodes.Add(tNode)
                        End If ' If childIdentity(user) Then

                    End If

                Next

            End SyncLock
        End SyncLock
    End Sub

    Private Sub SelectFirstIdentity()
        ' this sub simply selects and shows the first Identity node in the list

        If Me.tvList.Nodes.Count > 0 Then
            Dim n As TreeNode = Me.tvList.Nodes(0)
            ' Walking with NextVisibleNode covers nested identities because RefreshList has
            ' already expanded every node. If there is no identity, nothing is selected.
            Do
                If n.Tag IsNot Nothing AndAlso TypeOf (n.Tag) Is List.ListItem.Identity Then
                    Me.tvList.SelectedNode = n
                    n.EnsureVisible()
                    Exit Do
                End If

                ' move to next node
                n = n.NextVisibleNode
            Loop Until n Is Nothing
        End If

    End Sub
#End Region

#Region "Event Handlers"
    Private Sub frmAutoCompleteIdentitySelect_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' this sub processes key events for the navigation treeview.
        ' sometimes these confuse the treeview,
        ' so let's just handle them ourselves.

        ' ignore alt, control keys
        If e.Alt OrElse e.Control OrElse e.Shift Then Exit Sub


        Select Case e.KeyCode
            Case Keys.Enter
                ' AutoComplete the currently selected Identity
                If Me.tvList.SelectedNode IsNot Nothing AndAlso TypeOf (Me.tvList.SelectedNode.Tag) Is List.ListItem.Identity Then
                    _SelectedIdentity = DirectCast(Me.tvList.SelectedNode.Tag, List.ListItem.Identity)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()

                End If

                ' suppress the key
                e.SuppressKeyPress = True

        End Select

    End Sub

    Private Sub frmAutoCompleteIdentitySelect_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Once the form is first shown, it asks Windows to bring the dialog to the foreground.
        Win32.SetForegroundWindow(MyBase.Handle)
    End Sub

    Private Sub frmAutoCompleteIdentitySelect_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
        ' special code for the vista-style header area
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Using b As New SolidBrush(SystemColors.Window)
                ' Since Bottom is Top plus Height, the band's height works out to Top minus the
                ' gap below the button. With client height 300, button Top 260 and Height 25, it
                ' gives 570 - 25 - 300 = 245, which is 15 pixels above the button and matches the
                ' 15-pixel margin below it.
                e.Graphics.FillRectangle(b, 0, 0, Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height)
            End Using
            Using p As New Pen(SystemColors.ControlDark, 1)
                ' The divider is drawn at the same computed y as the bottom of the filled band, so
                ' it marks the edge of the header.
                e.Graphics.DrawLine(p, 0, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height)
            End Using
        End If

    End Sub

    Private Sub tvList_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvList.NodeMouseClick
        Select Case e.Button
            Case MouseButtons.Left
                ' A left click on a group or file node does nothing here beyond the tree's own
                ' click handling.
                If TypeOf e.Node.Tag Is List.ListItem.Identity Then
                    Me._SelectedIdentity = DirectCast(e.Node.Tag, List.ListItem.Identity)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If

            Case MouseButtons.Right
                ' Selects the node under the right click, which the tree does not do by itself, so
                ' that any later Enter acts on the node that was clicked.
                Me.tvList.SelectedNode = e.Node

        End Select
    End Sub
#End Region
End Class
