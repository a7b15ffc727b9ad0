Partial Class pnlIdentityDetail
    Inherits TransparentUserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlBase = New Zalnezo.TransparentFlowLayoutPanel
        Me.pnlHeader = New System.Windows.Forms.FlowLayoutPanel
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.pnlSpacer = New System.Windows.Forms.Panel
        Me.tblIdentity = New System.Windows.Forms.TableLayoutPanel
        Me.lblNameDescriptor = New System.Windows.Forms.Label
        Me.lblBirthdateDescriptor = New System.Windows.Forms.Label
        Me.lblGenderDescriptor = New System.Windows.Forms.Label
        Me.lblCompanyNameDescriptor = New System.Windows.Forms.Label
        Me.lblNameValue = New System.Windows.Forms.Label
        Me.CopyFieldContextMenu = New Zalnezo.ContextMenuStripEx
        Me.itmCopyField = New Zalnezo.ToolStripMenuItemEx
        Me.lblBirthdateValue = New System.Windows.Forms.Label
        Me.lblGenderValue = New System.Windows.Forms.Label
        Me.lblCompanyNameValue = New System.Windows.Forms.Label
        Me.lnkEditName = New Zalnezo.LinkLabelEx
        Me.pnlSpacerTelephone = New System.Windows.Forms.Panel
        Me.tblTelephone = New System.Windows.Forms.TableLayoutPanel
        Me.lblTelephoneDescriptor = New System.Windows.Forms.Label
        Me.lnkTelephoneValue = New Zalnezo.LinkLabelEx
        Me.lblTelephoneHomeDescriptor = New System.Windows.Forms.Label
        Me.lblTelephoneWorkValue = New System.Windows.Forms.Label
        Me.lblTelephoneFaxDescriptor = New System.Windows.Forms.Label
        Me.lblTelephonePagerValue = New System.Windows.Forms.Label
        Me.lblTelephoneFaxValue = New System.Windows.Forms.Label
        Me.lblTelephoneMobileValue = New System.Windows.Forms.Label
        Me.lblTelephoneHomeValue = New System.Windows.Forms.Label
        Me.lblTelephoneWorkDescriptor = New System.Windows.Forms.Label
        Me.lblTelephoneMobileDescriptor = New System.Windows.Forms.Label
        Me.lblTelephonePagerDescriptor = New System.Windows.Forms.Label
        Me.lnkEditTelephone = New Zalnezo.LinkLabelEx
        Me.pnlSpacerEmail = New System.Windows.Forms.Panel
        Me.tblEmail = New System.Windows.Forms.TableLayoutPanel
        Me.lblEmailDescriptor = New System.Windows.Forms.Label
        Me.lnkEmailValue = New Zalnezo.LinkLabelEx
        Me.lnkEditEmail = New Zalnezo.LinkLabelEx
        Me.lblEmail1Descriptor = New System.Windows.Forms.Label
        Me.lblEmail1Value = New System.Windows.Forms.Label
        Me.lblEmail2Descriptor = New System.Windows.Forms.Label
        Me.lblEmail2Value = New System.Windows.Forms.Label
        Me.lblEmail3Descriptor = New System.Windows.Forms.Label
        Me.lblEmail3Value = New System.Windows.Forms.Label
        Me.pnlSpacerAddress = New System.Windows.Forms.Panel
        Me.tblAddress = New System.Windows.Forms.TableLayoutPanel
        Me.lblAddressDescriptor = New System.Windows.Forms.Label
        Me.lnkAddressValue = New Zalnezo.LinkLabelEx
        Me.lnkEditAddress = New Zalnezo.LinkLabelEx
        Me.lblAddressMailingDescriptor = New System.Windows.Forms.Label
        Me.lblAddressMailing1Value = New System.Windows.Forms.Label
        Me.CopyAddressFieldContextMenu = New Zalnezo.ContextMenuStripEx
        Me.itmCopyAddressField = New Zalnezo.ToolStripMenuItemEx
        Me.itmCopyAddress = New Zalnezo.ToolStripMenuItemEx
        Me.lblAddressBillingDescriptor = New System.Windows.Forms.Label
        Me.lblAddressBilling1Value = New System.Windows.Forms.Label
        Me.lblAddressMailing2Value = New System.Windows.Forms.Label
        Me.lblAddressMailingCityValue = New System.Windows.Forms.Label
        Me.lblAddressMailingRegionValue = New System.Windows.Forms.Label
        Me.lblAddressMailingPostalValue = New System.Windows.Forms.Label
        Me.lblAddressMailingCountryValue = New System.Windows.Forms.Label
        Me.lblAddressBilling2Value = New System.Windows.Forms.Label
        Me.lblAddressBillingCityValue = New System.Windows.Forms.Label
        Me.lblAddressBillingRegionValue = New System.Windows.Forms.Label
        Me.lblAddressBillingPostalValue = New System.Windows.Forms.Label
        Me.lblAddressBillingCountryValue = New System.Windows.Forms.Label
        Me.pnlSpacerCreditCard = New System.Windows.Forms.Panel
        Me.tblCreditCard = New System.Windows.Forms.TableLayoutPanel
        Me.lblCreditCardDescriptor = New System.Windows.Forms.Label
        Me.lnkEditCreditCard = New Zalnezo.LinkLabelEx
        Me.lblCreditCard1Descriptor = New System.Windows.Forms.Label
        Me.lblCreditCard2Descriptor = New System.Windows.Forms.Label
        Me.lblCreditCard3Descriptor = New System.Windows.Forms.Label
        Me.lblCreditCard1NumberValue = New System.Windows.Forms.Label
        Me.lblCreditCard2NumberValue = New System.Windows.Forms.Label
        Me.lblCreditCard3NumberValue = New System.Windows.Forms.Label
        Me.lblCreditCard1ChvValue = New System.Windows.Forms.Label
        Me.lblCreditCard2ChvValue = New System.Windows.Forms.Label
        Me.lblCreditCard3ChvValue = New System.Windows.Forms.Label
        Me.lnkCreditCardValue = New Zalnezo.LinkLabelEx
        Me.lblCreditCard1TypeValue = New System.Windows.Forms.Label
        Me.lblCreditCard2TypeValue = New System.Windows.Forms.Label
        Me.lblCreditCard3TypeValue = New System.Windows.Forms.Label
        Me.lblCreditCard1ExpiryValue = New System.Windows.Forms.Label
        Me.lblCreditCard2ExpiryValue = New System.Windows.Forms.Label
        Me.lblCreditCard3ExpiryValue = New System.Windows.Forms.Label
        Me.pnlSpacerCustom = New System.Windows.Forms.Panel
        Me.tblCustom = New System.Windows.Forms.TableLayoutPanel
        Me.lnkEditCustom = New Zalnezo.LinkLabelEx
        Me.lblCustom1Descriptor = New System.Windows.Forms.Label
        Me.lblCustom1Value = New System.Windows.Forms.Label
        Me.lblCustom2Descriptor = New System.Windows.Forms.Label
        Me.lblCustom2Value = New System.Windows.Forms.Label
        Me.lblCustom3Descriptor = New System.Windows.Forms.Label
        Me.lblCustom3Value = New System.Windows.Forms.Label
        Me.lblCustom4Descriptor = New System.Windows.Forms.Label
        Me.lblNotesValue = New System.Windows.Forms.Label
        Me.lblNotesDescriptor = New System.Windows.Forms.Label
        Me.lblCustom4Value = New System.Windows.Forms.Label
        Me.pnlSpacerSecurity = New System.Windows.Forms.Panel
        Me.tblSecurity = New System.Windows.Forms.TableLayoutPanel
        Me.lblDateModifiedDescriptor = New System.Windows.Forms.Label
        Me.lblSharingDescriptor = New System.Windows.Forms.Label
        Me.lblSharingValue = New System.Windows.Forms.Label
        Me.lnkEditSharing = New Zalnezo.LinkLabelEx
        Me.lblDateModifiedValue = New System.Windows.Forms.Label
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlBase.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblIdentity.SuspendLayout()
        Me.CopyFieldContextMenu.SuspendLayout()
        Me.tblTelephone.SuspendLayout()
        Me.tblEmail.SuspendLayout()
        Me.tblAddress.SuspendLayout()
        Me.CopyAddressFieldContextMenu.SuspendLayout()
        Me.tblCreditCard.SuspendLayout()
        Me.tblCustom.SuspendLayout()
        Me.tblSecurity.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.AutoScroll = True
        Me.pnlBase.Controls.Add(Me.pnlHeader)
        Me.pnlBase.Controls.Add(Me.pnlSpacer)
        Me.pnlBase.Controls.Add(Me.tblIdentity)
        Me.pnlBase.Controls.Add(Me.pnlSpacerTelephone)
        Me.pnlBase.Controls.Add(Me.tblTelephone)
        Me.pnlBase.Controls.Add(Me.pnlSpacerEmail)
        Me.pnlBase.Controls.Add(Me.tblEmail)
        Me.pnlBase.Controls.Add(Me.pnlSpacerAddress)
        Me.pnlBase.Controls.Add(Me.tblAddress)
        Me.pnlBase.Controls.Add(Me.pnlSpacerCreditCard)
        Me.pnlBase.Controls.Add(Me.tblCreditCard)
        Me.pnlBase.Controls.Add(Me.pnlSpacerCustom)
        Me.pnlBase.Controls.Add(Me.tblCustom)
        Me.pnlBase.Controls.Add(Me.pnlSpacerSecurity)
        Me.pnlBase.Controls.Add(Me.tblSecurity)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(503, 837)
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
        Me.pnlSpacer.BackColor = System.Drawing.Color.DarkOrange
        Me.pnlSpacer.Location = New System.Drawing.Point(30, 58)
        Me.pnlSpacer.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.pnlSpacer.Name = "pnlSpacer"
        Me.pnlSpacer.Size = New System.Drawing.Size(436, 1)
        Me.pnlSpacer.TabIndex = 1
        '
        'tblIdentity
        '
        Me.tblIdentity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblIdentity.AutoSize = True
        Me.tblIdentity.ColumnCount = 3
        Me.tblIdentity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblIdentity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblIdentity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblIdentity.Controls.Add(Me.lblNameDescriptor, 0, 0)
        Me.tblIdentity.Controls.Add(Me.lblBirthdateDescriptor, 0, 1)
        Me.tblIdentity.Controls.Add(Me.lblGenderDescriptor, 0, 2)
        Me.tblIdentity.Controls.Add(Me.lblCompanyNameDescriptor, 0, 3)
        Me.tblIdentity.Controls.Add(Me.lblNameValue, 1, 0)
        Me.tblIdentity.Controls.Add(Me.lblBirthdateValue, 1, 1)
        Me.tblIdentity.Controls.Add(Me.lblGenderValue, 1, 2)
        Me.tblIdentity.Controls.Add(Me.lblCompanyNameValue, 1, 3)
        Me.tblIdentity.Controls.Add(Me.lnkEditName, 2, 0)
        Me.tblIdentity.Location = New System.Drawing.Point(30, 72)
        Me.tblIdentity.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblIdentity.Name = "tblIdentity"
        Me.tblIdentity.RowCount = 4
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblIdentity.Size = New System.Drawing.Size(436, 84)
        Me.tblIdentity.TabIndex = 2
        '
        'lblNameDescriptor
        '
        Me.lblNameDescriptor.AutoSize = True
        Me.lblNameDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblNameDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblNameDescriptor.Name = "lblNameDescriptor"
        Me.lblNameDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblNameDescriptor.Size = New System.Drawing.Size(38, 21)
        Me.lblNameDescriptor.TabIndex = 0
        Me.lblNameDescriptor.Text = "Name:"
        '
        'lblBirthdateDescriptor
        '
        Me.lblBirthdateDescriptor.AutoSize = True
        Me.lblBirthdateDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblBirthdateDescriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblBirthdateDescriptor.Name = "lblBirthdateDescriptor"
        Me.lblBirthdateDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblBirthdateDescriptor.Size = New System.Drawing.Size(52, 21)
        Me.lblBirthdateDescriptor.TabIndex = 3
        Me.lblBirthdateDescriptor.Text = "Birthdate:"
        '
        'lblGenderDescriptor
        '
        Me.lblGenderDescriptor.AutoSize = True
        Me.lblGenderDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblGenderDescriptor.Location = New System.Drawing.Point(3, 42)
        Me.lblGenderDescriptor.Name = "lblGenderDescriptor"
        Me.lblGenderDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblGenderDescriptor.Size = New System.Drawing.Size(45, 21)
        Me.lblGenderDescriptor.TabIndex = 5
        Me.lblGenderDescriptor.Text = "Gender:"
        '
        'lblCompanyNameDescriptor
        '
        Me.lblCompanyNameDescriptor.AutoSize = True
        Me.lblCompanyNameDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCompanyNameDescriptor.Location = New System.Drawing.Point(3, 63)
        Me.lblCompanyNameDescriptor.Name = "lblCompanyNameDescriptor"
        Me.lblCompanyNameDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCompanyNameDescriptor.Size = New System.Drawing.Size(83, 21)
        Me.lblCompanyNameDescriptor.TabIndex = 7
        Me.lblCompanyNameDescriptor.Text = "Company name:"
        '
        'lblNameValue
        '
        Me.lblNameValue.AutoSize = True
        Me.lblNameValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblNameValue.Location = New System.Drawing.Point(92, 0)
        Me.lblNameValue.Name = "lblNameValue"
        Me.lblNameValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblNameValue.Size = New System.Drawing.Size(49, 21)
        Me.lblNameValue.TabIndex = 1
        Me.lblNameValue.Text = "#Name#"
        Me.lblNameValue.UseMnemonic = False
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
        'lblBirthdateValue
        '
        Me.lblBirthdateValue.AutoSize = True
        Me.lblBirthdateValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblBirthdateValue.Location = New System.Drawing.Point(92, 21)
        Me.lblBirthdateValue.Name = "lblBirthdateValue"
        Me.lblBirthdateValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblBirthdateValue.Size = New System.Drawing.Size(63, 21)
        Me.lblBirthdateValue.TabIndex = 4
        Me.lblBirthdateValue.Text = "#Birthdate#"
        Me.lblBirthdateValue.UseMnemonic = False
        '
        'lblGenderValue
        '
        Me.lblGenderValue.AutoSize = True
        Me.lblGenderValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblGenderValue.Location = New System.Drawing.Point(92, 42)
        Me.lblGenderValue.Name = "lblGenderValue"
        Me.lblGenderValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblGenderValue.Size = New System.Drawing.Size(56, 21)
        Me.lblGenderValue.TabIndex = 6
        Me.lblGenderValue.Text = "#Gender#"
        Me.lblGenderValue.UseMnemonic = False
        '
        'lblCompanyNameValue
        '
        Me.lblCompanyNameValue.AutoSize = True
        Me.lblCompanyNameValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCompanyNameValue.Location = New System.Drawing.Point(92, 63)
        Me.lblCompanyNameValue.Name = "lblCompanyNameValue"
        Me.lblCompanyNameValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCompanyNameValue.Size = New System.Drawing.Size(96, 21)
        Me.lblCompanyNameValue.TabIndex = 8
        Me.lblCompanyNameValue.Text = "#Company Name#"
        Me.lblCompanyNameValue.UseMnemonic = False
        '
        'lnkEditName
        '
        Me.lnkEditName.AutoSize = True
        Me.lnkEditName.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditName.Location = New System.Drawing.Point(402, 0)
        Me.lnkEditName.Name = "lnkEditName"
        Me.lnkEditName.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblIdentity.SetRowSpan(Me.lnkEditName, 4)
        Me.lnkEditName.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditName.TabIndex = 2
        Me.lnkEditName.TabStop = True
        Me.lnkEditName.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditName, "Edit this identity")
        '
        'pnlSpacerTelephone
        '
        Me.pnlSpacerTelephone.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pnlSpacerTelephone.Location = New System.Drawing.Point(30, 169)
        Me.pnlSpacerTelephone.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerTelephone.Name = "pnlSpacerTelephone"
        Me.pnlSpacerTelephone.Size = New System.Drawing.Size(294, 1)
        Me.pnlSpacerTelephone.TabIndex = 3
        '
        'tblTelephone
        '
        Me.tblTelephone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblTelephone.AutoSize = True
        Me.tblTelephone.ColumnCount = 3
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTelephone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneDescriptor, 0, 0)
        Me.tblTelephone.Controls.Add(Me.lnkTelephoneValue, 1, 0)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneHomeDescriptor, 0, 1)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneWorkValue, 1, 2)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneFaxDescriptor, 0, 4)
        Me.tblTelephone.Controls.Add(Me.lblTelephonePagerValue, 1, 5)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneFaxValue, 1, 4)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneMobileValue, 1, 3)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneHomeValue, 1, 1)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneWorkDescriptor, 0, 2)
        Me.tblTelephone.Controls.Add(Me.lblTelephoneMobileDescriptor, 0, 3)
        Me.tblTelephone.Controls.Add(Me.lblTelephonePagerDescriptor, 0, 5)
        Me.tblTelephone.Controls.Add(Me.lnkEditTelephone, 2, 0)
        Me.tblTelephone.Location = New System.Drawing.Point(30, 183)
        Me.tblTelephone.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblTelephone.Name = "tblTelephone"
        Me.tblTelephone.RowCount = 6
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTelephone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTelephone.Size = New System.Drawing.Size(436, 126)
        Me.tblTelephone.TabIndex = 4
        '
        'lblTelephoneDescriptor
        '
        Me.lblTelephoneDescriptor.AutoSize = True
        Me.lblTelephoneDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblTelephoneDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblTelephoneDescriptor.Name = "lblTelephoneDescriptor"
        Me.lblTelephoneDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneDescriptor.Size = New System.Drawing.Size(104, 21)
        Me.lblTelephoneDescriptor.TabIndex = 0
        Me.lblTelephoneDescriptor.Text = "Telephone numbers:"
        '
        'lnkTelephoneValue
        '
        Me.lnkTelephoneValue.AutoSize = True
        Me.lnkTelephoneValue.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkTelephoneValue.Location = New System.Drawing.Point(113, 0)
        Me.lnkTelephoneValue.Name = "lnkTelephoneValue"
        Me.lnkTelephoneValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lnkTelephoneValue.Size = New System.Drawing.Size(129, 21)
        Me.lnkTelephoneValue.TabIndex = 1
        Me.lnkTelephoneValue.TabStop = True
        Me.lnkTelephoneValue.Text = "[View telephone numbers]"
        '
        'lblTelephoneHomeDescriptor
        '
        Me.lblTelephoneHomeDescriptor.AutoSize = True
        Me.lblTelephoneHomeDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblTelephoneHomeDescriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblTelephoneHomeDescriptor.Name = "lblTelephoneHomeDescriptor"
        Me.lblTelephoneHomeDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneHomeDescriptor.Size = New System.Drawing.Size(38, 21)
        Me.lblTelephoneHomeDescriptor.TabIndex = 3
        Me.lblTelephoneHomeDescriptor.Text = "Home:"
        Me.lblTelephoneHomeDescriptor.Visible = False
        '
        'lblTelephoneWorkValue
        '
        Me.lblTelephoneWorkValue.AutoSize = True
        Me.lblTelephoneWorkValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblTelephoneWorkValue.Location = New System.Drawing.Point(113, 42)
        Me.lblTelephoneWorkValue.Name = "lblTelephoneWorkValue"
        Me.lblTelephoneWorkValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneWorkValue.Size = New System.Drawing.Size(101, 21)
        Me.lblTelephoneWorkValue.TabIndex = 6
        Me.lblTelephoneWorkValue.Text = "#Work Telephone#"
        Me.lblTelephoneWorkValue.UseMnemonic = False
        Me.lblTelephoneWorkValue.Visible = False
        '
        'lblTelephoneFaxDescriptor
        '
        Me.lblTelephoneFaxDescriptor.AutoSize = True
        Me.lblTelephoneFaxDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblTelephoneFaxDescriptor.Location = New System.Drawing.Point(3, 84)
        Me.lblTelephoneFaxDescriptor.Name = "lblTelephoneFaxDescriptor"
        Me.lblTelephoneFaxDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneFaxDescriptor.Size = New System.Drawing.Size(27, 21)
        Me.lblTelephoneFaxDescriptor.TabIndex = 9
        Me.lblTelephoneFaxDescriptor.Text = "Fax:"
        Me.lblTelephoneFaxDescriptor.Visible = False
        '
        'lblTelephonePagerValue
        '
        Me.lblTelephonePagerValue.AutoSize = True
        Me.lblTelephonePagerValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblTelephonePagerValue.Location = New System.Drawing.Point(113, 105)
        Me.lblTelephonePagerValue.Name = "lblTelephonePagerValue"
        Me.lblTelephonePagerValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephonePagerValue.Size = New System.Drawing.Size(89, 21)
        Me.lblTelephonePagerValue.TabIndex = 12
        Me.lblTelephonePagerValue.Text = "#Pager Number#"
        Me.lblTelephonePagerValue.UseMnemonic = False
        Me.lblTelephonePagerValue.Visible = False
        '
        'lblTelephoneFaxValue
        '
        Me.lblTelephoneFaxValue.AutoSize = True
        Me.lblTelephoneFaxValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblTelephoneFaxValue.Location = New System.Drawing.Point(113, 84)
        Me.lblTelephoneFaxValue.Name = "lblTelephoneFaxValue"
        Me.lblTelephoneFaxValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneFaxValue.Size = New System.Drawing.Size(78, 21)
        Me.lblTelephoneFaxValue.TabIndex = 10
        Me.lblTelephoneFaxValue.Text = "#Fax Number#"
        Me.lblTelephoneFaxValue.UseMnemonic = False
        Me.lblTelephoneFaxValue.Visible = False
        '
        'lblTelephoneMobileValue
        '
        Me.lblTelephoneMobileValue.AutoSize = True
        Me.lblTelephoneMobileValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblTelephoneMobileValue.Location = New System.Drawing.Point(113, 63)
        Me.lblTelephoneMobileValue.Name = "lblTelephoneMobileValue"
        Me.lblTelephoneMobileValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneMobileValue.Size = New System.Drawing.Size(106, 21)
        Me.lblTelephoneMobileValue.TabIndex = 8
        Me.lblTelephoneMobileValue.Text = "#Mobile Telephone#"
        Me.lblTelephoneMobileValue.UseMnemonic = False
        Me.lblTelephoneMobileValue.Visible = False
        '
        'lblTelephoneHomeValue
        '
        Me.lblTelephoneHomeValue.AutoSize = True
        Me.lblTelephoneHomeValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblTelephoneHomeValue.Location = New System.Drawing.Point(113, 21)
        Me.lblTelephoneHomeValue.Name = "lblTelephoneHomeValue"
        Me.lblTelephoneHomeValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneHomeValue.Size = New System.Drawing.Size(103, 21)
        Me.lblTelephoneHomeValue.TabIndex = 4
        Me.lblTelephoneHomeValue.Text = "#Home Telephone#"
        Me.lblTelephoneHomeValue.UseMnemonic = False
        Me.lblTelephoneHomeValue.Visible = False
        '
        'lblTelephoneWorkDescriptor
        '
        Me.lblTelephoneWorkDescriptor.AutoSize = True
        Me.lblTelephoneWorkDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblTelephoneWorkDescriptor.Location = New System.Drawing.Point(3, 42)
        Me.lblTelephoneWorkDescriptor.Name = "lblTelephoneWorkDescriptor"
        Me.lblTelephoneWorkDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneWorkDescriptor.Size = New System.Drawing.Size(36, 21)
        Me.lblTelephoneWorkDescriptor.TabIndex = 5
        Me.lblTelephoneWorkDescriptor.Text = "Work:"
        Me.lblTelephoneWorkDescriptor.Visible = False
        '
        'lblTelephoneMobileDescriptor
        '
        Me.lblTelephoneMobileDescriptor.AutoSize = True
        Me.lblTelephoneMobileDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblTelephoneMobileDescriptor.Location = New System.Drawing.Point(3, 63)
        Me.lblTelephoneMobileDescriptor.Name = "lblTelephoneMobileDescriptor"
        Me.lblTelephoneMobileDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephoneMobileDescriptor.Size = New System.Drawing.Size(41, 21)
        Me.lblTelephoneMobileDescriptor.TabIndex = 7
        Me.lblTelephoneMobileDescriptor.Text = "Mobile:"
        Me.lblTelephoneMobileDescriptor.Visible = False
        '
        'lblTelephonePagerDescriptor
        '
        Me.lblTelephonePagerDescriptor.AutoSize = True
        Me.lblTelephonePagerDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblTelephonePagerDescriptor.Location = New System.Drawing.Point(3, 105)
        Me.lblTelephonePagerDescriptor.Name = "lblTelephonePagerDescriptor"
        Me.lblTelephonePagerDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblTelephonePagerDescriptor.Size = New System.Drawing.Size(38, 21)
        Me.lblTelephonePagerDescriptor.TabIndex = 11
        Me.lblTelephonePagerDescriptor.Text = "Pager:"
        Me.lblTelephonePagerDescriptor.Visible = False
        '
        'lnkEditTelephone
        '
        Me.lnkEditTelephone.AutoSize = True
        Me.lnkEditTelephone.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditTelephone.Location = New System.Drawing.Point(402, 0)
        Me.lnkEditTelephone.Name = "lnkEditTelephone"
        Me.lnkEditTelephone.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblTelephone.SetRowSpan(Me.lnkEditTelephone, 6)
        Me.lnkEditTelephone.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditTelephone.TabIndex = 2
        Me.lnkEditTelephone.TabStop = True
        Me.lnkEditTelephone.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditTelephone, "Edit telephone numbers")
        '
        'pnlSpacerEmail
        '
        Me.pnlSpacerEmail.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pnlSpacerEmail.Location = New System.Drawing.Point(30, 322)
        Me.pnlSpacerEmail.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerEmail.Name = "pnlSpacerEmail"
        Me.pnlSpacerEmail.Size = New System.Drawing.Size(294, 1)
        Me.pnlSpacerEmail.TabIndex = 5
        '
        'tblEmail
        '
        Me.tblEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblEmail.AutoSize = True
        Me.tblEmail.ColumnCount = 3
        Me.tblEmail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblEmail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblEmail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblEmail.Controls.Add(Me.lblEmailDescriptor, 0, 0)
        Me.tblEmail.Controls.Add(Me.lnkEmailValue, 1, 0)
        Me.tblEmail.Controls.Add(Me.lnkEditEmail, 2, 0)
        Me.tblEmail.Controls.Add(Me.lblEmail1Descriptor, 0, 1)
        Me.tblEmail.Controls.Add(Me.lblEmail1Value, 1, 1)
        Me.tblEmail.Controls.Add(Me.lblEmail2Descriptor, 0, 2)
        Me.tblEmail.Controls.Add(Me.lblEmail2Value, 1, 2)
        Me.tblEmail.Controls.Add(Me.lblEmail3Descriptor, 0, 3)
        Me.tblEmail.Controls.Add(Me.lblEmail3Value, 1, 3)
        Me.tblEmail.Location = New System.Drawing.Point(30, 336)
        Me.tblEmail.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblEmail.Name = "tblEmail"
        Me.tblEmail.RowCount = 4
        Me.tblEmail.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblEmail.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblEmail.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblEmail.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblEmail.Size = New System.Drawing.Size(436, 84)
        Me.tblEmail.TabIndex = 6
        '
        'lblEmailDescriptor
        '
        Me.lblEmailDescriptor.AutoSize = True
        Me.lblEmailDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblEmailDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblEmailDescriptor.Name = "lblEmailDescriptor"
        Me.lblEmailDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmailDescriptor.Size = New System.Drawing.Size(86, 21)
        Me.lblEmailDescriptor.TabIndex = 0
        Me.lblEmailDescriptor.Text = "Email addresses:"
        '
        'lnkEmailValue
        '
        Me.lnkEmailValue.AutoSize = True
        Me.lnkEmailValue.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEmailValue.Location = New System.Drawing.Point(95, 0)
        Me.lnkEmailValue.Name = "lnkEmailValue"
        Me.lnkEmailValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lnkEmailValue.Size = New System.Drawing.Size(114, 21)
        Me.lnkEmailValue.TabIndex = 1
        Me.lnkEmailValue.TabStop = True
        Me.lnkEmailValue.Text = "[View email addresses]"
        '
        'lnkEditEmail
        '
        Me.lnkEditEmail.AutoSize = True
        Me.lnkEditEmail.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditEmail.Location = New System.Drawing.Point(402, 0)
        Me.lnkEditEmail.Name = "lnkEditEmail"
        Me.lnkEditEmail.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblEmail.SetRowSpan(Me.lnkEditEmail, 4)
        Me.lnkEditEmail.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditEmail.TabIndex = 2
        Me.lnkEditEmail.TabStop = True
        Me.lnkEditEmail.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditEmail, "Edit email addresses")
        '
        'lblEmail1Descriptor
        '
        Me.lblEmail1Descriptor.AutoSize = True
        Me.lblEmail1Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblEmail1Descriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblEmail1Descriptor.Name = "lblEmail1Descriptor"
        Me.lblEmail1Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmail1Descriptor.Size = New System.Drawing.Size(44, 21)
        Me.lblEmail1Descriptor.TabIndex = 3
        Me.lblEmail1Descriptor.Text = "Email 1:"
        Me.lblEmail1Descriptor.Visible = False
        '
        'lblEmail1Value
        '
        Me.lblEmail1Value.AutoSize = True
        Me.lblEmail1Value.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblEmail1Value.Location = New System.Drawing.Point(95, 21)
        Me.lblEmail1Value.Name = "lblEmail1Value"
        Me.lblEmail1Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmail1Value.Size = New System.Drawing.Size(55, 21)
        Me.lblEmail1Value.TabIndex = 4
        Me.lblEmail1Value.Text = "#Email 1#"
        Me.lblEmail1Value.UseMnemonic = False
        Me.lblEmail1Value.Visible = False
        '
        'lblEmail2Descriptor
        '
        Me.lblEmail2Descriptor.AutoSize = True
        Me.lblEmail2Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblEmail2Descriptor.Location = New System.Drawing.Point(3, 42)
        Me.lblEmail2Descriptor.Name = "lblEmail2Descriptor"
        Me.lblEmail2Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmail2Descriptor.Size = New System.Drawing.Size(44, 21)
        Me.lblEmail2Descriptor.TabIndex = 5
        Me.lblEmail2Descriptor.Text = "Email 2:"
        Me.lblEmail2Descriptor.Visible = False
        '
        'lblEmail2Value
        '
        Me.lblEmail2Value.AutoSize = True
        Me.lblEmail2Value.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblEmail2Value.Location = New System.Drawing.Point(95, 42)
        Me.lblEmail2Value.Name = "lblEmail2Value"
        Me.lblEmail2Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmail2Value.Size = New System.Drawing.Size(55, 21)
        Me.lblEmail2Value.TabIndex = 6
        Me.lblEmail2Value.Text = "#Email 2#"
        Me.lblEmail2Value.UseMnemonic = False
        Me.lblEmail2Value.Visible = False
        '
        'lblEmail3Descriptor
        '
        Me.lblEmail3Descriptor.AutoSize = True
        Me.lblEmail3Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblEmail3Descriptor.Location = New System.Drawing.Point(3, 63)
        Me.lblEmail3Descriptor.Name = "lblEmail3Descriptor"
        Me.lblEmail3Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmail3Descriptor.Size = New System.Drawing.Size(44, 21)
        Me.lblEmail3Descriptor.TabIndex = 7
        Me.lblEmail3Descriptor.Text = "Email 3:"
        Me.lblEmail3Descriptor.Visible = False
        '
        'lblEmail3Value
        '
        Me.lblEmail3Value.AutoSize = True
        Me.lblEmail3Value.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblEmail3Value.Location = New System.Drawing.Point(95, 63)
        Me.lblEmail3Value.Name = "lblEmail3Value"
        Me.lblEmail3Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblEmail3Value.Size = New System.Drawing.Size(55, 21)
        Me.lblEmail3Value.TabIndex = 8
        Me.lblEmail3Value.Text = "#Email 3#"
        Me.lblEmail3Value.UseMnemonic = False
        Me.lblEmail3Value.Visible = False
        '
        'pnlSpacerAddress
        '
        Me.pnlSpacerAddress.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pnlSpacerAddress.Location = New System.Drawing.Point(30, 433)
        Me.pnlSpacerAddress.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerAddress.Name = "pnlSpacerAddress"
        Me.pnlSpacerAddress.Size = New System.Drawing.Size(294, 1)
        Me.pnlSpacerAddress.TabIndex = 7
        '
        'tblAddress
        '
        Me.tblAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblAddress.AutoSize = True
        Me.tblAddress.ColumnCount = 3
        Me.tblAddress.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblAddress.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblAddress.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblAddress.Controls.Add(Me.lblAddressDescriptor, 0, 0)
        Me.tblAddress.Controls.Add(Me.lnkAddressValue, 1, 0)
        Me.tblAddress.Controls.Add(Me.lnkEditAddress, 2, 0)
        Me.tblAddress.Controls.Add(Me.lblAddressMailingDescriptor, 0, 1)
        Me.tblAddress.Controls.Add(Me.lblAddressMailing1Value, 1, 1)
        Me.tblAddress.Controls.Add(Me.lblAddressBillingDescriptor, 0, 7)
        Me.tblAddress.Controls.Add(Me.lblAddressBilling1Value, 1, 7)
        Me.tblAddress.Controls.Add(Me.lblAddressMailing2Value, 1, 2)
        Me.tblAddress.Controls.Add(Me.lblAddressMailingCityValue, 1, 3)
        Me.tblAddress.Controls.Add(Me.lblAddressMailingRegionValue, 1, 4)
        Me.tblAddress.Controls.Add(Me.lblAddressMailingPostalValue, 1, 5)
        Me.tblAddress.Controls.Add(Me.lblAddressMailingCountryValue, 1, 6)
        Me.tblAddress.Controls.Add(Me.lblAddressBilling2Value, 1, 8)
        Me.tblAddress.Controls.Add(Me.lblAddressBillingCityValue, 1, 9)
        Me.tblAddress.Controls.Add(Me.lblAddressBillingRegionValue, 1, 10)
        Me.tblAddress.Controls.Add(Me.lblAddressBillingPostalValue, 1, 11)
        Me.tblAddress.Controls.Add(Me.lblAddressBillingCountryValue, 1, 12)
        Me.tblAddress.Location = New System.Drawing.Point(30, 447)
        Me.tblAddress.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblAddress.Name = "tblAddress"
        Me.tblAddress.RowCount = 13
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblAddress.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblAddress.Size = New System.Drawing.Size(436, 193)
        Me.tblAddress.TabIndex = 8
        '
        'lblAddressDescriptor
        '
        Me.lblAddressDescriptor.AutoSize = True
        Me.lblAddressDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblAddressDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblAddressDescriptor.Name = "lblAddressDescriptor"
        Me.lblAddressDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblAddressDescriptor.Size = New System.Drawing.Size(59, 21)
        Me.lblAddressDescriptor.TabIndex = 0
        Me.lblAddressDescriptor.Text = "Addresses:"
        '
        'lnkAddressValue
        '
        Me.lnkAddressValue.AutoSize = True
        Me.lnkAddressValue.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkAddressValue.Location = New System.Drawing.Point(92, 0)
        Me.lnkAddressValue.Name = "lnkAddressValue"
        Me.lnkAddressValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lnkAddressValue.Size = New System.Drawing.Size(87, 21)
        Me.lnkAddressValue.TabIndex = 1
        Me.lnkAddressValue.TabStop = True
        Me.lnkAddressValue.Text = "[View addresses]"
        '
        'lnkEditAddress
        '
        Me.lnkEditAddress.AutoSize = True
        Me.lnkEditAddress.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditAddress.Location = New System.Drawing.Point(402, 0)
        Me.lnkEditAddress.Name = "lnkEditAddress"
        Me.lnkEditAddress.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblAddress.SetRowSpan(Me.lnkEditAddress, 13)
        Me.lnkEditAddress.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditAddress.TabIndex = 2
        Me.lnkEditAddress.TabStop = True
        Me.lnkEditAddress.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditAddress, "Edit postal addresses")
        '
        'lblAddressMailingDescriptor
        '
        Me.lblAddressMailingDescriptor.AutoSize = True
        Me.lblAddressMailingDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblAddressMailingDescriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblAddressMailingDescriptor.Name = "lblAddressMailingDescriptor"
        Me.lblAddressMailingDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblAddress.SetRowSpan(Me.lblAddressMailingDescriptor, 6)
        Me.lblAddressMailingDescriptor.Size = New System.Drawing.Size(83, 21)
        Me.lblAddressMailingDescriptor.TabIndex = 3
        Me.lblAddressMailingDescriptor.Text = "Mailing address:"
        Me.lblAddressMailingDescriptor.Visible = False
        '
        'lblAddressMailing1Value
        '
        Me.lblAddressMailing1Value.AutoSize = True
        Me.lblAddressMailing1Value.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressMailing1Value.Location = New System.Drawing.Point(92, 21)
        Me.lblAddressMailing1Value.Name = "lblAddressMailing1Value"
        Me.lblAddressMailing1Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblAddressMailing1Value.Size = New System.Drawing.Size(95, 17)
        Me.lblAddressMailing1Value.TabIndex = 4
        Me.lblAddressMailing1Value.Text = "#Mailing Address#"
        Me.lblAddressMailing1Value.UseMnemonic = False
        Me.lblAddressMailing1Value.Visible = False
        '
        'CopyAddressFieldContextMenu
        '
        Me.CopyAddressFieldContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmCopyAddressField, Me.itmCopyAddress})
        Me.CopyAddressFieldContextMenu.Name = "CopyAddressFieldContextMenu"
        Me.CopyAddressFieldContextMenu.Size = New System.Drawing.Size(181, 48)
        '
        'itmCopyAddressField
        '
        Me.itmCopyAddressField.Name = "itmCopyAddressField"
        Me.itmCopyAddressField.Size = New System.Drawing.Size(180, 22)
        Me.itmCopyAddressField.Text = "&Copy Field"
        '
        'itmCopyAddress
        '
        Me.itmCopyAddress.Name = "itmCopyAddress"
        Me.itmCopyAddress.Size = New System.Drawing.Size(180, 22)
        Me.itmCopyAddress.Text = "Copy Entire &Address"
        '
        'lblAddressBillingDescriptor
        '
        Me.lblAddressBillingDescriptor.AutoSize = True
        Me.lblAddressBillingDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblAddressBillingDescriptor.Location = New System.Drawing.Point(3, 107)
        Me.lblAddressBillingDescriptor.Name = "lblAddressBillingDescriptor"
        Me.lblAddressBillingDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblAddress.SetRowSpan(Me.lblAddressBillingDescriptor, 6)
        Me.lblAddressBillingDescriptor.Size = New System.Drawing.Size(77, 21)
        Me.lblAddressBillingDescriptor.TabIndex = 10
        Me.lblAddressBillingDescriptor.Text = "Billing address:"
        Me.lblAddressBillingDescriptor.Visible = False
        '
        'lblAddressBilling1Value
        '
        Me.lblAddressBilling1Value.AutoSize = True
        Me.lblAddressBilling1Value.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressBilling1Value.Location = New System.Drawing.Point(92, 107)
        Me.lblAddressBilling1Value.Name = "lblAddressBilling1Value"
        Me.lblAddressBilling1Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblAddressBilling1Value.Size = New System.Drawing.Size(89, 17)
        Me.lblAddressBilling1Value.TabIndex = 11
        Me.lblAddressBilling1Value.Text = "#Billing Address#"
        Me.lblAddressBilling1Value.UseMnemonic = False
        Me.lblAddressBilling1Value.Visible = False
        '
        'lblAddressMailing2Value
        '
        Me.lblAddressMailing2Value.AutoSize = True
        Me.lblAddressMailing2Value.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressMailing2Value.Location = New System.Drawing.Point(92, 38)
        Me.lblAddressMailing2Value.Name = "lblAddressMailing2Value"
        Me.lblAddressMailing2Value.Size = New System.Drawing.Size(104, 13)
        Me.lblAddressMailing2Value.TabIndex = 5
        Me.lblAddressMailing2Value.Text = "#Mailing Address 2#"
        Me.lblAddressMailing2Value.UseMnemonic = False
        Me.lblAddressMailing2Value.Visible = False
        '
        'lblAddressMailingCityValue
        '
        Me.lblAddressMailingCityValue.AutoSize = True
        Me.lblAddressMailingCityValue.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressMailingCityValue.Location = New System.Drawing.Point(92, 51)
        Me.lblAddressMailingCityValue.Name = "lblAddressMailingCityValue"
        Me.lblAddressMailingCityValue.Size = New System.Drawing.Size(115, 13)
        Me.lblAddressMailingCityValue.TabIndex = 6
        Me.lblAddressMailingCityValue.Text = "#Mailing Address City#"
        Me.lblAddressMailingCityValue.UseMnemonic = False
        Me.lblAddressMailingCityValue.Visible = False
        '
        'lblAddressMailingRegionValue
        '
        Me.lblAddressMailingRegionValue.AutoSize = True
        Me.lblAddressMailingRegionValue.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressMailingRegionValue.Location = New System.Drawing.Point(92, 64)
        Me.lblAddressMailingRegionValue.Name = "lblAddressMailingRegionValue"
        Me.lblAddressMailingRegionValue.Size = New System.Drawing.Size(132, 13)
        Me.lblAddressMailingRegionValue.TabIndex = 7
        Me.lblAddressMailingRegionValue.Text = "#Mailing Address Region#"
        Me.lblAddressMailingRegionValue.UseMnemonic = False
        Me.lblAddressMailingRegionValue.Visible = False
        '
        'lblAddressMailingPostalValue
        '
        Me.lblAddressMailingPostalValue.AutoSize = True
        Me.lblAddressMailingPostalValue.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressMailingPostalValue.Location = New System.Drawing.Point(92, 77)
        Me.lblAddressMailingPostalValue.Name = "lblAddressMailingPostalValue"
        Me.lblAddressMailingPostalValue.Size = New System.Drawing.Size(127, 13)
        Me.lblAddressMailingPostalValue.TabIndex = 8
        Me.lblAddressMailingPostalValue.Text = "#Mailing Address Postal#"
        Me.lblAddressMailingPostalValue.UseMnemonic = False
        Me.lblAddressMailingPostalValue.Visible = False
        '
        'lblAddressMailingCountryValue
        '
        Me.lblAddressMailingCountryValue.AutoSize = True
        Me.lblAddressMailingCountryValue.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressMailingCountryValue.Location = New System.Drawing.Point(92, 90)
        Me.lblAddressMailingCountryValue.Name = "lblAddressMailingCountryValue"
        Me.lblAddressMailingCountryValue.Padding = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.lblAddressMailingCountryValue.Size = New System.Drawing.Size(134, 17)
        Me.lblAddressMailingCountryValue.TabIndex = 9
        Me.lblAddressMailingCountryValue.Text = "#Mailing Address Country#"
        Me.lblAddressMailingCountryValue.UseMnemonic = False
        Me.lblAddressMailingCountryValue.Visible = False
        '
        'lblAddressBilling2Value
        '
        Me.lblAddressBilling2Value.AutoSize = True
        Me.lblAddressBilling2Value.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressBilling2Value.Location = New System.Drawing.Point(92, 124)
        Me.lblAddressBilling2Value.Name = "lblAddressBilling2Value"
        Me.lblAddressBilling2Value.Size = New System.Drawing.Size(98, 13)
        Me.lblAddressBilling2Value.TabIndex = 12
        Me.lblAddressBilling2Value.Text = "#Billing Address 2#"
        Me.lblAddressBilling2Value.UseMnemonic = False
        Me.lblAddressBilling2Value.Visible = False
        '
        'lblAddressBillingCityValue
        '
        Me.lblAddressBillingCityValue.AutoSize = True
        Me.lblAddressBillingCityValue.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressBillingCityValue.Location = New System.Drawing.Point(92, 137)
        Me.lblAddressBillingCityValue.Name = "lblAddressBillingCityValue"
        Me.lblAddressBillingCityValue.Size = New System.Drawing.Size(109, 13)
        Me.lblAddressBillingCityValue.TabIndex = 13
        Me.lblAddressBillingCityValue.Text = "#Billing Address City#"
        Me.lblAddressBillingCityValue.UseMnemonic = False
        Me.lblAddressBillingCityValue.Visible = False
        '
        'lblAddressBillingRegionValue
        '
        Me.lblAddressBillingRegionValue.AutoSize = True
        Me.lblAddressBillingRegionValue.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressBillingRegionValue.Location = New System.Drawing.Point(92, 150)
        Me.lblAddressBillingRegionValue.Name = "lblAddressBillingRegionValue"
        Me.lblAddressBillingRegionValue.Size = New System.Drawing.Size(126, 13)
        Me.lblAddressBillingRegionValue.TabIndex = 14
        Me.lblAddressBillingRegionValue.Text = "#Billing Address Region#"
        Me.lblAddressBillingRegionValue.UseMnemonic = False
        Me.lblAddressBillingRegionValue.Visible = False
        '
        'lblAddressBillingPostalValue
        '
        Me.lblAddressBillingPostalValue.AutoSize = True
        Me.lblAddressBillingPostalValue.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressBillingPostalValue.Location = New System.Drawing.Point(92, 163)
        Me.lblAddressBillingPostalValue.Name = "lblAddressBillingPostalValue"
        Me.lblAddressBillingPostalValue.Size = New System.Drawing.Size(121, 13)
        Me.lblAddressBillingPostalValue.TabIndex = 15
        Me.lblAddressBillingPostalValue.Text = "#Billing Address Postal#"
        Me.lblAddressBillingPostalValue.UseMnemonic = False
        Me.lblAddressBillingPostalValue.Visible = False
        '
        'lblAddressBillingCountryValue
        '
        Me.lblAddressBillingCountryValue.AutoSize = True
        Me.lblAddressBillingCountryValue.ContextMenuStrip = Me.CopyAddressFieldContextMenu
        Me.lblAddressBillingCountryValue.Location = New System.Drawing.Point(92, 176)
        Me.lblAddressBillingCountryValue.Name = "lblAddressBillingCountryValue"
        Me.lblAddressBillingCountryValue.Padding = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.lblAddressBillingCountryValue.Size = New System.Drawing.Size(128, 17)
        Me.lblAddressBillingCountryValue.TabIndex = 16
        Me.lblAddressBillingCountryValue.Text = "#Billing Address Country#"
        Me.lblAddressBillingCountryValue.UseMnemonic = False
        Me.lblAddressBillingCountryValue.Visible = False
        '
        'pnlSpacerCreditCard
        '
        Me.pnlSpacerCreditCard.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pnlSpacerCreditCard.Location = New System.Drawing.Point(30, 653)
        Me.pnlSpacerCreditCard.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerCreditCard.Name = "pnlSpacerCreditCard"
        Me.pnlSpacerCreditCard.Size = New System.Drawing.Size(294, 1)
        Me.pnlSpacerCreditCard.TabIndex = 9
        '
        'tblCreditCard
        '
        Me.tblCreditCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblCreditCard.AutoSize = True
        Me.tblCreditCard.ColumnCount = 6
        Me.tblCreditCard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblCreditCard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblCreditCard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblCreditCard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblCreditCard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCreditCard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCardDescriptor, 0, 0)
        Me.tblCreditCard.Controls.Add(Me.lnkEditCreditCard, 5, 0)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard1Descriptor, 0, 1)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard2Descriptor, 0, 2)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard3Descriptor, 0, 3)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard1NumberValue, 2, 1)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard2NumberValue, 2, 2)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard3NumberValue, 2, 3)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard1ChvValue, 3, 1)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard2ChvValue, 3, 2)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard3ChvValue, 3, 3)
        Me.tblCreditCard.Controls.Add(Me.lnkCreditCardValue, 1, 0)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard1TypeValue, 1, 1)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard2TypeValue, 1, 2)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard3TypeValue, 1, 3)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard1ExpiryValue, 4, 1)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard2ExpiryValue, 4, 2)
        Me.tblCreditCard.Controls.Add(Me.lblCreditCard3ExpiryValue, 4, 3)
        Me.tblCreditCard.Location = New System.Drawing.Point(30, 667)
        Me.tblCreditCard.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblCreditCard.Name = "tblCreditCard"
        Me.tblCreditCard.RowCount = 4
        Me.tblCreditCard.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCreditCard.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCreditCard.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCreditCard.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCreditCard.Size = New System.Drawing.Size(436, 84)
        Me.tblCreditCard.TabIndex = 10
        '
        'lblCreditCardDescriptor
        '
        Me.lblCreditCardDescriptor.AutoSize = True
        Me.lblCreditCardDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCreditCardDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblCreditCardDescriptor.Name = "lblCreditCardDescriptor"
        Me.lblCreditCardDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCardDescriptor.Size = New System.Drawing.Size(66, 21)
        Me.lblCreditCardDescriptor.TabIndex = 0
        Me.lblCreditCardDescriptor.Text = "Credit cards:"
        '
        'lnkEditCreditCard
        '
        Me.lnkEditCreditCard.AutoSize = True
        Me.lnkEditCreditCard.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditCreditCard.Location = New System.Drawing.Point(402, 0)
        Me.lnkEditCreditCard.Name = "lnkEditCreditCard"
        Me.lnkEditCreditCard.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblCreditCard.SetRowSpan(Me.lnkEditCreditCard, 4)
        Me.lnkEditCreditCard.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditCreditCard.TabIndex = 2
        Me.lnkEditCreditCard.TabStop = True
        Me.lnkEditCreditCard.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditCreditCard, "Edit credit cards")
        '
        'lblCreditCard1Descriptor
        '
        Me.lblCreditCard1Descriptor.AutoSize = True
        Me.lblCreditCard1Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCreditCard1Descriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblCreditCard1Descriptor.Name = "lblCreditCard1Descriptor"
        Me.lblCreditCard1Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard1Descriptor.Size = New System.Drawing.Size(71, 21)
        Me.lblCreditCard1Descriptor.TabIndex = 3
        Me.lblCreditCard1Descriptor.Text = "Credit Card 1:"
        Me.lblCreditCard1Descriptor.Visible = False
        '
        'lblCreditCard2Descriptor
        '
        Me.lblCreditCard2Descriptor.AutoSize = True
        Me.lblCreditCard2Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCreditCard2Descriptor.Location = New System.Drawing.Point(3, 42)
        Me.lblCreditCard2Descriptor.Name = "lblCreditCard2Descriptor"
        Me.lblCreditCard2Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard2Descriptor.Size = New System.Drawing.Size(71, 21)
        Me.lblCreditCard2Descriptor.TabIndex = 8
        Me.lblCreditCard2Descriptor.Text = "Credit Card 2:"
        Me.lblCreditCard2Descriptor.Visible = False
        '
        'lblCreditCard3Descriptor
        '
        Me.lblCreditCard3Descriptor.AutoSize = True
        Me.lblCreditCard3Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCreditCard3Descriptor.Location = New System.Drawing.Point(3, 63)
        Me.lblCreditCard3Descriptor.Name = "lblCreditCard3Descriptor"
        Me.lblCreditCard3Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard3Descriptor.Size = New System.Drawing.Size(71, 21)
        Me.lblCreditCard3Descriptor.TabIndex = 13
        Me.lblCreditCard3Descriptor.Text = "Credit Card 3:"
        Me.lblCreditCard3Descriptor.Visible = False
        '
        'lblCreditCard1NumberValue
        '
        Me.lblCreditCard1NumberValue.AutoSize = True
        Me.lblCreditCard1NumberValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard1NumberValue.Location = New System.Drawing.Point(180, 21)
        Me.lblCreditCard1NumberValue.Name = "lblCreditCard1NumberValue"
        Me.lblCreditCard1NumberValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard1NumberValue.Size = New System.Drawing.Size(82, 21)
        Me.lblCreditCard1NumberValue.TabIndex = 5
        Me.lblCreditCard1NumberValue.Text = "#Credit Card 1#"
        Me.lblCreditCard1NumberValue.UseMnemonic = False
        Me.lblCreditCard1NumberValue.Visible = False
        '
        'lblCreditCard2NumberValue
        '
        Me.lblCreditCard2NumberValue.AutoSize = True
        Me.lblCreditCard2NumberValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard2NumberValue.Location = New System.Drawing.Point(180, 42)
        Me.lblCreditCard2NumberValue.Name = "lblCreditCard2NumberValue"
        Me.lblCreditCard2NumberValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard2NumberValue.Size = New System.Drawing.Size(82, 21)
        Me.lblCreditCard2NumberValue.TabIndex = 10
        Me.lblCreditCard2NumberValue.Text = "#Credit Card 2#"
        Me.lblCreditCard2NumberValue.UseMnemonic = False
        Me.lblCreditCard2NumberValue.Visible = False
        '
        'lblCreditCard3NumberValue
        '
        Me.lblCreditCard3NumberValue.AutoSize = True
        Me.lblCreditCard3NumberValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard3NumberValue.Location = New System.Drawing.Point(180, 63)
        Me.lblCreditCard3NumberValue.Name = "lblCreditCard3NumberValue"
        Me.lblCreditCard3NumberValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard3NumberValue.Size = New System.Drawing.Size(82, 21)
        Me.lblCreditCard3NumberValue.TabIndex = 15
        Me.lblCreditCard3NumberValue.Text = "#Credit Card 3#"
        Me.lblCreditCard3NumberValue.UseMnemonic = False
        Me.lblCreditCard3NumberValue.Visible = False
        '
        'lblCreditCard1ChvValue
        '
        Me.lblCreditCard1ChvValue.AutoSize = True
        Me.lblCreditCard1ChvValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard1ChvValue.Location = New System.Drawing.Point(268, 21)
        Me.lblCreditCard1ChvValue.Name = "lblCreditCard1ChvValue"
        Me.lblCreditCard1ChvValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard1ChvValue.Size = New System.Drawing.Size(52, 21)
        Me.lblCreditCard1ChvValue.TabIndex = 6
        Me.lblCreditCard1ChvValue.Text = "#CHV 1#"
        Me.lblCreditCard1ChvValue.UseMnemonic = False
        Me.lblCreditCard1ChvValue.Visible = False
        '
        'lblCreditCard2ChvValue
        '
        Me.lblCreditCard2ChvValue.AutoSize = True
        Me.lblCreditCard2ChvValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard2ChvValue.Location = New System.Drawing.Point(268, 42)
        Me.lblCreditCard2ChvValue.Name = "lblCreditCard2ChvValue"
        Me.lblCreditCard2ChvValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard2ChvValue.Size = New System.Drawing.Size(52, 21)
        Me.lblCreditCard2ChvValue.TabIndex = 11
        Me.lblCreditCard2ChvValue.Text = "#CHV 2#"
        Me.lblCreditCard2ChvValue.UseMnemonic = False
        Me.lblCreditCard2ChvValue.Visible = False
        '
        'lblCreditCard3ChvValue
        '
        Me.lblCreditCard3ChvValue.AutoSize = True
        Me.lblCreditCard3ChvValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard3ChvValue.Location = New System.Drawing.Point(268, 63)
        Me.lblCreditCard3ChvValue.Name = "lblCreditCard3ChvValue"
        Me.lblCreditCard3ChvValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard3ChvValue.Size = New System.Drawing.Size(52, 21)
        Me.lblCreditCard3ChvValue.TabIndex = 16
        Me.lblCreditCard3ChvValue.Text = "#CHV 3#"
        Me.lblCreditCard3ChvValue.UseMnemonic = False
        Me.lblCreditCard3ChvValue.Visible = False
        '
        'lnkCreditCardValue
        '
        Me.lnkCreditCardValue.AutoSize = True
        Me.lnkCreditCardValue.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkCreditCardValue.Location = New System.Drawing.Point(80, 0)
        Me.lnkCreditCardValue.Name = "lnkCreditCardValue"
        Me.lnkCreditCardValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lnkCreditCardValue.Size = New System.Drawing.Size(94, 21)
        Me.lnkCreditCardValue.TabIndex = 1
        Me.lnkCreditCardValue.TabStop = True
        Me.lnkCreditCardValue.Text = "[View credit cards]"
        '
        'lblCreditCard1TypeValue
        '
        Me.lblCreditCard1TypeValue.AutoSize = True
        Me.lblCreditCard1TypeValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard1TypeValue.Location = New System.Drawing.Point(80, 21)
        Me.lblCreditCard1TypeValue.Name = "lblCreditCard1TypeValue"
        Me.lblCreditCard1TypeValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard1TypeValue.Size = New System.Drawing.Size(54, 21)
        Me.lblCreditCard1TypeValue.TabIndex = 4
        Me.lblCreditCard1TypeValue.Text = "#Type 1#"
        Me.lblCreditCard1TypeValue.UseMnemonic = False
        Me.lblCreditCard1TypeValue.Visible = False
        '
        'lblCreditCard2TypeValue
        '
        Me.lblCreditCard2TypeValue.AutoSize = True
        Me.lblCreditCard2TypeValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard2TypeValue.Location = New System.Drawing.Point(80, 42)
        Me.lblCreditCard2TypeValue.Name = "lblCreditCard2TypeValue"
        Me.lblCreditCard2TypeValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard2TypeValue.Size = New System.Drawing.Size(54, 21)
        Me.lblCreditCard2TypeValue.TabIndex = 9
        Me.lblCreditCard2TypeValue.Text = "#Type 2#"
        Me.lblCreditCard2TypeValue.UseMnemonic = False
        Me.lblCreditCard2TypeValue.Visible = False
        '
        'lblCreditCard3TypeValue
        '
        Me.lblCreditCard3TypeValue.AutoSize = True
        Me.lblCreditCard3TypeValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard3TypeValue.Location = New System.Drawing.Point(80, 63)
        Me.lblCreditCard3TypeValue.Name = "lblCreditCard3TypeValue"
        Me.lblCreditCard3TypeValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard3TypeValue.Size = New System.Drawing.Size(54, 21)
        Me.lblCreditCard3TypeValue.TabIndex = 14
        Me.lblCreditCard3TypeValue.Text = "#Type 3#"
        Me.lblCreditCard3TypeValue.UseMnemonic = False
        Me.lblCreditCard3TypeValue.Visible = False
        '
        'lblCreditCard1ExpiryValue
        '
        Me.lblCreditCard1ExpiryValue.AutoSize = True
        Me.lblCreditCard1ExpiryValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard1ExpiryValue.Location = New System.Drawing.Point(326, 21)
        Me.lblCreditCard1ExpiryValue.Name = "lblCreditCard1ExpiryValue"
        Me.lblCreditCard1ExpiryValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard1ExpiryValue.Size = New System.Drawing.Size(58, 21)
        Me.lblCreditCard1ExpiryValue.TabIndex = 7
        Me.lblCreditCard1ExpiryValue.Text = "#Expiry 1#"
        Me.lblCreditCard1ExpiryValue.UseMnemonic = False
        Me.lblCreditCard1ExpiryValue.Visible = False
        '
        'lblCreditCard2ExpiryValue
        '
        Me.lblCreditCard2ExpiryValue.AutoSize = True
        Me.lblCreditCard2ExpiryValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard2ExpiryValue.Location = New System.Drawing.Point(326, 42)
        Me.lblCreditCard2ExpiryValue.Name = "lblCreditCard2ExpiryValue"
        Me.lblCreditCard2ExpiryValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard2ExpiryValue.Size = New System.Drawing.Size(58, 21)
        Me.lblCreditCard2ExpiryValue.TabIndex = 12
        Me.lblCreditCard2ExpiryValue.Text = "#Expiry 2#"
        Me.lblCreditCard2ExpiryValue.UseMnemonic = False
        Me.lblCreditCard2ExpiryValue.Visible = False
        '
        'lblCreditCard3ExpiryValue
        '
        Me.lblCreditCard3ExpiryValue.AutoSize = True
        Me.lblCreditCard3ExpiryValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCreditCard3ExpiryValue.Location = New System.Drawing.Point(326, 63)
        Me.lblCreditCard3ExpiryValue.Name = "lblCreditCard3ExpiryValue"
        Me.lblCreditCard3ExpiryValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCreditCard3ExpiryValue.Size = New System.Drawing.Size(58, 21)
        Me.lblCreditCard3ExpiryValue.TabIndex = 17
        Me.lblCreditCard3ExpiryValue.Text = "#Expiry 3#"
        Me.lblCreditCard3ExpiryValue.UseMnemonic = False
        Me.lblCreditCard3ExpiryValue.Visible = False
        '
        'pnlSpacerCustom
        '
        Me.pnlSpacerCustom.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pnlSpacerCustom.Location = New System.Drawing.Point(30, 764)
        Me.pnlSpacerCustom.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerCustom.Name = "pnlSpacerCustom"
        Me.pnlSpacerCustom.Size = New System.Drawing.Size(294, 1)
        Me.pnlSpacerCustom.TabIndex = 11
        '
        'tblCustom
        '
        Me.tblCustom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblCustom.AutoSize = True
        Me.tblCustom.ColumnCount = 3
        Me.tblCustom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblCustom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCustom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblCustom.Controls.Add(Me.lnkEditCustom, 2, 0)
        Me.tblCustom.Controls.Add(Me.lblCustom1Descriptor, 0, 0)
        Me.tblCustom.Controls.Add(Me.lblCustom1Value, 1, 0)
        Me.tblCustom.Controls.Add(Me.lblCustom2Descriptor, 0, 1)
        Me.tblCustom.Controls.Add(Me.lblCustom2Value, 1, 1)
        Me.tblCustom.Controls.Add(Me.lblCustom3Descriptor, 0, 2)
        Me.tblCustom.Controls.Add(Me.lblCustom3Value, 1, 2)
        Me.tblCustom.Controls.Add(Me.lblCustom4Descriptor, 0, 3)
        Me.tblCustom.Controls.Add(Me.lblNotesValue, 1, 4)
        Me.tblCustom.Controls.Add(Me.lblNotesDescriptor, 0, 4)
        Me.tblCustom.Controls.Add(Me.lblCustom4Value, 1, 3)
        Me.tblCustom.Location = New System.Drawing.Point(30, 778)
        Me.tblCustom.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblCustom.Name = "tblCustom"
        Me.tblCustom.RowCount = 5
        Me.tblCustom.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCustom.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCustom.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCustom.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCustom.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCustom.Size = New System.Drawing.Size(436, 105)
        Me.tblCustom.TabIndex = 12
        '
        'lnkEditCustom
        '
        Me.lnkEditCustom.AutoSize = True
        Me.lnkEditCustom.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditCustom.Location = New System.Drawing.Point(402, 0)
        Me.lnkEditCustom.Name = "lnkEditCustom"
        Me.lnkEditCustom.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tblCustom.SetRowSpan(Me.lnkEditCustom, 5)
        Me.lnkEditCustom.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditCustom.TabIndex = 2
        Me.lnkEditCustom.TabStop = True
        Me.lnkEditCustom.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditCustom, "Edit custom fields and notes")
        '
        'lblCustom1Descriptor
        '
        Me.lblCustom1Descriptor.AutoSize = True
        Me.lblCustom1Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCustom1Descriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblCustom1Descriptor.Name = "lblCustom1Descriptor"
        Me.lblCustom1Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCustom1Descriptor.Size = New System.Drawing.Size(54, 21)
        Me.lblCustom1Descriptor.TabIndex = 0
        Me.lblCustom1Descriptor.Text = "Custom 1:"
        Me.lblCustom1Descriptor.UseMnemonic = False
        '
        'lblCustom1Value
        '
        Me.lblCustom1Value.AutoSize = True
        Me.lblCustom1Value.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCustom1Value.Location = New System.Drawing.Point(63, 0)
        Me.lblCustom1Value.Name = "lblCustom1Value"
        Me.lblCustom1Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCustom1Value.Size = New System.Drawing.Size(62, 21)
        Me.lblCustom1Value.TabIndex = 1
        Me.lblCustom1Value.Text = "#Custom1#"
        Me.lblCustom1Value.UseMnemonic = False
        '
        'lblCustom2Descriptor
        '
        Me.lblCustom2Descriptor.AutoSize = True
        Me.lblCustom2Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCustom2Descriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblCustom2Descriptor.Name = "lblCustom2Descriptor"
        Me.lblCustom2Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCustom2Descriptor.Size = New System.Drawing.Size(54, 21)
        Me.lblCustom2Descriptor.TabIndex = 3
        Me.lblCustom2Descriptor.Text = "Custom 2:"
        Me.lblCustom2Descriptor.UseMnemonic = False
        '
        'lblCustom2Value
        '
        Me.lblCustom2Value.AutoSize = True
        Me.lblCustom2Value.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCustom2Value.Location = New System.Drawing.Point(63, 21)
        Me.lblCustom2Value.Name = "lblCustom2Value"
        Me.lblCustom2Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCustom2Value.Size = New System.Drawing.Size(62, 21)
        Me.lblCustom2Value.TabIndex = 4
        Me.lblCustom2Value.Text = "#Custom2#"
        Me.lblCustom2Value.UseMnemonic = False
        '
        'lblCustom3Descriptor
        '
        Me.lblCustom3Descriptor.AutoSize = True
        Me.lblCustom3Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCustom3Descriptor.Location = New System.Drawing.Point(3, 42)
        Me.lblCustom3Descriptor.Name = "lblCustom3Descriptor"
        Me.lblCustom3Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCustom3Descriptor.Size = New System.Drawing.Size(54, 21)
        Me.lblCustom3Descriptor.TabIndex = 5
        Me.lblCustom3Descriptor.Text = "Custom 3:"
        Me.lblCustom3Descriptor.UseMnemonic = False
        '
        'lblCustom3Value
        '
        Me.lblCustom3Value.AutoSize = True
        Me.lblCustom3Value.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCustom3Value.Location = New System.Drawing.Point(63, 42)
        Me.lblCustom3Value.Name = "lblCustom3Value"
        Me.lblCustom3Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCustom3Value.Size = New System.Drawing.Size(62, 21)
        Me.lblCustom3Value.TabIndex = 6
        Me.lblCustom3Value.Text = "#Custom3#"
        Me.lblCustom3Value.UseMnemonic = False
        '
        'lblCustom4Descriptor
        '
        Me.lblCustom4Descriptor.AutoSize = True
        Me.lblCustom4Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCustom4Descriptor.Location = New System.Drawing.Point(3, 63)
        Me.lblCustom4Descriptor.Name = "lblCustom4Descriptor"
        Me.lblCustom4Descriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCustom4Descriptor.Size = New System.Drawing.Size(54, 21)
        Me.lblCustom4Descriptor.TabIndex = 7
        Me.lblCustom4Descriptor.Text = "Custom 4:"
        Me.lblCustom4Descriptor.UseMnemonic = False
        '
        'lblNotesValue
        '
        Me.lblNotesValue.AutoSize = True
        Me.lblNotesValue.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblNotesValue.Location = New System.Drawing.Point(63, 84)
        Me.lblNotesValue.Name = "lblNotesValue"
        Me.lblNotesValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblNotesValue.Size = New System.Drawing.Size(49, 21)
        Me.lblNotesValue.TabIndex = 10
        Me.lblNotesValue.Text = "#Notes#"
        Me.lblNotesValue.UseMnemonic = False
        '
        'lblNotesDescriptor
        '
        Me.lblNotesDescriptor.AutoSize = True
        Me.lblNotesDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblNotesDescriptor.Location = New System.Drawing.Point(3, 84)
        Me.lblNotesDescriptor.Name = "lblNotesDescriptor"
        Me.lblNotesDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblNotesDescriptor.Size = New System.Drawing.Size(38, 21)
        Me.lblNotesDescriptor.TabIndex = 9
        Me.lblNotesDescriptor.Text = "Notes:"
        '
        'lblCustom4Value
        '
        Me.lblCustom4Value.AutoSize = True
        Me.lblCustom4Value.ContextMenuStrip = Me.CopyFieldContextMenu
        Me.lblCustom4Value.Location = New System.Drawing.Point(63, 63)
        Me.lblCustom4Value.Name = "lblCustom4Value"
        Me.lblCustom4Value.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblCustom4Value.Size = New System.Drawing.Size(62, 21)
        Me.lblCustom4Value.TabIndex = 8
        Me.lblCustom4Value.Text = "#Custom4#"
        Me.lblCustom4Value.UseMnemonic = False
        '
        'pnlSpacerSecurity
        '
        Me.pnlSpacerSecurity.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pnlSpacerSecurity.Location = New System.Drawing.Point(30, 896)
        Me.pnlSpacerSecurity.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerSecurity.Name = "pnlSpacerSecurity"
        Me.pnlSpacerSecurity.Size = New System.Drawing.Size(294, 1)
        Me.pnlSpacerSecurity.TabIndex = 13
        '
        'tblSecurity
        '
        Me.tblSecurity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblSecurity.AutoSize = True
        Me.tblSecurity.ColumnCount = 3
        Me.tblSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblSecurity.Controls.Add(Me.lblDateModifiedDescriptor, 0, 1)
        Me.tblSecurity.Controls.Add(Me.lblSharingDescriptor, 0, 0)
        Me.tblSecurity.Controls.Add(Me.lblSharingValue, 1, 0)
        Me.tblSecurity.Controls.Add(Me.lnkEditSharing, 2, 0)
        Me.tblSecurity.Controls.Add(Me.lblDateModifiedValue, 1, 1)
        Me.tblSecurity.Location = New System.Drawing.Point(30, 910)
        Me.tblSecurity.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblSecurity.Name = "tblSecurity"
        Me.tblSecurity.RowCount = 2
        Me.tblSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblSecurity.Size = New System.Drawing.Size(436, 42)
        Me.tblSecurity.TabIndex = 14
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
        Me.lblSharingDescriptor.TabIndex = 0
        Me.lblSharingDescriptor.Text = "Shared with:"
        '
        'lblSharingValue
        '
        Me.lblSharingValue.AutoSize = True
        Me.lblSharingValue.Location = New System.Drawing.Point(75, 0)
        Me.lblSharingValue.Name = "lblSharingValue"
        Me.lblSharingValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblSharingValue.Size = New System.Drawing.Size(41, 21)
        Me.lblSharingValue.TabIndex = 1
        Me.lblSharingValue.Text = "#ACL#"
        Me.lblSharingValue.UseMnemonic = False
        '
        'lnkEditSharing
        '
        Me.lnkEditSharing.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkEditSharing.AutoSize = True
        Me.lnkEditSharing.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkEditSharing.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkEditSharing.Location = New System.Drawing.Point(402, 0)
        Me.lnkEditSharing.Name = "lnkEditSharing"
        Me.lnkEditSharing.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lnkEditSharing.Size = New System.Drawing.Size(31, 21)
        Me.lnkEditSharing.TabIndex = 2
        Me.lnkEditSharing.TabStop = True
        Me.lnkEditSharing.Text = "[Edit]"
        Me.ToolTip.SetToolTip(Me.lnkEditSharing, "Share or stop sharing this identity with other users")
        Me.lnkEditSharing.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'lblDateModifiedValue
        '
        Me.lblDateModifiedValue.AutoSize = True
        Me.lblDateModifiedValue.Location = New System.Drawing.Point(75, 21)
        Me.lblDateModifiedValue.Name = "lblDateModifiedValue"
        Me.lblDateModifiedValue.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblDateModifiedValue.Size = New System.Drawing.Size(84, 21)
        Me.lblDateModifiedValue.TabIndex = 4
        Me.lblDateModifiedValue.Text = "#DateModified#"
        Me.lblDateModifiedValue.UseMnemonic = False
        '
        'pnlIdentityDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "pnlIdentityDetail"
        Me.Size = New System.Drawing.Size(503, 837)
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblIdentity.ResumeLayout(False)
        Me.tblIdentity.PerformLayout()
        Me.CopyFieldContextMenu.ResumeLayout(False)
        Me.tblTelephone.ResumeLayout(False)
        Me.tblTelephone.PerformLayout()
        Me.tblEmail.ResumeLayout(False)
        Me.tblEmail.PerformLayout()
        Me.tblAddress.ResumeLayout(False)
        Me.tblAddress.PerformLayout()
        Me.CopyAddressFieldContextMenu.ResumeLayout(False)
        Me.tblCreditCard.ResumeLayout(False)
        Me.tblCreditCard.PerformLayout()
        Me.tblCustom.ResumeLayout(False)
        Me.tblCustom.PerformLayout()
        Me.tblSecurity.ResumeLayout(False)
        Me.tblSecurity.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
