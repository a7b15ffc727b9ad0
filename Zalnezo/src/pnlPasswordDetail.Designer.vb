<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlPasswordDetail
    Inherits Zalnezo.TransparentUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlBase = New Zalnezo.TransparentFlowLayoutPanel()
        Me.pnlHeader = New System.Windows.Forms.FlowLayoutPanel()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.pnlSpacer = New System.Windows.Forms.Panel()
        Me.pnlPasswordExpiration = New System.Windows.Forms.Panel()
        Me.picPasswordExpirationIcon = New System.Windows.Forms.PictureBox()
        Me.lblPasswordExpirationMessage = New System.Windows.Forms.Label()
        Me.tblGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.lblUsernameDescriptor = New System.Windows.Forms.Label()
        Me.lblNotesDescriptor = New System.Windows.Forms.Label()
        Me.lblUsernameValue = New System.Windows.Forms.Label()
        Me.CopyFieldContextMenu = New Zalnezo.ContextMenuStripEx()
        Me.itmCopyField = New Zalnezo.ToolStripMenuItemEx()
        Me.lblNotesValue = New System.Windows.Forms.Label()
        Me.lblEmailValue = New System.Windows.Forms.Label()
        Me.lblPasswordValue = New System.Windows.Forms.Label()
        Me.lblEmailDescriptor = New System.Windows.Forms.Label()
        Me.lblPasswordDescriptor = New System.Windows.Forms.Label()
        Me.lblUrlDescriptor = New System.Windows.Forms.Label()
        Me.lnkEditGeneral = New Zalnezo.LinkLabelEx()
        Me.pnlUrls = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlSpacerAttachments = New System.Windows.Forms.Panel()
        Me.tblAttachments = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAttachmentsDescriptor = New System.Windows.Forms.Label()
        Me.lnkEditAttachments = New Zalnezo.LinkLabelEx()
        Me.lblAttachmentsValue = New System.Windows.Forms.Label()
        Me.pnlSpacerSecurity = New System.Windows.Forms.Panel()
        Me.tblSecurity = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDatePasswordModifiedDescriptor = New System.Windows.Forms.Label()
        Me.lblDatePasswordModifiedValue = New System.Windows.Forms.Label()
        Me.lblDateModifiedDescriptor = New System.Windows.Forms.Label()
        Me.lblSharingDescriptor = New System.Windows.Forms.Label()
        Me.lblSharingValue = New System.Windows.Forms.Label()
        Me.lnkEditSharing = New Zalnezo.LinkLabelEx()
        Me.lblDateModifiedValue = New System.Windows.Forms.Label()
        Me.tmrRefreshExpirationDays = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlBase.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPasswordExpiration.SuspendLayout()
        CType(Me.picPasswordExpirationIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblGeneral.SuspendLayout()
        Me.CopyFieldContextMenu.SuspendLayout()
        Me.tblAttachments.SuspendLayout()
        Me.tblSecurity.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.AutoScroll = True
        Me.pnlBase.Controls.Add(Me.pnlHeader)
        Me.pnlBase.Controls.Add(Me.pnlSpacer)
        Me.pnlBase.Controls.Add(Me.pnlPasswordExpiration)
        Me.pnlBase.Controls.Add(Me.tblGeneral)
        Me.pnlBase.Controls.Add(Me.pnlSpacerAttachments)
        Me.pnlBase.Controls.Add(Me.tblAttachments)
        Me.pnlBase.Controls.Add(Me.pnlSpacerSecurity)
        Me.pnlBase.Controls.Add(Me.tblSecurity)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(480, 382)
        Me.pnlBase.TabIndex = 0
        Me.pnlBase.WrapContents = False
        '
        'pnlHeader
        '
        Me.pnlHeader.AutoSize = True
        Me.pnlHeader.Controls.Add(Me.picIcon)
        Me.pnlHeader.Controls.Add(Me.lblDescription)
        Me.pnlHeader.Location = New System.Drawing.Point(30, 30)
        Me.pnlHeader.Margin = New System.Windows.Forms.Padding(30, 30, 3, 3)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(106, 22)
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.WrapContents = False
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(3, 3)
        Me.picIcon.Margin = New System.Windows.Forms.Padding(3, 3, 7, 3)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(16, 16)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = False
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(29, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(74, 13)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "#Description#"
        Me.lblDescription.UseMnemonic = False
        '
        'pnlSpacer
        '
        Me.pnlSpacer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSpacer.Location = New System.Drawing.Point(30, 58)
        Me.pnlSpacer.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.pnlSpacer.Name = "pnlSpacer"
        Me.pnlSpacer.Size = New System.Drawing.Size(375, 1)
        Me.pnlSpacer.TabIndex = 1
        '
        'pnlPasswordExpiration
        '
        Me.pnlPasswordExpiration.AutoSize = True
        Me.pnlPasswordExpiration.BackColor = System.Drawing.SystemColors.Info
        Me.pnlPasswordExpiration.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPasswordExpiration.Controls.Add(Me.picPasswordExpirationIcon)
        Me.pnlPasswordExpiration.Controls.Add(Me.lblPasswordExpirationMessage)
        Me.pnlPasswordExpiration.Location = New System.Drawing.Point(30, 72)
        Me.pnlPasswordExpiration.Margin = New System.Windows.Forms.Padding(30, 10, 3, 3)
        Me.pnlPasswordExpiration.Name = "pnlPasswordExpiration"
        Me.pnlPasswordExpiration.Size = New System.Drawing.Size(146, 24)
        Me.pnlPasswordExpiration.TabIndex = 2
        Me.pnlPasswordExpiration.Visible = False
        '
        'picPasswordExpirationIcon
        '
        Me.picPasswordExpirationIcon.Image = My.Resources.Resources.information_16_16_16M
        Me.picPasswordExpirationIcon.Location = New System.Drawing.Point(3, 3)
        Me.picPasswordExpirationIcon.Name = "picPasswordExpirationIcon"
        Me.picPasswordExpirationIcon.Size = New System.Drawing.Size(16, 16)
        Me.picPasswordExpirationIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picPasswordExpirationIcon.TabIndex = 1
        Me.picPasswordExpirationIcon.TabStop = False
        '
        'lblPasswordExpirationMessage
        '
        Me.lblPasswordExpirationMessage.AutoSize = True
        Me.lblPasswordExpirationMessage.ForeColor = System.Drawing.SystemColors.InfoText
        Me.lblPasswordExpirationMessage.Location = New System.Drawing.Point(25, 3)
        Me.lblPasswordExpirationMessage.Name = "lblPasswordExpirationMessage"
        Me.lblPasswordExpirationMessage.Size = New System.Drawing.Size(116, 13)
        Me.lblPasswordExpirationMessage.TabIndex = 0
        Me.lblPasswordExpirationMessage.Text = "#Days until Expiration#"
        '
        'tblGeneral
        '
        Me.tblGeneral.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblGeneral.AutoSize = True
        Me.tblGeneral.ColumnCount = 3
        Me.tblGeneral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblGeneral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblGeneral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblGeneral.Controls.Add(Me.lblUsernameDescriptor, 0, 0)
        Me.tblGeneral.Controls.Add(Me.lblNotesDescriptor, 0, 4)
        Me.tblGeneral.Controls.Add(Me.lblUsernameValue, 1, 0)
        Me.tblGeneral.Controls.Add(Me.lblNotesValue, 1, 4)
        Me.tblGeneral.Controls.Add(Me.lblEmailValue, 1, 1)
        Me.tblGeneral.Controls.Add(Me.lblPasswordValue, 1, 2)
        Me.tblGeneral.Controls.Add(Me.lblEmailDescriptor, 0, 1)
        Me.tblGeneral.Controls.Add(Me.lblPasswordDescriptor, 0, 2)
        Me.tblGeneral.Controls.Add(Me.lblUrlDescriptor, 0, 3)
        Me.tblGeneral.Controls.Add(Me.lnkEditGeneral, 2, 0)
        Me.tblGeneral.Controls.Add(Me.pnlUrls, 1, 3)
        Me.tblGeneral.Location = New System.Drawing.Point(30, 109)
        Me.tblGeneral.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblGeneral.Name = "tblGeneral"
        Me.tblGeneral.RowCount = 5
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblGeneral.Size = New System.Drawing.Size(375, 105)
        Me.tblGeneral.TabIndex = 3
        '
        'lblUsernameDescriptor
        '
        Me.lblUsernameDescriptor.AutoSize = True
        Me.lblUsernameDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblUsernameDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblUsernameDescriptor.Name = "lblUsernameDescriptor"
        Me.lblUsernameDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblUsernameDescriptor.Size = New System.Drawing.Size(58, 21)
        Me.lblUsernameDescriptor.TabIndex = 1
        Me.lblUsernameDescriptor.Text = "Username:"
        '
        'lblNotesDescriptor
        '
        Me.lblNotesDescriptor.AutoSize = True
        Me.lblNotesDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblNotesDescriptor.Location = New System.Drawing.Point(3, 84)
        Me.lblNotesDescriptor.Name = "lblNotesDescriptor"
        Me.lblNotesDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblNotesDescriptor.Size = New System.Drawing.Size(38, 21)
        Me.lblNotesDescriptor.TabIndex = 17
        Me.lblNotesDescriptor.Text = "Notes:"
        '
        'lblUsernameValue
        '
        Me.lblUsernameValue.AutoSize = True
        Me.lblUsernameValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblUsernameValue.Location = New System.Drawing.Point(67, 0)
        Me.lblUsernameValue.Name = "lblUsernameValue"
        Me.lblUsernameValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblUsernameValue.Size = New System.Drawing.Size(69, 21)
        Me.lblUsernameValue.TabIndex = 2
        Me.lblUsernameValue.Text = "#Username#"
        Me.lblUsernameValue.UseMnemonic = False
        '
        'CopyFieldContextMenu
        '
        Me.CopyFieldContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmCopyField})
        Me.CopyFieldContextMenu.Name = "CopyFieldContextMenu"
        Me.CopyFieldContextMenu.Size = New System.Drawing.Size(131, 26)
        '
        'itmCopyField
        '
        Me.itmCopyField.Name = "itmCopyField"
        Me.itmCopyField.Size = New System.Drawing.Size(130, 22)
        Me.itmCopyField.Text = "&Copy Field"
        '
        'lblNotesValue
        '
        Me.lblNotesValue.AutoSize = True
        Me.lblNotesValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblNotesValue.Location = New System.Drawing.Point(67, 84)
        Me.lblNotesValue.Name = "lblNotesValue"
        Me.lblNotesValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblNotesValue.Size = New System.Drawing.Size(49, 21)
        Me.lblNotesValue.TabIndex = 18
        Me.lblNotesValue.Text = "#Notes#"
        Me.lblNotesValue.UseMnemonic = False
        '
        'lblEmailValue
        '
        Me.lblEmailValue.AutoSize = True
        Me.lblEmailValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblEmailValue.Location = New System.Drawing.Point(67, 21)
        Me.lblEmailValue.Name = "lblEmailValue"
        Me.lblEmailValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmailValue.Size = New System.Drawing.Size(46, 21)
        Me.lblEmailValue.TabIndex = 4
        Me.lblEmailValue.Text = "#Email#"
        Me.lblEmailValue.UseMnemonic = False
        '
        'lblPasswordValue
        '
        Me.lblPasswordValue.AutoSize = True
        Me.lblPasswordValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblPasswordValue.Location = New System.Drawing.Point(67, 42)
        Me.lblPasswordValue.Name = "lblPasswordValue"
        Me.lblPasswordValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblPasswordValue.Size = New System.Drawing.Size(67, 21)
        Me.lblPasswordValue.TabIndex = 6
        Me.lblPasswordValue.Text = "#Password#"
        Me.lblPasswordValue.UseMnemonic = False
        '
        'lblEmailDescriptor
        '
        Me.lblEmailDescriptor.AutoSize = True
        Me.lblEmailDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblEmailDescriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblEmailDescriptor.Name = "lblEmailDescriptor"
        Me.lblEmailDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmailDescriptor.Size = New System.Drawing.Size(35, 21)
        Me.lblEmailDescriptor.TabIndex = 3
        Me.lblEmailDescriptor.Text = "Email:"
        '
        'lblPasswordDescriptor
        '
        Me.lblPasswordDescriptor.AutoSize = True
        Me.lblPasswordDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblPasswordDescriptor.Location = New System.Drawing.Point(3, 42)
        Me.lblPasswordDescriptor.Name = "lblPasswordDescriptor"
        Me.lblPasswordDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblPasswordDescriptor.Size = New System.Drawing.Size(56, 21)
        Me.lblPasswordDescriptor.TabIndex = 5
        Me.lblPasswordDescriptor.Text = "Password:"
        '
        'lblUrlDescriptor
        '
        Me.lblUrlDescriptor.AutoSize = True
        Me.lblUrlDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblUrlDescriptor.Location = New System.Drawing.Point(3, 63)
        Me.lblUrlDescriptor.Name = "lblUrlDescriptor"
        Me.lblUrlDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblUrlDescriptor.Size = New System.Drawing.Size(32, 21)
        Me.lblUrlDescriptor.TabIndex = 7
        Me.lblUrlDescriptor.Text = "URL:"
        '
        'lnkEditGeneral
        '
        Me.lnkEditGeneral.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkEditGeneral.AutoSize = True
        Me.lnkEditGeneral.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditGeneral.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkEditGeneral.Location = New System.Drawing.Point(341, 0)
        Me.lnkEditGeneral.Name = "lnkEditGeneral"
        Me.lnkEditGeneral.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblGeneral.SetRowSpan(Me.lnkEditGeneral, 5)
        Me.lnkEditGeneral.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditGeneral.TabIndex = 0
        Me.lnkEditGeneral.TabStop = True
        Me.lnkEditGeneral.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditGeneral, "Edit this password")
        Me.lnkEditGeneral.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'pnlUrls
        '
        Me.pnlUrls.AutoSize = True
        Me.pnlUrls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlUrls.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlUrls.Location = New System.Drawing.Point(67, 63)
        Me.pnlUrls.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.pnlUrls.Name = "pnlUrls"
        Me.pnlUrls.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.pnlUrls.Size = New System.Drawing.Size(0, 8)
        Me.pnlUrls.TabIndex = 8
        '
        'pnlSpacerAttachments
        '
        Me.pnlSpacerAttachments.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSpacerAttachments.Location = New System.Drawing.Point(30, 227)
        Me.pnlSpacerAttachments.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerAttachments.Name = "pnlSpacerAttachments"
        Me.pnlSpacerAttachments.Size = New System.Drawing.Size(350, 1)
        Me.pnlSpacerAttachments.TabIndex = 4
        '
        'tblAttachments
        '
        Me.tblAttachments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblAttachments.AutoSize = True
        Me.tblAttachments.ColumnCount = 3
        Me.tblAttachments.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAttachments.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblAttachments.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAttachments.Controls.Add(Me.lblAttachmentsDescriptor, 0, 0)
        Me.tblAttachments.Controls.Add(Me.lnkEditAttachments, 2, 0)
        Me.tblAttachments.Controls.Add(Me.lblAttachmentsValue, 1, 0)
        Me.tblAttachments.Location = New System.Drawing.Point(30, 241)
        Me.tblAttachments.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblAttachments.Name = "tblAttachments"
        Me.tblAttachments.RowCount = 1
        Me.tblAttachments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAttachments.Size = New System.Drawing.Size(375, 21)
        Me.tblAttachments.TabIndex = 5
        '
        'lblAttachmentsDescriptor
        '
        Me.lblAttachmentsDescriptor.AutoSize = True
        Me.lblAttachmentsDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblAttachmentsDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblAttachmentsDescriptor.Name = "lblAttachmentsDescriptor"
        Me.lblAttachmentsDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblAttachmentsDescriptor.Size = New System.Drawing.Size(69, 21)
        Me.lblAttachmentsDescriptor.TabIndex = 20
        Me.lblAttachmentsDescriptor.Text = "Attachments:"
        '
        'lnkEditAttachments
        '
        Me.lnkEditAttachments.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkEditAttachments.AutoSize = True
        Me.lnkEditAttachments.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditAttachments.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkEditAttachments.Location = New System.Drawing.Point(341, 0)
        Me.lnkEditAttachments.Name = "lnkEditAttachments"
        Me.lnkEditAttachments.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lnkEditAttachments.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditAttachments.TabIndex = 19
        Me.lnkEditAttachments.TabStop = True
        Me.lnkEditAttachments.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditAttachments, "Add, save, or delete attachments")
        Me.lnkEditAttachments.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'lblAttachmentsValue
        '
        Me.lblAttachmentsValue.AutoSize = True
        Me.lblAttachmentsValue.Location = New System.Drawing.Point(78, 0)
        Me.lblAttachmentsValue.Name = "lblAttachmentsValue"
        Me.lblAttachmentsValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblAttachmentsValue.Size = New System.Drawing.Size(80, 21)
        Me.lblAttachmentsValue.TabIndex = 21
        Me.lblAttachmentsValue.Text = "#Attachments#"
        Me.lblAttachmentsValue.UseMnemonic = False
        '
        'pnlSpacerSecurity
        '
        Me.pnlSpacerSecurity.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSpacerSecurity.Location = New System.Drawing.Point(30, 275)
        Me.pnlSpacerSecurity.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerSecurity.Name = "pnlSpacerSecurity"
        Me.pnlSpacerSecurity.Size = New System.Drawing.Size(350, 1)
        Me.pnlSpacerSecurity.TabIndex = 6
        '
        'tblSecurity
        '
        Me.tblSecurity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblSecurity.AutoSize = True
        Me.tblSecurity.ColumnCount = 3
        Me.tblSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSecurity.Controls.Add(Me.lblDatePasswordModifiedDescriptor, 0, 2)
        Me.tblSecurity.Controls.Add(Me.lblDatePasswordModifiedValue, 1, 2)
        Me.tblSecurity.Controls.Add(Me.lblDateModifiedDescriptor, 0, 1)
        Me.tblSecurity.Controls.Add(Me.lblSharingDescriptor, 0, 0)
        Me.tblSecurity.Controls.Add(Me.lblSharingValue, 1, 0)
        Me.tblSecurity.Controls.Add(Me.lnkEditSharing, 2, 0)
        Me.tblSecurity.Controls.Add(Me.lblDateModifiedValue, 1, 1)
        Me.tblSecurity.Location = New System.Drawing.Point(30, 289)
        Me.tblSecurity.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblSecurity.Name = "tblSecurity"
        Me.tblSecurity.RowCount = 3
        Me.tblSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSecurity.Size = New System.Drawing.Size(375, 63)
        Me.tblSecurity.TabIndex = 6
        '
        'lblDatePasswordModifiedDescriptor
        '
        Me.lblDatePasswordModifiedDescriptor.AutoSize = True
        Me.lblDatePasswordModifiedDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblDatePasswordModifiedDescriptor.Location = New System.Drawing.Point(3, 42)
        Me.lblDatePasswordModifiedDescriptor.Name = "lblDatePasswordModifiedDescriptor"
        Me.lblDatePasswordModifiedDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblDatePasswordModifiedDescriptor.Size = New System.Drawing.Size(101, 21)
        Me.lblDatePasswordModifiedDescriptor.TabIndex = 6
        Me.lblDatePasswordModifiedDescriptor.Text = "Password changed:"
        '
        'lblDatePasswordModifiedValue
        '
        Me.lblDatePasswordModifiedValue.AutoSize = True
        Me.lblDatePasswordModifiedValue.Location = New System.Drawing.Point(110, 42)
        Me.lblDatePasswordModifiedValue.Name = "lblDatePasswordModifiedValue"
        Me.lblDatePasswordModifiedValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblDatePasswordModifiedValue.Size = New System.Drawing.Size(130, 21)
        Me.lblDatePasswordModifiedValue.TabIndex = 5
        Me.lblDatePasswordModifiedValue.Text = "#DatePasswordModified#"
        Me.lblDatePasswordModifiedValue.UseMnemonic = False
        '
        'lblDateModifiedDescriptor
        '
        Me.lblDateModifiedDescriptor.AutoSize = True
        Me.lblDateModifiedDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblDateModifiedDescriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblDateModifiedDescriptor.Name = "lblDateModifiedDescriptor"
        Me.lblDateModifiedDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblDateModifiedDescriptor.Size = New System.Drawing.Size(50, 21)
        Me.lblDateModifiedDescriptor.TabIndex = 3
        Me.lblDateModifiedDescriptor.Text = "Modified:"
        '
        'lblSharingDescriptor
        '
        Me.lblSharingDescriptor.AutoSize = True
        Me.lblSharingDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblSharingDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblSharingDescriptor.Name = "lblSharingDescriptor"
        Me.lblSharingDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblSharingDescriptor.Size = New System.Drawing.Size(66, 21)
        Me.lblSharingDescriptor.TabIndex = 1
        Me.lblSharingDescriptor.Text = "Shared with:"
        '
        'lblSharingValue
        '
        Me.lblSharingValue.AutoSize = True
        Me.lblSharingValue.Location = New System.Drawing.Point(110, 0)
        Me.lblSharingValue.Name = "lblSharingValue"
        Me.lblSharingValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblSharingValue.Size = New System.Drawing.Size(41, 21)
        Me.lblSharingValue.TabIndex = 2
        Me.lblSharingValue.Text = "#ACL#"
        Me.lblSharingValue.UseMnemonic = False
        '
        'lnkEditSharing
        '
        Me.lnkEditSharing.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkEditSharing.AutoSize = True
        Me.lnkEditSharing.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditSharing.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkEditSharing.Location = New System.Drawing.Point(341, 0)
        Me.lnkEditSharing.Name = "lnkEditSharing"
        Me.lnkEditSharing.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lnkEditSharing.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditSharing.TabIndex = 0
        Me.lnkEditSharing.TabStop = True
        Me.lnkEditSharing.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditSharing, "Share or stop sharing this password with other users")
        Me.lnkEditSharing.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'lblDateModifiedValue
        '
        Me.lblDateModifiedValue.AutoSize = True
        Me.lblDateModifiedValue.Location = New System.Drawing.Point(110, 21)
        Me.lblDateModifiedValue.Name = "lblDateModifiedValue"
        Me.lblDateModifiedValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblDateModifiedValue.Size = New System.Drawing.Size(84, 21)
        Me.lblDateModifiedValue.TabIndex = 4
        Me.lblDateModifiedValue.Text = "#DateModified#"
        Me.lblDateModifiedValue.UseMnemonic = False
        '
        'tmrRefreshExpirationDays
        '
        Me.tmrRefreshExpirationDays.Interval = 60000
        '
        'pnlPasswordDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "pnlPasswordDetail"
        Me.Size = New System.Drawing.Size(480, 382)
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPasswordExpiration.ResumeLayout(False)
        Me.pnlPasswordExpiration.PerformLayout()
        CType(Me.picPasswordExpirationIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblGeneral.ResumeLayout(False)
        Me.tblGeneral.PerformLayout()
        Me.CopyFieldContextMenu.ResumeLayout(False)
        Me.tblAttachments.ResumeLayout(False)
        Me.tblAttachments.PerformLayout()
        Me.tblSecurity.ResumeLayout(False)
        Me.tblSecurity.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBase As Zalnezo.TransparentFlowLayoutPanel
    Friend WithEvents pnlHeader As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents pnlSpacer As System.Windows.Forms.Panel
    Friend WithEvents pnlPasswordExpiration As System.Windows.Forms.Panel
    Friend WithEvents picPasswordExpirationIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblPasswordExpirationMessage As System.Windows.Forms.Label
    Friend WithEvents tblGeneral As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblUsernameDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblEmailDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblPasswordDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblUrlDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblUsernameValue As System.Windows.Forms.Label
    Friend WithEvents lblEmailValue As System.Windows.Forms.Label
    Friend WithEvents lblPasswordValue As System.Windows.Forms.Label
    Friend WithEvents tmrRefreshExpirationDays As System.Windows.Forms.Timer
    Friend WithEvents CopyFieldContextMenu As Zalnezo.ContextMenuStripEx
    Friend WithEvents itmCopyField As Zalnezo.ToolStripMenuItemEx
    Friend WithEvents lnkEditGeneral As Zalnezo.LinkLabelEx
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblAttachmentsDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblAttachmentsValue As System.Windows.Forms.Label
    Friend WithEvents lnkEditAttachments As Zalnezo.LinkLabelEx
    Friend WithEvents pnlSpacerAttachments As System.Windows.Forms.Panel
    Friend WithEvents tblAttachments As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlSpacerSecurity As System.Windows.Forms.Panel
    Friend WithEvents tblSecurity As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDatePasswordModifiedDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblDatePasswordModifiedValue As System.Windows.Forms.Label
    Friend WithEvents lblDateModifiedDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblSharingDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblSharingValue As System.Windows.Forms.Label
    Friend WithEvents lnkEditSharing As Zalnezo.LinkLabelEx
    Friend WithEvents lblDateModifiedValue As System.Windows.Forms.Label
    Friend WithEvents pnlUrls As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblNotesDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblNotesValue As System.Windows.Forms.Label

End Class
