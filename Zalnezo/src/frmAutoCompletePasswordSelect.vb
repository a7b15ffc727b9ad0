' Shows a picker that lists the user's passwords as a tree of vault files, groups and passwords,
' and returns the chosen one through SelectedPassword with an OK dialog result. One constructor
' narrows the tree to passwords whose url matches a given url, and the other shows everything for
' launching a url. RefreshList rebuilds the tree and its image list from File.Files and hands
' groups and passwords to the recursive RefreshListIterateChildren, which applies the access
' check, the active search results and the url filter. The show-all checkbox, the instant search
' box and the cancel handler all lead back into RefreshList and then choose a selection, so the
' keyboard keeps working.
Imports Zalnezo.AutoComplete
Imports Zalnezo.List.ListItem
Imports Zalnezo.Search

Public Class frmAutoCompletePasswordSelect
    ' Selected password
    Friend SelectedPassword As List.ListItem.Password

    ' Search provider 
    Private SearchProvider As SearchProvider

    ' Current user
    Private m_User As Users.User

    ' Url we're showing this for
    Private m_Url As String


#Region " Constructors "
    ''' <summary>
    ''' Chooses both the window texts, in the Mode setter, and how password node text is built in
    ''' RefreshListIterateChildren.
    ''' </summary>
    Private Enum DisplayModes As Integer
        AutoCompletePassword            ' Used when the Url field of the password is proper
        ''' <summary>
        ''' Same title and visible checkbox as AutoCompletePassword, but password nodes show the
        ''' plain description without the autocomplete-mode template.
        ''' </summary>
        AutoCompletePasswordNoModeDisplay
        LaunchUrl                       ' Used when the Url field of the password is not an actual webpage
    End Enum


    ' Selection ( autocomplete password )
    Public Sub New(ByVal url As String, ByVal user As Users.User)
        InitializeComponent()

        ' Fix window font
        Me.Font = UI.Fonts.WindowFont

        ' Fix label fonts
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor
        ' Setup sorting
        Select Case user.SortKey
            ' The comparer for the user's saved sort key orders sibling nodes as they are added;
            ' any other key leaves the sorter Nothing, so nodes keep the order of File.Files and
            ' of each group's Items.
            Case UI.Sorting.SortKey.DescriptionAscending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer()
            Case UI.Sorting.SortKey.DescriptionDescending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer()
            Case UI.Sorting.SortKey.DateCreatedAscending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedAscendingComparer()
            Case UI.Sorting.SortKey.DateCreatedDescending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedDescendingComparer()
            Case UI.Sorting.SortKey.DateModifiedAscending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedAscendingComparer()
            Case UI.Sorting.SortKey.DateModifiedDescending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedDescendingComparer()
            Case Else
                tvPasswords.TreeViewNodeSorter = Nothing
        End Select

        ' Update display mode
        Mode = DisplayModes.AutoCompletePassword

        ' Set parameter
        Me.Url = url
        ' m_User, Url and SearchProvider must all be set before the checkbox is touched below,
        ' because changing Checked raises chkShowAllPasswords_CheckedChanged, which refreshes with
        ' m_User and filters with Url and SearchProvider.
        m_User = user

        SearchProvider = New SearchProvider()

        ' Is this valid?
        If Not String.IsNullOrEmpty(url) AndAlso (SmartAutoComplete.GlobalPassword.GetMatchingUrlPasswordCount(url, user) > 0) Then
            ' Pull up passwords matching the url
            If chkShowAllPasswords.Checked Then
                ' Flipping the box raises CheckedChanged, whose handler refreshes and selects, so
                ' the direct calls happen only when the box already has the wanted state; either
                ' way the tree is built once.
                chkShowAllPasswords.Checked = False
            Else
                RefreshList(False, user)
                SelectFirstPassword()
            End If
        Else
            ' No valid url
            If chkShowAllPasswords.Checked = False Then
                ' Reached when the url is empty or matches no password of this user, where a
                ' filtered tree would hold only grayed file nodes, so everything is shown instead.
                chkShowAllPasswords.Checked = True
            Else
                RefreshList(True, user)
                SelectFirstPassword()
            End If

            ' Locked so the user cannot switch to the url filter that the count check above found
            ' no match for.
            chkShowAllPasswords.Enabled = False
        End If
    End Sub

    ' Selection ( launch url )
    Public Sub New(ByVal user As Users.User)
        InitializeComponent()

        ' Fix window font
        Me.Font = UI.Fonts.WindowFont

        ' Fix label fonts
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor
        ' Setup sorting
        Select Case user.SortKey
            Case UI.Sorting.SortKey.DescriptionAscending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer()
            Case UI.Sorting.SortKey.DescriptionDescending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer()
            Case UI.Sorting.SortKey.DateCreatedAscending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedAscendingComparer()
            Case UI.Sorting.SortKey.DateCreatedDescending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedDescendingComparer()
            Case UI.Sorting.SortKey.DateModifiedAscending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedAscendingComparer()
            Case UI.Sorting.SortKey.DateModifiedDescending
                tvPasswords.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedDescendingComparer()
            Case Else
                tvPasswords.TreeViewNodeSorter = Nothing
        End Select

        ' Update display mode
        Mode = DisplayModes.LaunchUrl

        ' Set parameter
        m_User = user

        ' LaunchUrl mode has no url, so the tree is always built unfiltered; SearchProvider still
        ' has to exist before that first refresh.
        SearchProvider = New SearchProvider()

        ' Show all passwords
        RefreshList(True, user)
        SelectFirstPassword()
    End Sub
