<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.grpAppearance = New Zalnezo.GroupBoxLightweight
        Me.txtUIFont = New System.Windows.Forms.TextBox
        Me.btnRestoreDefaultUIFont = New System.Windows.Forms.Button
        Me.btnChangeUIFont = New System.Windows.Forms.Button
        Me.lblUIFontDescriptor = New System.Windows.Forms.Label
        Me.comCurrentTheme = New System.Windows.Forms.ComboBox
        Me.lblCurrentTheme = New System.Windows.Forms.Label
        Me.grpPrivacy = New Zalnezo.GroupBoxLightweight
        Me.chkDownloadFavIcons = New System.Windows.Forms.CheckBox
        Me.chkAutoUpdateInstall = New System.Windows.Forms.CheckBox
        Me.chkAutoUpdateCheck = New System.Windows.Forms.CheckBox
        Me.grpBehavior = New Zalnezo.GroupBoxLightweight
        Me.chkAutoStart = New System.Windows.Forms.CheckBox
        Me.chkMinimizeToNotificationArea = New System.Windows.Forms.CheckBox
        Me.grpVaultFileGeneral = New Zalnezo.GroupBoxLightweight
        Me.lblAutoSaveIntervalUnits = New System.Windows.Forms.Label
        Me.numAutoSaveInterval = New System.Windows.Forms.NumericUpDown
        Me.chkAutoSaveInterval = New System.Windows.Forms.CheckBox
        Me.tabHotKeys = New System.Windows.Forms.TabPage
        Me.hkcCreatePassword = New Zalnezo.HotKeyCompositeControl
        Me.hkcLaunchUrl = New Zalnezo.HotKeyCompositeControl
        Me.grpAutoCompletePassword = New System.Windows.Forms.GroupBox
        Me.lblAutoCompletePasswordAutoSelectSuppText2 = New System.Windows.Forms.Label
        Me.lblAutoCompletePasswordAutoSelectSuppText = New System.Windows.Forms.Label
        Me.hkcAutoCompletePasswordManualSelect = New Zalnezo.HotKeyCompositeControl
        Me.hkcAutoCompletePasswordAutoSelect = New Zalnezo.HotKeyCompositeControl
        Me.lblAutoCompletePasswordAutoSelect = New System.Windows.Forms.Label
        Me.lblAutoCompletePasswordManualSelect = New System.Windows.Forms.Label
        Me.lblGlobalHotKeysHeader = New System.Windows.Forms.Label
        Me.lblCreatePassword = New System.Windows.Forms.Label
        Me.lblLaunchUrl = New System.Windows.Forms.Label
        Me.tabSecurity = New System.Windows.Forms.TabPage
        Me.grpClearClipboard = New System.Windows.Forms.GroupBox
        Me.comClearClipboardInterval = New System.Windows.Forms.ComboBox
        Me.lblClearClipboardInterval = New System.Windows.Forms.Label
        Me.grpRequireAuthenticationTasks = New System.Windows.Forms.GroupBox
        Me.chkRequireAuthenticationAutoComplete = New System.Windows.Forms.CheckBox
        Me.chkRequireAuthenticationUnmaskSensitiveFields = New System.Windows.Forms.CheckBox
        Me.chkRequireAuthenticationRestore = New System.Windows.Forms.CheckBox
        Me.grpLockApplication = New System.Windows.Forms.GroupBox
        Me.chkLockApplicationOnCompterLock = New System.Windows.Forms.CheckBox
        Me.comWipeKeyIVInterval = New System.Windows.Forms.ComboBox
        Me.lblWipeKeyIVInterval = New System.Windows.Forms.Label
        Me.tabBackup = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkPurgeBackups = New System.Windows.Forms.CheckBox
        Me.lblPurgeBackupsNote = New System.Windows.Forms.Label
        Me.numPurgeBackupsValue = New System.Windows.Forms.NumericUpDown
        Me.lblPurgeBackupsUnits = New System.Windows.Forms.Label
        Me.grpBackupDir = New System.Windows.Forms.GroupBox
        Me.txtBackupDir = New System.Windows.Forms.TextBox
        Me.btnBrowseBackupDir = New System.Windows.Forms.Button
        Me.chkEnableBackup = New System.Windows.Forms.CheckBox
        Me.tabAdvanced = New System.Windows.Forms.TabPage
        Me.grpResetNotifications = New Zalnezo.GroupBoxLightweight
        Me.lblResetNotifications = New System.Windows.Forms.Label
        Me.btnResetNotifications = New System.Windows.Forms.Button
        Me.grpAutoCompleteAdvanced = New Zalnezo.GroupBoxLightweight
        Me.chkAutoCompleteFillSelection = New System.Windows.Forms.CheckBox
        Me.chkAutoCompleteSwitchWindows = New System.Windows.Forms.CheckBox
        Me.lblAutoCompleteMenuDelay = New System.Windows.Forms.Label
        Me.numAutoCompleteSimpleMenuDelay = New System.Windows.Forms.NumericUpDown
        Me.lblAutoCompleteSimpleMenuDelay = New System.Windows.Forms.Label
        Me.lblAutoCompleteSimpleMenuDelayUnits = New System.Windows.Forms.Label
        Me.lblAutoCompleteSmartMenuDelay = New System.Windows.Forms.Label
        Me.numAutoCompleteSmartMenuDelay = New System.Windows.Forms.NumericUpDown
        Me.lblAutoCompleteSmartMenuDelayUnits = New System.Windows.Forms.Label
        Me.grpVaultFileAdvanced = New Zalnezo.GroupBoxLightweight
        Me.chkAllowUnlimitedCustomFields = New System.Windows.Forms.CheckBox
        Me.lblConcurrentEditingSettings = New System.Windows.Forms.Label
        Me.chkAllowMultipleUrls = New System.Windows.Forms.CheckBox
        Me.btnConcurrentEditingSettings = New System.Windows.Forms.Button
        Me.tabInternational = New System.Windows.Forms.TabPage
        Me.chkUseUserOverrides = New System.Windows.Forms.CheckBox
        Me.comCurrentCulture = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.picGroupPolicyInfo = New System.Windows.Forms.PictureBox
        Me.lblGroupPolicyInfo = New System.Windows.Forms.Label
        Me.pnlGroupPolicyInfo = New System.Windows.Forms.Panel
        Me.chkEnableLogging = New System.Windows.Forms.CheckBox
        Me.btnViewLog = New System.Windows.Forms.Button
        Me.TabControl.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.grpAppearance.SuspendLayout()
        Me.grpPrivacy.SuspendLayout()
        Me.grpBehavior.SuspendLayout()
        Me.grpVaultFileGeneral.SuspendLayout()
        CType(Me.numAutoSaveInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabHotKeys.SuspendLayout()
        Me.grpAutoCompletePassword.SuspendLayout()
        Me.tabSecurity.SuspendLayout()
        Me.grpClearClipboard.SuspendLayout()
        Me.grpRequireAuthenticationTasks.SuspendLayout()
        Me.grpLockApplication.SuspendLayout()
        Me.tabBackup.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numPurgeBackupsValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBackupDir.SuspendLayout()
        Me.tabAdvanced.SuspendLayout()
        Me.grpResetNotifications.SuspendLayout()
        Me.grpAutoCompleteAdvanced.SuspendLayout()
        CType(Me.numAutoCompleteSimpleMenuDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAutoCompleteSmartMenuDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVaultFileAdvanced.SuspendLayout()
        Me.tabInternational.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGroupPolicyInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGroupPolicyInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(344, 389)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(425, 389)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.tabGeneral)
        Me.TabControl.Controls.Add(Me.tabHotKeys)
        Me.TabControl.Controls.Add(Me.tabSecurity)
        Me.TabControl.Controls.Add(Me.tabBackup)
        Me.TabControl.Controls.Add(Me.tabAdvanced)
        Me.TabControl.Controls.Add(Me.tabInternational)
        Me.TabControl.Location = New System.Drawing.Point(12, 12)
        Me.TabControl.Multiline = True
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(488, 371)
        Me.TabControl.TabIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.grpAppearance)
        Me.tabGeneral.Controls.Add(Me.grpPrivacy)
        Me.tabGeneral.Controls.Add(Me.grpBehavior)
        Me.tabGeneral.Controls.Add(Me.grpVaultFileGeneral)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(480, 345)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'grpAppearance
        '
        Me.grpAppearance.Controls.Add(Me.txtUIFont)
        Me.grpAppearance.Controls.Add(Me.btnRestoreDefaultUIFont)
        Me.grpAppearance.Controls.Add(Me.btnChangeUIFont)
        Me.grpAppearance.Controls.Add(Me.lblUIFontDescriptor)
        Me.grpAppearance.Controls.Add(Me.comCurrentTheme)
        Me.grpAppearance.Controls.Add(Me.lblCurrentTheme)
        Me.grpAppearance.Location = New System.Drawing.Point(6, 80)
        Me.grpAppearance.Name = "grpAppearance"
        Me.grpAppearance.Size = New System.Drawing.Size(468, 81)
        Me.grpAppearance.TabIndex = 1
        Me.grpAppearance.TabStop = False
        Me.grpAppearance.Text = "Appearance"
        '
        'txtUIFont
        '
        Me.txtUIFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUIFont.Location = New System.Drawing.Point(53, 47)
        Me.txtUIFont.Name = "txtUIFont"
        Me.txtUIFont.ReadOnly = True
        Me.txtUIFont.Size = New System.Drawing.Size(186, 20)
        Me.txtUIFont.TabIndex = 3
        Me.txtUIFont.Text = "#Font name#"
        '
        'btnRestoreDefaultUIFont
        '
        Me.btnRestoreDefaultUIFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestoreDefaultUIFont.Location = New System.Drawing.Point(353, 45)
        Me.btnRestoreDefaultUIFont.Name = "btnRestoreDefaultUIFont"
        Me.btnRestoreDefaultUIFont.Size = New System.Drawing.Size(109, 23)
        Me.btnRestoreDefaultUIFont.TabIndex = 5
        Me.btnRestoreDefaultUIFont.Text = "&Restore default"
        Me.btnRestoreDefaultUIFont.UseVisualStyleBackColor = True
        '
        'btnChangeUIFont
        '
        Me.btnChangeUIFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeUIFont.Location = New System.Drawing.Point(245, 45)
        Me.btnChangeUIFont.Name = "btnChangeUIFont"
        Me.btnChangeUIFont.Size = New System.Drawing.Size(102, 23)
        Me.btnChangeUIFont.TabIndex = 4
        Me.btnChangeUIFont.Text = "C&hange font..."
        Me.btnChangeUIFont.UseVisualStyleBackColor = True
        '
        'lblUIFontDescriptor
        '
        Me.lblUIFontDescriptor.AutoSize = True
        Me.lblUIFontDescriptor.Location = New System.Drawing.Point(6, 50)
        Me.lblUIFontDescriptor.Name = "lblUIFontDescriptor"
        Me.lblUIFontDescriptor.Size = New System.Drawing.Size(31, 13)
        Me.lblUIFontDescriptor.TabIndex = 2
        Me.lblUIFontDescriptor.Text = "&Font:"
        '
        'comCurrentTheme
        '
        Me.comCurrentTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comCurrentTheme.FormattingEnabled = True
        Me.comCurrentTheme.Location = New System.Drawing.Point(110, 18)
        Me.comCurrentTheme.Name = "comCurrentTheme"
        Me.comCurrentTheme.Size = New System.Drawing.Size(72, 21)
        Me.comCurrentTheme.TabIndex = 1
        '
        'lblCurrentTheme
        '
        Me.lblCurrentTheme.AutoSize = True
        Me.lblCurrentTheme.Location = New System.Drawing.Point(6, 21)
        Me.lblCurrentTheme.Name = "lblCurrentTheme"
        Me.lblCurrentTheme.Size = New System.Drawing.Size(74, 13)
        Me.lblCurrentTheme.TabIndex = 0
        Me.lblCurrentTheme.Text = "&Color scheme:"
        '
        'grpPrivacy
        '
        Me.grpPrivacy.Controls.Add(Me.chkDownloadFavIcons)
        Me.grpPrivacy.Controls.Add(Me.chkAutoUpdateInstall)
        Me.grpPrivacy.Controls.Add(Me.chkAutoUpdateCheck)
        Me.grpPrivacy.Location = New System.Drawing.Point(6, 223)
        Me.grpPrivacy.Name = "grpPrivacy"
        Me.grpPrivacy.Size = New System.Drawing.Size(468, 87)
        Me.grpPrivacy.TabIndex = 3
        Me.grpPrivacy.TabStop = False
        Me.grpPrivacy.Text = "Connect to the Internet to"
        '
        'chkDownloadFavIcons
        '
        Me.chkDownloadFavIcons.AutoSize = True
        Me.chkDownloadFavIcons.Location = New System.Drawing.Point(9, 19)
        Me.chkDownloadFavIcons.Name = "chkDownloadFavIcons"
        Me.chkDownloadFavIcons.Size = New System.Drawing.Size(300, 17)
        Me.chkDownloadFavIcons.TabIndex = 0
        Me.chkDownloadFavIcons.Text = "&Download website icons for passwords that specify a URL"
        Me.chkDownloadFavIcons.UseVisualStyleBackColor = True
        '
        'chkAutoUpdateInstall
        '
        Me.chkAutoUpdateInstall.AutoSize = True
        Me.chkAutoUpdateInstall.Enabled = False
        Me.chkAutoUpdateInstall.Location = New System.Drawing.Point(27, 65)
        Me.chkAutoUpdateInstall.Name = "chkAutoUpdateInstall"
        Me.chkAutoUpdateInstall.Size = New System.Drawing.Size(241, 17)
        Me.chkAutoUpdateInstall.TabIndex = 2
        Me.chkAutoUpdateInstall.Text = "Do&wnload and install Password Vault updates"
        Me.chkAutoUpdateInstall.UseVisualStyleBackColor = True
        '
        'chkAutoUpdateCheck
        '
        Me.chkAutoUpdateCheck.AutoSize = True
        Me.chkAutoUpdateCheck.Location = New System.Drawing.Point(9, 42)
        Me.chkAutoUpdateCheck.Name = "chkAutoUpdateCheck"
        Me.chkAutoUpdateCheck.Size = New System.Drawing.Size(189, 17)
        Me.chkAutoUpdateCheck.TabIndex = 1
        Me.chkAutoUpdateCheck.Text = "C&heck for Password Vault updates"
        Me.chkAutoUpdateCheck.UseVisualStyleBackColor = True
        '
        'grpBehavior
        '
        Me.grpBehavior.Controls.Add(Me.chkAutoStart)
        Me.grpBehavior.Controls.Add(Me.chkMinimizeToNotificationArea)
        Me.grpBehavior.Location = New System.Drawing.Point(6, 6)
        Me.grpBehavior.Name = "grpBehavior"
        Me.grpBehavior.Size = New System.Drawing.Size(468, 68)
        Me.grpBehavior.TabIndex = 0
        Me.grpBehavior.TabStop = False
        Me.grpBehavior.Text = "Program behavior"
        '
        'chkAutoStart
        '
        Me.chkAutoStart.AutoSize = True
        Me.chkAutoStart.Location = New System.Drawing.Point(9, 19)
        Me.chkAutoStart.Name = "chkAutoStart"
        Me.chkAutoStart.Size = New System.Drawing.Size(250, 17)
        Me.chkAutoStart.TabIndex = 0
        Me.chkAutoStart.Text = "&Start Password Vault when I log on to Windows"
        Me.chkAutoStart.UseVisualStyleBackColor = True
        '
        'chkMinimizeToNotificationArea
        '
        Me.chkMinimizeToNotificationArea.AutoSize = True
        Me.chkMinimizeToNotificationArea.Location = New System.Drawing.Point(9, 42)
        Me.chkMinimizeToNotificationArea.Name = "chkMinimizeToNotificationArea"
        Me.chkMinimizeToNotificationArea.Size = New System.Drawing.Size(311, 17)
        Me.chkMinimizeToNotificationArea.TabIndex = 2
        Me.chkMinimizeToNotificationArea.Text = "&Minimize Password Vault to the notification area (system tray)"
        Me.chkMinimizeToNotificationArea.UseVisualStyleBackColor = True
        '
        'grpVaultFileGeneral
        '
        Me.grpVaultFileGeneral.Controls.Add(Me.lblAutoSaveIntervalUnits)
        Me.grpVaultFileGeneral.Controls.Add(Me.numAutoSaveInterval)
        Me.grpVaultFileGeneral.Controls.Add(Me.chkAutoSaveInterval)
        Me.grpVaultFileGeneral.Location = New System.Drawing.Point(6, 167)
        Me.grpVaultFileGeneral.Name = "grpVaultFileGeneral"
        Me.grpVaultFileGeneral.Size = New System.Drawing.Size(468, 50)
        Me.grpVaultFileGeneral.TabIndex = 2
        Me.grpVaultFileGeneral.TabStop = False
        Me.grpVaultFileGeneral.Text = "Vault file options"
        '
        'lblAutoSaveIntervalUnits
        '
        Me.lblAutoSaveIntervalUnits.AutoSize = True
        Me.lblAutoSaveIntervalUnits.Location = New System.Drawing.Point(274, 20)
        Me.lblAutoSaveIntervalUnits.Name = "lblAutoSaveIntervalUnits"
        Me.lblAutoSaveIntervalUnits.Size = New System.Drawing.Size(43, 13)
        Me.lblAutoSaveIntervalUnits.TabIndex = 2
        Me.lblAutoSaveIntervalUnits.Text = "minutes"
        '
        'numAutoSaveInterval
        '
        Me.numAutoSaveInterval.Location = New System.Drawing.Point(215, 18)
        Me.numAutoSaveInterval.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.numAutoSaveInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAutoSaveInterval.Name = "numAutoSaveInterval"
        Me.numAutoSaveInterval.Size = New System.Drawing.Size(53, 20)
        Me.numAutoSaveInterval.TabIndex = 1
        Me.numAutoSaveInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkAutoSaveInterval
        '
        Me.chkAutoSaveInterval.AutoSize = True
        Me.chkAutoSaveInterval.Location = New System.Drawing.Point(9, 19)
        Me.chkAutoSaveInterval.Name = "chkAutoSaveInterval"
        Me.chkAutoSaveInterval.Size = New System.Drawing.Size(171, 17)
        Me.chkAutoSaveInterval.TabIndex = 0
        Me.chkAutoSaveInterval.Text = "S&ave changes to my file every:"
        Me.chkAutoSaveInterval.UseVisualStyleBackColor = True
        '
        'tabHotKeys
        '
        Me.tabHotKeys.Controls.Add(Me.hkcCreatePassword)
        Me.tabHotKeys.Controls.Add(Me.hkcLaunchUrl)
        Me.tabHotKeys.Controls.Add(Me.grpAutoCompletePassword)
        Me.tabHotKeys.Controls.Add(Me.lblGlobalHotKeysHeader)
        Me.tabHotKeys.Controls.Add(Me.lblCreatePassword)
        Me.tabHotKeys.Controls.Add(Me.lblLaunchUrl)
        Me.tabHotKeys.Location = New System.Drawing.Point(4, 22)
        Me.tabHotKeys.Name = "tabHotKeys"
        Me.tabHotKeys.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHotKeys.Size = New System.Drawing.Size(480, 359)
        Me.tabHotKeys.TabIndex = 5
        Me.tabHotKeys.Text = "Shortcut Keys"
        Me.tabHotKeys.UseVisualStyleBackColor = True
        '
        'hkcCreatePassword
        '
        Me.hkcCreatePassword.DefaultModifiers = CType((Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt), Win32.GetHotKeyModifier)
        Me.hkcCreatePassword.ExtendedFlag = False
        Me.hkcCreatePassword.HotKeyModifiers = Win32.GetHotKeyModifier.None
        Me.hkcCreatePassword.HotKeyRules = CType((((Win32.SetHotKeyRulesModifier.None Or Win32.SetHotKeyRulesModifier.Shift) _
                            Or Win32.SetHotKeyRulesModifier.Control) _
                            Or Win32.SetHotKeyRulesModifier.Alt), Win32.SetHotKeyRulesModifier)
        Me.hkcCreatePassword.Key = System.Windows.Forms.Keys.None
        Me.hkcCreatePassword.Location = New System.Drawing.Point(217, 275)
        Me.hkcCreatePassword.Name = "hkcCreatePassword"
        Me.hkcCreatePassword.Size = New System.Drawing.Size(229, 38)
        Me.hkcCreatePassword.TabIndex = 5
        '
        'hkcLaunchUrl
        '
        Me.hkcLaunchUrl.DefaultModifiers = CType((Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt), Win32.GetHotKeyModifier)
        Me.hkcLaunchUrl.ExtendedFlag = False
        Me.hkcLaunchUrl.HotKeyModifiers = Win32.GetHotKeyModifier.None
        Me.hkcLaunchUrl.HotKeyRules = CType((((Win32.SetHotKeyRulesModifier.None Or Win32.SetHotKeyRulesModifier.Shift) _
                            Or Win32.SetHotKeyRulesModifier.Control) _
                            Or Win32.SetHotKeyRulesModifier.Alt), Win32.SetHotKeyRulesModifier)
        Me.hkcLaunchUrl.Key = System.Windows.Forms.Keys.None
        Me.hkcLaunchUrl.Location = New System.Drawing.Point(217, 231)
        Me.hkcLaunchUrl.Name = "hkcLaunchUrl"
        Me.hkcLaunchUrl.Size = New System.Drawing.Size(229, 38)
        Me.hkcLaunchUrl.TabIndex = 3
        '
        'grpAutoCompletePassword
        '
        Me.grpAutoCompletePassword.Controls.Add(Me.lblAutoCompletePasswordAutoSelectSuppText2)
        Me.grpAutoCompletePassword.Controls.Add(Me.lblAutoCompletePasswordAutoSelectSuppText)
        Me.grpAutoCompletePassword.Controls.Add(Me.hkcAutoCompletePasswordManualSelect)
        Me.grpAutoCompletePassword.Controls.Add(Me.hkcAutoCompletePasswordAutoSelect)
        Me.grpAutoCompletePassword.Controls.Add(Me.lblAutoCompletePasswordAutoSelect)
        Me.grpAutoCompletePassword.Controls.Add(Me.lblAutoCompletePasswordManualSelect)
        Me.grpAutoCompletePassword.Location = New System.Drawing.Point(6, 61)
        Me.grpAutoCompletePassword.Name = "grpAutoCompletePassword"
        Me.grpAutoCompletePassword.Size = New System.Drawing.Size(468, 161)
        Me.grpAutoCompletePassword.TabIndex = 1
        Me.grpAutoCompletePassword.TabStop = False
        Me.grpAutoCompletePassword.Text = "AutoComplete password"
        '
        'lblAutoCompletePasswordAutoSelectSuppText2
        '
        Me.lblAutoCompletePasswordAutoSelectSuppText2.AutoSize = True
        Me.lblAutoCompletePasswordAutoSelectSuppText2.Location = New System.Drawing.Point(26, 91)
        Me.lblAutoCompletePasswordAutoSelectSuppText2.Name = "lblAutoCompletePasswordAutoSelectSuppText2"
        Me.lblAutoCompletePasswordAutoSelectSuppText2.Size = New System.Drawing.Size(409, 13)
        Me.lblAutoCompletePasswordAutoSelectSuppText2.TabIndex = 3
        Me.lblAutoCompletePasswordAutoSelectSuppText2.Text = "This shortcut key is available in Internet Explorer, Mozilla Firefox, and Google C" & _
            "hrome."
        '
        'lblAutoCompletePasswordAutoSelectSuppText
        '
        Me.lblAutoCompletePasswordAutoSelectSuppText.Location = New System.Drawing.Point(26, 58)
        Me.lblAutoCompletePasswordAutoSelectSuppText.Name = "lblAutoCompletePasswordAutoSelectSuppText"
        Me.lblAutoCompletePasswordAutoSelectSuppText.Size = New System.Drawing.Size(436, 33)
        Me.lblAutoCompletePasswordAutoSelectSuppText.TabIndex = 2
        Me.lblAutoCompletePasswordAutoSelectSuppText.Text = "The password's URL field must match the address of the webpage you are viewing fo" & _
            "r this feature to work."
        '
        'hkcAutoCompletePasswordManualSelect
        '
        Me.hkcAutoCompletePasswordManualSelect.DefaultModifiers = CType((Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt), Win32.GetHotKeyModifier)
        Me.hkcAutoCompletePasswordManualSelect.ExtendedFlag = False
        Me.hkcAutoCompletePasswordManualSelect.HotKeyModifiers = Win32.GetHotKeyModifier.None
        Me.hkcAutoCompletePasswordManualSelect.HotKeyRules = CType((((Win32.SetHotKeyRulesModifier.None Or Win32.SetHotKeyRulesModifier.Shift) _
                            Or Win32.SetHotKeyRulesModifier.Control) _
                            Or Win32.SetHotKeyRulesModifier.Alt), Win32.SetHotKeyRulesModifier)
        Me.hkcAutoCompletePasswordManualSelect.Key = System.Windows.Forms.Keys.None
        Me.hkcAutoCompletePasswordManualSelect.Location = New System.Drawing.Point(211, 113)
        Me.hkcAutoCompletePasswordManualSelect.Name = "hkcAutoCompletePasswordManualSelect"
        Me.hkcAutoCompletePasswordManualSelect.Size = New System.Drawing.Size(229, 38)
        Me.hkcAutoCompletePasswordManualSelect.TabIndex = 5
        '
        'hkcAutoCompletePasswordAutoSelect
        '
        Me.hkcAutoCompletePasswordAutoSelect.DefaultModifiers = CType((Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt), Win32.GetHotKeyModifier)
        Me.hkcAutoCompletePasswordAutoSelect.ExtendedFlag = False
        Me.hkcAutoCompletePasswordAutoSelect.HotKeyModifiers = Win32.GetHotKeyModifier.None
        Me.hkcAutoCompletePasswordAutoSelect.HotKeyRules = CType((((Win32.SetHotKeyRulesModifier.None Or Win32.SetHotKeyRulesModifier.Shift) _
                            Or Win32.SetHotKeyRulesModifier.Control) _
                            Or Win32.SetHotKeyRulesModifier.Alt), Win32.SetHotKeyRulesModifier)
        Me.hkcAutoCompletePasswordAutoSelect.Key = System.Windows.Forms.Keys.None
        Me.hkcAutoCompletePasswordAutoSelect.Location = New System.Drawing.Point(211, 17)
        Me.hkcAutoCompletePasswordAutoSelect.Name = "hkcAutoCompletePasswordAutoSelect"
        Me.hkcAutoCompletePasswordAutoSelect.Size = New System.Drawing.Size(229, 38)
        Me.hkcAutoCompletePasswordAutoSelect.TabIndex = 1
        '
        'lblAutoCompletePasswordAutoSelect
        '
        Me.lblAutoCompletePasswordAutoSelect.AutoSize = True
        Me.lblAutoCompletePasswordAutoSelect.Location = New System.Drawing.Point(6, 33)
        Me.lblAutoCompletePasswordAutoSelect.Name = "lblAutoCompletePasswordAutoSelect"
        Me.lblAutoCompletePasswordAutoSelect.Size = New System.Drawing.Size(183, 13)
        Me.lblAutoCompletePasswordAutoSelect.TabIndex = 0
        Me.lblAutoCompletePasswordAutoSelect.Text = "&Select password by URL (Automatic):"
        '
        'lblAutoCompletePasswordManualSelect
        '
        Me.lblAutoCompletePasswordManualSelect.AutoSize = True
        Me.lblAutoCompletePasswordManualSelect.Location = New System.Drawing.Point(6, 129)
        Me.lblAutoCompletePasswordManualSelect.Name = "lblAutoCompletePasswordManualSelect"
        Me.lblAutoCompletePasswordManualSelect.Size = New System.Drawing.Size(179, 13)
        Me.lblAutoCompletePasswordManualSelect.TabIndex = 4
        Me.lblAutoCompletePasswordManualSelect.Text = "S&elect password from a list (Manual):"
        '
        'lblGlobalHotKeysHeader
        '
        Me.lblGlobalHotKeysHeader.Location = New System.Drawing.Point(6, 15)
        Me.lblGlobalHotKeysHeader.Name = "lblGlobalHotKeysHeader"
        Me.lblGlobalHotKeysHeader.Size = New System.Drawing.Size(468, 43)
        Me.lblGlobalHotKeysHeader.TabIndex = 0
        Me.lblGlobalHotKeysHeader.Text = "These system-wide shortcut keys will work in any program or browser, as long as P" & _
            "assword Vault is running in the background."
        '
        'lblCreatePassword
        '
        Me.lblCreatePassword.AutoSize = True
        Me.lblCreatePassword.Location = New System.Drawing.Point(12, 291)
        Me.lblCreatePassword.Name = "lblCreatePassword"
        Me.lblCreatePassword.Size = New System.Drawing.Size(112, 13)
        Me.lblCreatePassword.TabIndex = 4
        Me.lblCreatePassword.Text = "&Create new password:"
        '
        'lblLaunchUrl
        '
        Me.lblLaunchUrl.AutoSize = True
        Me.lblLaunchUrl.Location = New System.Drawing.Point(12, 247)
        Me.lblLaunchUrl.Name = "lblLaunchUrl"
        Me.lblLaunchUrl.Size = New System.Drawing.Size(109, 13)
        Me.lblLaunchUrl.TabIndex = 2
        Me.lblLaunchUrl.Text = "&Open password URL:"
        '
        'tabSecurity
        '
        Me.tabSecurity.Controls.Add(Me.grpClearClipboard)
        Me.tabSecurity.Controls.Add(Me.grpRequireAuthenticationTasks)
        Me.tabSecurity.Controls.Add(Me.grpLockApplication)
        Me.tabSecurity.Location = New System.Drawing.Point(4, 22)
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSecurity.Size = New System.Drawing.Size(480, 359)
        Me.tabSecurity.TabIndex = 1
        Me.tabSecurity.Text = "Security"
        Me.tabSecurity.UseVisualStyleBackColor = True
        '
        'grpClearClipboard
        '
        Me.grpClearClipboard.Controls.Add(Me.comClearClipboardInterval)
        Me.grpClearClipboard.Controls.Add(Me.lblClearClipboardInterval)
        Me.grpClearClipboard.Location = New System.Drawing.Point(6, 113)
        Me.grpClearClipboard.Name = "grpClearClipboard"
        Me.grpClearClipboard.Size = New System.Drawing.Size(468, 70)
        Me.grpClearClipboard.TabIndex = 1
        Me.grpClearClipboard.TabStop = False
        Me.grpClearClipboard.Text = "Clear the Clipboard after copying a field"
        '
        'comClearClipboardInterval
        '
        Me.comClearClipboardInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comClearClipboardInterval.FormattingEnabled = True
        Me.comClearClipboardInterval.Location = New System.Drawing.Point(160, 30)
        Me.comClearClipboardInterval.MaxDropDownItems = 30
        Me.comClearClipboardInterval.Name = "comClearClipboardInterval"
        Me.comClearClipboardInterval.Size = New System.Drawing.Size(253, 21)
        Me.comClearClipboardInterval.TabIndex = 1
        '
        'lblClearClipboardInterval
        '
        Me.lblClearClipboardInterval.AutoSize = True
        Me.lblClearClipboardInterval.Location = New System.Drawing.Point(6, 33)
        Me.lblClearClipboardInterval.Name = "lblClearClipboardInterval"
        Me.lblClearClipboardInterval.Size = New System.Drawing.Size(96, 13)
        Me.lblClearClipboardInterval.TabIndex = 0
        Me.lblClearClipboardInterval.Text = "Au&tomatically after:"
        '
        'grpRequireAuthenticationTasks
        '
        Me.grpRequireAuthenticationTasks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRequireAuthenticationTasks.Controls.Add(Me.chkRequireAuthenticationAutoComplete)
        Me.grpRequireAuthenticationTasks.Controls.Add(Me.chkRequireAuthenticationUnmaskSensitiveFields)
        Me.grpRequireAuthenticationTasks.Controls.Add(Me.chkRequireAuthenticationRestore)
        Me.grpRequireAuthenticationTasks.Location = New System.Drawing.Point(6, 189)
        Me.grpRequireAuthenticationTasks.Name = "grpRequireAuthenticationTasks"
        Me.grpRequireAuthenticationTasks.Size = New System.Drawing.Size(468, 108)
        Me.grpRequireAuthenticationTasks.TabIndex = 2
        Me.grpRequireAuthenticationTasks.TabStop = False
        Me.grpRequireAuthenticationTasks.Text = "Require my password and security code to"
        '
        'chkRequireAuthenticationAutoComplete
        '
        Me.chkRequireAuthenticationAutoComplete.AutoSize = True
        Me.chkRequireAuthenticationAutoComplete.Location = New System.Drawing.Point(9, 28)
        Me.chkRequireAuthenticationAutoComplete.Name = "chkRequireAuthenticationAutoComplete"
        Me.chkRequireAuthenticationAutoComplete.Size = New System.Drawing.Size(210, 17)
        Me.chkRequireAuthenticationAutoComplete.TabIndex = 1
        Me.chkRequireAuthenticationAutoComplete.Text = "A&utoComplete passwords and identities"
        Me.chkRequireAuthenticationAutoComplete.UseVisualStyleBackColor = True
        '
        'chkRequireAuthenticationUnmaskSensitiveFields
        '
        Me.chkRequireAuthenticationUnmaskSensitiveFields.AutoSize = True
        Me.chkRequireAuthenticationUnmaskSensitiveFields.Location = New System.Drawing.Point(9, 76)
        Me.chkRequireAuthenticationUnmaskSensitiveFields.Name = "chkRequireAuthenticationUnmaskSensitiveFields"
        Me.chkRequireAuthenticationUnmaskSensitiveFields.Size = New System.Drawing.Size(136, 17)
        Me.chkRequireAuthenticationUnmaskSensitiveFields.TabIndex = 3
        Me.chkRequireAuthenticationUnmaskSensitiveFields.Text = "U&nmask sensitive fields"
        Me.chkRequireAuthenticationUnmaskSensitiveFields.UseVisualStyleBackColor = True
        '
        'chkRequireAuthenticationRestore
        '
        Me.chkRequireAuthenticationRestore.AutoSize = True
        Me.chkRequireAuthenticationRestore.Location = New System.Drawing.Point(9, 52)
        Me.chkRequireAuthenticationRestore.Name = "chkRequireAuthenticationRestore"
        Me.chkRequireAuthenticationRestore.Size = New System.Drawing.Size(258, 17)
        Me.chkRequireAuthenticationRestore.TabIndex = 2
        Me.chkRequireAuthenticationRestore.Text = "&Restore Password Vault from the notification area"
        Me.chkRequireAuthenticationRestore.UseVisualStyleBackColor = True
        '
        'grpLockApplication
        '
        Me.grpLockApplication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLockApplication.Controls.Add(Me.chkLockApplicationOnCompterLock)
        Me.grpLockApplication.Controls.Add(Me.comWipeKeyIVInterval)
        Me.grpLockApplication.Controls.Add(Me.lblWipeKeyIVInterval)
        Me.grpLockApplication.Location = New System.Drawing.Point(6, 6)
        Me.grpLockApplication.Name = "grpLockApplication"
        Me.grpLockApplication.Size = New System.Drawing.Size(468, 101)
        Me.grpLockApplication.TabIndex = 0
        Me.grpLockApplication.TabStop = False
        Me.grpLockApplication.Text = "Lock Password Vault"
        '
        'chkLockApplicationOnCompterLock
        '
        Me.chkLockApplicationOnCompterLock.AutoSize = True
        Me.chkLockApplicationOnCompterLock.Location = New System.Drawing.Point(9, 66)
        Me.chkLockApplicationOnCompterLock.Name = "chkLockApplicationOnCompterLock"
        Me.chkLockApplicationOnCompterLock.Size = New System.Drawing.Size(147, 17)
        Me.chkLockApplicationOnCompterLock.TabIndex = 5
        Me.chkLockApplicationOnCompterLock.Text = "&When I lock my computer"
        Me.chkLockApplicationOnCompterLock.UseVisualStyleBackColor = True
        '
        'comWipeKeyIVInterval
        '
        Me.comWipeKeyIVInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comWipeKeyIVInterval.FormattingEnabled = True
        Me.comWipeKeyIVInterval.Location = New System.Drawing.Point(160, 30)
        Me.comWipeKeyIVInterval.MaxDropDownItems = 30
        Me.comWipeKeyIVInterval.Name = "comWipeKeyIVInterval"
        Me.comWipeKeyIVInterval.Size = New System.Drawing.Size(253, 21)
        Me.comWipeKeyIVInterval.TabIndex = 1
        '
        'lblWipeKeyIVInterval
        '
        Me.lblWipeKeyIVInterval.AutoSize = True
        Me.lblWipeKeyIVInterval.Location = New System.Drawing.Point(6, 33)
        Me.lblWipeKeyIVInterval.Name = "lblWipeKeyIVInterval"
        Me.lblWipeKeyIVInterval.Size = New System.Drawing.Size(96, 13)
        Me.lblWipeKeyIVInterval.TabIndex = 0
        Me.lblWipeKeyIVInterval.Text = "&Automatically after:"
        '
        'tabBackup
        '
        Me.tabBackup.Controls.Add(Me.GroupBox1)
        Me.tabBackup.Controls.Add(Me.grpBackupDir)
        Me.tabBackup.Controls.Add(Me.chkEnableBackup)
        Me.tabBackup.Location = New System.Drawing.Point(4, 22)
        Me.tabBackup.Name = "tabBackup"
        Me.tabBackup.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBackup.Size = New System.Drawing.Size(480, 359)
        Me.tabBackup.TabIndex = 3
        Me.tabBackup.Text = "Backup"
        Me.tabBackup.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkPurgeBackups)
        Me.GroupBox1.Controls.Add(Me.lblPurgeBackupsNote)
        Me.GroupBox1.Controls.Add(Me.numPurgeBackupsValue)
        Me.GroupBox1.Controls.Add(Me.lblPurgeBackupsUnits)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 127)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(468, 100)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Delete old backups"
        '
        'chkPurgeBackups
        '
        Me.chkPurgeBackups.AutoSize = True
        Me.chkPurgeBackups.Location = New System.Drawing.Point(6, 28)
        Me.chkPurgeBackups.Name = "chkPurgeBackups"
        Me.chkPurgeBackups.Size = New System.Drawing.Size(154, 17)
        Me.chkPurgeBackups.TabIndex = 0
        Me.chkPurgeBackups.Text = "&Delete backups older than:"
        Me.chkPurgeBackups.UseVisualStyleBackColor = True
        '
        'lblPurgeBackupsNote
        '
        Me.lblPurgeBackupsNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPurgeBackupsNote.Location = New System.Drawing.Point(21, 61)
        Me.lblPurgeBackupsNote.Name = "lblPurgeBackupsNote"
        Me.lblPurgeBackupsNote.Size = New System.Drawing.Size(441, 33)
        Me.lblPurgeBackupsNote.TabIndex = 3
        Me.lblPurgeBackupsNote.Text = "Note: Fabrikam Password Vault will always save the last three backups of your Vault " & _
            "file, even if they are old enough to be deleted."
        '
        'numPurgeBackupsValue
        '
        Me.numPurgeBackupsValue.Location = New System.Drawing.Point(192, 27)
        Me.numPurgeBackupsValue.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.numPurgeBackupsValue.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPurgeBackupsValue.Name = "numPurgeBackupsValue"
        Me.numPurgeBackupsValue.Size = New System.Drawing.Size(59, 20)
        Me.numPurgeBackupsValue.TabIndex = 2
        Me.numPurgeBackupsValue.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPurgeBackupsUnits
        '
        Me.lblPurgeBackupsUnits.AutoSize = True
        Me.lblPurgeBackupsUnits.Location = New System.Drawing.Point(257, 29)
        Me.lblPurgeBackupsUnits.Name = "lblPurgeBackupsUnits"
        Me.lblPurgeBackupsUnits.Size = New System.Drawing.Size(41, 13)
        Me.lblPurgeBackupsUnits.TabIndex = 1
        Me.lblPurgeBackupsUnits.Text = "&months"
        '
        'grpBackupDir
        '
        Me.grpBackupDir.Controls.Add(Me.txtBackupDir)
        Me.grpBackupDir.Controls.Add(Me.btnBrowseBackupDir)
        Me.grpBackupDir.Location = New System.Drawing.Point(6, 55)
        Me.grpBackupDir.Name = "grpBackupDir"
        Me.grpBackupDir.Size = New System.Drawing.Size(468, 66)
        Me.grpBackupDir.TabIndex = 1
        Me.grpBackupDir.TabStop = False
        Me.grpBackupDir.Text = "B&ackup location"
        '
        'txtBackupDir
        '
        Me.txtBackupDir.Location = New System.Drawing.Point(6, 29)
        Me.txtBackupDir.Name = "txtBackupDir"
        Me.txtBackupDir.Size = New System.Drawing.Size(375, 20)
        Me.txtBackupDir.TabIndex = 0
        '
        'btnBrowseBackupDir
        '
        Me.btnBrowseBackupDir.Location = New System.Drawing.Point(387, 27)
        Me.btnBrowseBackupDir.Name = "btnBrowseBackupDir"
        Me.btnBrowseBackupDir.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseBackupDir.TabIndex = 1
        Me.btnBrowseBackupDir.Text = "B&rowse..."
        Me.btnBrowseBackupDir.UseVisualStyleBackColor = True
        '
        'chkEnableBackup
        '
        Me.chkEnableBackup.AutoSize = True
        Me.chkEnableBackup.Location = New System.Drawing.Point(12, 20)
        Me.chkEnableBackup.Name = "chkEnableBackup"
        Me.chkEnableBackup.Size = New System.Drawing.Size(190, 17)
        Me.chkEnableBackup.TabIndex = 0
        Me.chkEnableBackup.Text = "&Back up Vault file after every Save"
        Me.chkEnableBackup.UseVisualStyleBackColor = True
        '
        'tabAdvanced
        '
        Me.tabAdvanced.Controls.Add(Me.grpResetNotifications)
        Me.tabAdvanced.Controls.Add(Me.grpAutoCompleteAdvanced)
        Me.tabAdvanced.Controls.Add(Me.grpVaultFileAdvanced)
        Me.tabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvanced.Name = "tabAdvanced"
        Me.tabAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAdvanced.Size = New System.Drawing.Size(480, 345)
        Me.tabAdvanced.TabIndex = 6
        Me.tabAdvanced.Text = "Advanced"
        Me.tabAdvanced.UseVisualStyleBackColor = True
        '
        'grpResetNotifications
        '
        Me.grpResetNotifications.Controls.Add(Me.lblResetNotifications)
        Me.grpResetNotifications.Controls.Add(Me.btnResetNotifications)
        Me.grpResetNotifications.Location = New System.Drawing.Point(6, 284)
        Me.grpResetNotifications.Name = "grpResetNotifications"
        Me.grpResetNotifications.Size = New System.Drawing.Size(468, 47)
        Me.grpResetNotifications.TabIndex = 3
        Me.grpResetNotifications.TabStop = False
        Me.grpResetNotifications.Text = "Reset all messages"
        '
        'lblResetNotifications
        '
        Me.lblResetNotifications.AutoSize = True
        Me.lblResetNotifications.Location = New System.Drawing.Point(6, 24)
        Me.lblResetNotifications.Name = "lblResetNotifications"
        Me.lblResetNotifications.Size = New System.Drawing.Size(274, 13)
        Me.lblResetNotifications.TabIndex = 0
        Me.lblResetNotifications.Text = "Reset all ""do not show this message again"" notifications:"
        '
        'btnResetNotifications
        '
        Me.btnResetNotifications.Location = New System.Drawing.Point(322, 19)
        Me.btnResetNotifications.Name = "btnResetNotifications"
        Me.btnResetNotifications.Size = New System.Drawing.Size(140, 23)
        Me.btnResetNotifications.TabIndex = 1
        Me.btnResetNotifications.Text = "&Reset all messages"
        Me.btnResetNotifications.UseVisualStyleBackColor = True
        '
        'grpAutoCompleteAdvanced
        '
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.chkAutoCompleteFillSelection)
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.chkAutoCompleteSwitchWindows)
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.lblAutoCompleteMenuDelay)
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.numAutoCompleteSimpleMenuDelay)
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.lblAutoCompleteSimpleMenuDelay)
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.lblAutoCompleteSimpleMenuDelayUnits)
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.lblAutoCompleteSmartMenuDelay)
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.numAutoCompleteSmartMenuDelay)
        Me.grpAutoCompleteAdvanced.Controls.Add(Me.lblAutoCompleteSmartMenuDelayUnits)
        Me.grpAutoCompleteAdvanced.Location = New System.Drawing.Point(6, 6)
        Me.grpAutoCompleteAdvanced.Name = "grpAutoCompleteAdvanced"
        Me.grpAutoCompleteAdvanced.Size = New System.Drawing.Size(468, 138)
        Me.grpAutoCompleteAdvanced.TabIndex = 0
        Me.grpAutoCompleteAdvanced.TabStop = False
        Me.grpAutoCompleteAdvanced.Text = "AutoComplete"
        '
        'chkAutoCompleteFillSelection
        '
        Me.chkAutoCompleteFillSelection.AutoSize = True
        Me.chkAutoCompleteFillSelection.Location = New System.Drawing.Point(9, 114)
        Me.chkAutoCompleteFillSelection.Name = "chkAutoCompleteFillSelection"
        Me.chkAutoCompleteFillSelection.Size = New System.Drawing.Size(416, 17)
        Me.chkAutoCompleteFillSelection.TabIndex = 8
        Me.chkAutoCompleteFillSelection.Text = "&Use text selection on webpages to limit which fields are filled (Form Filler mod" & _
            "e only)"
        Me.chkAutoCompleteFillSelection.UseVisualStyleBackColor = True
        '
        'chkAutoCompleteSwitchWindows
        '
        Me.chkAutoCompleteSwitchWindows.AutoSize = True
        Me.chkAutoCompleteSwitchWindows.Location = New System.Drawing.Point(9, 91)
        Me.chkAutoCompleteSwitchWindows.Name = "chkAutoCompleteSwitchWindows"
        Me.chkAutoCompleteSwitchWindows.Size = New System.Drawing.Size(376, 17)
        Me.chkAutoCompleteSwitchWindows.TabIndex = 7
        Me.chkAutoCompleteSwitchWindows.Text = "&Switch to previous window before starting operation (Form Filler mode only)"
        Me.chkAutoCompleteSwitchWindows.UseVisualStyleBackColor = True
        '
        'lblAutoCompleteMenuDelay
        '
        Me.lblAutoCompleteMenuDelay.AutoSize = True
        Me.lblAutoCompleteMenuDelay.Location = New System.Drawing.Point(6, 16)
        Me.lblAutoCompleteMenuDelay.Name = "lblAutoCompleteMenuDelay"
        Me.lblAutoCompleteMenuDelay.Size = New System.Drawing.Size(234, 13)
        Me.lblAutoCompleteMenuDelay.TabIndex = 0
        Me.lblAutoCompleteMenuDelay.Text = "Delay operation to allow time to switch windows:"
        '
        'numAutoCompleteSimpleMenuDelay
        '
        Me.numAutoCompleteSimpleMenuDelay.Location = New System.Drawing.Point(163, 63)
        Me.numAutoCompleteSimpleMenuDelay.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numAutoCompleteSimpleMenuDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAutoCompleteSimpleMenuDelay.Name = "numAutoCompleteSimpleMenuDelay"
        Me.numAutoCompleteSimpleMenuDelay.Size = New System.Drawing.Size(60, 20)
        Me.numAutoCompleteSimpleMenuDelay.TabIndex = 5
        Me.numAutoCompleteSimpleMenuDelay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblAutoCompleteSimpleMenuDelay
        '
        Me.lblAutoCompleteSimpleMenuDelay.AutoSize = True
        Me.lblAutoCompleteSimpleMenuDelay.Location = New System.Drawing.Point(35, 65)
        Me.lblAutoCompleteSimpleMenuDelay.Name = "lblAutoCompleteSimpleMenuDelay"
        Me.lblAutoCompleteSimpleMenuDelay.Size = New System.Drawing.Size(86, 13)
        Me.lblAutoCompleteSimpleMenuDelay.TabIndex = 4
        Me.lblAutoCompleteSimpleMenuDelay.Text = "&Keystroke mode:"
        '
        'lblAutoCompleteSimpleMenuDelayUnits
        '
        Me.lblAutoCompleteSimpleMenuDelayUnits.AutoSize = True
        Me.lblAutoCompleteSimpleMenuDelayUnits.Location = New System.Drawing.Point(229, 65)
        Me.lblAutoCompleteSimpleMenuDelayUnits.Name = "lblAutoCompleteSimpleMenuDelayUnits"
        Me.lblAutoCompleteSimpleMenuDelayUnits.Size = New System.Drawing.Size(47, 13)
        Me.lblAutoCompleteSimpleMenuDelayUnits.TabIndex = 6
        Me.lblAutoCompleteSimpleMenuDelayUnits.Text = "seconds"
        '
        'lblAutoCompleteSmartMenuDelay
        '
        Me.lblAutoCompleteSmartMenuDelay.AutoSize = True
        Me.lblAutoCompleteSmartMenuDelay.Location = New System.Drawing.Point(35, 39)
        Me.lblAutoCompleteSmartMenuDelay.Name = "lblAutoCompleteSmartMenuDelay"
        Me.lblAutoCompleteSmartMenuDelay.Size = New System.Drawing.Size(86, 13)
        Me.lblAutoCompleteSmartMenuDelay.TabIndex = 1
        Me.lblAutoCompleteSmartMenuDelay.Text = "&Form Filler mode:"
        '
        'numAutoCompleteSmartMenuDelay
        '
        Me.numAutoCompleteSmartMenuDelay.Location = New System.Drawing.Point(163, 37)
        Me.numAutoCompleteSmartMenuDelay.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numAutoCompleteSmartMenuDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAutoCompleteSmartMenuDelay.Name = "numAutoCompleteSmartMenuDelay"
        Me.numAutoCompleteSmartMenuDelay.Size = New System.Drawing.Size(60, 20)
        Me.numAutoCompleteSmartMenuDelay.TabIndex = 2
        Me.numAutoCompleteSmartMenuDelay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblAutoCompleteSmartMenuDelayUnits
        '
        Me.lblAutoCompleteSmartMenuDelayUnits.AutoSize = True
        Me.lblAutoCompleteSmartMenuDelayUnits.Location = New System.Drawing.Point(229, 39)
        Me.lblAutoCompleteSmartMenuDelayUnits.Name = "lblAutoCompleteSmartMenuDelayUnits"
        Me.lblAutoCompleteSmartMenuDelayUnits.Size = New System.Drawing.Size(47, 13)
        Me.lblAutoCompleteSmartMenuDelayUnits.TabIndex = 3
        Me.lblAutoCompleteSmartMenuDelayUnits.Text = "seconds"
        '
        'grpVaultFileAdvanced
        '
        Me.grpVaultFileAdvanced.Controls.Add(Me.btnViewLog)
        Me.grpVaultFileAdvanced.Controls.Add(Me.chkEnableLogging)
        Me.grpVaultFileAdvanced.Controls.Add(Me.chkAllowUnlimitedCustomFields)
        Me.grpVaultFileAdvanced.Controls.Add(Me.lblConcurrentEditingSettings)
        Me.grpVaultFileAdvanced.Controls.Add(Me.chkAllowMultipleUrls)
        Me.grpVaultFileAdvanced.Controls.Add(Me.btnConcurrentEditingSettings)
        Me.grpVaultFileAdvanced.Location = New System.Drawing.Point(6, 153)
        Me.grpVaultFileAdvanced.Name = "grpVaultFileAdvanced"
        Me.grpVaultFileAdvanced.Size = New System.Drawing.Size(468, 125)
        Me.grpVaultFileAdvanced.TabIndex = 1
        Me.grpVaultFileAdvanced.TabStop = False
        Me.grpVaultFileAdvanced.Text = "Vault file options"
        '
        'chkAllowUnlimitedCustomFields
        '
        Me.chkAllowUnlimitedCustomFields.AutoSize = True
        Me.chkAllowUnlimitedCustomFields.Location = New System.Drawing.Point(9, 71)
        Me.chkAllowUnlimitedCustomFields.Name = "chkAllowUnlimitedCustomFields"
        Me.chkAllowUnlimitedCustomFields.Size = New System.Drawing.Size(251, 17)
        Me.chkAllowUnlimitedCustomFields.TabIndex = 3
        Me.chkAllowUnlimitedCustomFields.Text = "All&ow passwords to have unlimited custom fields"
        Me.chkAllowUnlimitedCustomFields.UseVisualStyleBackColor = True
        '
        'lblConcurrentEditingSettings
        '
        Me.lblConcurrentEditingSettings.AutoSize = True
        Me.lblConcurrentEditingSettings.Location = New System.Drawing.Point(6, 24)
        Me.lblConcurrentEditingSettings.Name = "lblConcurrentEditingSettings"
        Me.lblConcurrentEditingSettings.Size = New System.Drawing.Size(229, 13)
        Me.lblConcurrentEditingSettings.TabIndex = 0
        Me.lblConcurrentEditingSettings.Text = "Change how multiple users can access this file:"
        '
        'chkAllowMultipleUrls
        '
        Me.chkAllowMultipleUrls.AutoSize = True
        Me.chkAllowMultipleUrls.Location = New System.Drawing.Point(9, 48)
        Me.chkAllowMultipleUrls.Name = "chkAllowMultipleUrls"
        Me.chkAllowMultipleUrls.Size = New System.Drawing.Size(211, 17)
        Me.chkAllowMultipleUrls.TabIndex = 2
        Me.chkAllowMultipleUrls.Text = "&Allow passwords to have multiple URLs"
        Me.chkAllowMultipleUrls.UseVisualStyleBackColor = True
        '
        'btnConcurrentEditingSettings
        '
        Me.btnConcurrentEditingSettings.Location = New System.Drawing.Point(288, 19)
        Me.btnConcurrentEditingSettings.Name = "btnConcurrentEditingSettings"
        Me.btnConcurrentEditingSettings.Size = New System.Drawing.Size(174, 23)
        Me.btnConcurrentEditingSettings.TabIndex = 1
        Me.btnConcurrentEditingSettings.Text = "&Concurrent Editing settings..."
        Me.btnConcurrentEditingSettings.UseVisualStyleBackColor = True
        '
        'tabInternational
        '
        Me.tabInternational.Controls.Add(Me.chkUseUserOverrides)
        Me.tabInternational.Controls.Add(Me.comCurrentCulture)
        Me.tabInternational.Controls.Add(Me.Label2)
        Me.tabInternational.Controls.Add(Me.Label1)
        Me.tabInternational.Location = New System.Drawing.Point(4, 22)
        Me.tabInternational.Name = "tabInternational"
        Me.tabInternational.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInternational.Size = New System.Drawing.Size(480, 359)
        Me.tabInternational.TabIndex = 2
        Me.tabInternational.Text = "International"
        Me.tabInternational.UseVisualStyleBackColor = True
        '
        'chkUseUserOverrides
        '
        Me.chkUseUserOverrides.AutoSize = True
        Me.chkUseUserOverrides.Checked = True
        Me.chkUseUserOverrides.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseUserOverrides.Location = New System.Drawing.Point(9, 98)
        Me.chkUseUserOverrides.Name = "chkUseUserOverrides"
        Me.chkUseUserOverrides.Size = New System.Drawing.Size(378, 17)
        Me.chkUseUserOverrides.TabIndex = 3
        Me.chkUseUserOverrides.Text = "&Use any formatting customizations I have set in the Windows Control Panel"
        Me.chkUseUserOverrides.UseVisualStyleBackColor = True
        Me.chkUseUserOverrides.Visible = False
        '
        'comCurrentCulture
        '
        Me.comCurrentCulture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comCurrentCulture.FormattingEnabled = True
        Me.comCurrentCulture.Location = New System.Drawing.Point(113, 58)
        Me.comCurrentCulture.MaxDropDownItems = 30
        Me.comCurrentCulture.Name = "comCurrentCulture"
        Me.comCurrentCulture.Size = New System.Drawing.Size(361, 21)
        Me.comCurrentCulture.Sorted = True
        Me.comCurrentCulture.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "&Current culture:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(468, 33)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "To change the way Password Vault handles text and formats numbers, dates, times, " & _
            "and measurements, select a culture from the list below."
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 30000
        Me.ToolTip.InitialDelay = 500
        Me.ToolTip.ReshowDelay = 100
        Me.ToolTip.ShowAlways = True
        '
        'picGroupPolicyInfo
        '
        Me.picGroupPolicyInfo.Image = My.Resources.Resources.information_16_16_16M
        Me.picGroupPolicyInfo.Location = New System.Drawing.Point(3, 3)
        Me.picGroupPolicyInfo.Name = "picGroupPolicyInfo"
        Me.picGroupPolicyInfo.Size = New System.Drawing.Size(16, 16)
        Me.picGroupPolicyInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picGroupPolicyInfo.TabIndex = 0
        Me.picGroupPolicyInfo.TabStop = False
        '
        'lblGroupPolicyInfo
        '
        Me.lblGroupPolicyInfo.AutoSize = True
        Me.lblGroupPolicyInfo.ForeColor = System.Drawing.SystemColors.InfoText
        Me.lblGroupPolicyInfo.Location = New System.Drawing.Point(25, 3)
        Me.lblGroupPolicyInfo.Name = "lblGroupPolicyInfo"
        Me.lblGroupPolicyInfo.Size = New System.Drawing.Size(251, 13)
        Me.lblGroupPolicyInfo.TabIndex = 1
        Me.lblGroupPolicyInfo.Text = "Some of these settings are set by your administrator."
        '
        'pnlGroupPolicyInfo
        '
        Me.pnlGroupPolicyInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlGroupPolicyInfo.AutoSize = True
        Me.pnlGroupPolicyInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlGroupPolicyInfo.BackColor = System.Drawing.SystemColors.Info
        Me.pnlGroupPolicyInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlGroupPolicyInfo.Controls.Add(Me.lblGroupPolicyInfo)
        Me.pnlGroupPolicyInfo.Controls.Add(Me.picGroupPolicyInfo)
        Me.pnlGroupPolicyInfo.ForeColor = System.Drawing.SystemColors.InfoText
        Me.pnlGroupPolicyInfo.Location = New System.Drawing.Point(12, 389)
        Me.pnlGroupPolicyInfo.Name = "pnlGroupPolicyInfo"
        Me.pnlGroupPolicyInfo.Size = New System.Drawing.Size(281, 24)
        Me.pnlGroupPolicyInfo.TabIndex = 4
        Me.pnlGroupPolicyInfo.Visible = False
        '
        'chkEnableLogging
        '
        Me.chkEnableLogging.AutoSize = True
        Me.chkEnableLogging.Location = New System.Drawing.Point(9, 94)
        Me.chkEnableLogging.Name = "chkEnableLogging"
        Me.chkEnableLogging.Size = New System.Drawing.Size(148, 17)
        Me.chkEnableLogging.TabIndex = 4
        Me.chkEnableLogging.Text = "&Log all revisions to this file"
        Me.chkEnableLogging.UseVisualStyleBackColor = True
        '
        'btnViewLog
        '
        Me.btnViewLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewLog.Location = New System.Drawing.Point(362, 90)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(100, 23)
        Me.btnViewLog.TabIndex = 5
        Me.btnViewLog.Text = "&View log..."
        Me.btnViewLog.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(512, 424)
        Me.Controls.Add(Me.pnlGroupPolicyInfo)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.TabControl.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.grpAppearance.ResumeLayout(False)
        Me.grpAppearance.PerformLayout()
        Me.grpPrivacy.ResumeLayout(False)
        Me.grpPrivacy.PerformLayout()
        Me.grpBehavior.ResumeLayout(False)
        Me.grpBehavior.PerformLayout()
        Me.grpVaultFileGeneral.ResumeLayout(False)
        Me.grpVaultFileGeneral.PerformLayout()
        CType(Me.numAutoSaveInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabHotKeys.ResumeLayout(False)
        Me.tabHotKeys.PerformLayout()
        Me.grpAutoCompletePassword.ResumeLayout(False)
        Me.grpAutoCompletePassword.PerformLayout()
        Me.tabSecurity.ResumeLayout(False)
        Me.grpClearClipboard.ResumeLayout(False)
        Me.grpClearClipboard.PerformLayout()
        Me.grpRequireAuthenticationTasks.ResumeLayout(False)
        Me.grpRequireAuthenticationTasks.PerformLayout()
        Me.grpLockApplication.ResumeLayout(False)
        Me.grpLockApplication.PerformLayout()
        Me.tabBackup.ResumeLayout(False)
        Me.tabBackup.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numPurgeBackupsValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBackupDir.ResumeLayout(False)
        Me.grpBackupDir.PerformLayout()
        Me.tabAdvanced.ResumeLayout(False)
        Me.grpResetNotifications.ResumeLayout(False)
        Me.grpResetNotifications.PerformLayout()
        Me.grpAutoCompleteAdvanced.ResumeLayout(False)
        Me.grpAutoCompleteAdvanced.PerformLayout()
        CType(Me.numAutoCompleteSimpleMenuDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAutoCompleteSmartMenuDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVaultFileAdvanced.ResumeLayout(False)
        Me.grpVaultFileAdvanced.PerformLayout()
        Me.tabInternational.ResumeLayout(False)
        Me.tabInternational.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGroupPolicyInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGroupPolicyInfo.ResumeLayout(False)
        Me.pnlGroupPolicyInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabSecurity As System.Windows.Forms.TabPage
    Friend WithEvents tabInternational As System.Windows.Forms.TabPage
    Friend WithEvents tabBackup As System.Windows.Forms.TabPage
    Friend WithEvents grpLockApplication As System.Windows.Forms.GroupBox
    Friend WithEvents lblWipeKeyIVInterval As System.Windows.Forms.Label
    Friend WithEvents comWipeKeyIVInterval As System.Windows.Forms.ComboBox
    Friend WithEvents chkRequireAuthenticationUnmaskSensitiveFields As System.Windows.Forms.CheckBox
    Friend WithEvents chkRequireAuthenticationRestore As System.Windows.Forms.CheckBox
    Friend WithEvents chkRequireAuthenticationAutoComplete As System.Windows.Forms.CheckBox
    Friend WithEvents grpRequireAuthenticationTasks As System.Windows.Forms.GroupBox
    Friend WithEvents chkLockApplicationOnCompterLock As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents chkMinimizeToNotificationArea As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoUpdateCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoUpdateInstall As System.Windows.Forms.CheckBox
    Friend WithEvents txtBackupDir As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseBackupDir As System.Windows.Forms.Button
    Friend WithEvents chkEnableBackup As System.Windows.Forms.CheckBox
    Friend WithEvents tabHotKeys As System.Windows.Forms.TabPage
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblLaunchUrl As System.Windows.Forms.Label
    Friend WithEvents lblAutoCompletePasswordManualSelect As System.Windows.Forms.Label
    Friend WithEvents lblAutoCompletePasswordAutoSelect As System.Windows.Forms.Label
    Friend WithEvents lblCreatePassword As System.Windows.Forms.Label
    Friend WithEvents grpAutoCompletePassword As System.Windows.Forms.GroupBox
    Friend WithEvents lblGlobalHotKeysHeader As System.Windows.Forms.Label
    Friend WithEvents numAutoCompleteSimpleMenuDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkUseUserOverrides As System.Windows.Forms.CheckBox
    Friend WithEvents comCurrentCulture As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents hkcCreatePassword As HotKeyCompositeControl
    Friend WithEvents hkcLaunchUrl As HotKeyCompositeControl
    Friend WithEvents hkcAutoCompletePasswordManualSelect As HotKeyCompositeControl
    Friend WithEvents hkcAutoCompletePasswordAutoSelect As HotKeyCompositeControl
    Friend WithEvents lblAutoCompleteSimpleMenuDelayUnits As System.Windows.Forms.Label
    Friend WithEvents lblAutoCompleteSimpleMenuDelay As System.Windows.Forms.Label
    Friend WithEvents lblAutoCompleteSmartMenuDelay As System.Windows.Forms.Label
    Friend WithEvents lblAutoCompleteSmartMenuDelayUnits As System.Windows.Forms.Label
    Friend WithEvents numAutoCompleteSmartMenuDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpClearClipboard As System.Windows.Forms.GroupBox
    Friend WithEvents comClearClipboardInterval As System.Windows.Forms.ComboBox
    Friend WithEvents lblClearClipboardInterval As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblAutoCompletePasswordAutoSelectSuppText As System.Windows.Forms.Label
    Friend WithEvents chkAutoCompleteSwitchWindows As System.Windows.Forms.CheckBox
    Friend WithEvents lblAutoCompleteMenuDelay As System.Windows.Forms.Label
    Friend WithEvents chkDownloadFavIcons As System.Windows.Forms.CheckBox
    Friend WithEvents lblAutoCompletePasswordAutoSelectSuppText2 As System.Windows.Forms.Label
    Friend WithEvents lblPurgeBackupsUnits As System.Windows.Forms.Label
    Friend WithEvents numPurgeBackupsValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPurgeBackups As System.Windows.Forms.CheckBox
    Friend WithEvents grpBackupDir As System.Windows.Forms.GroupBox
    Friend WithEvents lblPurgeBackupsNote As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpVaultFileGeneral As GroupBoxLightweight
    Friend WithEvents chkAutoSaveInterval As System.Windows.Forms.CheckBox
    Friend WithEvents grpBehavior As GroupBoxLightweight
    Friend WithEvents comCurrentTheme As System.Windows.Forms.ComboBox
    Friend WithEvents lblCurrentTheme As System.Windows.Forms.Label
    Friend WithEvents grpPrivacy As GroupBoxLightweight
    Friend WithEvents tabAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents lblAutoSaveIntervalUnits As System.Windows.Forms.Label
    Friend WithEvents numAutoSaveInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnConcurrentEditingSettings As System.Windows.Forms.Button
    Friend WithEvents grpVaultFileAdvanced As GroupBoxLightweight
    Friend WithEvents grpAutoCompleteAdvanced As GroupBoxLightweight
    Friend WithEvents lblConcurrentEditingSettings As System.Windows.Forms.Label
    Friend WithEvents chkAutoCompleteFillSelection As System.Windows.Forms.CheckBox
    Friend WithEvents grpAppearance As GroupBoxLightweight
    Friend WithEvents btnRestoreDefaultUIFont As System.Windows.Forms.Button
    Friend WithEvents btnChangeUIFont As System.Windows.Forms.Button
    Friend WithEvents lblUIFontDescriptor As System.Windows.Forms.Label
    Friend WithEvents txtUIFont As System.Windows.Forms.TextBox
    Friend WithEvents chkAllowMultipleUrls As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowUnlimitedCustomFields As System.Windows.Forms.CheckBox
    Friend WithEvents picGroupPolicyInfo As System.Windows.Forms.PictureBox
    Friend WithEvents lblGroupPolicyInfo As System.Windows.Forms.Label
    Friend WithEvents pnlGroupPolicyInfo As System.Windows.Forms.Panel
    Friend WithEvents grpResetNotifications As GroupBoxLightweight
    Friend WithEvents btnResetNotifications As System.Windows.Forms.Button
    Friend WithEvents lblResetNotifications As System.Windows.Forms.Label
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents chkEnableLogging As System.Windows.Forms.CheckBox
End Class
