Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Form Events "

    ''' <summary>
    ''' The LoadedContexts increment here pairs with the decrement at the end of FormClosed.
    ''' FormClosing relies on the count to find the last main window.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Increment number of opened frmMain forms.
        UI.LoadedContexts += 1

        ' Create User Interface InstantSearchBox *after* InitializeComponent is called
        ' otherwise initial layout goes awry.
        Me.InstantSearchBox = New ToolStripInstantSearchBox
        Me.ToolStrip.Items.Add(Me.InstantSearchBox)
        With Me.InstantSearchBox
            .AutoSize = False
            .Alignment() = ToolStripItemAlignment.Right
            .BackColor = Color.FromKnownColor(KnownColor.Window)
            ' Searching needs at least one open file, so the box starts disabled when none is
            ' open.
            If File.Files.Count > 0 Then
                .Enabled = True
            Else
                .Enabled = False
            End If
            .InstantSearchBox.Themed = True
            .Overflow = ToolStripItemOverflow.Never
            AddHandler .InstantSearchBox.SearchQueryChanged, AddressOf InstantSearchQueryChanged
            AddHandler .InstantSearchBox.SearchCancelled, AddressOf InstantSearchCancelled
            AddHandler .InstantSearchBox.AdvancedFindRequested, AddressOf InstantSearchAdvancedFindRequested
            AddHandler .InstantSearchBox.DownArrowPressed, AddressOf InstantSearchDownArrowPressed
            AddHandler .InstantSearchBox.UpArrowPressed, AddressOf InstantSearchUpArrowPressed
        End With

        ' Add any initialization after the InitializeComponent() call
#If DEBUG Then
        ' A debug build shows the Debug menu, which the designer hides.
        headDebug.Visible = True
#End If

        UpdateUIFonts()
        UpdateUIColors()
        Me.MainMenu.Renderer = UI.Theming.ToolStripRenderer
        Me.ToolStrip.Renderer = UI.Theming.ToolStripRenderer
        Me.StatusBar.Renderer = UI.Theming.ToolStripRenderer
        Me.UpdateContextMenu.Renderer = UI.Theming.ToolStripRenderer
        Me.DragContextMenu.Renderer = UI.Theming.ToolStripRenderer

        ' Update Window Placement with Current User's Information
        Win32.SetWindowPlacement(Me.Handle, Options.UserOptions.MainWindowPlacement)

        ' Refresh List
        RefreshList(Users.CurrentUser)
        ' A user whose Key is Nothing is shown as locked straight away, so the tree cannot be used
        ' until the user unlocks.
        If (Users.CurrentUser IsNot Nothing) Then
            LockStatusEnabled()
            If (Users.CurrentUser.Key Is Nothing) Then ApplicationLocked()
        End If

        ' A pending restart takes precedence over an available update. Only one of the two
        ' notifications is shown at startup.
        If (Version.Update.RestartRequired = True) Then
            VerifyUpdateComplete()
        ElseIf (Version.Update.AvailableUpdate IsNot Nothing) Then
            UpdateAvailableBackground()
        End If

        ' The product key and purchase items apply only to trial releases, so every other release
        ' removes them from the Help menu.
        If (Version.Release <> Version.ReleaseType.Trial) Then
            Me.headHelp.DropDownItems.Remove(Me.sepProductKey)
            Me.headHelp.DropDownItems.Remove(Me.itmProductKey)
            Me.headHelp.DropDownItems.Remove(Me.itmPurchase)
        End If

        ' Subscribe to options and theming events
        AddHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, AddressOf UserPreferenceChanged
        AddHandler Options.OptionsChanged, AddressOf OptionsChanged
        AddHandler UI.Theming.ThemeChanged, AddressOf UpdateUIColors

        ' Subscribe to encryption status events
        AddHandler Marshal.WipeKeyIVInterval.ApplicationLocked, AddressOf Me.ApplicationLocked
        AddHandler Marshal.WipeKeyIVInterval.ApplicationUnlocked, AddressOf Me.ApplicationUnlocked
        AddHandler Marshal.WipeKeyIVInterval.LockStatusEnabled, AddressOf Me.LockStatusEnabled
        AddHandler Marshal.WipeKeyIVInterval.LockStatusDisabled, AddressOf Me.LockStatusDisabled

        ' Subscribe to file events
        AddHandler File.FileAutoSaveStarting, AddressOf Me.VaultFileAutoSaveStarting
        AddHandler File.FileModifiedExternal, AddressOf Me.VaultFileModifiedExternal
        AddHandler File.FileOpening, AddressOf Me.VaultFileOpening
        AddHandler File.FileOpenCancelled, AddressOf Me.VaultFileOpenCancelled
        AddHandler File.FileOpened, AddressOf Me.VaultFileOpened
        AddHandler File.FileOpenProgress, AddressOf Me.VaultFileOpenProgress
        AddHandler File.FileSaved, AddressOf Me.VaultFileSavedHandler
        AddHandler File.FileReadOnlyChanged, AddressOf Me.VaultFileReadOnlyChanged

        ' Subscribe to password events
        AddHandler List.ListItem.Password.PasswordCreated, AddressOf Me.PasswordCreatedEventHandler
        AddHandler List.ListItem.Password.PasswordModified, AddressOf Me.PasswordModifiedEventHandler

        ' Subscribe to Version.Update events
        AddHandler Version.Update.UpdateAvailableBackground, AddressOf Me.UpdateAvailableBackground
        AddHandler Version.Update.VerifyUpdateComplete, AddressOf Me.VerifyUpdateComplete

        ' Register this window as the owner of the ExpirePassword popup
        UI.ExpiredPasswordsNotification.RegisterOwnerWindow(Me)

    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' On Vista and later the base parameters are returned unchanged, so the themed tree
            ' glyphs keep their white areas.
            If Version.OperatingSystem.IsWindowsVistaOrGreater Then
                ' Do not enable WS_EX_COMPOSITED on Vista or greater because we are
                ' using windows Themes (aero and categories) to draw
                ' treeview glyphs. otherwhe the white section of the glyph
                ' is cleared when the control acquires transparency due
                ' to WS_EX_COMPOSITED window drawing.
                Return MyBase.CreateParams
            Else
                ' Use default double-buffering control style on Windows XP
                ' to eliminate screen flicker
                Dim retval As CreateParams = MyBase.CreateParams
                ' &H2000000 is WS_EX_COMPOSITED, the double-buffered painting style described
                ' above.
                retval.ExStyle = retval.ExStyle Or &H2000000
                Return retval
            End If
        End Get
    End Property

    ''' <summary>
    ''' A user who keeps the application in the notification area gets a tray icon in place of the
    ''' minimized window. The icon counts as a loaded context before this window closes, so the
    ''' close neither asks to save nor ends the application; restoring from the icon opens a new
    ''' main window.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized AndAlso Not Me.InterfaceLocked Then
            If File.Files.Count > 0 AndAlso Users.CurrentUser IsNot Nothing AndAlso Users.CurrentUser.MinimizeToNotificationArea Then
                Dim trayIcon As New UI.SystemTrayIcon
                trayIcon.Show()
                Me.Close()
            End If
        End If
    End Sub

