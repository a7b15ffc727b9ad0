' Holds the program's settings in one shared class and moves them between an options dialog, two
' XML files, the registry and the live program state. ShowOptionsDialog copies current values from
' Users.CurrentUser, File, UI and GroupPolicy into frmOptions. On OK it writes them back,
' registers again any hotkeys that changed, restarts the key-wipe timer, marks every open file as
' modified and raises OptionsChanged. ApplicationOptions and UserOptions each reset their shared
' fields to DefaultOptions, then override them from the XML files that GlobalOptionFilePath names;
' their export methods write the same element names back. GroupPolicy reads machine-wide registry
' values; when one is present it locks the matching controls, and the update setters then throw.
Imports Microsoft.Win32
Imports System.Xml
Imports System.Text
Imports System.Globalization
Imports System.Threading

''' <summary>
''' Every member here is Shared or a nested type, so the class is used without an instance; nested
''' classes reach each other through qualified names such as Options.DefaultOptions and
''' Options.GroupPolicy.
''' </summary>
Class Options

    ''' <summary>
    ''' When False, both export methods return True without writing anything. Both import methods
    ''' return True after loading only the defaults, so callers see success either way and cannot
    ''' tell that the files were skipped.
    ''' </summary>
    Public Shared UseOptions As Boolean = True

#Region " Events "
    ''' <summary>
    ''' Within this class it is raised only from the OK path of ShowOptionsDialog, after every
    ''' setting has been applied, every file flagged and the form disposed. A cancelled dialog never
    ''' raises it.
    ''' </summary>
    Public Shared Event OptionsChanged()
    ''' <summary>
    ''' Private, so code outside Options can subscribe to OptionsChanged but cannot raise it.
    ''' </summary>
    Private Shared Sub OnOptionsChanged()
        RaiseEvent OptionsChanged()
    End Sub
