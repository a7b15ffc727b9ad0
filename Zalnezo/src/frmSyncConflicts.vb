' Shows the sync conflicts between two vault files in two list views, one per file, and lets the
' user settle each one by copying the record into the other file, deleting it, or ignoring it. The
' constructor builds one row per conflict and stores the SyncConflict in the row's Tag, which
' every later handler casts back. The selection handler keeps one row selected across both lists
' and enables only the actions that suit that conflict type. Each action removes its row,
' refreshes the count and closes the form once both lists are empty. AnyConflictsIgnored tells the
' caller whether any conflict was dismissed or the form was closed with the Close button.
Imports Zalnezo.List.ListItem
Imports Zalnezo.File.FileOperations.SyncFiles

Public Class frmSyncConflicts

    ''' <summary>
    ''' The two files are compared by reference, not by path, both when rows are routed to a list
    ''' and in GetAlternateFile.
    ''' </summary>
    Private FileInternal As File.VaultFile
    Private FileExternal As File.VaultFile
    Private User As Users.User

    ''' <summary>
    ''' Starts False and is only ever set to True, by IgnoreConflict and btnClose_Click; nothing in
    ''' this class resets it.
    ''' </summary>
    Private _AnyConflictsIgnored As Boolean
    Public ReadOnly Property AnyConflictsIgnored() As Boolean
        Get
            Return _AnyConflictsIgnored
        End Get
    End Property

    ''' <summary>
    ''' Initializes the conflict resolution form.
    ''' </summary>
    ''' <param name="syncConflicts">The array of conflicts to be resolved.</param>
    ''' <param name="fileInternal">The file that is open in the application.</param>
    ''' <param name="fileExternal">The file that is on the disk.</param>
    ''' <param name="user">The user logged into the list.</param>
    Public Sub New(ByVal syncConflicts() As File.FileOperations.SyncFiles.SyncConflict, _
                   ByVal fileInternal As File.VaultFile, _
                   ByVal fileExternal As File.VaultFile, _
                   ByVal user As Users.User)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.FileInternal = fileInternal
        Me.FileExternal = fileExternal
        Me.User = user

        ' Fonts and colours are applied before any rows are added.
        Me.Font = UI.Fonts.WindowFont

        Me.lblMainInstruction.Font = UI.Fonts.HeaderFont
        Me.lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        Me.grpFileA.Font = UI.Fonts.MakeBold(Me.grpFileA.Font)
        Me.grpFileB.Font = UI.Fonts.MakeBold(Me.grpFileB.Font)

        Me.lnkHelp.SetLinkColor(Zalnezo.UI.Theming.Colors.Hyperlink)

        ' Image index 0 is a blank placeholder, and rows whose icon cannot be loaded fall back to
        ' it.
        Me.ilIcons.Images.Add(My.Resources.blank_16_16_16M)

        ' The external file's path becomes group B's caption, and the tooltip repeats it.
        Me.grpFileB.Text = fileExternal.Path
        Me.ToolTip.SetToolTip(Me.grpFileB, fileExternal.Path)

        Dim resources As New System.Resources.ResourceManager("Zalnezo.frmSyncConflicts.Strings", GetType(frmSyncConflicts).Assembly)

        ' Declared outside the loop, so a record that is neither a Password nor an Identity keeps
        ' the date from the previous pass, or DateTime's default value on the first pass.
        Dim modifiedDate As DateTime
        For Each conflict As File.FileOperations.SyncFiles.SyncConflict In syncConflicts

            Dim lvi As New ListViewItem
            Dim lviLocation As New ListViewItem.ListViewSubItem
            Dim lviDateMod As New ListViewItem.ListViewSubItem

            ' Item name
            With lvi
                ' The displayed name comes from DescriptionCached with the logged-in user.
                ' DateLastModified holds a Windows file time, which FromFileTime converts to local
                ' time.
                If TypeOf conflict.Record Is List.ListItem.Password Then
                    .Text = DirectCast(conflict.Record, List.ListItem.Password).DescriptionCached(user)
                    modifiedDate = DateTime.FromFileTime(DirectCast(conflict.Record, List.ListItem.Password).DateLastModified)
                ElseIf TypeOf conflict.Record Is List.ListItem.Identity Then
                    .Text = DirectCast(conflict.Record, List.ListItem.Identity).DescriptionCached(user)
                    modifiedDate = DateTime.FromFileTime(DirectCast(conflict.Record, List.ListItem.Identity).DateLastModified)
                End If

                ' Every handler below gets the conflict back from this Tag with DirectCast, so the
                ' Tag must stay a SyncConflict.
                .Tag = conflict

                ' Icon for item
                Try
                    ' ImageIndex -1 means the record carries its own image; otherwise the image is
                    ' taken from the master list. Each row appends a new image, so its index is
                    ' Count - 1. For example, with the blank at 0, the third row gets index 3. Any
                    ' exception leaves the row on the blank image at 0.
                    If conflict.Record.ImageIndex = -1 Then
                        Me.ilIcons.Images.Add(conflict.Record.Image)
                    Else
                        Me.ilIcons.Images.Add(Icons.MasterImageList.Images(conflict.Record.ImageIndex))
                    End If
                    .ImageIndex = Me.ilIcons.Images.Count - 1
                Catch
                    .ImageIndex = 0
                End Try
            End With

            ' The location that contains the item
            With lviLocation
                .Text = conflict.Record.Path
                ' The test does not depend on the conflict, so it gives the same answer on every
                ' pass; it only ever makes lblFileB visible and never hides it.
                If fileInternal.PathEquals(fileExternal) Then
                    Me.lblFileB.Visible = True
                End If
                ' The location cell's Tag keeps the file that owns the record.
                .Tag = conflict.Record.File
            End With

            ' Date modified for item
            With lviDateMod
                ' Uses the current culture's short date and short time, joined by a space.
                .Text = modifiedDate.ToShortDateString & " " & modifiedDate.ToShortTimeString
            End With

            ' Build lvi
            With lvi
                .SubItems.Add(lviLocation)
                .SubItems.Add(lviDateMod)
            End With

            ' Add lvi to correct listview
            If conflict.Record.File Is fileInternal Then
                ' Rows are placed by the reference identity of the record's file: the internal
                ' file's records go to list A and the external file's to list B. A record
                ' belonging to neither file is added to no list.
                Me.lvConflictsA.Items.Add(lvi)
            ElseIf conflict.Record.File Is fileExternal Then
                Me.lvConflictsB.Items.Add(lvi)
            End If

        Next
        ' Called once, after every row is in place, so the count covers both lists.
        Me.UpdateConflictCount()

        ' Nothing is selected when the form opens, so the neutral prompt is shown.
        Me.txtConflictDescription.Text = resources.GetString("NullSelectionPrompt")

    End Sub

    ''' <summary>
    ''' Any record whose file is not FileInternal maps to FileInternal, so the result depends only
    ''' on the internal file's reference.
    ''' </summary>
    Private Function GetAlternateFile(ByVal record As List.ListItem.Record) As File.VaultFile
        If record.File Is Me.FileInternal Then
            Return Me.FileExternal
        Else
            Return Me.FileInternal
        End If
    End Function

    ''' <summary>
    ''' List A is checked first. The selection handler normally keeps at most one list selected.
    ''' Returns Nothing when neither list has a selection, and callers must check for that.
    ''' </summary>
    Private Function GetCurrentSelection() As ListViewItem
        If Me.lvConflictsA.SelectedItems.Count > 0 Then
            Return Me.lvConflictsA.SelectedItems(0)
        End If
        If Me.lvConflictsB.SelectedItems.Count > 0 Then
            Return Me.lvConflictsB.SelectedItems(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Handles both lists. Clearing the other list depends on which list has focus, so a click in
    ''' one list drops the selection in the other.
    ''' </summary>
    Private Sub lvConflicts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvConflictsA.SelectedIndexChanged, lvConflictsB.SelectedIndexChanged

        ' Make sure only one item is selected at once
        If Me.lvConflictsA.SelectedItems.Count > 0 AndAlso Me.lvConflictsA.Focused Then
            Me.lvConflictsB.SelectedItems.Clear()
        ElseIf Me.lvConflictsB.SelectedItems.Count > 0 AndAlso Me.lvConflictsB.Focused Then
            Me.lvConflictsA.SelectedItems.Clear()
        End If

        Dim resources As New System.Resources.ResourceManager("Zalnezo.frmSyncConflicts.Strings", GetType(frmSyncConflicts).Assembly)

        ' Enable buttons and report type of conflict
        Dim selection As ListViewItem = Nothing
        ' Finds the selection the same way as GetCurrentSelection, giving list A precedence.
        If Me.lvConflictsA.SelectedItems.Count > 0 Then
            selection = Me.lvConflictsA.SelectedItems(0)
        ElseIf Me.lvConflictsB.SelectedItems.Count > 0 Then
            selection = Me.lvConflictsB.SelectedItems(0)
        End If

        ' With no selection, all three action buttons are disabled, and IgnoreConflict relies on
        ' this because it does not check for Nothing.
        If selection Is Nothing Then
            Me.btnDuplicateRecord.Enabled = False
            Me.btnDeleteRecord.Enabled = False
            Me.btnIgnoreConflict.Enabled = False
            Me.txtConflictDescription.Text = resources.GetString("NullSelectionPrompt")
        Else
            ' Only Unmatched enables copying. The arrow points right for a row in list A and left
            ' for a row in list B, showing which way the copy goes.
            Select Case DirectCast(selection.Tag, SyncConflict).ConflictType
                Case SyncConflict.ConflictTypes.Unmatched
                    Me.btnDuplicateRecord.Enabled = True
                    If selection.ListView Is Me.lvConflictsA Then
                        Me.btnDuplicateRecord.Image = My.Resources.arrow_right_long_16_16_16M
                    ElseIf selection.ListView Is Me.lvConflictsB Then
                        Me.btnDuplicateRecord.Image = My.Resources.arrow_left_long_16_16_16M
                    End If
                    Me.btnDeleteRecord.Enabled = True
                    Me.btnIgnoreConflict.Enabled = True
                    Me.txtConflictDescription.Text = resources.GetString("ConflictTypeUnmatchedDescription")

                ' Both duplicate types leave only delete and ignore available.
                Case SyncConflict.ConflictTypes.DuplicateAndUnmatched
                    Me.btnDuplicateRecord.Enabled = False
                    Me.btnDeleteRecord.Enabled = True
                    Me.btnIgnoreConflict.Enabled = True
                    Me.txtConflictDescription.Text = resources.GetString("ConflictTypeDuplicateAndUnmatchedDescription")

                Case SyncConflict.ConflictTypes.Duplicate
                    Me.btnDuplicateRecord.Enabled = False
                    Me.btnDeleteRecord.Enabled = True
                    Me.btnIgnoreConflict.Enabled = True
                    Me.txtConflictDescription.Text = resources.GetString("ConflictTypeDuplicateDescription")

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Drops the selected row without changing either file; both vault files stay as they were.
    ''' </summary>
    Private Sub IgnoreConflict()

        Me.GetCurrentSelection.Remove()
        Me.UpdateConflictCount()
        ' Recorded so the caller knows at least one conflict was left unresolved.
        Me._AnyConflictsIgnored = True

        If Me.lvConflictsA.Items.Count = 0 AndAlso Me.lvConflictsB.Items.Count = 0 Then
            Me.Close()
        End If

    End Sub

    Private Sub btnIgnoreConflict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnoreConflict.Click
        IgnoreConflict()
    End Sub

    ''' <summary>
    ''' Copies an Unmatched record into the matching group of the other file and then removes its
    ''' row.
    ''' </summary>
    Private Sub DuplicateRecord()

        ' Make sure that an error is there and it's selected
        Dim selection As ListViewItem = Me.GetCurrentSelection()
        If selection Is Nothing Then
            Exit Sub
        End If

        ' The wait cursor and BeginUpdate are reset at the end of the method, after the row has
        ' been removed and the count refreshed.
        Me.Cursor = Cursors.WaitCursor
        Me.lvConflictsA.BeginUpdate()
        Me.lvConflictsB.BeginUpdate()

        ' Get the necessary information
        Dim conflict As SyncConflict = DirectCast(selection.Tag, SyncConflict)
        Dim record As Record = conflict.Record

        ' Get parent tree so the group can be accessed in the mirror file
        Dim parentTree As New Generic.List(Of String)
        ' Collects group descriptions from the record's parent up to, but not including, the root
        ' group (the one with no parent). For a record in root > Work > Email, the loop inserts
        ' "Email" and then "Work" at the front, giving ["Work", "Email"].
        Dim parentGroup As Group = record.Parent
        Do Until parentGroup.Parent Is Nothing
            parentTree.Insert(0, parentGroup.Description)
            parentGroup = parentGroup.Parent
        Loop

        ' Get the group in the mirror file
        parentGroup = Me.GetAlternateFile(record).Items
        For Each groupDescription As String In parentTree
            parentGroup = DirectCast(parentGroup.Items(List.ListItemType.Group, groupDescription, Nothing), List.ListItem.Group)
        Next

        ' Copy record over
        Dim alternateFile As File.VaultFile
        If TypeOf record Is Zalnezo.List.ListItem.Password Then

            alternateFile = Me.GetAlternateFile(record)
            ' A blank Password is created in the other file and filled by SyncPasswords, which
            ' takes the target first and the source second.
            Dim passwordNew As New List.ListItem.Password(Me.User, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, AutoComplete.AutoCompleteMode.Smart, False, 0, 0, 0, 0, -1, -1, -1, -1, -1, String.Empty, alternateFile)
            parentGroup.Items.Add(passwordNew)
            ' The copy is logged in the destination file's log, against the source record.
            GetAlternateFile(record).Logging.Log(Logging.LogEntryAction.PasswordCopy, User, record)
            File.FileOperations.SyncFiles.SyncPasswords(passwordNew, DirectCast(record, List.ListItem.Password), Me.User)

        ElseIf TypeOf record Is Zalnezo.List.ListItem.Identity Then

            alternateFile = Me.GetAlternateFile(record)
            ' Same pattern as the password branch: a blank Identity in the other file, then
            ' SyncIdentities fills it from the source record.
            Dim identityNew As New List.ListItem.Identity(Me.User, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, Globalization.DisplayName.DisplayNames.TitleFirstMiddleLastSuffix, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, Globalization.ApplicationDefaultLanguage, True, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, Globalization.ApplicationDefaultLanguage, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, alternateFile)
            parentGroup.Items.Add(identityNew)
            GetAlternateFile(record).Logging.Log(Logging.LogEntryAction.IdentityCopy, User, record)
            File.FileOperations.SyncFiles.SyncIdentities(identityNew, DirectCast(record, List.ListItem.Identity), Me.User)

        End If

        ' Remove entry from list
        selection.Remove()
        ' The count is refreshed after the row is gone, so the remaining total is shown.
        Me.UpdateConflictCount()
        If Me.lvConflictsA.Items.Count = 0 AndAlso Me.lvConflictsB.Items.Count = 0 Then
            Me.Close()
        End If

        Me.lvConflictsB.EndUpdate()
        Me.lvConflictsA.EndUpdate()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnDuplicateRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicateRecord.Click
        Me.DuplicateRecord()
    End Sub

    ''' <summary>
    ''' Deletes the selected record from its own file after the user confirms, then tries to settle
    ''' any duplicates the deletion leaves behind.
    ''' </summary>
    Private Sub DeleteRecord()

        ' Make sure that an error is there and it's selected
        Dim selection As ListViewItem = Me.GetCurrentSelection()
        If selection Is Nothing Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Me.lvConflictsA.BeginUpdate()
        Me.lvConflictsB.BeginUpdate()

        ' Both the list view and the parent group are captured before anything is removed. The
        ' removed row no longer has a ListView, and the parent is needed later to find duplicates
        ' that shared the group.
        Dim conflictLV As ListView = selection.ListView
        Dim conflict As SyncConflict = DirectCast(selection.Tag, SyncConflict)
        Dim parent As Group = conflict.Record.Parent

        Dim description As String = String.Empty

        If TypeOf conflict.Record Is List.ListItem.Password Then
            description = DirectCast(conflict.Record, List.ListItem.Password).DescriptionCached(Me.User)
        ElseIf TypeOf conflict.Record Is List.ListItem.Identity Then
            description = DirectCast(conflict.Record, List.ListItem.Identity).DescriptionCached(Me.User)
        End If

        ' Attempt to delete
        If MessageBox.Show(Strings.GetString("Zalnezo.frmSyncConflicts.Strings", GetType(frmSyncConflicts).Assembly, "DeleteRecordConfirmationMessage").Replace("{0}", description), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ' Order: remove the record from its group, log the deletion in its own file, mark that
            ' file modified, then close the record.
            conflict.Record.Parent.Items.Remove(conflict.Record)
            If TypeOf conflict.Record Is List.ListItem.Password Then
                conflict.Record.File.Logging.Log(Logging.LogEntryAction.PasswordDeleted, Me.User, conflict.Record)
            ElseIf TypeOf conflict.Record Is List.ListItem.Identity Then
                conflict.Record.File.Logging.Log(Logging.LogEntryAction.IdentityDeleted, Me.User, conflict.Record)
            End If
            conflict.Record.File.Modified = True
            If TypeOf conflict.Record Is List.ListItem.Password Then
                DirectCast(conflict.Record, List.ListItem.Password).Close()
            ElseIf TypeOf conflict.Record Is List.ListItem.Identity Then
                DirectCast(conflict.Record, List.ListItem.Identity).Close()
            End If

            ' Remove entry from list
            conflictLV.Items.Remove(selection)
            ' Refreshed before the duplicate check, which may remove one more row and refresh the
            ' count again.
            Me.UpdateConflictCount()

            ' Now search to see if the duplicates or parent group (which caused this conflict) can be resolved
            If conflict.ConflictType = SyncConflict.ConflictTypes.Duplicate OrElse _
               conflict.ConflictType = SyncConflict.ConflictTypes.DuplicateAndUnmatched Then

                ' Find the remaining duplicates of the deleted item in the same group
                Dim otherConflict As SyncConflict
                ' Collects the remaining rows in the same list whose records share the deleted
                ' record's file, parent group, type and exact (ordinal) description.
                Dim otherConflicts As New Generic.List(Of ListViewItem)
                For Each otherConflictLVI As ListViewItem In conflictLV.Items
                    ' Selected rows are skipped; the deleted row has already been removed from the
                    ' list.
                    If Not otherConflictLVI.Selected Then
                        otherConflict = DirectCast(otherConflictLVI.Tag, SyncConflict)
                        If otherConflict.Record.File.Equals(conflict.Record.File) AndAlso otherConflict.Record.Parent.Equals(parent) Then

                            ' Do a comparison to get the duplicate conflicts
                            If TypeOf otherConflict.Record Is List.ListItem.Password AndAlso TypeOf conflict.Record Is List.ListItem.Password Then
                                If String.Compare(DirectCast(otherConflict.Record, List.ListItem.Password).DescriptionCached(Me.User), DirectCast(conflict.Record, List.ListItem.Password).DescriptionCached(Me.User), StringComparison.Ordinal) = 0 Then
                                    otherConflicts.Add(otherConflictLVI)
                                End If
                            ElseIf TypeOf otherConflict.Record Is List.ListItem.Identity AndAlso TypeOf conflict.Record Is List.ListItem.Identity Then
                                If String.Compare(DirectCast(otherConflict.Record, List.ListItem.Identity).DescriptionCached(Me.User), DirectCast(conflict.Record, List.ListItem.Identity).DescriptionCached(Me.User), StringComparison.Ordinal) = 0 Then
                                    otherConflicts.Add(otherConflictLVI)
                                End If
                            End If

                        End If
                    End If
                Next

                ' If only one duplicate is left, it is no longer a duplicate
                If otherConflicts.Count = 1 Then

                    ' Only a single survivor stops being a duplicate. With three "Email" rows,
                    ' deleting one leaves two, and nothing changes. With two, the one left over is
                    ' handled here.
                    otherConflict = DirectCast(otherConflicts(0).Tag, SyncConflict)

                    Select Case otherConflict.ConflictType
                        ' The survivor is now unique in its file, so it is paired with the item of
                        ' the same description in the matching group of the other file.
                        Case SyncConflict.ConflictTypes.Duplicate

                            ' Get parent tree so the group can be accessed in the mirror file
                            Dim parentTree As New Generic.List(Of String)
                            Dim parentGroup As Group = otherConflict.Record.Parent
                            Do Until parentGroup.Parent Is Nothing
                                parentTree.Insert(0, parentGroup.Description)
                                parentGroup = parentGroup.Parent
                            Loop

                            ' Get the group in the mirror file
                            parentGroup = Me.GetAlternateFile(otherConflict.Record).Items
                            For Each groupDescription As String In parentTree
                                parentGroup = DirectCast(parentGroup.Items(List.ListItemType.Group, groupDescription, Nothing), List.ListItem.Group)
                            Next

                            ' Sync it with its match in the other file
                            If TypeOf otherConflict.Record Is List.ListItem.Password Then
                                Dim conflictPassword As List.ListItem.Password = DirectCast(otherConflict.Record, List.ListItem.Password)
                                ' Pairing needs exactly one match of the same type and
                                ' description; otherwise the row stays listed.
                                Dim alternatePasswords() As List.ListItem = parentGroup.Items.Items(List.ListItemType.Password, conflictPassword.DescriptionCached(Me.User), Me.User)
                                If alternatePasswords.Count = 1 Then
                                    ' The newer DateLastModified wins and is copied onto the older
                                    ' item. For example, if the survivor has 200 and its match has
                                    ' 150, the match is updated from the survivor. With equal
                                    ' times nothing is synced, but the row is still removed.
                                    If conflictPassword.DateLastModified > DirectCast(alternatePasswords(0), List.ListItem.Password).DateLastModified Then
                                        File.FileOperations.SyncFiles.SyncPasswords(DirectCast(alternatePasswords(0), List.ListItem.Password), conflictPassword, Me.User)
                                    ElseIf conflictPassword.DateLastModified < DirectCast(alternatePasswords(0), List.ListItem.Password).DateLastModified Then
                                        File.FileOperations.SyncFiles.SyncPasswords(conflictPassword, DirectCast(alternatePasswords(0), List.ListItem.Password), Me.User)
                                    End If
                                    conflictLV.Items.Remove(otherConflicts(0))
                                    Me.UpdateConflictCount()
                                End If
                            ElseIf TypeOf otherConflict.Record Is List.ListItem.Identity Then
                                Dim conflictIdentity As List.ListItem.Identity = DirectCast(otherConflict.Record, List.ListItem.Identity)
                                ' Same rule as the password branch: exactly one match, the newer
                                ' copy overwrites the older, and the row is removed.
                                Dim alternateIdentities() As List.ListItem = parentGroup.Items.Items(List.ListItemType.Identity, conflictIdentity.DescriptionCached(Me.User), Me.User)
                                If alternateIdentities.Count = 1 Then
                                    If conflictIdentity.DateLastModified > DirectCast(alternateIdentities(0), List.ListItem.Identity).DateLastModified Then
                                        File.FileOperations.SyncFiles.SyncIdentities(DirectCast(alternateIdentities(0), List.ListItem.Identity), conflictIdentity, Me.User)
                                    ElseIf conflictIdentity.DateLastModified < DirectCast(alternateIdentities(0), List.ListItem.Identity).DateLastModified Then
                                        File.FileOperations.SyncFiles.SyncIdentities(conflictIdentity, DirectCast(alternateIdentities(0), List.ListItem.Identity), Me.User)
                                    End If
                                    conflictLV.Items.Remove(otherConflicts(0))
                                    Me.UpdateConflictCount()
                                End If
                            End If

                        ' The row stays listed with its type changed. The action buttons follow
                        ' the new type the next time the selection changes, because the handler
                        ' reads ConflictType from the Tag.
                        Case SyncConflict.ConflictTypes.DuplicateAndUnmatched
                            ' Only the unmatched part of the conflict remains
                            otherConflict.ChangeConflictType(SyncConflict.ConflictTypes.Unmatched)
                    End Select

                End If

            End If

            ' Runs only after a confirmed deletion.
            If Me.lvConflictsA.Items.Count = 0 AndAlso Me.lvConflictsB.Items.Count = 0 Then
                Me.Close()
            End If

        End If

        ' Reached whether or not the user confirmed, so the cursor and painting are restored on
        ' both paths.
        Me.lvConflictsB.EndUpdate()
        Me.lvConflictsA.EndUpdate()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnDeleteRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRecord.Click
        Me.DeleteRecord()
    End Sub

    ''' <summary>
    ''' Splits each list's client width 60/20/20, rounding down. For a width of 500 that gives 300,
    ''' 100 and 100. Nothing in this class recomputes the widths after the form is resized.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Me.ItemColumnA.Width = CInt(Math.Floor(0.6 * Me.lvConflictsA.ClientSize.Width))
        Me.LocationColumnA.Width = CInt(Math.Floor(0.2 * Me.lvConflictsA.ClientSize.Width))
        Me.DateModifiedColumnA.Width = CInt(Math.Floor(0.2 * Me.lvConflictsA.ClientSize.Width))

        Me.ItemColumnB.Width = CInt(Math.Floor(0.6 * Me.lvConflictsB.ClientSize.Width))
        Me.LocationColumnB.Width = CInt(Math.Floor(0.2 * Me.lvConflictsB.ClientSize.Width))
        Me.DateModifiedColumnB.Width = CInt(Math.Floor(0.2 * Me.lvConflictsB.ClientSize.Width))

    End Sub

    ''' <summary>
    ''' The singular template is used only for exactly one conflict; zero and every other count use
    ''' the plural template with {0} replaced by the number.
    ''' </summary>
    Private Sub UpdateConflictCount()
        Dim conflictCount As Integer = Me.lvConflictsA.Items.Count + Me.lvConflictsB.Items.Count
        If conflictCount = 1 Then
            Me.txtConflictCount.Text = Strings.GetString("Zalnezo.frmSyncConflicts.Strings", GetType(frmSyncConflicts).Assembly, "ConflictCountSingleTemplate")
        Else
            Me.txtConflictCount.Text = Strings.GetString("Zalnezo.frmSyncConflicts.Strings", GetType(frmSyncConflicts).Assembly, "ConflictCountMultipleTemplate").Replace("{0}", conflictCount.ToString)
        End If
    End Sub

    Private Sub lnkHelp_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelp.LinkClicked
        Help.ShowHelp(Help.HelpTopics.SyncConflicts)
    End Sub

    ''' <summary>
    ''' Closing with this button counts as ignoring the remaining conflicts and sets DialogResult to
    ''' Cancel. The automatic closes in the action methods set neither.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me._AnyConflictsIgnored = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
