Partial Class frmIdentityProperties
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIdentityProperties))
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.tabPersonal = New System.Windows.Forms.TabPage
        Me.comGender = New System.Windows.Forms.ComboBox
        Me.lblGender = New System.Windows.Forms.Label
        Me.dateBirthdate = New System.Windows.Forms.DateTimePicker
        Me.lblBirthdate = New System.Windows.Forms.Label
        Me.grpName = New System.Windows.Forms.GroupBox
        Me.comDisplayName = New System.Windows.Forms.ComboBox
        Me.lblDisplayName = New System.Windows.Forms.Label
        Me.comNameSuffix = New System.Windows.Forms.ComboBox
        Me.txtNameLast = New System.Windows.Forms.TextBox
        Me.txtNameMiddle = New System.Windows.Forms.TextBox
        Me.comNameTitle = New System.Windows.Forms.ComboBox
        Me.txtNameFirst = New System.Windows.Forms.TextBox
        Me.lblNameSuffix = New System.Windows.Forms.Label
        Me.lblNameTitle = New System.Windows.Forms.Label
        Me.lblNameLast = New System.Windows.Forms.Label
        Me.lblNameMiddle = New System.Windows.Forms.Label
        Me.lblNameFirst = New System.Windows.Forms.Label
        Me.txtTaxId = New System.Windows.Forms.TextBox
        Me.txtCompanyName = New System.Windows.Forms.TextBox
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.lblTaxId = New System.Windows.Forms.Label
        Me.tabContacts = New System.Windows.Forms.TabPage
        Me.grpEmail = New System.Windows.Forms.GroupBox
        Me.rbEmailNoDefault = New System.Windows.Forms.RadioButton
        Me.rbEmail1 = New System.Windows.Forms.RadioButton
        Me.txtEmail3 = New System.Windows.Forms.TextBox
        Me.txtEmail2 = New System.Windows.Forms.TextBox
        Me.txtEmail1 = New System.Windows.Forms.TextBox
        Me.rbEmail3 = New System.Windows.Forms.RadioButton
        Me.rbEmail2 = New System.Windows.Forms.RadioButton
        Me.grpTelephone = New System.Windows.Forms.GroupBox
        Me.lnkChangeCallingCode = New System.Windows.Forms.LinkLabel
        Me.rbTelephoneNoDefault = New System.Windows.Forms.RadioButton
        Me.lblTelephonePagerCountryCode = New System.Windows.Forms.Label
        Me.lblTelephoneFaxCountryCode = New System.Windows.Forms.Label
        Me.lblTelephoneMobileCountryCode = New System.Windows.Forms.Label
        Me.lblTelephoneWorkCountryCode = New System.Windows.Forms.Label
        Me.lblTelephoneHomeCountryCode = New System.Windows.Forms.Label
        Me.rbTelephoneHome = New System.Windows.Forms.RadioButton
        Me.txtTelephonePagerExt = New System.Windows.Forms.TextBox
        Me.lblTelephonePagerExt = New System.Windows.Forms.Label
        Me.txtTelephoneFaxExt = New System.Windows.Forms.TextBox
        Me.lblTelephoneFaxExt = New System.Windows.Forms.Label
        Me.txtTelephoneMobileExt = New System.Windows.Forms.TextBox
        Me.lblTelephoneMobileExt = New System.Windows.Forms.Label
        Me.txtTelephoneWorkExt = New System.Windows.Forms.TextBox
        Me.lblTelephoneWorkExt = New System.Windows.Forms.Label
        Me.txtTelephoneHomeExt = New System.Windows.Forms.TextBox
        Me.lblTelephoneHomeExt = New System.Windows.Forms.Label
        Me.txtTelephonePager = New System.Windows.Forms.MaskedTextBox
        Me.txtTelephoneFax = New System.Windows.Forms.MaskedTextBox
        Me.txtTelephoneMobile = New System.Windows.Forms.MaskedTextBox
        Me.txtTelephoneWork = New System.Windows.Forms.MaskedTextBox
        Me.txtTelephoneHome = New System.Windows.Forms.MaskedTextBox
        Me.rbTelephonePager = New System.Windows.Forms.RadioButton
        Me.rbTelephoneFax = New System.Windows.Forms.RadioButton
        Me.rbTelephoneMobile = New System.Windows.Forms.RadioButton
        Me.rbTelephoneWork = New System.Windows.Forms.RadioButton
        Me.tabAddresses = New System.Windows.Forms.TabPage
        Me.lnkChangeLocalizationSettings = New System.Windows.Forms.LinkLabel
        Me.grpAddressMailing = New System.Windows.Forms.GroupBox
        Me.comAddressMailingCountry = New System.Windows.Forms.ComboBox
        Me.lblAddressMailingCountry = New System.Windows.Forms.Label
        Me.txtAddressMailingPostal = New System.Windows.Forms.MaskedTextBox
        Me.lblAddressMailingPostal = New System.Windows.Forms.Label
        Me.comAddressMailingState = New System.Windows.Forms.ComboBox
        Me.lblAddressMailingState = New System.Windows.Forms.Label
        Me.txtAddressMailingCity = New System.Windows.Forms.TextBox
        Me.lblAddressMailingCity = New System.Windows.Forms.Label
        Me.txtAddressMailingAddress2 = New System.Windows.Forms.TextBox
        Me.txtAddressMailingAddress1 = New System.Windows.Forms.TextBox
        Me.lblAddressMailingAddress = New System.Windows.Forms.Label
        Me.grpAddressBilling = New System.Windows.Forms.GroupBox
        Me.chkSynchronizeAddresses = New System.Windows.Forms.CheckBox
        Me.comAddressBillingCountry = New System.Windows.Forms.ComboBox
        Me.lblAddressBillingCountry = New System.Windows.Forms.Label
        Me.txtAddressBillingPostal = New System.Windows.Forms.MaskedTextBox
        Me.lblAddressBillingPostal = New System.Windows.Forms.Label
        Me.comAddressBillingState = New System.Windows.Forms.ComboBox
        Me.lblAddressBillingState = New System.Windows.Forms.Label
        Me.txtAddressBillingCity = New System.Windows.Forms.TextBox
        Me.lblAddressBillingCity = New System.Windows.Forms.Label
        Me.txtAddressBillingAddress2 = New System.Windows.Forms.TextBox
        Me.txtAddressBillingAddress1 = New System.Windows.Forms.TextBox
        Me.lblAddressBillingAddress = New System.Windows.Forms.Label
        Me.rbAddressNoDefault = New System.Windows.Forms.RadioButton
        Me.rbAddressBilling = New System.Windows.Forms.RadioButton
        Me.rbAddressMailing = New System.Windows.Forms.RadioButton
        Me.tabCreditCards = New System.Windows.Forms.TabPage
        Me.rbCreditCard1 = New System.Windows.Forms.RadioButton
        Me.rbCreditCard3 = New System.Windows.Forms.RadioButton
        Me.rbCreditCard2 = New System.Windows.Forms.RadioButton
        Me.rbCreditCardNoDefault = New System.Windows.Forms.RadioButton
        Me.grpCreditCard1 = New System.Windows.Forms.GroupBox
        Me.txtCreditCard1Number = New System.Windows.Forms.TextBox
        Me.numCreditCard1ExpiryYear = New System.Windows.Forms.NumericUpDown
        Me.lblCreditCard1Type = New System.Windows.Forms.Label
        Me.lblCreditCard1Chv = New System.Windows.Forms.Label
        Me.lblCreditCard1ExpiryYear = New System.Windows.Forms.Label
        Me.txtCreditCard1Chv = New System.Windows.Forms.TextBox
        Me.numCreditCard1ExpiryMonth = New System.Windows.Forms.NumericUpDown
        Me.lblCreditCard1ExpiryMonth = New System.Windows.Forms.Label
        Me.lblCreditCard1Number = New System.Windows.Forms.Label
        Me.comCreditCard1Type = New System.Windows.Forms.ComboBox
        Me.lblCreditCard1Expiry = New System.Windows.Forms.Label
        Me.grpCreditCard3 = New System.Windows.Forms.GroupBox
        Me.txtCreditCard3Number = New System.Windows.Forms.TextBox
        Me.numCreditCard3ExpiryYear = New System.Windows.Forms.NumericUpDown
        Me.lblCreditCard3ExpiryYear = New System.Windows.Forms.Label
        Me.lblCreditCard3ExpiryMonth = New System.Windows.Forms.Label
        Me.lblCreditCard3Expiry = New System.Windows.Forms.Label
        Me.numCreditCard3ExpiryMonth = New System.Windows.Forms.NumericUpDown
        Me.lblCreditCard3Chv = New System.Windows.Forms.Label
        Me.txtCreditCard3Chv = New System.Windows.Forms.TextBox
        Me.lblCreditCard3Number = New System.Windows.Forms.Label
        Me.comCreditCard3Type = New System.Windows.Forms.ComboBox
        Me.lblCreditCard3Type = New System.Windows.Forms.Label
        Me.grpCreditCard2 = New System.Windows.Forms.GroupBox
        Me.txtCreditCard2Number = New System.Windows.Forms.TextBox
        Me.numCreditCard2ExpiryYear = New System.Windows.Forms.NumericUpDown
        Me.lblCreditCard2ExpiryYear = New System.Windows.Forms.Label
        Me.lblCreditCard2ExpiryMonth = New System.Windows.Forms.Label
        Me.lblCreditCard2Expiry = New System.Windows.Forms.Label
        Me.numCreditCard2ExpiryMonth = New System.Windows.Forms.NumericUpDown
        Me.lblCreditCard2Chv = New System.Windows.Forms.Label
        Me.txtCreditCard2Chv = New System.Windows.Forms.TextBox
        Me.lblCreditCard2Number = New System.Windows.Forms.Label
        Me.comCreditCard2Type = New System.Windows.Forms.ComboBox
        Me.lblCreditCard2Type = New System.Windows.Forms.Label
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.txtDescription = New Zalnezo.PromptTextBox
        Me.btnIcon = New Zalnezo.ButtonLightweight
        Me.grpParentGroup = New Zalnezo.GroupBoxLightweight
        Me.comParentGroup = New Zalnezo.GroupHierarchyComboBox
        Me.grpAutoComplete = New Zalnezo.GroupBoxLightweight
        Me.lblSmartAutoCompleteWarning = New System.Windows.Forms.Label
        Me.picInformationIcon = New System.Windows.Forms.PictureBox
        Me.hkcAutoComplete = New Zalnezo.HotKeyCompositeControl
        Me.grpNotes = New Zalnezo.GroupBoxLightweight
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.grpCustomFields = New Zalnezo.GroupBoxLightweight
        Me.txtCustom4 = New Zalnezo.PromptTextBox
        Me.txtCustom4Descriptor = New Zalnezo.PromptTextBox
        Me.txtCustom3 = New Zalnezo.PromptTextBox
        Me.txtCustom3Descriptor = New Zalnezo.PromptTextBox
        Me.txtCustom2 = New Zalnezo.PromptTextBox
        Me.txtCustom2Descriptor = New Zalnezo.PromptTextBox
        Me.txtCustom1 = New Zalnezo.PromptTextBox
        Me.txtCustom1Descriptor = New Zalnezo.PromptTextBox
        Me.tabSecurity = New System.Windows.Forms.TabPage
        Me.grpMetadata = New System.Windows.Forms.GroupBox
        Me.lblDateModified = New System.Windows.Forms.Label
        Me.lblDateCreated = New System.Windows.Forms.Label
        Me.lblDateModifiedDescriptor = New System.Windows.Forms.Label
        Me.lblDateCreatedDescriptor = New System.Windows.Forms.Label
        Me.grpAccessControlList = New System.Windows.Forms.GroupBox
        Me.lvAccessControlList = New System.Windows.Forms.ListView
        Me.ilUserIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnRemoveUser = New System.Windows.Forms.Button
        Me.btnAddUser = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnPreviousTab = New System.Windows.Forms.Button
        Me.btnNextTab = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabControl.SuspendLayout()
        Me.tabPersonal.SuspendLayout()
        Me.grpName.SuspendLayout()
        Me.tabContacts.SuspendLayout()
        Me.grpEmail.SuspendLayout()
        Me.grpTelephone.SuspendLayout()
        Me.tabAddresses.SuspendLayout()
        Me.grpAddressMailing.SuspendLayout()
        Me.grpAddressBilling.SuspendLayout()
        Me.tabCreditCards.SuspendLayout()
        Me.grpCreditCard1.SuspendLayout()
        CType(Me.numCreditCard1ExpiryYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCreditCard1ExpiryMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCreditCard3.SuspendLayout()
        CType(Me.numCreditCard3ExpiryYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCreditCard3ExpiryMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCreditCard2.SuspendLayout()
        CType(Me.numCreditCard2ExpiryYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCreditCard2ExpiryMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGeneral.SuspendLayout()
        Me.grpParentGroup.SuspendLayout()
        Me.grpAutoComplete.SuspendLayout()
        CType(Me.picInformationIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNotes.SuspendLayout()
        Me.grpCustomFields.SuspendLayout()
        Me.tabSecurity.SuspendLayout()
        Me.grpMetadata.SuspendLayout()
        Me.grpAccessControlList.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.tabPersonal)
        Me.TabControl.Controls.Add(Me.tabContacts)
        Me.TabControl.Controls.Add(Me.tabAddresses)
        Me.TabControl.Controls.Add(Me.tabCreditCards)
        Me.TabControl.Controls.Add(Me.tabGeneral)
        Me.TabControl.Controls.Add(Me.tabSecurity)
        Me.TabControl.Location = New System.Drawing.Point(12, 12)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(531, 403)
        Me.TabControl.TabIndex = 0
        '
        'tabPersonal
        '
        Me.tabPersonal.Controls.Add(Me.comGender)
        Me.tabPersonal.Controls.Add(Me.lblGender)
        Me.tabPersonal.Controls.Add(Me.dateBirthdate)
        Me.tabPersonal.Controls.Add(Me.lblBirthdate)
        Me.tabPersonal.Controls.Add(Me.grpName)
        Me.tabPersonal.Controls.Add(Me.txtTaxId)
        Me.tabPersonal.Controls.Add(Me.txtCompanyName)
        Me.tabPersonal.Controls.Add(Me.lblCompanyName)
        Me.tabPersonal.Controls.Add(Me.lblTaxId)
        Me.tabPersonal.Location = New System.Drawing.Point(4, 22)
        Me.tabPersonal.Name = "tabPersonal"
        Me.tabPersonal.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPersonal.Size = New System.Drawing.Size(523, 377)
        Me.tabPersonal.TabIndex = 5
        Me.tabPersonal.Text = "Personal"
        Me.tabPersonal.UseVisualStyleBackColor = True
        '
        'comGender
        '
        Me.comGender.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comGender.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comGender.FormattingEnabled = True
        Me.comGender.Items.AddRange(New Object() {"Male", "Female"})
        Me.comGender.Location = New System.Drawing.Point(116, 179)
        Me.comGender.MaxDropDownItems = 30
        Me.comGender.Name = "comGender"
        Me.comGender.Size = New System.Drawing.Size(181, 21)
        Me.comGender.TabIndex = 4
        '
        'lblGender
        '
        Me.lblGender.AutoSize = True
        Me.lblGender.Location = New System.Drawing.Point(12, 182)
        Me.lblGender.Name = "lblGender"
        Me.lblGender.Size = New System.Drawing.Size(45, 13)
        Me.lblGender.TabIndex = 3
        Me.lblGender.Text = "&Gender:"
        '
        'dateBirthdate
        '
        Me.dateBirthdate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dateBirthdate.Location = New System.Drawing.Point(116, 153)
        Me.dateBirthdate.Name = "dateBirthdate"
        Me.dateBirthdate.Size = New System.Drawing.Size(181, 20)
        Me.dateBirthdate.TabIndex = 2
        Me.dateBirthdate.Value = New Date(1970, 1, 1, 0, 0, 0, 0)
        '
        'lblBirthdate
        '
        Me.lblBirthdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBirthdate.AutoSize = True
        Me.lblBirthdate.Location = New System.Drawing.Point(12, 159)
        Me.lblBirthdate.Name = "lblBirthdate"
        Me.lblBirthdate.Size = New System.Drawing.Size(52, 13)
        Me.lblBirthdate.TabIndex = 1
        Me.lblBirthdate.Text = "&Birthdate:"
        '
        'grpName
        '
        Me.grpName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpName.Controls.Add(Me.comDisplayName)
        Me.grpName.Controls.Add(Me.lblDisplayName)
        Me.grpName.Controls.Add(Me.comNameSuffix)
        Me.grpName.Controls.Add(Me.txtNameLast)
        Me.grpName.Controls.Add(Me.txtNameMiddle)
        Me.grpName.Controls.Add(Me.comNameTitle)
        Me.grpName.Controls.Add(Me.txtNameFirst)
        Me.grpName.Controls.Add(Me.lblNameSuffix)
        Me.grpName.Controls.Add(Me.lblNameTitle)
        Me.grpName.Controls.Add(Me.lblNameLast)
        Me.grpName.Controls.Add(Me.lblNameMiddle)
        Me.grpName.Controls.Add(Me.lblNameFirst)
        Me.grpName.Location = New System.Drawing.Point(6, 6)
        Me.grpName.Name = "grpName"
        Me.grpName.Size = New System.Drawing.Size(511, 135)
        Me.grpName.TabIndex = 0
        Me.grpName.TabStop = False
        Me.grpName.Text = "Name"
        '
        'comDisplayName
        '
        Me.comDisplayName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comDisplayName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comDisplayName.FormattingEnabled = True
        Me.comDisplayName.Location = New System.Drawing.Point(110, 101)
        Me.comDisplayName.MaxDropDownItems = 30
        Me.comDisplayName.Name = "comDisplayName"
        Me.comDisplayName.Size = New System.Drawing.Size(395, 21)
        Me.comDisplayName.TabIndex = 11
        '
        'lblDisplayName
        '
        Me.lblDisplayName.AutoSize = True
        Me.lblDisplayName.Location = New System.Drawing.Point(6, 104)
        Me.lblDisplayName.Name = "lblDisplayName"
        Me.lblDisplayName.Size = New System.Drawing.Size(58, 13)
        Me.lblDisplayName.TabIndex = 10
        Me.lblDisplayName.Text = "&Display as:"
        '
        'comNameSuffix
        '
        Me.comNameSuffix.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comNameSuffix.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comNameSuffix.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comNameSuffix.FormattingEnabled = True
        Me.comNameSuffix.Items.AddRange(New Object() {"Jr.", "Sr.", "I", "II", "III", "IV"})
        Me.comNameSuffix.Location = New System.Drawing.Point(369, 75)
        Me.comNameSuffix.MaxDropDownItems = 30
        Me.comNameSuffix.Name = "comNameSuffix"
        Me.comNameSuffix.Size = New System.Drawing.Size(102, 21)
        Me.comNameSuffix.TabIndex = 9
        '
        'txtNameLast
        '
        Me.txtNameLast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNameLast.Location = New System.Drawing.Point(110, 75)
        Me.txtNameLast.Name = "txtNameLast"
        Me.txtNameLast.Size = New System.Drawing.Size(181, 20)
        Me.txtNameLast.TabIndex = 7
        '
        'txtNameMiddle
        '
        Me.txtNameMiddle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNameMiddle.Location = New System.Drawing.Point(369, 49)
        Me.txtNameMiddle.Name = "txtNameMiddle"
        Me.txtNameMiddle.Size = New System.Drawing.Size(136, 20)
        Me.txtNameMiddle.TabIndex = 5
        '
        'comNameTitle
        '
        Me.comNameTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comNameTitle.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comNameTitle.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comNameTitle.FormattingEnabled = True
        Me.comNameTitle.Items.AddRange(New Object() {"Mr.", "Ms.", "Mrs.", "Dr."})
        Me.comNameTitle.Location = New System.Drawing.Point(110, 22)
        Me.comNameTitle.MaxDropDownItems = 30
        Me.comNameTitle.Name = "comNameTitle"
        Me.comNameTitle.Size = New System.Drawing.Size(106, 21)
        Me.comNameTitle.TabIndex = 1
        '
        'txtNameFirst
        '
        Me.txtNameFirst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNameFirst.Location = New System.Drawing.Point(110, 49)
        Me.txtNameFirst.Name = "txtNameFirst"
        Me.txtNameFirst.Size = New System.Drawing.Size(181, 20)
        Me.txtNameFirst.TabIndex = 3
        '
        'lblNameSuffix
        '
        Me.lblNameSuffix.AutoSize = True
        Me.lblNameSuffix.Location = New System.Drawing.Point(305, 78)
        Me.lblNameSuffix.Name = "lblNameSuffix"
        Me.lblNameSuffix.Size = New System.Drawing.Size(36, 13)
        Me.lblNameSuffix.TabIndex = 8
        Me.lblNameSuffix.Text = "&Suffix:"
        '
        'lblNameTitle
        '
        Me.lblNameTitle.AutoSize = True
        Me.lblNameTitle.Location = New System.Drawing.Point(6, 25)
        Me.lblNameTitle.Name = "lblNameTitle"
        Me.lblNameTitle.Size = New System.Drawing.Size(30, 13)
        Me.lblNameTitle.TabIndex = 0
        Me.lblNameTitle.Text = "&Title:"
        '
        'lblNameLast
        '
        Me.lblNameLast.AutoSize = True
        Me.lblNameLast.Location = New System.Drawing.Point(6, 78)
        Me.lblNameLast.Name = "lblNameLast"
        Me.lblNameLast.Size = New System.Drawing.Size(77, 13)
        Me.lblNameLast.TabIndex = 6
        Me.lblNameLast.Text = "&Last/Surname:"
        '
        'lblNameMiddle
        '
        Me.lblNameMiddle.AutoSize = True
        Me.lblNameMiddle.Location = New System.Drawing.Point(305, 52)
        Me.lblNameMiddle.Name = "lblNameMiddle"
        Me.lblNameMiddle.Size = New System.Drawing.Size(41, 13)
        Me.lblNameMiddle.TabIndex = 4
        Me.lblNameMiddle.Text = "&Middle:"
        '
        'lblNameFirst
        '
        Me.lblNameFirst.AutoSize = True
        Me.lblNameFirst.Location = New System.Drawing.Point(6, 52)
        Me.lblNameFirst.Name = "lblNameFirst"
        Me.lblNameFirst.Size = New System.Drawing.Size(62, 13)
        Me.lblNameFirst.TabIndex = 2
        Me.lblNameFirst.Text = "&First/Given:"
        '
        'txtTaxId
        '
        Me.txtTaxId.Location = New System.Drawing.Point(116, 242)
        Me.txtTaxId.Name = "txtTaxId"
        Me.txtTaxId.Size = New System.Drawing.Size(395, 20)
        Me.txtTaxId.TabIndex = 8
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(116, 216)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(395, 20)
        Me.txtCompanyName.TabIndex = 6
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Location = New System.Drawing.Point(12, 219)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(83, 13)
        Me.lblCompanyName.TabIndex = 5
        Me.lblCompanyName.Text = "&Company name:"
        '
        'lblTaxId
        '
        Me.lblTaxId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTaxId.AutoSize = True
        Me.lblTaxId.Location = New System.Drawing.Point(12, 245)
        Me.lblTaxId.Name = "lblTaxId"
        Me.lblTaxId.Size = New System.Drawing.Size(68, 13)
        Me.lblTaxId.TabIndex = 7
        Me.lblTaxId.Text = "T&ax/VAT ID:"
        '
        'tabContacts
        '
        Me.tabContacts.Controls.Add(Me.grpEmail)
        Me.tabContacts.Controls.Add(Me.grpTelephone)
        Me.tabContacts.Location = New System.Drawing.Point(4, 22)
        Me.tabContacts.Name = "tabContacts"
        Me.tabContacts.Padding = New System.Windows.Forms.Padding(3)
        Me.tabContacts.Size = New System.Drawing.Size(523, 377)
        Me.tabContacts.TabIndex = 1
        Me.tabContacts.Text = "Contacts"
        Me.tabContacts.UseVisualStyleBackColor = True
        '
        'grpEmail
        '
        Me.grpEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEmail.Controls.Add(Me.rbEmailNoDefault)
        Me.grpEmail.Controls.Add(Me.rbEmail1)
        Me.grpEmail.Controls.Add(Me.txtEmail3)
        Me.grpEmail.Controls.Add(Me.txtEmail2)
        Me.grpEmail.Controls.Add(Me.txtEmail1)
        Me.grpEmail.Controls.Add(Me.rbEmail3)
        Me.grpEmail.Controls.Add(Me.rbEmail2)
        Me.grpEmail.Location = New System.Drawing.Point(6, 230)
        Me.grpEmail.Name = "grpEmail"
        Me.grpEmail.Size = New System.Drawing.Size(511, 141)
        Me.grpEmail.TabIndex = 1
        Me.grpEmail.TabStop = False
        Me.grpEmail.Text = "Email addresses"
        '
        'rbEmailNoDefault
        '
        Me.rbEmailNoDefault.AutoSize = True
        Me.rbEmailNoDefault.Location = New System.Drawing.Point(20, 107)
        Me.rbEmailNoDefault.Name = "rbEmailNoDefault"
        Me.rbEmailNoDefault.Size = New System.Drawing.Size(274, 17)
        Me.rbEmailNoDefault.TabIndex = 7
        Me.rbEmailNoDefault.TabStop = True
        Me.rbEmailNoDefault.Text = "Always as&k me which email address to AutoComplete"
        Me.rbEmailNoDefault.UseVisualStyleBackColor = True
        '
        'rbEmail1
        '
        Me.rbEmail1.AutoSize = True
        Me.rbEmail1.Location = New System.Drawing.Point(20, 30)
        Me.rbEmail1.Name = "rbEmail1"
        Me.rbEmail1.Size = New System.Drawing.Size(62, 17)
        Me.rbEmail1.TabIndex = 1
        Me.rbEmail1.TabStop = True
        Me.rbEmail1.Text = "Email &1:"
        Me.rbEmail1.UseVisualStyleBackColor = True
        '
        'txtEmail3
        '
        Me.txtEmail3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail3.Location = New System.Drawing.Point(160, 81)
        Me.txtEmail3.Name = "txtEmail3"
        Me.txtEmail3.Size = New System.Drawing.Size(201, 20)
        Me.txtEmail3.TabIndex = 6
        '
        'txtEmail2
        '
        Me.txtEmail2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail2.Location = New System.Drawing.Point(160, 55)
        Me.txtEmail2.Name = "txtEmail2"
        Me.txtEmail2.Size = New System.Drawing.Size(201, 20)
        Me.txtEmail2.TabIndex = 5
        '
        'txtEmail1
        '
        Me.txtEmail1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail1.Location = New System.Drawing.Point(160, 29)
        Me.txtEmail1.Name = "txtEmail1"
        Me.txtEmail1.Size = New System.Drawing.Size(201, 20)
        Me.txtEmail1.TabIndex = 4
        '
        'rbEmail3
        '
        Me.rbEmail3.AutoSize = True
        Me.rbEmail3.Location = New System.Drawing.Point(20, 82)
        Me.rbEmail3.Name = "rbEmail3"
        Me.rbEmail3.Size = New System.Drawing.Size(62, 17)
        Me.rbEmail3.TabIndex = 3
        Me.rbEmail3.TabStop = True
        Me.rbEmail3.Text = "Email &3:"
        Me.rbEmail3.UseVisualStyleBackColor = True
        '
        'rbEmail2
        '
        Me.rbEmail2.AutoSize = True
        Me.rbEmail2.Location = New System.Drawing.Point(20, 56)
        Me.rbEmail2.Name = "rbEmail2"
        Me.rbEmail2.Size = New System.Drawing.Size(62, 17)
        Me.rbEmail2.TabIndex = 2
        Me.rbEmail2.TabStop = True
        Me.rbEmail2.Text = "Email &2:"
        Me.rbEmail2.UseVisualStyleBackColor = True
        '
        'grpTelephone
        '
        Me.grpTelephone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTelephone.Controls.Add(Me.lnkChangeCallingCode)
        Me.grpTelephone.Controls.Add(Me.rbTelephoneNoDefault)
        Me.grpTelephone.Controls.Add(Me.lblTelephonePagerCountryCode)
        Me.grpTelephone.Controls.Add(Me.lblTelephoneFaxCountryCode)
        Me.grpTelephone.Controls.Add(Me.lblTelephoneMobileCountryCode)
        Me.grpTelephone.Controls.Add(Me.lblTelephoneWorkCountryCode)
        Me.grpTelephone.Controls.Add(Me.lblTelephoneHomeCountryCode)
        Me.grpTelephone.Controls.Add(Me.rbTelephoneHome)
        Me.grpTelephone.Controls.Add(Me.txtTelephonePagerExt)
        Me.grpTelephone.Controls.Add(Me.lblTelephonePagerExt)
        Me.grpTelephone.Controls.Add(Me.txtTelephoneFaxExt)
        Me.grpTelephone.Controls.Add(Me.lblTelephoneFaxExt)
        Me.grpTelephone.Controls.Add(Me.txtTelephoneMobileExt)
        Me.grpTelephone.Controls.Add(Me.lblTelephoneMobileExt)
        Me.grpTelephone.Controls.Add(Me.txtTelephoneWorkExt)
        Me.grpTelephone.Controls.Add(Me.lblTelephoneWorkExt)
        Me.grpTelephone.Controls.Add(Me.txtTelephoneHomeExt)
        Me.grpTelephone.Controls.Add(Me.lblTelephoneHomeExt)
        Me.grpTelephone.Controls.Add(Me.txtTelephonePager)
        Me.grpTelephone.Controls.Add(Me.txtTelephoneFax)
        Me.grpTelephone.Controls.Add(Me.txtTelephoneMobile)
        Me.grpTelephone.Controls.Add(Me.txtTelephoneWork)
        Me.grpTelephone.Controls.Add(Me.txtTelephoneHome)
        Me.grpTelephone.Controls.Add(Me.rbTelephonePager)
        Me.grpTelephone.Controls.Add(Me.rbTelephoneFax)
        Me.grpTelephone.Controls.Add(Me.rbTelephoneMobile)
        Me.grpTelephone.Controls.Add(Me.rbTelephoneWork)
        Me.grpTelephone.Location = New System.Drawing.Point(6, 7)
        Me.grpTelephone.Name = "grpTelephone"
        Me.grpTelephone.Size = New System.Drawing.Size(511, 217)
        Me.grpTelephone.TabIndex = 0
        Me.grpTelephone.TabStop = False
        Me.grpTelephone.Text = "Telephone numbers"
        '
        'lnkChangeCallingCode
        '
        Me.lnkChangeCallingCode.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkChangeCallingCode.AutoSize = True
        Me.lnkChangeCallingCode.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkChangeCallingCode.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkChangeCallingCode.Location = New System.Drawing.Point(157, 188)
        Me.lnkChangeCallingCode.Name = "lnkChangeCallingCode"
        Me.lnkChangeCallingCode.Size = New System.Drawing.Size(151, 13)
        Me.lnkChangeCallingCode.TabIndex = 27
        Me.lnkChangeCallingCode.TabStop = True
        Me.lnkChangeCallingCode.Text = "Change country calling code..."
        Me.lnkChangeCallingCode.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'rbTelephoneNoDefault
        '
        Me.rbTelephoneNoDefault.AutoSize = True
        Me.rbTelephoneNoDefault.Location = New System.Drawing.Point(20, 159)
        Me.rbTelephoneNoDefault.Name = "rbTelephoneNoDefault"
        Me.rbTelephoneNoDefault.Size = New System.Drawing.Size(295, 17)
        Me.rbTelephoneNoDefault.TabIndex = 6
        Me.rbTelephoneNoDefault.TabStop = True
        Me.rbTelephoneNoDefault.Text = "&Always ask me which telephone number to AutoComplete"
        Me.rbTelephoneNoDefault.UseVisualStyleBackColor = True
        '
        'lblTelephonePagerCountryCode
        '
        Me.lblTelephonePagerCountryCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTelephonePagerCountryCode.Location = New System.Drawing.Point(100, 136)
        Me.lblTelephonePagerCountryCode.Name = "lblTelephonePagerCountryCode"
        Me.lblTelephonePagerCountryCode.Size = New System.Drawing.Size(54, 17)
        Me.lblTelephonePagerCountryCode.TabIndex = 23
        Me.lblTelephonePagerCountryCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTelephoneFaxCountryCode
        '
        Me.lblTelephoneFaxCountryCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTelephoneFaxCountryCode.Location = New System.Drawing.Point(100, 110)
        Me.lblTelephoneFaxCountryCode.Name = "lblTelephoneFaxCountryCode"
        Me.lblTelephoneFaxCountryCode.Size = New System.Drawing.Size(54, 17)
        Me.lblTelephoneFaxCountryCode.TabIndex = 19
        Me.lblTelephoneFaxCountryCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTelephoneMobileCountryCode
        '
        Me.lblTelephoneMobileCountryCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTelephoneMobileCountryCode.Location = New System.Drawing.Point(100, 84)
        Me.lblTelephoneMobileCountryCode.Name = "lblTelephoneMobileCountryCode"
        Me.lblTelephoneMobileCountryCode.Size = New System.Drawing.Size(54, 17)
        Me.lblTelephoneMobileCountryCode.TabIndex = 15
        Me.lblTelephoneMobileCountryCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTelephoneWorkCountryCode
        '
        Me.lblTelephoneWorkCountryCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTelephoneWorkCountryCode.Location = New System.Drawing.Point(100, 58)
        Me.lblTelephoneWorkCountryCode.Name = "lblTelephoneWorkCountryCode"
        Me.lblTelephoneWorkCountryCode.Size = New System.Drawing.Size(54, 17)
        Me.lblTelephoneWorkCountryCode.TabIndex = 11
        Me.lblTelephoneWorkCountryCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTelephoneHomeCountryCode
        '
        Me.lblTelephoneHomeCountryCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTelephoneHomeCountryCode.Location = New System.Drawing.Point(100, 32)
        Me.lblTelephoneHomeCountryCode.Name = "lblTelephoneHomeCountryCode"
        Me.lblTelephoneHomeCountryCode.Size = New System.Drawing.Size(54, 17)
        Me.lblTelephoneHomeCountryCode.TabIndex = 7
        Me.lblTelephoneHomeCountryCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rbTelephoneHome
        '
        Me.rbTelephoneHome.AutoSize = True
        Me.rbTelephoneHome.Location = New System.Drawing.Point(20, 30)
        Me.rbTelephoneHome.Name = "rbTelephoneHome"
        Me.rbTelephoneHome.Size = New System.Drawing.Size(56, 17)
        Me.rbTelephoneHome.TabIndex = 1
        Me.rbTelephoneHome.TabStop = True
        Me.rbTelephoneHome.Text = "&Home:"
        Me.rbTelephoneHome.UseVisualStyleBackColor = True
        '
        'txtTelephonePagerExt
        '
        Me.txtTelephonePagerExt.Location = New System.Drawing.Point(394, 133)
        Me.txtTelephonePagerExt.Name = "txtTelephonePagerExt"
        Me.txtTelephonePagerExt.Size = New System.Drawing.Size(72, 20)
        Me.txtTelephonePagerExt.TabIndex = 26
        '
        'lblTelephonePagerExt
        '
        Me.lblTelephonePagerExt.AutoSize = True
        Me.lblTelephonePagerExt.Location = New System.Drawing.Point(376, 136)
        Me.lblTelephonePagerExt.Name = "lblTelephonePagerExt"
        Me.lblTelephonePagerExt.Size = New System.Drawing.Size(12, 13)
        Me.lblTelephonePagerExt.TabIndex = 25
        Me.lblTelephonePagerExt.Text = "x"
        '
        'txtTelephoneFaxExt
        '
        Me.txtTelephoneFaxExt.Location = New System.Drawing.Point(394, 107)
        Me.txtTelephoneFaxExt.Name = "txtTelephoneFaxExt"
        Me.txtTelephoneFaxExt.Size = New System.Drawing.Size(72, 20)
        Me.txtTelephoneFaxExt.TabIndex = 22
        '
        'lblTelephoneFaxExt
        '
        Me.lblTelephoneFaxExt.AutoSize = True
        Me.lblTelephoneFaxExt.Location = New System.Drawing.Point(376, 110)
        Me.lblTelephoneFaxExt.Name = "lblTelephoneFaxExt"
        Me.lblTelephoneFaxExt.Size = New System.Drawing.Size(12, 13)
        Me.lblTelephoneFaxExt.TabIndex = 21
        Me.lblTelephoneFaxExt.Text = "x"
        '
        'txtTelephoneMobileExt
        '
        Me.txtTelephoneMobileExt.Location = New System.Drawing.Point(394, 81)
        Me.txtTelephoneMobileExt.Name = "txtTelephoneMobileExt"
        Me.txtTelephoneMobileExt.Size = New System.Drawing.Size(72, 20)
        Me.txtTelephoneMobileExt.TabIndex = 18
        '
        'lblTelephoneMobileExt
        '
        Me.lblTelephoneMobileExt.AutoSize = True
        Me.lblTelephoneMobileExt.Location = New System.Drawing.Point(376, 84)
        Me.lblTelephoneMobileExt.Name = "lblTelephoneMobileExt"
        Me.lblTelephoneMobileExt.Size = New System.Drawing.Size(12, 13)
        Me.lblTelephoneMobileExt.TabIndex = 17
        Me.lblTelephoneMobileExt.Text = "x"
        '
        'txtTelephoneWorkExt
        '
        Me.txtTelephoneWorkExt.Location = New System.Drawing.Point(394, 55)
        Me.txtTelephoneWorkExt.Name = "txtTelephoneWorkExt"
        Me.txtTelephoneWorkExt.Size = New System.Drawing.Size(72, 20)
        Me.txtTelephoneWorkExt.TabIndex = 14
        '
        'lblTelephoneWorkExt
        '
        Me.lblTelephoneWorkExt.AutoSize = True
        Me.lblTelephoneWorkExt.Location = New System.Drawing.Point(376, 58)
        Me.lblTelephoneWorkExt.Name = "lblTelephoneWorkExt"
        Me.lblTelephoneWorkExt.Size = New System.Drawing.Size(12, 13)
        Me.lblTelephoneWorkExt.TabIndex = 13
        Me.lblTelephoneWorkExt.Text = "x"
        '
        'txtTelephoneHomeExt
        '
        Me.txtTelephoneHomeExt.Location = New System.Drawing.Point(394, 29)
        Me.txtTelephoneHomeExt.Name = "txtTelephoneHomeExt"
        Me.txtTelephoneHomeExt.Size = New System.Drawing.Size(72, 20)
        Me.txtTelephoneHomeExt.TabIndex = 10
        '
        'lblTelephoneHomeExt
        '
        Me.lblTelephoneHomeExt.AutoSize = True
        Me.lblTelephoneHomeExt.Location = New System.Drawing.Point(376, 32)
        Me.lblTelephoneHomeExt.Name = "lblTelephoneHomeExt"
        Me.lblTelephoneHomeExt.Size = New System.Drawing.Size(12, 13)
        Me.lblTelephoneHomeExt.TabIndex = 9
        Me.lblTelephoneHomeExt.Text = "x"
        '
        'txtTelephonePager
        '
        Me.txtTelephonePager.Location = New System.Drawing.Point(160, 133)
        Me.txtTelephonePager.Name = "txtTelephonePager"
        Me.txtTelephonePager.Size = New System.Drawing.Size(201, 20)
        Me.txtTelephonePager.TabIndex = 24
        '
        'txtTelephoneFax
        '
        Me.txtTelephoneFax.Location = New System.Drawing.Point(160, 107)
        Me.txtTelephoneFax.Name = "txtTelephoneFax"
        Me.txtTelephoneFax.Size = New System.Drawing.Size(201, 20)
        Me.txtTelephoneFax.TabIndex = 20
        '
        'txtTelephoneMobile
        '
        Me.txtTelephoneMobile.Location = New System.Drawing.Point(160, 81)
        Me.txtTelephoneMobile.Name = "txtTelephoneMobile"
        Me.txtTelephoneMobile.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTelephoneMobile.Size = New System.Drawing.Size(201, 20)
        Me.txtTelephoneMobile.TabIndex = 16
        '
        'txtTelephoneWork
        '
        Me.txtTelephoneWork.Location = New System.Drawing.Point(160, 55)
        Me.txtTelephoneWork.Name = "txtTelephoneWork"
        Me.txtTelephoneWork.Size = New System.Drawing.Size(201, 20)
        Me.txtTelephoneWork.TabIndex = 12
        '
        'txtTelephoneHome
        '
        Me.txtTelephoneHome.Location = New System.Drawing.Point(160, 29)
        Me.txtTelephoneHome.Name = "txtTelephoneHome"
        Me.txtTelephoneHome.Size = New System.Drawing.Size(201, 20)
        Me.txtTelephoneHome.TabIndex = 8
        Me.txtTelephoneHome.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'rbTelephonePager
        '
        Me.rbTelephonePager.AutoSize = True
        Me.rbTelephonePager.Location = New System.Drawing.Point(20, 134)
        Me.rbTelephonePager.Name = "rbTelephonePager"
        Me.rbTelephonePager.Size = New System.Drawing.Size(56, 17)
        Me.rbTelephonePager.TabIndex = 5
        Me.rbTelephonePager.TabStop = True
        Me.rbTelephonePager.Text = "&Pager:"
        Me.rbTelephonePager.UseVisualStyleBackColor = True
        '
        'rbTelephoneFax
        '
        Me.rbTelephoneFax.AutoSize = True
        Me.rbTelephoneFax.Location = New System.Drawing.Point(20, 108)
        Me.rbTelephoneFax.Name = "rbTelephoneFax"
        Me.rbTelephoneFax.Size = New System.Drawing.Size(45, 17)
        Me.rbTelephoneFax.TabIndex = 4
        Me.rbTelephoneFax.TabStop = True
        Me.rbTelephoneFax.Text = "&Fax:"
        Me.rbTelephoneFax.UseVisualStyleBackColor = True
        '
        'rbTelephoneMobile
        '
        Me.rbTelephoneMobile.AutoSize = True
        Me.rbTelephoneMobile.Location = New System.Drawing.Point(20, 82)
        Me.rbTelephoneMobile.Name = "rbTelephoneMobile"
        Me.rbTelephoneMobile.Size = New System.Drawing.Size(59, 17)
        Me.rbTelephoneMobile.TabIndex = 3
        Me.rbTelephoneMobile.TabStop = True
        Me.rbTelephoneMobile.Text = "&Mobile:"
        Me.rbTelephoneMobile.UseVisualStyleBackColor = True
        '
        'rbTelephoneWork
        '
        Me.rbTelephoneWork.AutoSize = True
        Me.rbTelephoneWork.Location = New System.Drawing.Point(20, 56)
        Me.rbTelephoneWork.Name = "rbTelephoneWork"
        Me.rbTelephoneWork.Size = New System.Drawing.Size(54, 17)
        Me.rbTelephoneWork.TabIndex = 2
        Me.rbTelephoneWork.TabStop = True
        Me.rbTelephoneWork.Text = "&Work:"
        Me.rbTelephoneWork.UseVisualStyleBackColor = True
        '
        'tabAddresses
        '
        Me.tabAddresses.Controls.Add(Me.lnkChangeLocalizationSettings)
        Me.tabAddresses.Controls.Add(Me.grpAddressMailing)
        Me.tabAddresses.Controls.Add(Me.grpAddressBilling)
        Me.tabAddresses.Controls.Add(Me.rbAddressNoDefault)
        Me.tabAddresses.Controls.Add(Me.rbAddressBilling)
        Me.tabAddresses.Controls.Add(Me.rbAddressMailing)
        Me.tabAddresses.Location = New System.Drawing.Point(4, 22)
        Me.tabAddresses.Name = "tabAddresses"
        Me.tabAddresses.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAddresses.Size = New System.Drawing.Size(523, 377)
        Me.tabAddresses.TabIndex = 2
        Me.tabAddresses.Text = "Addresses"
        Me.tabAddresses.UseVisualStyleBackColor = True
        '
        'lnkChangeLocalizationSettings
        '
        Me.lnkChangeLocalizationSettings.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkChangeLocalizationSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkChangeLocalizationSettings.AutoSize = True
        Me.lnkChangeLocalizationSettings.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkChangeLocalizationSettings.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkChangeLocalizationSettings.Location = New System.Drawing.Point(303, 355)
        Me.lnkChangeLocalizationSettings.Name = "lnkChangeLocalizationSettings"
        Me.lnkChangeLocalizationSettings.Size = New System.Drawing.Size(180, 13)
        Me.lnkChangeLocalizationSettings.TabIndex = 11
        Me.lnkChangeLocalizationSettings.TabStop = True
        Me.lnkChangeLocalizationSettings.Text = "Change address display languages..."
        Me.lnkChangeLocalizationSettings.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'grpAddressMailing
        '
        Me.grpAddressMailing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAddressMailing.Controls.Add(Me.comAddressMailingCountry)
        Me.grpAddressMailing.Controls.Add(Me.lblAddressMailingCountry)
        Me.grpAddressMailing.Controls.Add(Me.txtAddressMailingPostal)
        Me.grpAddressMailing.Controls.Add(Me.lblAddressMailingPostal)
        Me.grpAddressMailing.Controls.Add(Me.comAddressMailingState)
        Me.grpAddressMailing.Controls.Add(Me.lblAddressMailingState)
        Me.grpAddressMailing.Controls.Add(Me.txtAddressMailingCity)
        Me.grpAddressMailing.Controls.Add(Me.lblAddressMailingCity)
        Me.grpAddressMailing.Controls.Add(Me.txtAddressMailingAddress2)
        Me.grpAddressMailing.Controls.Add(Me.txtAddressMailingAddress1)
        Me.grpAddressMailing.Controls.Add(Me.lblAddressMailingAddress)
        Me.grpAddressMailing.Location = New System.Drawing.Point(26, 6)
        Me.grpAddressMailing.Name = "grpAddressMailing"
        Me.grpAddressMailing.Size = New System.Drawing.Size(491, 156)
        Me.grpAddressMailing.TabIndex = 0
        Me.grpAddressMailing.TabStop = False
        Me.grpAddressMailing.Text = "&Mailing address"
        '
        'comAddressMailingCountry
        '
        Me.comAddressMailingCountry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comAddressMailingCountry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comAddressMailingCountry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comAddressMailingCountry.FormattingEnabled = True
        Me.comAddressMailingCountry.Location = New System.Drawing.Point(113, 125)
        Me.comAddressMailingCountry.MaxDropDownItems = 30
        Me.comAddressMailingCountry.Name = "comAddressMailingCountry"
        Me.comAddressMailingCountry.Size = New System.Drawing.Size(372, 21)
        Me.comAddressMailingCountry.TabIndex = 10
        '
        'lblAddressMailingCountry
        '
        Me.lblAddressMailingCountry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressMailingCountry.AutoSize = True
        Me.lblAddressMailingCountry.Location = New System.Drawing.Point(6, 128)
        Me.lblAddressMailingCountry.Name = "lblAddressMailingCountry"
        Me.lblAddressMailingCountry.Size = New System.Drawing.Size(46, 13)
        Me.lblAddressMailingCountry.TabIndex = 9
        Me.lblAddressMailingCountry.Text = "Country:"
        '
        'txtAddressMailingPostal
        '
        Me.txtAddressMailingPostal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddressMailingPostal.Location = New System.Drawing.Point(402, 98)
        Me.txtAddressMailingPostal.Name = "txtAddressMailingPostal"
        Me.txtAddressMailingPostal.Size = New System.Drawing.Size(83, 20)
        Me.txtAddressMailingPostal.TabIndex = 8
        '
        'lblAddressMailingPostal
        '
        Me.lblAddressMailingPostal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressMailingPostal.AutoSize = True
        Me.lblAddressMailingPostal.Location = New System.Drawing.Point(323, 101)
        Me.lblAddressMailingPostal.Name = "lblAddressMailingPostal"
        Me.lblAddressMailingPostal.Size = New System.Drawing.Size(61, 13)
        Me.lblAddressMailingPostal.TabIndex = 7
        Me.lblAddressMailingPostal.Text = "ZIP/Postal:"
        '
        'comAddressMailingState
        '
        Me.comAddressMailingState.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comAddressMailingState.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comAddressMailingState.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comAddressMailingState.FormattingEnabled = True
        Me.comAddressMailingState.Location = New System.Drawing.Point(113, 98)
        Me.comAddressMailingState.MaxDropDownItems = 30
        Me.comAddressMailingState.Name = "comAddressMailingState"
        Me.comAddressMailingState.Size = New System.Drawing.Size(204, 21)
        Me.comAddressMailingState.TabIndex = 6
        '
        'lblAddressMailingState
        '
        Me.lblAddressMailingState.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressMailingState.AutoSize = True
        Me.lblAddressMailingState.Location = New System.Drawing.Point(6, 101)
        Me.lblAddressMailingState.Name = "lblAddressMailingState"
        Me.lblAddressMailingState.Size = New System.Drawing.Size(82, 13)
        Me.lblAddressMailingState.TabIndex = 5
        Me.lblAddressMailingState.Text = "State/Province:"
        '
        'txtAddressMailingCity
        '
        Me.txtAddressMailingCity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddressMailingCity.Location = New System.Drawing.Point(113, 72)
        Me.txtAddressMailingCity.Name = "txtAddressMailingCity"
        Me.txtAddressMailingCity.Size = New System.Drawing.Size(372, 20)
        Me.txtAddressMailingCity.TabIndex = 4
        '
        'lblAddressMailingCity
        '
        Me.lblAddressMailingCity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressMailingCity.AutoSize = True
        Me.lblAddressMailingCity.Location = New System.Drawing.Point(6, 75)
        Me.lblAddressMailingCity.Name = "lblAddressMailingCity"
        Me.lblAddressMailingCity.Size = New System.Drawing.Size(27, 13)
        Me.lblAddressMailingCity.TabIndex = 3
        Me.lblAddressMailingCity.Text = "City:"
        '
        'txtAddressMailingAddress2
        '
        Me.txtAddressMailingAddress2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddressMailingAddress2.Location = New System.Drawing.Point(113, 46)
        Me.txtAddressMailingAddress2.Name = "txtAddressMailingAddress2"
        Me.txtAddressMailingAddress2.Size = New System.Drawing.Size(372, 20)
        Me.txtAddressMailingAddress2.TabIndex = 2
        '
        'txtAddressMailingAddress1
        '
        Me.txtAddressMailingAddress1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddressMailingAddress1.Location = New System.Drawing.Point(113, 19)
        Me.txtAddressMailingAddress1.Name = "txtAddressMailingAddress1"
        Me.txtAddressMailingAddress1.Size = New System.Drawing.Size(372, 20)
        Me.txtAddressMailingAddress1.TabIndex = 1
        '
        'lblAddressMailingAddress
        '
        Me.lblAddressMailingAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressMailingAddress.AutoSize = True
        Me.lblAddressMailingAddress.Location = New System.Drawing.Point(6, 22)
        Me.lblAddressMailingAddress.Name = "lblAddressMailingAddress"
        Me.lblAddressMailingAddress.Size = New System.Drawing.Size(48, 13)
        Me.lblAddressMailingAddress.TabIndex = 0
        Me.lblAddressMailingAddress.Text = "Address:"
        '
        'grpAddressBilling
        '
        Me.grpAddressBilling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAddressBilling.Controls.Add(Me.chkSynchronizeAddresses)
        Me.grpAddressBilling.Controls.Add(Me.comAddressBillingCountry)
        Me.grpAddressBilling.Controls.Add(Me.lblAddressBillingCountry)
        Me.grpAddressBilling.Controls.Add(Me.txtAddressBillingPostal)
        Me.grpAddressBilling.Controls.Add(Me.lblAddressBillingPostal)
        Me.grpAddressBilling.Controls.Add(Me.comAddressBillingState)
        Me.grpAddressBilling.Controls.Add(Me.lblAddressBillingState)
        Me.grpAddressBilling.Controls.Add(Me.txtAddressBillingCity)
        Me.grpAddressBilling.Controls.Add(Me.lblAddressBillingCity)
        Me.grpAddressBilling.Controls.Add(Me.txtAddressBillingAddress2)
        Me.grpAddressBilling.Controls.Add(Me.txtAddressBillingAddress1)
        Me.grpAddressBilling.Controls.Add(Me.lblAddressBillingAddress)
        Me.grpAddressBilling.Location = New System.Drawing.Point(26, 168)
        Me.grpAddressBilling.Name = "grpAddressBilling"
        Me.grpAddressBilling.Size = New System.Drawing.Size(491, 179)
        Me.grpAddressBilling.TabIndex = 1
        Me.grpAddressBilling.TabStop = False
        Me.grpAddressBilling.Text = "&Billing address"
        '
        'chkSynchronizeAddresses
        '
        Me.chkSynchronizeAddresses.AutoSize = True
        Me.chkSynchronizeAddresses.Location = New System.Drawing.Point(9, 19)
        Me.chkSynchronizeAddresses.Name = "chkSynchronizeAddresses"
        Me.chkSynchronizeAddresses.Size = New System.Drawing.Size(142, 17)
        Me.chkSynchronizeAddresses.TabIndex = 0
        Me.chkSynchronizeAddresses.Text = "Same as mailing address"
        Me.chkSynchronizeAddresses.UseVisualStyleBackColor = True
        '
        'comAddressBillingCountry
        '
        Me.comAddressBillingCountry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comAddressBillingCountry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comAddressBillingCountry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comAddressBillingCountry.FormattingEnabled = True
        Me.comAddressBillingCountry.Location = New System.Drawing.Point(113, 150)
        Me.comAddressBillingCountry.MaxDropDownItems = 30
        Me.comAddressBillingCountry.Name = "comAddressBillingCountry"
        Me.comAddressBillingCountry.Size = New System.Drawing.Size(372, 21)
        Me.comAddressBillingCountry.TabIndex = 11
        '
        'lblAddressBillingCountry
        '
        Me.lblAddressBillingCountry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressBillingCountry.AutoSize = True
        Me.lblAddressBillingCountry.Location = New System.Drawing.Point(6, 153)
        Me.lblAddressBillingCountry.Name = "lblAddressBillingCountry"
        Me.lblAddressBillingCountry.Size = New System.Drawing.Size(46, 13)
        Me.lblAddressBillingCountry.TabIndex = 10
        Me.lblAddressBillingCountry.Text = "Country:"
        '
        'txtAddressBillingPostal
        '
        Me.txtAddressBillingPostal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddressBillingPostal.Location = New System.Drawing.Point(402, 123)
        Me.txtAddressBillingPostal.Name = "txtAddressBillingPostal"
        Me.txtAddressBillingPostal.Size = New System.Drawing.Size(83, 20)
        Me.txtAddressBillingPostal.TabIndex = 9
        '
        'lblAddressBillingPostal
        '
        Me.lblAddressBillingPostal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressBillingPostal.AutoSize = True
        Me.lblAddressBillingPostal.Location = New System.Drawing.Point(323, 126)
        Me.lblAddressBillingPostal.Name = "lblAddressBillingPostal"
        Me.lblAddressBillingPostal.Size = New System.Drawing.Size(61, 13)
        Me.lblAddressBillingPostal.TabIndex = 8
        Me.lblAddressBillingPostal.Text = "ZIP/Postal:"
        '
        'comAddressBillingState
        '
        Me.comAddressBillingState.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comAddressBillingState.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comAddressBillingState.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comAddressBillingState.FormattingEnabled = True
        Me.comAddressBillingState.Location = New System.Drawing.Point(113, 123)
        Me.comAddressBillingState.MaxDropDownItems = 30
        Me.comAddressBillingState.Name = "comAddressBillingState"
        Me.comAddressBillingState.Size = New System.Drawing.Size(204, 21)
        Me.comAddressBillingState.TabIndex = 7
        '
        'lblAddressBillingState
        '
        Me.lblAddressBillingState.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressBillingState.AutoSize = True
        Me.lblAddressBillingState.Location = New System.Drawing.Point(6, 126)
        Me.lblAddressBillingState.Name = "lblAddressBillingState"
        Me.lblAddressBillingState.Size = New System.Drawing.Size(82, 13)
        Me.lblAddressBillingState.TabIndex = 6
        Me.lblAddressBillingState.Text = "State/Province:"
        '
        'txtAddressBillingCity
        '
        Me.txtAddressBillingCity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddressBillingCity.Location = New System.Drawing.Point(113, 97)
        Me.txtAddressBillingCity.Name = "txtAddressBillingCity"
        Me.txtAddressBillingCity.Size = New System.Drawing.Size(372, 20)
        Me.txtAddressBillingCity.TabIndex = 5
        '
        'lblAddressBillingCity
        '
        Me.lblAddressBillingCity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressBillingCity.AutoSize = True
        Me.lblAddressBillingCity.Location = New System.Drawing.Point(6, 100)
        Me.lblAddressBillingCity.Name = "lblAddressBillingCity"
        Me.lblAddressBillingCity.Size = New System.Drawing.Size(27, 13)
        Me.lblAddressBillingCity.TabIndex = 4
        Me.lblAddressBillingCity.Text = "City:"
        '
        'txtAddressBillingAddress2
        '
        Me.txtAddressBillingAddress2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddressBillingAddress2.Location = New System.Drawing.Point(113, 71)
        Me.txtAddressBillingAddress2.Name = "txtAddressBillingAddress2"
        Me.txtAddressBillingAddress2.Size = New System.Drawing.Size(372, 20)
        Me.txtAddressBillingAddress2.TabIndex = 3
        '
        'txtAddressBillingAddress1
        '
        Me.txtAddressBillingAddress1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddressBillingAddress1.Location = New System.Drawing.Point(113, 44)
        Me.txtAddressBillingAddress1.Name = "txtAddressBillingAddress1"
        Me.txtAddressBillingAddress1.Size = New System.Drawing.Size(372, 20)
        Me.txtAddressBillingAddress1.TabIndex = 2
        '
        'lblAddressBillingAddress
        '
        Me.lblAddressBillingAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddressBillingAddress.AutoSize = True
        Me.lblAddressBillingAddress.Location = New System.Drawing.Point(6, 47)
        Me.lblAddressBillingAddress.Name = "lblAddressBillingAddress"
        Me.lblAddressBillingAddress.Size = New System.Drawing.Size(48, 13)
        Me.lblAddressBillingAddress.TabIndex = 1
        Me.lblAddressBillingAddress.Text = "Address:"
        '
        'rbAddressNoDefault
        '
        Me.rbAddressNoDefault.AutoSize = True
        Me.rbAddressNoDefault.Location = New System.Drawing.Point(6, 353)
        Me.rbAddressNoDefault.Name = "rbAddressNoDefault"
        Me.rbAddressNoDefault.Size = New System.Drawing.Size(247, 17)
        Me.rbAddressNoDefault.TabIndex = 13
        Me.rbAddressNoDefault.TabStop = True
        Me.rbAddressNoDefault.Text = "&Always ask me which address to AutoComplete"
        Me.rbAddressNoDefault.UseVisualStyleBackColor = True
        '
        'rbAddressBilling
        '
        Me.rbAddressBilling.AutoSize = True
        Me.rbAddressBilling.Location = New System.Drawing.Point(6, 168)
        Me.rbAddressBilling.Name = "rbAddressBilling"
        Me.rbAddressBilling.Size = New System.Drawing.Size(14, 13)
        Me.rbAddressBilling.TabIndex = 12
        Me.rbAddressBilling.TabStop = True
        Me.rbAddressBilling.UseVisualStyleBackColor = True
        '
        'rbAddressMailing
        '
        Me.rbAddressMailing.AutoSize = True
        Me.rbAddressMailing.Location = New System.Drawing.Point(6, 6)
        Me.rbAddressMailing.Name = "rbAddressMailing"
        Me.rbAddressMailing.Size = New System.Drawing.Size(14, 13)
        Me.rbAddressMailing.TabIndex = 11
        Me.rbAddressMailing.TabStop = True
        Me.rbAddressMailing.UseVisualStyleBackColor = True
        '
        'tabCreditCards
        '
        Me.tabCreditCards.Controls.Add(Me.rbCreditCard1)
        Me.tabCreditCards.Controls.Add(Me.rbCreditCard3)
        Me.tabCreditCards.Controls.Add(Me.rbCreditCard2)
        Me.tabCreditCards.Controls.Add(Me.rbCreditCardNoDefault)
        Me.tabCreditCards.Controls.Add(Me.grpCreditCard1)
        Me.tabCreditCards.Controls.Add(Me.grpCreditCard3)
        Me.tabCreditCards.Controls.Add(Me.grpCreditCard2)
        Me.tabCreditCards.Location = New System.Drawing.Point(4, 22)
        Me.tabCreditCards.Name = "tabCreditCards"
        Me.tabCreditCards.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCreditCards.Size = New System.Drawing.Size(523, 377)
        Me.tabCreditCards.TabIndex = 3
        Me.tabCreditCards.Text = "Credit Cards"
        Me.tabCreditCards.UseVisualStyleBackColor = True
        '
        'rbCreditCard1
        '
        Me.rbCreditCard1.AutoSize = True
        Me.rbCreditCard1.Location = New System.Drawing.Point(6, 6)
        Me.rbCreditCard1.Name = "rbCreditCard1"
        Me.rbCreditCard1.Size = New System.Drawing.Size(14, 13)
        Me.rbCreditCard1.TabIndex = 4
        Me.rbCreditCard1.TabStop = True
        Me.rbCreditCard1.UseVisualStyleBackColor = True
        '
        'rbCreditCard3
        '
        Me.rbCreditCard3.AutoSize = True
        Me.rbCreditCard3.Location = New System.Drawing.Point(6, 236)
        Me.rbCreditCard3.Name = "rbCreditCard3"
        Me.rbCreditCard3.Size = New System.Drawing.Size(14, 13)
        Me.rbCreditCard3.TabIndex = 6
        Me.rbCreditCard3.TabStop = True
        Me.rbCreditCard3.UseVisualStyleBackColor = True
        '
        'rbCreditCard2
        '
        Me.rbCreditCard2.AutoSize = True
        Me.rbCreditCard2.Location = New System.Drawing.Point(6, 121)
        Me.rbCreditCard2.Name = "rbCreditCard2"
        Me.rbCreditCard2.Size = New System.Drawing.Size(14, 13)
        Me.rbCreditCard2.TabIndex = 5
        Me.rbCreditCard2.TabStop = True
        Me.rbCreditCard2.UseVisualStyleBackColor = True
        '
        'rbCreditCardNoDefault
        '
        Me.rbCreditCardNoDefault.AutoSize = True
        Me.rbCreditCardNoDefault.Location = New System.Drawing.Point(6, 351)
        Me.rbCreditCardNoDefault.Name = "rbCreditCardNoDefault"
        Me.rbCreditCardNoDefault.Size = New System.Drawing.Size(260, 17)
        Me.rbCreditCardNoDefault.TabIndex = 3
        Me.rbCreditCardNoDefault.TabStop = True
        Me.rbCreditCardNoDefault.Text = "&Always ask me which credit card to AutoComplete"
        Me.rbCreditCardNoDefault.UseVisualStyleBackColor = True
        '
        'grpCreditCard1
        '
        Me.grpCreditCard1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCreditCard1.Controls.Add(Me.txtCreditCard1Number)
        Me.grpCreditCard1.Controls.Add(Me.numCreditCard1ExpiryYear)
        Me.grpCreditCard1.Controls.Add(Me.lblCreditCard1Type)
        Me.grpCreditCard1.Controls.Add(Me.lblCreditCard1Chv)
        Me.grpCreditCard1.Controls.Add(Me.lblCreditCard1ExpiryYear)
        Me.grpCreditCard1.Controls.Add(Me.txtCreditCard1Chv)
        Me.grpCreditCard1.Controls.Add(Me.numCreditCard1ExpiryMonth)
        Me.grpCreditCard1.Controls.Add(Me.lblCreditCard1ExpiryMonth)
        Me.grpCreditCard1.Controls.Add(Me.lblCreditCard1Number)
        Me.grpCreditCard1.Controls.Add(Me.comCreditCard1Type)
        Me.grpCreditCard1.Controls.Add(Me.lblCreditCard1Expiry)
        Me.grpCreditCard1.Location = New System.Drawing.Point(26, 6)
        Me.grpCreditCard1.Name = "grpCreditCard1"
        Me.grpCreditCard1.Size = New System.Drawing.Size(491, 109)
        Me.grpCreditCard1.TabIndex = 0
        Me.grpCreditCard1.TabStop = False
        Me.grpCreditCard1.Text = "Credit Card &1"
        '
        'txtCreditCard1Number
        '
        Me.txtCreditCard1Number.Location = New System.Drawing.Point(104, 46)
        Me.txtCreditCard1Number.Name = "txtCreditCard1Number"
        Me.txtCreditCard1Number.Size = New System.Drawing.Size(218, 20)
        Me.txtCreditCard1Number.TabIndex = 3
        '
        'numCreditCard1ExpiryYear
        '
        Me.numCreditCard1ExpiryYear.Location = New System.Drawing.Point(303, 72)
        Me.numCreditCard1ExpiryYear.Maximum = New Decimal(New Integer() {2999, 0, 0, 0})
        Me.numCreditCard1ExpiryYear.Minimum = New Decimal(New Integer() {2008, 0, 0, 0})
        Me.numCreditCard1ExpiryYear.Name = "numCreditCard1ExpiryYear"
        Me.numCreditCard1ExpiryYear.Size = New System.Drawing.Size(65, 20)
        Me.numCreditCard1ExpiryYear.TabIndex = 10
        Me.numCreditCard1ExpiryYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCreditCard1ExpiryYear.Value = New Decimal(New Integer() {2013, 0, 0, 0})
        '
        'lblCreditCard1Type
        '
        Me.lblCreditCard1Type.AutoSize = True
        Me.lblCreditCard1Type.Location = New System.Drawing.Point(17, 22)
        Me.lblCreditCard1Type.Name = "lblCreditCard1Type"
        Me.lblCreditCard1Type.Size = New System.Drawing.Size(55, 13)
        Me.lblCreditCard1Type.TabIndex = 0
        Me.lblCreditCard1Type.Text = "Card type:"
        '
        'lblCreditCard1Chv
        '
        Me.lblCreditCard1Chv.AutoSize = True
        Me.lblCreditCard1Chv.Location = New System.Drawing.Point(352, 49)
        Me.lblCreditCard1Chv.Name = "lblCreditCard1Chv"
        Me.lblCreditCard1Chv.Size = New System.Drawing.Size(31, 13)
        Me.lblCreditCard1Chv.TabIndex = 4
        Me.lblCreditCard1Chv.Text = "CVV:"
        '
        'lblCreditCard1ExpiryYear
        '
        Me.lblCreditCard1ExpiryYear.AutoSize = True
        Me.lblCreditCard1ExpiryYear.Location = New System.Drawing.Point(249, 74)
        Me.lblCreditCard1ExpiryYear.Name = "lblCreditCard1ExpiryYear"
        Me.lblCreditCard1ExpiryYear.Size = New System.Drawing.Size(32, 13)
        Me.lblCreditCard1ExpiryYear.TabIndex = 9
        Me.lblCreditCard1ExpiryYear.Text = "Year:"
        '
        'txtCreditCard1Chv
        '
        Me.txtCreditCard1Chv.Location = New System.Drawing.Point(409, 46)
        Me.txtCreditCard1Chv.Name = "txtCreditCard1Chv"
        Me.txtCreditCard1Chv.Size = New System.Drawing.Size(76, 20)
        Me.txtCreditCard1Chv.TabIndex = 5
        '
        'numCreditCard1ExpiryMonth
        '
        Me.numCreditCard1ExpiryMonth.Location = New System.Drawing.Point(161, 72)
        Me.numCreditCard1ExpiryMonth.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numCreditCard1ExpiryMonth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCreditCard1ExpiryMonth.Name = "numCreditCard1ExpiryMonth"
        Me.numCreditCard1ExpiryMonth.Size = New System.Drawing.Size(56, 20)
        Me.numCreditCard1ExpiryMonth.TabIndex = 8
        Me.numCreditCard1ExpiryMonth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCreditCard1ExpiryMonth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblCreditCard1ExpiryMonth
        '
        Me.lblCreditCard1ExpiryMonth.AutoSize = True
        Me.lblCreditCard1ExpiryMonth.Location = New System.Drawing.Point(101, 74)
        Me.lblCreditCard1ExpiryMonth.Name = "lblCreditCard1ExpiryMonth"
        Me.lblCreditCard1ExpiryMonth.Size = New System.Drawing.Size(40, 13)
        Me.lblCreditCard1ExpiryMonth.TabIndex = 7
        Me.lblCreditCard1ExpiryMonth.Text = "Month:"
        '
        'lblCreditCard1Number
        '
        Me.lblCreditCard1Number.AutoSize = True
        Me.lblCreditCard1Number.Location = New System.Drawing.Point(17, 49)
        Me.lblCreditCard1Number.Name = "lblCreditCard1Number"
        Me.lblCreditCard1Number.Size = New System.Drawing.Size(47, 13)
        Me.lblCreditCard1Number.TabIndex = 2
        Me.lblCreditCard1Number.Text = "Number:"
        '
        'comCreditCard1Type
        '
        Me.comCreditCard1Type.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comCreditCard1Type.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comCreditCard1Type.FormattingEnabled = True
        Me.comCreditCard1Type.Items.AddRange(New Object() {"Visa", "MasterCard", "American Express", "Discover", "JCB", "Diners Club", "Maestro", "Carte Bleue", "China UnionPay", "Girocard"})
        Me.comCreditCard1Type.Location = New System.Drawing.Point(104, 19)
        Me.comCreditCard1Type.MaxDropDownItems = 30
        Me.comCreditCard1Type.Name = "comCreditCard1Type"
        Me.comCreditCard1Type.Size = New System.Drawing.Size(218, 21)
        Me.comCreditCard1Type.TabIndex = 1
        '
        'lblCreditCard1Expiry
        '
        Me.lblCreditCard1Expiry.AutoSize = True
        Me.lblCreditCard1Expiry.Location = New System.Drawing.Point(17, 74)
        Me.lblCreditCard1Expiry.Name = "lblCreditCard1Expiry"
        Me.lblCreditCard1Expiry.Size = New System.Drawing.Size(38, 13)
        Me.lblCreditCard1Expiry.TabIndex = 6
        Me.lblCreditCard1Expiry.Text = "Expiry:"
        '
        'grpCreditCard3
        '
        Me.grpCreditCard3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCreditCard3.Controls.Add(Me.txtCreditCard3Number)
        Me.grpCreditCard3.Controls.Add(Me.numCreditCard3ExpiryYear)
        Me.grpCreditCard3.Controls.Add(Me.lblCreditCard3ExpiryYear)
        Me.grpCreditCard3.Controls.Add(Me.lblCreditCard3ExpiryMonth)
        Me.grpCreditCard3.Controls.Add(Me.lblCreditCard3Expiry)
        Me.grpCreditCard3.Controls.Add(Me.numCreditCard3ExpiryMonth)
        Me.grpCreditCard3.Controls.Add(Me.lblCreditCard3Chv)
        Me.grpCreditCard3.Controls.Add(Me.txtCreditCard3Chv)
        Me.grpCreditCard3.Controls.Add(Me.lblCreditCard3Number)
        Me.grpCreditCard3.Controls.Add(Me.comCreditCard3Type)
        Me.grpCreditCard3.Controls.Add(Me.lblCreditCard3Type)
        Me.grpCreditCard3.Location = New System.Drawing.Point(26, 236)
        Me.grpCreditCard3.Name = "grpCreditCard3"
        Me.grpCreditCard3.Size = New System.Drawing.Size(491, 109)
        Me.grpCreditCard3.TabIndex = 2
        Me.grpCreditCard3.TabStop = False
        Me.grpCreditCard3.Text = "Credit Card &3"
        '
        'txtCreditCard3Number
        '
        Me.txtCreditCard3Number.Location = New System.Drawing.Point(104, 47)
        Me.txtCreditCard3Number.Name = "txtCreditCard3Number"
        Me.txtCreditCard3Number.Size = New System.Drawing.Size(218, 20)
        Me.txtCreditCard3Number.TabIndex = 3
        '
        'numCreditCard3ExpiryYear
        '
        Me.numCreditCard3ExpiryYear.Location = New System.Drawing.Point(303, 73)
        Me.numCreditCard3ExpiryYear.Maximum = New Decimal(New Integer() {2999, 0, 0, 0})
        Me.numCreditCard3ExpiryYear.Minimum = New Decimal(New Integer() {2008, 0, 0, 0})
        Me.numCreditCard3ExpiryYear.Name = "numCreditCard3ExpiryYear"
        Me.numCreditCard3ExpiryYear.Size = New System.Drawing.Size(65, 20)
        Me.numCreditCard3ExpiryYear.TabIndex = 10
        Me.numCreditCard3ExpiryYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCreditCard3ExpiryYear.Value = New Decimal(New Integer() {2013, 0, 0, 0})
        '
        'lblCreditCard3ExpiryYear
        '
        Me.lblCreditCard3ExpiryYear.AutoSize = True
        Me.lblCreditCard3ExpiryYear.Location = New System.Drawing.Point(249, 75)
        Me.lblCreditCard3ExpiryYear.Name = "lblCreditCard3ExpiryYear"
        Me.lblCreditCard3ExpiryYear.Size = New System.Drawing.Size(32, 13)
        Me.lblCreditCard3ExpiryYear.TabIndex = 9
        Me.lblCreditCard3ExpiryYear.Text = "Year:"
        '
        'lblCreditCard3ExpiryMonth
        '
        Me.lblCreditCard3ExpiryMonth.AutoSize = True
        Me.lblCreditCard3ExpiryMonth.Location = New System.Drawing.Point(101, 75)
        Me.lblCreditCard3ExpiryMonth.Name = "lblCreditCard3ExpiryMonth"
        Me.lblCreditCard3ExpiryMonth.Size = New System.Drawing.Size(40, 13)
        Me.lblCreditCard3ExpiryMonth.TabIndex = 7
        Me.lblCreditCard3ExpiryMonth.Text = "Month:"
        '
        'lblCreditCard3Expiry
        '
        Me.lblCreditCard3Expiry.AutoSize = True
        Me.lblCreditCard3Expiry.Location = New System.Drawing.Point(17, 75)
        Me.lblCreditCard3Expiry.Name = "lblCreditCard3Expiry"
        Me.lblCreditCard3Expiry.Size = New System.Drawing.Size(38, 13)
        Me.lblCreditCard3Expiry.TabIndex = 6
        Me.lblCreditCard3Expiry.Text = "Expiry:"
        '
        'numCreditCard3ExpiryMonth
        '
        Me.numCreditCard3ExpiryMonth.Location = New System.Drawing.Point(161, 73)
        Me.numCreditCard3ExpiryMonth.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numCreditCard3ExpiryMonth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCreditCard3ExpiryMonth.Name = "numCreditCard3ExpiryMonth"
        Me.numCreditCard3ExpiryMonth.Size = New System.Drawing.Size(56, 20)
        Me.numCreditCard3ExpiryMonth.TabIndex = 8
        Me.numCreditCard3ExpiryMonth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCreditCard3ExpiryMonth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblCreditCard3Chv
        '
        Me.lblCreditCard3Chv.AutoSize = True
        Me.lblCreditCard3Chv.Location = New System.Drawing.Point(352, 50)
        Me.lblCreditCard3Chv.Name = "lblCreditCard3Chv"
        Me.lblCreditCard3Chv.Size = New System.Drawing.Size(31, 13)
        Me.lblCreditCard3Chv.TabIndex = 4
        Me.lblCreditCard3Chv.Text = "CVV:"
        '
        'txtCreditCard3Chv
        '
        Me.txtCreditCard3Chv.Location = New System.Drawing.Point(409, 47)
        Me.txtCreditCard3Chv.Name = "txtCreditCard3Chv"
        Me.txtCreditCard3Chv.Size = New System.Drawing.Size(76, 20)
        Me.txtCreditCard3Chv.TabIndex = 5
        '
        'lblCreditCard3Number
        '
        Me.lblCreditCard3Number.AutoSize = True
        Me.lblCreditCard3Number.Location = New System.Drawing.Point(17, 50)
        Me.lblCreditCard3Number.Name = "lblCreditCard3Number"
        Me.lblCreditCard3Number.Size = New System.Drawing.Size(47, 13)
        Me.lblCreditCard3Number.TabIndex = 2
        Me.lblCreditCard3Number.Text = "Number:"
        '
        'comCreditCard3Type
        '
        Me.comCreditCard3Type.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comCreditCard3Type.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comCreditCard3Type.FormattingEnabled = True
        Me.comCreditCard3Type.Items.AddRange(New Object() {"Visa", "MasterCard", "American Express", "Discover", "JCB", "Diners Club", "Maestro", "Carte Bleue", "China UnionPay", "Girocard"})
        Me.comCreditCard3Type.Location = New System.Drawing.Point(104, 19)
        Me.comCreditCard3Type.MaxDropDownItems = 30
        Me.comCreditCard3Type.Name = "comCreditCard3Type"
        Me.comCreditCard3Type.Size = New System.Drawing.Size(218, 21)
        Me.comCreditCard3Type.TabIndex = 1
        '
        'lblCreditCard3Type
        '
        Me.lblCreditCard3Type.AutoSize = True
        Me.lblCreditCard3Type.Location = New System.Drawing.Point(17, 22)
        Me.lblCreditCard3Type.Name = "lblCreditCard3Type"
        Me.lblCreditCard3Type.Size = New System.Drawing.Size(55, 13)
        Me.lblCreditCard3Type.TabIndex = 0
        Me.lblCreditCard3Type.Text = "Card type:"
        '
        'grpCreditCard2
        '
        Me.grpCreditCard2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCreditCard2.Controls.Add(Me.txtCreditCard2Number)
        Me.grpCreditCard2.Controls.Add(Me.numCreditCard2ExpiryYear)
        Me.grpCreditCard2.Controls.Add(Me.lblCreditCard2ExpiryYear)
        Me.grpCreditCard2.Controls.Add(Me.lblCreditCard2ExpiryMonth)
        Me.grpCreditCard2.Controls.Add(Me.lblCreditCard2Expiry)
        Me.grpCreditCard2.Controls.Add(Me.numCreditCard2ExpiryMonth)
        Me.grpCreditCard2.Controls.Add(Me.lblCreditCard2Chv)
        Me.grpCreditCard2.Controls.Add(Me.txtCreditCard2Chv)
        Me.grpCreditCard2.Controls.Add(Me.lblCreditCard2Number)
        Me.grpCreditCard2.Controls.Add(Me.comCreditCard2Type)
        Me.grpCreditCard2.Controls.Add(Me.lblCreditCard2Type)
        Me.grpCreditCard2.Location = New System.Drawing.Point(26, 121)
        Me.grpCreditCard2.Name = "grpCreditCard2"
        Me.grpCreditCard2.Size = New System.Drawing.Size(491, 109)
        Me.grpCreditCard2.TabIndex = 1
        Me.grpCreditCard2.TabStop = False
        Me.grpCreditCard2.Text = "Credit Card &2"
        '
        'txtCreditCard2Number
        '
        Me.txtCreditCard2Number.Location = New System.Drawing.Point(104, 46)
        Me.txtCreditCard2Number.Name = "txtCreditCard2Number"
        Me.txtCreditCard2Number.Size = New System.Drawing.Size(218, 20)
        Me.txtCreditCard2Number.TabIndex = 3
        '
        'numCreditCard2ExpiryYear
        '
        Me.numCreditCard2ExpiryYear.Location = New System.Drawing.Point(303, 72)
        Me.numCreditCard2ExpiryYear.Maximum = New Decimal(New Integer() {2999, 0, 0, 0})
        Me.numCreditCard2ExpiryYear.Minimum = New Decimal(New Integer() {2008, 0, 0, 0})
        Me.numCreditCard2ExpiryYear.Name = "numCreditCard2ExpiryYear"
        Me.numCreditCard2ExpiryYear.Size = New System.Drawing.Size(65, 20)
        Me.numCreditCard2ExpiryYear.TabIndex = 10
        Me.numCreditCard2ExpiryYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCreditCard2ExpiryYear.Value = New Decimal(New Integer() {2013, 0, 0, 0})
        '
        'lblCreditCard2ExpiryYear
        '
        Me.lblCreditCard2ExpiryYear.AutoSize = True
        Me.lblCreditCard2ExpiryYear.Location = New System.Drawing.Point(249, 74)
        Me.lblCreditCard2ExpiryYear.Name = "lblCreditCard2ExpiryYear"
        Me.lblCreditCard2ExpiryYear.Size = New System.Drawing.Size(32, 13)
        Me.lblCreditCard2ExpiryYear.TabIndex = 9
        Me.lblCreditCard2ExpiryYear.Text = "Year:"
        '
        'lblCreditCard2ExpiryMonth
        '
        Me.lblCreditCard2ExpiryMonth.AutoSize = True
        Me.lblCreditCard2ExpiryMonth.Location = New System.Drawing.Point(101, 74)
        Me.lblCreditCard2ExpiryMonth.Name = "lblCreditCard2ExpiryMonth"
        Me.lblCreditCard2ExpiryMonth.Size = New System.Drawing.Size(40, 13)
        Me.lblCreditCard2ExpiryMonth.TabIndex = 7
        Me.lblCreditCard2ExpiryMonth.Text = "Month:"
        '
        'lblCreditCard2Expiry
        '
        Me.lblCreditCard2Expiry.AutoSize = True
        Me.lblCreditCard2Expiry.Location = New System.Drawing.Point(17, 74)
        Me.lblCreditCard2Expiry.Name = "lblCreditCard2Expiry"
        Me.lblCreditCard2Expiry.Size = New System.Drawing.Size(38, 13)
        Me.lblCreditCard2Expiry.TabIndex = 6
        Me.lblCreditCard2Expiry.Text = "Expiry:"
        '
        'numCreditCard2ExpiryMonth
        '
        Me.numCreditCard2ExpiryMonth.Location = New System.Drawing.Point(161, 72)
        Me.numCreditCard2ExpiryMonth.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numCreditCard2ExpiryMonth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCreditCard2ExpiryMonth.Name = "numCreditCard2ExpiryMonth"
        Me.numCreditCard2ExpiryMonth.Size = New System.Drawing.Size(56, 20)
        Me.numCreditCard2ExpiryMonth.TabIndex = 8
        Me.numCreditCard2ExpiryMonth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCreditCard2ExpiryMonth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblCreditCard2Chv
        '
        Me.lblCreditCard2Chv.AutoSize = True
        Me.lblCreditCard2Chv.Location = New System.Drawing.Point(352, 49)
        Me.lblCreditCard2Chv.Name = "lblCreditCard2Chv"
        Me.lblCreditCard2Chv.Size = New System.Drawing.Size(31, 13)
        Me.lblCreditCard2Chv.TabIndex = 4
        Me.lblCreditCard2Chv.Text = "CVV:"
        '
        'txtCreditCard2Chv
        '
        Me.txtCreditCard2Chv.Location = New System.Drawing.Point(409, 46)
        Me.txtCreditCard2Chv.Name = "txtCreditCard2Chv"
        Me.txtCreditCard2Chv.Size = New System.Drawing.Size(76, 20)
        Me.txtCreditCard2Chv.TabIndex = 5
        '
        'lblCreditCard2Number
        '
        Me.lblCreditCard2Number.AutoSize = True
        Me.lblCreditCard2Number.Location = New System.Drawing.Point(17, 49)
        Me.lblCreditCard2Number.Name = "lblCreditCard2Number"
        Me.lblCreditCard2Number.Size = New System.Drawing.Size(47, 13)
        Me.lblCreditCard2Number.TabIndex = 2
        Me.lblCreditCard2Number.Text = "Number:"
        '
        'comCreditCard2Type
        '
        Me.comCreditCard2Type.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.comCreditCard2Type.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comCreditCard2Type.FormattingEnabled = True
        Me.comCreditCard2Type.Items.AddRange(New Object() {"Visa", "MasterCard", "American Express", "Discover", "JCB", "Diners Club", "Maestro", "Carte Bleue", "China UnionPay", "Girocard"})
        Me.comCreditCard2Type.Location = New System.Drawing.Point(104, 19)
        Me.comCreditCard2Type.MaxDropDownItems = 30
        Me.comCreditCard2Type.Name = "comCreditCard2Type"
        Me.comCreditCard2Type.Size = New System.Drawing.Size(218, 21)
        Me.comCreditCard2Type.TabIndex = 1
        '
        'lblCreditCard2Type
        '
        Me.lblCreditCard2Type.AutoSize = True
        Me.lblCreditCard2Type.Location = New System.Drawing.Point(17, 22)
        Me.lblCreditCard2Type.Name = "lblCreditCard2Type"
        Me.lblCreditCard2Type.Size = New System.Drawing.Size(55, 13)
        Me.lblCreditCard2Type.TabIndex = 0
        Me.lblCreditCard2Type.Text = "Card type:"
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.txtDescription)
        Me.tabGeneral.Controls.Add(Me.btnIcon)
        Me.tabGeneral.Controls.Add(Me.grpParentGroup)
        Me.tabGeneral.Controls.Add(Me.grpAutoComplete)
        Me.tabGeneral.Controls.Add(Me.grpNotes)
        Me.tabGeneral.Controls.Add(Me.grpCustomFields)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(523, 377)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'txtDescription
        '
        Me.txtDescription.AccessibleName = "Name"
        Me.txtDescription.AllowPromptWhileFocused = True
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtDescription.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtDescription.Location = New System.Drawing.Point(46, 21)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtDescription.PromptText = "Type a name for this identity"
        Me.txtDescription.ShowPrompt = True
        Me.txtDescription.Size = New System.Drawing.Size(465, 20)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Text = "Type a name for this identity"
        '
        'btnIcon
        '
        Me.btnIcon.AccessibleName = "Change Icon"
        Me.btnIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIcon.Location = New System.Drawing.Point(6, 13)
        Me.btnIcon.Name = "btnIcon"
        Me.btnIcon.PaintImage = True
        Me.btnIcon.Size = New System.Drawing.Size(34, 34)
        Me.btnIcon.TabIndex = 0
        Me.btnIcon.Text = "Icon"
        Me.ToolTip.SetToolTip(Me.btnIcon, "Change icon")
        Me.btnIcon.UseVisualStyleBackColor = True
        '
        'grpParentGroup
        '
        Me.grpParentGroup.Controls.Add(Me.comParentGroup)
        Me.grpParentGroup.Location = New System.Drawing.Point(6, 193)
        Me.grpParentGroup.Name = "grpParentGroup"
        Me.grpParentGroup.Size = New System.Drawing.Size(285, 54)
        Me.grpParentGroup.TabIndex = 3
        Me.grpParentGroup.TabStop = False
        Me.grpParentGroup.Text = "&Parent group"
        '
        'comParentGroup
        '
        Me.comParentGroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comParentGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comParentGroup.FormattingEnabled = True
        Me.comParentGroup.GroupSorter = Nothing
        Me.comParentGroup.Location = New System.Drawing.Point(15, 19)
        Me.comParentGroup.MaxDropDownItems = 30
        Me.comParentGroup.Name = "comParentGroup"
        Me.comParentGroup.Size = New System.Drawing.Size(270, 21)
        Me.comParentGroup.Sorted = True
        Me.comParentGroup.TabIndex = 0
        '
        'grpAutoComplete
        '
        Me.grpAutoComplete.Controls.Add(Me.lblSmartAutoCompleteWarning)
        Me.grpAutoComplete.Controls.Add(Me.picInformationIcon)
        Me.grpAutoComplete.Controls.Add(Me.hkcAutoComplete)
        Me.grpAutoComplete.Location = New System.Drawing.Point(6, 253)
        Me.grpAutoComplete.Name = "grpAutoComplete"
        Me.grpAutoComplete.Size = New System.Drawing.Size(505, 99)
        Me.grpAutoComplete.TabIndex = 5
        Me.grpAutoComplete.TabStop = False
        Me.grpAutoComplete.Text = "&AutoComplete shortcut key (for this identity only)"
        '
        'lblSmartAutoCompleteWarning
        '
        Me.lblSmartAutoCompleteWarning.ForeColor = System.Drawing.SystemColors.InfoText
        Me.lblSmartAutoCompleteWarning.Location = New System.Drawing.Point(40, 68)
        Me.lblSmartAutoCompleteWarning.Margin = New System.Windows.Forms.Padding(3)
        Me.lblSmartAutoCompleteWarning.Name = "lblSmartAutoCompleteWarning"
        Me.lblSmartAutoCompleteWarning.Size = New System.Drawing.Size(459, 33)
        Me.lblSmartAutoCompleteWarning.TabIndex = 1
        Me.lblSmartAutoCompleteWarning.Text = "Identities can only be AutoCompleted in Internet Explorer, Mozilla Firefox, and G" & _
            "oogle Chrome."
        '
        'picInformationIcon
        '
        Me.picInformationIcon.Image = My.Resources.Resources.information_16_16_16M
        Me.picInformationIcon.Location = New System.Drawing.Point(18, 68)
        Me.picInformationIcon.Name = "picInformationIcon"
        Me.picInformationIcon.Size = New System.Drawing.Size(16, 16)
        Me.picInformationIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picInformationIcon.TabIndex = 9
        Me.picInformationIcon.TabStop = False
        '
        'hkcAutoComplete
        '
        Me.hkcAutoComplete.DefaultModifiers = CType((Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt), Win32.GetHotKeyModifier)
        Me.hkcAutoComplete.ExtendedFlag = False
        Me.hkcAutoComplete.HotKeyModifiers = Win32.GetHotKeyModifier.None
        Me.hkcAutoComplete.HotKeyRules = CType((((Win32.SetHotKeyRulesModifier.None Or Win32.SetHotKeyRulesModifier.Shift) _
                    Or Win32.SetHotKeyRulesModifier.Control) _
                    Or Win32.SetHotKeyRulesModifier.Alt), Win32.SetHotKeyRulesModifier)
        Me.hkcAutoComplete.Key = System.Windows.Forms.Keys.None
        Me.hkcAutoComplete.Location = New System.Drawing.Point(14, 19)
        Me.hkcAutoComplete.Name = "hkcAutoComplete"
        Me.hkcAutoComplete.Size = New System.Drawing.Size(229, 38)
        Me.hkcAutoComplete.TabIndex = 0
        '
        'grpNotes
        '
        Me.grpNotes.Controls.Add(Me.txtNotes)
        Me.grpNotes.Location = New System.Drawing.Point(300, 56)
        Me.grpNotes.Name = "grpNotes"
        Me.grpNotes.Size = New System.Drawing.Size(211, 191)
        Me.grpNotes.TabIndex = 4
        Me.grpNotes.TabStop = False
        Me.grpNotes.Text = "&Notes"
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsReturn = True
        Me.txtNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.Location = New System.Drawing.Point(0, 19)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(211, 158)
        Me.txtNotes.TabIndex = 0
        '
        'grpCustomFields
        '
        Me.grpCustomFields.Controls.Add(Me.txtCustom4)
        Me.grpCustomFields.Controls.Add(Me.txtCustom4Descriptor)
        Me.grpCustomFields.Controls.Add(Me.txtCustom3)
        Me.grpCustomFields.Controls.Add(Me.txtCustom3Descriptor)
        Me.grpCustomFields.Controls.Add(Me.txtCustom2)
        Me.grpCustomFields.Controls.Add(Me.txtCustom2Descriptor)
        Me.grpCustomFields.Controls.Add(Me.txtCustom1)
        Me.grpCustomFields.Controls.Add(Me.txtCustom1Descriptor)
        Me.grpCustomFields.Location = New System.Drawing.Point(6, 56)
        Me.grpCustomFields.Margin = New System.Windows.Forms.Padding(3, 3, 6, 3)
        Me.grpCustomFields.Name = "grpCustomFields"
        Me.grpCustomFields.Size = New System.Drawing.Size(285, 131)
        Me.grpCustomFields.TabIndex = 2
        Me.grpCustomFields.TabStop = False
        Me.grpCustomFields.Text = "&Custom fields"
        '
        'txtCustom4
        '
        Me.txtCustom4.AllowPromptWhileFocused = True
        Me.txtCustom4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom4.Location = New System.Drawing.Point(108, 97)
        Me.txtCustom4.Name = "txtCustom4"
        Me.txtCustom4.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom4.PromptText = "Value"
        Me.txtCustom4.ShowPrompt = True
        Me.txtCustom4.Size = New System.Drawing.Size(177, 20)
        Me.txtCustom4.TabIndex = 7
        Me.txtCustom4.Text = "Value"
        '
        'txtCustom4Descriptor
        '
        Me.txtCustom4Descriptor.AllowPromptWhileFocused = True
        Me.txtCustom4Descriptor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom4Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom4Descriptor.Location = New System.Drawing.Point(15, 97)
        Me.txtCustom4Descriptor.Name = "txtCustom4Descriptor"
        Me.txtCustom4Descriptor.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom4Descriptor.PromptText = "Name"
        Me.txtCustom4Descriptor.ShowPrompt = True
        Me.txtCustom4Descriptor.Size = New System.Drawing.Size(87, 20)
        Me.txtCustom4Descriptor.TabIndex = 6
        Me.txtCustom4Descriptor.Text = "Name"
        '
        'txtCustom3
        '
        Me.txtCustom3.AllowPromptWhileFocused = True
        Me.txtCustom3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom3.Location = New System.Drawing.Point(108, 71)
        Me.txtCustom3.Name = "txtCustom3"
        Me.txtCustom3.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom3.PromptText = "Value"
        Me.txtCustom3.ShowPrompt = True
        Me.txtCustom3.Size = New System.Drawing.Size(177, 20)
        Me.txtCustom3.TabIndex = 5
        Me.txtCustom3.Text = "Value"
        '
        'txtCustom3Descriptor
        '
        Me.txtCustom3Descriptor.AllowPromptWhileFocused = True
        Me.txtCustom3Descriptor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom3Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom3Descriptor.Location = New System.Drawing.Point(15, 71)
        Me.txtCustom3Descriptor.Name = "txtCustom3Descriptor"
        Me.txtCustom3Descriptor.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom3Descriptor.PromptText = "Name"
        Me.txtCustom3Descriptor.ShowPrompt = True
        Me.txtCustom3Descriptor.Size = New System.Drawing.Size(87, 20)
        Me.txtCustom3Descriptor.TabIndex = 4
        Me.txtCustom3Descriptor.Text = "Name"
        '
        'txtCustom2
        '
        Me.txtCustom2.AllowPromptWhileFocused = True
        Me.txtCustom2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom2.Location = New System.Drawing.Point(108, 45)
        Me.txtCustom2.Name = "txtCustom2"
        Me.txtCustom2.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom2.PromptText = "Value"
        Me.txtCustom2.ShowPrompt = True
        Me.txtCustom2.Size = New System.Drawing.Size(177, 20)
        Me.txtCustom2.TabIndex = 3
        Me.txtCustom2.Text = "Value"
        '
        'txtCustom2Descriptor
        '
        Me.txtCustom2Descriptor.AllowPromptWhileFocused = True
        Me.txtCustom2Descriptor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom2Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom2Descriptor.Location = New System.Drawing.Point(15, 45)
        Me.txtCustom2Descriptor.Name = "txtCustom2Descriptor"
        Me.txtCustom2Descriptor.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom2Descriptor.PromptText = "Name"
        Me.txtCustom2Descriptor.ShowPrompt = True
        Me.txtCustom2Descriptor.Size = New System.Drawing.Size(87, 20)
        Me.txtCustom2Descriptor.TabIndex = 2
        Me.txtCustom2Descriptor.Text = "Name"
        '
        'txtCustom1
        '
        Me.txtCustom1.AllowPromptWhileFocused = True
        Me.txtCustom1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom1.Location = New System.Drawing.Point(108, 19)
        Me.txtCustom1.Name = "txtCustom1"
        Me.txtCustom1.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom1.PromptText = "Value"
        Me.txtCustom1.ShowPrompt = True
        Me.txtCustom1.Size = New System.Drawing.Size(177, 20)
        Me.txtCustom1.TabIndex = 1
        Me.txtCustom1.Text = "Value"
        '
        'txtCustom1Descriptor
        '
        Me.txtCustom1Descriptor.AllowPromptWhileFocused = True
        Me.txtCustom1Descriptor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom1Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom1Descriptor.Location = New System.Drawing.Point(15, 19)
        Me.txtCustom1Descriptor.Name = "txtCustom1Descriptor"
        Me.txtCustom1Descriptor.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom1Descriptor.PromptText = "Name"
        Me.txtCustom1Descriptor.ShowPrompt = True
        Me.txtCustom1Descriptor.Size = New System.Drawing.Size(87, 20)
        Me.txtCustom1Descriptor.TabIndex = 0
        Me.txtCustom1Descriptor.Text = "Name"
        '
        'tabSecurity
        '
        Me.tabSecurity.Controls.Add(Me.grpMetadata)
        Me.tabSecurity.Controls.Add(Me.grpAccessControlList)
        Me.tabSecurity.Location = New System.Drawing.Point(4, 22)
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSecurity.Size = New System.Drawing.Size(523, 377)
        Me.tabSecurity.TabIndex = 4
        Me.tabSecurity.Text = "Security"
        Me.tabSecurity.UseVisualStyleBackColor = True
        '
        'grpMetadata
        '
        Me.grpMetadata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpMetadata.Controls.Add(Me.lblDateModified)
        Me.grpMetadata.Controls.Add(Me.lblDateCreated)
        Me.grpMetadata.Controls.Add(Me.lblDateModifiedDescriptor)
        Me.grpMetadata.Controls.Add(Me.lblDateCreatedDescriptor)
        Me.grpMetadata.Location = New System.Drawing.Point(6, 276)
        Me.grpMetadata.Name = "grpMetadata"
        Me.grpMetadata.Size = New System.Drawing.Size(511, 95)
        Me.grpMetadata.TabIndex = 1
        Me.grpMetadata.TabStop = False
        Me.grpMetadata.Text = "Creation and Modification dates"
        '
        'lblDateModified
        '
        Me.lblDateModified.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateModified.AutoSize = True
        Me.lblDateModified.Location = New System.Drawing.Point(80, 56)
        Me.lblDateModified.Name = "lblDateModified"
        Me.lblDateModified.Size = New System.Drawing.Size(0, 13)
        Me.lblDateModified.TabIndex = 3
        '
        'lblDateCreated
        '
        Me.lblDateCreated.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateCreated.AutoSize = True
        Me.lblDateCreated.Location = New System.Drawing.Point(80, 33)
        Me.lblDateCreated.Name = "lblDateCreated"
        Me.lblDateCreated.Size = New System.Drawing.Size(0, 13)
        Me.lblDateCreated.TabIndex = 1
        '
        'lblDateModifiedDescriptor
        '
        Me.lblDateModifiedDescriptor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateModifiedDescriptor.AutoSize = True
        Me.lblDateModifiedDescriptor.Location = New System.Drawing.Point(6, 56)
        Me.lblDateModifiedDescriptor.Name = "lblDateModifiedDescriptor"
        Me.lblDateModifiedDescriptor.Size = New System.Drawing.Size(50, 13)
        Me.lblDateModifiedDescriptor.TabIndex = 2
        Me.lblDateModifiedDescriptor.Text = "Modified:"
        '
        'lblDateCreatedDescriptor
        '
        Me.lblDateCreatedDescriptor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateCreatedDescriptor.AutoSize = True
        Me.lblDateCreatedDescriptor.Location = New System.Drawing.Point(6, 33)
        Me.lblDateCreatedDescriptor.Name = "lblDateCreatedDescriptor"
        Me.lblDateCreatedDescriptor.Size = New System.Drawing.Size(47, 13)
        Me.lblDateCreatedDescriptor.TabIndex = 0
        Me.lblDateCreatedDescriptor.Text = "Created:"
        '
        'grpAccessControlList
        '
        Me.grpAccessControlList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAccessControlList.Controls.Add(Me.lvAccessControlList)
        Me.grpAccessControlList.Controls.Add(Me.Label3)
        Me.grpAccessControlList.Controls.Add(Me.Label1)
        Me.grpAccessControlList.Controls.Add(Me.btnRemoveUser)
        Me.grpAccessControlList.Controls.Add(Me.btnAddUser)
        Me.grpAccessControlList.Location = New System.Drawing.Point(6, 6)
        Me.grpAccessControlList.Name = "grpAccessControlList"
        Me.grpAccessControlList.Size = New System.Drawing.Size(511, 247)
        Me.grpAccessControlList.TabIndex = 0
        Me.grpAccessControlList.TabStop = False
        Me.grpAccessControlList.Text = "Sharing permissions"
        '
        'lvAccessControlList
        '
        Me.lvAccessControlList.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.lvAccessControlList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvAccessControlList.FullRowSelect = True
        Me.lvAccessControlList.HideSelection = False
        Me.lvAccessControlList.Location = New System.Drawing.Point(6, 32)
        Me.lvAccessControlList.MultiSelect = False
        Me.lvAccessControlList.Name = "lvAccessControlList"
        Me.lvAccessControlList.Size = New System.Drawing.Size(499, 181)
        Me.lvAccessControlList.SmallImageList = Me.ilUserIcons
        Me.lvAccessControlList.TabIndex = 1
        Me.lvAccessControlList.UseCompatibleStateImageBehavior = False
        Me.lvAccessControlList.View = System.Windows.Forms.View.SmallIcon
        '
        'ilUserIcons
        '
        Me.ilUserIcons.ImageStream = CType(resources.GetObject("ilUserIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilUserIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ilUserIcons.Images.SetKeyName(0, "user_16_16_16M.png")
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 224)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(236, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To share this identity with a user, click Add User."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Users:"
        '
        'btnRemoveUser
        '
        Me.btnRemoveUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveUser.Enabled = False
        Me.btnRemoveUser.Location = New System.Drawing.Point(415, 219)
        Me.btnRemoveUser.Name = "btnRemoveUser"
        Me.btnRemoveUser.Size = New System.Drawing.Size(90, 22)
        Me.btnRemoveUser.TabIndex = 4
        Me.btnRemoveUser.Text = "&Remove User"
        Me.btnRemoveUser.UseVisualStyleBackColor = True
        '
        'btnAddUser
        '
        Me.btnAddUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddUser.Location = New System.Drawing.Point(319, 219)
        Me.btnAddUser.Name = "btnAddUser"
        Me.btnAddUser.Size = New System.Drawing.Size(90, 22)
        Me.btnAddUser.TabIndex = 3
        Me.btnAddUser.Text = "&Add User..."
        Me.btnAddUser.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(387, 421)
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
        Me.btnCancel.Location = New System.Drawing.Point(468, 421)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPreviousTab
        '
        Me.btnPreviousTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPreviousTab.Location = New System.Drawing.Point(12, 421)
        Me.btnPreviousTab.Name = "btnPreviousTab"
        Me.btnPreviousTab.Size = New System.Drawing.Size(32, 23)
        Me.btnPreviousTab.TabIndex = 3
        Me.btnPreviousTab.Text = "<<"
        Me.btnPreviousTab.UseVisualStyleBackColor = True
        Me.btnPreviousTab.Visible = False
        '
        'btnNextTab
        '
        Me.btnNextTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNextTab.Location = New System.Drawing.Point(50, 421)
        Me.btnNextTab.Name = "btnNextTab"
        Me.btnNextTab.Size = New System.Drawing.Size(32, 23)
        Me.btnNextTab.TabIndex = 4
        Me.btnNextTab.Text = ">>"
        Me.btnNextTab.UseVisualStyleBackColor = True
        Me.btnNextTab.Visible = False
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'frmIdentityProperties
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(555, 456)
        Me.Controls.Add(Me.btnNextTab)
        Me.Controls.Add(Me.btnPreviousTab)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(561, 482)
        Me.Name = "frmIdentityProperties"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "#Description# - Identity"
        Me.TabControl.ResumeLayout(False)
        Me.tabPersonal.ResumeLayout(False)
        Me.tabPersonal.PerformLayout()
        Me.grpName.ResumeLayout(False)
        Me.grpName.PerformLayout()
        Me.tabContacts.ResumeLayout(False)
        Me.grpEmail.ResumeLayout(False)
        Me.grpEmail.PerformLayout()
        Me.grpTelephone.ResumeLayout(False)
        Me.grpTelephone.PerformLayout()
        Me.tabAddresses.ResumeLayout(False)
        Me.tabAddresses.PerformLayout()
        Me.grpAddressMailing.ResumeLayout(False)
        Me.grpAddressMailing.PerformLayout()
        Me.grpAddressBilling.ResumeLayout(False)
        Me.grpAddressBilling.PerformLayout()
        Me.tabCreditCards.ResumeLayout(False)
        Me.tabCreditCards.PerformLayout()
        Me.grpCreditCard1.ResumeLayout(False)
        Me.grpCreditCard1.PerformLayout()
        CType(Me.numCreditCard1ExpiryYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCreditCard1ExpiryMonth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCreditCard3.ResumeLayout(False)
        Me.grpCreditCard3.PerformLayout()
        CType(Me.numCreditCard3ExpiryYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCreditCard3ExpiryMonth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCreditCard2.ResumeLayout(False)
        Me.grpCreditCard2.PerformLayout()
        CType(Me.numCreditCard2ExpiryYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCreditCard2ExpiryMonth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.grpParentGroup.ResumeLayout(False)
        Me.grpAutoComplete.ResumeLayout(False)
        CType(Me.picInformationIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNotes.ResumeLayout(False)
        Me.grpNotes.PerformLayout()
        Me.grpCustomFields.ResumeLayout(False)
        Me.grpCustomFields.PerformLayout()
        Me.tabSecurity.ResumeLayout(False)
        Me.grpMetadata.ResumeLayout(False)
        Me.grpMetadata.PerformLayout()
        Me.grpAccessControlList.ResumeLayout(False)
        Me.grpAccessControlList.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
