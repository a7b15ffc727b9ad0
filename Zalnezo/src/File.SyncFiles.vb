' Saving and synchronising password vault files, driven from the user-facing save prompts. AskSave
' asks whether to save a modified file; a confirmed save goes through AskSaveExternalChanges,
' which offers to merge changes made on disk into the open file before writing it. A merge opens
' the file on disk as a second VaultFile and authenticates the user against it. It then mirrors
' group trees in both directions and reconciles password and identity records by description and
' last-modified time, collecting conflicts for a dialog. Finally it saves the second file with the
' file watcher and backup-on-save temporarily switched off.
Imports System.IO
Imports Zalnezo.List
Imports Zalnezo.Users

Partial Public Class File

    Partial Public Class FileOperations

        ''' <summary>
        ''' Returns True when the caller may go on, such as closing or opening another file, and
        ''' False when the user cancelled or saving failed; with no argument it works on the current
        ''' file.
        ''' </summary>
        Public Shared Function AskSave(Optional ByVal file As VaultFile = Nothing) As Boolean
            If file Is Nothing Then file = Zalnezo.File.CurrentFile
            ' No open file or no unsaved changes means there is nothing to lose, so no prompt is
            ' shown.
            If file Is Nothing Then Return True
            If Not file.Modified Then Return True

            Dim dialog As New frmAskSave
            Try
                dialog.lbFiles.Items.Add(file.Name)
                Select Case dialog.ShowDialog
                    Case DialogResult.Yes
                        ' The discard option is offered here because the user already chose to
                        ' save in this flow.
                        If Not AskSaveExternalChanges(file, True) Then Return False
                        Return True
                    Case DialogResult.No
                        Return True
                    Case DialogResult.Cancel
                        Return False
                End Select

            Catch uaex As UnauthorizedAccessException
                ' A write failure on a read-only file surfaces as this exception, so it gets its
                ' own warning with the file name instead of the raw exception text.
                MessageBox.Show(Strings.GetString("SaveVaultFileReadOnlyFileMessage").Replace("{0}", file.Name), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Catch ex As Exception
                MessageBox.Show(Strings.GetString("SaveVaultFileErrorMessage").Replace("{0}", ex.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Finally
                If dialog IsNot Nothing Then dialog.Dispose()
            End Try

        End Function

        ''' <summary>
        ''' Decides how a save proceeds when the file on disk changed outside this instance: merge
        ''' the disk copy in, overwrite it, or keep the disk copy. Returns True on success or
        ''' discard and False on cancel or any failure; with no external change it simply saves.
        ''' </summary>
        Public Shared Function AskSaveExternalChanges(ByVal file As VaultFile, ByVal showDiscardOption As Boolean) As Boolean
            ' A read-only file cannot be written back, so it skips the prompt and falls through to
            ' a plain save.
            If file.ModifiedExternal AndAlso Not file.IsReadOnly Then
                Dim resourceManager As New System.Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
                Dim commandLinkDialogResourceManager As New System.Resources.ResourceManager("Zalnezo.CommandLinkDialog.Strings", Reflection.Assembly.GetExecutingAssembly)
                Dim commandLinks() As UI.CommandLinkParams
                ' The third link (keep the disk version and drop local changes) is shown only when
                ' the caller allows discarding; without it, SelectedLink can only be 0 or 1.
                If showDiscardOption Then
                    commandLinks = New UI.CommandLinkParams() {
                        New UI.CommandLinkParams(commandLinkDialogResourceManager.GetString("AskSaveExternalOption1MainInstruction"), commandLinkDialogResourceManager.GetString("AskSaveExternalOption1SuppText").Replace("{0}", file.Name)),
                        New UI.CommandLinkParams(commandLinkDialogResourceManager.GetString("AskSaveExternalOption2MainInstruction"), commandLinkDialogResourceManager.GetString("AskSaveExternalOption2SuppText")),
                        New UI.CommandLinkParams(commandLinkDialogResourceManager.GetString("AskSaveExternalOption3MainInstruction"), String.Empty)
                    }
                Else
                    commandLinks = New UI.CommandLinkParams() {
                        New UI.CommandLinkParams(commandLinkDialogResourceManager.GetString("AskSaveExternalOption1MainInstruction"), commandLinkDialogResourceManager.GetString("AskSaveExternalOption1SuppText").Replace("{0}", file.Name)),
                        New UI.CommandLinkParams(commandLinkDialogResourceManager.GetString("AskSaveExternalOption2MainInstruction"), commandLinkDialogResourceManager.GetString("AskSaveExternalOption2SuppText"))
                    }
                End If
                ' The title, main instruction and supplementary text come from the dialog's own
                ' resource table; only the main instruction is filled with the file name.
                Dim dialog As New frmCommandLinkDialog(commandLinkDialogResourceManager.GetString("AskSaveExternalTitle"), commandLinkDialogResourceManager.GetString("AskSaveExternalMainInstruction").Replace("{0}", file.Name), commandLinkDialogResourceManager.GetString("AskSaveExternalSuppText"), commandLinks)
                Try
                    Select Case dialog.ShowDialog
                        Case Windows.Forms.DialogResult.OK
                            Select Case dialog.SelectedLink
                                Case 0
                                    ' Passing the file's own path makes the merge treat primary
                                    ' and secondary as the same file, so it reuses the already
                                    ' open stream and writes the merged result back to this file.
                                    Select Case FileOperations.SyncFiles.SyncMergeFileInFilePrimary(file, file.Path, Zalnezo.Users.CurrentUser)
                                        Case FileOperations.SyncFiles.SyncFilesResult.Success
                                            Return True
                                        Case FileOperations.SyncFiles.SyncFilesResult.Cancelled
                                            ' Cancelled means authentication against the disk copy
                                            ' was not completed, hence the authentication-required
                                            ' message.
                                            MsgBox(resourceManager.GetString("SyncVaultFileAuthenticationRequiredMessage"), CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), Application.ProductName)
                                            Return False
                                        Case FileOperations.SyncFiles.SyncFilesResult.UnsupportedVaultFile
                                            MsgBox(resourceManager.GetString("SyncVaultFileUnsupportedFileMessage"), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), Application.ProductName)
                                            Return False
                                        Case FileOperations.SyncFiles.SyncFilesResult.AccessDenied
                                            MsgBox(resourceManager.GetString("SyncVaultFileAccessDeniedMessage"), CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), Application.ProductName)
                                            Return False
                                        Case FileOperations.SyncFiles.SyncFilesResult.FileError, FileOperations.SyncFiles.SyncFilesResult.UnknownError
                                            MsgBox(resourceManager.GetString("SyncVaultFileNoDetailsErrorMessage"), CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), Application.ProductName)
                                            Return False
                                        ' Other results, such as TrialLimitedFile, return False
                                        ' without a message.
                                        Case Else
                                            Return False
                                    End Select
                                ' Overwrites the disk copy with the in-memory content, losing the
                                ' external changes.
                                Case 1
                                    'Save changes in current file
                                    Return file.Save()
                                ' Nothing is written; the caller proceeds as if saved.
                                Case 2
                                    'Discard external changes
                                    Return True
                            End Select
                        Case DialogResult.Cancel
                            Return False
                    End Select
                Catch ex As Exception
                    ' Exceptions from the merge arrive wrapped with the original message, so
                    ' ex.Message still holds the underlying cause shown to the user.
                    Dim resourceManagerSaveError As New System.Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly)
                    MsgBox(resourceManagerSaveError.GetString("SaveVaultFileErrorMessage").Replace("{0}", ex.Message), CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), Application.ProductName)
                    Return False
                Finally
                    dialog.Dispose()
                End Try
            Else
                Return file.Save
            End If
        End Function

        ''' <summary>
        ''' Always shows the obsolete-format message and returns Cancelled; neither argument is
        ''' used.
        ''' </summary>
        Public Shared Function OpenWorkspaceFile(ByVal path As String, ByVal addToWorkspace As Boolean) As OpenResult
            MessageBox.Show(Strings.GetString("OpenWorkspaceFileObsoleteMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return OpenResult.Cancelled
        End Function

        Partial Public Class SyncFiles

            ''' <summary>
            ''' Merges two already opened files in place for one user and returns Cancelled only
            ''' when the key check fails, otherwise Success. anyConflictsIgnored is set only when
            ''' the conflict dialog is shown.
            ''' </summary>
            Public Shared Function SyncMergeFiles(ByVal filePrimary As VaultFile, ByVal fileSecondary As VaultFile, ByVal user As User, ByRef anyConflictsIgnored As Boolean) As SyncFilesResult
                ' Locking on the user object serialises merges that run for the same user.
                SyncLock user
                    Dim userCollection As UserCollection = Nothing
                    If Not Marshal.Security.CheckKeys(user, userCollection, False) Then
                        Return SyncFilesResult.Cancelled
                    Else
                        Dim processedRecords As New List(Of ListItem)
                        Dim syncConflicts As New List(Of SyncConflict)
                        ' Groups are mirrored both ways before any records are compared, so every
                        ' group exists on both sides; SyncChildRecords relies on this when it
                        ' looks up the matching secondary group by description.
                        SyncGroups(filePrimary.Items, fileSecondary.Items)
                        SyncGroups(fileSecondary.Items, filePrimary.Items)
                        ' The same processedRecords list is shared by both passes, so a pair
                        ' reconciled in the first pass is skipped in the second, and only records
                        ' still unmatched in the secondary file are reported from that side.
                        SyncChildRecords(filePrimary.Items, fileSecondary.Items, user, processedRecords, syncConflicts)
                        SyncChildRecords(fileSecondary.Items, filePrimary.Items, user, processedRecords, syncConflicts)
                        ' Conflicts are resolved interactively with both files and the user
                        ' available to the dialog, after all automatic reconciliation is done.
                        If syncConflicts.Count > 0 Then
                            Dim syncConflictForm As New frmSyncConflicts(syncConflicts.ToArray, filePrimary, fileSecondary, user)
                            syncConflictForm.ShowDialog()
                            anyConflictsIgnored = syncConflictForm.AnyConflictsIgnored
                            syncConflictForm.Dispose()
                        End If
                    End If
                End SyncLock
                Return SyncFilesResult.Success
            End Function

            ''' <summary>
            ''' Merges the vault at fileSecondaryPath into filePrimary and saves the merged
            ''' secondary file. When both paths name the same file, the result is written back to
            ''' the primary's own file. Returns a SyncFilesResult describing the outcome; unexpected
            ''' exceptions are rethrown wrapped.
            ''' </summary>
            Public Shared Function SyncMergeFileInFilePrimary(ByVal filePrimary As VaultFile, ByVal fileSecondaryPath As String, ByVal user As User) As SyncFilesResult
                Dim backupOnSave As Boolean = False
                Dim passwordPreviouslySaved As Boolean = False
                Dim anyConflictsIgnored As Boolean
                Dim fileSecondary As VaultFile = Nothing
                Dim readFileStreamSecondary As FileStream = Nothing
                Dim readBinaryReaderSecondary As BinaryReader = Nothing


                Try
                    ' Despite its name, this flag is True when the secondary path is the primary
                    ' file's own path; it controls stream reuse, trial counting, clearing of the
                    ' modified flags and stream cleanup.
                    passwordPreviouslySaved = filePrimary.PathEquals(fileSecondaryPath)

                    fileSecondary = New VaultFile(fileSecondaryPath)
                    'If operating on current file, use the active FileStream, otherwise open separate FileStream for file only reading, not to change last modifified date
                    If passwordPreviouslySaved AndAlso filePrimary.FileStream IsNot Nothing Then
                        fileSecondary.FileStream = filePrimary.FileStream
                    Else
                        ' FileShare.Read lets other readers open the file while this stream is
                        ' held.
                        readFileStreamSecondary = New FileStream(fileSecondaryPath, FileMode.Open, FileAccess.ReadWrite, FileShare.Read)
                        readBinaryReaderSecondary = New BinaryReader(readFileStreamSecondary)
                        ' The first two bytes hold the major version; only 5000 is accepted.
                        ' Position is reset before the stream is handed over so OpenVersion5 reads
                        ' from the start of the file.
                        Dim versionMajor As Int16 = readBinaryReaderSecondary.ReadInt16
                        readFileStreamSecondary.Position = 0 'reset stream position to beginning of file
                        fileSecondary.FileStream = readFileStreamSecondary
                        If versionMajor <> 5000 Then Return SyncFilesResult.UnsupportedVaultFile
                    End If

                    ' The second argument asks OpenVersion5 to read the file; False from it maps
                    ' to FileError.
                    If FileOperations.OpenVersion5(fileSecondary, True) Then
                        'Check whether current merge will exceed trial limit
                        If Version.Release = Version.ReleaseType.Trial Then
                            Dim passwordCount As Integer
                            Dim identityCount As Integer
                            passwordCount += filePrimary.CountRecordsAllUsers(ListItemType.Password)
                            identityCount += filePrimary.CountRecordsAllUsers(ListItemType.Identity)
                            ' When both paths are the same file its records are already counted
                            ' once through the primary, so adding the secondary's would double the
                            ' total. For example, 40 primary passwords plus 40 in a different file
                            ' gives 80 against the limit, but merging a file into itself counts
                            ' 40.
                            If Not passwordPreviouslySaved Then
                                passwordCount += fileSecondary.CountRecordsAllUsers(ListItemType.Password)
                                identityCount += fileSecondary.CountRecordsAllUsers(ListItemType.Identity)
                            End If
                            If passwordCount > Version.MaxTrialPasswords _
                                OrElse identityCount > Version.MaxTrialIdentities Then
                                Return SyncFilesResult.TrialLimitedFile
                            End If
                        End If
                        ' The user is matched by Guid first; a match must pass authentication
                        ' against the secondary file before merging.
                        If fileSecondary.Users.Contains(user) Then
                            Dim linkedUser As User = fileSecondary.Users(user.Guid)
                            If Not FileOperations.AuthenticateAndSyncUser(fileSecondary, linkedUser) Then
                                Return SyncFilesResult.Cancelled
                            End If
                        Else
                            ' Failing a Guid match, a user with the same name in the secondary
                            ' file can be linked after confirmation, which replaces the user in
                            ' that file; declining or finding no such name gives AccessDenied.
                            If fileSecondary.Users(user.Name) IsNot Nothing Then
                                If MessageBox.Show(Strings.GetString("SyncVaultFileUnlinkedUserConfirmationMessage").Replace("{0}", user.Name), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                                    Dim linkedUser As User = fileSecondary.Users(user.Name)
                                    Zalnezo.Users.ReplaceUser(user, linkedUser, fileSecondary)
                                Else
                                    Return SyncFilesResult.AccessDenied
                                End If
                            Else
                                Return SyncFilesResult.AccessDenied
                            End If
                        End If
                    Else
                        Return SyncFilesResult.FileError
                    End If
                    Dim syncResult As SyncFilesResult = SyncMergeFiles(filePrimary, fileSecondary, user, anyConflictsIgnored)

                    'All has been synced and saved, so no need to flag file is modified
                    If passwordPreviouslySaved AndAlso syncResult = SyncFilesResult.Success AndAlso Not anyConflictsIgnored Then
                        filePrimary.Modified = False
                        filePrimary.ModifiedExternal = False
                    End If
                    If syncResult = SyncFilesResult.Success Then
                        ' The watcher is paused so the save below is not reported back as an
                        ' external change; the Finally block turns it on again on every exit path.
                        filePrimary.Watcher.EnableRaisingEvents = False
                        ' The secondary's backup-on-save setting is held aside so this internal
                        ' save creates no backup, and the Finally block restores it from
                        ' backupOnSave.
                        backupOnSave = fileSecondary.BackupParams.BackupOnSave
                        fileSecondary.BackupParams.BackupOnSave = False
                        ' A failed save of the merged secondary file turns a successful merge into
                        ' FileError.
                        If fileSecondary.Save(False) Then
                            Return syncResult
                        Else
                            Return SyncFilesResult.FileError
                        End If
                    End If
                    Return syncResult
                Catch ex As Exception
                    ' The original exception is kept as the inner exception while its message is
                    ' copied, so callers that show ex.Message still report the real cause.
                    Throw New Exception(ex.Message, ex)
                Finally
                    If fileSecondary IsNot Nothing Then fileSecondary.BackupParams.BackupOnSave = backupOnSave
                    If filePrimary IsNot Nothing Then filePrimary.Watcher.EnableRaisingEvents = True

                    ' When the paths differ, the separate reader and stream are closed here; a
                    ' shared stream belongs to the primary file and is left open.
                    If Not passwordPreviouslySaved Then
                        If readBinaryReaderSecondary IsNot Nothing Then readBinaryReaderSecondary.Close()
                        If readFileStreamSecondary IsNot Nothing Then readFileStreamSecondary.Close()
                        readBinaryReaderSecondary = Nothing
                        readFileStreamSecondary = Nothing
                    End If
                    If fileSecondary IsNot Nothing Then fileSecondary.Close()
                End Try
            End Function

            ''' <summary>
            ''' Recursively makes sure every group under groupPrimary has a group with the same
            ''' description at the same place under groupSecondary, so the result is the union of
            ''' both trees on the secondary side only; called in both directions for a full mirror.
            ''' </summary>
            Private Shared Sub SyncGroups(ByRef groupPrimary As ListItem.Group, ByRef groupSecondary As ListItem.Group)
                For Each item As ListItem In groupPrimary.Items
                    If TypeOf item Is ListItem.Group Then
                        ' Groups are matched only by Description and item type, with no user
                        ' filter, so two sibling groups with equal descriptions map to the same
                        ' secondary group.
                        Dim itemSecondary As ListItem.Group = CType(groupSecondary.Items(ListItemType.Group, CType(item, ListItem.Group).Description, Nothing), ListItem.Group)
                        If itemSecondary Is Nothing Then
                            ' A missing group is created in the secondary's file copying image
                            ' index, image, description and expanded state; the image is cloned so
                            ' the two files do not share one Image object.
                            itemSecondary = New ListItem.Group(groupSecondary.File)
                            With itemSecondary
                                .ImageIndex = CType(item, ListItem.Group).ImageIndex
                                If CType(item, ListItem.Group).Image Is Nothing Then
                                    .Image = Nothing
                                Else
                                    .Image = CType(CType(item, ListItem.Group).Image.Clone(), Image)
                                End If
                                .Description = CType(item, ListItem.Group).Description
                                .Expanded = CType(item, ListItem.Group).Expanded
                            End With
                            groupSecondary.Items.Add(itemSecondary)
                            ' Adding a group flags the receiving file as modified so the change is
                            ' saved.
                            groupSecondary.File.Modified = True
                        End If
                        ' Recursion continues into existing and newly created groups alike, so
                        ' deeper levels are mirrored too.
                        SyncGroups(CType(item, ListItem.Group), itemSecondary)
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Walks groupPrimary recursively and pairs each password or identity record, visible
            ''' to the user, with a record of the same type and description at the same level of
            ''' groupSecondary. A one-to-one pair is reconciled by last-modified time; duplicates
            ''' and unmatched records become conflicts. Every handled record goes into
            ''' processedRecords so a later pass skips it.
            ''' </summary>
            Private Shared Sub SyncChildRecords(ByVal groupPrimary As ListItem.Group, ByVal groupSecondary As ListItem.Group, ByVal user As User, ByRef processedRecords As List(Of ListItem), ByRef syncConflicts As List(Of SyncConflict))
                For Each item As ListItem In groupPrimary.Items
                    ' Records already handled, including the secondary half of a pair from the
                    ' first pass, are not looked at again.
                    If Not processedRecords.Contains(item) Then
                        If TypeOf item Is ListItem.Password Then
                            Dim itemPassword As ListItem.Password = CType(item, ListItem.Password)
                            ' A record the user cannot access is marked processed without
                            ' comparing, so it is neither synced nor reported.
                            If itemPassword(user) Then
                                ' Matches are found by the user's cached description among the
                                ' same group's direct children on each side; the primary search
                                ' includes the record itself, so a count of 1 means it is unique.
                                Dim itemPrimaryMatches As ListItem() = groupPrimary.Items.Items(ListItemType.Password, itemPassword.DescriptionCached(user), user)
                                Dim itemSecondaryMatches As ListItem() = groupSecondary.Items.Items(ListItemType.Password, itemPassword.DescriptionCached(user), user)
                                ' Two or more records sharing a description on the primary side
                                ' are all reported together, as Duplicate or, when the other side
                                ' has none, DuplicateAndUnmatched, and none are synced. For
                                ' example, with two primary records and one secondary record of
                                ' the same description, both primaries are reported here; in the
                                ' reverse pass the secondary record finds two matches, so it is
                                ' neither synced nor reported.
                                If itemPrimaryMatches.Count > 1 Then
                                    If itemSecondaryMatches.Count = 0 Then
                                        For Each itemPrimaryMatch As ListItem.Password In itemPrimaryMatches
                                            syncConflicts.Add(New SyncConflict(itemPrimaryMatch, SyncConflict.ConflictTypes.DuplicateAndUnmatched))
                                            processedRecords.Add(itemPrimaryMatch)
                                        Next
                                    Else
                                        For Each itemPrimaryMatch As ListItem.Password In itemPrimaryMatches
                                            syncConflicts.Add(New SyncConflict(itemPrimaryMatch, SyncConflict.ConflictTypes.Duplicate))
                                            processedRecords.Add(itemPrimaryMatch)
                                        Next
                                    End If
                                Else
                                    ' A unique record with no counterpart is reported as Unmatched
                                    ' rather than copied across automatically.
                                    If itemSecondaryMatches.Count = 0 Then
                                        syncConflicts.Add(New SyncConflict(itemPassword, SyncConflict.ConflictTypes.Unmatched))
                                        processedRecords.Add(itemPassword)
                                    End If
                                End If
                                ' Only a one-to-one pair is merged. The older record is passed
                                ' first and the newer second, whichever side each is on; equal
                                ' timestamps skip the sync but both records are still marked
                                ' processed.
                                If itemPrimaryMatches.Count = 1 AndAlso itemSecondaryMatches.Count = 1 Then
                                    If itemPassword.DateLastModified > CType(itemSecondaryMatches(0), ListItem.Password).DateLastModified Then
                                        SyncPasswords(CType(itemSecondaryMatches(0), ListItem.Password), itemPassword, user)
                                    ElseIf itemPassword.DateLastModified < CType(itemSecondaryMatches(0), ListItem.Password).DateLastModified Then
                                        SyncPasswords(itemPassword, CType(itemSecondaryMatches(0), ListItem.Password), user)
                                    End If
                                    processedRecords.Add(itemPassword)
                                    processedRecords.Add(itemSecondaryMatches(0))
                                End If
                            Else
                                processedRecords.Add(itemPassword)
                            End If
                        ElseIf TypeOf item Is ListItem.Identity Then
                            Dim itemIdentity As ListItem.Identity = CType(item, ListItem.Identity)
                            ' Identities follow the same matching, conflict and timestamp rules as
                            ' passwords above.
                            If itemIdentity(user) Then
                                Dim itemPrimaryMatches As ListItem() = groupPrimary.Items.Items(ListItemType.Identity, itemIdentity.DescriptionCached(user), user)
                                Dim itemSecondaryMatches As ListItem() = groupSecondary.Items.Items(ListItemType.Identity, itemIdentity.DescriptionCached(user), user)
                                If itemPrimaryMatches.Count > 1 Then
                                    If itemSecondaryMatches.Count = 0 Then
                                        For Each itemPrimaryMatch As ListItem.Identity In itemPrimaryMatches
                                            syncConflicts.Add(New SyncConflict(itemPrimaryMatch, SyncConflict.ConflictTypes.DuplicateAndUnmatched))
                                            processedRecords.Add(itemPrimaryMatch)
                                        Next
                                    Else
                                        For Each itemPrimaryMatch As ListItem.Identity In itemPrimaryMatches
                                            syncConflicts.Add(New SyncConflict(itemPrimaryMatch, SyncConflict.ConflictTypes.Duplicate))
                                            processedRecords.Add(itemPrimaryMatch)
                                        Next
                                    End If
                                Else
                                    If itemSecondaryMatches.Count = 0 Then
                                        syncConflicts.Add(New SyncConflict(itemIdentity, SyncConflict.ConflictTypes.Unmatched))
                                        processedRecords.Add(itemIdentity)
                                    End If
                                End If
                                If itemPrimaryMatches.Count = 1 AndAlso itemSecondaryMatches.Count = 1 Then
                                    If itemIdentity.DateLastModified > CType(itemSecondaryMatches(0), ListItem.Identity).DateLastModified Then
                                        SyncIdentities(CType(itemSecondaryMatches(0), ListItem.Identity), itemIdentity, user)
                                    ElseIf itemIdentity.DateLastModified < CType(itemSecondaryMatches(0), ListItem.Identity).DateLastModified Then
                                        SyncIdentities(itemIdentity, CType(itemSecondaryMatches(0), ListItem.Identity), user)
                                    End If
                                    processedRecords.Add(itemIdentity)
                                    processedRecords.Add(itemSecondaryMatches(0))
                                End If
                            Else
                                processedRecords.Add(itemIdentity)
                            End If
                        ElseIf TypeOf item Is ListItem.Group Then
                            Dim itemGroup As ListItem.Group = CType(item, ListItem.Group)
                            ' The group is found by description; SyncGroups has already created
                            ' any missing groups on the secondary side, so the lookup is expected
                            ' to succeed before recursing.
                            Dim itemGroupSecondary As ListItem.Group = CType(groupSecondary.Items(ListItemType.Group, CType(item, ListItem.Group).Description, Nothing), ListItem.Group)
                            SyncChildRecords(itemGroup, itemGroupSecondary, user, processedRecords, syncConflicts)
                        Else
                            'Ignore other types
                        End If
                    End If
                Next
            End Sub

        End Class

    End Class

End Class
