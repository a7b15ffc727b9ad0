Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbOperationProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.lnkStatusBarSendFeedback = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnNewVaultFile = New System.Windows.Forms.ToolStripButton()
        Me.btnOpenVaultFile = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveVaultFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddPassword = New System.Windows.Forms.ToolStripButton()
        Me.btnAddIdentity = New System.Windows.Forms.ToolStripButton()
        Me.btnAddGroup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnProperties = New System.Windows.Forms.ToolStripButton()
        Me.btnAutoCompleteRecord = New System.Windows.Forms.ToolStripButton()
        Me.Option1ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Option2ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.pnlTopBorder = New System.Windows.Forms.Panel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer = New Zalnezo.SplitContainerEx()
        Me.pnlTreeView = New System.Windows.Forms.Panel()
        Me.CustomScrollBarControlHost = New Zalnezo.CustomScrollBarControlHost()
        Me.TreeView = New Zalnezo.TreeViewEx()
        Me.SearchResultsHeader = New Zalnezo.SearchResultsHeader()
        Me.ShadowPanel = New Zalnezo.ShadowPanel()
        Me.pnlDetail = New Zalnezo.GradientPanel()
        Me.InformationBar = New Zalnezo.InformationBar()
        Me.UpdateContextMenu = New Zalnezo.ContextMenuStripEx()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmHideUpdateContextMenu = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmAutoCheckUpdates = New Zalnezo.ToolStripMenuItemEx()
        Me.itmAutoDownloadUpdates = New Zalnezo.ToolStripMenuItemEx()
        Me.headFile = New Zalnezo.ToolStripMenuItemEx()
        Me.itmNewVaultFile = New Zalnezo.ToolStripMenuItemEx()
        Me.itmOpenVaultFile = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmCloseVaultFile = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmSaveVaultFile = New Zalnezo.ToolStripMenuItemEx()
        Me.itmSaveVaultFileAs = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmImportExport = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmSyncVaultFile = New Zalnezo.ToolStripMenuItemEx()
        Me.itmSyncVaultFilePlaceholder = New Zalnezo.ToolStripMenuItemEx()
        Me.sepSyncVaultFile = New System.Windows.Forms.ToolStripSeparator()
        Me.itmSyncVaultFileExternalFile = New Zalnezo.ToolStripMenuItemEx()
        Me.itmBackUpVaultFile = New Zalnezo.ToolStripMenuItemEx()
        Me.itmViewBackups = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmPrint = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmOpenMfuFile = New Zalnezo.ToolStripMenuItemEx()
        Me.itmMfuFilePlaceholder = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmExit = New Zalnezo.ToolStripMenuItemEx()
        Me.headEdit = New Zalnezo.ToolStripMenuItemEx()
        Me.itmAddPassword = New Zalnezo.ToolStripMenuItemEx()
        Me.itmAddIdentity = New Zalnezo.ToolStripMenuItemEx()
        Me.itmAddGroup = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmCut = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopy = New Zalnezo.ToolStripMenuItemEx()
        Me.itmPaste = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmBulkOperations = New Zalnezo.ToolStripMenuItemEx()
        Me.itmBulkSetPermissions = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmBulkDelete = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmFindParent = New Zalnezo.ToolStripMenuItemEx()
        Me.itmInstantSearch = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmFind = New Zalnezo.ToolStripMenuItemEx()
        Me.headView = New Zalnezo.ToolStripMenuItemEx()
        Me.itmMaskSensitiveFields = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmShowExpiredPasswords = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmSort = New Zalnezo.ToolStripMenuItemEx()
        Me.itmSortKeyDescription = New Zalnezo.ToolStripMenuItemEx()
        Me.itmSortKeyDateCreated = New Zalnezo.ToolStripMenuItemEx()
        Me.itmSortKeyDateModified = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmSortAscending = New Zalnezo.ToolStripMenuItemEx()
        Me.itmSortDescending = New Zalnezo.ToolStripMenuItemEx()
        Me.headGroup = New Zalnezo.ToolStripMenuItemEx()
        Me.itmGroupProperties = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmDeleteGroup = New Zalnezo.ToolStripMenuItemEx()
        Me.headPassword = New Zalnezo.ToolStripMenuItemEx()
        Me.itmAutoCompletePassword = New Zalnezo.ToolStripMenuItemEx()
        Me.itmLaunchUrl = New Zalnezo.ToolStripMenuItemEx()
        Me.CopyRecordToolStripMenuItem = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyUsernameField = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyEmailField = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyPasswordField = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyUrlField = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyCustom1Field = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyCustom2Field = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyCustom3Field = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyCustom4Field = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyCommentsField = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmPasswordProperties = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmDeletePassword = New Zalnezo.ToolStripMenuItemEx()
        Me.headIdentity = New Zalnezo.ToolStripMenuItemEx()
        Me.itmAutoCompleteIdentity = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmIdentityProperties = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmDeleteIdentity = New Zalnezo.ToolStripMenuItemEx()
        Me.headTools = New Zalnezo.ToolStripMenuItemEx()
        Me.itmWipeKeyIV = New Zalnezo.ToolStripMenuItemEx()
        Me.itmClearClipboard = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmGeneratePassword = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmChangePasswordCode = New Zalnezo.ToolStripMenuItemEx()
        Me.itmManageUsers = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmOptions = New Zalnezo.ToolStripMenuItemEx()
        Me.headHelp = New Zalnezo.ToolStripMenuItemEx()
        Me.itmHelp = New Zalnezo.ToolStripMenuItemEx()
        Me.itmQuickStart = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmWeb = New Zalnezo.ToolStripMenuItemEx()
        Me.itmHomePage = New Zalnezo.ToolStripMenuItemEx()
        Me.itmSupportWebsite = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmFeedback = New Zalnezo.ToolStripMenuItemEx()
        Me.sepProductKey = New System.Windows.Forms.ToolStripSeparator()
        Me.itmProductKey = New Zalnezo.ToolStripMenuItemEx()
        Me.itmPurchase = New Zalnezo.ToolStripMenuItemEx()
        Me.sepUpdate = New System.Windows.Forms.ToolStripSeparator()
        Me.itmCheckUpdates = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmAbout = New Zalnezo.ToolStripMenuItemEx()
        Me.headDebug = New Zalnezo.ToolStripMenuItemEx()
        Me.BreakExecutionToolStripMenuItem = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.GetDialogControlIdToolStripMenuItem = New Zalnezo.ToolStripMenuItemEx()
        Me.itmShowSpecialFolders = New Zalnezo.ToolStripMenuItemEx()
        Me.itmShowOperatingSystem = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCommandLinksSample = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmThrowException = New Zalnezo.ToolStripMenuItemEx()
        Me.btnFileModifiedExternal = New Zalnezo.ToolStripDropDownButtonEx()
        Me.itmReloadVaultFile = New Zalnezo.ToolStripMenuItemEx()
        Me.btnApplicationLockStatus = New Zalnezo.ToolStripSplitButtonEx()
        Me.itmStatusBarSecurityOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmStatusBarLockApplication = New Zalnezo.ToolStripMenuItemEx()
        Me.DragContextMenu = New Zalnezo.ContextMenuStripEx()
        Me.itmMoveContext = New Zalnezo.ToolStripMenuItemEx()
        Me.itmCopyContext = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmCancelDragContext = New Zalnezo.ToolStripMenuItemEx()
        Me.MainMenu.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.pnlTreeView.SuspendLayout()
        Me.CustomScrollBarControlHost.SuspendLayout()
        Me.ShadowPanel.SuspendLayout()
        Me.UpdateContextMenu.SuspendLayout()
        Me.DragContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.headFile, Me.headEdit, Me.headView, Me.headGroup, Me.headPassword, Me.headIdentity, Me.headTools, Me.headHelp, Me.headDebug})
        Me.MainMenu.Location = New System.Drawing.Point(0, 1)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(727, 24)
        Me.MainMenu.TabIndex = 2
        Me.MainMenu.Text = "MainMenu"
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.pbOperationProgress, Me.lnkStatusBarSendFeedback, Me.btnFileModifiedExternal, Me.btnApplicationLockStatus})
        Me.StatusBar.Location = New System.Drawing.Point(0, 470)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusBar.ShowItemToolTips = True
        Me.StatusBar.Size = New System.Drawing.Size(727, 22)
        Me.StatusBar.TabIndex = 1
        Me.StatusBar.TabStop = True
        Me.StatusBar.Text = "StatusBar"
        '
        'lblStatus
        '
        Me.lblStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblStatus.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.lblStatus.Size = New System.Drawing.Size(712, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbOperationProgress
        '
        Me.pbOperationProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.pbOperationProgress.AutoSize = False
        Me.pbOperationProgress.Name = "pbOperationProgress"
        Me.pbOperationProgress.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.pbOperationProgress.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.pbOperationProgress.Size = New System.Drawing.Size(82, 16)
        Me.pbOperationProgress.Visible = False
        '
        'lnkStatusBarSendFeedback
        '
        Me.lnkStatusBarSendFeedback.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkStatusBarSendFeedback.IsLink = True
        Me.lnkStatusBarSendFeedback.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkStatusBarSendFeedback.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkStatusBarSendFeedback.Name = "lnkStatusBarSendFeedback"
        Me.lnkStatusBarSendFeedback.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lnkStatusBarSendFeedback.Padding = New System.Windows.Forms.Padding(0, 0, 20, 0)
        Me.lnkStatusBarSendFeedback.Size = New System.Drawing.Size(104, 17)
        Me.lnkStatusBarSendFeedback.Text = "Send feedback"
        Me.lnkStatusBarSendFeedback.ToolTipText = "Send feedback to Fabrikam Labs about Password Vault"
        Me.lnkStatusBarSendFeedback.Visible = False
        Me.lnkStatusBarSendFeedback.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'ToolStrip
        '
        Me.ToolStrip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewVaultFile, Me.btnOpenVaultFile, Me.btnSaveVaultFile, Me.ToolStripSeparator8, Me.btnAddPassword, Me.btnAddIdentity, Me.btnAddGroup, Me.ToolStripSeparator18, Me.btnProperties, Me.btnAutoCompleteRecord})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(727, 25)
        Me.ToolStrip.Stretch = True
        Me.ToolStrip.TabIndex = 3
        Me.ToolStrip.TabStop = True
        Me.ToolStrip.Text = "ToolStrip"
        '
        'btnNewVaultFile
        '
        Me.btnNewVaultFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewVaultFile.Image = My.Resources.Resources.new_16_16_16M
        Me.btnNewVaultFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewVaultFile.Name = "btnNewVaultFile"
        Me.btnNewVaultFile.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnNewVaultFile.Size = New System.Drawing.Size(23, 22)
        Me.btnNewVaultFile.Text = "New Vault File"
        Me.btnNewVaultFile.Visible = False
        '
        'btnOpenVaultFile
        '
        Me.btnOpenVaultFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenVaultFile.Image = My.Resources.Resources.open_16_16_16M
        Me.btnOpenVaultFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenVaultFile.Name = "btnOpenVaultFile"
        Me.btnOpenVaultFile.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnOpenVaultFile.Size = New System.Drawing.Size(23, 22)
        Me.btnOpenVaultFile.Text = "Open Vault File"
        Me.btnOpenVaultFile.Visible = False
        '
        'btnSaveVaultFile
        '
        Me.btnSaveVaultFile.Enabled = False
        Me.btnSaveVaultFile.Image = My.Resources.Resources.save_16_16_16M
        Me.btnSaveVaultFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveVaultFile.Name = "btnSaveVaultFile"
        Me.btnSaveVaultFile.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnSaveVaultFile.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnSaveVaultFile.Size = New System.Drawing.Size(57, 22)
        Me.btnSaveVaultFile.Text = "Save"
        Me.btnSaveVaultFile.ToolTipText = "Save {0} (Resource)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'btnAddPassword
        '
        Me.btnAddPassword.Enabled = False
        Me.btnAddPassword.Image = My.Resources.Resources.password_16_16_16M
        Me.btnAddPassword.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddPassword.Name = "btnAddPassword"
        Me.btnAddPassword.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnAddPassword.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnAddPassword.Size = New System.Drawing.Size(110, 22)
        Me.btnAddPassword.Text = "New Password"
        Me.btnAddPassword.ToolTipText = "Store login information for a website or other program."
        '
        'btnAddIdentity
        '
        Me.btnAddIdentity.Enabled = False
        Me.btnAddIdentity.Image = My.Resources.Resources.identity_16_16_16M
        Me.btnAddIdentity.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddIdentity.Name = "btnAddIdentity"
        Me.btnAddIdentity.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnAddIdentity.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnAddIdentity.Size = New System.Drawing.Size(100, 22)
        Me.btnAddIdentity.Text = "New Identity"
        Me.btnAddIdentity.ToolTipText = "Store personal information you frequently provide to websites, such as your name" & _
            ", postal address, contact information, and credit card numbers."
        '
        'btnAddGroup
        '
        Me.btnAddGroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddGroup.Enabled = False
        Me.btnAddGroup.Image = My.Resources.Resources.group_16_16_16M
        Me.btnAddGroup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddGroup.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.btnAddGroup.Name = "btnAddGroup"
        Me.btnAddGroup.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnAddGroup.Size = New System.Drawing.Size(23, 22)
        Me.btnAddGroup.Text = "New Group"
        Me.btnAddGroup.ToolTipText = "New Group" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Organize similar passwords and identities."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 25)
        '
        'btnProperties
        '
        Me.btnProperties.Enabled = False
        Me.btnProperties.Image = My.Resources.Resources.properties_16_16_16M
        Me.btnProperties.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnProperties.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnProperties.Size = New System.Drawing.Size(53, 22)
        Me.btnProperties.Text = "Edit"
        Me.btnProperties.ToolTipText = "Edit the selected item."
        '
        'btnAutoCompleteRecord
        '
        Me.btnAutoCompleteRecord.Enabled = False
        Me.btnAutoCompleteRecord.Image = My.Resources.Resources.rename_16_16_16M
        Me.btnAutoCompleteRecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAutoCompleteRecord.Name = "btnAutoCompleteRecord"
        Me.btnAutoCompleteRecord.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnAutoCompleteRecord.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnAutoCompleteRecord.Size = New System.Drawing.Size(111, 22)
        Me.btnAutoCompleteRecord.Text = "AutoComplete"
        Me.btnAutoCompleteRecord.ToolTipText = "Fill the selected password or identity's fields in a web page or application." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selected " & _
            "AutoComplete mode: {0} (Resource)"
        '
        'Option1ToolStripButton
        '
        Me.Option1ToolStripButton.Name = "Option1ToolStripButton"
        Me.Option1ToolStripButton.Size = New System.Drawing.Size(57, 19)
        Me.Option1ToolStripButton.Text = "Option 1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(6, 23)
        '
        'Option2ToolStripButton
        '
        Me.Option2ToolStripButton.Name = "Option2ToolStripButton"
        Me.Option2ToolStripButton.Size = New System.Drawing.Size(57, 19)
        Me.Option2ToolStripButton.Text = "Option 2"
        '
        'pnlTopBorder
        '
        Me.pnlTopBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlTopBorder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopBorder.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopBorder.Name = "pnlTopBorder"
        Me.pnlTopBorder.Size = New System.Drawing.Size(727, 1)
        Me.pnlTopBorder.TabIndex = 5
        Me.pnlTopBorder.Visible = False
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'SplitContainer
        '
        Me.SplitContainer.BackColor = System.Drawing.Color.White
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 74)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.pnlTreeView)
        Me.SplitContainer.Panel1.Controls.Add(Me.SearchResultsHeader)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.ShadowPanel)
        Me.SplitContainer.Size = New System.Drawing.Size(727, 396)
        Me.SplitContainer.SplitterDistance = 241
        Me.SplitContainer.SplitterWidth = 3
        Me.SplitContainer.TabIndex = 0
        '
        'pnlTreeView
        '
        Me.pnlTreeView.Controls.Add(Me.CustomScrollBarControlHost)
        Me.pnlTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTreeView.Location = New System.Drawing.Point(0, 22)
        Me.pnlTreeView.Name = "pnlTreeView"
        Me.pnlTreeView.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.pnlTreeView.Size = New System.Drawing.Size(241, 374)
        Me.pnlTreeView.TabIndex = 1
        '
        'CustomScrollBarControlHost
        '
        Me.CustomScrollBarControlHost.Controls.Add(Me.TreeView)
        Me.CustomScrollBarControlHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomScrollBarControlHost.Location = New System.Drawing.Point(0, 5)
        Me.CustomScrollBarControlHost.Name = "CustomScrollBarControlHost"
        Me.CustomScrollBarControlHost.Size = New System.Drawing.Size(241, 369)
        Me.CustomScrollBarControlHost.TabIndex = 1
        '
        'TreeView
        '
        Me.TreeView.AllowDrop = True
        Me.TreeView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView.DeferWmPaint = False
        Me.TreeView.DisplayMessage = Nothing
        Me.TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.TreeView.HideSelection = False
        Me.TreeView.ImageIndex = 0
        Me.TreeView.ImageList = Me.ilIcons
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.SelectedImageIndex = 0
        Me.TreeView.ShowLines = False
        Me.TreeView.Size = New System.Drawing.Size(241, 369)
        Me.TreeView.TabIndex = 0
        '
        'SearchResultsHeader
        '
        Me.SearchResultsHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchResultsHeader.Location = New System.Drawing.Point(0, 0)
        Me.SearchResultsHeader.Margin = New System.Windows.Forms.Padding(4)
        Me.SearchResultsHeader.Name = "SearchResultsHeader"
        Me.SearchResultsHeader.Size = New System.Drawing.Size(241, 22)
        Me.SearchResultsHeader.TabIndex = 0
        Me.SearchResultsHeader.Visible = False
        '
        'ShadowPanel
        '
        Me.ShadowPanel.BackColor = System.Drawing.Color.White
        Me.ShadowPanel.Controls.Add(Me.pnlDetail)
        Me.ShadowPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ShadowPanel.Location = New System.Drawing.Point(0, 0)
        Me.ShadowPanel.Name = "ShadowPanel"
        Me.ShadowPanel.Padding = New System.Windows.Forms.Padding(8)
        Me.ShadowPanel.Size = New System.Drawing.Size(483, 396)
        Me.ShadowPanel.TabIndex = 1
        '
        'pnlDetail
        '
        Me.pnlDetail.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlDetail.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDetail.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.pnlDetail.Location = New System.Drawing.Point(8, 8)
        Me.pnlDetail.Name = "pnlDetail"
        Me.pnlDetail.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlDetail.Size = New System.Drawing.Size(467, 380)
        Me.pnlDetail.TabIndex = 0
        Me.pnlDetail.ThemedBorder = True
        '
        'InformationBar
        '
        Me.InformationBar.ContextMenuStrip = Me.UpdateContextMenu
        Me.InformationBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.InformationBar.Location = New System.Drawing.Point(0, 50)
        Me.InformationBar.Name = "InformationBar"
        Me.InformationBar.Size = New System.Drawing.Size(727, 24)
        Me.InformationBar.TabIndex = 4
        Me.InformationBar.UseCompatibleTextRendering = True
        Me.InformationBar.UseVisualStyleBackColor = True
        Me.InformationBar.Visible = False
        '
        'UpdateContextMenu
        '
        Me.UpdateContextMenu.AlwaysShowKeyboardCues = False
        Me.UpdateContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem14, Me.itmHideUpdateContextMenu, Me.ToolStripSeparator7, Me.itmAutoCheckUpdates, Me.itmAutoDownloadUpdates})
        Me.UpdateContextMenu.Name = "UpdateContextMenu"
        Me.UpdateContextMenu.Size = New System.Drawing.Size(306, 82)
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(302, 6)
        '
        'itmHideUpdateContextMenu
        '
        Me.itmHideUpdateContextMenu.Name = "itmHideUpdateContextMenu"
        Me.itmHideUpdateContextMenu.Size = New System.Drawing.Size(305, 22)
        Me.itmHideUpdateContextMenu.Text = "&Hide this message"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(302, 6)
        '
        'itmAutoCheckUpdates
        '
        Me.itmAutoCheckUpdates.CheckOnClick = True
        Me.itmAutoCheckUpdates.Name = "itmAutoCheckUpdates"
        Me.itmAutoCheckUpdates.Size = New System.Drawing.Size(305, 22)
        Me.itmAutoCheckUpdates.Text = "&Check for updates automatically"
        '
        'itmAutoDownloadUpdates
        '
        Me.itmAutoDownloadUpdates.CheckOnClick = True
        Me.itmAutoDownloadUpdates.Name = "itmAutoDownloadUpdates"
        Me.itmAutoDownloadUpdates.Size = New System.Drawing.Size(305, 22)
        Me.itmAutoDownloadUpdates.Text = "Download and install updates &automatically"
        '
        'headFile
        '
        Me.headFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmNewVaultFile, Me.itmOpenVaultFile, Me.ToolStripSeparator6, Me.itmCloseVaultFile, Me.ToolStripSeparator3, Me.itmSaveVaultFile, Me.itmSaveVaultFileAs, Me.ToolStripSeparator16, Me.itmImportExport, Me.ToolStripSeparator4, Me.itmSyncVaultFile, Me.itmBackUpVaultFile, Me.itmViewBackups, Me.ToolStripSeparator11, Me.itmPrint, Me.ToolStripMenuItem4, Me.itmOpenMfuFile, Me.ToolStripMenuItem2, Me.itmExit})
        Me.headFile.Name = "headFile"
        Me.headFile.Size = New System.Drawing.Size(37, 20)
        Me.headFile.Text = "&File"
        '
        'itmNewVaultFile
        '
        Me.itmNewVaultFile.Image = My.Resources.Resources.new_16_16_16M
        Me.itmNewVaultFile.Name = "itmNewVaultFile"
        Me.itmNewVaultFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.itmNewVaultFile.Size = New System.Drawing.Size(233, 22)
        Me.itmNewVaultFile.Text = "&New Vault File..."
        '
        'itmOpenVaultFile
        '
        Me.itmOpenVaultFile.Image = My.Resources.Resources.open_16_16_16M
        Me.itmOpenVaultFile.Name = "itmOpenVaultFile"
        Me.itmOpenVaultFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.itmOpenVaultFile.Size = New System.Drawing.Size(233, 22)
        Me.itmOpenVaultFile.Text = "&Open Vault File..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(230, 6)
        '
        'itmCloseVaultFile
        '
        Me.itmCloseVaultFile.Enabled = False
        Me.itmCloseVaultFile.Name = "itmCloseVaultFile"
        Me.itmCloseVaultFile.Size = New System.Drawing.Size(233, 22)
        Me.itmCloseVaultFile.Text = "&Close {0} (resource)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(230, 6)
        '
        'itmSaveVaultFile
        '
        Me.itmSaveVaultFile.Enabled = False
        Me.itmSaveVaultFile.Image = CType(resources.GetObject("itmSaveVaultFile.Image"), System.Drawing.Image)
        Me.itmSaveVaultFile.Name = "itmSaveVaultFile"
        Me.itmSaveVaultFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.itmSaveVaultFile.Size = New System.Drawing.Size(233, 22)
        Me.itmSaveVaultFile.Text = "&Save {0} (resource)"
        '
        'itmSaveVaultFileAs
        '
        Me.itmSaveVaultFileAs.Enabled = False
        Me.itmSaveVaultFileAs.Name = "itmSaveVaultFileAs"
        Me.itmSaveVaultFileAs.Size = New System.Drawing.Size(233, 22)
        Me.itmSaveVaultFileAs.Text = "Save {0} &As... (resource)"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(230, 6)
        '
        'itmImportExport
        '
        Me.itmImportExport.Name = "itmImportExport"
        Me.itmImportExport.Size = New System.Drawing.Size(233, 22)
        Me.itmImportExport.Text = "I&mport and Export..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(230, 6)
        '
        'itmSyncVaultFile
        '
        Me.itmSyncVaultFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmSyncVaultFilePlaceholder, Me.sepSyncVaultFile, Me.itmSyncVaultFileExternalFile})
        Me.itmSyncVaultFile.Enabled = False
        Me.itmSyncVaultFile.Image = My.Resources.Resources.sync_16_16_16M
        Me.itmSyncVaultFile.Name = "itmSyncVaultFile"
        Me.itmSyncVaultFile.Size = New System.Drawing.Size(233, 22)
        Me.itmSyncVaultFile.Text = "S&ync {0} (resource)"
        '
        'itmSyncVaultFilePlaceholder
        '
        Me.itmSyncVaultFilePlaceholder.Enabled = False
        Me.itmSyncVaultFilePlaceholder.Name = "itmSyncVaultFilePlaceholder"
        Me.itmSyncVaultFilePlaceholder.Size = New System.Drawing.Size(205, 22)
        Me.itmSyncVaultFilePlaceholder.Text = "(No open Vault files)"
        Me.itmSyncVaultFilePlaceholder.Visible = False
        '
        'sepSyncVaultFile
        '
        Me.sepSyncVaultFile.Name = "sepSyncVaultFile"
        Me.sepSyncVaultFile.Size = New System.Drawing.Size(202, 6)
        Me.sepSyncVaultFile.Visible = False
        '
        'itmSyncVaultFileExternalFile
        '
        Me.itmSyncVaultFileExternalFile.Name = "itmSyncVaultFileExternalFile"
        Me.itmSyncVaultFileExternalFile.Size = New System.Drawing.Size(205, 22)
        Me.itmSyncVaultFileExternalFile.Text = "&With Another Vault File..."
        '
        'itmBackUpVaultFile
        '
        Me.itmBackUpVaultFile.Enabled = False
        Me.itmBackUpVaultFile.Name = "itmBackUpVaultFile"
        Me.itmBackUpVaultFile.Size = New System.Drawing.Size(233, 22)
        Me.itmBackUpVaultFile.Text = "&Back Up {0} (resource)"
        '
        'itmViewBackups
        '
        Me.itmViewBackups.Enabled = False
        Me.itmViewBackups.Name = "itmViewBackups"
        Me.itmViewBackups.Size = New System.Drawing.Size(233, 22)
        Me.itmViewBackups.Text = "&View Backups of {0} (resource)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(230, 6)
        '
        'itmPrint
        '
        Me.itmPrint.Enabled = False
        Me.itmPrint.Image = My.Resources.Resources.printer_16_16_16M
        Me.itmPrint.Name = "itmPrint"
        Me.itmPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.itmPrint.Size = New System.Drawing.Size(233, 22)
        Me.itmPrint.Text = "&Print..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(230, 6)
        '
        'itmOpenMfuFile
        '
        Me.itmOpenMfuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmMfuFilePlaceholder})
        Me.itmOpenMfuFile.Name = "itmOpenMfuFile"
        Me.itmOpenMfuFile.Size = New System.Drawing.Size(233, 22)
        Me.itmOpenMfuFile.Text = "&Recent Files"
        '
        'itmMfuFilePlaceholder
        '
        Me.itmMfuFilePlaceholder.Enabled = False
        Me.itmMfuFilePlaceholder.Name = "itmMfuFilePlaceholder"
        Me.itmMfuFilePlaceholder.Size = New System.Drawing.Size(158, 22)
        Me.itmMfuFilePlaceholder.Text = "(No recent files)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(230, 6)
        '
        'itmExit
        '
        Me.itmExit.Name = "itmExit"
        Me.itmExit.Size = New System.Drawing.Size(233, 22)
        Me.itmExit.Text = "E&xit"
        '
        'headEdit
        '
        Me.headEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmAddPassword, Me.itmAddIdentity, Me.itmAddGroup, Me.ToolStripMenuItem11, Me.itmCut, Me.itmCopy, Me.itmPaste, Me.ToolStripSeparator12, Me.itmBulkOperations, Me.ToolStripMenuItem12, Me.itmFindParent})
        Me.headEdit.Name = "headEdit"
        Me.headEdit.Size = New System.Drawing.Size(39, 20)
        Me.headEdit.Text = "&Edit"
        '
        'itmAddPassword
        '
        Me.itmAddPassword.Enabled = False
        Me.itmAddPassword.Image = My.Resources.Resources.password_16_16_16M
        Me.itmAddPassword.Name = "itmAddPassword"
        Me.itmAddPassword.Size = New System.Drawing.Size(160, 22)
        Me.itmAddPassword.Text = "New P&assword..."
        '
        'itmAddIdentity
        '
        Me.itmAddIdentity.Enabled = False
        Me.itmAddIdentity.Image = My.Resources.Resources.identity_16_16_16M
        Me.itmAddIdentity.Name = "itmAddIdentity"
        Me.itmAddIdentity.Size = New System.Drawing.Size(160, 22)
        Me.itmAddIdentity.Text = "New &Identity..."
        '
        'itmAddGroup
        '
        Me.itmAddGroup.Enabled = False
        Me.itmAddGroup.Image = My.Resources.Resources.group_16_16_16M
        Me.itmAddGroup.Name = "itmAddGroup"
        Me.itmAddGroup.Size = New System.Drawing.Size(160, 22)
        Me.itmAddGroup.Text = "New &Group..."
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(157, 6)
        '
        'itmCut
        '
        Me.itmCut.Image = My.Resources.Resources.cut_16_16_16M
        Me.itmCut.Name = "itmCut"
        Me.itmCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.itmCut.Size = New System.Drawing.Size(160, 22)
        Me.itmCut.Text = "Cu&t"
        '
        'itmCopy
        '
        Me.itmCopy.Image = My.Resources.Resources.copy_16_16_16M
        Me.itmCopy.Name = "itmCopy"
        Me.itmCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.itmCopy.Size = New System.Drawing.Size(160, 22)
        Me.itmCopy.Text = "&Copy"
        '
        'itmPaste
        '
        Me.itmPaste.Image = My.Resources.Resources.paste_16_16_16M
        Me.itmPaste.Name = "itmPaste"
        Me.itmPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.itmPaste.Size = New System.Drawing.Size(160, 22)
        Me.itmPaste.Text = "&Paste"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(157, 6)
        '
        'itmBulkOperations
        '
        Me.itmBulkOperations.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmBulkSetPermissions, Me.ToolStripMenuItem7, Me.itmBulkDelete})
        Me.itmBulkOperations.Enabled = False
        Me.itmBulkOperations.Name = "itmBulkOperations"
        Me.itmBulkOperations.Size = New System.Drawing.Size(160, 22)
        Me.itmBulkOperations.Text = "&Bulk Operations"
        '
        'itmBulkSetPermissions
        '
        Me.itmBulkSetPermissions.Image = My.Resources.Resources.users_16_16_16M
        Me.itmBulkSetPermissions.Name = "itmBulkSetPermissions"
        Me.itmBulkSetPermissions.Size = New System.Drawing.Size(233, 22)
        Me.itmBulkSetPermissions.Text = "&Change Sharing Permissions..."
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(230, 6)
        '
        'itmBulkDelete
        '
        Me.itmBulkDelete.Image = My.Resources.Resources.delete_16_16_16M
        Me.itmBulkDelete.Name = "itmBulkDelete"
        Me.itmBulkDelete.Size = New System.Drawing.Size(233, 22)
        Me.itmBulkDelete.Text = "&Delete Multiple Items..."
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(157, 6)
        '
        'itmFindParent
        '
        Me.itmFindParent.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmInstantSearch, Me.ToolStripSeparator20, Me.itmFind})
        Me.itmFindParent.Enabled = False
        Me.itmFindParent.Image = My.Resources.Resources.find_16_16_16M
        Me.itmFindParent.Name = "itmFindParent"
        Me.itmFindParent.Size = New System.Drawing.Size(160, 22)
        Me.itmFindParent.Text = "&Find"
        '
        'itmInstantSearch
        '
        Me.itmInstantSearch.Image = My.Resources.Resources.isearch_go_16_16_16M
        Me.itmInstantSearch.Name = "itmInstantSearch"
        Me.itmInstantSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.itmInstantSearch.Size = New System.Drawing.Size(202, 22)
        Me.itmInstantSearch.Text = "I&nstant Search"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(199, 6)
        '
        'itmFind
        '
        Me.itmFind.Name = "itmFind"
        Me.itmFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.itmFind.Size = New System.Drawing.Size(202, 22)
        Me.itmFind.Text = "Advanced &Find..."
        '
        'headView
        '
        Me.headView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmMaskSensitiveFields, Me.ToolStripMenuItem13, Me.itmShowExpiredPasswords, Me.ToolStripSeparator19, Me.itmSort})
        Me.headView.Name = "headView"
        Me.headView.Size = New System.Drawing.Size(44, 20)
        Me.headView.Text = "&View"
        '
        'itmMaskSensitiveFields
        '
        Me.itmMaskSensitiveFields.Enabled = False
        Me.itmMaskSensitiveFields.Name = "itmMaskSensitiveFields"
        Me.itmMaskSensitiveFields.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.itmMaskSensitiveFields.Size = New System.Drawing.Size(203, 22)
        Me.itmMaskSensitiveFields.Text = "&Mask Sensitive Fields"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(200, 6)
        '
        'itmShowExpiredPasswords
        '
        Me.itmShowExpiredPasswords.Enabled = False
        Me.itmShowExpiredPasswords.Name = "itmShowExpiredPasswords"
        Me.itmShowExpiredPasswords.Size = New System.Drawing.Size(203, 22)
        Me.itmShowExpiredPasswords.Text = "&Expired Passwords"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(200, 6)
        '
        'itmSort
        '
        Me.itmSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmSortKeyDescription, Me.itmSortKeyDateCreated, Me.itmSortKeyDateModified, Me.ToolStripSeparator13, Me.itmSortAscending, Me.itmSortDescending})
        Me.itmSort.Enabled = False
        Me.itmSort.Image = My.Resources.Resources.sort_asc_16_16_16M
        Me.itmSort.Name = "itmSort"
        Me.itmSort.Size = New System.Drawing.Size(203, 22)
        Me.itmSort.Text = "&Sort By"
        '
        'itmSortKeyDescription
        '
        Me.itmSortKeyDescription.CheckOnClick = True
        Me.itmSortKeyDescription.Name = "itmSortKeyDescription"
        Me.itmSortKeyDescription.RadioCheck = True
        Me.itmSortKeyDescription.Size = New System.Drawing.Size(149, 22)
        Me.itmSortKeyDescription.Text = "&Name"
        '
        'itmSortKeyDateCreated
        '
        Me.itmSortKeyDateCreated.CheckOnClick = True
        Me.itmSortKeyDateCreated.Name = "itmSortKeyDateCreated"
        Me.itmSortKeyDateCreated.RadioCheck = True
        Me.itmSortKeyDateCreated.Size = New System.Drawing.Size(149, 22)
        Me.itmSortKeyDateCreated.Text = "Date &Created"
        '
        'itmSortKeyDateModified
        '
        Me.itmSortKeyDateModified.CheckOnClick = True
        Me.itmSortKeyDateModified.Name = "itmSortKeyDateModified"
        Me.itmSortKeyDateModified.RadioCheck = True
        Me.itmSortKeyDateModified.Size = New System.Drawing.Size(149, 22)
        Me.itmSortKeyDateModified.Text = "Date &Modified"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(146, 6)
        '
        'itmSortAscending
        '
        Me.itmSortAscending.CheckOnClick = True
        Me.itmSortAscending.Name = "itmSortAscending"
        Me.itmSortAscending.RadioCheck = True
        Me.itmSortAscending.Size = New System.Drawing.Size(149, 22)
        Me.itmSortAscending.Text = "&Ascending"
        '
        'itmSortDescending
        '
        Me.itmSortDescending.CheckOnClick = True
        Me.itmSortDescending.Name = "itmSortDescending"
        Me.itmSortDescending.RadioCheck = True
        Me.itmSortDescending.Size = New System.Drawing.Size(149, 22)
        Me.itmSortDescending.Text = "&Descending"
        '
        'headGroup
        '
        Me.headGroup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmGroupProperties, Me.ToolStripMenuItem9, Me.itmDeleteGroup})
        Me.headGroup.Enabled = False
        Me.headGroup.Name = "headGroup"
        Me.headGroup.Size = New System.Drawing.Size(52, 20)
        Me.headGroup.Text = "&Group"
        Me.headGroup.Visible = False
        '
        'itmGroupProperties
        '
        Me.itmGroupProperties.Image = My.Resources.Resources.properties_16_16_16M
        Me.itmGroupProperties.Name = "itmGroupProperties"
        Me.itmGroupProperties.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.itmGroupProperties.Size = New System.Drawing.Size(167, 22)
        Me.itmGroupProperties.Text = "&Edit Group..."
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(164, 6)
        '
        'itmDeleteGroup
        '
        Me.itmDeleteGroup.Image = My.Resources.Resources.delete_16_16_16M
        Me.itmDeleteGroup.Name = "itmDeleteGroup"
        Me.itmDeleteGroup.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.itmDeleteGroup.Size = New System.Drawing.Size(167, 22)
        Me.itmDeleteGroup.Text = "&Delete Group"
        '
        'headPassword
        '
        Me.headPassword.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmAutoCompletePassword, Me.itmLaunchUrl, Me.CopyRecordToolStripMenuItem, Me.ToolStripMenuItem10, Me.itmPasswordProperties, Me.ToolStripMenuItem8, Me.itmDeletePassword})
        Me.headPassword.Enabled = False
        Me.headPassword.Name = "headPassword"
        Me.headPassword.Size = New System.Drawing.Size(69, 20)
        Me.headPassword.Text = "&Password"
        Me.headPassword.Visible = False
        '
        'itmAutoCompletePassword
        '
        Me.itmAutoCompletePassword.Image = My.Resources.Resources.rename_16_16_16M
        Me.itmAutoCompletePassword.Name = "itmAutoCompletePassword"
        Me.itmAutoCompletePassword.Size = New System.Drawing.Size(208, 22)
        Me.itmAutoCompletePassword.Text = "&AutoComplete (resource)"
        '
        'itmLaunchUrl
        '
        Me.itmLaunchUrl.Image = My.Resources.Resources.launch_url_16_16_16M
        Me.itmLaunchUrl.Name = "itmLaunchUrl"
        Me.itmLaunchUrl.Size = New System.Drawing.Size(208, 22)
        Me.itmLaunchUrl.Text = "&Open URL"
        '
        'CopyRecordToolStripMenuItem
        '
        Me.CopyRecordToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmCopyUsernameField, Me.itmCopyEmailField, Me.itmCopyPasswordField, Me.itmCopyUrlField, Me.itmCopyCustom1Field, Me.itmCopyCustom2Field, Me.itmCopyCustom3Field, Me.itmCopyCustom4Field, Me.itmCopyCommentsField})
        Me.CopyRecordToolStripMenuItem.Name = "CopyRecordToolStripMenuItem"
        Me.CopyRecordToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.CopyRecordToolStripMenuItem.Text = "&Copy Field"
        '
        'itmCopyUsernameField
        '
        Me.itmCopyUsernameField.Name = "itmCopyUsernameField"
        Me.itmCopyUsernameField.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyUsernameField.Text = "&Username"
        '
        'itmCopyEmailField
        '
        Me.itmCopyEmailField.Name = "itmCopyEmailField"
        Me.itmCopyEmailField.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyEmailField.Text = "&Email"
        '
        'itmCopyPasswordField
        '
        Me.itmCopyPasswordField.Name = "itmCopyPasswordField"
        Me.itmCopyPasswordField.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyPasswordField.Text = "&Password"
        '
        'itmCopyUrlField
        '
        Me.itmCopyUrlField.Name = "itmCopyUrlField"
        Me.itmCopyUrlField.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyUrlField.Text = "U&RL"
        '
        'itmCopyCustom1Field
        '
        Me.itmCopyCustom1Field.Name = "itmCopyCustom1Field"
        Me.itmCopyCustom1Field.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyCustom1Field.Text = "Custom &1"
        '
        'itmCopyCustom2Field
        '
        Me.itmCopyCustom2Field.Name = "itmCopyCustom2Field"
        Me.itmCopyCustom2Field.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyCustom2Field.Text = "Custom &2"
        '
        'itmCopyCustom3Field
        '
        Me.itmCopyCustom3Field.Name = "itmCopyCustom3Field"
        Me.itmCopyCustom3Field.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyCustom3Field.Text = "Custom &3"
        '
        'itmCopyCustom4Field
        '
        Me.itmCopyCustom4Field.Name = "itmCopyCustom4Field"
        Me.itmCopyCustom4Field.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyCustom4Field.Text = "Custom &4"
        '
        'itmCopyCommentsField
        '
        Me.itmCopyCommentsField.Name = "itmCopyCommentsField"
        Me.itmCopyCommentsField.Size = New System.Drawing.Size(127, 22)
        Me.itmCopyCommentsField.Text = "&Notes"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(205, 6)
        '
        'itmPasswordProperties
        '
        Me.itmPasswordProperties.Image = My.Resources.Resources.properties_16_16_16M
        Me.itmPasswordProperties.Name = "itmPasswordProperties"
        Me.itmPasswordProperties.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.itmPasswordProperties.Size = New System.Drawing.Size(208, 22)
        Me.itmPasswordProperties.Text = "&Edit Password..."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(205, 6)
        '
        'itmDeletePassword
        '
        Me.itmDeletePassword.Image = My.Resources.Resources.delete_16_16_16M
        Me.itmDeletePassword.Name = "itmDeletePassword"
        Me.itmDeletePassword.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.itmDeletePassword.Size = New System.Drawing.Size(208, 22)
        Me.itmDeletePassword.Text = "&Delete Password"
        '
        'headIdentity
        '
        Me.headIdentity.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmAutoCompleteIdentity, Me.ToolStripSeparator10, Me.itmIdentityProperties, Me.ToolStripMenuItem15, Me.itmDeleteIdentity})
        Me.headIdentity.Enabled = False
        Me.headIdentity.Name = "headIdentity"
        Me.headIdentity.Size = New System.Drawing.Size(59, 20)
        Me.headIdentity.Text = "&Identity"
        Me.headIdentity.Visible = False
        '
        'itmAutoCompleteIdentity
        '
        Me.itmAutoCompleteIdentity.Image = My.Resources.Resources.rename_16_16_16M
        Me.itmAutoCompleteIdentity.Name = "itmAutoCompleteIdentity"
        Me.itmAutoCompleteIdentity.Size = New System.Drawing.Size(174, 22)
        Me.itmAutoCompleteIdentity.Text = "&AutoComplete"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(171, 6)
        '
        'itmIdentityProperties
        '
        Me.itmIdentityProperties.Image = My.Resources.Resources.properties_16_16_16M
        Me.itmIdentityProperties.Name = "itmIdentityProperties"
        Me.itmIdentityProperties.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.itmIdentityProperties.Size = New System.Drawing.Size(174, 22)
        Me.itmIdentityProperties.Text = "&Edit Identity..."
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(171, 6)
        '
        'itmDeleteIdentity
        '
        Me.itmDeleteIdentity.Image = My.Resources.Resources.delete_16_16_16M
        Me.itmDeleteIdentity.Name = "itmDeleteIdentity"
        Me.itmDeleteIdentity.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.itmDeleteIdentity.Size = New System.Drawing.Size(174, 22)
        Me.itmDeleteIdentity.Text = "&Delete Identity"
        '
        'headTools
        '
        Me.headTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmWipeKeyIV, Me.itmClearClipboard, Me.ToolStripSeparator14, Me.itmGeneratePassword, Me.ToolStripSeparator5, Me.itmChangePasswordCode, Me.itmManageUsers, Me.ToolStripSeparator2, Me.itmOptions})
        Me.headTools.Name = "headTools"
        Me.headTools.Size = New System.Drawing.Size(48, 20)
        Me.headTools.Text = "&Tools"
        '
        'itmWipeKeyIV
        '
        Me.itmWipeKeyIV.Enabled = False
        Me.itmWipeKeyIV.Image = My.Resources.Resources.lock_closed_16_16_16M
        Me.itmWipeKeyIV.Name = "itmWipeKeyIV"
        Me.itmWipeKeyIV.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.itmWipeKeyIV.Size = New System.Drawing.Size(215, 22)
        Me.itmWipeKeyIV.Text = "&Lock Password Vault"
        '
        'itmClearClipboard
        '
        Me.itmClearClipboard.Name = "itmClearClipboard"
        Me.itmClearClipboard.Size = New System.Drawing.Size(215, 22)
        Me.itmClearClipboard.Text = "&Clear Clipboard"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(212, 6)
        '
        'itmGeneratePassword
        '
        Me.itmGeneratePassword.Name = "itmGeneratePassword"
        Me.itmGeneratePassword.Size = New System.Drawing.Size(215, 22)
        Me.itmGeneratePassword.Text = "&Generate Password..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(212, 6)
        '
        'itmChangePasswordCode
        '
        Me.itmChangePasswordCode.Enabled = False
        Me.itmChangePasswordCode.Name = "itmChangePasswordCode"
        Me.itmChangePasswordCode.Size = New System.Drawing.Size(215, 22)
        Me.itmChangePasswordCode.Text = "&Update My User Account..."
        '
        'itmManageUsers
        '
        Me.itmManageUsers.Enabled = False
        Me.itmManageUsers.Image = My.Resources.Resources.users_16_16_16M
        Me.itmManageUsers.Name = "itmManageUsers"
        Me.itmManageUsers.Size = New System.Drawing.Size(215, 22)
        Me.itmManageUsers.Text = "&Manage All User Accounts"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(212, 6)
        '
        'itmOptions
        '
        Me.itmOptions.Name = "itmOptions"
        Me.itmOptions.Size = New System.Drawing.Size(215, 22)
        Me.itmOptions.Text = "&Options"
        '
        'headHelp
        '
        Me.headHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmHelp, Me.itmQuickStart, Me.ToolStripSeparator1, Me.itmWeb, Me.ToolStripMenuItem3, Me.itmFeedback, Me.sepProductKey, Me.itmProductKey, Me.itmPurchase, Me.sepUpdate, Me.itmCheckUpdates, Me.ToolStripSeparator9, Me.itmAbout})
        Me.headHelp.Name = "headHelp"
        Me.headHelp.Size = New System.Drawing.Size(44, 20)
        Me.headHelp.Text = "&Help"
        '
        'itmHelp
        '
        Me.itmHelp.Image = My.Resources.Resources.help_16_16_16M
        Me.itmHelp.Name = "itmHelp"
        Me.itmHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.itmHelp.Size = New System.Drawing.Size(265, 22)
        Me.itmHelp.Text = "Fabrikam Password Vault &Help"
        '
        'itmQuickStart
        '
        Me.itmQuickStart.Name = "itmQuickStart"
        Me.itmQuickStart.Size = New System.Drawing.Size(265, 22)
        Me.itmQuickStart.Text = "&Tutorials"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(262, 6)
        '
        'itmWeb
        '
        Me.itmWeb.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmHomePage, Me.itmSupportWebsite})
        Me.itmWeb.Image = My.Resources.Resources.globe_16_16_16M
        Me.itmWeb.Name = "itmWeb"
        Me.itmWeb.Size = New System.Drawing.Size(265, 22)
        Me.itmWeb.Text = "Fabrikam Password Vault on the &Web"
        '
        'itmHomePage
        '
        Me.itmHomePage.Name = "itmHomePage"
        Me.itmHomePage.Size = New System.Drawing.Size(224, 22)
        Me.itmHomePage.Text = "&Fabrikam Password Vault Home"
        '
        'itmSupportWebsite
        '
        Me.itmSupportWebsite.Name = "itmSupportWebsite"
        Me.itmSupportWebsite.Size = New System.Drawing.Size(224, 22)
        Me.itmSupportWebsite.Text = "&Support Homepage"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(262, 6)
        '
        'itmFeedback
        '
        Me.itmFeedback.Name = "itmFeedback"
        Me.itmFeedback.Size = New System.Drawing.Size(265, 22)
        Me.itmFeedback.Text = "Send &Feedback..."
        '
        'sepProductKey
        '
        Me.sepProductKey.Name = "sepProductKey"
        Me.sepProductKey.Size = New System.Drawing.Size(262, 6)
        '
        'itmProductKey
        '
        Me.itmProductKey.Name = "itmProductKey"
        Me.itmProductKey.Size = New System.Drawing.Size(265, 22)
        Me.itmProductKey.Text = "&Enter Product Key..."
        '
        'itmPurchase
        '
        Me.itmPurchase.Name = "itmPurchase"
        Me.itmPurchase.Size = New System.Drawing.Size(265, 22)
        Me.itmPurchase.Text = "&Purchase a Password Vault License..."
        '
        'sepUpdate
        '
        Me.sepUpdate.Name = "sepUpdate"
        Me.sepUpdate.Size = New System.Drawing.Size(262, 6)
        '
        'itmCheckUpdates
        '
        Me.itmCheckUpdates.Name = "itmCheckUpdates"
        Me.itmCheckUpdates.Size = New System.Drawing.Size(265, 22)
        Me.itmCheckUpdates.Text = "Check for &Updates"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(262, 6)
        '
        'itmAbout
        '
        Me.itmAbout.Name = "itmAbout"
        Me.itmAbout.Size = New System.Drawing.Size(265, 22)
        Me.itmAbout.Text = "&About Fabrikam Password Vault"
        '
        'headDebug
        '
        Me.headDebug.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.headDebug.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BreakExecutionToolStripMenuItem, Me.ToolStripMenuItem6, Me.GetDialogControlIdToolStripMenuItem, Me.itmShowSpecialFolders, Me.itmShowOperatingSystem, Me.itmCommandLinksSample, Me.ToolStripSeparator17, Me.itmThrowException})
        Me.headDebug.Name = "headDebug"
        Me.headDebug.Size = New System.Drawing.Size(54, 20)
        Me.headDebug.Text = "&Debug"
        Me.headDebug.Visible = False
        '
        'BreakExecutionToolStripMenuItem
        '
        Me.BreakExecutionToolStripMenuItem.Name = "BreakExecutionToolStripMenuItem"
        Me.BreakExecutionToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.BreakExecutionToolStripMenuItem.Text = "&Break Execution"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(239, 6)
        '
        'GetDialogControlIdToolStripMenuItem
        '
        Me.GetDialogControlIdToolStripMenuItem.Name = "GetDialogControlIdToolStripMenuItem"
        Me.GetDialogControlIdToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.GetDialogControlIdToolStripMenuItem.Text = "&Get Dialog Control ID..."
        '
        'itmShowSpecialFolders
        '
        Me.itmShowSpecialFolders.Name = "itmShowSpecialFolders"
        Me.itmShowSpecialFolders.Size = New System.Drawing.Size(242, 22)
        Me.itmShowSpecialFolders.Text = "&Show Special Folder Locations"
        '
        'itmShowOperatingSystem
        '
        Me.itmShowOperatingSystem.Name = "itmShowOperatingSystem"
        Me.itmShowOperatingSystem.Size = New System.Drawing.Size(242, 22)
        Me.itmShowOperatingSystem.Text = "Show &Operating System Version"
        '
        'itmCommandLinksSample
        '
        Me.itmCommandLinksSample.Name = "itmCommandLinksSample"
        Me.itmCommandLinksSample.Size = New System.Drawing.Size(242, 22)
        Me.itmCommandLinksSample.Text = "&Command Links Sample"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(239, 6)
        '
        'itmThrowException
        '
        Me.itmThrowException.Image = My.Resources.Resources.critical_16_16_16M
        Me.itmThrowException.Name = "itmThrowException"
        Me.itmThrowException.Size = New System.Drawing.Size(242, 22)
        Me.itmThrowException.Text = "&Throw Unhandled Exception"
        '
        'btnFileModifiedExternal
        '
        Me.btnFileModifiedExternal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmReloadVaultFile})
        Me.btnFileModifiedExternal.Image = My.Resources.Resources.exclamation_16_16_16M
        Me.btnFileModifiedExternal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFileModifiedExternal.Margin = New System.Windows.Forms.Padding(0, 2, 5, 0)
        Me.btnFileModifiedExternal.Name = "btnFileModifiedExternal"
        Me.btnFileModifiedExternal.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnFileModifiedExternal.Size = New System.Drawing.Size(116, 20)
        Me.btnFileModifiedExternal.Text = "File not current"
        Me.btnFileModifiedExternal.ToolTipText = "Another user has saved changes to this Vault file. Reload this file to see the mo" & _
            "st current version."
        Me.btnFileModifiedExternal.Visible = False
        '
        'itmReloadVaultFile
        '
        Me.itmReloadVaultFile.Name = "itmReloadVaultFile"
        Me.itmReloadVaultFile.Size = New System.Drawing.Size(161, 22)
        Me.itmReloadVaultFile.Text = "&Reload Vault File"
        '
        'btnApplicationLockStatus
        '
        Me.btnApplicationLockStatus.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnApplicationLockStatus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmStatusBarSecurityOptions, Me.ToolStripMenuItem5, Me.itmStatusBarLockApplication})
        Me.btnApplicationLockStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnApplicationLockStatus.Name = "btnApplicationLockStatus"
        Me.btnApplicationLockStatus.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnApplicationLockStatus.Size = New System.Drawing.Size(16, 20)
        Me.btnApplicationLockStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnApplicationLockStatus.Visible = False
        '
        'itmStatusBarSecurityOptions
        '
        Me.itmStatusBarSecurityOptions.Name = "itmStatusBarSecurityOptions"
        Me.itmStatusBarSecurityOptions.Size = New System.Drawing.Size(182, 22)
        Me.itmStatusBarSecurityOptions.Text = "&Security Options"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(179, 6)
        '
        'itmStatusBarLockApplication
        '
        Me.itmStatusBarLockApplication.DefaultItem = True
        Me.itmStatusBarLockApplication.Name = "itmStatusBarLockApplication"
        Me.itmStatusBarLockApplication.Size = New System.Drawing.Size(187, 22)
        Me.itmStatusBarLockApplication.Text = "&Lock Password Vault"
        '
        'DragContextMenu
        '
        Me.DragContextMenu.AlwaysShowKeyboardCues = False
        Me.DragContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmMoveContext, Me.itmCopyContext, Me.ToolStripSeparator15, Me.itmCancelDragContext})
        Me.DragContextMenu.Name = "DragContextMenu"
        Me.DragContextMenu.Size = New System.Drawing.Size(133, 76)
        '
        'itmMoveContext
        '
        Me.itmMoveContext.Name = "itmMoveContext"
        Me.itmMoveContext.Size = New System.Drawing.Size(132, 22)
        Me.itmMoveContext.Text = "&Move Here"
        '
        'itmCopyContext
        '
        Me.itmCopyContext.Name = "itmCopyContext"
        Me.itmCopyContext.Size = New System.Drawing.Size(132, 22)
        Me.itmCopyContext.Text = "&Copy Here"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(129, 6)
        '
        'itmCancelDragContext
        '
        Me.itmCancelDragContext.Name = "itmCancelDragContext"
        Me.itmCancelDragContext.Size = New System.Drawing.Size(132, 22)
        Me.itmCancelDragContext.Text = "C&ancel"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 492)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.InformationBar)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.pnlTopBorder)
        Me.Controls.Add(Me.StatusBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "frmMain"
        Me.Text = "Fabrikam Password Vault"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.pnlTreeView.ResumeLayout(False)
        Me.CustomScrollBarControlHost.ResumeLayout(False)
        Me.ShadowPanel.ResumeLayout(False)
        Me.UpdateContextMenu.ResumeLayout(False)
        Me.DragContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
