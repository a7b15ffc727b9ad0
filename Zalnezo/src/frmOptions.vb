' Lets the user edit application and open-vault options. The constructor applies the window font,
' puts the open file's name into the vault-file group headers, and fills the theme, interval and
' culture combo boxes. The change handlers then keep dependent controls enabled in step with their
' check boxes, and the four hot-key controls report conflicts through the ErrorProvider. Two
' values are edited in sub-dialogs rather than on the form and are held in OpenFileExclusive and
' UIFont. OK closes with DialogResult.OK only after the backup-directory check passes.
Option Strict On

Imports System.IO
Imports System.Resources
Imports System.Reflection

Public Class frmOptions

#Region " Enums "

    Public Enum OptionsTabs
        General
        HotKeys
        Security
        Backup
        Advanced
        International
    End Enum

#End Region

#Region " Variables "

    ''' <summary>
    ''' Changed only by the concurrent-editing dialog, where True corresponds to its Disable radio
    ''' button.
    ''' </summary>
    Public OpenFileExclusive As Boolean

#End Region

#Region " Constructor "

    Public Sub New()
        Me.InitializeComponent()

        Me.Font = UI.Fonts.WindowFont

        ' With no file open, both group boxes keep their designer text; otherwise the same
        ' template has {0} replaced by the file name.
        If File.CurrentFile IsNot Nothing Then
            Me.grpVaultFileGeneral.Text = Strings.GetString("Zalnezo.frmOptions.Strings", GetType(frmOptions).Assembly, "VaultFileOptionsHeaderTemplate").Replace("{0}", File.CurrentFile.Name)
            Me.grpVaultFileAdvanced.Text = Strings.GetString("Zalnezo.frmOptions.Strings", GetType(frmOptions).Assembly, "VaultFileOptionsHeaderTemplate").Replace("{0}", File.CurrentFile.Name)
        End If

        'populate combos
        For Each t As UI.Theming.Theme In [Enum].GetValues(GetType(UI.Theming.Theme))
            ' The items are the enum values themselves, so the combo shows each value's name, in
            ' declared order.
            Me.comCurrentTheme.Items.Add(t)
        Next t

        ' Both combos hold IntervalItem objects, and the clipboard list also comes from the
        ' WipeKeyIVInterval type.
        For Each k As Zalnezo.Marshal.WipeKeyIVInterval.IntervalItem In Zalnezo.Marshal.WipeKeyIVInterval.WipeKeyIVIntervals
            Me.comWipeKeyIVInterval.Items.Add(k)
        Next k

        For Each c As Zalnezo.Marshal.WipeKeyIVInterval.IntervalItem In Zalnezo.Marshal.WipeKeyIVInterval.ClearClipboardIntervals
            Me.comClearClipboardInterval.Items.Add(c)
        Next c

        'populate cultures
        Me.PopulateCultures()

    End Sub

#End Region

