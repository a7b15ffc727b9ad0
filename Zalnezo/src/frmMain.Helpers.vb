' Helpers of the main form that turn the open vault files into tree nodes, show a detail pane for
' the selected node and keep menus, status bar and progress bar in step with the current state.
' RefreshListIterateChildren walks groups recursively into TreeNodes whose Tag holds the item.
' Selecting a node runs UpdateUIElements and then DisplayDetail, which replaces the detail panel
' with one matching the tag's type and wires that panel's events back to form methods. Expand and
' collapse events write the state back to the items, so the next rebuild restores it. The add and
' edit routines open property dialogs, change the item lists, rebuild the tree and mark the file
' modified; the status and progress methods pump messages with Application.DoEvents so their
' changes appear while long work runs on the UI thread.
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Xml.XPath
Imports System.Windows
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Helpers "

    ''' <summary>
    ''' Adds one TreeNode under treeNodeParent for each item of groupParent that passes the user
    ''' check and the search filter, recursing into subgroups. Each node's Tag holds its item, which
    ''' is how the selection, expand and add handlers find the item again.
    ''' </summary>
    Private Sub RefreshListIterateChildren(ByVal user As Users.User, _
                                           ByVal groupParent As List.ListItem.Group, _
                                           ByVal treeNodeParent As TreeNode)
        Dim node As TreeNode

        ' The user is locked before the item list, and the recursion takes the same user lock
        ' again (Monitor locks are reentrant) plus each subgroup's SyncRoot, so the lock order
        ' stays user first, then lists from parent to child.
        SyncLock user
            SyncLock groupParent.Items.SyncRoot
                For Each item As List.ListItem In groupParent.Items
                    If TypeOf item Is List.ListItem.Group Then
                        Dim group As List.ListItem.Group = DirectCast(item, List.ListItem.Group)
                        node = New TreeNode
                        With node
                            .Text = group.Description
                            Try
                                ' ImageIndex -1 marks an item with its own image; otherwise the
                                ' index points into the shared master list. Either way a new copy
                                ' is appended to ilIcons, so the node's index is the last slot of
                                ' the list.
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
                            ' The node's state mirrors the group's Expanded flag, which the
                            ' AfterExpand and AfterCollapse handlers keep up to date.
                            If group.Expanded Then
                                .Expand()
                            Else
                                .Collapse()
                            End If
                        End With

                        ' Children are built before the node is attached, so that during a search
                        ' the number of child nodes is already known.
                        RefreshListIterateChildren(user, group, node)

                        ' Without a search every group is shown. With a search a group is kept
                        ' only when something below it matched, so a group with no matching
                        ' passwords or identities disappears, and so does a parent whose only
                        ' subgroups were dropped this way.
                        If SearchProvider.SearchResults Is Nothing OrElse _
                           (SearchProvider.SearchResults IsNot Nothing AndAlso node.Nodes.Count > 0) Then
                            treeNodeParent.Nodes.Add(node)
                        End If
                    ElseIf TypeOf item Is List.ListItem.Password Then
                        Dim password As List.ListItem.Password = DirectCast(item, List.ListItem.Password)
                        ' The item's default property, indexed by the user, must be True for the
                        ' password to appear at all; the search filter is applied only after that.
                        If password(user) Then
                            If SearchProvider.SearchResults Is Nothing OrElse _
                               (SearchProvider.SearchResults IsNot Nothing AndAlso SearchProvider.SearchResults.Contains(password)) Then
                                node = New TreeNode
                                With node
                                    .Text = password.DescriptionCached(Users.CurrentUser)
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
                                treeNodeParent.Nodes.Add(node)
                            End If
                        End If
                    ElseIf TypeOf item Is List.ListItem.Identity Then
                        Dim identity As List.ListItem.Identity = DirectCast(item, List.ListItem.Identity)
                        ' Identities follow the same user check and search filter as passwords.
                        If identity(user) Then
                            If SearchProvider.SearchResults Is Nothing OrElse _
                               (SearchProvider.SearchResults IsNot Nothing AndAlso SearchProvider.SearchResults.Contains(identity)) Then
                                node = New TreeNode
                                With node
                                    .Text = identity.DescriptionCached(Users.CurrentUser)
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
                                treeNodeParent.Nodes.Add(node)
                            End If
                        End If
                    End If
                Next
            End SyncLock
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shows the command link dialog with two sample choices and, on OK, reports the link the user
    ''' picked.
    ''' </summary>
    Private Sub itmCommandLinksSample_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCommandLinksSample.Click
        Dim mainInstruction As String = "Command Links Sample"
        Dim content As String = "Do you want to add this file to the workspace?"
        Dim expandedInfo As String = ""

        Dim choice1 As New UI.CommandLinkParams
        With choice1
            .Title = "&Add file to workspace"
            .Note = ""
            .ShieldIcon = False
        End With
        Dim choice2 As New UI.CommandLinkParams
        With choice2
            .Title = "&Close all open files first"
            .Note = "You will have the option to log in as a different user."
            .ShieldIcon = True
        End With

        ' The order of this array is the order of the links in the dialog.
        Dim choices As UI.CommandLinkParams() = {choice1, choice2}

        Dim dialog As New frmCommandLinkDialog(mainInstruction, content, expandedInfo, choices)


        Select Case dialog.ShowDialog
            Case Windows.Forms.DialogResult.OK
                MsgBox(dialog.SelectedLink.ToString)
        End Select
        ' Disposed only after SelectedLink has been read, since the result is held by the dialog.
        dialog.Dispose()
    End Sub

    ''' <summary>
    ''' A file node's expansion is stored on the file's root Items group; a group node's on the
    ''' group itself. Nodes with other tags keep no state.
    ''' </summary>
    Private Sub TreeView_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterCollapse
        If e.Node IsNot Nothing Then
            If e.Node.Tag IsNot Nothing Then
                If TypeOf e.Node.Tag Is File.VaultFile Then
                    DirectCast(e.Node.Tag, File.VaultFile).Items.Expanded = False
                ElseIf TypeOf e.Node.Tag Is List.ListItem.Group Then
                    DirectCast(e.Node.Tag, List.ListItem.Group).Expanded = False
                End If
            End If
        End If
    End Sub

    Private Sub TreeView_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterExpand
        If e.Node IsNot Nothing Then
            If e.Node.Tag IsNot Nothing Then
                If TypeOf e.Node.Tag Is File.VaultFile Then
                    DirectCast(e.Node.Tag, File.VaultFile).Items.Expanded = True
                ElseIf TypeOf e.Node.Tag Is List.ListItem.Group Then
                    DirectCast(e.Node.Tag, List.ListItem.Group).Expanded = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The menus are updated first so they match the new selection before the detail pane is
    ''' rebuilt. Each tag type maps to one DisplayMode; a missing node, a missing tag or an unknown
    ''' tag type all leave the pane empty.
    ''' </summary>
    Private Sub TreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect
        UpdateUIElements()

        If e.Node IsNot Nothing Then
            If e.Node.Tag IsNot Nothing Then
                If TypeOf e.Node.Tag Is File.VaultFile Then
                    With e.Node
                        DisplayDetail(DisplayMode.File, .Tag)
                    End With
                ElseIf TypeOf e.Node.Tag Is List.ListItem.Group Then
                    With e.Node
                        DisplayDetail(DisplayMode.Group, .Tag)
                    End With
                ElseIf TypeOf e.Node.Tag Is List.ListItem.Password Then
                    With e.Node
                        DisplayDetail(DisplayMode.Password, .Tag)
                    End With
                ElseIf TypeOf e.Node.Tag Is List.ListItem.Identity Then
                    With e.Node
                        DisplayDetail(DisplayMode.Identity, .Tag)
                    End With
                Else
                    DisplayDetail(DisplayMode.Empty)
                End If
            Else
                DisplayDetail(DisplayMode.Empty)
            End If
        Else
            DisplayDetail(DisplayMode.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Clears the detail panel and, depending on mode, builds one new panel for the record. For
    ''' File, Group, Password and Identity the record must be of the matching type, or the panel
    ''' stays empty. Layout is suspended throughout and must be resumed on every exit path.
    ''' </summary>
    Private Sub DisplayDetail(ByVal mode As DisplayMode, _
                              Optional ByRef record As Object = Nothing)
        pnlDetail.SuspendLayout()

        'Dispose of all items
        For Each ctl As Control In pnlDetail.Controls
            ' Each form handler is unhooked before its panel is disposed, so a disposed panel no
            ' longer holds a reference back to the form's methods. A new panel type added below
            ' needs its RemoveHandler lines here too.
            If TypeOf ctl Is pnlStartPage Then
                RemoveHandler CType(ctl, pnlStartPage).NewVaultFileSelected, AddressOf NewVaultFile
                RemoveHandler CType(ctl, pnlStartPage).OpenVaultFileSelected, AddressOf OpenVaultFile
                RemoveHandler CType(ctl, pnlStartPage).OpenMfuFileSelected, AddressOf OpenVaultFile
                RemoveHandler CType(ctl, pnlStartPage).MfuFileRemoved, AddressOf MfuFileRemovedHandler
            ElseIf TypeOf ctl Is pnlApplicationLocked Then
                RemoveHandler CType(ctl, pnlApplicationLocked).RefreshRecord, AddressOf RefreshDetailsPane
            ElseIf TypeOf ctl Is pnlFileDetail Then
                RemoveHandler CType(ctl, pnlFileDetail).ReloadFile, AddressOf ReloadVaultFile
                RemoveHandler CType(ctl, pnlFileDetail).AddPassword, AddressOf itmAddPassword_Click
                RemoveHandler CType(ctl, pnlFileDetail).AddIdentity, AddressOf itmAddIdentity_Click
                RemoveHandler CType(ctl, pnlFileDetail).AddGroup, AddressOf itmAddGroup_Click
            ElseIf TypeOf ctl Is pnlGroupDetail Then
                RemoveHandler CType(ctl, pnlGroupDetail).AddPassword, AddressOf AddPassword
                RemoveHandler CType(ctl, pnlGroupDetail).AddIdentity, AddressOf AddIdentity
                RemoveHandler CType(ctl, pnlGroupDetail).AddGroup, AddressOf AddGroup
            ElseIf TypeOf ctl Is pnlPasswordDetail Then
                RemoveHandler CType(ctl, pnlPasswordDetail).EditPassword, AddressOf EditPasswordEventHandler
            ElseIf TypeOf ctl Is pnlIdentityDetail Then
                RemoveHandler CType(ctl, pnlIdentityDetail).EditIdentity, AddressOf EditIdentityEventHandler
            End If
            ctl.Dispose()
        Next

        ' Removes the now disposed panels from the collection so the new panel is the only child.
        pnlDetail.Controls.Clear()

        'Create various controls
        Select Case mode
            Case DisplayMode.Empty
                'Do nothing
            Case DisplayMode.StartPage
                Dim startPage As New pnlStartPage
                startPage.Dock = DockStyle.Fill
                AddHandler startPage.NewVaultFileSelected, AddressOf NewVaultFile
                AddHandler startPage.OpenVaultFileSelected, AddressOf OpenVaultFile
                AddHandler startPage.OpenMfuFileSelected, AddressOf OpenVaultFile
                AddHandler startPage.MfuFileRemoved, AddressOf MfuFileRemovedHandler
                pnlDetail.Controls.Add(startPage)
                ' Focus goes to the container so no control from the previous panel keeps it.
                pnlDetail.Focus()
            Case DisplayMode.ApplicationLocked
                Dim AppLockedPanel As New pnlApplicationLocked
                AppLockedPanel.Dock = DockStyle.Fill
                AddHandler AppLockedPanel.RefreshRecord, AddressOf RefreshDetailsPane
                pnlDetail.Controls.Add(AppLockedPanel)
            Case DisplayMode.File
                If record IsNot Nothing Then
                    If TypeOf record Is File.VaultFile Then
                        Dim pnlFileDetail As New pnlFileDetail(record)
                        pnlFileDetail.Dock = DockStyle.Fill
                        ' The file pane's add buttons are routed to the same handlers as the menu
                        ' items, which work out the target group from the selected node.
                        AddHandler pnlFileDetail.ReloadFile, AddressOf ReloadVaultFile
                        AddHandler pnlFileDetail.AddPassword, AddressOf itmAddPassword_Click
                        AddHandler pnlFileDetail.AddIdentity, AddressOf itmAddIdentity_Click
                        AddHandler pnlFileDetail.AddGroup, AddressOf itmAddGroup_Click
                        pnlDetail.Controls.Add(pnlFileDetail)
                    End If
                End If
            Case DisplayMode.Group
                If record IsNot Nothing Then
                    If TypeOf record Is List.ListItem.Group Then
                        Dim pnlGroupDetail As New pnlGroupDetail(record)
                        pnlGroupDetail.Dock = DockStyle.Fill
                        pnlDetail.Controls.Add(pnlGroupDetail)
                        ' The group pane passes the group itself, so these handlers add straight
                        ' into it.
                        AddHandler pnlGroupDetail.AddPassword, AddressOf AddPassword
                        AddHandler pnlGroupDetail.AddIdentity, AddressOf AddIdentity
                        AddHandler pnlGroupDetail.AddGroup, AddressOf AddGroup
                    End If
                End If
            Case DisplayMode.Password
                If record IsNot Nothing Then
                    ' The record's default property, indexed by the current user, must be True;
                    ' otherwise nothing is shown and the pane stays empty.
                    If TypeOf record Is List.ListItem.Password AndAlso _
                       DirectCast(record, List.ListItem.Password)(Users.CurrentUser) Then
                        'Ensure that the user is allowed to view the password
                        SyncLock Users.CurrentUser
                            ' The password is shown only when the application is not locked and
                            ' CheckKeys succeeds for the current user. Any other outcome falls
                            ' through to the locked pane.
                            If Not Marshal.Security.IsApplicationLocked Then
                                If Marshal.Security.CheckKeys(Users.CurrentUser) Then GoTo ShowPassword
                            End If

                            'Set the display mode to locked
                            pnlDetail.ResumeLayout()
                            ' The recursive call disposes nothing new (the panel is already empty)
                            ' and puts the locked pane in place; its RefreshRecord event later
                            ' calls RefreshDetailsPane.
                            DisplayDetail(DisplayMode.ApplicationLocked)
                            ' Leaving the SyncLock block this way still releases the lock on the
                            ' current user.
                            Exit Sub
ShowPassword:
                            Dim pnlPasswordDetail As New pnlPasswordDetail(record)
                            pnlPasswordDetail.Dock = DockStyle.Fill
                            pnlDetail.Controls.Add(pnlPasswordDetail)
                            AddHandler pnlPasswordDetail.EditPassword, AddressOf EditPasswordEventHandler
                        End SyncLock
                    End If
                End If
            Case DisplayMode.Identity
                If record IsNot Nothing AndAlso TypeOf record Is List.ListItem.Identity AndAlso _
                   DirectCast(record, List.ListItem.Identity)(Users.CurrentUser) Then
                    'Ensure that the user is allowed to view the identity
                    SyncLock Users.CurrentUser
                        ' AndAlso skips CheckKeys while the application is locked, the same rule
                        ' as the password case written as one condition.
                        If Not Marshal.Security.IsApplicationLocked AndAlso Marshal.Security.CheckKeys(Users.CurrentUser) Then GoTo ShowIdentity

                        'Set the display mode to locked
                        pnlDetail.ResumeLayout()
                        DisplayDetail(DisplayMode.ApplicationLocked)
                        Exit Sub
ShowIdentity:
                        Dim pnlIdentityDetail As New pnlIdentityDetail(record)
                        pnlIdentityDetail.Dock = DockStyle.Fill
                        pnlDetail.Controls.Add(pnlIdentityDetail)
                        AddHandler pnlIdentityDetail.EditIdentity, AddressOf EditIdentityEventHandler
                    End SyncLock
                End If
        End Select

        pnlDetail.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with Nothing as the user after a file was removed from the most frequently
    ''' used list.
    ''' </summary>
    Private Sub MfuFileRemovedHandler()
        RefreshList(Nothing, False, True)
    End Sub

    ''' <summary>
    ''' Handles the locked pane's button. While the application is locked the password is asked
    ''' for, and a successful unlock raises ApplicationUnlocked, which shows the record again.
    ''' Otherwise the pane is shown again for the selected node, the same way a new selection does;
    ''' with no selection it is left as it is, so the start page stays in place.
    ''' </summary>
    Private Sub RefreshDetailsPane()
        If Users.CurrentUser IsNot Nothing AndAlso Marshal.Security.IsApplicationLocked Then
            SyncLock Users.CurrentUser
                Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False)
            End SyncLock
        ElseIf TreeView.SelectedNode IsNot Nothing Then
            ' Runs the selection handler directly, so the pane is rebuilt by the same code as a
            ' real selection, including the lock check.
            TreeView_AfterSelect(TreeView, New TreeViewEventArgs(TreeView.SelectedNode))
        End If
    End Sub

    ''' <summary>
    ''' Brings the menus, the tool bar, the status bar and the title in line with the open file,
    ''' the current user and the selected node. File commands name the current file through the
    ''' {0} of their texts.
    ''' </summary>
    Private Sub UpdateUIElements()
        ' The strings are read from the embedded resource named after the form, looked up for the
        ' current UI culture on each call.
        Dim resources As New ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)
        Dim vaultFile As File.VaultFile = File.CurrentFile
        ' File commands need both an open file and a logged-in user; a file with no current user
        ' counts as not open.
        Dim fileOpen As Boolean = (vaultFile IsNot Nothing AndAlso Users.CurrentUser IsNot Nothing)
        Dim fileName As String = String.Empty
        Dim selectedItem As Object = Nothing

        ' With no file the name stays empty, so every {0} below is replaced by an empty string.
        If vaultFile IsNot Nothing Then fileName = vaultFile.Name
        If TreeView.SelectedNode IsNot Nothing Then selectedItem = TreeView.SelectedNode.Tag

        ' Window title
        If vaultFile Is Nothing Then
            Me.Text = resources.GetString("TitleNormal")
        ElseIf vaultFile.IsReadOnly Then
            ' Placeholders are filled with Replace rather than String.Format, so other braces in a
            ' translated text cause no FormatException and a missing placeholder only leaves the
            ' text unchanged.
            Me.Text = resources.GetString("TitleFileNameReadOnlyTemplate").Replace("{0}", fileName).Replace("{1}", resources.GetString("TitleNormal"))
        Else
            Me.Text = resources.GetString("TitleFileNameTemplate").Replace("{0}", fileName).Replace("{1}", resources.GetString("TitleNormal"))
        End If

        ' File commands
        itmCloseVaultFile.Text = resources.GetString("CloseVaultFileMenuItemDefaultText").Replace("{0}", fileName)
        itmCloseVaultFile.Enabled = fileOpen
        itmSaveVaultFile.Text = resources.GetString("SaveVaultFileMenuItemDefaultText").Replace("{0}", fileName)
        itmSaveVaultFile.Enabled = fileOpen
        itmSaveVaultFileAs.Text = resources.GetString("SaveVaultFileAsMenuItemDefaultText").Replace("{0}", fileName)
        itmSaveVaultFileAs.Enabled = fileOpen
        btnSaveVaultFile.ToolTipText = resources.GetString("SaveVaultFileButtonDefaultText").Replace("{0}", fileName)
        btnSaveVaultFile.Enabled = fileOpen
        itmSyncVaultFile.Text = resources.GetString("SyncVaultFileMenuItemDefaultText").Replace("{0}", fileName)
        itmSyncVaultFile.Enabled = fileOpen
        itmBackUpVaultFile.Text = resources.GetString("BackUpVaultFileMenuItemDefaultText").Replace("{0}", fileName)
        itmBackUpVaultFile.Enabled = fileOpen
        itmViewBackups.Text = resources.GetString("ViewBackupsMenuItemDefaultText").Replace("{0}", fileName)
        itmViewBackups.Enabled = fileOpen
        itmPrint.Enabled = fileOpen

        ' Commands that need an open file
        itmAddPassword.Enabled = fileOpen
        itmAddIdentity.Enabled = fileOpen
        itmAddGroup.Enabled = fileOpen
        btnAddPassword.Enabled = fileOpen
        btnAddIdentity.Enabled = fileOpen
        btnAddGroup.Enabled = fileOpen
        itmBulkOperations.Enabled = fileOpen
        itmFindParent.Enabled = fileOpen
        InstantSearchBox.Enabled = fileOpen
        itmShowExpiredPasswords.Enabled = fileOpen
        itmSort.Enabled = fileOpen
        itmManageUsers.Enabled = fileOpen
        ' The button stays hidden without a file and shows only while the file reports
        ' ModifiedExternal.
        btnFileModifiedExternal.Visible = (vaultFile IsNot Nothing AndAlso vaultFile.ModifiedExternal)

        ' Commands that need a user
        itmMaskSensitiveFields.Enabled = (Users.CurrentUser IsNot Nothing)
        If Users.CurrentUser IsNot Nothing Then itmMaskSensitiveFields.Checked = Users.CurrentUser.MaskSensitiveFields
        itmChangePasswordCode.Enabled = (Users.CurrentUser IsNot Nothing)
        ' Wiping the key also requires the application to be unlocked, unlike the other user
        ' commands.
        itmWipeKeyIV.Enabled = (Users.CurrentUser IsNot Nothing AndAlso Not Marshal.Security.IsApplicationLocked)

        ' The item menus follow the type of the selected node
        headGroup.Visible = TypeOf selectedItem Is List.ListItem.Group
        headGroup.Enabled = headGroup.Visible
        headPassword.Visible = TypeOf selectedItem Is List.ListItem.Password
        headPassword.Enabled = headPassword.Visible
        headIdentity.Visible = TypeOf selectedItem Is List.ListItem.Identity
        headIdentity.Enabled = headIdentity.Visible
        ' Properties works for a group or any Record; a file node or no selection disables it.
        btnProperties.Enabled = (TypeOf selectedItem Is List.ListItem.Group OrElse TypeOf selectedItem Is List.ListItem.Record)
        btnAutoCompleteRecord.Enabled = TypeOf selectedItem Is List.ListItem.Record

        ' AutoComplete texts show the mode of the selected password; an identity is always filled
        ' in as a form.
        itmAutoCompletePassword.Text = resources.GetString("AutoCompleteRecordMenuItemDefaultText")
        btnAutoCompleteRecord.Text = resources.GetString("AutoCompleteRecordButtonDefaultText")
        If TypeOf selectedItem Is List.ListItem.Password Then
            Select Case DirectCast(selectedItem, List.ListItem.Password).AutoCompleteMode
                ' Smart mode is labelled with the form filler text and Simple mode with the
                ' keystroke text.
                Case AutoComplete.AutoCompleteMode.Smart
                    ' The template receives the default menu text, so the result is the default
                    ' text placed into the Smart template.
                    itmAutoCompletePassword.Text = resources.GetString("AutoCompleteSmartTemplate").Replace("{0}", itmAutoCompletePassword.Text)
                    btnAutoCompleteRecord.ToolTipText = resources.GetString("AutoCompleteRecordButtonToolTipTemplate").Replace("{0}", resources.GetString("AutoCompleteRecordFormFillerModeText"))
                Case AutoComplete.AutoCompleteMode.Simple
                    itmAutoCompletePassword.Text = resources.GetString("AutoCompleteSimpleTemplate").Replace("{0}", itmAutoCompletePassword.Text)
                    btnAutoCompleteRecord.ToolTipText = resources.GetString("AutoCompleteRecordButtonToolTipTemplate").Replace("{0}", resources.GetString("AutoCompleteRecordKeystrokeModeText"))
            End Select
        Else
            ' Every selection other than a password gets the form filler tooltip.
            btnAutoCompleteRecord.ToolTipText = resources.GetString("AutoCompleteRecordButtonToolTipTemplate").Replace("{0}", resources.GetString("AutoCompleteRecordFormFillerModeText"))
        End If
    End Sub

    ''' <summary>
    ''' Tool strips keep their own font, so each one gets the window font as well as the form.
    ''' </summary>
    Private Sub UpdateUIFonts()
        ' Every tool strip is set explicitly; setting only the form's font would leave them
        ' unchanged.
        Me.Font = UI.Fonts.WindowFont
        Me.MainMenu.Font = UI.Fonts.WindowFont
        Me.ToolStrip.Font = UI.Fonts.WindowFont
        Me.StatusBar.Font = UI.Fonts.WindowFont
        Me.UpdateContextMenu.Font = UI.Fonts.WindowFont
        Me.DragContextMenu.Font = UI.Fonts.WindowFont
    End Sub

    ''' <summary>
    ''' Also handles UI.Theming.ThemeChanged. The tool strips take their colors from the shared
    ''' renderer and only need repainting. The detail panes take theirs when they are built, so
    ''' the pane of the selected node is built again.
    ''' </summary>
    Private Sub UpdateUIColors()
        ' The detail panel draws a gradient between the two back colors, so both are set.
        Me.pnlDetail.BackColor = UI.Theming.Colors.DetailPaneBackColor1
        Me.pnlDetail.BackColor2 = UI.Theming.Colors.DetailPaneBackColor2
        Me.TreeView.BackColor = UI.Theming.Colors.Window
        Me.TreeView.ForeColor = UI.Theming.Colors.WindowText
        Me.SplitContainer.BackColor = UI.Theming.Colors.Window
        Me.ShadowPanel.BackColor = UI.Theming.Colors.Window
        ' The search box inside the wrapper control reads its colors itself and is asked to take
        ' them again.
        Me.InstantSearchBox.InstantSearchBox.RefreshColors()
        Me.MainMenu.Invalidate()
        Me.ToolStrip.Invalidate()
        Me.StatusBar.Invalidate()

        If TreeView.SelectedNode IsNot Nothing Then
            TreeView_AfterSelect(TreeView, New TreeViewEventArgs(TreeView.SelectedNode))
        End If
    End Sub

    ''' <summary>
    ''' The default window font and the theme colors follow the system settings, so both are
    ''' applied again when the user changes them.
    ''' </summary>
    Private Sub UserPreferenceChanged(ByVal sender As Object, ByVal e As UserPreferenceChangedEventArgs)
        UpdateUIFonts()
        UpdateUIColors()
    End Sub

    ''' <summary>
    ''' Raised after the options dialog closed with OK. A theme change arrives through
    ''' ThemeChanged on its own.
    ''' </summary>
    Private Sub OptionsChanged()
        UpdateUIFonts()
        UpdateUIElements()
    End Sub

    ''' <summary>
    ''' DoEvents lets the label repaint at once while the UI thread is busy; it also runs any other
    ''' waiting messages, so handlers may be entered again from here.
    ''' </summary>
    Private Sub SetStatus(ByVal status As String)
        lblStatus.Text = status
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Unlike the single-argument overload, this one replaces the label's image as well.
    ''' </summary>
    Private Sub SetStatus(ByVal status As String, ByVal image As Image)
        lblStatus.Text = status
        lblStatus.Image = image
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Detaches ResetStatus so the ready text cannot overwrite this status at an idle moment in the
    ''' middle of the operation. Removing a handler that is not attached does nothing.
    ''' </summary>
    Private Sub BeginSetStatus(ByVal status As String)
        RemoveHandler Application.Idle, AddressOf ResetStatus
        SetStatus(status)
    End Sub

    ''' <summary>
    ''' Pairs with BeginSetStatus. ResetStatus stays attached and runs on every Idle until the next
    ''' BeginSetStatus, and each call here attaches one more copy.
    ''' </summary>
    Private Sub EndSetStatus()
        AddHandler Application.Idle, AddressOf ResetStatus
    End Sub

    Private Sub ResetStatus(ByVal sender As Object, ByVal e As EventArgs)
        ' Mono raises Idle inside its drag-and-drop loop. Pumping messages there would hand the
        ' drag's mouse messages to the tree, which starts a second drag or clears the drag state.
        If DragItemSource IsNot Nothing Then Return
        ' The resource name is built from the form's full type name plus ".Strings".
        Dim rm As New ResourceManager(GetType(frmMain).FullName + ".Strings", _
                                      GetType(frmMain).Assembly)
        ' SetStatus already pumps messages once; the image is cleared afterwards and a second
        ' DoEvents shows that change too.
        SetStatus(rm.GetString("ApplicationReadyStatus"))
        lblStatus.Image = Nothing
        Application.DoEvents()
        ' A click handled in these DoEvents can close the last window (File > Exit). Mono's
        ' DoEvents then takes the quit message that Application.Exit posted, so it is posted again.
        If UI.LoadedContexts = 0 Then Application.Exit()
    End Sub

    ''' <summary>
    ''' Shows an empty progress bar and sets InterfaceLocked before pumping messages, so the locked
    ''' state is in place when those messages are handled.
    ''' </summary>
    Private Sub ShowOperationProgress()
        pbOperationProgress.Value = 0
        pbOperationProgress.Visible = True
        InterfaceLocked = True

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Takes a fraction from 0 to 1; values outside that range are ignored and leave the bar as it
    ''' is. Example: 0.125 with a Maximum of 100 gives Math.Round(12.5), which rounds to the even
    ''' value 12.
    ''' </summary>
    Private Sub SetOperationProgress(ByVal percentage As Double)
        If percentage >= 0 AndAlso percentage <= 1 Then
            ' Switches back to blocks in case SetOperationProgressIndeterminate had set marquee.
            pbOperationProgress.Style = ProgressBarStyle.Blocks
            ' Any failure while setting Value is swallowed, so progress reporting never stops the
            ' operation.
            Try
                pbOperationProgress.Value = Math.Round(percentage * pbOperationProgress.Maximum)
            Catch
            End Try
            pbOperationProgress.Visible = True
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Only the style changes; the bar has to be made visible by ShowOperationProgress.
    ''' </summary>
    Private Sub SetOperationProgressIndeterminate()
        pbOperationProgress.Style = ProgressBarStyle.Marquee
    End Sub

    ''' <summary>
    ''' InterfaceLocked is cleared before the final DoEvents, so messages pumped there already see
    ''' the interface unlocked.
    ''' </summary>
    Private Sub HideOperationProgress()
        InterfaceLocked = False

        pbOperationProgress.Visible = False
        Application.DoEvents()
    End Sub

#End Region

#Region " Group Functions "

    ''' <summary>
    ''' Creates a group in the dialog and, on OK, adds it under the parent chosen there, rebuilds
    ''' the tree and selects the new node. On Cancel the new group is dropped without touching any
    ''' list.
    ''' </summary>
    Private Sub AddGroup(ByVal groupParent As List.ListItem.Group)
        Cursor = Cursors.AppStarting

        Dim frm As New frmGroupProperties
        ' The group starts in the file of the suggested parent; this changes if the user picks
        ' another parent.
        Dim grp As List.ListItem.Group = New List.ListItem.Group(groupParent.File)
        With frm
            .Group = grp
            .btnIcon.ImageIndex = Icons.DefaultGroupImageIndex
            .comParentGroup.SelectedItem = groupParent
        End With
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            With frm
                grp.Description = .txtDescription.Text
                ' The combo box may hold a parent from another file, so the group's File follows
                ' the chosen parent and the modified flag below lands on that file.
                If .comParentGroup.SelectedItem IsNot Nothing Then
                    If TypeOf .comParentGroup.SelectedItem Is List.ListItem.Group Then
                        groupParent = DirectCast(.comParentGroup.SelectedItem, List.ListItem.Group)
                        grp.File = groupParent.File
                    End If
                End If

                ' ImageIndex -1 stores the button's own image on the group; any other index stores
                ' only the index into the master image list and clears the image.
                If .btnIcon.ImageIndex = -1 Then
                    grp.Image = .btnIcon.Image
                    grp.ImageIndex = -1
                Else
                    grp.Image = Nothing
                    grp.ImageIndex = .btnIcon.ImageIndex
                End If
            End With

            groupParent.Items.Add(grp)

            ' Expanded is set before the rebuild, so the new group's node appears open.
            grp.Expanded = True

            RefreshList(Users.CurrentUser, False, True)

            ' The node is looked up after the rebuild because the tree was created anew; during a
            ' search it may not exist, hence the Nothing check.
            Dim nodeNew As TreeNode = FindNodeByTag(grp)
            If nodeNew IsNot Nothing Then
                TreeView.SelectedNode = nodeNew
                nodeNew.EnsureVisible()
            End If

            'Set the file to modified
            grp.File.Modified = True
        End If
        frm.Dispose()

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the group a new group goes into: the root group of a selected file, a selected group,
    ''' or the parent of a selected record. With nothing selected the first open file's root group
    ''' is used, and with no files nothing happens.
    ''' </summary>
    Private Sub itmAddGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles itmAddGroup.Click, btnAddGroup.Click
        Dim node As TreeNode = TreeView.SelectedNode
        If node IsNot Nothing Then
            If TypeOf node.Tag Is File.VaultFile Then
                AddGroup(DirectCast(node.Tag, File.VaultFile).Items)
            ElseIf TypeOf node.Tag Is List.ListItem.Group Then
                AddGroup(node.Tag)
            ElseIf TypeOf node.Tag Is List.ListItem.Record Then
                If TypeOf node.Parent.Tag Is File.VaultFile Then
                    AddGroup(DirectCast(node.Parent.Tag, File.VaultFile).Items)
                ElseIf TypeOf node.Parent.Tag Is List.ListItem.Group Then
                    AddGroup(node.Parent.Tag)
                End If
            End If
        Else
            If File.Files.Count > 0 Then
                AddGroup(File.Files.Item(0).Items)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits the icon and description of an existing group; the parent is shown but cannot be
    ''' changed here.
    ''' </summary>
    Private Sub EditGroup(ByRef group As List.ListItem.Group)
        Cursor = Cursors.AppStarting

        Dim frm As New frmGroupProperties
        With frm
            .Group = group
            ' A group with its own image detaches the button's image list so the image is shown
            ' directly rather than through an index.
            If group.ImageIndex = -1 Then
                .btnIcon.ImageList = Nothing
                .btnIcon.ImageIndex = -1
                .btnIcon.Image = group.Image
            Else
                .btnIcon.ImageIndex = group.ImageIndex
            End If
            ' The prompt is turned off so the existing description shows as text, not as the empty
            ' prompt.
            .txtDescription.ShowPrompt = False
            .txtDescription.Text = group.Description
            .comParentGroup.Enabled = False
            .comParentGroup.SelectedItem = group.Parent
        End With
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            With frm
                If .btnIcon.ImageIndex = -1 Then
                    group.Image = .btnIcon.Image
                    group.ImageIndex = -1
                Else
                    group.Image = Nothing
                    group.ImageIndex = .btnIcon.ImageIndex
                End If
                group.Description = .txtDescription.Text
            End With

            ' The selection is kept across the rebuild so the edited group stays selected.
            RefreshListRetainSelection(Users.CurrentUser, False, True)

            group.File.Modified = True
        End If
        frm.Dispose()

        Cursor = Cursors.Default
    End Sub

#End Region

#Region " Password Functions "

    ''' <summary>
    ''' Creation runs inside CreatePasswordInteractive; the wait cursor is restored once it returns,
    ''' whatever the outcome.
    ''' </summary>
    Private Sub AddPassword(ByVal groupParent As List.ListItem.Group)
        Cursor = Cursors.AppStarting
        List.ListItem.Password.CreatePasswordInteractive(groupParent, Me)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds the tree and selects the new password's node, if it is shown under the current
    ''' search.
    ''' </summary>
    Private Sub PasswordCreatedEventHandler(ByVal password As List.ListItem.Password)
        RefreshList(Users.CurrentUser, False, True)
        Dim nodeNew As TreeNode = FindNodeByTag(password)
        If nodeNew IsNot Nothing Then
            TreeView.SelectedNode = nodeNew
            nodeNew.EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the target group by the same rules as itmAddGroup_Click: file root, selected group,
    ''' or the record's parent, falling back to the first open file.
    ''' </summary>
    Private Sub itmAddPassword_Click(ByVal sender As Object, ByVal e As EventArgs) Handles itmAddPassword.Click, btnAddPassword.Click
        Dim node As TreeNode = TreeView.SelectedNode
        If node IsNot Nothing Then
            If TypeOf node.Tag Is File.VaultFile Then
                AddPassword(DirectCast(node.Tag, File.VaultFile).Items)
            ElseIf TypeOf node.Tag Is List.ListItem.Group Then
                AddPassword(node.Tag)
            ElseIf TypeOf node.Tag Is List.ListItem.Record Then
                If TypeOf node.Parent.Tag Is File.VaultFile Then
                    AddPassword(DirectCast(node.Parent.Tag, File.VaultFile).Items)
                ElseIf TypeOf node.Parent.Tag Is List.ListItem.Group Then
                    AddPassword(node.Parent.Tag)
                End If
            End If
        Else
            If File.Files.Count > 0 Then
                AddPassword(File.Files.Item(0).Items)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the password editor on the General tab unless a tab is given.
    ''' </summary>
    Private Sub EditPassword(ByVal password As List.ListItem.Password, _
                             Optional ByVal initialTab As frmPasswordProperties.PropertyTabs = _
                                frmPasswordProperties.PropertyTabs.General)
        List.ListItem.Password.EditPasswordInteractive(password, Me, initialTab)
    End Sub

    ''' <summary>
    ''' Without a current user the tree is not rebuilt.
    ''' </summary>
    Private Sub PasswordModifiedEventHandler(ByVal password As List.ListItem.Password)
        If Users.CurrentUser IsNot Nothing Then _
            RefreshListRetainSelection(Users.CurrentUser, False, True)
    End Sub

    ''' <summary>
    ''' Lets the password pane ask for an edit that opens on the tab it names.
    ''' </summary>
    Private Sub EditPasswordEventHandler(ByVal sender As Object, ByVal e As pnlPasswordDetail.EditPasswordEventArgs)
        EditPassword(e.Password, e.InitialTab)
    End Sub

#End Region

End Class
