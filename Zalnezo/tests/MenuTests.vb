Imports System.Windows.Forms
Imports Zalnezo

''' <summary>
''' The commands of the main window's menus, toolbar, status bar and information bar, clicked as a
''' user clicks them: each reaches the dialog or the operation it names.
''' </summary>
Public Class MenuTests
    Inherits VaultTest

    ''' <summary>Clicks a command and closes what it opens with Cancel; returns the window's type name.</summary>
    Private Shared Function Opens(ByVal main As frmMain, ByVal command As String) As String
        ' Single requires the command to open exactly one window. The text before the first colon
        ' of its entry is the window's type name.
        Return Answering(Sub() Item(main, command).PerformClick(), Choose(DialogResult.Cancel)).Single().Split(":"c)(0)
    End Function

    Private Shared Function MainString(ByVal name As String) As String
        ' Reads one of frmMain's resource strings by name, so the expected dialog titles follow
        ' the program's own text.
        Return Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, name)
    End Function

    <Fact>
    Public Sub FileCommandsOpenTheirDialogs()
        Dim main = MainWindow()
        NewVault(main)

        ' Each file chooser's entry ends with its title, which tells the open, sync and Save As
        ' choosers apart.
        Dim seen = Answering(Sub() Item(main, "itmOpenVaultFile").PerformClick(), Choose(DialogResult.Cancel))
        Assert.EndsWith(": " & MainString("OpenVaultFileDialogTitle"), seen.Single())
        seen = Answering(Sub() Item(main, "itmSyncVaultFileExternalFile").PerformClick(), Choose(DialogResult.Cancel))
        Assert.EndsWith(": " & MainString("SyncVaultFileDialogTitle"), seen.Single())
        seen = Answering(Sub() Item(main, "itmSaveVaultFileAs").PerformClick(), Choose(DialogResult.Cancel))
        ' The Save As title comes from Strings.GetString without a resource name, not from
        ' frmMain's strings.
        Assert.EndsWith(": " & Strings.GetString("SaveVaultFileAsDialogTitle"), seen.Single())

        Assert.Equal("frmImportExportWizard", Opens(main, "itmImportExport"))
        Assert.Equal("frmRestoreBackup", Opens(main, "itmViewBackups"))
        ' Backing up shows one question, answered No.
        seen = Answering(Sub() Item(main, "itmBackUpVaultFile").PerformClick(), Choose(DialogResult.No))
        Assert.Single(seen)
    End Sub

    <Fact>
    Public Sub SavedFileReopensFromRecentFilesAndReloadsAndCloses()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        ' Saving shows one question, answered No, and leaves the vault unmodified.
        Answering(Sub() Item(main, "btnSaveVaultFile").PerformClick(), Choose(DialogResult.No))
        Assert.False(vault.Modified)

        Dim recent = DirectCast(Item(main, "itmOpenMfuFile"), ToolStripMenuItem)
        DirectCast(Item(main, "headFile"), ToolStripMenuItem).ShowDropDown()
        ' Single requires the recent list to hold exactly one entry for this path.
        Dim entry = recent.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) Equals(i.Tag, vault.Path))
        ' Only the password prompt appears, and the file opens again as a new VaultFile at the
        ' same path.
        Dim seen = Answering(Sub() entry.PerformClick(), TypePassword(Secret))
        Assert.StartsWith("frmPassword:", seen.Single())
        Assert.NotSame(vault, File.CurrentFile)
        Assert.Equal(vault.Path, File.CurrentFile.Path)
        DirectCast(Item(main, "headFile"), ToolStripMenuItem).HideDropDown()
        ' Reopening a file that is already listed does not add a second entry.
        Assert.Single(recent.DropDownItems)

        vault = File.CurrentFile
        ' Reload also asks for the password and replaces the VaultFile instance.
        seen = Answering(Sub() Item(main, "itmReloadVaultFile").PerformClick(), TypePassword(Secret))
        Assert.StartsWith("frmPassword:", seen.Single())
        Assert.NotSame(vault, File.CurrentFile)

        ' The file was saved and has not changed since, so closing asks nothing.
        Item(main, "itmCloseVaultFile").PerformClick()
        Assert.Empty(File.Files)
        Assert.Null(Users.CurrentUser)
        Assert.IsType(Of pnlStartPage)(DirectCast(Field(main, "pnlDetail"), Panel).Controls(0))
    End Sub

    <Fact>
    Public Sub ExitAsksToSaveClosesTheFilesAndEndsTheProgram()
        Dim main = MainWindow()
        NewVault(main)
        ' This is the last main window, whatever windows earlier tests left uncounted.
        UI.LoadedContexts = 1

        ' With the count set to 1, closing this window brings it to 0, which ends the program. The
        ' only window is frmAskSave, answered with its Discard button.
        Dim seen = Answering(Sub() Item(main, "itmExit").PerformClick(), Sub(f) DirectCast(Field(f, "btnDiscard"), Button).PerformClick())
        Assert.StartsWith("frmAskSave:", seen.Single())
        Assert.False(main.Visible)
        Assert.Empty(File.Files)
        Assert.Null(Users.CurrentUser)
        Assert.Equal(0, UI.LoadedContexts)
    End Sub

    ''' <summary>Leaves the clipboard without an owner, as on a desktop where nothing was copied yet.</summary>
    Private Shared Sub NothingCopied()
        ' Mono's X11 driver for Windows Forms is reached through reflection, since neither its
        ' type nor these fields are public.
        Dim x11 As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim statics As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic
        ' XSetSelectionOwner with a zero owner window and a zero time gives up the CLIPBOARD
        ' selection, so no program holds it.
        Invoke(x11, "XSetSelectionOwner", x11.GetField("DisplayHandle", statics).GetValue(Nothing), x11.GetField("CLIPBOARD", statics).GetValue(Nothing), IntPtr.Zero, IntPtr.Zero)
    End Sub

    <Fact>
    Public Sub EditMenuOpensWithAnEmptyClipboardAndItsCommandsOpenTheirDialogs()
        Dim main = MainWindow()
        NewVault(main)
        NothingCopied()

        Dim edit = DirectCast(Item(main, "headEdit"), ToolStripMenuItem)
        ' The Edit menu is opened before Paste is read. With nothing on the clipboard, Paste is
        ' disabled.
        edit.ShowDropDown()
        Assert.False(Item(main, "itmPaste").Enabled)
        edit.HideDropDown()

        Assert.Equal("frmPasswordProperties", Opens(main, "itmAddPassword"))
        Assert.Equal("frmIdentityProperties", Opens(main, "btnAddIdentity"))
        Assert.Equal("frmGroupProperties", Opens(main, "itmAddGroup"))
        Assert.Equal("frmFind", Opens(main, "itmFind"))
    End Sub

    <Fact>
    Public Sub ExpiredPasswordsWindowOpensFromTheViewMenuAndItsCloseButtonHidesIt()
        ' The service is started for this test and stopped in Finally, so it stops even when an
        ' assertion fails.
        UI.ExpiredPasswordsNotification.StartService()
        Try
            Dim main = MainWindow()
            NewVault(main)

            Item(main, "itmShowExpiredPasswords").PerformClick()
            Dim window = Application.OpenForms.OfType(Of frmExpiredPasswords)().Single()
            Assert.True(window.Visible)
            ' The close button hides the window but does not dispose it, so it can be shown again.
            DirectCast(Field(window, "btnClose"), Button).PerformClick()
            Assert.False(window.Visible)
            Assert.False(window.IsDisposed)
        Finally
            UI.ExpiredPasswordsNotification.StopService()
        End Try
    End Sub

    <Fact>
    Public Sub ToolsCommandsOpenTheirDialogs()
        Dim main = MainWindow()
        NewVault(main)

        Assert.Equal("frmPasswordGenerator", Opens(main, "itmGeneratePassword"))
        Assert.Equal("frmSelectUser", Opens(main, "itmManageUsers"))
        Assert.Equal("frmOptions", Opens(main, "itmOptions"))
        ' Changing the password code first asks for the current password, then opens frmNewUser,
        ' which is cancelled.
        Dim seen = Answering(Sub() Item(main, "itmChangePasswordCode").PerformClick(), TypePassword(Secret), Choose(DialogResult.Cancel))
        Assert.Equal({"frmPassword", "frmNewUser"}, seen.Select(Function(s) s.Split(":"c)(0)))

        ' Wiping the key and IV locks the application.
        Item(main, "itmWipeKeyIV").PerformClick()
        Assert.True(Marshal.Security.IsApplicationLocked)
    End Sub

    <Fact>
    Public Sub HelpCommandsOpenTheirDialogsAndTheTrialOffersTheProductKey()
        ' Release is shared state, and it is set before the window is built. Later in this test a
        ' window built for RTM shows a different Help menu.
        Version.Release = Version.ReleaseType.Trial
        Dim main = MainWindow()

        ' The help command shows one message naming the help file, answered OK.
        Dim seen = Answering(Sub() Item(main, "itmHelp").PerformClick(), Choose(DialogResult.OK))
        Assert.Contains("zalnezo.chm", seen.Single())
        Assert.Equal("frmAbout", Opens(main, "itmAbout"))
        Assert.Equal("frmFeedback", Opens(main, "itmFeedback"))
        Assert.Equal("frmProductKey", Opens(main, "itmProductKey"))
        ' Cancelling the product-key dialog leaves the release as Trial.
        Assert.Equal(Version.ReleaseType.Trial, Version.Release)

        Version.Release = Version.ReleaseType.RTM
        Dim licensed = MainWindow()
        ' A window built for RTM leaves the product-key item out of the Help menu.
        Assert.DoesNotContain(Item(licensed, "itmProductKey"), DirectCast(Item(licensed, "headHelp"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)())
    End Sub

    <Fact>
    Public Sub UpdateFoundInTheBackgroundIsOfferedByTheHelpMenuAndTheInformationBar()
        ' AvailableUpdate is set before the window is built, so both the Help menu and the
        ' information bar offer the update. Finally clears it for later tests.
        Version.Update.AvailableUpdate = New Version.Update.UpdateInfo("5.2", "", New System.Version(5, 2), "", 0, "")
        Try
            Dim main = MainWindow()
            Assert.Equal("frmUpdate", Opens(main, "itmCheckUpdates"))

            Dim bar = DirectCast(Field(main, "InformationBar"), InformationBar)
            Assert.True(bar.Visible)
            ' Releasing Space on the bar opens its context menu, whose first item opens frmUpdate.
            Invoke(bar, "OnKeyUp", New KeyEventArgs(Keys.Space))
            Dim menu = DirectCast(Field(main, "UpdateContextMenu"), ContextMenuStrip)
            Assert.Equal("frmUpdate", Answering(Sub() menu.Items(0).PerformClick(), Choose(DialogResult.Cancel)).Single().Split(":"c)(0))
            ' The command that hides the update menu also hides the bar.
            Item(main, "itmHideUpdateContextMenu").PerformClick()
            Assert.False(bar.Visible)
        Finally
            Version.Update.AvailableUpdate = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub StatusBarLockButtonLocksAndUnlocksAndItsLinkOpensFeedback()
        Dim main = MainWindow()
        NewVault(main)
        Dim lock = DirectCast(Item(main, "btnApplicationLockStatus"), ToolStripSplitButton)

        ' A click on the button part locks the application. A second click asks for the password
        ' and unlocks it.
        lock.PerformButtonClick()
        Assert.True(Marshal.Security.IsApplicationLocked)
        Dim seen = Answering(Sub() lock.PerformButtonClick(), TypePassword(Secret))
        Assert.StartsWith("frmPassword:", seen.Single())
        Assert.False(Marshal.Security.IsApplicationLocked)

        Assert.Equal("frmFeedback", Opens(main, "lnkStatusBarSendFeedback"))
    End Sub

    <Fact>
    Public Sub DebugMenuItemsShowTheirMessages()
        Dim main = MainWindow()

        ' Each debug command shows exactly one window, which is cancelled before the next command
        ' runs.
        For Each command As String In {"itmShowOperatingSystem", "itmShowSpecialFolders", "GetDialogControlIdToolStripMenuItem", "itmThrowException"}
            Dim seen = Answering(Sub() Item(main, command).PerformClick(), Choose(DialogResult.Cancel))
            Assert.Single(seen)
        Next
    End Sub

End Class