#Region " Functions and Event Handlers "

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'do some validation
        If Me.TabControl.SelectedTab Is Me.tabBackup Then
            ' The check runs only while the Backup tab is selected. An enabled backup with an
            ' empty directory shows the message, brings the tab forward, focuses the box and
            ' returns, so the form stays open.
            If Me.chkEnableBackup.Checked AndAlso Me.txtBackupDir.Text = String.Empty Then
                Dim resourceMan As ResourceManager = New ResourceManager("Zalnezo.frmOptions.Strings", GetType(frmOptions).Assembly)
                MsgBox(resourceMan.GetString("NullBackupDirMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                Me.TabControl.SelectTab(Me.tabBackup)
                Me.txtBackupDir.Focus()
                Exit Sub
            End If
        End If

        ' Setting DialogResult before Close is what lets the ShowDialog caller see OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub chkAutoUpdateCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoUpdateCheck.CheckedChanged
        ' When group policy sets auto-update, the handler leaves the install check box exactly as
        ' it is.
        If Options.GroupPolicy.AutoUpdateIsSet() Then Exit Sub

        ' Unchecking also clears the install option, so automatic install can't stay on without
        ' the update check.
        Me.chkAutoUpdateInstall.Enabled = (DirectCast(sender, CheckBox)).Checked
        If Not (DirectCast(sender, CheckBox)).Checked Then Me.chkAutoUpdateInstall.Checked = False
    End Sub

    Private Sub chkAutoSaveInterval_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoSaveInterval.CheckedChanged
        With DirectCast(sender, CheckBox)
            ' The interval box and its units label follow the check box together.
            Me.numAutoSaveInterval.Enabled = .Checked
            Me.lblAutoSaveIntervalUnits.Enabled = .Checked
        End With
    End Sub

    Friend Sub InvalidHotKey(ByVal control As HotKeyCompositeControl)
        ' The message comes from the main Zalnezo.Strings resource, not the form's own string
        ' table.
        Dim resourceMan As ResourceManager = New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)
        Me.ErrorProvider.SetError(control, resourceMan.GetString("HotKeyConflictMessage"))
    End Sub

    ''' <summary>
    ''' One handler serves all four hot-key controls, so sender is always one of them.
    ''' </summary>
    Private Sub HotKeyControl_InvalidHotKey(ByVal sender As Object, ByVal e As System.EventArgs) Handles hkcCreatePassword.InvalidHotKey, hkcAutoCompletePasswordAutoSelect.InvalidHotKey, hkcAutoCompletePasswordManualSelect.InvalidHotKey, hkcLaunchUrl.InvalidHotKey
        Me.InvalidHotKey(DirectCast(sender, HotKeyCompositeControl))
    End Sub

    Friend Sub ValidHotKey(ByVal control As HotKeyCompositeControl)
        ' An empty string removes the error icon that InvalidHotKey set.
        Me.ErrorProvider.SetError(control, String.Empty)
    End Sub

    Private Sub HotKeyControl_ValidHotKey(ByVal sender As Object, ByVal e As System.EventArgs) Handles hkcAutoCompletePasswordAutoSelect.ValidHotKey, hkcAutoCompletePasswordManualSelect.ValidHotKey, hkcCreatePassword.ValidHotKey, hkcLaunchUrl.ValidHotKey
        Me.ValidHotKey(DirectCast(sender, HotKeyCompositeControl))
    End Sub

    Private Sub btnConcurrentEditingSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConcurrentEditingSettings.Click
        ' The busy cursor covers the modal dialog and is put back once it is disposed.
        Me.Cursor = Cursors.AppStarting

        Using frm As New frmOptionsConcurrentEditing()
            With frm
                If File.CurrentFile IsNot Nothing Then
                    .Text = .Text.Replace("{0}", File.CurrentFile.Name)
                End If

                ' The radio buttons start from the current value; only OK writes back, so Cancel
                ' keeps OpenFileExclusive unchanged.
                If Me.OpenFileExclusive Then
                    .rbDisable.Checked = True
                Else
                    .rbEnable.Checked = True
                End If

                Dim result As DialogResult = .ShowDialog()

                If result = Windows.Forms.DialogResult.OK Then
                    If .rbDisable.Checked Then
                        Me.OpenFileExclusive = True
                    ElseIf .rbEnable.Checked Then
                        Me.OpenFileExclusive = False
                    End If
                End If


            End With
        End Using

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub chkEnableBackup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableBackup.CheckedChanged
        With DirectCast(sender, CheckBox)
            Me.txtBackupDir.Enabled = .Checked
            Me.btnBrowseBackupDir.Enabled = .Checked
            Me.chkPurgeBackups.Enabled = .Checked
            ' The purge value needs both boxes checked; for example, backup on with purge off
            ' keeps it disabled.
            Me.numPurgeBackupsValue.Enabled = .Checked And Me.chkPurgeBackups.Checked
            Me.lblPurgeBackupsUnits.Enabled = .Checked And Me.chkPurgeBackups.Checked
            Me.lblPurgeBackupsNote.Enabled = .Checked
        End With
    End Sub

    Private Sub btnBrowseBackupDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseBackupDir.Click
        Dim dirBrowser As New FolderBrowserDialog
        Dim resourceMan As ResourceManager = New ResourceManager("Zalnezo.frmOptions.Strings", GetType(frmOptions).Assembly)

        With dirBrowser
            .Description = resourceMan.GetString("BackupDirBrowserDescription")

            ' An empty or nonexistent path in the text box falls back to the user's initial
            ' directory.
            If IsDirectoryValid(Me.txtBackupDir.Text) Then
                'use this
                .SelectedPath = Me.txtBackupDir.Text
            Else
                'use default
                .SelectedPath = Options.UserOptions.InitialDirectory
            End If

            .ShowNewFolderButton = True
        End With

        If dirBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtBackupDir.Text = dirBrowser.SelectedPath
        End If

        ' The dialog is disposed explicitly because it isn't created in a Using block.
        dirBrowser.Dispose()
    End Sub

    Private Function IsDirectoryValid(ByVal path As String) As Boolean
        ' Directory.Exists returns False for an empty, Nothing or inaccessible path rather than
        ' throwing.
        If System.IO.Directory.Exists(path) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub chkPurgeBackups_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPurgeBackups.CheckedChanged
        With DirectCast(sender, CheckBox)
            ' While backup is off, this check box is disabled, and its state is left to
            ' chkEnableBackup_CheckedChanged.
            If .Enabled = True Then
                Me.numPurgeBackupsValue.Enabled = .Checked
                Me.lblPurgeBackupsUnits.Enabled = .Checked
            End If
        End With
    End Sub

    ''' <summary>
    ''' Nothing here means the default window font is in use.
    ''' </summary>
    Private m_UIFont As Font

    ''' <summary>
    ''' The setter also refreshes the read-only description; for a 9-point font, {1} becomes "9",
    ''' and Nothing describes DefaultWindowFont with the default template.
    ''' </summary>
    Friend Property UIFont() As Font
        Set(ByVal value As Font)
            Me.m_UIFont = value

            Dim resourceMan As ResourceManager = New ResourceManager("Zalnezo.frmOptions.Strings", GetType(frmOptions).Assembly)

            If value Is Nothing Then
                Me.txtUIFont.Text = resourceMan.GetString("UIFontDefaultDisplayStringTemplate").Replace("{0}", UI.Fonts.DefaultWindowFont.Name).Replace("{1}", UI.Fonts.DefaultWindowFont.SizeInPoints.ToString)
            Else
                Me.txtUIFont.Text = resourceMan.GetString("UIFontDisplayStringTemplate").Replace("{0}", value.Name).Replace("{1}", value.SizeInPoints.ToString)
            End If
        End Set
        Get
            Return Me.m_UIFont
        End Get
    End Property

    Private Sub btnChangeUIFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangeUIFont.Click
        Dim fntDlg As New FontDialog
        With fntDlg
            .AllowScriptChange = False

            ' The dialog opens on the default font until the user has chosen one.
            If Me.UIFont Is Nothing Then
                .Font = UI.Fonts.DefaultWindowFont
            Else
                .Font = Me.UIFont
            End If

            .FontMustExist = True
            ' Sizes are limited to 6 through 16 points.
            .MaxSize = 16
            .MinSize = 6
            .ShowEffects = False
        End With

        If fntDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Assigning through the property, not the field, updates the displayed description
            ' too.
            Me.UIFont = fntDlg.Font
        End If

        fntDlg.Dispose()
    End Sub

    Private Sub btnRestoreDefaultUIFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRestoreDefaultUIFont.Click
        ' Nothing restores the default and its "default" description.
        Me.UIFont = Nothing
    End Sub

    Private Sub PopulateCultures()
        ' Specific, replacement and user-custom cultures are listed; clearing first keeps a
        ' repeated call from adding duplicates.
        Dim cultures() As System.Globalization.CultureInfo = System.Globalization.CultureInfo.GetCultures((System.Globalization.CultureTypes.ReplacementCultures Or System.Globalization.CultureTypes.SpecificCultures Or System.Globalization.CultureTypes.UserCustomCulture))

        Me.comCurrentCulture.Items.Clear()
        Me.comCurrentCulture.Items.AddRange(cultures)
    End Sub

    Private Sub chkEnabledLogging_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableLogging.CheckedChanged
        If DirectCast(sender, CheckBox).Checked Then
            ' When logging is turned on, a group-policy setting for viewing the log overrides the
            ' default of enabling the button.
            If Options.GroupPolicy.AllowViewLogIsSet() Then
                Me.btnViewLog.Enabled = Options.GroupPolicy.AllowViewLogGetValue()
            Else
                Me.btnViewLog.Enabled = True
            End If
        Else
            Me.btnViewLog.Enabled = False
            ' Turning logging off while the open file has log entries asks for confirmation.
            ' Answering No re-checks the box, which runs this handler again through the enabled
            ' branch and restores the View Log button.
            If File.CurrentFile IsNot Nothing AndAlso File.CurrentFile.Logging.InternalLog.Count > 0 Then
                If MessageBox.Show(Strings.GetString("Zalnezo.frmOptions.Strings", GetType(frmOptions).Assembly, "LogDisableMessage"), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then DirectCast(sender, CheckBox).Checked = True
            End If
        End If
    End Sub

    Private Sub btnViewLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Me.Cursor = Cursors.AppStarting

        ' The viewer is modal and disposed by Using once it closes.
        Using frm As New frmLogViewer()
            frm.ShowDialog()
        End Using

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub btnResetNotifications_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnResetNotifications.Click
        ' This writes straight to the user options, so it takes effect whether the dialog later
        ' closes with OK or Cancel.
        Options.UserOptions.ShowSystemTrayIconNotification = Options.DefaultOptions.ShowSystemTrayIconNotification
        MessageBox.Show(Strings.GetString("Zalnezo.frmOptions.Strings", GetType(frmOptions).Assembly, "NotificationsResetMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

End Class
