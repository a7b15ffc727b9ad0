Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Zalnezo

''' <summary>
''' Printing and print selection, the options dialog and the option files, group policy, the log
''' viewer, record icons, the product key and the Help menu, the Debug menu and the installer.
''' </summary>
Public Class SettingsTests
    Inherits VaultTest

    ''' <summary>
    ''' Group policy values are written under this machine key by SetPolicy and deleted in Dispose
    ''' after each test.
    ''' </summary>
    Private Const PolicyKey As String = "SOFTWARE\Regex Software\Password Vault 5\Group Policy"
    ''' <summary>
    ''' The current user's Run key, which holds the auto-start entry the installer test checks.
    ''' </summary>
    Private Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>The machine policy lives in the test home's registry; none is left behind.</summary>
    Public Overrides Sub Dispose()
        ' Passing False means no exception when the key does not exist, so tests that set no
        ' policy tear down the same way.
        Registry.LocalMachine.DeleteSubKeyTree(PolicyKey, False)
        MyBase.Dispose()
    End Sub

    Private Shared Sub SetPolicy(ByVal name As String, ByVal value As Object)
        Using key = Registry.LocalMachine.CreateSubKey(PolicyKey)
            ' An Integer is stored as a DWORD and anything else as a string; the string case is
            ' how a policy value of the wrong type is made.
            key.SetValue(name, value, If(TypeOf value Is Integer, RegistryValueKind.DWord, RegistryValueKind.String))
        End Using
    End Sub

    ''' <summary>Opens the options dialog from the Tools menu on a tab, and hands it to answer.</summary>
    Private Shared Function WithOptions(ByVal main As frmMain, ByVal tab As String, ByVal answer As Action(Of Form), ByVal ParamArray more As Action(Of Form)()) As List(Of String)
        ' The first answer selects the named tab before handing the options form to answer; the
        ' rest answer the dialogs opened after it, in order.
        Dim first As Action(Of Form) = Sub(f)
                                           Dim tabs = DirectCast(Field(f, "TabControl"), TabControl)
                                           tabs.SelectedTab = DirectCast(Field(f, tab), TabPage)
                                           answer(f)
                                       End Sub
        Return Answering(Sub() Item(main, "itmOptions").PerformClick(), {first}.Concat(more).ToArray())
    End Function

    ''' <summary>
    ''' Answers Mono's Open dialog once it has listed its folder: a click while it still lists can
    ''' hang it.
    ''' </summary>
    Private Shared Function ChooseListedFile(ByVal path As String) As Action(Of Form)
        ' The wait is a fixed 500 ms with the message loop pumped every 20 ms, not a check that
        ' the listing has finished.
        Return Sub(f)
                   Dim until = Date.Now.AddMilliseconds(500)
                   Do While Date.Now < until
                       Application.DoEvents()
                       Thread.Sleep(20)
                   Loop
                   ChooseFile(path)(f)
               End Sub
    End Function

    ''' <summary>
    ''' Looks a message text up by its resource name.
    ''' </summary>
    Private Shared Function Message(ByVal name As String) As String
        Return Strings.GetString(name)
    End Function

    <Fact>
    Public Sub PrintFromTheFileMenuWritesThePagesThroughThePrintDialog()
        Dim main = MainWindow()
        AddPassword(NewVault(main).Items, "Bank", "bob")
        ' The job goes to a file, as the printer's "print to file" does, not to the printer queue.
        Dim output As String = IO.Path.Combine(NewFolder(), "vault.ps"), settings = Printing.Document.PrinterSettings
        settings.PrintToFile = True
        settings.PrintFileName = output
        ' Mono's C locale is the invariant culture, whose missing region the dialog's units need.
        Dim culture = Thread.CurrentThread.CurrentCulture
        ' The culture is set back in Finally whether or not printing succeeds.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Try
            Dim seen = Answering(Sub() Click(main, "itmPrint"), Sub(f) Click(f, "btnPrint"))
            ' Only the print dialog appears; its entry starts with the form's name before a colon.
            Assert.Equal("frmPrint", seen.Single().Split(":"c)(0))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
            settings.PrintToFile = False
        End Try
        Dim printed As String = IO.File.ReadAllText(output)
        Assert.StartsWith("%!PS", printed)
        ' The file is PostScript with one page.
        Assert.Contains("%%Pages: 1", printed)
        ' The page's text as Ghostscript (which the printer's PDF driver uses) reads it.
        Dim gs = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("gs", "-q -sDEVICE=txtwrite -o - """ & output & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The output is read to the end before WaitForExit, so a full output pipe cannot leave
        ' both processes waiting on each other.
        Dim text As String = gs.StandardOutput.ReadToEnd()
        gs.WaitForExit()
        ' Whitespace between the description, the label and the value may be spaces or line
        ' breaks, as text extraction lays them out.
        Assert.Matches("Bank\s+User name:\s+bob\s", text)
    End Sub

    <Fact>
    Public Sub PrintSelectionPrintsOnlyTheTickedRecordsEachFieldUnderItsLabel()
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(NewFolder(), "selection.pvf"))
        Dim user = Users.CurrentUser
        ' Both records are built in code; each gets its own key cache, and each cache is disposed
        ' before the next is made.
        Dim mail As New List.ListItem.Password(user, vault)
        Dim home As New List.ListItem.Identity(user, vault)
        Dim cache As New Marshal.Security.RecordKeyIVCache(mail, user)
        mail(cache) = "Mail"
        cache.Dispose()
        cache = New Marshal.Security.RecordKeyIVCache(home, user)
        home(cache) = "Home"
        home.TelephoneMobile(cache) = "555 0199"
        home.TelephoneFax(cache) = "555 0100"
        cache.Dispose()
        vault.Items.Items.Add(mail)
        vault.Items.Items.Add(home)

        ' Shown as the print dialog's "..." button shows it.
        Using selection As New frmPrintSelection
            Answering(Sub() selection.ShowDialog(),
                      Sub(f)
                          ' The identities button ticks the identity records only, leaving the
                          ' password unticked.
                          DirectCast(Field(f, "btnCheckIdentities"), Button).PerformClick()
                          DirectCast(Field(f, "btnOK"), Button).PerformClick()
                      End Sub)
        End Using
        ' The root item list stays ticked along with the identity, while the password does not.
        Assert.True(vault.Items.Print)
        Assert.False(mail.Print)
        Assert.True(home.Print)

        ' With PrintAll off, printing follows the ticks; it is set back to True in Finally so
        ' later prints include everything.
        Printing.PrintAll = False
        Try
            ' BeginPrint is run through reflection to build the private static PrintElements
            ' queue, which is copied to a list before EndPrint so the check does not depend on
            ' what EndPrint does with it.
            Invoke(GetType(Printing), "BeginPrint", Printing.Document, New PrintEventArgs())
            Dim elements = DirectCast(GetType(Printing).GetField("PrintElements", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Queue(Of Printing.PrintElement)).ToList()
            Invoke(GetType(Printing), "EndPrint", Printing.Document, New PrintEventArgs())

            ' Only Home gets a record header; Mail's tick was cleared.
            Assert.Equal({"Home"}, elements.OfType(Of Printing.RecordHeaderPrintElement)().Select(Function(h) h.Description))
            Dim fields = elements.OfType(Of Printing.RecordFieldPrintElement)()
            ' Each field element pairs a value with its label, e.g. "555 0199" under "Mobile
            ' phone:".
            Assert.Equal("Mobile phone:", fields.Single(Function(r) r.Value = "555 0199").Descriptor)
            Assert.Equal("Fax:", fields.Single(Function(r) r.Value = "555 0100").Descriptor)
        Finally
            Printing.PrintAll = True
        End Try
    End Sub

    <Fact>
    Public Sub OptionsChangeThemeHotKeyAndConcurrentEditing()
        ' The theme is global, so it is put back in Finally.
        Dim theme = UI.Theming.CurrentTheme
        Try
            Dim main = MainWindow()
            Dim vault = NewVault(main, IO.Path.Combine(NewFolder(), "options.pvf"))
            ' A newly created vault is opened exclusively until concurrent editing is enabled.
            Assert.True(vault.OpenExclusive)

            ' The General tab gets the theme and the hot key; the same answer then moves to the
            ' Advanced tab, where the concurrent editing button opens a second dialog answered by
            ' the next action.
            WithOptions(main, "tabGeneral",
                        Sub(f)
                            DirectCast(Field(f, "comCurrentTheme"), ComboBox).SelectedItem = UI.Theming.Theme.Black
                            DirectCast(Field(f, "hkcCreatePassword"), HotKeyCompositeControl).Key = Keys.Q
                            DirectCast(Field(f, "TabControl"), TabControl).SelectedTab = DirectCast(Field(f, "tabAdvanced"), TabPage)
                            DirectCast(Field(f, "btnConcurrentEditingSettings"), Button).PerformClick()
                            DirectCast(Field(f, "btnOK"), Button).PerformClick()
                        End Sub,
                        Sub(f)
                            DirectCast(Field(f, "rbEnable"), RadioButton).Checked = True
                            DirectCast(Field(f, "btnOK"), Button).PerformClick()
                        End Sub)

            Assert.Equal(UI.Theming.Theme.Black, UI.Theming.CurrentTheme)
            Assert.Equal(Keys.Q, Users.CurrentUser.CreatePasswordHotKey.Key)
            ' Only the key was set in the dialog, yet the modifiers come out as Control and Shift.
            Assert.Equal(Win32.RegisterHotKeyModifier.Control Or Win32.RegisterHotKeyModifier.Shift, Users.CurrentUser.CreatePasswordHotKey.Modifiers)
            ' Enabling concurrent editing ends exclusive use of the open vault at once.
            Assert.False(vault.OpenExclusive)
        Finally
            UI.Theming.CurrentTheme = theme
        End Try
    End Sub

    <Fact>
    Public Sub OptionFilesGiveBackWhatWasSaved()
        ' Everything this test changes is captured first, so the Finally block can put the process
        ' back as it was.
        Dim culture = Thread.CurrentThread.CurrentCulture, theme = UI.Theming.CurrentTheme, font = If(UI.Fonts.IsDefaultWindowFont, Nothing, UI.Fonts.WindowFont)
        Dim check = Options.UserOptions.CheckForUpdates, download = Options.UserOptions.DownloadUpdates, initial = Options.UserOptions.InitialDirectory, placement = Options.UserOptions.MainWindowPlacement
        Dim mfuBefore = File.MfuFiles.FilesInternal.ToList(), backupsBefore = File.BackupOperations.BackupParamsList.GetAllBackupParams()
        Dim appFile = Options.GlobalOptionFilePath.ApplicationOptionsFile
        ' Nothing stands for "no application options file"; in that case the file is deleted at
        ' the end rather than rewritten.
        Dim appBefore As Byte() = If(IO.File.Exists(appFile), IO.File.ReadAllBytes(appFile), Nothing)
        Dim folder = NewFolder(), vaultPath = IO.Path.Combine(folder, "a.pvf")
        Try
            ' The list is emptied so the single file imported below is the only entry after the
            ' reload.
            File.MfuFiles.FilesInternal.Clear()
            ' A culture whose decimal separator is a comma, with user overrides off, under which
            ' the 10.5-point font size must still come back as 10.5.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR", False)
            UI.Theming.CurrentTheme = UI.Theming.Theme.Blue
            UI.Fonts.WindowFont = New Drawing.Font("DejaVu Serif", 10.5F, Drawing.FontStyle.Italic)
            Options.UserOptions.CheckForUpdates = False
            Options.UserOptions.DownloadUpdates = True
            Options.UserOptions.InitialDirectory = folder
            Options.UserOptions.MainWindowPlacement = New Win32.WindowPlacement(0, Win32.ShowWindowFlag.ShowNormal, New Win32.Point(1, 2), New Win32.Point(3, 4), New Win32.Rect(10, 20, 300, 400))
            ' Adds the vault with an access count of 3, a fixed time value and the pinned flag on.
            File.MfuFiles.ImportMfuFile(vaultPath, 3, 129000000000000000L, True)
            File.BackupOperations.BackupParamsList.Add(vaultPath, True, folder, True, 5)
            ' Both exports report success with True.
            Assert.True(Options.UserOptions.ExportUserOptions())
            Assert.True(Options.ApplicationOptions.ExportApplicationOptions())

            ' What the next start finds before the files are read.
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
            UI.Theming.CurrentTheme = UI.Theming.Theme.Black
            UI.Fonts.WindowFont = Nothing
            Options.UserOptions.MainWindowPlacement = Nothing
            File.MfuFiles.FilesInternal.Clear()
            File.BackupOperations.BackupParamsList.Clear()
            Assert.True(Options.UserOptions.ImportUserOptions())
            Assert.True(Options.ApplicationOptions.ImportApplicationOptions())

            ' The culture, theme and font set before export are back after import, replacing the
            ' values given in between.
            Assert.Equal("fr-FR", Thread.CurrentThread.CurrentCulture.Name)
            Assert.Equal(UI.Theming.Theme.Blue, UI.Theming.CurrentTheme)
            Assert.Equal({"DejaVu Serif", "10.5", "Italic"}, {UI.Fonts.WindowFont.Name, UI.Fonts.WindowFont.SizeInPoints.ToString(CultureInfo.InvariantCulture), UI.Fonts.WindowFont.Style.ToString()})
            Assert.False(Options.UserOptions.CheckForUpdates)
            Assert.True(Options.UserOptions.DownloadUpdates)
            Assert.Equal(folder, Options.UserOptions.InitialDirectory)
            ' Of the window placement, only the normal position rectangle is compared, as text.
            Assert.Equal(New Win32.Rect(10, 20, 300, 400).ToString(), Options.UserOptions.MainWindowPlacement.rcNormalPosition.ToString())
            Dim mfu = File.MfuFiles.GetMfuFiles().Single()
            Assert.Equal({vaultPath, "3", "True"}, {mfu.Path, mfu.AccessCount.ToString(), mfu.Pinned.ToString()})
            Dim backup = File.BackupOperations.BackupParamsList.GetBackupParams(vaultPath)
            Assert.Equal({folder, "5"}, {backup.BackupDir, backup.MonthsToKeep.ToString()})
        Finally
            Thread.CurrentThread.CurrentCulture = culture
            UI.Theming.CurrentTheme = theme
            UI.Fonts.WindowFont = font
            Options.UserOptions.CheckForUpdates = check
            Options.UserOptions.DownloadUpdates = download
            Options.UserOptions.InitialDirectory = initial
            Options.UserOptions.MainWindowPlacement = placement
            File.MfuFiles.FilesInternal.Clear()
            File.MfuFiles.FilesInternal.AddRange(mfuBefore)
            File.BackupOperations.BackupParamsList.Clear()
            For Each params In backupsBefore
                File.BackupOperations.BackupParamsList.Add(params)
            Next
            ' Restores the application options file byte for byte, or removes it when none existed
            ' before the test.
            If appBefore Is Nothing Then Options.GlobalOptionFilePath.DeleteApplicationOptionsFile() Else IO.File.WriteAllBytes(appFile, appBefore)
        End Try
    End Sub

    <Fact>
    Public Sub PolicyValuesReadAsNotConfiguredOnOrOff()
        ' These five policies are on/off switches; PasswordMinLength holds a number instead.
        Dim flags = {"AutoUpdate", "LoggingEnabled", "AllowViewLog", "PasswordComplexityEnforced", "SecurityCodeRequired"}
        ' Policy members are called through reflection by the names "<policy>IsSet" and
        ' "<policy>GetValue", so an exception they throw comes back wrapped in
        ' TargetInvocationException.
        Dim isSet = Function(name As String) CBool(Invoke(GetType(Options.GroupPolicy), name & "IsSet"))
        Dim value = Function(name As String) Invoke(GetType(Options.GroupPolicy), name & "GetValue")
        Dim notConfigured = Sub(name As String)
                                Assert.False(isSet(name))
                                Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() value.Invoke(name))
                                Assert.IsType(Of Options.GroupPolicy.PolicyNotSetException)(ex.InnerException)
                            End Sub

        ' Neither the key nor, once the key exists, the value.
        For Each name In flags.Append("PasswordMinLength")
            notConfigured(name)
        Next
        ' A value under another name creates the policy key without setting any of the policies
        ' read here.
        SetPolicy("Other", 1)
        For Each name In flags.Append("PasswordMinLength")
            notConfigured(name)
        Next

        For Each name In flags
            ' Both 1 and 0 count as set; 1 reads as True and 0 as False.
            SetPolicy(name, 1)
            Assert.True(isSet(name))
            Assert.True(CBool(value(name)))
            SetPolicy(name, 0)
            Assert.True(isSet(name))
            Assert.False(CBool(value(name)))
        Next
        ' The minimum length gives back its number as stored.
        SetPolicy("PasswordMinLength", 12)
        Assert.True(isSet("PasswordMinLength"))
        Assert.Equal(12, CInt(value("PasswordMinLength")))

        ' A value that is not a DWORD counts as set but has no value.
        SetPolicy("AutoUpdate", "1")
        Assert.True(isSet("AutoUpdate"))
        Assert.IsType(Of Options.GroupPolicy.PolicyNotSetException)(Assert.Throws(Of TargetInvocationException)(Sub() value.Invoke("AutoUpdate")).InnerException)
    End Sub

    <Fact>
    Public Sub PolicyRulesTheNewUserTheUpdatesAndTheLog()
        ' The policies are written before the main window is created, so it starts under them.
        SetPolicy("PasswordMinLength", 12)
        SetPolicy("AutoUpdate", 0)
        SetPolicy("LoggingEnabled", 1)
        SetPolicy("AllowViewLog", 0)
        Dim main = MainWindow()
        Dim instruction As String = Nothing
        ' Creating a vault asks for a file, then for the first user, then shows a refusal answered
        ' OK, then asks for the password again.
        Dim seen = Answering(Sub() Item(main, "itmNewVaultFile").PerformClick(),
                             ChooseFile(IO.Path.Combine(NewFolder(), "policy.pvf")),
                             Sub(f)
                                 ' The form's instruction is read before any input, and it already
                                 ' states the policy's length of 12.
                                 instruction = DirectCast(Field(Field(f, "NewUserControl"), "lblMainInstruction"), Label).Text
                                 ' "Eleven-ch-1" has 11 characters and is refused; "Twelve-chars"
                                 ' has exactly 12 and is accepted.
                                 NewUser("alice", "Eleven-ch-1")(f)
                                 NewUser("alice", "Twelve-chars")(f)
                             End Sub,
                             Choose(DialogResult.OK), TypePassword("Twelve-chars"))
        Assert.Contains("12", instruction)
        ' The third entry ends with the length message, its placeholder filled with 12.
        Assert.EndsWith(Strings.GetString("Zalnezo.NewUserControl.Strings", GetType(NewUserControl).Assembly, "InvalidPasswordLengthMessage").Replace("{0}", "12"), seen(2))
        Assert.Equal("alice", Users.CurrentUser.Name)

        Dim dialog As Form = Nothing
        WithOptions(main, "tabAdvanced",
                    Sub(f)
                        dialog = f
                        f.DialogResult = DialogResult.Cancel
                    End Sub)
        ' The dialog was cancelled, but its controls still show how it was set up under the
        ' policies.
        Dim update = DirectCast(Field(dialog, "chkAutoUpdateCheck"), CheckBox), logging = DirectCast(Field(dialog, "chkEnableLogging"), CheckBox)
        ' Update checking is unticked and disabled, logging is ticked and disabled, and the log
        ' cannot be viewed.
        Assert.Equal({False, False, False, True, False}, {update.Enabled, update.Checked, logging.Enabled, logging.Checked, DirectCast(Field(dialog, "btnViewLog"), Button).Enabled})

        Assert.False(Options.UserOptions.CheckForUpdates)
        ' The setting reads False under the AutoUpdate policy, and setting it to True throws.
        Assert.Throws(Of Options.GroupPolicy.AccessDeniedException)(Sub() Options.UserOptions.CheckForUpdates = True)
        File.CurrentFile.Logging.Enabled = False
        ' While the policy turns logging on, setting Enabled to False on the open file has no
        ' effect.
        Assert.True(File.CurrentFile.Logging.Enabled)
    End Sub

    <Fact>
    Public Sub LogViewerShowsTheLogTheFileKept()
        Dim path = IO.Path.Combine(NewFolder(), "log.pvf")
        Dim main = MainWindow()
        NewVault(main, path)
        ' Turning logging on through the options and pressing OK records the options change in the
        ' file's log.
        WithOptions(main, "tabAdvanced",
                    Sub(f)
                        DirectCast(Field(f, "chkEnableLogging"), CheckBox).Checked = True
                        DirectCast(Field(f, "btnOK"), Button).PerformClick()
                    End Sub)
        ' The vault is saved, closed and opened again, so the viewer shows the log as it was read
        ' back from the file.
        Answering(Sub() Item(main, "btnSaveVaultFile").PerformClick(), Choose(DialogResult.No))
        Item(main, "itmCloseVaultFile").PerformClick()
        Answering(Sub() Item(main, "itmOpenVaultFile").PerformClick(), ChooseListedFile(path), TypePassword(Secret))

        Dim rows As String() = Nothing
        WithOptions(main, "tabAdvanced",
                    Sub(f)
                        DirectCast(Field(f, "btnViewLog"), Button).PerformClick()
                        f.DialogResult = DialogResult.Cancel
                    End Sub,
                    Sub(f)
                        ' The second column holds each entry's message text.
                        rows = DirectCast(Field(f, "lvLog"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray()
                        f.Close()
                    End Sub)
        ' Each expected row is a log template filled with the user "alice"; the saved-file row
        ' gets the path as well.
        Dim template = Function(name As String) Strings.GetString("Zalnezo.Logging.Strings", GetType(Logging).Assembly, name).Replace("{0}", "alice")
        ' Exactly two rows, in this order: the options change, then the save.
        Assert.Equal({template("TemplateApplicationOptionsModified"), template("TemplateFileSaved").Replace("{1}", path)}, rows)
    End Sub

    <Fact>
    Public Sub LogIsSavedEncryptedAndAFileWithoutOneOpensUnderALoggingPolicy()
        Dim path = IO.Path.Combine(NewFolder(), "kept.pvf")
        Dim main = MainWindow()
        Dim vault = NewVault(main, path)
        vault.Logging.Enabled = True
        vault.Logging.Log(Logging.LogEntryAction.ApplicationOptionsModified, Users.CurrentUser, Nothing, "extra-info-in-plain")
        vault.Save(False)
        ' The extra information is in the log but nowhere in the file's text, since the log is
        ' written encrypted.
        Assert.DoesNotContain("extra-info-in-plain", IO.File.ReadAllText(path, Text.Encoding.UTF8))

        File.FileOperations.CloseAll()
        Answering(Sub() File.FileOperations.Open(path, False), TypePassword(Secret))
        Dim entries = File.CurrentFile.Logging.InternalLog
        ' Reopening brings back the logged entry and the entry the save itself added, each with
        ' its action, user and extra information.
        Assert.Equal({"ApplicationOptionsModified alice extra-info-in-plain", "FileSaved alice " & path}, entries.Select(Function(e) e.Action.ToString() & " " & e.User & " " & e.ExtraInfo))

        ' Saved with the log off, then opened once the policy turns logging on.
        File.CurrentFile.Logging.Enabled = False
        File.CurrentFile.Save(False)
        File.FileOperations.CloseAll()
        SetPolicy("LoggingEnabled", 1)
        Dim result As File.FileOperations.OpenResult
        Answering(Sub() result = File.FileOperations.Open(path, False), TypePassword(Secret))
        ' The file opens successfully although it was saved without a log.
        Assert.Equal(File.FileOperations.OpenResult.Success, result)
        Assert.True(File.CurrentFile.Logging.Enabled)
        Assert.Empty(File.CurrentFile.Logging.InternalLog)
    End Sub

    <Fact>
    Public Sub IconFromAFileIsAPictureScaledDownOrRefusedWithoutIcons()
        Dim folder = NewFolder()
        Dim picture = IO.Path.Combine(folder, "red.png"), library = IO.Path.Combine(folder, "none.dll")
        ' A 32 by 32 picture, larger than the 16 by 16 size the dialog keeps.
        Using bitmap As New Drawing.Bitmap(32, 32)
            bitmap.Save(picture, Drawing.Imaging.ImageFormat.Png)
        End Using
        ' A file named like a library whose contents hold no icons.
        IO.File.WriteAllText(library, "no icons here")
        ' The Open dialog starts in this folder, so both files are listed where it opens.
        Options.UserOptions.AddIconInitialDirectory = folder

        Using dialog As New frmSelectIcon
            Answering(Sub() dialog.ShowDialog(), Sub(f) DirectCast(Field(f, "btnAddIcon"), Button).PerformClick(), ChooseListedFile(picture))
            Assert.Equal(DialogResult.OK, dialog.DialogResult)
            ' An index of -1 means the chosen image is not one of the dialog's built-in icons.
            Assert.Equal(-1, dialog.SelectedImageIndex)
            Assert.Equal(New Drawing.Size(16, 16), dialog.SelectedImage.Size)
        End Using

        Using dialog As New frmSelectIcon
            Dim seen = Answering(Sub() dialog.ShowDialog(),
                                 Sub(f)
                                     DirectCast(Field(f, "btnAddIcon"), Button).PerformClick()
                                     ' The dialog is cancelled once the refusal has been answered.
                                     f.DialogResult = DialogResult.Cancel
                                 End Sub,
                                 ChooseListedFile(library), Choose(DialogResult.OK))
            ' The third entry is the no-icons message with the library's path in place of its
            ' placeholder.
            Assert.EndsWith(Message("ExtractIconNoIconsMessage").Replace("{0}", library), seen(2))
        End Using
    End Sub

    <Fact>
    Public Sub WrongProductKeyIsRefusedAndNothingIsWritten()
        ' The release type is set to Trial so the dialog has a key to ask for.
        Version.Release = Version.ReleaseType.Trial
        Dim main = MainWindow()
        Dim seen = Answering(Sub() Item(main, "itmProductKey").PerformClick(),
                             Sub(f)
                                 ' A key of the right shape that is refused; the dialog is
                                 ' cancelled after the refusal message.
                                 DirectCast(Field(f, "txtProductKey"), TextBox).Text = "0123-4567-89AB-CDEF-0123-4567-89AB-CDEF"
                                 DirectCast(Field(f, "btnOK"), Button).PerformClick()
                                 f.DialogResult = DialogResult.Cancel
                             End Sub,
                             Choose(DialogResult.OK))
        Assert.EndsWith(Zalnezo.My.Resources.frmProductKey_Strings.InvalidProductKeyMessage, seen(1))
        Assert.Equal(Version.ReleaseType.Trial, Version.Release)
        ' A refused key leaves the release unchanged and writes no product key file.
        Assert.False(IO.File.Exists(Version.ProductKey.ProductKeyFilePath))
    End Sub

    <Fact>
    Public Sub ProductKeysThatAreShortNotHexOrNotIssuedAreRefused()
        Version.Release = Version.ReleaseType.Trial
        ' An empty key, a short one, one with letters outside hex, and an all-F key are all
        ' refused.
        For Each key In {"", "0123-4567", "ZZZZ-4567-89AB-CDEF-0123-4567-89AB-CDEF", "FFFF-FFFF-FFFF-FFFF-FFFF-FFFF-FFFF-FFFF"}
            Assert.False(Version.ProductKey.RegisterProductKey(key))
        Next
        Assert.False(IO.File.Exists(Version.ProductKey.ProductKeyFilePath))
        ' Unlike RegisterProductKey, which returns False, validating a too-short key throws.
        Assert.Throws(Of Exception)(Sub() Version.ProductKey.ValidateProductKey("0123", 0, Version.ReleaseType.Alpha, Nothing, Nothing))
        Assert.NotEqual(Version.ProductKey.ProductKeyStates.Valid, Version.ProductKey.ValidateProductKey("FFFF-FFFF-FFFF-FFFF-FFFF-FFFF-FFFF-FFFF", 0, Version.ReleaseType.Alpha, Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub TutorialsAndWebLinksSayWhenNothingOpensThem()
        Version.Release = Version.ReleaseType.Trial
        Dim main = MainWindow()
        Dim seen = Answering(Sub() Item(main, "itmQuickStart").PerformClick(), Choose(DialogResult.OK))
        ' With no help file at the startup path, the quick start shows a message naming that path.
        Assert.EndsWith(Message("HelpFileMissingMessage").Replace("{0}", IO.Path.Combine(Application.StartupPath, "zalnezo.chm")), seen.Single())
        For Each name In {"itmHomePage", "itmSupportWebsite", "itmPurchase"}
            seen = Answering(Sub() Item(main, name).PerformClick(), Choose(DialogResult.OK))
            ' Only the message's text before its first placeholder is compared, as the rest varies
            ' with the link.
            Assert.Contains(Message("LaunchExternalUrlErrorMessage").Split("{"c)(0), seen.Single())
        Next
    End Sub

    <Fact>
    Public Sub AboutShowsVersionAndReleaseAndOpensTheLicence()
        Version.Release = Version.ReleaseType.Trial
        Dim main = MainWindow()
        Dim versionText As String = Nothing
        Dim seen = Answering(Sub() Item(main, "itmAbout").PerformClick(),
                             Sub(f)
                                 versionText = DirectCast(Field(f, "lblProductVersion"), Label).Text
                                 Dim link = DirectCast(Field(f, "lnkLicense"), LinkLabel)
                                 ' The link's click handler is called through reflection with its
                                 ' first link, which opens the licence window, closed by the
                                 ' Cancel answer.
                                 Invoke(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                                 f.Close()
                             End Sub,
                             Choose(DialogResult.Cancel))
        ' The version label fills the template with the current version and the release name
        ' "Trial".
        Assert.Equal(Message("VersionReleaseStringTemplate").Replace("{0}", Version.CurrentVersion.ToString()).Replace("{1}", "Trial"), versionText)
        Assert.StartsWith("frmLicense", seen(1))
    End Sub

    <Fact>
    Public Sub DebugMenuShowsTheChosenCommandLinkAndTheControlUnderThePointer()
        Dim main = MainWindow()
        ' The tests are a debug build, which shows the Debug menu.
        Assert.True(Item(main, "headDebug").Visible)
        Dim links = Answering(Sub() Item(main, "itmCommandLinksSample").PerformClick(),
                              Sub(f) Invoke(DirectCast(Field(f, "pnlCommandLinks"), Control).Controls(1), "OnClick", EventArgs.Empty),
                              Choose(DialogResult.OK))
        Assert.EndsWith(": 1", links(1))
        ' Breaking execution opens no dialog at all.
        Assert.Empty(Answering(Sub() Item(main, "BreakExecutionToolStripMenuItem").PerformClick()))
        ' OK waits five seconds for the pointer, then names the control under it.
        Dim seen = Answering(Sub() Item(main, "GetDialogControlIdToolStripMenuItem").PerformClick(), Choose(DialogResult.OK), Choose(DialogResult.OK))
        ' The message after the wait reports a control ID of 0.
        Assert.Contains("Control ID: 0", seen(1))
    End Sub

    <Fact>
    Public Sub UninstallRemovesTheAutoStartEntry()
        ' The Run key has to exist before auto-start can be set.
        Registry.CurrentUser.CreateSubKey(RunKey).Close()
        Options.AutoStart = Options.AutoStartSettings.AutoStartSameFiles
        Assert.Equal(Options.AutoStartSettings.AutoStartSameFiles, Options.AutoStart)

        Dim state As New Hashtable
        Using installer As New Install
            ' The same state table is passed to Install and then to Uninstall.
            installer.Install(state)
            installer.Uninstall(state)
        End Using

        ' Uninstalling turns auto-start off.
        Assert.Equal(Options.AutoStartSettings.NoAutoStart, Options.AutoStart)
    End Sub

End Class
