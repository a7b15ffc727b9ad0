Imports System.Windows.Forms
Imports Zalnezo

''' <summary>
''' The vault file jobs of the main window: a new file's first user, opening, saving, auto-save,
''' closing, a file changed on disk, a read-only open, and backups.
''' </summary>
Public Class FileJobTests
    Inherits VaultTest

    ''' <summary>
    ''' The detail pane holds one control at a time, so its first child is the page now shown, such
    ''' as the start page after a close or the file pane after a save.
    ''' </summary>
    Private Shared Function Detail(ByVal main As frmMain) As Control
        Return DirectCast(Field(main, "pnlDetail"), Panel).Controls(0)
    End Function

    ''' <summary>Clicks a command link of frmCommandLinkDialog, counted from 0.</summary>
    Private Shared Function Link(ByVal index As Integer) As Action(Of Form)
        ' The link is clicked through its protected OnClick rather than PerformClick. The index
        ' follows the order of the dialog's links: 0 chooses merge when saving over changes on
        ' disk and opens the file when it is locked elsewhere, 1 overwrites, and 2 discards.
        Return Sub(f) Invoke(DirectCast(Field(f, "pnlCommandLinks"), Control).Controls(index), "OnClick", EventArgs.Empty)
    End Function

    ''' <summary>
    ''' A new vault file of alice's, made through the File menu; not saved yet. Backups on save are
    ''' turned off for it, as the Backup tab of the options does.
    ''' </summary>
    Private Shared Function NewVault(ByVal main As frmMain, ByVal path As String) As File.VaultFile
        Dim vault As File.VaultFile = TestSupport.NewVault(main, path)
        vault.BackupParams.BackupOnSave = False
        Return vault
    End Function

    Private Shared Sub Save(ByVal main As frmMain)
        Item(main, "btnSaveVaultFile").PerformClick()
    End Sub

    ''' <summary>One tick of the auto-save timer, which stands for 15 seconds.</summary>
    Private Shared Sub Tick()
        ' TimerElapsed is shared, so it is called with Nothing for the instance and the arguments.
        ' Calling it directly moves auto-save on by one tick without waiting on a real timer.
        Invoke(GetType(File.AutoSave), "TimerElapsed", Nothing, Nothing)
    End Sub

    <Fact>
    Public Sub NewUserIsRefusedAShortPasswordAndAConfirmationThatDiffers()
        Dim main = MainWindow()
        Dim userForm As Form = Nothing
        ' The handlers answer the windows in the order they appear, six in all: the file chooser,
        ' the new-user form with the short password, the refusal of that password, the
        ' confirmation typed in lower case, the message that it is not correct, and the
        ' confirmation typed right.
        Dim seen = Answering(Sub() Item(main, "itmNewVaultFile").PerformClick(),
                             ChooseFile(IO.Path.Combine(NewFolder(), "new.pvf")),
                             Sub(f)
                                 userForm = f
                                 NewUser("alice", "short")(f)
                             End Sub,
                             Sub(f)
                                 f.DialogResult = DialogResult.OK
                                 ' The new-user form is still open under the message, so filling
                                 ' it again with the full password is queued with BeginInvoke to
                                 ' run once the message has closed.
                                 userForm.BeginInvoke(New MethodInvoker(Sub() NewUser("alice", Secret)(userForm)))
                             End Sub,
                             TypePassword(Secret.ToLowerInvariant()), Choose(DialogResult.OK), TypePassword(Secret))

        ' The third window is the refusal of the short password, and the fifth is the rejected
        ' confirmation.
        Assert.Contains("8", seen(2))
        Assert.Contains("not correct", seen(4))
        Assert.Equal(6, seen.Count)
        Assert.Equal("alice", Users.CurrentUser.Name)
        ' The file is new and has not been saved, so it counts as modified.
        Assert.True(File.CurrentFile.Modified)
    End Sub

    <Fact>
    Public Sub OpenLogsInAfterAWrongPasswordAndRecentFilesOpensItAgain()
        Dim path = IO.Path.Combine(NewFolder(), "open.pvf")
        Dim main = MainWindow()
        NewVault(main, path)
        ' The vault is saved and then closed, so opening it again has to go through the file
        ' chooser and the password prompt.
        Save(main)
        Item(main, "itmCloseVaultFile").PerformClick()
        Assert.Null(Users.CurrentUser)

        ' Four windows appear: the file chooser, the password prompt answered wrongly, the
        ' not-correct message, and the prompt answered with the right password.
        Dim seen = Answering(Sub() Item(main, "itmOpenVaultFile").PerformClick(),
                             ChooseFile(path), TypePassword("Wrong-Horse-9"), Choose(DialogResult.OK), TypePassword(Secret))

        Assert.Contains("not correct", seen(2))
        Assert.Equal("alice", Users.CurrentUser.Name)
        Dim tree = DirectCast(Field(main, "TreeView"), TreeView)
        ' After the open, the tree holds exactly one root node, named for the file.
        Assert.Equal("open.pvf", tree.Nodes.Cast(Of TreeNode)().Single().Text)

        Item(main, "itmCloseVaultFile").PerformClick()
        Dim fileMenu = DirectCast(Item(main, "headFile"), ToolStripMenuItem)
        ' The File menu is opened, as a user would open it, before its recent-files entries are
        ' read. The entry for this vault is the one whose Tag equals its path.
        fileMenu.ShowDropDown()
        Dim recent = DirectCast(Item(main, "itmOpenMfuFile"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)()
        ' Opening from recent files skips the file chooser, so the only window is the password
        ' prompt.
        Answering(Sub() recent.First(Function(i) path.Equals(i.Tag)).PerformClick(), TypePassword(Secret))
        fileMenu.HideDropDown()

        Assert.Equal(path, File.CurrentFile.Path)
        Assert.Equal("open.pvf", tree.Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub SaveAndSaveAsWriteTheVault()
        Dim folder = NewFolder()
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(folder, "first.pvf"))

        Save(main)
        Assert.True(IO.File.Exists(vault.Path))
        ' Writing the file clears Modified.
        Assert.False(vault.Modified)

        ' After the file chooser names second.pvf, the one further question is answered No.
        Answering(Sub() Item(main, "itmSaveVaultFileAs").PerformClick(), ChooseFile(IO.Path.Combine(folder, "second.pvf")), Choose(DialogResult.No))

        ' Save As moves the current file to the new path, and both the window title and the tree
        ' node follow it.
        Assert.Equal(IO.Path.Combine(folder, "second.pvf"), File.CurrentFile.Path)
        Assert.True(IO.File.Exists(File.CurrentFile.Path))
        Assert.Contains("second.pvf", main.Text)
        Assert.Equal("second.pvf", DirectCast(Field(main, "TreeView"), TreeView).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub AutoSaveWritesAChangedFileOnceTheUsersIntervalHasPassed()
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(NewFolder(), "auto.pvf"))
        ' Each tick stands for 15 seconds, so with an interval of 1 it takes four ticks to reach
        ' 60 seconds. After the third tick (45 seconds) the file is still unsaved, and the fourth
        ' tick writes it.
        Users.CurrentUser.AutoSaveInterval = 1
        File.AutoSave.StartTimer()
        Try
            For i = 1 To 3
                Tick()
            Next
            Assert.False(IO.File.Exists(vault.Path))
            Tick()
        Finally
            ' The timer is stopped even when an assertion fails, so it does not go on ticking
            ' during later tests.
            File.AutoSave.StopTimer()
        End Try

        Assert.True(IO.File.Exists(vault.Path))
        Assert.False(vault.Modified)
        ' The status bar reports the auto-save by naming the file.
        Assert.Contains("auto.pvf", DirectCast(Field(main, "lblStatus"), ToolStripItem).Text)
    End Sub

    <Fact>
    Public Sub AutoSaveLeavesFilesThatAreUnchangedChangedOnDiskReadOnlyOrWithoutInterval()
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(NewFolder(), "auto.pvf"))
        Users.CurrentUser.AutoSaveInterval = 1
        File.AutoSave.StartTimer()
        Try
            ' In each case below the elapsed time is well past the interval and only one condition
            ' changes. The first case is a file with no changes, which is skipped.
            vault.Modified = False
            vault.SecondsSinceLastAutoSave = 600
            Tick()
            Assert.False(IO.File.Exists(vault.Path))

            vault.Modified = True
            ' A file that has also changed on disk is not auto-saved, even though it is modified.
            vault.ModifiedExternal = True
            Tick()
            Assert.False(IO.File.Exists(vault.Path))

            vault.ModifiedExternal = False
            ' An interval of 0 turns auto-save off.
            Users.CurrentUser.AutoSaveInterval = 0
            Tick()
            Assert.False(IO.File.Exists(vault.Path))

            Users.CurrentUser.AutoSaveInterval = 1
            ' With every condition met again and the elapsed time still past the interval, a
            ' single tick writes the file.
            Tick()
            Assert.True(IO.File.Exists(vault.Path))

            ' The file is deleted and the state is set again, so the read-only case starts with no
            ' file on disk and a save that is due.
            IO.File.Delete(vault.Path)
            vault.Modified = True
            vault.SecondsSinceLastAutoSave = 600
            vault.MakeReadOnly()
            Tick()
            ' A read-only vault is not written by auto-save.
            Assert.False(IO.File.Exists(vault.Path))
        Finally
            File.AutoSave.StopTimer()
        End Try
    End Sub

    <Fact>
    Public Sub CloseAsksToSaveAChangedFileThenShowsTheStartPage()
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(NewFolder(), "close.pvf"))

        ' Cancel on the save question leaves the file open and still current.
        Dim seen = Answering(Sub() Item(main, "itmCloseVaultFile").PerformClick(), Choose(DialogResult.Cancel))
        Assert.StartsWith("frmAskSave", seen.Single())
        Assert.Same(vault, File.CurrentFile)

        ' No closes the file without saving it, so it never reaches disk, the user is logged off,
        ' and the start page comes back.
        Answering(Sub() Item(main, "itmCloseVaultFile").PerformClick(), Choose(DialogResult.No))
        Assert.Equal(0, File.Files.Count)
        Assert.Null(Users.CurrentUser)
        Assert.False(IO.File.Exists(vault.Path))
        Assert.IsType(Of pnlStartPage)(Detail(main))
    End Sub

    <Fact>
    Public Sub FileChangedOnDiskIsReportedAndReloaded()
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(NewFolder(), "shared.pvf"))
        ' Without exclusive opening, another writer can rewrite the file, as the lines below do.
        vault.OpenExclusive = False
        Save(main)
        Dim notCurrent = Item(main, "btnFileModifiedExternal")
        Assert.False(notCurrent.Visible)

        ' Writing the same bytes back still counts as a change on disk. The report comes after the
        ' write, so WaitFor polls until the toolbar button shows.
        IO.File.WriteAllBytes(vault.Path, IO.File.ReadAllBytes(vault.Path))
        WaitFor(Function() notCurrent.Visible)

        Assert.True(vault.ModifiedExternal)
        Assert.True(notCurrent.Visible)
        Dim pane = DirectCast(Detail(main), pnlFileDetail)
        Assert.True(DirectCast(Field(pane, "pnlFileModifiedWarning"), Control).Visible)
        ' Marking the vault modified makes reload ask first whether to save. Cancel keeps the same
        ' instance. No discards the changes and asks for the password to read the file again.
        vault.Modified = True
        Answering(Sub() DirectCast(Field(pane, "btnReloadFile"), Button).PerformClick(), Choose(DialogResult.Cancel))
        Assert.Same(vault, File.CurrentFile)
        Answering(Sub() DirectCast(Field(pane, "btnReloadFile"), Button).PerformClick(), Choose(DialogResult.No), TypePassword(Secret))

        ' Reload produces a new VaultFile object, with the on-disk change flag and the toolbar
        ' button both cleared.
        Assert.NotSame(vault, File.CurrentFile)
        Assert.False(File.CurrentFile.ModifiedExternal)
        Assert.False(notCurrent.Visible)
    End Sub

    <Fact>
    Public Sub SavingOverChangesOnDiskOffersMergeOverwriteOrDiscard()
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(NewFolder(), "shared.pvf"))
        vault.OpenExclusive = False
        Save(main)
        ' The saved bytes are kept so that the merge case below can start from a readable vault on
        ' disk.
        Dim onDisk = IO.File.ReadAllBytes(vault.Path)
        ' Both flags are set directly, so each save below finds a file that is modified here and
        ' has also changed on disk.
        vault.Modified = True
        vault.ModifiedExternal = True

        ' Cancel: nothing is written.
        IO.File.WriteAllBytes(vault.Path, {1, 2, 3})
        ' Only the command-link dialog appears, and Cancel closes it without writing anything.
        Dim seen = Answering(Sub() Item(main, "btnSaveVaultFile").PerformClick(), Choose(DialogResult.Cancel))
        Assert.StartsWith("frmCommandLinkDialog", seen.Single())
        Assert.Equal({CByte(1), CByte(2), CByte(3)}, IO.File.ReadAllBytes(vault.Path))
        Assert.True(vault.ModifiedExternal)

        ' Overwrite: this version replaces the one on disk.
        Answering(Sub() Item(main, "btnSaveVaultFile").PerformClick(), Link(1))
        ' Overwrite writes the whole vault, which is longer than the three bytes placed there, and
        ' it clears the on-disk change flag.
        Assert.True(IO.File.ReadAllBytes(vault.Path).Length > 3)
        Assert.False(vault.ModifiedExternal)

        ' Merge: the version on disk is merged in and written.
        IO.File.WriteAllBytes(vault.Path, onDisk)
        vault.Modified = True
        vault.ModifiedExternal = True
        Answering(Sub() Item(main, "btnSaveVaultFile").PerformClick(), Link(0))
        Assert.False(vault.ModifiedExternal)
        ' Merging clears both flags, so the vault counts as saved and current.
        Assert.False(vault.Modified)

        ' Closing: discard the changes on disk, after choosing to save.
        IO.File.WriteAllBytes(vault.Path, {1, 2, 3})
        vault.Modified = True
        vault.ModifiedExternal = True
        ' On close, Yes to the save question leads to the command-link dialog, where link 2 is
        ' taken. The file keeps its three bytes and every file is closed.
        seen = Answering(Sub() Item(main, "itmCloseVaultFile").PerformClick(), Choose(DialogResult.Yes), Link(2))
        Assert.Equal(2, seen.Count)
        Assert.Equal({CByte(1), CByte(2), CByte(3)}, IO.File.ReadAllBytes(vault.Path))
        Assert.Equal(0, File.Files.Count)
    End Sub

    <Fact>
    Public Sub FileOpenForWritingElsewhereOpensReadOnlyAndRefusesToSave()
        Dim path = IO.Path.Combine(NewFolder(), "locked.pvf")
        Dim main = MainWindow()
        NewVault(main, path)
        Save(main)
        Item(main, "itmCloseVaultFile").PerformClick()

        ' FileShare.Read lets the program read the file but not open it for writing, while this
        ' stream holds it for writing.
        Using otherUser As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.Read)
            ' The second window is the command-link dialog about the locked file. Link 0 is taken,
            ' and then the password prompt appears.
            Dim seen = Answering(Sub() Item(main, "itmOpenVaultFile").PerformClick(), ChooseFile(path), Link(0), TypePassword(Secret))
            Assert.StartsWith("frmCommandLinkDialog", seen(1))
            Assert.True(File.CurrentFile.IsReadOnly)
            Assert.Contains("Read-Only", main.Text)
            Dim before = IO.File.ReadAllBytes(path)

            ' The file is marked modified so that Save tries to write. The one message shown names
            ' the file, and the bytes on disk stay as they were.
            File.CurrentFile.Modified = True
            seen = Answering(Sub() Item(main, "btnSaveVaultFile").PerformClick(), Choose(DialogResult.OK))

            Assert.Contains("locked.pvf", seen.Single())
            Assert.Equal(before, IO.File.ReadAllBytes(path))
        End Using
    End Sub

    <Fact>
    Public Sub ChangesOnDiskAreReportedForTheFileSavedUnderAnotherFolder()
        File.FileOperations.NewVaultFile(IO.Path.Combine(NewFolder(), "first.pvf"), New Users.User("alice", Secret), False)
        Dim vault = File.CurrentFile
        vault.OpenExclusive = False
        vault.BackupParams.BackupOnSave = False
        vault.Save()
        Dim moved = IO.Path.Combine(NewFolder(), "moved.pvf")
        ' SaveAs asks one question, answered No, and afterwards the vault lives in another folder.
        Answering(Sub() vault.SaveAs(moved), Choose(DialogResult.No))

        ' The rewrite of the moved file must be reported, so change detection has to follow the
        ' file to its new folder.
        IO.File.WriteAllBytes(moved, IO.File.ReadAllBytes(moved))
        WaitFor(Function() vault.ModifiedExternal)

        Assert.True(vault.ModifiedExternal)
    End Sub

    <Fact>
    Public Sub BackupIsNamedForItsTimeListedNewestFirstAndRestoredOverTheVault()
        File.FileOperations.NewVaultFile(IO.Path.Combine(NewFolder(), "kept.pvf"), New Users.User("alice", Secret), False)
        Dim vault = File.CurrentFile
        vault.BackupParams.BackupOnSave = False
        vault.Save()
        Dim first = IO.File.ReadAllBytes(vault.Path)

        ' Without a folder and without asking, the backup goes to Backups beside the vault.
        Assert.True(File.BackupOperations.Backup(vault, File.BackupOperations.BackupRegistry.BackupDescription.ManualBackup, False))
        Dim folder = IO.Path.Combine(IO.Path.GetDirectoryName(vault.Path), "Backups")
        Assert.Equal(folder, vault.BackupParams.BackupDir)
        ' Backup names carry the time to the second. Waiting more than a second gives the second
        ' backup its own name and a later time, which fixes the newest-first order.
        Threading.Thread.Sleep(1100)
        ' Changing the description makes the second save differ from the bytes kept as first.
        vault.Items.Description = "changed"
        vault.Save()
        Assert.True(File.BackupOperations.Backup(vault, File.BackupOperations.BackupRegistry.BackupDescription.AutomaticBackup, False))

        Dim backups = File.BackupOperations.BackupRegistry.GetBackups(vault.Path, folder)
        ' Newest first: the automatic backup, made last, comes before the manual one.
        Assert.Equal({"AutomaticBackup", "ManualBackup"}, backups.Select(Function(b) b.BackupDescription.ToString()))
        Dim older = backups(1)
        ' The name is the vault's name without its extension, then " - ", then the backup time
        ' formatted to the second, then .pvf.
        Assert.Equal("kept - " & older.BackupTime.ToString("yyyy-MM-dd_HH-mm-ss") & ".pvf", IO.Path.GetFileName(older.BackupFilePath))
        Assert.True(IO.File.GetAttributes(older.BackupFilePath).HasFlag(IO.FileAttributes.ReadOnly))

        ' Every file is closed, so the vault file is not in use while the restore writes over it.
        File.FileOperations.CloseAll()
        ' Restore puts back the bytes of the first save and leaves the vault writable, even though
        ' the backup was read-only. It also removes the used backup from disk and from the list.
        Assert.True(File.BackupOperations.Restore(vault.Path, older.BackupFilePath))
        Assert.Equal(first, IO.File.ReadAllBytes(vault.Path))
        Assert.False(IO.File.GetAttributes(vault.Path).HasFlag(IO.FileAttributes.ReadOnly))
        Assert.False(IO.File.Exists(older.BackupFilePath))
        Assert.Single(File.BackupOperations.BackupRegistry.GetBackups(vault.Path, folder))

        ' A backup that is gone is reported and dropped from the list.
        IO.File.Delete(backups(0).BackupFilePath)
        ' The newer backup's file was deleted. Restore returns False, shows one message, and drops
        ' that backup from the list, which leaves the list empty.
        Dim seen = Answering(Sub() Assert.False(File.BackupOperations.Restore(vault.Path, backups(0).BackupFilePath)), Choose(DialogResult.OK))
        Assert.Single(seen)
        Assert.Empty(File.BackupOperations.BackupRegistry.GetBackups(vault.Path, folder))
    End Sub

    <Fact>
    Public Sub BackUpMakesACopyThatViewBackupsLists()
        Dim backups = NewFolder()
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(NewFolder(), "kept.pvf"))
        ' A fresh backup folder means the only .pvf file there is the copy made by the command.
        vault.BackupParams.BackupDir = backups
        Save(main)

        ' The menu command copies the saved vault, byte for byte, into the backup folder.
        Item(main, "itmBackUpVaultFile").PerformClick()

        Dim copy = IO.Directory.GetFiles(backups, "*.pvf").Single()
        Assert.Equal(IO.File.ReadAllBytes(vault.Path), IO.File.ReadAllBytes(copy))
        Dim listed As String() = Nothing
        Answering(Sub() Item(main, "itmViewBackups").PerformClick(),
                  Sub(f)
                      ' Each row is read as its Tag, the backup's path, and its second column, the
                      ' description, and then the window is closed.
                      listed = DirectCast(Field(f, "lvBackups"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) CStr(i.Tag) & "|" & i.SubItems(1).Text).ToArray()
                      f.Close()
                  End Sub)
        Assert.Equal({copy & "|Manual backup"}, listed)
    End Sub

End Class