#End Region

#Region " Interface Locking "

    Private Property InterfaceLocked() As Boolean
        Set(ByVal value As Boolean)
            m_InterfaceLocked = value

            If (value = True) Then
                Me.MainMenu.Enabled = False
                Me.ToolStrip.Enabled = False
                Me.InformationBar.Enabled = False
                Me.SplitContainer.Enabled = False
                Me.lnkStatusBarSendFeedback.Enabled = False
                Me.btnFileModifiedExternal.Enabled = False
                Me.btnApplicationLockStatus.Enabled = False
            Else
                Me.MainMenu.Enabled = True
                Me.ToolStrip.Enabled = True
                Me.InformationBar.Enabled = True
                Me.SplitContainer.Enabled = True
                Me.lnkStatusBarSendFeedback.Enabled = True
                Me.btnFileModifiedExternal.Enabled = True
                ' The lock button is only re-enabled if it is visible. LockStatusEnabled and
                ' LockStatusDisabled decide its visibility.
                Me.btnApplicationLockStatus.Enabled = Me.btnApplicationLockStatus.Visible
            End If

        End Set
        Get
            Return m_InterfaceLocked
        End Get
    End Property

#End Region

#Region " Closing Code "


    ''' <summary>
    ''' Set only by WndProc when Windows asks to end the session. FormClosing clears it again if the
    ''' close is cancelled.
    ''' </summary>
    Private SessionEnding As Boolean = False

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


        ' ResetStatus was added to Application.Idle in Load. Application.Idle and SystemEvents are
        ' static events, so any handler left attached keeps this closed form reachable and still
        ' running. Every AddHandler in New or Load needs a matching RemoveHandler here.
        RemoveHandler System.Windows.Forms.Application.Idle, AddressOf ResetStatus
        RemoveHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, AddressOf UserPreferenceChanged
        RemoveHandler Options.OptionsChanged, AddressOf OptionsChanged
        RemoveHandler UI.Theming.ThemeChanged, AddressOf UpdateUIColors

        ' Unsubscribe from encryption status events
        RemoveHandler Marshal.WipeKeyIVInterval.ApplicationLocked, AddressOf Me.ApplicationLocked
        RemoveHandler Marshal.WipeKeyIVInterval.ApplicationUnlocked, AddressOf Me.ApplicationUnlocked
        RemoveHandler Marshal.WipeKeyIVInterval.LockStatusEnabled, AddressOf Me.LockStatusEnabled
        RemoveHandler Marshal.WipeKeyIVInterval.LockStatusDisabled, AddressOf Me.LockStatusDisabled

        ' Unsubscribe from file events
        RemoveHandler File.FileAutoSaveStarting, AddressOf Me.VaultFileAutoSaveStarting
        RemoveHandler File.FileModifiedExternal, AddressOf Me.VaultFileModifiedExternal
        RemoveHandler File.FileOpening, AddressOf Me.VaultFileOpening
        RemoveHandler File.FileOpenCancelled, AddressOf Me.VaultFileOpenCancelled
        RemoveHandler File.FileOpened, AddressOf Me.VaultFileOpened
        RemoveHandler File.FileOpenProgress, AddressOf Me.VaultFileOpenProgress
        RemoveHandler File.FileSaved, AddressOf Me.VaultFileSavedHandler
        RemoveHandler File.FileReadOnlyChanged, AddressOf Me.VaultFileReadOnlyChanged

        ' Unsubscribe from password created event
        RemoveHandler List.ListItem.Password.PasswordCreated, AddressOf Me.PasswordCreatedEventHandler
        RemoveHandler List.ListItem.Password.PasswordModified, AddressOf Me.PasswordModifiedEventHandler

        ' Unsubscribe from update events
        RemoveHandler Version.Update.UpdateAvailableBackground, AddressOf Me.UpdateAvailableBackground
        RemoveHandler Version.Update.VerifyUpdateComplete, AddressOf Me.VerifyUpdateComplete

        ' Store window size and location
        Win32.GetWindowPlacement(Me.Handle, Options.UserOptions.MainWindowPlacement)
        ' If the window is minimized, we need to change the showcmd value
        If Options.UserOptions.MainWindowPlacement.showCmd = Win32.ShowWindowFlag.ShowMinimized Then
            ' Set the window to the normal location, unless it wasn't maximized prior to being minimized,
            ' in which case set it to maximized.
            If (Options.UserOptions.MainWindowPlacement.flags And Win32.WindowPlacementFlag.RestoreToMaximized) = Win32.WindowPlacementFlag.RestoreToMaximized Then
                ' A minimized placement is never stored. The window reopens maximized if it was
                ' maximized before it was minimized, and normal otherwise.
                Options.UserOptions.MainWindowPlacement.showCmd = Win32.ShowWindowFlag.ShowMaximized
            Else
                Options.UserOptions.MainWindowPlacement.showCmd = Win32.ShowWindowFlag.ShowNormal
            End If
        End If

        ' Run a shutdown on opitons, security, stuff if we are shutting down.
        If SessionEnding Then
            ' Runs only on a session end. On an ordinary close this form leaves the application
            ' shutdown to other code.
            modMain.ApplicationShutdown()
        End If

        ' Decrement number of opened frmMain forms.
        UI.LoadedContexts -= 1

    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A locked interface cannot close the form. The user must unlock first.
        If (Me.InterfaceLocked = True) Then
            ' The counter is still 1 while the last main window is closing, so the save prompt and
            ' CloseAll run only for that window.
            e.Cancel = True
        Else

            ' If this is the last frmMain, run AskSave and Application Close code
            If UI.LoadedContexts = 1 Then


                ' Perform save operations (if any); if cancel is returned, do not exit
                If File.FileOperations.AskSave(Nothing) Then
                    ' Files are closed and the current user is cleared only after AskSave
                    ' succeeds, so unsaved changes are never dropped silently.
                    File.FileOperations.CloseAll()

                    ' Clear current user
                    Users.CurrentUser = Nothing
                Else
                    ' AskSave returned False, meaning the user cancelled the save prompt, so the
                    ' form stays open and the files stay open.
                    e.Cancel = True
                End If

            End If

            ' Unregister this window as the owner of the ExpirePassword popup
            If e.Cancel = False Then
                ' This form stops owning the expired-passwords popup only when the close really
                ' goes ahead. On a cancel it keeps ownership.
                UI.ExpiredPasswordsNotification.HideWindow()
                UI.ExpiredPasswordsNotification.UnregisterOwnerWindow(Me)
            End If

        End If

        ' A cancelled close must not leave the flag set. Otherwise a later ordinary close would
        ' run the session-ending shutdown.
        If e.Cancel = True Then
            SessionEnding = False
        End If

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' 17 is the Win32 message WM_QUERYENDSESSION, which Windows sends when the user logs off
        ' or shuts down. The flag makes FormClosed run the application shutdown, which an ordinary
        ' close leaves out.
        If m.Msg = 17 Then
            SessionEnding = True
        End If

        MyBase.WndProc(m)

    End Sub