#End Region

    Private Property Url() As String
        Get
            Return m_Url
        End Get
        Set(ByVal value As String)
            m_Url = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the title and main instruction from the form's Strings resources and shows the
    ''' show-all checkbox only in the two autocomplete modes; the value is stored after the UI is
    ''' updated.
    ''' </summary>
    Private Property Mode() As DisplayModes
        Get
            Return m_Mode
        End Get
        Set(ByVal value As DisplayModes)

            Select Case value
                Case DisplayModes.AutoCompletePassword, DisplayModes.AutoCompletePasswordNoModeDisplay
                    Dim rm As New Resources.ResourceManager("Zalnezo.frmAutoCompletePasswordSelect.Strings", GetType(Zalnezo.frmAutoCompletePasswordSelect).Assembly)
                    Me.Text = rm.GetString("TitleNormal")
                    lblMainInstruction.Text = rm.GetString("MainInstructionNormal")
                    chkShowAllPasswords.Visible = True

                Case DisplayModes.LaunchUrl
                    Dim rm As New Resources.ResourceManager("Zalnezo.frmAutoCompletePasswordSelect.Strings", GetType(Zalnezo.frmAutoCompletePasswordSelect).Assembly)
                    Me.Text = rm.GetString("TitleLaunchUrl")
                    lblMainInstruction.Text = rm.GetString("MainInstructionLaunchUrl")
                    chkShowAllPasswords.Visible = False

            End Select

            ' Save value
            m_Mode = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the enum's first member, AutoCompletePassword, until a constructor assigns Mode.
    ''' </summary>
    Private m_Mode As DisplayModes

    ''' <summary>
    ''' Rebuilds the whole tree and image list for the user: one grayed root per vault file, with
    ''' groups and passwords filled in by RefreshListIterateChildren, and showAll true skips the url
    ''' filter. Selection is not restored here, so callers follow up with SelectFirstPassword or go
    ''' through RefreshListRetainSelection.
    ''' </summary>
    Private Sub RefreshList(ByVal showAll As Boolean, ByVal user As Users.User)
        If user Is Nothing Then
            Exit Sub
        End If

        ' Sync
        SyncLock user
            ' Check key
            Dim userCollection As Users.UserCollection = Nothing
            ' If the user's keys fail CheckKeys, the method leaves before BeginUpdate, so the
            ' previous tree stays as it was and no EndUpdate is owed.
            If Not Marshal.Security.CheckKeys(user, userCollection, False) Then
                Me.Cursor = Cursors.Default
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
            End If

            ' Begin update
            tvPasswords.BeginUpdate()

            ' Clear the list
            tvPasswords.Nodes.Clear()
            ' Node ImageIndex values point into ilIcons, so the list is emptied together with the
            ' nodes and refilled as nodes are made; index 0 then holds the blank icon that every
            ' node falls back to.
            ilIcons.Images.Clear()

            ' Add the initial 'blank' icon
            ilIcons.Images.Add(My.Resources.blank_16_16_16M)

            ' Loop through all files
            SyncLock File.Files.SyncRoot
                Dim passwordFile As File.VaultFile
                Dim fileNode As TreeNode
                ' File nodes are added even when they end up with no children, unlike groups,
                ' which RefreshListIterateChildren drops when empty.
                For Each passwordFile In File.Files
                    ' Create node
                    fileNode = New TreeNode()
                    With fileNode
                        ' Attach text to the node
                        .Text = passwordFile.Name

                        ' Attach image to the node
                        Try
                            ' An ImageIndex of -1 means the item carries its own image; otherwise
                            ' the index points into the shared MasterImageList, whose image is
                            ' added to this form's list.
                            If passwordFile.Items.ImageIndex = -1 Then
                                ilIcons.Images.Add(passwordFile.Items.Image)
                            Else
                                ilIcons.Images.Add(Icons.MasterImageList.Images(passwordFile.Items.ImageIndex))
                            End If

                            ' Each added image lands at the end of ilIcons, so Count - 1 is its
                            ' index; for example, with the blank icon and two earlier images
                            ' present, the new image gets index 3.
                            .ImageIndex = ilIcons.Images.Count - 1
                            .SelectedImageIndex = .ImageIndex
                        Catch
                            .ImageIndex = 0
                            .SelectedImageIndex = 0
                        End Try

                        ' Set to grayed out
                        .ForeColor = SystemColors.GrayText

                        ' Attach file to node for detection
                        .Tag = passwordFile
                    End With

                    ' Refresh children
                    RefreshListIterateChildren(showAll, user, passwordFile.Items, fileNode)

                    ' Add node to tree
                    tvPasswords.Nodes.Add(fileNode)
                Next
            End SyncLock
        End SyncLock

        ' Expand
        tvPasswords.ExpandAll()

        ' Display the top of the list
        If tvPasswords.GetNodeCount(False) > 0 Then
            ' Scrolls back to the first root after ExpandAll has opened every node.
            tvPasswords.Nodes(0).EnsureVisible()
        End If

        ' End update
        tvPasswords.EndUpdate()

        ' Change cursor
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds the nodes for one group's items under treeNodeParent and recurses into subgroups, so a
    ''' group appears only if some password below it passed the filters. A password must pass the
    ''' user's access check and the active search results, and, unless showAll is set, the url match
    ''' against Url.
    ''' </summary>
    Private Sub RefreshListIterateChildren(ByVal showAll As Boolean, ByVal user As Users.User, ByVal groupParent As List.ListItem.Group, ByVal treeNodeParent As TreeNode)
        If user Is Nothing Then
            Exit Sub
        End If

        ' Create new resource manager
        Dim rm As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)

        ' Sync
        SyncLock user
            ' Sync on list
            SyncLock groupParent.Items.SyncRoot
                Dim listItem As List.ListItem
                Dim newTreeNode As TreeNode
                ' Both user and this group's Items are locked while iterating; SyncLock is
                ' reentrant on one thread, so the nested locks taken by RefreshList and by each
                ' recursive call do not block.
                For Each listItem In groupParent.Items
                    If TypeOf listItem Is List.ListItem.Group Then
                        Dim listGroup As List.ListItem.Group = DirectCast(listItem, List.ListItem.Group)

                        ' Create node
                        newTreeNode = New TreeNode()
                        With newTreeNode
                            ' Attach text to node
                            .Text = listGroup.Description

                            ' Attach image to node
                            Try
                                If listGroup.ImageIndex = -1 Then
                                    ilIcons.Images.Add(listGroup.Image)
                                Else
                                    ilIcons.Images.Add(Icons.MasterImageList.Images(listGroup.ImageIndex))
                                End If

                                .ImageIndex = ilIcons.Images.Count - 1
                                .SelectedImageIndex = .ImageIndex
                            Catch
                                .ImageIndex = 0
                                .SelectedImageIndex = 0
                            End Try

                            ' Set to grayed out
                            .ForeColor = SystemColors.GrayText

                            ' Attach group to node for detection
                            .Tag = listGroup
                        End With

                        ' Iterate through children of this group
                        RefreshListIterateChildren(showAll, user, listGroup, newTreeNode)

                        ' Add the new tree node if needed
                        If newTreeNode.Nodes.Count > 0 Then
                            ' Empty groups are pruned bottom-up: a group that holds only groups
                            ' which were themselves pruned also ends with no nodes and is skipped.
                            treeNodeParent.Nodes.Add(newTreeNode)
                        End If

                    ElseIf TypeOf listItem Is List.ListItem.Password Then
                        ' The password is skipped if Item(user) is false for this user, and, while
                        ' a search is active, if it is not among SearchResults.
                        Dim listPassword As List.ListItem.Password = DirectCast(listItem, List.ListItem.Password)

                        ' Make sure we can access the password
                        If Not listPassword.Item(user) Then Continue For

                        ' Check if searching 
                        If SearchProvider.SearchResults IsNot Nothing AndAlso Not SearchProvider.SearchResults.Contains(listPassword) Then Continue For

                        ' Create node
                        newTreeNode = New TreeNode()
                        With newTreeNode
                            ' Attach text to node
                            Select Case Me.Mode
                                Case DisplayModes.AutoCompletePassword
                                    ' Smart and Simple passwords get their template with {0}
                                    ' replaced by the cached description, so the user can see
                                    ' which kind of autocomplete will run.
                                    Select Case listPassword.AutoCompleteMode
                                        Case AutoComplete.AutoCompleteMode.Smart
                                            .Text = rm.GetString("AutoCompleteSmartTemplate").Replace("{0}", listPassword.DescriptionCached(user))
                                        Case AutoComplete.AutoCompleteMode.Simple
                                            .Text = rm.GetString("AutoCompleteSimpleTemplate").Replace("{0}", listPassword.DescriptionCached(user))
                                    End Select

                                ' The other two modes show only the cached description.
                                Case DisplayModes.AutoCompletePasswordNoModeDisplay, DisplayModes.LaunchUrl
                                    .Text = listPassword.DescriptionCached(user)
                            End Select

                            ' Attach image to node
                            Try
                                ' Same image rule and blank-icon fallback as for files and groups.
                                If listPassword.ImageIndex = -1 Then
                                    ilIcons.Images.Add(listPassword.Image)
                                Else
                                    ilIcons.Images.Add(Icons.MasterImageList.Images(listPassword.ImageIndex))
                                End If

                                .ImageIndex = ilIcons.Images.Count - 1
                                .SelectedImageIndex = .ImageIndex
                            Catch
                                .ImageIndex = 0
                                .SelectedImageIndex = 0
                            End Try

                            ' Attach password to node for detection
                            .Tag = listPassword
                        End With

                        ' With showAll false, the node is kept only if CheckPasswordUrlMatch
                        ' accepts Url for this password; in LaunchUrl mode callers always pass
                        ' True, so Url, which that constructor never sets, is not compared.
                        If showAll Then
                            ' Add the new tree node
                            treeNodeParent.Nodes.Add(newTreeNode)
                        Else
                            ' Check for match on url
                            If SmartAutoComplete.GlobalPassword.CheckPasswordUrlMatch(Me.Url, listPassword) Then
                                ' Add the new tree node
                                treeNodeParent.Nodes.Add(newTreeNode)
                            End If
                        End If
                    End If
                Next
            End SyncLock
        End SyncLock
    End Sub

    ''' <summary>
    ''' Refreshes the tree while keeping the same item selected at the same height in the view, so
    ''' typing in the search box does not make the list jump.
    ''' </summary>
    Private Sub RefreshListRetainSelection(ByVal showAll As Boolean, ByVal user As Users.User)
        ' Get selected tag and screen position for selected node
        Dim selectedTag As Object = Nothing
        Dim selectedTop As Integer
        If tvPasswords.SelectedNode IsNot Nothing Then
            selectedTag = tvPasswords.SelectedNode.Tag
            ' Bounds.Top is the node's pixel offset from the top of the tree's client area, read
            ' before the rebuild throws the node away.
            selectedTop = tvPasswords.SelectedNode.Bounds.Top
        End If

        ' Refresh list
        RefreshList(showAll, user)

        ' Reselect node
        If selectedTag IsNot Nothing Then
            ' If the old item no longer appears, the loop runs off the end without selecting
            ' anything.
            If tvPasswords.Nodes.Count > 0 Then
                Dim matchNode As TreeNode = tvPasswords.Nodes(0)

                ' Iterate through tree from top to bottom until we reach something that is equivalent
                While matchNode IsNot Nothing
                    ' Tags hold the domain objects themselves, so reference equality finds the
                    ' rebuilt node for the same file, group or password; since every node is
                    ' expanded, walking NextVisibleNode reaches the whole tree.
                    If matchNode.Tag Is selectedTag Then
                        ' Iterate through tree from top to bottom until we reach the same _screen_ position
                        Dim topNode As TreeNode = matchNode
                        While topNode IsNot Nothing
                            ' Walks upward until the gap between the match and a candidate equals
                            ' the old offset; for example, with 16-pixel rows and an old Top of
                            ' 48, the node three rows above gives 48 and becomes TopNode, putting
                            ' the match back on the fourth row. If no candidate gives exactly that
                            ' gap, TopNode is left as it is.
                            If (matchNode.Bounds.Top - topNode.Bounds.Top) = selectedTop Then
                                tvPasswords.TopNode = topNode
                                Exit While
                            End If

                            topNode = topNode.PrevVisibleNode
                        End While

                        ' Select this node
                        tvPasswords.SelectedNode = matchNode
                        Exit While
                    Else
                        matchNode = matchNode.NextVisibleNode
                    End If
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the first password node in display order, skipping file and group nodes, and scrolls
    ''' it into view; an empty tree, or one holding only containers, leaves the selection unchanged.
    ''' </summary>
    Private Sub SelectFirstPassword()
        If tvPasswords.Nodes.Count > 0 Then
            ' Iterate through all nodes
            Dim treeNode As TreeNode = tvPasswords.Nodes(0)
            Do
                ' Check tag
                If treeNode.Tag IsNot Nothing AndAlso TypeOf treeNode.Tag Is Password Then
                    tvPasswords.SelectedNode = treeNode
                    treeNode.EnsureVisible()
                    Exit Do
                End If

                ' Go to next visible node
                treeNode = treeNode.NextVisibleNode
            Loop While treeNode IsNot Nothing
        End If
    End Sub

    ''' <summary>
    ''' Works like SelectFirstPassword, but picks the first node whose tag is a Record contained in
    ''' the current search results; this form calls it only right after InstantSearch has run.
    ''' </summary>
    Private Sub SelectFirstSearchResult()
        ' Is there even a search result?
        If tvPasswords.Nodes.Count > 0 AndAlso SearchProvider.SearchResults.Count() > 0 Then
            ' Iterated through all nodes
            Dim treeNode As TreeNode = tvPasswords.Nodes(0)
            Do
                ' Check result tag
                If treeNode.Tag IsNot Nothing AndAlso TypeOf treeNode.Tag Is Record AndAlso SearchProvider.SearchResults.Contains(DirectCast(treeNode.Tag, Record)) Then
                    tvPasswords.SelectedNode = treeNode
                    treeNode.EnsureVisible()
                    Exit Do
                End If

                ' Go to next visible node
                treeNode = treeNode.NextVisibleNode
            Loop While treeNode IsNot Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each toggle rebuilds the tree from scratch with the new filter and selects the first
    ''' password; the url constructor relies on this handler when it changes Checked.
    ''' </summary>
    Private Sub chkShowAllPasswords_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAllPasswords.CheckedChanged
        RefreshList(DirectCast(sender, CheckBox).Checked, m_User)
        SelectFirstPassword()
    End Sub

    Private Sub frmAutoCompletePasswordSelect_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Plain Enter accepts the selected password the same way a left click does; the key press
        ' is suppressed even when the selection is a file or group node.
        If e.Alt = False AndAlso e.Control = False AndAlso e.Shift = False Then
            ' Alt, Control, and Shift are not pressed
            Select Case e.KeyCode
                Case Keys.Enter
                    If tvPasswords.SelectedNode IsNot Nothing AndAlso TypeOf tvPasswords.SelectedNode.Tag Is Password Then
                        ' Save the selected password and close
                        SelectedPassword = DirectCast(tvPasswords.SelectedNode.Tag, Password)
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                    End If

                    e.SuppressKeyPress = True
            End Select

        ElseIf e.Alt = False AndAlso e.Control = True AndAlso e.Shift = False Then
            ' Alt and Shift are not pressed, control is pressed 
            Select Case e.KeyCode
                Case Keys.E
                    ' Ctrl-E: Focus the search box
                    Me.InstantSearchBox.FocusForSearch()

                    ' Suppress
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Asks Windows, through the Win32 SetForegroundWindow wrapper, to bring this window to the
    ''' front once it is first shown.
    ''' </summary>
    Private Sub frmAutoCompletePasswordSelect_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Bring to front 
        Win32.SetForegroundWindow(Me.Handle)
    End Sub

    Private Sub frmAutoCompletePasswordSelect_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Only on Vista or later does the form paint this split; on earlier systems the default
        ' background is left as it is.
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            ' Draw the window background on top of the glass area ( if any )
            Using b As New SolidBrush(SystemColors.Window)
                ' The filled area stops at y = 2 * btnCancel.Bottom - btnCancel.Height -
                ' ClientRectangle.Height, the button's top minus the gap below it; a 400-pixel
                ' client with a 23-pixel button ending at 380 gives 760 - 23 - 400 = 337, leaving
                ' a 63-pixel band around the button unpainted.
                e.Graphics.FillRectangle(b, 0, 0, ClientRectangle.Width, (2 * btnCancel.Bottom - btnCancel.Height) - ClientRectangle.Height)
            End Using

            ' Draw line ontop of glass area
            Using linePen As New Pen(SystemColors.ControlDark, 1.0F)
                ' The separator uses the same y as the bottom edge of the filled area, so it sits
                ' exactly on that boundary.
                e.Graphics.DrawLine(linePen, 0, (2 * btnCancel.Bottom - btnCancel.Height) - ClientRectangle.Height, ClientRectangle.Width, (2 * btnCancel.Bottom - btnCancel.Height) - ClientRectangle.Height)
            End Using
        End If
    End Sub

    Private Sub tvPasswords_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvPasswords.NodeMouseClick
        Select Case e.Button
            ' A single left click on a password accepts it at once; clicks on file or group nodes
            ' do nothing here.
            Case Windows.Forms.MouseButtons.Left
                ' Handle launch url
                If TypeOf e.Node.Tag Is Password Then
                    ' Set selected password
                    SelectedPassword = DirectCast(e.Node.Tag, Password)

                    ' Close
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If

            ' Right clicks only move the selection, because a TreeView does not select a node on
            ' right click by itself.
            Case Windows.Forms.MouseButtons.Right
                ' Make selection
                tvPasswords.SelectedNode = e.Node
        End Select
    End Sub

    ''' <summary>
    ''' Each non-empty query reruns the search and rebuilds the tree while keeping the selection;
    ''' LaunchUrl ignores the hidden checkbox and always shows all.
    ''' </summary>
    Private Sub InstantSearchQueryChanged(ByVal sender As Object, ByVal e As InstantSearchBox.SearchQueryChangedEventArgs) Handles InstantSearchBox.SearchQueryChanged
        If e.Query.Length > 0 Then
            ' Search 
            SearchProvider.InstantSearch(e.Query)

            ' Refresh user list
            Select Case Me.Mode
                Case DisplayModes.AutoCompletePassword, DisplayModes.AutoCompletePasswordNoModeDisplay
                    RefreshListRetainSelection(chkShowAllPasswords.Checked, m_User)

                Case DisplayModes.LaunchUrl
                    RefreshListRetainSelection(True, m_User)
            End Select

            ' Select first 'record' if selection is invalid
            If tvPasswords.SelectedNode Is Nothing OrElse tvPasswords.SelectedNode.Tag Is Nothing OrElse Not (TypeOf tvPasswords.SelectedNode.Tag Is List.ListItem.Record) Then
                ' If the kept selection is missing or is a file or group node, the first search
                ' hit is selected instead, so a result is highlighted right away.
                SelectFirstSearchResult()
            End If
        Else
            ' Unsearch
            SearchProvider.Clear()

            ' Refresh user list
            Select Case Me.Mode
                ' Clearing the query keeps the selection too, unlike cancelling below, which
                ' resets it to the first password.
                Case DisplayModes.AutoCompletePassword, DisplayModes.AutoCompletePasswordNoModeDisplay
                    RefreshListRetainSelection(chkShowAllPasswords.Checked, m_User)

                Case DisplayModes.LaunchUrl
                    RefreshListRetainSelection(True, m_User)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Unlike clearing the query, cancelling moves focus to the tree and does a plain refresh, so
    ''' the selection starts over at the first password.
    ''' </summary>
    Private Sub InstantSearchCancelled() Handles InstantSearchBox.SearchCancelled
        ' Clear + refresh the search box
        Me.InstantSearchBox.Clear()

        ' Unsearch
        SearchProvider.Clear()

        Me.tvPasswords.Focus()

        ' Refresh user list
        Select Case Me.Mode
            Case DisplayModes.AutoCompletePassword, DisplayModes.AutoCompletePasswordNoModeDisplay
                RefreshList(chkShowAllPasswords.Checked, m_User)
                SelectFirstPassword()

            Case DisplayModes.LaunchUrl
                RefreshList(True, m_User)
                SelectFirstPassword()
        End Select
    End Sub

    ' Move selection down
    Private Sub InstantSearchBox_DownArrowPressed() Handles InstantSearchBox.DownArrowPressed
        ' Moving down from the last visible node wraps to the first root, and with nothing
        ' selected the first root is chosen; since RefreshList expands everything, this steps
        ' through every row.
        If tvPasswords.SelectedNode Is Nothing Then
            ' Nothing is selected, select first node ( if it exists )
            If tvPasswords.GetNodeCount(False) > 0 Then
                tvPasswords.SelectedNode = tvPasswords.Nodes(0)
            End If
        Else
            ' Move down
            If tvPasswords.SelectedNode.NextVisibleNode Is Nothing Then
                tvPasswords.SelectedNode = tvPasswords.Nodes(0)
            Else
                tvPasswords.SelectedNode = tvPasswords.SelectedNode.NextVisibleNode
            End If
        End If
    End Sub

    ' Move selection up
    Private Sub InstantSearchBox_UpArrowPressed() Handles InstantSearchBox.UpArrowPressed
        ' Moving up from the first node, or with nothing selected, goes to the last row: starting
        ' at the last root, the LastNode chain is followed down to the deepest last child, which
        ' is the bottom row of the fully expanded tree.
        If tvPasswords.SelectedNode Is Nothing Then
            ' Nothing is selected, select last node ( if it exists )
            If tvPasswords.GetNodeCount(False) > 0 Then
                Dim lastNode As TreeNode = tvPasswords.Nodes(tvPasswords.GetNodeCount(False) - 1)
                While lastNode.LastNode IsNot Nothing
                    lastNode = lastNode.LastNode
                End While

                tvPasswords.SelectedNode = lastNode
            End If
        Else
            ' Move up
            If tvPasswords.SelectedNode.PrevVisibleNode Is Nothing Then
                Dim lastNode As TreeNode = tvPasswords.Nodes(tvPasswords.GetNodeCount(False) - 1)
                While lastNode.LastNode IsNot Nothing
                    lastNode = lastNode.LastNode
                End While

                tvPasswords.SelectedNode = lastNode
            Else
                tvPasswords.SelectedNode = tvPasswords.SelectedNode.PrevVisibleNode
            End If
        End If
    End Sub

End Class