#End Region

    ''' <summary>
    ''' Works in two phases around one modal ShowDialog call: load every control from current state,
    ''' then on OK write every enabled setting back and return True; Cancel writes nothing and
    ''' returns False. initialTab is assigned straight to TabControl.SelectedIndex, so the
    ''' OptionsTabs values must equal the tab positions, e.g. General must be 0 if it is the first
    ''' tab.
    ''' </summary>
    Public Shared Function ShowOptionsDialog(Optional ByVal initialTab As frmOptions.OptionsTabs = frmOptions.OptionsTabs.General) As Boolean
        Dim frmOptions As New frmOptions

        ' Configure hotkeys
        Dim AutoCompletePasswordAutoSelectHotKeyCode As Keys
        ' These twelve locals take a snapshot of the four stored hotkeys (key, modifiers, extended
        ' flag) before the dialog opens. The apply phase compares the control values against them
        ' to decide whether each registration is added, replaced or removed. With no current user
        ' they keep their type defaults, but then the apply phase skips hotkeys as well.
        Dim AutoCompletePasswordAutoSelectHotKeyModifier As Win32.RegisterHotKeyModifier
        Dim AutoCompletePasswordAutoSelectHotKeyExtFlag As Boolean
        Dim AutoCompletePasswordManualSelectHotKeyCode As Keys
        Dim AutoCompletePasswordManualSelectHotKeyModifier As Win32.RegisterHotKeyModifier
        Dim AutoCompletePasswordManualSelectHotKeyExtFlag As Boolean
        Dim LaunchUrlHotKeyCode As Keys
        Dim LaunchUrlHotKeyModifier As Win32.RegisterHotKeyModifier
        Dim LaunchUrlExtFlag As Boolean
        Dim CreatePasswordHotKeyCode As Keys
        Dim CreatePasswordHotKeyModifier As Win32.RegisterHotKeyModifier
        Dim CreatePasswordHotKeyExtFlag As Boolean

        With frmOptions

            ' Configure autostart option
            If Users.CurrentUser Is Nothing Then
                ' Without a signed-in user every per-user control is disabled. The apply phase
                ' tests the same Users.CurrentUser condition, or chkAutoStart.Enabled for
                ' autostart, so the designer values of these controls are never written back.
                .chkAutoStart.Enabled = False
                .chkMinimizeToNotificationArea.Enabled = False
                .chkAutoSaveInterval.Enabled = False
                .numAutoSaveInterval.Enabled = False
                .lblAutoSaveIntervalUnits.Enabled = False
                .chkDownloadFavIcons.Enabled = False
            Else
                ' AutoStart reads the registry on every call. Indeterminate stands for a Run value
                ' that lists a different set of files from those open now. Unspecified, which
                ' comes back when the Run key cannot be opened, matches no case and leaves the
                ' checkbox at its designer state.
                Select Case AutoStart
                    Case AutoStartSettings.NoAutoStart
                        .chkAutoStart.CheckState = CheckState.Unchecked
                    Case AutoStartSettings.AutoStartSameFiles
                        .chkAutoStart.CheckState = CheckState.Checked
                    Case AutoStartSettings.AutoStartDifferentFiles
                        .chkAutoStart.CheckState = CheckState.Indeterminate
                End Select
                .chkMinimizeToNotificationArea.Checked = Users.CurrentUser.MinimizeToNotificationArea
                ' Set AutoSaveInterval value
                If Users.CurrentUser.AutoSaveInterval > 0 Then
                    .chkAutoSaveInterval.Checked = True
                    .numAutoSaveInterval.Enabled = True
                    .lblAutoSaveIntervalUnits.Enabled = True

                    ' Setting NumericUpDown.Value outside Minimum..Maximum throws
                    ' ArgumentOutOfRangeException. A stored value out of range is therefore shown
                    ' as DefaultOptions.AutoSaveInterval (10), and that default is what gets saved
                    ' if the user presses OK without touching the field.
                    Try
                        .numAutoSaveInterval.Value = Users.CurrentUser.AutoSaveInterval
                    Catch ex As ArgumentOutOfRangeException
                        .numAutoSaveInterval.Value = Zalnezo.Options.DefaultOptions.AutoSaveInterval
                    End Try
                Else
                    .chkAutoSaveInterval.Checked = False
                    .numAutoSaveInterval.Enabled = False
                    .lblAutoSaveIntervalUnits.Enabled = False

                    Try
                        ' Negating the stored value gives back the positive interval kept while
                        ' the option is off, e.g. -20 * -1 = 20.
                        .numAutoSaveInterval.Value = Users.CurrentUser.AutoSaveInterval * -1
                    Catch ex As ArgumentOutOfRangeException
                        .numAutoSaveInterval.Value = Zalnezo.Options.DefaultOptions.AutoSaveInterval
                    End Try
                End If
                ' Configure DownloadFavIcons option
                .chkDownloadFavIcons.Checked = Users.CurrentUser.DownloadFavicons
            End If

            ' Configure skinning
            .comCurrentTheme.SelectedItem = UI.Theming.CurrentTheme

            ' Configure font
            If UI.Fonts.IsDefaultWindowFont Then
                ' A Nothing UIFont stands for the default window font. The apply phase assigns
                ' .UIFont straight back to UI.Fonts.WindowFont, so this Nothing survives the round
                ' trip in the same way that ImportUserOptions sets WindowFont to Nothing for an
                ' empty FontName.
                .UIFont = Nothing
            Else
                .UIFont = UI.Fonts.WindowFont
            End If

            ' Configure automatic updates
            If Zalnezo.Options.GroupPolicy.AutoUpdateIsSet Then
                ' When the AutoUpdate policy value exists, both update checkboxes are locked to
                ' the policy value. The apply phase then skips them, because the UserOptions
                ' setters throw AccessDeniedException under that policy. Both boxes show one value
                ' because a single policy entry governs checking and downloading alike.
                ' AutoUpdateGetValue throws PolicyNotSetException if the value exists but is not a
                ' DWORD.
                .chkAutoUpdateCheck.Enabled = False
                .chkAutoUpdateCheck.Checked = GroupPolicy.AutoUpdateGetValue
                .chkAutoUpdateInstall.Enabled = False
                .chkAutoUpdateInstall.Checked = .chkAutoUpdateCheck.Checked
                .pnlGroupPolicyInfo.Show()
            Else
                ' Without a policy these read the user's stored choices through the UserOptions
                ' getters, which return the backing fields.
                .chkAutoUpdateCheck.Checked = UserOptions.CheckForUpdates
                .chkAutoUpdateInstall.Checked = UserOptions.DownloadUpdates
            End If

            ' Configure hotkeys
            If Users.CurrentUser Is Nothing Then
                .lblAutoCompletePasswordAutoSelect.Enabled = False
                .hkcAutoCompletePasswordAutoSelect.Enabled = False
                .lblAutoCompletePasswordAutoSelectSuppText.Enabled = False
                .lblAutoCompletePasswordAutoSelectSuppText2.Enabled = False
                .lblAutoCompletePasswordManualSelect.Enabled = False
                .hkcAutoCompletePasswordManualSelect.Enabled = False
                .lblLaunchUrl.Enabled = False
                .hkcLaunchUrl.Enabled = False
                .lblCreatePassword.Enabled = False
                .hkcCreatePassword.Enabled = False
            Else
                ' A Nothing hotkey means none is assigned. Its control is then left empty, and its
                ' snapshot becomes Keys.None, which the apply phase reads as "had no hotkey".
                Dim AutoCompletePasswordAutoSelectHotKey As UI.HotKeys.HotKey = Users.CurrentUser.GlobalPasswordAutoHotKey
                Dim AutoCompletePasswordManualSelectHotKey As UI.HotKeys.HotKey = Users.CurrentUser.GlobalPasswordManualHotKey
                Dim LaunchUrlHotKey As UI.HotKeys.HotKey = Users.CurrentUser.LaunchUrlHotKey
                Dim CreatePasswordHotKey As UI.HotKeys.HotKey = Users.CurrentUser.CreatePasswordHotKey

                ' Configure AutoCompletePasswordAutoSelect HotKey
                If AutoCompletePasswordAutoSelectHotKey Is Nothing Then
                    AutoCompletePasswordAutoSelectHotKeyCode = Keys.None
                    AutoCompletePasswordAutoSelectHotKeyModifier = Win32.RegisterHotKeyModifier.None
                    AutoCompletePasswordAutoSelectHotKeyExtFlag = False
                Else
                    ' The control takes modifiers in its own form, which
                    ' Win32.GetGetHotKeyModifiers builds from the stored modifiers and extended
                    ' flag. The raw stored values go into the snapshot locals, because the apply
                    ' phase converts the control's modifiers back with GetRegisterHotKeyModifiers
                    ' and compares them in that raw form.
                    .hkcAutoCompletePasswordAutoSelect.HotKeyModifiers = Win32.GetGetHotKeyModifiers(AutoCompletePasswordAutoSelectHotKey.Modifiers, AutoCompletePasswordAutoSelectHotKey.ExtendedFlag)
                    .hkcAutoCompletePasswordAutoSelect.Key = AutoCompletePasswordAutoSelectHotKey.Key
                    AutoCompletePasswordAutoSelectHotKeyCode = AutoCompletePasswordAutoSelectHotKey.Key
                    AutoCompletePasswordAutoSelectHotKeyModifier = AutoCompletePasswordAutoSelectHotKey.Modifiers
                    AutoCompletePasswordAutoSelectHotKeyExtFlag = AutoCompletePasswordAutoSelectHotKey.ExtendedFlag
                End If

                ' Configure AutoCompletePasswordManualSelect HotKey
                If AutoCompletePasswordManualSelectHotKey Is Nothing Then
                    AutoCompletePasswordManualSelectHotKeyCode = Keys.None
                    AutoCompletePasswordManualSelectHotKeyModifier = Win32.RegisterHotKeyModifier.None
                    AutoCompletePasswordManualSelectHotKeyExtFlag = False
                Else
                    .hkcAutoCompletePasswordManualSelect.HotKeyModifiers = Win32.GetGetHotKeyModifiers(AutoCompletePasswordManualSelectHotKey.Modifiers, AutoCompletePasswordManualSelectHotKey.ExtendedFlag)
                    .hkcAutoCompletePasswordManualSelect.Key = AutoCompletePasswordManualSelectHotKey.Key
                    AutoCompletePasswordManualSelectHotKeyCode = AutoCompletePasswordManualSelectHotKey.Key
                    AutoCompletePasswordManualSelectHotKeyModifier = AutoCompletePasswordManualSelectHotKey.Modifiers
                    AutoCompletePasswordManualSelectHotKeyExtFlag = AutoCompletePasswordManualSelectHotKey.ExtendedFlag
                End If

                ' Configure LaunchUrl HotKey
                If LaunchUrlHotKey Is Nothing Then
                    LaunchUrlHotKeyCode = Keys.None
                    LaunchUrlHotKeyModifier = Win32.RegisterHotKeyModifier.None
                    LaunchUrlExtFlag = False
                Else
                    .hkcLaunchUrl.HotKeyModifiers = Win32.GetGetHotKeyModifiers(LaunchUrlHotKey.Modifiers, LaunchUrlHotKey.ExtendedFlag)
                    .hkcLaunchUrl.Key = LaunchUrlHotKey.Key
                    LaunchUrlHotKeyCode = LaunchUrlHotKey.Key
                    LaunchUrlHotKeyModifier = LaunchUrlHotKey.Modifiers
                    LaunchUrlExtFlag = LaunchUrlHotKey.ExtendedFlag
                End If

                ' Configure CreatePassword HotKey
                If CreatePasswordHotKey Is Nothing Then
                    CreatePasswordHotKeyCode = Keys.None
                    CreatePasswordHotKeyModifier = Win32.RegisterHotKeyModifier.None
                    CreatePasswordHotKeyExtFlag = False
                Else
                    .hkcCreatePassword.HotKeyModifiers = Win32.GetGetHotKeyModifiers(CreatePasswordHotKey.Modifiers, CreatePasswordHotKey.ExtendedFlag)
                    .hkcCreatePassword.Key = CreatePasswordHotKey.Key
                    CreatePasswordHotKeyCode = CreatePasswordHotKey.Key
                    CreatePasswordHotKeyModifier = CreatePasswordHotKey.Modifiers
                    CreatePasswordHotKeyExtFlag = CreatePasswordHotKey.ExtendedFlag
                End If

                ' Configure any invalid HotKey registration messages
                If AutoComplete.HotKey.HotKeys.IsHotKeyQueued(AutoCompletePasswordAutoSelectHotKey) Then
                    .InvalidHotKey(.hkcAutoCompletePasswordAutoSelect)
                End If
                If AutoComplete.HotKey.HotKeys.IsHotKeyQueued(AutoCompletePasswordManualSelectHotKey) Then
                    .InvalidHotKey(.hkcAutoCompletePasswordManualSelect)
                End If
                If AutoComplete.HotKey.HotKeys.IsHotKeyQueued(LaunchUrlHotKey) Then
                    .InvalidHotKey(.hkcLaunchUrl)
                End If
                If AutoComplete.HotKey.HotKeys.IsHotKeyQueued(CreatePasswordHotKey) Then
                    .InvalidHotKey(.hkcCreatePassword)
                End If
            End If

            ' Configure security features
            If Users.CurrentUser Is Nothing Then
                .lblWipeKeyIVInterval.Enabled = False
                .comWipeKeyIVInterval.Enabled = False
                .chkLockApplicationOnCompterLock.Enabled = False
                .lblClearClipboardInterval.Enabled = False
                .comClearClipboardInterval.Enabled = False
                .chkRequireAuthenticationAutoComplete.Enabled = False
                .chkRequireAuthenticationRestore.Enabled = False
                .chkRequireAuthenticationUnmaskSensitiveFields.Enabled = False
            Else
                ' GetItemByInterval maps each stored interval to an item for its combo box. The
                ' apply phase reads .Interval back from the selected item with DirectCast to
                ' IntervalItem, so both combo lists must hold IntervalItem objects for the round
                ' trip to work.
                .comWipeKeyIVInterval.SelectedItem = Marshal.WipeKeyIVInterval.WipeKeyIVIntervals.GetItemByInterval(Users.CurrentUser.WipeKeyIVTimerInterval)
                .chkLockApplicationOnCompterLock.Checked = Users.CurrentUser.WipeKeyIVOnLockWorkstation
                .comClearClipboardInterval.SelectedItem = Marshal.WipeKeyIVInterval.ClearClipboardIntervals.GetItemByInterval(Users.CurrentUser.ClearClipboardInterval)
                .chkRequireAuthenticationAutoComplete.Checked = Users.CurrentUser.RequireAuthenticationAutoComplete
                .chkRequireAuthenticationRestore.Checked = Users.CurrentUser.RequireAuthenticationRestore
                .chkRequireAuthenticationUnmaskSensitiveFields.Checked = Users.CurrentUser.RequireAuthenticationUnmaskSensitiveFields
            End If

            ' Configure backup parameters
            If File.Files.Count = 0 Then
                .chkEnableBackup.Enabled = False
                .txtBackupDir.Enabled = False
                .btnBrowseBackupDir.Enabled = False
                .chkPurgeBackups.Enabled = False
                .numPurgeBackupsValue.Enabled = False
                .lblPurgeBackupsUnits.Enabled = False
                .lblPurgeBackupsNote.Enabled = False
            Else
                ' GetBackupParams returns Nothing when no parameters exist for the file. In that
                ' case the backup controls keep their designer state and values, and the matching
                ' apply block skips the write.
                Dim backupParams As File.BackupOperations.BackupParams = File.BackupOperations.BackupParamsList.GetBackupParams(File.Files(0))
                If Not backupParams Is Nothing Then
                    ' Configure backup controls
                    .txtBackupDir.Enabled = backupParams.BackupOnSave
                    .btnBrowseBackupDir.Enabled = backupParams.BackupOnSave
                    .chkPurgeBackups.Enabled = backupParams.BackupOnSave
                    .numPurgeBackupsValue.Enabled = (backupParams.BackupOnSave And backupParams.PurgeBackups)
                    .lblPurgeBackupsUnits.Enabled = (backupParams.BackupOnSave And backupParams.PurgeBackups)
                    .lblPurgeBackupsNote.Enabled = backupParams.BackupOnSave

                    ' Set control values
                    .chkEnableBackup.Checked = backupParams.BackupOnSave
                    .txtBackupDir.Text = backupParams.BackupDir
                    .chkPurgeBackups.Checked = backupParams.PurgeBackups
                    Try
                        ' MonthsToKeep is an Integer widened to Decimal for the control. A value
                        ' outside the control's range throws, and
                        ' DefaultOptions.BackupMonthsToKeep (3) is shown instead.
                        .numPurgeBackupsValue.Value = CType(backupParams.MonthsToKeep, Decimal)
                    Catch ex As ArgumentOutOfRangeException
                        .numPurgeBackupsValue.Value = Zalnezo.Options.DefaultOptions.BackupMonthsToKeep
                    End Try
                End If
            End If

            ' Configure auto-complete settings
            If Users.CurrentUser Is Nothing Then
                .lblAutoCompleteMenuDelay.Enabled = False
                .lblAutoCompleteSmartMenuDelay.Enabled = False
                .numAutoCompleteSmartMenuDelay.Enabled = False
                .lblAutoCompleteSmartMenuDelayUnits.Enabled = False
                .lblAutoCompleteSimpleMenuDelay.Enabled = False
                .numAutoCompleteSimpleMenuDelay.Enabled = False
                .lblAutoCompleteSimpleMenuDelayUnits.Enabled = False
                .chkAutoCompleteSwitchWindows.Enabled = False
                .chkAutoCompleteFillSelection.Enabled = False
                .chkAllowMultipleUrls.Enabled = False
                .chkAllowUnlimitedCustomFields.Enabled = False
            Else
                Try
                    ' Both menu delays use the same out-of-range fallback as the auto-save
                    ' interval: the stored value if the control accepts it, otherwise
                    ' DefaultOptions (1 for the smart menu, 3 for the simple menu).
                    .numAutoCompleteSmartMenuDelay.Value = Users.CurrentUser.AutoCompleteSmartMenuDelay
                Catch ex As ArgumentOutOfRangeException
                    .numAutoCompleteSmartMenuDelay.Value = Zalnezo.Options.DefaultOptions.AutoCompleteSmartMenuDelay
                End Try
                Try
                    .numAutoCompleteSimpleMenuDelay.Value = Users.CurrentUser.AutoCompleteSimpleMenuDelay
                Catch ex As ArgumentOutOfRangeException
                    .numAutoCompleteSimpleMenuDelay.Value = Zalnezo.Options.DefaultOptions.AutoCompleteSimpleMenuDelay
                End Try
                .chkAutoCompleteSwitchWindows.Checked = Users.CurrentUser.AutoCompleteSwitchWindows
                .chkAutoCompleteFillSelection.Checked = Users.CurrentUser.AutoCompleteFillSelection
                .chkAllowMultipleUrls.Checked = Users.CurrentUser.AllowMultipleUrls
                .chkAllowUnlimitedCustomFields.Checked = Users.CurrentUser.AllowUnlimitedCustomFields
            End If

            ' Configure Logging
            If File.CurrentFile Is Nothing Then
                ' Logging and exclusive opening belong to File.CurrentFile rather than to the
                ' user, so this block depends on an open current file, not on a signed-in user.
                .lblConcurrentEditingSettings.Enabled = False
                .btnConcurrentEditingSettings.Enabled = False
                .chkEnableLogging.Enabled = False
                .btnViewLog.Enabled = False
            Else
                .OpenFileExclusive = File.CurrentFile.OpenExclusive
                ' Under a LoggingEnabled policy the checkbox shows the policy value and is locked,
                ' and the apply phase does not write Logging.Enabled back. pnlGroupPolicyInfo is
                ' shown whenever any policy branch in this method applies.
                If Options.GroupPolicy.LoggingEnabledIsSet Then
                    .chkEnableLogging.Enabled = False
                    .chkEnableLogging.Checked = GroupPolicy.LoggingEnabledGetValue()
                    .pnlGroupPolicyInfo.Show()
                Else
                    .chkEnableLogging.Checked = File.CurrentFile.Logging.Enabled
                End If
                ' The View Log button follows the logging checkbox as it stands after the policy
                ' step above, so a policy that forces logging off also leaves viewing disabled. An
                ' AllowViewLog policy that allows viewing still needs logging on; a policy that
                ' denies viewing disables the button outright.
                If Options.GroupPolicy.AllowViewLogIsSet Then
                    If GroupPolicy.AllowViewLogGetValue Then
                        .btnViewLog.Enabled = .chkEnableLogging.Checked
                    Else
                        .btnViewLog.Enabled = False
                    End If
                    .pnlGroupPolicyInfo.Show()
                Else
                    .btnViewLog.Enabled = .chkEnableLogging.Checked
                End If
            End If

            ' Configure culture
            .comCurrentCulture.SelectedItem = Thread.CurrentThread.CurrentCulture
            ' The combo selects the thread's current CultureInfo. The apply phase builds a new
            ' CultureInfo from the chosen name and this checkbox instead of reusing the selected
            ' object, so UseUserOverride can change even when the culture itself stays the same.
            .chkUseUserOverrides.Checked = Thread.CurrentThread.CurrentCulture.UseUserOverride

        End With

        ' Configure initial tab
        frmOptions.TabControl.SelectedIndex = initialTab

        ' ShowDialog is modal, so everything below runs only after the form closes. Both branches
        ' dispose the form; the OK branch does so only after reading every control value it needs.
        If frmOptions.ShowDialog() = DialogResult.OK Then
            With frmOptions
                ' Configure autostart
                If .chkAutoStart.Enabled Then
                    Select Case .chkAutoStart.CheckState
                        Case CheckState.Checked
                            ' Checked always rewrites the Run value, even if it was already
                            ' Checked, so the list follows whichever files are open when OK is
                            ' pressed.
                            AutoStart = AutoStartSettings.AutoStartSameFiles
                        Case CheckState.Indeterminate
                            ' Do nothing here; users should not be permitted to enable the
                            ' control again after disabling it unless they use the registry 
                            ' editor
                        Case CheckState.Unchecked
                            AutoStart = AutoStartSettings.NoAutoStart
                    End Select
                End If

                ' Configure skinning
                UI.Theming.CurrentTheme = CType(.comCurrentTheme.SelectedItem, UI.Theming.Theme)

                ' Configure font
                UI.Fonts.WindowFont = .UIFont

                ' Configure automatic updates
                If Not Zalnezo.Options.GroupPolicy.AutoUpdateIsSet Then
                    UserOptions.CheckForUpdates = .chkAutoUpdateCheck.Checked
                    UserOptions.DownloadUpdates = .chkAutoUpdateInstall.Checked
                End If

                ' Configure Minimize To Notification Area option
                If Not Users.CurrentUser Is Nothing Then
                    Users.CurrentUser.MinimizeToNotificationArea = .chkMinimizeToNotificationArea.Checked

                    ' Configure AutoSaveInterval value
                    If .chkAutoSaveInterval.Checked Then
                        ' Decimal.Round rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4
                        ' before ToInt32. When the option is unchecked the negated value is
                        ' stored, e.g. 15 becomes -15, which the load phase turns back into an
                        ' unchecked box showing 15.
                        Users.CurrentUser.AutoSaveInterval = Decimal.ToInt32(Decimal.Round(.numAutoSaveInterval.Value))
                    Else
                        Users.CurrentUser.AutoSaveInterval = Decimal.ToInt32(Decimal.Round(.numAutoSaveInterval.Value) * -1)
                    End If

                    ' Configure DownloadFavIcons option
                    Users.CurrentUser.DownloadFavicons = .chkDownloadFavIcons.Checked
                End If

                ' Configure hotkeys
                If Not Users.CurrentUser Is Nothing Then
                    ' One set of scratch variables serves all four hotkeys. Each block overwrites
                    ' hotKeyCode and hotKeyModifier before use, and hotKeyExtFlag is passed to the
                    ' conversion call each time.
                    Dim hotKeyCode As Keys
                    Dim hotKeyModifier As Win32.RegisterHotKeyModifier
                    Dim hotKeyExtFlag As Boolean
                    Dim hotKey As UI.HotKeys.HotKey
                    hotKeyCode = .hkcAutoCompletePasswordAutoSelect.Key
                    ' hotKeyExtFlag is passed to GetRegisterHotKeyModifiers together with the
                    ' control's modifiers. Whatever it holds after that call is the value that the
                    ' comparison below and the new HotKey use.
                    hotKeyModifier = Win32.GetRegisterHotKeyModifiers(.hkcAutoCompletePasswordAutoSelect.HotKeyModifiers, hotKeyExtFlag)
                    ' Three transitions are handled against the snapshot: none to some adds a
                    ' registration; some to a different key, modifier or extended flag replaces
                    ' it; some to none removes it. An unchanged hotkey, or none to none, matches
                    ' no branch and leaves the registration alone. For example, Ctrl+Shift+A
                    ' changed to Ctrl+Shift+Q takes the second branch.
                    If AutoCompletePasswordAutoSelectHotKeyCode = Keys.None AndAlso Not hotKeyCode = Keys.None Then
                        hotKey = New UI.HotKeys.HotKey(hotKeyModifier, hotKeyCode, hotKeyExtFlag, UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                        Users.CurrentUser.GlobalPasswordAutoHotKey = hotKey
                        Zalnezo.AutoComplete.HotKey.HotKeys.Add(hotKey)

                    ElseIf Not AutoCompletePasswordAutoSelectHotKeyCode = Keys.None AndAlso Not hotKeyCode = Keys.None AndAlso ((Not AutoCompletePasswordAutoSelectHotKeyModifier = hotKeyModifier) Or (Not AutoCompletePasswordAutoSelectHotKeyCode = hotKeyCode) Or (Not AutoCompletePasswordAutoSelectHotKeyExtFlag = hotKeyExtFlag)) Then
                        ' Only an old hotkey that is not queued is removed before the replacement
                        ' is added. The user's property is then pointed at the new HotKey object,
                        ' so later reads of the user's hotkey see the replacement.
                        If Not Zalnezo.AutoComplete.HotKey.HotKeys.IsHotKeyQueued(Users.CurrentUser.GlobalPasswordAutoHotKey) Then
                            Zalnezo.AutoComplete.HotKey.HotKeys.Remove(Users.CurrentUser.GlobalPasswordAutoHotKey)
                        End If
                        hotKey = New UI.HotKeys.HotKey(hotKeyModifier, hotKeyCode, hotKeyExtFlag, UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                        Users.CurrentUser.GlobalPasswordAutoHotKey = hotKey
                        Zalnezo.AutoComplete.HotKey.HotKeys.Add(hotKey)

                    ElseIf Not AutoCompletePasswordAutoSelectHotKeyCode = Keys.None AndAlso hotKeyCode = Keys.None Then
                        ' Clearing calls RemoveAndDequeue instead of the queue test and Remove
                        ' used when replacing. The user's property becomes Nothing, so the next
                        ' load shows an empty control and a Keys.None snapshot.
                        Zalnezo.AutoComplete.HotKey.HotKeys.RemoveAndDequeue(Users.CurrentUser.GlobalPasswordAutoHotKey)
                        Users.CurrentUser.GlobalPasswordAutoHotKey = Nothing
                    End If

                    ' The manual-select, launch URL and create-password blocks repeat the same
                    ' three-branch logic. They differ only in the snapshot locals, the user
                    ' property they set and the HotKeyMode passed to the new HotKey.
                    hotKeyCode = .hkcAutoCompletePasswordManualSelect.Key
                    hotKeyModifier = Win32.GetRegisterHotKeyModifiers(.hkcAutoCompletePasswordManualSelect.HotKeyModifiers, hotKeyExtFlag)
                    If AutoCompletePasswordManualSelectHotKeyCode = Keys.None AndAlso Not hotKeyCode = Keys.None Then
                        hotKey = New UI.HotKeys.HotKey(hotKeyModifier, hotKeyCode, hotKeyExtFlag, UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                        Users.CurrentUser.GlobalPasswordManualHotKey = hotKey
                        Zalnezo.AutoComplete.HotKey.HotKeys.Add(hotKey)

                    ElseIf Not AutoCompletePasswordManualSelectHotKeyCode = Keys.None AndAlso Not hotKeyCode = Keys.None AndAlso ((Not AutoCompletePasswordManualSelectHotKeyModifier = hotKeyModifier) Or (Not AutoCompletePasswordManualSelectHotKeyCode = hotKeyCode) Or (Not AutoCompletePasswordManualSelectHotKeyExtFlag = hotKeyExtFlag)) Then
                        If Not Zalnezo.AutoComplete.HotKey.HotKeys.IsHotKeyQueued(Users.CurrentUser.GlobalPasswordManualHotKey) Then
                            Zalnezo.AutoComplete.HotKey.HotKeys.Remove(Users.CurrentUser.GlobalPasswordManualHotKey)
                        End If
                        hotKey = New UI.HotKeys.HotKey(hotKeyModifier, hotKeyCode, hotKeyExtFlag, UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                        Users.CurrentUser.GlobalPasswordManualHotKey = hotKey
                        Zalnezo.AutoComplete.HotKey.HotKeys.Add(hotKey)

                    ElseIf Not AutoCompletePasswordManualSelectHotKeyCode = Keys.None AndAlso hotKeyCode = Keys.None Then
                        Zalnezo.AutoComplete.HotKey.HotKeys.RemoveAndDequeue(Users.CurrentUser.GlobalPasswordManualHotKey)
                        Users.CurrentUser.GlobalPasswordManualHotKey = Nothing
                    End If

                    hotKeyCode = .hkcLaunchUrl.Key
                    hotKeyModifier = Win32.GetRegisterHotKeyModifiers(.hkcLaunchUrl.HotKeyModifiers, hotKeyExtFlag)
                    If LaunchUrlHotKeyCode = Keys.None AndAlso Not hotKeyCode = Keys.None Then
                        hotKey = New UI.HotKeys.HotKey(hotKeyModifier, hotKeyCode, hotKeyExtFlag, UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                        Users.CurrentUser.LaunchUrlHotKey = hotKey
                        Zalnezo.AutoComplete.HotKey.HotKeys.Add(hotKey)

                    ElseIf Not LaunchUrlHotKeyCode = Keys.None AndAlso Not hotKeyCode = Keys.None AndAlso ((Not LaunchUrlHotKeyModifier = hotKeyModifier) Or (Not LaunchUrlHotKeyCode = hotKeyCode) Or (Not LaunchUrlExtFlag = hotKeyExtFlag)) Then
                        If Not Zalnezo.AutoComplete.HotKey.HotKeys.IsHotKeyQueued(Users.CurrentUser.LaunchUrlHotKey) Then
                            Zalnezo.AutoComplete.HotKey.HotKeys.Remove(Users.CurrentUser.LaunchUrlHotKey)
                        End If
                        hotKey = New UI.HotKeys.HotKey(hotKeyModifier, hotKeyCode, hotKeyExtFlag, UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                        Users.CurrentUser.LaunchUrlHotKey = hotKey
                        Zalnezo.AutoComplete.HotKey.HotKeys.Add(hotKey)

                    ElseIf Not LaunchUrlHotKeyCode = Keys.None AndAlso hotKeyCode = Keys.None Then
                        Zalnezo.AutoComplete.HotKey.HotKeys.RemoveAndDequeue(Users.CurrentUser.LaunchUrlHotKey)
                        Users.CurrentUser.LaunchUrlHotKey = Nothing
                    End If

                    hotKeyCode = .hkcCreatePassword.Key
                    hotKeyModifier = Win32.GetRegisterHotKeyModifiers(.hkcCreatePassword.HotKeyModifiers, hotKeyExtFlag)
                    If CreatePasswordHotKeyCode = Keys.None AndAlso Not hotKeyCode = Keys.None Then
                        hotKey = New UI.HotKeys.HotKey(hotKeyModifier, hotKeyCode, hotKeyExtFlag, UI.HotKeys.HotKeyMode.CreatePassword, Nothing)
                        Users.CurrentUser.CreatePasswordHotKey = hotKey
                        Zalnezo.AutoComplete.HotKey.HotKeys.Add(hotKey)

                    ElseIf Not CreatePasswordHotKeyCode = Keys.None AndAlso Not hotKeyCode = Keys.None AndAlso ((Not CreatePasswordHotKeyModifier = hotKeyModifier) Or (Not CreatePasswordHotKeyCode = hotKeyCode) Or (Not CreatePasswordHotKeyExtFlag = hotKeyExtFlag)) Then
                        If Not Zalnezo.AutoComplete.HotKey.HotKeys.IsHotKeyQueued(Users.CurrentUser.CreatePasswordHotKey) Then
                            Zalnezo.AutoComplete.HotKey.HotKeys.Remove(Users.CurrentUser.CreatePasswordHotKey)
                        End If
                        hotKey = New UI.HotKeys.HotKey(hotKeyModifier, hotKeyCode, hotKeyExtFlag, UI.HotKeys.HotKeyMode.CreatePassword, Nothing)
                        Users.CurrentUser.CreatePasswordHotKey = hotKey
                        Zalnezo.AutoComplete.HotKey.HotKeys.Add(hotKey)

                    ElseIf Not CreatePasswordHotKeyCode = Keys.None AndAlso hotKeyCode = Keys.None Then
                        Zalnezo.AutoComplete.HotKey.HotKeys.RemoveAndDequeue(Users.CurrentUser.CreatePasswordHotKey)
                        Users.CurrentUser.CreatePasswordHotKey = Nothing
                    End If
                End If

                ' Configure security settings
                If Not Users.CurrentUser Is Nothing Then
                    ' Both intervals come from the IntervalItem the combo has selected, the same
                    ' items the load phase picked with GetItemByInterval.
                    Users.CurrentUser.WipeKeyIVTimerInterval = DirectCast(.comWipeKeyIVInterval.SelectedItem, Zalnezo.Marshal.WipeKeyIVInterval.IntervalItem).Interval
                    Users.CurrentUser.WipeKeyIVOnLockWorkstation = .chkLockApplicationOnCompterLock.Checked
                    Users.CurrentUser.ClearClipboardInterval = DirectCast(.comClearClipboardInterval.SelectedItem, Zalnezo.Marshal.WipeKeyIVInterval.IntervalItem).Interval
                    Users.CurrentUser.RequireAuthenticationAutoComplete = .chkRequireAuthenticationAutoComplete.Checked
                    Users.CurrentUser.RequireAuthenticationRestore = .chkRequireAuthenticationRestore.Checked
                    Users.CurrentUser.RequireAuthenticationUnmaskSensitiveFields = .chkRequireAuthenticationUnmaskSensitiveFields.Checked
                    ' The old timer is disposed before a new one is made, so at most one wipe
                    ' timer per user is left pending from this dialog. The new Threading.Timer
                    ' fires once, after WipeKeyIVTimerInterval milliseconds, because the period is
                    ' Timeout.Infinite; it calls Security.WipeKeyIV with the user as state. A
                    ' negative interval starts no timer, 0 fires at once, and the default of
                    ' 1,800,000 fires after 30 minutes.
                    If Not Users.CurrentUser.WipeKeyIVTimer Is Nothing Then
                        Users.CurrentUser.WipeKeyIVTimer.Dispose()
                    End If
                    If Users.CurrentUser.WipeKeyIVTimerInterval >= 0 Then
                        Users.CurrentUser.WipeKeyIVTimer = New Threading.Timer(AddressOf Zalnezo.Marshal.Security.WipeKeyIV, Users.CurrentUser, Users.CurrentUser.WipeKeyIVTimerInterval, Threading.Timeout.Infinite)
                    End If
                End If

                ' Configure backup parameters
                If File.Files.Count = 0 Then
                    ' Do nothing here; no files in memory
                Else
                    ' As in the load phase, only the parameters of File.Files(0) are written.
                    ' ExportApplicationOptions later writes whatever GetAllBackupParams returns to
                    ' the application settings file.
                    Dim backupParams As File.BackupOperations.BackupParams = File.BackupOperations.BackupParamsList.GetBackupParams(File.Files(0))
                    If Not backupParams Is Nothing Then
                        backupParams.BackupOnSave = .chkEnableBackup.Checked
                        backupParams.BackupDir = .txtBackupDir.Text
                        backupParams.PurgeBackups = .chkPurgeBackups.Checked
                        ' Same half-to-even rounding as the auto-save interval, e.g. 4.5 months is
                        ' stored as 4.
                        backupParams.MonthsToKeep = Decimal.ToInt32(Decimal.Round(.numPurgeBackupsValue.Value))
                    End If
                End If

                ' Configure auto-complete settings
                If Not Users.CurrentUser Is Nothing Then
                    ' Delays are rounded and narrowed to Integer the same way; the control range
                    ' bounds the result.
                    Users.CurrentUser.AutoCompleteSmartMenuDelay = Decimal.ToInt32(Decimal.Round(.numAutoCompleteSmartMenuDelay.Value))
                    Users.CurrentUser.AutoCompleteSimpleMenuDelay = Decimal.ToInt32(Decimal.Round(.numAutoCompleteSimpleMenuDelay.Value))
                    Users.CurrentUser.AutoCompleteSwitchWindows = .chkAutoCompleteSwitchWindows.Checked
                    Users.CurrentUser.AutoCompleteFillSelection = .chkAutoCompleteFillSelection.Checked
                    Users.CurrentUser.AllowMultipleUrls = .chkAllowMultipleUrls.Checked
                    Users.CurrentUser.AllowUnlimitedCustomFields = .chkAllowUnlimitedCustomFields.Checked
                End If

                ' Configure Logging
                If Not File.CurrentFile Is Nothing Then
                    ' OpenExclusive is always written for the current file. Only Logging.Enabled
                    ' is held back while the LoggingEnabled policy is set, because the checkbox
                    ' then shows the policy value rather than a user choice.
                    File.CurrentFile.OpenExclusive = .OpenFileExclusive
                    If Not Options.GroupPolicy.LoggingEnabledIsSet Then
                        File.CurrentFile.Logging.Enabled = .chkEnableLogging.Checked
                    End If
                End If

                ' Configure culture
                If Not .comCurrentCulture.SelectedItem Is Nothing AndAlso TypeOf (.comCurrentCulture.SelectedItem) Is CultureInfo Then
                    ' The TypeOf test keeps a non-CultureInfo item from reaching DirectCast.
                    ' Building from the Name with the checkbox lets the user-override setting
                    ' change independently of the culture choice.
                    Thread.CurrentThread.CurrentCulture = New CultureInfo(DirectCast(.comCurrentCulture.SelectedItem, CultureInfo).Name, .chkUseUserOverrides.Checked)
                End If

            End With

            ' Set user options last-modified time
            If Not Users.CurrentUser Is Nothing Then Users.CurrentUser.UserOptionsLastModified = Date.Now.ToFileTime

            ' Log config changes
            If Not File.CurrentFile Is Nothing Then
                ' A log entry is written only when both a current file and a user exist, and it
                ' records the options change against that user.
                If Not Users.CurrentUser Is Nothing Then File.CurrentFile.Logging.Log(Logging.LogEntryAction.ApplicationOptionsModified, Users.CurrentUser, Nothing)
            End If

            ' Set modified flag to force update
            For Each userFile As File.VaultFile In File.Files
                ' Every open vault file is flagged, not only File.CurrentFile, because settings
                ' such as backup parameters and hotkeys are not tied to the current file alone.
                userFile.Modified = True
            Next
            ' The form is disposed before OptionsChanged is raised, so handlers run with the
            ' dialog gone and read the new values from the shared state set above.
            frmOptions.Dispose()

            ' Raise OptionsChanged event
            OnOptionsChanged()

            Return True
        Else
            frmOptions.Dispose()
            Return False
        End If
    End Function

    ' Configure AutoStart option
    Public Enum AutoStartSettings
        ''' <summary>
        ''' NoAutoStart means there is no Run value; AutoStartSameFiles means the Run value lists
        ''' exactly the open files; AutoStartDifferentFiles means it lists another set or could not
        ''' be parsed; Unspecified means the Run key could not be opened. The AutoStart setter
        ''' accepts only the first two.
        ''' </summary>
        NoAutoStart
        AutoStartSameFiles
        AutoStartDifferentFiles
        Unspecified
    End Enum

    ''' <summary>
    ''' The getter parses the Run value that the setter writes, so the two must keep the same
    ''' quoting format. Both open and close the registry key on every call and keep no state of
    ''' their own.
    ''' </summary>
    Public Shared Property AutoStart() As AutoStartSettings
        Get
            Dim regKey As RegistryKey
            regKey = Nothing
            ' The key is opened read-only from the current user's hive. A missing key gives
            ' Nothing, which leads to Unspecified.
            regKey = Registry.CurrentUser.OpenSubKey(System.String.Concat("Software\\", _
                  "Microsoft\\", _
                  "Windows\\", _
                  "CurrentVersion\\", _
                  "Run"))
            ' return AutoStartSettings.Unspecified if Run registry key not found
            If regKey Is Nothing Then
                Return AutoStartSettings.Unspecified
            Else ' else read the startup value
                Dim value As String
                ' CStr of Nothing is Nothing, so a missing value falls into the NoAutoStart branch
                ' below.
                value = CStr(regKey.GetValue("Regex Password Vault 5"))
                ' return AutoStartSettings.NoAutoStart if Password Vault startup key not found
                If value Is Nothing Then
                    regKey.Close()
                    Return AutoStartSettings.NoAutoStart
                Else ' else check for all files which should be opened at startup 
                    If Not regKey Is Nothing Then regKey.Close()
                    Try
                        ' Get an array of autostart values
                        Dim autoStartValues() As String = value.Split(CChar(""""))
                        ' Loop through autostart values for all current files; if all files exist within the autostart values, return AutoStartSettings.AutoStartSameFiles; otherwise return AutoStartSettings.AutoStartDifferentFiles
                        If File.Files.Count = (autoStartValues.Count - 1) \ 2 - 1 Then
                            For Each Item As File.VaultFile In File.Files
                                Dim found As Boolean = False

                                ' File paths sit at odd indices from 3 upward, and stopping at the
                                ' upper bound minus one skips the trailing /m piece; in the
                                ' seven-item example i takes 3 and 5. The comparison ignores case
                                ' under the invariant culture, so paths that differ only in letter
                                ' case match.
                                For i As Integer = 3 To autoStartValues.GetUpperBound(0) - 1 Step 2
                                    If String.Compare(Item.Path, autoStartValues(i), StringComparison.InvariantCultureIgnoreCase) = 0 Then
                                        found = True
                                        Exit For
                                    End If
                                Next

                                ' A single open file missing from the Run value is enough for
                                ' DifferentFiles. Since the counts were already equal, finding
                                ' every open file means the same set, unless the Run value names
                                ' one file twice.
                                If Not found Then
                                    Return AutoStartSettings.AutoStartDifferentFiles
                                End If
                            Next

                            ' Reached when the counts match and every open file was found. With no
                            ' files open the For Each never runs, so an empty Run list matches.
                            Return AutoStartSettings.AutoStartSameFiles
                        Else
                            Return AutoStartSettings.AutoStartDifferentFiles

                        End If
                    Catch ex As Exception
                        ' Any parse failure is reported as a different file set, which the dialog
                        ' shows as an indeterminate checkbox that it never writes back.
                        Return AutoStartSettings.AutoStartDifferentFiles
                    End Try
                End If
            End If
        End Get

        Set(ByVal value As AutoStartSettings)
            Dim regKey As RegistryKey
            Dim sb As Text.StringBuilder
            ' Only NoAutoStart and AutoStartSameFiles are accepted; any other value throws
            ' InvalidOperationException before the registry is touched.
            Select Case value
                Case AutoStartSettings.NoAutoStart
                    ' remove the autostart key
                    regKey = Nothing
                    Try
                        regKey = Registry.CurrentUser.OpenSubKey(System.String.Concat("Software\\", _
                              "Microsoft\\", _
                              "Windows\\", _
                              "CurrentVersion\\", _
                              "Run"), True)
                        ' DeleteValue with False does not throw when the value is already absent.
                        ' If the Run key cannot be opened, regKey is Nothing, and the exception
                        ' that follows is swallowed by the empty Catch, so the setter never
                        ' reports failure.
                        regKey.DeleteValue("Regex Password Vault 5", False)
                    Catch
                        ' Do nothing
                    Finally
                        If Not regKey Is Nothing Then regKey.Close()
                    End Try
                Case AutoStartSettings.AutoStartSameFiles
                    ' add autostart key
                    regKey = Nothing
                    sb = New Text.StringBuilder
                    Try
                        regKey = Registry.CurrentUser.OpenSubKey(System.String.Concat("Software\\", _
                              "Microsoft\\", _
                              "Windows\\", _
                              "CurrentVersion\\", _
                              "Run"), True)
                        ' Build autostart key value
                        With sb
                            ' Builds exactly the layout the getter parses: the quoted executable
                            ' path, then each open file path quoted after a space, then " /m".
                            ' With files a and b the value is "app" "a" "b" /m, and the getter
                            ' splits it into seven pieces with paths at indices 3 and 5.
                            .Append("""")
                            .Append(Application.ExecutablePath)
                            .Append("""")
                            For Each Item As File.VaultFile In File.Files
                                .Append(" """)
                                .Append(Item.Path)
                                .Append("""")
                            Next
                            .Append(" /m")
                        End With
                        ' Set the autostart key value
                        regKey.SetValue("Regex Password Vault 5", sb.ToString)
                    Catch
                        ' Do nothing
                    Finally
                        ' Closed in Finally so the writable key handle is released whether or not
                        ' SetValue succeeded.
                        If Not regKey Is Nothing Then regKey.Close()
                    End Try
                Case Else
                    ' Reached for AutoStartDifferentFiles and Unspecified, which describe states
                    ' that can be read but not written.
                    Throw New InvalidOperationException
            End Select
        End Set
    End Property

#Region " Options Classes "
    ' Default options
    Public Class DefaultOptions
        ''' <summary>
        ''' Each field is initialised once, when DefaultOptions is first used, so the two folder
        ''' defaults reflect the special folders as they were at that moment.
        ''' </summary>
        Public Shared ReadOnly AddIconInitialDirectory As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
        Public Shared ReadOnly AllowMultipleUrls As Boolean = False
        Public Shared ReadOnly AllowUnlimitedCustomFields As Boolean = False
        Public Shared ReadOnly AutoCompleteFillSelection As Boolean = True
        Public Shared ReadOnly AutoCompleteListenerPort As Integer = 59854
        Public Shared ReadOnly AutoCompleteSimpleMenuDelay As Integer = 3
        Public Shared ReadOnly AutoCompleteSmartMenuDelay As Integer = 1
        Public Shared ReadOnly AutoCompleteSwitchWindows As Boolean = True
        ''' <summary>
        ''' Also the fallback the dialog shows when a stored auto-save interval is outside its
        ''' numeric control's range.
        ''' </summary>
        Public Shared ReadOnly AutoSaveInterval As Integer = 10
        Public Shared ReadOnly BackupDir As String = String.Empty
        ''' <summary>
        ''' Also the fallback for an out-of-range MonthsToKeep in the dialog.
        ''' </summary>
        Public Shared ReadOnly BackupMonthsToKeep As Integer = 3
        Public Shared ReadOnly BackupOnSave As Boolean = True
        Public Shared ReadOnly BackupPurgeBackups As Boolean = True
        Public Shared ReadOnly CheckForUpdates As Boolean = True
        Public Shared ReadOnly ChromeInterfacePort As Integer = 38465
        Public Shared ReadOnly ClearClipboardInterval As Integer = -1
        Public Shared ReadOnly DownloadFavicons As Boolean = True
        Public Shared ReadOnly DownloadUpdates As Boolean = False
        Public Shared ReadOnly InitialDirectory As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        Public Shared ReadOnly LoggingEnabled As Boolean = False
        Public Shared ReadOnly MaskSensitiveFields As Boolean = True
        Public Shared ReadOnly MinimizeToNotificationArea As Boolean = True
        Public Shared ReadOnly MRUFile As String = String.Empty
        Public Shared ReadOnly OpenVaultFileExclusive As Boolean = True
        Public Shared ReadOnly PasswordGeneratorPasswordLength As Integer = 8
        Public Shared ReadOnly PasswordGeneratorMinimumUppercaseLetters As Integer = 0
        Public Shared ReadOnly PasswordGeneratorMinimumLowercaseLetters As Integer = 0
        Public Shared ReadOnly PasswordGeneratorMinimumNumbers As Integer = 0
        Public Shared ReadOnly PasswordGeneratorMinimumSpecialCharacters As Integer = 0
        Public Shared ReadOnly PasswordGeneratorMinimumCustomCharacters As Integer = -1
        Public Shared ReadOnly PasswordGeneratorCustomCharacters As String = String.Empty
        Public Shared ReadOnly PasswordVaultHelperPort As Integer = 42561
        Public Shared ReadOnly RequireAuthenticationAutoComplete As Boolean = False
        Public Shared ReadOnly RequireAuthenticationRestore As Boolean = True
        Public Shared ReadOnly RequireAuthenticationUnmaskSensitiveFields As Boolean = True
        Public Shared ReadOnly ShowSystemTrayIconNotification As Boolean = True
        Public Shared ReadOnly SimpleAutoCompleteKeystrokeMode As Zalnezo.AutoComplete.SimpleAutoComplete.AutoCompleteKeystrokeMode = Zalnezo.AutoComplete.SimpleAutoComplete.AutoCompleteKeystrokeMode.SendKeysWait
        Public Shared ReadOnly SortKey As UI.Sorting.SortKey = UI.Sorting.SortKey.DescriptionAscending
        Public Shared ReadOnly Theme As UI.Theming.Theme = UI.Theming.Theme.Silver
        Public Shared ReadOnly UpdateSite As String = "http://updates.example/update/v5/update.xml"
        Public Shared ReadOnly UseUserOverride As Boolean = True
        Public Shared ReadOnly WipeKeyIVOnLockWorkstation As Boolean = True
        ''' <summary>
        ''' 30 * 60 * 1000 = 1,800,000 milliseconds, i.e. 30 minutes; the dialog passes this
        ''' interval as the wipe timer's due time in milliseconds.
        ''' </summary>
        Public Shared ReadOnly WipeKeyIVTimerInterval As Integer = 30 * 60 * 1000
        ' AutoComplete Options
        Public Shared ReadOnly GlobalPasswordAutoHotKeyModifiers As Win32.RegisterHotKeyModifier = Win32.RegisterHotKeyModifier.Control Or Win32.RegisterHotKeyModifier.Shift
        ''' <summary>
        ''' The four default hotkeys share Control Or Shift and differ only in their key (A, M, Z,
        ''' P), so they do not collide with each other.
        ''' </summary>
        Public Shared ReadOnly GlobalPasswordAutoHotKeyCode As Keys = Keys.A
        Public Shared ReadOnly GlobalPasswordManualHotKeyModifiers As Win32.RegisterHotKeyModifier = Win32.RegisterHotKeyModifier.Control Or Win32.RegisterHotKeyModifier.Shift
        Public Shared ReadOnly GlobalPasswordManualHotKeyCode As Keys = Keys.M
        Public Shared ReadOnly LaunchUrlHotKeyModifiers As Win32.RegisterHotKeyModifier = Win32.RegisterHotKeyModifier.Control Or Win32.RegisterHotKeyModifier.Shift
        Public Shared ReadOnly LaunchUrlHotKeyCode As Keys = Keys.Z
        Public Shared ReadOnly CreatePasswordHotKeyModifiers As Win32.RegisterHotKeyModifier = Win32.RegisterHotKeyModifier.Control Or Win32.RegisterHotKeyModifier.Shift
        Public Shared ReadOnly CreatePasswordHotKeyCode As Keys = Keys.P
    End Class
#End Region

#Region " Option File Paths "
    ' Configure paths to option files
    Public Class GlobalOptionFilePath
        ''' <summary>
        ''' Machine-wide settings file under the common application data folder, inside a vendor
        ''' folder and then a product folder. The path is rebuilt on each call, and
        ''' ExportApplicationOptions creates the missing folders before writing.
        ''' </summary>
        Public Shared ReadOnly Property ApplicationOptionsFile() As String
            Get
                Dim path As New System.Text.StringBuilder
                path.Append(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData))
                path.Append(System.IO.Path.DirectorySeparatorChar)
                path.Append("Regex Software")
                path.Append(System.IO.Path.DirectorySeparatorChar)
                path.Append("Password Vault 5")
                path.Append(System.IO.Path.DirectorySeparatorChar)
                path.Append("AppSettings.xml")
                Return path.ToString
            End Get
        End Property
        ''' <summary>
        ''' Removes the product folder recursively, including the settings file and anything else
        ''' inside it, then tries the vendor folder without recursion. Directory.Delete without the
        ''' recursive flag fails on a non-empty folder, so the vendor folder is removed only when
        ''' nothing else is left in it. Every error is swallowed.
        ''' </summary>
        Public Shared Sub DeleteApplicationOptionsFile()
            Try
                Dim frameworkPath As String
                Dim zalnezoAppPath As String

                frameworkPath = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "Regex Software")
                zalnezoAppPath = System.IO.Path.Combine(frameworkPath, "Password Vault 5")

                If System.IO.Directory.Exists(zalnezoAppPath) Then
                    System.IO.Directory.Delete(zalnezoAppPath, True)
                End If

                If System.IO.Directory.Exists(frameworkPath) Then
                    System.IO.Directory.Delete(frameworkPath)
                End If
            Catch
                ' do nothing
            End Try
        End Sub
        ''' <summary>
        ''' Per-user counterpart of ApplicationOptionsFile: the same vendor and product folders
        ''' under local application data, with a different file name.
        ''' </summary>
        Public Shared ReadOnly Property UserOptionsFile() As String
            Get
                Dim path As New System.Text.StringBuilder
                path.Append(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData))
                path.Append(System.IO.Path.DirectorySeparatorChar)
                path.Append("Regex Software")
                path.Append(System.IO.Path.DirectorySeparatorChar)
                path.Append("Password Vault 5")
                path.Append(System.IO.Path.DirectorySeparatorChar)
                path.Append("UserSettings.xml")
                Return path.ToString
            End Get
        End Property
        ''' <summary>
        ''' Same two-step removal as DeleteApplicationOptionsFile, rooted at the local application
        ''' data folder. The vendor folder survives while the machine-wide settings or anything else
        ''' still sits in it.
        ''' </summary>
        Public Shared Sub DeleteUserOptionsFile()
            Try
                Dim frameworkPath As String
                Dim zalnezoUserPath As String

                frameworkPath = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "Regex Software")
                zalnezoUserPath = System.IO.Path.Combine(frameworkPath, "Password Vault 5")

                If System.IO.Directory.Exists(zalnezoUserPath) Then
                    System.IO.Directory.Delete(zalnezoUserPath, True)
                End If

                If System.IO.Directory.Exists(frameworkPath) Then
                    System.IO.Directory.Delete(frameworkPath)
                End If
            Catch
                ' do nothing
            End Try
        End Sub
    End Class
#End Region

#Region " Application Options "
    ''' <summary>
    ''' Settings shared by every user of the machine. The three ports and the keystroke mode are
    ''' read-only to callers and set only by ImportApplicationOptions. The same file also carries
    ''' all backup parameters and the trial flag, whose state lives in BackupParamsList and Version.
    ''' </summary>
    Public Class ApplicationOptions

        ' AutoComplete Listener Port
        Private Shared _AutoCompleteListenerPort As Integer
        Public Shared ReadOnly Property AutoCompleteListenerPort() As Integer
            Get
                ' Holds 0 until ImportApplicationOptions runs, since that method is the only place
                ' that assigns it, and it sets the default first.
                Return _AutoCompleteListenerPort
            End Get
        End Property

        ' Chrome Interface Port
        Private Shared m_ChromeInterfacePort As Integer
        Public Shared ReadOnly Property ChromeInterfacePort() As Integer
            Get
                Return m_ChromeInterfacePort
            End Get
        End Property

        ' Password Vault Helper Port
        Private Shared m_PasswordVaultHelperPort As Integer
        Public Shared ReadOnly Property PasswordVaultHelperPort() As Integer
            Get
                Return m_PasswordVaultHelperPort
            End Get
        End Property

        ' Simple auto-complete keystroke mode
        Private Shared m_SimpleAutoCompleteKeystrokeMode As AutoComplete.SimpleAutoComplete.AutoCompleteKeystrokeMode
        Public Shared ReadOnly Property SimpleAutoCompleteKeystrokeMode() As AutoComplete.SimpleAutoComplete.AutoCompleteKeystrokeMode
            Get
                Return m_SimpleAutoCompleteKeystrokeMode
            End Get
        End Property

        ' Export Application Options
        Public Shared Function ExportApplicationOptions() As Boolean
            ' With options off nothing is written and True is returned, so callers cannot
            ' distinguish this from a successful save.
            If Not UseOptions Then Return True

            Dim writer As XmlWriter = Nothing
            Dim settings As New XmlWriterSettings()

            Try
                ' GetDirectoryName of the file path gives the product folder, and CreateDirectory
                ' also creates the vendor folder above it if needed.
                If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(GlobalOptionFilePath.ApplicationOptionsFile)) Then
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(GlobalOptionFilePath.ApplicationOptionsFile))
                End If

                ' CloseOutput makes writer.Close in Finally close the file as well. Indent matters
                ' to the import loops: after each ReadElementContentAs call the reader rests on
                ' the whitespace node that follows the element, so the loop's next Read reaches
                ' the next sibling element.
                With settings
                    .CloseOutput = True
                    .Encoding = Encoding.UTF8
                    .Indent = True
                End With

                ' Create the writer
                writer = XmlWriter.Create(GlobalOptionFilePath.ApplicationOptionsFile, settings)
                With writer
                    ' Write document start
                    .WriteStartDocument()

                    ' Write options start
                    .WriteStartElement("options")

                    ' Add version attribute
                    .WriteAttributeString("version", Version.CurrentVersion.ToString)

                    ' Backup parameters ----------------------

                    ' Write backup parameters start
                    .WriteStartElement("BackupParams")

                    ' Loop through bkup params writing each bkup param to the xml file
                    Dim param As File.BackupOperations.BackupParams
                    ' One Backup element per entry, each with five child elements. The import
                    ' matches children by name, so their order here is not required, but FilePath
                    ' must be non-empty for an entry to be read back.
                    For Each param In File.BackupOperations.BackupParamsList.GetAllBackupParams
                        ' Write the backup object start
                        .WriteStartElement("Backup")

                        ' Write the FilePath
                        .WriteStartElement("FilePath")
                        .WriteValue(param.FilePath)
                        .WriteEndElement()

                        ' Write the BackupOnSave flag
                        .WriteStartElement("BackupOnSave")
                        ' WriteValue of a Boolean or Integer writes XML schema text (true/false
                        ' and plain digits), which ReadElementContentAsBoolean and
                        ' ReadElementContentAsInt read back.
                        .WriteValue(param.BackupOnSave)
                        .WriteEndElement()

                        ' Write the BackupDir
                        .WriteStartElement("BackupDir")
                        .WriteValue(param.BackupDir)
                        .WriteEndElement()

                        ' Write the PurgeBackups flag
                        .WriteStartElement("PurgeBackups")
                        .WriteValue(param.PurgeBackups)
                        .WriteEndElement()

                        ' Write the MonthsToKeep
                        .WriteStartElement("MonthsToKeep")
                        .WriteValue(param.MonthsToKeep)
                        .WriteEndElement()

                        ' Write the backup object end
                        .WriteEndElement()
                    Next

                    ' Write the backup params end tag
                    .WriteEndElement()

                    ' -----------------------------------------

                    ' Write AutoCompleteListener Port
                    .WriteStartElement("AutoCompleteListenerPort")
                    ' The ports are written as text, and the import parses them with the invariant
                    ' culture and keeps the default for any text it cannot parse.
                    .WriteValue(ApplicationOptions.AutoCompleteListenerPort.ToString)
                    .WriteEndElement()

                    ' Write chrome interface port
                    .WriteStartElement("ChromeInterfacePort")
                    .WriteValue(ApplicationOptions.ChromeInterfacePort.ToString)
                    .WriteEndElement()

                    ' Write password vault helper port
                    .WriteStartElement("PasswordVaultHelperPort")
                    .WriteValue(ApplicationOptions.PasswordVaultHelperPort.ToString(CultureInfo.InvariantCulture))
                    .WriteEndElement()

                    ' Write simple auto-complete keystroke mode
                    .WriteStartElement("SimpleAutoCompleteKeystrokeMode")
                    ' The enum is written by name, and the import parses it back ignoring case.
                    .WriteValue(ApplicationOptions.SimpleAutoCompleteKeystrokeMode.ToString)
                    .WriteEndElement()

                    ' Write trial flag
                    .WriteStartElement("Trial")
                    ' The trial flag is written from Version.TrialMode and read straight back into
                    ' it on import, so it persists between runs through this file.
                    .WriteValue(Version.TrialMode)
                    .WriteEndElement()

                    ' Write options end tag
                    .WriteEndElement()

                    ' Write out the document end
                    .WriteEndDocument()
                End With

                Return True
            Catch ex As Exception
                ' Any exception, such as no write access to the common application data folder,
                ' becomes False; Finally still closes the writer.
                Return False
            Finally
                If Not writer Is Nothing Then
                    writer.Close()
                End If
            End Try

        End Function

        ' Import ApplicationOptions
        Public Shared Function ImportApplicationOptions() As Boolean
            ' Resets the four shared fields to DefaultOptions before anything else, so a missing
            ' or unreadable file leaves the defaults in place and returns False. Backup entries
            ' are appended to BackupParamsList as they are read; this method does not clear that
            ' list first.
            Dim reader As XmlReader = Nothing
            Dim settings As New XmlReaderSettings()

            With settings
                ' Closing the reader in Finally also closes the file it opened.
                .CloseInput = True
            End With

            ' set defaults
            _AutoCompleteListenerPort = Options.DefaultOptions.AutoCompleteListenerPort
            m_ChromeInterfacePort = Options.DefaultOptions.ChromeInterfacePort
            m_PasswordVaultHelperPort = Options.DefaultOptions.PasswordVaultHelperPort
            m_SimpleAutoCompleteKeystrokeMode = Options.DefaultOptions.SimpleAutoCompleteKeystrokeMode

            ' The defaults are set before this test, so even with options turned off the ports
            ' never stay at 0 after a call.
            If Not UseOptions Then Return True

            Try
                ' A missing or unreadable file raises an exception, here or at the first Read. The
                ' outer Catch turns it into False, with the defaults already set.
                reader = XmlReader.Create(GlobalOptionFilePath.ApplicationOptionsFile, settings)
                With reader
                    ' Loop through xml
                    Do While .Read
                        ' Continue if the node is an element
                        If .NodeType = XmlNodeType.Element Then
                            ' Determine the element name and take the appropriate action
                            Select Case .Name.ToLowerInvariant
                                ' Configure backup params
                                Case "backupparams"
                                    Dim params As XmlReader = Nothing

                                    Try
                                        ' ReadSubtree gives a reader confined to BackupParams.
                                        ' Closing it in Finally moves the outer reader to that
                                        ' element's end tag, so the outer loop carries on with the
                                        ' next top-level element even after an error inside.
                                        params = .ReadSubtree

                                        ' Loop through the backup params
                                        Do While params.Read
                                            ' Continue if the node is an element
                                            If params.NodeType = XmlNodeType.Element Then
                                                ' Determine the element name and take the appropriate action
                                                Select Case params.Name.ToLowerInvariant
                                                    ' Set bkup object
                                                    Case "backup"
                                                        ' filePath and backupDir are reset for each Backup
                                                        ' by their initialisers. The three others have none,
                                                        ' and a VB local declared inside a loop keeps its
                                                        ' value between passes, so a field missing from one
                                                        ' entry takes the previous entry's value; only the
                                                        ' first entry falls back to False or 0.
                                                        Dim param As XmlReader = Nothing
                                                        Dim filePath As String = Nothing
                                                        Dim backupOnSave As Boolean
                                                        Dim backupDir As String = String.Empty
                                                        Dim purgeBackups As Boolean
                                                        Dim monthsToKeep As Integer

                                                        Try
                                                            ' Same subtree pattern one level down. An exception
                                                            ' in one Backup is caught here, and closing param
                                                            ' moves params past that entry, so the next Backup
                                                            ' is still read.
                                                            param = params.ReadSubtree
                                                            With param
                                                                ' Loop through the bkup object
                                                                Do While .Read
                                                                    ' Continue if the node is an element
                                                                    If .NodeType = XmlNodeType.Element Then
                                                                        ' Determine the element name and take the appropriate action
                                                                        Select Case .Name.ToLowerInvariant
                                                                            ' Set FilePath
                                                                            Case "filepath"
                                                                                filePath = .ReadElementContentAsString()
                                                                                ' Set BackupOnSave flag
                                                                            Case "backuponsave"
                                                                                backupOnSave = .ReadElementContentAsBoolean()
                                                                                ' Set BackupDir
                                                                            Case "backupdir"
                                                                                backupDir = .ReadElementContentAsString()
                                                                                ' Set PurgeBackups flag
                                                                            Case "purgebackups"
                                                                                purgeBackups = .ReadElementContentAsBoolean()
                                                                                ' Set MonthsToKeep
                                                                            Case "monthstokeep"
                                                                                monthsToKeep = .ReadElementContentAsInt()
                                                                        End Select
                                                                    End If
                                                                Loop
                                                            End With

                                                            ' Add the params to the list if filepath is not null
                                                            If Not String.IsNullOrEmpty(filePath) Then
                                                                ' Entries whose FilePath is missing or empty are
                                                                ' dropped; every other entry is passed to Add with
                                                                ' whatever the five fields hold at this point.
                                                                File.BackupOperations.BackupParamsList.Add(filePath, backupOnSave, backupDir, purgeBackups, monthsToKeep)
                                                            End If
                                                        Catch ex As Exception
                                                            ' Do nothing here
                                                        Finally
                                                            If Not param Is Nothing Then
                                                                param.Close()
                                                            End If
                                                        End Try
                                                End Select
                                            End If
                                        Loop
                                    Catch ex As Exception
                                        ' Do nothing here
                                    Finally
                                        If Not params Is Nothing Then
                                            params.Close()
                                        End If
                                    End Try

                                    ' AutoCompleteListener Port
                                Case "autocompletelistenerport"
                                    ' Read moves from the start tag to its content, and only a
                                    ' text node is parsed, so an empty element keeps the default.
                                    ' Text that fails to parse, e.g. "abc" or a number beyond
                                    ' Integer range, is swallowed and the default stays.
                                    .Read()
                                    If .NodeType = XmlNodeType.Text Then
                                        Try
                                            _AutoCompleteListenerPort = Integer.Parse(.Value, CultureInfo.InvariantCulture)
                                        Catch ex As Exception
                                            ' Do nothing here
                                        End Try
                                    End If

                                    ' Chrome Interface Port
                                Case "chromeinterfaceport"
                                    .Read()
                                    If .NodeType = XmlNodeType.Text Then
                                        Try
                                            m_ChromeInterfacePort = Integer.Parse(.Value, CultureInfo.InvariantCulture)
                                        Catch ex As Exception
                                            ' Do nothing here
                                        End Try
                                    End If

                                    ' Password Vault Helper Port
                                Case "passwordvaulthelperport"
                                    .Read()
                                    If .NodeType = XmlNodeType.Text Then
                                        Try
                                            m_PasswordVaultHelperPort = Integer.Parse(.Value, CultureInfo.InvariantCulture)
                                        Catch ex As Exception
                                            ' Do nothing here
                                        End Try
                                    End If

                                    ' Simple auto-complete keystroke mode
                                Case "simpleautocompletekeystrokemode"
                                    .Read()
                                    If .NodeType = XmlNodeType.Text Then
                                        Try
                                            ' Enum.Parse with ignoreCase True accepts the name in
                                            ' any letter case, matching the ToString name the
                                            ' export writes. An unknown name throws inside the Try
                                            ' and keeps the default mode.
                                            m_SimpleAutoCompleteKeystrokeMode = CType([Enum].Parse(GetType(AutoComplete.SimpleAutoComplete.AutoCompleteKeystrokeMode), .Value, True), AutoComplete.SimpleAutoComplete.AutoCompleteKeystrokeMode)
                                        Catch ex As Exception
                                            ' Do nothing here
                                        End Try
                                    End If

                                    ' Get trial flag
                                Case "trial"
                                    ' This value has no Try of its own. Text that is not a Boolean
                                    ' throws to the outer Catch, which ends the import with False;
                                    ' values read earlier stay set, and later elements are not
                                    ' read.
                                    Version.TrialMode = .ReadElementContentAsBoolean
                            End Select

                        End If
                    Loop
                End With

                Return True
            Catch ex As Exception
                Return False
            Finally
                If Not reader Is Nothing Then
                    reader.Close()
                End If
            End Try

        End Function

    End Class
#End Region

#Region " User Options "
    ''' <summary>
    ''' Per-user settings kept in shared fields. Its import and export also carry state that lives
    ''' elsewhere: the thread culture, MfuFiles, UI.Theming and UI.Fonts, plus the
    ''' MainWindowPlacement field kept here.
    ''' </summary>
    Public Class UserOptions
        ' AddIconInitialDirectory ( Initial Directory for add icon browser dialog )
        Private Shared m_AddIconInitialDirectory As String
        Public Shared Property AddIconInitialDirectory() As String
            Get
                ' Setting Nothing or an empty string makes the getter return the default Pictures
                ' folder again, so the export never writes an empty value for this element.
                If String.IsNullOrEmpty(m_AddIconInitialDirectory) Then Return Options.DefaultOptions.AddIconInitialDirectory
                Return m_AddIconInitialDirectory
            End Get
            Set(ByVal value As String)
                m_AddIconInitialDirectory = value
            End Set
        End Property

        ' AutoStart ( Property allows the user to specify whether Password Vault should automatically open when Windows starts up )
        Public Shared Property AutoStart() As Boolean
            Get
                Dim enabled As Boolean
                Return enabled
            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        ' InitialDirectory ( Initial Directory for all user-dialogs )
        Private Shared m_InitialDirectory As String
        Public Shared Property InitialDirectory() As String
            Get
                ' Same empty-means-default rule as AddIconInitialDirectory, with the Personal
                ' folder as the default.
                If String.IsNullOrEmpty(m_InitialDirectory) Then Return Options.DefaultOptions.InitialDirectory
                Return m_InitialDirectory
            End Get
            Set(ByVal value As String)
                m_InitialDirectory = value
            End Set
        End Property

        ' CheckForUpdates ( Determines whether Password Vault will check for available updates )
        Private Shared m_CheckForUpdates As Boolean
        ''' <summary>
        ''' Group policy wins on both sides: the getter returns the policy value when the AutoUpdate
        ''' value exists, and the setter then throws AccessDeniedException. The backing field keeps
        ''' the user's choice underneath. The export writes the getter's result, so while the policy
        ''' is set the file records the policy value.
        ''' </summary>
        Public Shared Property CheckForUpdates() As Boolean
            Get
                If Options.GroupPolicy.AutoUpdateIsSet Then
                    Return Options.GroupPolicy.AutoUpdateGetValue
                End If

                Return m_CheckForUpdates
            End Get
            Set(ByVal value As Boolean)
                If Options.GroupPolicy.AutoUpdateIsSet Then
                    Throw New GroupPolicy.AccessDeniedException
                Else
                    m_CheckForUpdates = value
                End If
            End Set
        End Property

        ' DownloadUpdates ( Determines whether Password Vault will automatically download updates )
        Private Shared m_DownloadUpdates As Boolean
        ''' <summary>
        ''' While the policy is set this returns the same AutoUpdate value as CheckForUpdates, since
        ''' one policy entry governs both settings.
        ''' </summary>
        Public Shared Property DownloadUpdates() As Boolean
            Get
                If Options.GroupPolicy.AutoUpdateIsSet Then
                    Return Options.GroupPolicy.AutoUpdateGetValue
                End If

                Return m_DownloadUpdates
            End Get
            Set(ByVal value As Boolean)
                If Options.GroupPolicy.AutoUpdateIsSet Then
                    Throw New GroupPolicy.AccessDeniedException
                Else
                    m_DownloadUpdates = value
                End If
            End Set
        End Property

        ' Main window placement option
        Public Shared MainWindowPlacement As Win32.WindowPlacement

        ' ShowSystemTrayIconNotification ( Determines whether Password Vault will show the system tray notification )
        Private Shared _ShowSystemTrayIconNotification As Boolean
        Public Shared Property ShowSystemTrayIconNotification() As Boolean
            Get
                Return _ShowSystemTrayIconNotification
            End Get
            Set(ByVal value As Boolean)
                _ShowSystemTrayIconNotification = value
            End Set
        End Property

        ' Export user options
        Public Shared Function ExportUserOptions() As Boolean
            ' Writes a single options element, with a version attribute, to the per-user file.
            ' Every child is written even when it holds the default, so each setting appears in
            ' the file. Returns False on any exception, after closing the writer in Finally.
            If Not UseOptions Then Return True

            Dim writer As XmlWriter = Nothing
            Dim settings As New XmlWriterSettings()

            Try
                If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(GlobalOptionFilePath.UserOptionsFile)) Then
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(GlobalOptionFilePath.UserOptionsFile))
                End If

                With settings
                    .CloseOutput = True
                    .Encoding = Encoding.UTF8
                    .Indent = True
                End With

                ' Create the xml stream
                writer = XmlWriter.Create(GlobalOptionFilePath.UserOptionsFile, settings)

                ' Write xml 
                With writer
                    ' Write startup document tag
                    .WriteStartDocument()

                    ' Write option start tag
                    .WriteStartElement("options")

                    ' Write Version
                    .WriteAttributeString("version", Version.CurrentVersion.ToString)

                    ' Write culture
                    .WriteStartElement("Culture")

                    ' Write name of culture
                    .WriteStartElement("Name")
                    ' Only the culture name and its override flag are stored. The import rebuilds
                    ' the CultureInfo from them, as the dialog's apply phase does.
                    .WriteValue(Thread.CurrentThread.CurrentCulture.Name)
                    .WriteEndElement()

                    ' Write UseUserOverride value
                    .WriteStartElement("UseUserOverride")
                    .WriteValue(Thread.CurrentThread.CurrentCulture.UseUserOverride)
                    .WriteEndElement()

                    ' Write culture end tag
                    .WriteEndElement()

                    ' Write add icon initial directory
                    .WriteStartElement("AddIconInitialDirectory")
                    .WriteValue(AddIconInitialDirectory)
                    .WriteEndElement()

                    ' Write check for updates option
                    .WriteStartElement("CheckForUpdates")
                    .WriteValue(CheckForUpdates)
                    .WriteEndElement()

                    ' Write download updates option
                    .WriteStartElement("DownloadUpdates")
                    .WriteValue(DownloadUpdates)
                    .WriteEndElement()

                    ' Write initial directory option
                    .WriteStartElement("InitialDirectory")
                    .WriteValue(InitialDirectory)
                    .WriteEndElement()

                    ' Write WindowPlacement start tag
                    .WriteStartElement("MainWindowPlacement")

                    ' Write flags
                    .WriteStartElement("Flags")
                    ' The placement flags and show command are stored as integers and cast back to
                    ' their enums on import.
                    .WriteValue(CInt(Options.UserOptions.MainWindowPlacement.flags))
                    .WriteEndElement()

                    ' Write ShowCmd
                    .WriteStartElement("ShowCmd")
                    .WriteValue(CInt(Options.UserOptions.MainWindowPlacement.showCmd))
                    .WriteEndElement()

                    ' Write MinPosition
                    .WriteStartElement("MinPosition")
                    .WriteAttributeString("x", Options.UserOptions.MainWindowPlacement.ptMinPosition.X.ToString)
                    .WriteAttributeString("y", Options.UserOptions.MainWindowPlacement.ptMinPosition.Y.ToString)
                    .WriteEndElement()

                    ' Write MaxPosition
                    .WriteStartElement("MaxPosition")
                    .WriteAttributeString("x", Options.UserOptions.MainWindowPlacement.ptMaxPosition.X.ToString)
                    .WriteAttributeString("y", Options.UserOptions.MainWindowPlacement.ptMaxPosition.Y.ToString)
                    .WriteEndElement()

                    ' Write NormalPosition
                    .WriteStartElement("NormalPosition")
                    .WriteAttributeString("left", Options.UserOptions.MainWindowPlacement.rcNormalPosition.Left.ToString)
                    .WriteAttributeString("top", Options.UserOptions.MainWindowPlacement.rcNormalPosition.Top.ToString)
                    .WriteAttributeString("right", Options.UserOptions.MainWindowPlacement.rcNormalPosition.Right.ToString)
                    .WriteAttributeString("bottom", Options.UserOptions.MainWindowPlacement.rcNormalPosition.Bottom.ToString)
                    .WriteEndElement()

                    ' Write WindowPlacement end tag
                    .WriteEndElement()

                    ' Write MFU file info start tag
                    .WriteStartElement("MFUFiles")

                    ' Write MFU.MaxFiles start tag
                    .WriteStartElement("MaxMFUFiles")
                    .WriteValue(4)
                    .WriteEndElement()

                    ' Write MFU file info
                    Dim mfuFile As File.MfuFiles.MfuFile
                    ' Each MFUFile carries its path, access count, last access and pinned state.
                    ' GetMfuFiles decides which files are written and in what order, and the
                    ' import hands each entry with a path back to ImportMfuFile.
                    For Each mfuFile In File.MfuFiles.GetMfuFiles()
                        ' Write start mfu file tag
                        .WriteStartElement("MFUFile")

                        ' Write path
                        .WriteStartElement("FilePath")
                        .WriteValue(mfuFile.Path)
                        .WriteEndElement()

                        ' Write access count
                        .WriteStartElement("AccessCount")
                        .WriteValue(mfuFile.AccessCount)
                        .WriteEndElement()

                        ' Write Last Access
                        .WriteStartElement("LastAccess")
                        .WriteValue(mfuFile.LastAccess)
                        .WriteEndElement()

                        ' Write Pinned
                        .WriteStartElement("Pinned")
                        .WriteValue(mfuFile.Pinned)
                        .WriteEndElement()

                        ' Write end mfu file tag
                        .WriteEndElement()
                    Next

                    ' Write MFU file info end tag
                    .WriteEndElement()

                    ' Write ShowSystemTrayIconNotification
                    .WriteStartElement("ShowSystemTrayIconNotification")
                    .WriteValue(ShowSystemTrayIconNotification)
                    .WriteEndElement()

                    ' Write theme
                    .WriteStartElement("Theme")
                    ' The theme is written by enum name; the import parses it ignoring case and
                    ' keeps the current theme if parsing fails.
                    .WriteValue(UI.Theming.CurrentTheme.ToString)
                    .WriteEndElement()

                    ' Write UIFont start
                    .WriteStartElement("UIFont")

                    ' Write FontName
                    .WriteStartElement("FontName")
                    ' All three font children are always written, so the structure is fixed; with
                    ' the default font they are left empty, and the import's empty-name test
                    ' restores the default.
                    If Not UI.Fonts.IsDefaultWindowFont Then
                        .WriteValue(UI.Fonts.WindowFont.Name)
                    End If
                    .WriteEndElement()

                    ' Write PointSize
                    .WriteStartElement("FontSize")
                    If Not UI.Fonts.IsDefaultWindowFont Then
                        ' The invariant culture writes 10.5 with a dot whatever the user's locale,
                        ' matching the Single.Parse call with the invariant culture on import.
                        .WriteValue(UI.Fonts.WindowFont.SizeInPoints.ToString(CultureInfo.InvariantCulture))
                    End If
                    .WriteEndElement()

                    ' Write FontStyle
                    .WriteStartElement("FontStyle")
                    If Not UI.Fonts.IsDefaultWindowFont Then
                        ' For a combined style, ToString gives a comma-separated name such as
                        ' "Bold, Italic", which Enum.Parse on import accepts.
                        .WriteValue(UI.Fonts.WindowFont.Style.ToString)
                    End If
                    .WriteEndElement()

                    ' Write UIFont end
                    .WriteEndElement()

                    ' Write option end tag
                    .WriteEndElement()

                    ' Write the end tag
                    .WriteEndDocument()
                End With

                Return True
            Catch ex As Exception
                Return False
            Finally
                If Not writer Is Nothing Then
                    writer.Close()
                End If
            End Try
        End Function

        ' Import user options
        Public Shared Function ImportUserOptions() As Boolean
            ' The counterpart of ExportUserOptions. Loads the defaults first, then overrides them
            ' from the file. Element names match case-insensitively, and unknown elements are
            ' ignored. A value that cannot be read keeps its default. Returns False when the file
            ' cannot be opened or read.
            Dim reader As XmlReader = Nothing
            Dim settings As New XmlReaderSettings()

            With settings
                .CloseInput = True
            End With

            ' set defaults
            m_AddIconInitialDirectory = Options.DefaultOptions.AddIconInitialDirectory
            ' Only these five fields are reset. Culture, window placement, the MFU list, theme and
            ' font keep whatever they held when their elements are absent from the file.
            m_InitialDirectory = Options.DefaultOptions.InitialDirectory
            m_CheckForUpdates = Options.DefaultOptions.CheckForUpdates
            m_DownloadUpdates = Options.DefaultOptions.DownloadUpdates
            _ShowSystemTrayIconNotification = Options.DefaultOptions.ShowSystemTrayIconNotification

            If Not UseOptions Then Return True

            Try
                reader = XmlReader.Create(GlobalOptionFilePath.UserOptionsFile, settings)
                With reader
                    Do While .Read
                        If .NodeType = XmlNodeType.Element Then
                            Select Case .Name.ToLowerInvariant
                                ' Culture: the name and UseUserOverride rebuild the culture of the
                                ' current thread, as the options dialog does.
                                Case "culture"
                                    Dim cultureName As String = Nothing
                                    ' Starts at DefaultOptions.UseUserOverride (True), so a
                                    ' Culture element without that child still uses user
                                    ' overrides.
                                    Dim useUserOverride As Boolean = Options.DefaultOptions.UseUserOverride
                                    Dim culture As XmlReader = Nothing
                                    Try
                                        culture = .ReadSubtree
                                        Do While culture.Read
                                            If culture.NodeType = XmlNodeType.Element Then
                                                Select Case culture.Name.ToLowerInvariant
                                                    Case "name"
                                                        cultureName = culture.ReadElementContentAsString()
                                                    Case "useuseroverride"
                                                        useUserOverride = culture.ReadElementContentAsBoolean()
                                                End Select
                                            End If
                                        Loop
                                        If Not String.IsNullOrEmpty(cultureName) Then
                                            ' An unknown culture name makes the CultureInfo
                                            ' constructor throw; the Catch then leaves the thread
                                            ' culture unchanged.
                                            Thread.CurrentThread.CurrentCulture = New CultureInfo(cultureName, useUserOverride)
                                        End If
                                    Catch ex As Exception
                                        ' Do nothing here
                                    Finally
                                        If Not culture Is Nothing Then
                                            culture.Close()
                                        End If
                                    End Try

                                Case "addiconinitialdirectory"
                                    ' An empty element stores an empty string, which the getter
                                    ' turns back into the default Pictures folder.
                                    m_AddIconInitialDirectory = .ReadElementContentAsString()

                                Case "checkforupdates"
                                    ' The fields are set directly, so a group policy (which the
                                    ' getters obey) does not stop the import.
                                    m_CheckForUpdates = .ReadElementContentAsBoolean()

                                Case "downloadupdates"
                                    m_DownloadUpdates = .ReadElementContentAsBoolean()

                                Case "initialdirectory"
                                    m_InitialDirectory = .ReadElementContentAsString()

                                ' Window placement: positions were written with current-culture
                                ' ToString, and are read back the same way.
                                Case "mainwindowplacement"
                                    ' These five locals have no initialisers, and all five are
                                    ' combined into one WindowPlacement after the loop. If any
                                    ' attribute fails to parse, or is missing so that
                                    ' Integer.Parse receives Nothing, the Catch skips that
                                    ' assignment and the earlier MainWindowPlacement stays.
                                    Dim flags As Win32.WindowPlacementFlag
                                    Dim showCmd As Win32.ShowWindowFlag
                                    Dim minPosition As Win32.Point
                                    Dim maxPosition As Win32.Point
                                    Dim normalPosition As Win32.Rect
                                    Dim placement As XmlReader = Nothing
                                    Try
                                        placement = .ReadSubtree
                                        Do While placement.Read
                                            If placement.NodeType = XmlNodeType.Element Then
                                                Select Case placement.Name.ToLowerInvariant
                                                    Case "flags"
                                                        flags = CType(placement.ReadElementContentAsInt(), Win32.WindowPlacementFlag)
                                                    Case "showcmd"
                                                        showCmd = CType(placement.ReadElementContentAsInt(), Win32.ShowWindowFlag)
                                                    Case "minposition"
                                                        ' GetAttribute reads while the reader is still on
                                                        ' the start tag. These elements carry only
                                                        ' attributes, so the loop then moves straight on.
                                                        minPosition = New Win32.Point(Integer.Parse(placement.GetAttribute("x")), Integer.Parse(placement.GetAttribute("y")))
                                                    Case "maxposition"
                                                        maxPosition = New Win32.Point(Integer.Parse(placement.GetAttribute("x")), Integer.Parse(placement.GetAttribute("y")))
                                                    Case "normalposition"
                                                        normalPosition = New Win32.Rect(Integer.Parse(placement.GetAttribute("left")), Integer.Parse(placement.GetAttribute("top")), Integer.Parse(placement.GetAttribute("right")), Integer.Parse(placement.GetAttribute("bottom")))
                                                End Select
                                            End If
                                        Loop
                                        MainWindowPlacement = New Win32.WindowPlacement(flags, showCmd, minPosition, maxPosition, normalPosition)
                                    Catch ex As Exception
                                        ' Do nothing here
                                    Finally
                                        If Not placement Is Nothing Then
                                            placement.Close()
                                        End If
                                    End Try

                                ' MFU files: each entry is handed to the MFU list. The written
                                ' MaxMFUFiles value is not read; the list has a fixed limit.
                                Case "mfufiles"
                                    Dim mfuFiles As XmlReader = Nothing
                                    Try
                                        mfuFiles = .ReadSubtree
                                        Do While mfuFiles.Read
                                            ' Only MFUFile elements start an entry; the
                                            ' MaxMFUFiles sibling matches nothing and is passed
                                            ' over.
                                            If mfuFiles.NodeType = XmlNodeType.Element AndAlso mfuFiles.Name.ToLowerInvariant = "mfufile" Then
                                                Dim mfuFile As XmlReader = Nothing
                                                Dim filePath As String = Nothing
                                                ' accessCount, lastAccess and pinned have no
                                                ' initialisers, so within one import an entry
                                                ' lacking one of them takes the value from the entry
                                                ' before it. filePath is reset to Nothing for every
                                                ' entry.
                                                Dim accessCount As Integer
                                                Dim lastAccess As Long
                                                Dim pinned As Boolean

                                                ' A malformed entry is dropped on its own, and the
                                                ' next MFUFile entry is still read.
                                                Try
                                                    mfuFile = mfuFiles.ReadSubtree
                                                    With mfuFile
                                                        Do While .Read
                                                            If .NodeType = XmlNodeType.Element Then
                                                                Select Case .Name.ToLowerInvariant
                                                                    Case "filepath"
                                                                        filePath = .ReadElementContentAsString()
                                                                    Case "accesscount"
                                                                        accessCount = .ReadElementContentAsInt()
                                                                    Case "lastaccess"
                                                                        lastAccess = .ReadElementContentAsLong()
                                                                    Case "pinned"
                                                                        pinned = .ReadElementContentAsBoolean()
                                                                End Select
                                                            End If
                                                        Loop
                                                    End With

                                                    If Not String.IsNullOrEmpty(filePath) Then
                                                        ' Entries without a path are skipped; every other
                                                        ' entry is passed on with the four values collected
                                                        ' above.
                                                        File.MfuFiles.ImportMfuFile(filePath, accessCount, lastAccess, pinned)
                                                    End If
                                                Catch ex As Exception
                                                    ' Do nothing here
                                                Finally
                                                    If Not mfuFile Is Nothing Then
                                                        mfuFile.Close()
                                                    End If
                                                End Try
                                            End If
                                        Loop
                                    Catch ex As Exception
                                        ' Do nothing here
                                    Finally
                                        If Not mfuFiles Is Nothing Then
                                            mfuFiles.Close()
                                        End If
                                    End Try

                                Case "showsystemtrayiconnotification"
                                    ' Text that is not a Boolean throws to the outer Catch and
                                    ' ends the import with False, so the Theme and UIFont elements
                                    ' written after this one are not read.
                                    _ShowSystemTrayIconNotification = .ReadElementContentAsBoolean()

                                Case "theme"
                                    Try
                                        ' The theme is assigned straight to
                                        ' UI.Theming.CurrentTheme. An unknown name throws inside
                                        ' the local Try, and the current theme is kept.
                                        UI.Theming.CurrentTheme = CType([Enum].Parse(GetType(UI.Theming.Theme), .ReadElementContentAsString(), True), UI.Theming.Theme)
                                    Catch ex As Exception
                                        ' Do nothing here
                                    End Try

                                ' UI font: an empty FontName marks the default window font.
                                Case "uifont"
                                    Dim nameText As String = String.Empty
                                    Dim sizeText As String = String.Empty
                                    Dim styleText As String = String.Empty
                                    Dim uiFont As XmlReader = Nothing
                                    Try
                                        uiFont = .ReadSubtree
                                        Do While uiFont.Read
                                            If uiFont.NodeType = XmlNodeType.Element Then
                                                Select Case uiFont.Name.ToLowerInvariant
                                                    Case "fontname"
                                                        nameText = uiFont.ReadElementContentAsString()
                                                    Case "fontsize"
                                                        sizeText = uiFont.ReadElementContentAsString()
                                                    Case "fontstyle"
                                                        styleText = uiFont.ReadElementContentAsString()
                                                End Select
                                            End If
                                        Loop
                                        If String.IsNullOrEmpty(nameText) Then
                                            UI.Fonts.WindowFont = Nothing
                                        Else
                                            ' The size is parsed with the invariant culture to
                                            ' match the export, and FontStyle names such as "Bold,
                                            ' Italic" go through Enum.Parse. Empty or invalid size
                                            ' or style text throws, and the Catch keeps the
                                            ' current window font.
                                            UI.Fonts.WindowFont = New Font(nameText, Single.Parse(sizeText, CultureInfo.InvariantCulture), CType([Enum].Parse(GetType(FontStyle), styleText, True), FontStyle), GraphicsUnit.Point)
                                        End If
                                    Catch ex As Exception
                                        ' Do nothing here
                                    Finally
                                        If Not uiFont Is Nothing Then
                                            uiFont.Close()
                                        End If
                                    End Try
                            End Select
                        End If
                    Loop
                End With

                Return True
            Catch ex As Exception
                Return False
            Finally
                If Not reader Is Nothing Then
                    reader.Close()
                End If
            End Try
        End Function

    End Class
#End Region

#Region " Group Policy "
    ''' <summary>
    ''' Reads machine-wide policy values from one subkey under Registry.LocalMachine, opened
    ''' read-only. Each policy has two methods: IsSet reports whether the value exists at all, and
    ''' GetValue returns it. GetValue throws PolicyNotSetException when the key or value is missing
    ''' or the value is not a DWORD. The callers in this class test IsSet before calling GetValue.
    ''' </summary>
    Public Class GroupPolicy
        ''' <summary>
        ''' Used only with Registry.LocalMachine, so a per-user key of the same name is never read.
        ''' </summary>
        Private Const GroupPolicySubKey As String = "SOFTWARE\\Regex Software\\Password Vault 5\\Group Policy"

#Region " AllowViewLog "

        ''' <summary>
        ''' Thrown by the UserOptions.CheckForUpdates and DownloadUpdates setters while the
        ''' AutoUpdate policy value exists.
        ''' </summary>
        Public Class AccessDeniedException
            Inherits Exception

            Public Sub New()
                MyBase.New("This option may not be set by the user because group policy has been set.")
            End Sub

            Public Sub New(ByVal message As String)
                MyBase.New(message)
            End Sub

            Public Sub New(ByVal message As String, ByVal inner As Exception)
                MyBase.New(message, inner)
            End Sub

            ''' <summary>
            ''' Serialization constructor, letting the exception be rebuilt from serialized data as
            ''' the base Exception allows.
            ''' </summary>
            Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub

        End Class

        ''' <summary>
        ''' Thrown by every GetValue method in GroupPolicy when the policy key is absent, the named
        ''' value is absent or its registry kind is not DWORD.
        ''' </summary>
        Public Class PolicyNotSetException
            Inherits Exception

            Public Sub New()
                MyBase.New("Group policy is not set for this option.")
            End Sub

            Public Sub New(ByVal message As String)
                MyBase.New(message)
            End Sub

            Public Sub New(ByVal message As String, ByVal inner As Exception)
                MyBase.New(message, inner)
            End Sub

            Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub

        End Class

        ''' <summary>
        ''' Any nonzero DWORD means True, e.g. 1 or 5 allow viewing and 0 denies it. The key is
        ''' closed in Finally on both the return path and the throw path.
        ''' </summary>
        Public Shared Function AllowViewLogGetValue() As Boolean
            Dim regKey As RegistryKey = Nothing
            Dim oKeyValue As Object = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Throw New PolicyNotSetException()

                oKeyValue = regKey.GetValue("AllowViewLog")
                ' The kind check runs after GetValue, so a string or binary value with this name
                ' counts as not set here. AllowViewLogIsSet tests existence only and would still
                ' return True for such a value.
                If oKeyValue Is Nothing OrElse regKey.GetValueKind("AllowViewLog") <> RegistryValueKind.DWord Then Throw New PolicyNotSetException()

                If CInt(oKeyValue) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Returns True for a value of any registry kind; only existence is checked. A missing
        ''' policy key returns False instead of throwing.
        ''' </summary>
        Public Shared Function AllowViewLogIsSet() As Boolean
            Dim regKey As RegistryKey = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Return False

                Return (Not (regKey.GetValue("AllowViewLog") Is Nothing))
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function

#End Region

#Region " AutoUpdate "
        ''' <summary>
        ''' Same rule as AllowViewLogGetValue: nonzero means True. The one AutoUpdate value controls
        ''' both the update check and the download setting.
        ''' </summary>
        Public Shared Function AutoUpdateGetValue() As Boolean
            Dim regKey As RegistryKey = Nothing
            Dim oKeyValue As Object = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Throw New PolicyNotSetException()

                oKeyValue = regKey.GetValue("AutoUpdate")
                If oKeyValue Is Nothing OrElse regKey.GetValueKind("AutoUpdate") <> RegistryValueKind.DWord Then Throw New PolicyNotSetException()

                If CInt(oKeyValue) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function

        ''' <summary>
        ''' When this returns True, the dialog locks both update checkboxes and the UserOptions
        ''' update setters throw.
        ''' </summary>
        Public Shared Function AutoUpdateIsSet() As Boolean
            Dim regKey As RegistryKey = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Return False

                Return (Not (regKey.GetValue("AutoUpdate") Is Nothing))
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function

#End Region

#Region " LoggingEnabled "

        ''' <summary>
        ''' Nonzero means logging is forced on, 0 forces it off; the dialog shows that value in the
        ''' locked checkbox.
        ''' </summary>
        Public Shared Function LoggingEnabledGetValue() As Boolean
            Dim regKey As RegistryKey = Nothing
            Dim oKeyValue As Object = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Throw New PolicyNotSetException()

                oKeyValue = regKey.GetValue("LoggingEnabled")
                If oKeyValue Is Nothing OrElse regKey.GetValueKind("LoggingEnabled") <> RegistryValueKind.DWord Then Throw New PolicyNotSetException()

                If CInt(oKeyValue) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function

        ''' <summary>
        ''' While this returns True, the dialog never writes the logging checkbox back to the
        ''' current file.
        ''' </summary>
        Public Shared Function LoggingEnabledIsSet() As Boolean
            Dim regKey As RegistryKey = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Return False

                Return (Not (regKey.GetValue("LoggingEnabled") Is Nothing))
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function
#End Region

#Region " PasswordComplexityEnforced "
        ''' <summary>
        ''' Same DWORD rule: nonzero means True.
        ''' </summary>
        Public Shared Function PasswordComplexityEnforcedGetValue() As Boolean
            Dim regKey As RegistryKey = Nothing
            Dim oKeyValue As Object = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Throw New PolicyNotSetException()

                oKeyValue = regKey.GetValue("PasswordComplexityEnforced")
                If oKeyValue Is Nothing OrElse regKey.GetValueKind("PasswordComplexityEnforced") <> RegistryValueKind.DWord Then Throw New PolicyNotSetException()

                If CInt(oKeyValue) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function

        Public Shared Function PasswordComplexityEnforcedIsSet() As Boolean
            Dim regKey As RegistryKey = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Return False

                Return (Not (regKey.GetValue("PasswordComplexityEnforced") Is Nothing))

            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function
#End Region

#Region " PasswordMinLength "
        ''' <summary>
        ''' Returns the DWORD as an Integer without a range check. RegistryKey hands a DWORD back as
        ''' Int32, so a stored value above Integer.MaxValue comes back negative.
        ''' </summary>
        Public Shared Function PasswordMinLengthGetValue() As Integer
            Dim regKey As RegistryKey = Nothing
            Dim oKeyValue As Object = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Throw New PolicyNotSetException()

                oKeyValue = regKey.GetValue("PasswordMinLength")
                If oKeyValue Is Nothing OrElse regKey.GetValueKind("PasswordMinLength") <> RegistryValueKind.DWord Then Throw New PolicyNotSetException()

                Return CInt(oKeyValue)
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Existence test only, like the other IsSet methods; the value's kind is not examined.
        ''' </summary>
        Public Shared Function PasswordMinLengthIsSet() As Boolean
            Dim regKey As RegistryKey = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Return False

                Return (Not (regKey.GetValue("PasswordMinLength") Is Nothing))
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function
#End Region

#Region " SecurityCodeRequired "
        ''' <summary>
        ''' Same DWORD rule: nonzero means True, 0 means False.
        ''' </summary>
        Public Shared Function SecurityCodeRequiredGetValue() As Boolean
            Dim regKey As RegistryKey = Nothing
            Dim oKeyValue As Object = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Throw New PolicyNotSetException()

                oKeyValue = regKey.GetValue("SecurityCodeRequired")
                If oKeyValue Is Nothing OrElse regKey.GetValueKind("SecurityCodeRequired") <> RegistryValueKind.DWord Then Throw New PolicyNotSetException()

                If CInt(oKeyValue) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Existence test only; SecurityCodeRequiredGetValue can still throw for a value of the
        ''' wrong kind.
        ''' </summary>
        Public Shared Function SecurityCodeRequiredIsSet() As Boolean
            Dim regKey As RegistryKey = Nothing

            Try
                regKey = Registry.LocalMachine.OpenSubKey(GroupPolicySubKey, False)

                If regKey Is Nothing Then Return False

                Return (Not (regKey.GetValue("SecurityCodeRequired") Is Nothing))
            Finally
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
            End Try
        End Function
#End Region

    End Class
#End Region

End Class