#End Region

#Region " KeyUp Handlers "

    Private Sub frmMain_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If Me.InterfaceLocked Then
            Exit Sub
        End If

        ' Determine if no modifiers exist (Ctrl, Alt, Shift) and the given shortcut is handled by this KeyUp event handler.
        If Not e.Alt AndAlso Not e.Control AndAlso Not e.Shift Then
            ' Process the KeyCode if none of the modifiers were detected.
            Select Case e.KeyCode

                ' F5 refreshes only when no modifier is held. This handler clears the search box
                ' and resets the selection to the first file.
                Case Keys.F5
                    RefreshList(Users.CurrentUser)
                    e.Handled = True
            End Select
        End If

    End Sub

    Private Sub TreeView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView.KeyUp

        If Me.InterfaceLocked Then
            Exit Sub
        End If

        ' Determine if no modifiers exist (Ctrl, Alt, Shift) and the given shortcut is handled by this KeyUp event handler.
        If Not e.Alt AndAlso Not e.Control AndAlso Not e.Shift Then
            ' Process the KeyCode if none of the modifiers were detected.
            Select Case e.KeyCode

                ' The Apps key and Shift+F10 are the standard keyboard ways to open a context
                ' menu, so both take the same path.
                Case Keys.Apps
                    With Me.TreeView.SelectedNode
                        If Me.TreeView.SelectedNode Is Nothing Then
                            ' If no item is selected, spawn the TreeView ContextMenu
                            Me.ShowTreeViewContextMenu(Me.TreeView.Parent.PointToScreen(Me.TreeView.ClientRectangle.Location))
                        Else
                            ' If there is a selected item, spawn the ContextMenu under it
                            ' The Apps key shortcut is simulating a RightMouseButton click
                            ' So, the point below is not exactly the upper left corner of the
                            ' selected node, but is moved south-easterly a little.

                            Me.ShowTreeViewContextMenu(Me.TreeView.PointToScreen(New Point(.Bounds.Left + .Bounds.Width \ 2, .Bounds.Top + .Bounds.Height \ 2)))

                        End If
                        ' With no selection the menu opens at the tree's top-left corner.
                        ' Otherwise it opens at the centre of the selected node, as a right-click
                        ' there would.
                        e.Handled = True
                    End With
            End Select
        ElseIf Not e.Alt AndAlso Not e.Control AndAlso e.Shift Then
            ' Process the KeyCode if only the Shift modifier is detected.
            Select Case e.KeyCode

                Case Keys.F10
                    With Me.TreeView.SelectedNode
                        If Me.TreeView.SelectedNode Is Nothing Then
                            ' If no item is selected, spawn the TreeView ContextMenu
                            Me.ShowTreeViewContextMenu(Me.TreeView.Parent.PointToScreen(Me.TreeView.ClientRectangle.Location))
                        Else
                            ' If there is a selected item, spawn the ContextMenu under it
                            Me.ShowTreeViewContextMenu(Me.TreeView.PointToScreen(New Point(.Bounds.Left + .Bounds.Width \ 2, .Bounds.Top + .Bounds.Height \ 2)))
                        End If
                        e.Handled = True
                    End With
            End Select
        End If

    End Sub

#End Region

#Region " UI Element Documentation and Declarations "

    Private ReadOnly SearchProvider As New Zalnezo.Search.SearchProvider

#End Region

#Region " "

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Attached in Load and removed in FormClosed. Application.Idle is a static event, so this
        ' handler must never outlive the form.
        AddHandler System.Windows.Forms.Application.Idle, AddressOf Me.ResetStatus
    End Sub

#End Region

#Region " List Handling "

    ''' <summary>
    ''' Depth-first search that returns the first node whose tag matches, or Nothing. File root
    ''' nodes are tagged with their VaultFile but are matched against its Items, so callers find a
    ''' file node by passing the Items collection.
    ''' </summary>
    Private Function FindNodeByTag(ByVal tag As Object, Optional ByRef nodeParent As TreeNode = Nothing) As TreeNode

        If nodeParent Is Nothing Then
            ' Search the root nodes of the tree
            For Each node As TreeNode In Me.TreeView.Nodes
                If TypeOf node.Tag Is File.VaultFile Then
                    ' Here the comparison uses the file's Items, not the VaultFile itself. Passing
                    ' the VaultFile as the tag never matches a root node.
                    If Object.Equals(CType(node.Tag, File.VaultFile).Items, tag) Then
                        Return node
                    End If
                ElseIf Object.Equals(node.Tag, tag) Then
                    Return node
                End If

                If node.Nodes.Count > 0 Then
                    Dim childNode As TreeNode = FindNodeByTag(tag, node)
                    If childNode IsNot Nothing Then
                        Return childNode
                    End If
                End If
            Next
        Else
            ' Search the children of the given parent node
            For Each node As TreeNode In nodeParent.Nodes
                If TypeOf node.Tag Is File.VaultFile Then
                    If Object.Equals(CType(node.Tag, File.VaultFile).Items, tag) Then
                        Return node
                    End If
                ElseIf Object.Equals(node.Tag, tag) Then
                    Return node
                End If

                If node.Nodes.Count > 0 Then
                    Dim childNode As TreeNode = FindNodeByTag(tag, node)
                    If childNode IsNot Nothing Then
                        Return childNode
                    End If
                End If
            Next
        End If

        Return Nothing

    End Function

    Private Sub RefreshListRetainSelection(ByVal user As Users.User, Optional ByVal showSearchResults As Boolean = False, Optional ByVal clearSearchBox As Boolean = True)

        Dim selectedTag As Object = Nothing
        Dim selectedOffset As Integer

        ' Remember the selected item and its position in the view
        If Me.TreeView.SelectedNode IsNot Nothing Then
            selectedTag = Me.TreeView.SelectedNode.Tag
            ' Bounds.Top is measured from the tree's client area, so it records how far down the
            ' view the selection appeared.
            selectedOffset = Me.TreeView.SelectedNode.Bounds.Top
        End If

        RefreshList(user, showSearchResults, clearSearchBox)

        ' Restore the selection and scroll it back to its previous position
        If selectedTag IsNot Nothing AndAlso Me.TreeView.Nodes.Count > 0 Then
            ' Only visible nodes are walked. A selection that now sits inside a collapsed parent
            ' is not restored and the selection stays as RefreshList left it.
            Dim node As TreeNode = Me.TreeView.Nodes(0)
            Do While node IsNot Nothing
                ' Reference equality works because RefreshList tags the new nodes with the same
                ' objects that the old nodes held.
                If node.Tag Is selectedTag Then
                    Dim topNode As TreeNode = node
                    Do While topNode IsNot Nothing
                        ' Walks upward until the node sits exactly as many pixels below the top
                        ' node as the old selection sat below the top of the view. For example, a
                        ' row height of 20 and an old Top of 60 pick the node three rows up as
                        ' TopNode. If no offset matches, the scroll position is left as it is.
                        If node.Bounds.Top - topNode.Bounds.Top = selectedOffset Then
                            Me.TreeView.TopNode = topNode
                            Exit Do
                        End If
                        topNode = topNode.PrevVisibleNode
                    Loop
                    Me.TreeView.SelectedNode = node
                    Exit Do
                End If
                node = node.NextVisibleNode
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from the open files. Search results are kept only when
    ''' showSearchResults is True; otherwise the provider is cleared and every file is listed.
    ''' </summary>
    Private Sub RefreshList(ByVal user As Users.User, Optional ByVal showSearchResults As Boolean = False, Optional ByVal clearSearchBox As Boolean = True)

        Dim resources As New System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
        SetStatus(resources.GetString("RefreshListStatus"))

        If Not showSearchResults Then
            ' With the results cleared, SearchResults is Nothing further down, so every file gets
            ' a root node.
            SearchProvider.Clear()
            Me.SearchResultsHeader.Hide()
            Me.TreeView.DisplayMessage = String.Empty
        End If

        If clearSearchBox Then
            Me.InstantSearchBox.InstantSearchBox.Clear()
            ' Focus moves to the tree only if the box had it, so clearing the search does not
            ' leave focus in an empty box.
            If Me.InstantSearchBox.InstantSearchBox.ContainsFocus Then
                Me.TreeView.Focus()
            End If
        End If

        If user Is Nothing Then
            ' No user, clear the list. The selection is cleared before the nodes are removed, so it
            ' never points at a detached node.
            Me.TreeView.SelectedNode = Nothing
            Me.TreeView.Nodes.Clear()
            Me.ilIcons.Images.Clear()
            Me.DisplayDetail(DisplayMode.StartPage, Nothing)
            UpdateUIElements()
            Me.TreeView.TreeViewNodeSorter = Nothing
            Me.TreeView.Sorted = False
        Else
            ' Locks are taken in the order user, then File.Files.SyncRoot. Any other code holding
            ' both must take them in the same order to avoid deadlock.
            SyncLock user
                Me.UseWaitCursor = True
                Me.TreeView.BeginUpdate()
                Me.CustomScrollBarControlHost.LockScrollBars()
                Me.TreeView.SelectedNode = Nothing
                Me.TreeView.Nodes.Clear()
                Me.ilIcons.Images.Clear()
                ' Index 0 is always the blank image. File icons are appended after it, and 0 is
                ' the fallback when an icon cannot be loaded.
                Me.ilIcons.Images.Add(My.Resources.blank_16_16_16M)
                Me.DisplayDetail(DisplayMode.Empty, Nothing)
                UpdateUIElements()

                ' Apply the user's sort order
                Select Case user.SortKey
                    ' With no sort key the sorter is removed and sorting turned off, so nodes keep
                    ' the order they are added in.
                    Case UI.Sorting.SortKey.None
                        Me.TreeView.TreeViewNodeSorter = Nothing
                        Me.TreeView.Sorted = False
                    Case UI.Sorting.SortKey.DescriptionAscending
                        Me.TreeView.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionAscendingComparer
                    Case UI.Sorting.SortKey.DescriptionDescending
                        Me.TreeView.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDescriptionDescendingComparer
                    Case UI.Sorting.SortKey.DateCreatedAscending
                        Me.TreeView.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedAscendingComparer
                    Case UI.Sorting.SortKey.DateCreatedDescending
                        Me.TreeView.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateCreatedDescendingComparer
                    Case UI.Sorting.SortKey.DateModifiedAscending
                        Me.TreeView.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedAscendingComparer
                    Case UI.Sorting.SortKey.DateModifiedDescending
                        Me.TreeView.TreeViewNodeSorter = New UI.Sorting.Comparers.TreeNodeDateModifiedDescendingComparer
                End Select

                ' Add a root node for every open file
                SyncLock File.Files.SyncRoot
                    For Each vaultFile As File.VaultFile In File.Files
                        Dim node As New TreeNode
                        With node
                            .Text = vaultFile.Name
                            Try
                                If vaultFile.Items.ImageIndex = -1 Then
                                    Me.ilIcons.Images.Add(vaultFile.Items.Image)
                                Else
                                    Me.ilIcons.Images.Add(Icons.MasterImageList.Images(vaultFile.Items.ImageIndex))
                                End If
                                ' The icon just added is the last one in the list, so its index is
                                ' Count - 1. With two files this gives indexes 1 and 2.
                                .ImageIndex = Me.ilIcons.Images.Count - 1
                                .SelectedImageIndex = .ImageIndex
                            Catch ex As Exception
                                ' Any failure while loading a file's icon falls back to the blank
                                ' image rather than stopping the refresh.
                                .ImageIndex = 0
                                .SelectedImageIndex = 0
                            End Try
                            .Tag = vaultFile
                            If vaultFile.Items.Expanded Then
                                .Expand()
                            Else
                                .Collapse()
                            End If
                        End With

                        RefreshListIterateChildren(user, vaultFile.Items, node)

                        ' While search results exist, a file is shown only if some of its entries
                        ' were added beneath it. Without a search, every file is shown, even an
                        ' empty one.
                        If SearchProvider.SearchResults Is Nothing OrElse (SearchProvider.SearchResults IsNot Nothing AndAlso node.Nodes.Count > 0) Then
                            Me.TreeView.Nodes.Add(node)
                        End If
                    Next
                End SyncLock

                If SearchProvider.SearchResults IsNot Nothing Then
                    If Me.TreeView.Nodes.Count > 0 Then
                        If Not String.IsNullOrEmpty(Me.TreeView.DisplayMessage) Then
                            Me.TreeView.DisplayMessage = String.Empty
                        End If
                        ' The handler is detached while expanding every search result, so the
                        ' search-driven expansion does not run TreeView_AfterExpand for each node.
                        RemoveHandler Me.TreeView.AfterExpand, AddressOf TreeView_AfterExpand
                        Me.TreeView.ExpandAll()
                        AddHandler Me.TreeView.AfterExpand, AddressOf TreeView_AfterExpand
                    Else
                        ' No file had a match, so the tree shows the empty-results message instead
                        ' of nodes.
                        Me.TreeView.DisplayMessage = resources.GetString("SearchResultsEmptyMessage")
                    End If
                ElseIf Me.TreeView.SelectedNode Is Nothing AndAlso Me.TreeView.Nodes.Count > 0 Then
                    ' Outside a search, the first file is selected when nothing else is, so
                    ' keyboard commands always have a target.
                    Me.TreeView.SelectedNode = Me.TreeView.Nodes(0)
                    Me.TreeView.Nodes(0).EnsureVisible()
                End If

                Me.CustomScrollBarControlHost.UnlockScrollBars()
                Me.TreeView.EndUpdate()
                Me.UseWaitCursor = False
            End SyncLock
        End If

    End Sub

#End Region

End Class
