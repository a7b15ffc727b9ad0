<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPasswordProperties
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPasswordProperties))
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.txtDescription = New Zalnezo.PromptTextBox()
        Me.btnIcon = New Zalnezo.ButtonLightweight()
        Me.FaviconContextMenu = New Zalnezo.ContextMenuStripEx()
        Me.itmRefreshFavicon = New Zalnezo.ToolStripMenuItemEx()
        Me.GroupBoxLightweight2 = New Zalnezo.GroupBoxLightweight()
        Me.comParentGroup = New Zalnezo.GroupHierarchyComboBox()
        Me.grpCustomFields = New Zalnezo.GroupBoxLightweight()
        Me.pnlCustomFields = New System.Windows.Forms.Panel()
        Me.txtCustom4 = New Zalnezo.PromptTextBox()
        Me.txtCustom4Descriptor = New Zalnezo.PromptTextBox()
        Me.txtCustom3 = New Zalnezo.PromptTextBox()
        Me.txtCustom3Descriptor = New Zalnezo.PromptTextBox()
        Me.txtCustom2 = New Zalnezo.PromptTextBox()
        Me.txtCustom2Descriptor = New Zalnezo.PromptTextBox()
        Me.txtCustom1 = New Zalnezo.PromptTextBox()
        Me.txtCustom1Descriptor = New Zalnezo.PromptTextBox()
        Me.dgvCustomFields = New Zalnezo.DataGridViewEx()
        Me.CustomFieldsNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CustomFieldsValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpNotes = New Zalnezo.GroupBoxLightweight()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.GroupBoxLightweight1 = New Zalnezo.GroupBoxLightweight()
        Me.btnUrl = New System.Windows.Forms.Button()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.btnGeneratePassword = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.lblUrl = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtUrl = New System.Windows.Forms.TextBox()
        Me.tabFiles = New System.Windows.Forms.TabPage()
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.FileNameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FileSizeColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilFileTypeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.lblFilesSuppText = New System.Windows.Forms.Label()
        Me.lblFilesMainInstruction = New System.Windows.Forms.Label()
        Me.btnRemoveFile = New System.Windows.Forms.Button()
        Me.btnAddFile = New System.Windows.Forms.Button()
        Me.btnSaveFile = New System.Windows.Forms.Button()
        Me.tabPasswordExpiry = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpExpirationReminder = New System.Windows.Forms.GroupBox()
        Me.lblExpirationReminder = New System.Windows.Forms.Label()
        Me.numExpirationReminder = New System.Windows.Forms.NumericUpDown()
        Me.grpExpirationDate = New System.Windows.Forms.GroupBox()
        Me.lblExpirationDate = New System.Windows.Forms.Label()
        Me.dateExpirationDate = New System.Windows.Forms.DateTimePicker()
        Me.lblExpirationDaysDefaultValue = New System.Windows.Forms.Label()
        Me.btnExpirationDaysDefault = New System.Windows.Forms.Button()
        Me.numExpirationDays = New System.Windows.Forms.NumericUpDown()
        Me.lblExpirationDaysDefaultDescriptor = New System.Windows.Forms.Label()
        Me.lblExpirationDays = New System.Windows.Forms.Label()
        Me.chkExpirationEnabled = New System.Windows.Forms.CheckBox()
        Me.tabAutoComplete = New System.Windows.Forms.TabPage()
        Me.grpAutoCompleteHotKey = New Zalnezo.GroupBoxLightweight()
        Me.hkcAutoComplete = New Zalnezo.HotKeyCompositeControl()
        Me.lblGlobalHotKeyHeader = New System.Windows.Forms.Label()
        Me.btnGlobalHotKeys = New System.Windows.Forms.Button()
        Me.grpAutoCompleteMode = New Zalnezo.GroupBoxLightweight()
        Me.lnkAutoCompleteModeHelp = New System.Windows.Forms.LinkLabel()
        Me.btnEditSimpleAutoCompleteScript = New System.Windows.Forms.Button()
        Me.rbAutoCompleteSmart = New System.Windows.Forms.RadioButton()
        Me.lblAutoCompleteSimpleDescription = New System.Windows.Forms.Label()
        Me.rbAutoCompleteSimple = New System.Windows.Forms.RadioButton()
        Me.lblAutoCompleteSmartDescription = New System.Windows.Forms.Label()
        Me.lblAutoCompleteMainInstruction = New System.Windows.Forms.Label()
        Me.tabSecurity = New System.Windows.Forms.TabPage()
        Me.grpMetadata = New System.Windows.Forms.GroupBox()
        Me.lblDatePasswordModified = New System.Windows.Forms.Label()
        Me.lblDateModified = New System.Windows.Forms.Label()
        Me.lblDateCreated = New System.Windows.Forms.Label()
        Me.lblDatePasswordModifiedDescriptor = New System.Windows.Forms.Label()
        Me.lblDateModifiedDescriptor = New System.Windows.Forms.Label()
        Me.lblDateCreatedDescriptor = New System.Windows.Forms.Label()
        Me.grpAccessControlList = New System.Windows.Forms.GroupBox()
        Me.lvAccessControlList = New System.Windows.Forms.ListView()
        Me.ilUserIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRemoveUser = New System.Windows.Forms.Button()
        Me.btnAddUser = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabControl.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.FaviconContextMenu.SuspendLayout()
        Me.GroupBoxLightweight2.SuspendLayout()
        Me.grpCustomFields.SuspendLayout()
        Me.pnlCustomFields.SuspendLayout()
        CType(Me.dgvCustomFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNotes.SuspendLayout()
        Me.GroupBoxLightweight1.SuspendLayout()
        Me.tabFiles.SuspendLayout()
        Me.tabPasswordExpiry.SuspendLayout()
        Me.grpExpirationReminder.SuspendLayout()
        CType(Me.numExpirationReminder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExpirationDate.SuspendLayout()
        CType(Me.numExpirationDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAutoComplete.SuspendLayout()
        Me.grpAutoCompleteHotKey.SuspendLayout()
        Me.grpAutoCompleteMode.SuspendLayout()
        Me.tabSecurity.SuspendLayout()
        Me.grpMetadata.SuspendLayout()
        Me.grpAccessControlList.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.tabGeneral)
        Me.TabControl.Controls.Add(Me.tabFiles)
        Me.TabControl.Controls.Add(Me.tabPasswordExpiry)
        Me.TabControl.Controls.Add(Me.tabAutoComplete)
        Me.TabControl.Controls.Add(Me.tabSecurity)
        Me.TabControl.Location = New System.Drawing.Point(12, 12)
        Me.TabControl.Multiline = True
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(531, 352)
        Me.TabControl.TabIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.txtDescription)
        Me.tabGeneral.Controls.Add(Me.btnIcon)
        Me.tabGeneral.Controls.Add(Me.GroupBoxLightweight2)
        Me.tabGeneral.Controls.Add(Me.grpCustomFields)
        Me.tabGeneral.Controls.Add(Me.grpNotes)
        Me.tabGeneral.Controls.Add(Me.GroupBoxLightweight1)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(523, 326)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'txtDescription
        '
        Me.txtDescription.AccessibleName = "Name"
        Me.txtDescription.AllowPromptWhileFocused = True
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtDescription.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtDescription.Location = New System.Drawing.Point(46, 21)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtDescription.PromptText = "Type a name for this password"
        Me.txtDescription.ShowPrompt = True
        Me.txtDescription.Size = New System.Drawing.Size(465, 20)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Text = "Type a name for this password"
        '
        'btnIcon
        '
        Me.btnIcon.AccessibleName = "Change Icon"
        Me.btnIcon.ContextMenuStrip = Me.FaviconContextMenu
        Me.btnIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIcon.Location = New System.Drawing.Point(6, 13)
        Me.btnIcon.Name = "btnIcon"
        Me.btnIcon.PaintImage = True
        Me.btnIcon.Size = New System.Drawing.Size(34, 34)
        Me.btnIcon.TabIndex = 0
        Me.btnIcon.Text = "Icon"
        Me.btnIcon.UseVisualStyleBackColor = True
        '
        'FaviconContextMenu
        '
        Me.FaviconContextMenu.AlwaysShowKeyboardCues = False
        Me.FaviconContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmRefreshFavicon})
        Me.FaviconContextMenu.Name = "FaviconContextMenu"
        Me.FaviconContextMenu.Size = New System.Drawing.Size(183, 26)
        '
        'itmRefreshFavicon
        '
        Me.itmRefreshFavicon.Name = "itmRefreshFavicon"
        Me.itmRefreshFavicon.Size = New System.Drawing.Size(182, 22)
        Me.itmRefreshFavicon.Text = "&Refresh website icon"
        '
        'GroupBoxLightweight2
        '
        Me.GroupBoxLightweight2.Controls.Add(Me.comParentGroup)
        Me.GroupBoxLightweight2.Location = New System.Drawing.Point(300, 269)
        Me.GroupBoxLightweight2.Name = "GroupBoxLightweight2"
        Me.GroupBoxLightweight2.Size = New System.Drawing.Size(211, 51)
        Me.GroupBoxLightweight2.TabIndex = 5
        Me.GroupBoxLightweight2.TabStop = False
        Me.GroupBoxLightweight2.Text = "P&arent group"
        '
        'comParentGroup
        '
        Me.comParentGroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comParentGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comParentGroup.FormattingEnabled = True
        Me.comParentGroup.GroupSorter = Nothing
        Me.comParentGroup.Location = New System.Drawing.Point(0, 19)
        Me.comParentGroup.Name = "comParentGroup"
        Me.comParentGroup.Size = New System.Drawing.Size(211, 21)
        Me.comParentGroup.Sorted = True
        Me.comParentGroup.TabIndex = 0
        '
        'grpCustomFields
        '
        Me.grpCustomFields.Controls.Add(Me.pnlCustomFields)
        Me.grpCustomFields.Controls.Add(Me.dgvCustomFields)
        Me.grpCustomFields.Location = New System.Drawing.Point(6, 191)
        Me.grpCustomFields.Margin = New System.Windows.Forms.Padding(3, 3, 6, 3)
        Me.grpCustomFields.Name = "grpCustomFields"
        Me.grpCustomFields.Size = New System.Drawing.Size(285, 129)
        Me.grpCustomFields.TabIndex = 3
        Me.grpCustomFields.TabStop = False
        Me.grpCustomFields.Text = "&Custom fields"
        '
        'pnlCustomFields
        '
        Me.pnlCustomFields.Controls.Add(Me.txtCustom4)
        Me.pnlCustomFields.Controls.Add(Me.txtCustom4Descriptor)
        Me.pnlCustomFields.Controls.Add(Me.txtCustom3)
        Me.pnlCustomFields.Controls.Add(Me.txtCustom3Descriptor)
        Me.pnlCustomFields.Controls.Add(Me.txtCustom2)
        Me.pnlCustomFields.Controls.Add(Me.txtCustom2Descriptor)
        Me.pnlCustomFields.Controls.Add(Me.txtCustom1)
        Me.pnlCustomFields.Controls.Add(Me.txtCustom1Descriptor)
        Me.pnlCustomFields.Location = New System.Drawing.Point(15, 19)
        Me.pnlCustomFields.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCustomFields.Name = "pnlCustomFields"
        Me.pnlCustomFields.Size = New System.Drawing.Size(270, 102)
        Me.pnlCustomFields.TabIndex = 10
        '
        'txtCustom4
        '
        Me.txtCustom4.AllowPromptWhileFocused = True
        Me.txtCustom4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom4.Location = New System.Drawing.Point(80, 78)
        Me.txtCustom4.Name = "txtCustom4"
        Me.txtCustom4.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom4.PromptText = "Value"
        Me.txtCustom4.ShowPrompt = True
        Me.txtCustom4.Size = New System.Drawing.Size(190, 20)
        Me.txtCustom4.TabIndex = 7
        Me.txtCustom4.Text = "Value"
        '
        'txtCustom4Descriptor
        '
        Me.txtCustom4Descriptor.AllowPromptWhileFocused = True
        Me.txtCustom4Descriptor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom4Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom4Descriptor.Location = New System.Drawing.Point(0, 78)
        Me.txtCustom4Descriptor.Name = "txtCustom4Descriptor"
        Me.txtCustom4Descriptor.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom4Descriptor.PromptText = "Name"
        Me.txtCustom4Descriptor.ShowPrompt = True
        Me.txtCustom4Descriptor.Size = New System.Drawing.Size(74, 20)
        Me.txtCustom4Descriptor.TabIndex = 6
        Me.txtCustom4Descriptor.Text = "Name"
        '
        'txtCustom3
        '
        Me.txtCustom3.AllowPromptWhileFocused = True
        Me.txtCustom3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom3.Location = New System.Drawing.Point(80, 52)
        Me.txtCustom3.Name = "txtCustom3"
        Me.txtCustom3.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom3.PromptText = "Value"
        Me.txtCustom3.ShowPrompt = True
        Me.txtCustom3.Size = New System.Drawing.Size(190, 20)
        Me.txtCustom3.TabIndex = 5
        Me.txtCustom3.Text = "Value"
        '
        'txtCustom3Descriptor
        '
        Me.txtCustom3Descriptor.AllowPromptWhileFocused = True
        Me.txtCustom3Descriptor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom3Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom3Descriptor.Location = New System.Drawing.Point(0, 52)
        Me.txtCustom3Descriptor.Name = "txtCustom3Descriptor"
        Me.txtCustom3Descriptor.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom3Descriptor.PromptText = "Name"
        Me.txtCustom3Descriptor.ShowPrompt = True
        Me.txtCustom3Descriptor.Size = New System.Drawing.Size(74, 20)
        Me.txtCustom3Descriptor.TabIndex = 4
        Me.txtCustom3Descriptor.Text = "Name"
        '
        'txtCustom2
        '
        Me.txtCustom2.AllowPromptWhileFocused = True
        Me.txtCustom2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom2.Location = New System.Drawing.Point(80, 26)
        Me.txtCustom2.Name = "txtCustom2"
        Me.txtCustom2.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom2.PromptText = "Value"
        Me.txtCustom2.ShowPrompt = True
        Me.txtCustom2.Size = New System.Drawing.Size(190, 20)
        Me.txtCustom2.TabIndex = 3
        Me.txtCustom2.Text = "Value"
        '
        'txtCustom2Descriptor
        '
        Me.txtCustom2Descriptor.AllowPromptWhileFocused = True
        Me.txtCustom2Descriptor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom2Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom2Descriptor.Location = New System.Drawing.Point(0, 26)
        Me.txtCustom2Descriptor.Name = "txtCustom2Descriptor"
        Me.txtCustom2Descriptor.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom2Descriptor.PromptText = "Name"
        Me.txtCustom2Descriptor.ShowPrompt = True
        Me.txtCustom2Descriptor.Size = New System.Drawing.Size(74, 20)
        Me.txtCustom2Descriptor.TabIndex = 2
        Me.txtCustom2Descriptor.Text = "Name"
        '
        'txtCustom1
        '
        Me.txtCustom1.AllowPromptWhileFocused = True
        Me.txtCustom1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom1.Location = New System.Drawing.Point(80, 0)
        Me.txtCustom1.Name = "txtCustom1"
        Me.txtCustom1.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom1.PromptText = "Value"
        Me.txtCustom1.ShowPrompt = True
        Me.txtCustom1.Size = New System.Drawing.Size(190, 20)
        Me.txtCustom1.TabIndex = 1
        Me.txtCustom1.Text = "Value"
        '
        'txtCustom1Descriptor
        '
        Me.txtCustom1Descriptor.AllowPromptWhileFocused = True
        Me.txtCustom1Descriptor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtCustom1Descriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtCustom1Descriptor.Location = New System.Drawing.Point(0, 0)
        Me.txtCustom1Descriptor.Name = "txtCustom1Descriptor"
        Me.txtCustom1Descriptor.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtCustom1Descriptor.PromptText = "Name"
        Me.txtCustom1Descriptor.ShowPrompt = True
        Me.txtCustom1Descriptor.Size = New System.Drawing.Size(74, 20)
        Me.txtCustom1Descriptor.TabIndex = 0
        Me.txtCustom1Descriptor.Text = "Name"
        '
        'dgvCustomFields
        '
        Me.dgvCustomFields.AllowUserToDeleteRows = False
        Me.dgvCustomFields.AllowUserToResizeRows = False
        Me.dgvCustomFields.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCustomFields.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me.dgvCustomFields.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvCustomFields.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCustomFields.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvCustomFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCustomFields.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CustomFieldsNameColumn, Me.CustomFieldsValueColumn})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCustomFields.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvCustomFields.Location = New System.Drawing.Point(9, 19)
        Me.dgvCustomFields.MultiSelect = False
        Me.dgvCustomFields.Name = "dgvCustomFields"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCustomFields.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvCustomFields.RowHeadersVisible = False
        Me.dgvCustomFields.Size = New System.Drawing.Size(276, 99)
        Me.dgvCustomFields.TabIndex = 11
        Me.dgvCustomFields.Visible = False
        '
        'CustomFieldsNameColumn
        '
        Me.CustomFieldsNameColumn.FillWeight = 33.0!
        Me.CustomFieldsNameColumn.HeaderText = "Name"
        Me.CustomFieldsNameColumn.MinimumWidth = 40
        Me.CustomFieldsNameColumn.Name = "CustomFieldsNameColumn"
        Me.CustomFieldsNameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CustomFieldsValueColumn
        '
        Me.CustomFieldsValueColumn.FillWeight = 66.0!
        Me.CustomFieldsValueColumn.HeaderText = "Value"
        Me.CustomFieldsValueColumn.MinimumWidth = 40
        Me.CustomFieldsValueColumn.Name = "CustomFieldsValueColumn"
        Me.CustomFieldsValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'grpNotes
        '
        Me.grpNotes.Controls.Add(Me.txtNotes)
        Me.grpNotes.Location = New System.Drawing.Point(300, 56)
        Me.grpNotes.Name = "grpNotes"
        Me.grpNotes.Size = New System.Drawing.Size(211, 200)
        Me.grpNotes.TabIndex = 4
        Me.grpNotes.TabStop = False
        Me.grpNotes.Text = "&Notes"
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsReturn = True
        Me.txtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.Location = New System.Drawing.Point(0, 19)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(211, 175)
        Me.txtNotes.TabIndex = 0
        '
        'GroupBoxLightweight1
        '
        Me.GroupBoxLightweight1.Controls.Add(Me.btnUrl)
        Me.GroupBoxLightweight1.Controls.Add(Me.txtPassword)
        Me.GroupBoxLightweight1.Controls.Add(Me.btnGeneratePassword)
        Me.GroupBoxLightweight1.Controls.Add(Me.Label2)
        Me.GroupBoxLightweight1.Controls.Add(Me.txtUsername)
        Me.GroupBoxLightweight1.Controls.Add(Me.lblUrl)
        Me.GroupBoxLightweight1.Controls.Add(Me.txtEmail)
        Me.GroupBoxLightweight1.Controls.Add(Me.lblEmail)
        Me.GroupBoxLightweight1.Controls.Add(Me.txtUrl)
        Me.GroupBoxLightweight1.Location = New System.Drawing.Point(6, 56)
        Me.GroupBoxLightweight1.Margin = New System.Windows.Forms.Padding(3, 3, 6, 3)
        Me.GroupBoxLightweight1.Name = "GroupBoxLightweight1"
        Me.GroupBoxLightweight1.Size = New System.Drawing.Size(285, 129)
        Me.GroupBoxLightweight1.TabIndex = 2
        Me.GroupBoxLightweight1.TabStop = False
        Me.GroupBoxLightweight1.Text = "Password fields"
        '
        'btnUrl
        '
        Me.btnUrl.AutoSize = True
        Me.btnUrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnUrl.Location = New System.Drawing.Point(9, 95)
        Me.btnUrl.Name = "btnUrl"
        Me.btnUrl.Size = New System.Drawing.Size(48, 23)
        Me.btnUrl.TabIndex = 7
        Me.btnUrl.Text = "U&RL..."
        Me.ToolTip.SetToolTip(Me.btnUrl, "View all URLs for this password")
        Me.btnUrl.UseVisualStyleBackColor = True
        Me.btnUrl.Visible = False
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(95, 71)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(190, 20)
        Me.txtPassword.TabIndex = 5
        '
        'btnGeneratePassword
        '
        Me.btnGeneratePassword.AccessibleDescription = "A button that shows random text"
        Me.btnGeneratePassword.AccessibleName = "Generate Random Password"
        Me.btnGeneratePassword.AutoSize = True
        Me.btnGeneratePassword.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnGeneratePassword.Location = New System.Drawing.Point(9, 69)
        Me.btnGeneratePassword.Name = "btnGeneratePassword"
        Me.btnGeneratePassword.Size = New System.Drawing.Size(72, 23)
        Me.btnGeneratePassword.TabIndex = 4
        Me.btnGeneratePassword.Text = "&Password..."
        Me.ToolTip.SetToolTip(Me.btnGeneratePassword, "Generate a random password")
        Me.btnGeneratePassword.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "&Username:"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(95, 19)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(190, 20)
        Me.txtUsername.TabIndex = 1
        '
        'lblUrl
        '
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Location = New System.Drawing.Point(14, 100)
        Me.lblUrl.Name = "lblUrl"
        Me.lblUrl.Size = New System.Drawing.Size(32, 13)
        Me.lblUrl.TabIndex = 6
        Me.lblUrl.Text = "U&RL:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(95, 45)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(190, 20)
        Me.txtEmail.TabIndex = 3
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(14, 48)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(35, 13)
        Me.lblEmail.TabIndex = 2
        Me.lblEmail.Text = "&Email:"
        '
        'txtUrl
        '
        Me.txtUrl.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtUrl.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.AllUrl
        Me.txtUrl.Location = New System.Drawing.Point(95, 97)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Size = New System.Drawing.Size(190, 20)
        Me.txtUrl.TabIndex = 8
        '
        'tabFiles
        '
        Me.tabFiles.Controls.Add(Me.lvFiles)
        Me.tabFiles.Controls.Add(Me.lblFilesSuppText)
        Me.tabFiles.Controls.Add(Me.lblFilesMainInstruction)
        Me.tabFiles.Controls.Add(Me.btnRemoveFile)
        Me.tabFiles.Controls.Add(Me.btnAddFile)
        Me.tabFiles.Controls.Add(Me.btnSaveFile)
        Me.tabFiles.Location = New System.Drawing.Point(4, 22)
        Me.tabFiles.Name = "tabFiles"
        Me.tabFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFiles.Size = New System.Drawing.Size(523, 326)
        Me.tabFiles.TabIndex = 2
        Me.tabFiles.Text = "Attachments"
        Me.tabFiles.UseVisualStyleBackColor = True
        '
        'lvFiles
        '
        Me.lvFiles.AllowDrop = True
        Me.lvFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FileNameColumn, Me.FileSizeColumn})
        Me.lvFiles.FullRowSelect = True
        Me.lvFiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvFiles.HideSelection = False
        Me.lvFiles.Location = New System.Drawing.Point(6, 30)
        Me.lvFiles.MultiSelect = False
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(511, 129)
        Me.lvFiles.SmallImageList = Me.ilFileTypeIcons
        Me.lvFiles.TabIndex = 1
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.Details
        '
        'FileNameColumn
        '
        Me.FileNameColumn.Text = "Name"
        Me.FileNameColumn.Width = 294
        '
        'FileSizeColumn
        '
        Me.FileSizeColumn.Text = "Size"
        Me.FileSizeColumn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.FileSizeColumn.Width = 79
        '
        'ilFileTypeIcons
        '
        Me.ilFileTypeIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilFileTypeIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilFileTypeIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblFilesSuppText
        '
        Me.lblFilesSuppText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFilesSuppText.AutoSize = True
        Me.lblFilesSuppText.Location = New System.Drawing.Point(6, 201)
        Me.lblFilesSuppText.Name = "lblFilesSuppText"
        Me.lblFilesSuppText.Size = New System.Drawing.Size(442, 26)
        Me.lblFilesSuppText.TabIndex = 5
        Me.lblFilesSuppText.Text = "To attach a file or document to this password, click Attach File or drag a file t" & _
            "o the list above." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "All attachments are encrypted."
        '
        'lblFilesMainInstruction
        '
        Me.lblFilesMainInstruction.AutoSize = True
        Me.lblFilesMainInstruction.Location = New System.Drawing.Point(6, 14)
        Me.lblFilesMainInstruction.Name = "lblFilesMainInstruction"
        Me.lblFilesMainInstruction.Size = New System.Drawing.Size(87, 13)
        Me.lblFilesMainInstruction.TabIndex = 0
        Me.lblFilesMainInstruction.Text = "&File attachments:"
        '
        'btnRemoveFile
        '
        Me.btnRemoveFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveFile.Enabled = False
        Me.btnRemoveFile.Location = New System.Drawing.Point(175, 165)
        Me.btnRemoveFile.Name = "btnRemoveFile"
        Me.btnRemoveFile.Size = New System.Drawing.Size(72, 23)
        Me.btnRemoveFile.TabIndex = 4
        Me.btnRemoveFile.Text = "&Delete"
        Me.btnRemoveFile.UseVisualStyleBackColor = True
        '
        'btnAddFile
        '
        Me.btnAddFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddFile.Location = New System.Drawing.Point(6, 165)
        Me.btnAddFile.Name = "btnAddFile"
        Me.btnAddFile.Size = New System.Drawing.Size(84, 23)
        Me.btnAddFile.TabIndex = 2
        Me.btnAddFile.Text = "&Attach file..."
        Me.btnAddFile.UseVisualStyleBackColor = True
        '
        'btnSaveFile
        '
        Me.btnSaveFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveFile.Enabled = False
        Me.btnSaveFile.Location = New System.Drawing.Point(96, 165)
        Me.btnSaveFile.Name = "btnSaveFile"
        Me.btnSaveFile.Size = New System.Drawing.Size(73, 23)
        Me.btnSaveFile.TabIndex = 3
        Me.btnSaveFile.Text = "&Save..."
        Me.btnSaveFile.UseVisualStyleBackColor = True
        '
        'tabPasswordExpiry
        '
        Me.tabPasswordExpiry.Controls.Add(Me.Label4)
        Me.tabPasswordExpiry.Controls.Add(Me.grpExpirationReminder)
        Me.tabPasswordExpiry.Controls.Add(Me.grpExpirationDate)
        Me.tabPasswordExpiry.Controls.Add(Me.chkExpirationEnabled)
        Me.tabPasswordExpiry.Location = New System.Drawing.Point(4, 22)
        Me.tabPasswordExpiry.Name = "tabPasswordExpiry"
        Me.tabPasswordExpiry.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPasswordExpiry.Size = New System.Drawing.Size(523, 326)
        Me.tabPasswordExpiry.TabIndex = 4
        Me.tabPasswordExpiry.Text = "Password Expiry"
        Me.tabPasswordExpiry.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(511, 30)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "If this is a password that must be changed at regular intervals, you can give it " & _
            "an expiration date. Then Password Vault will remind you when it is time to be c" & _
            "hanged."
        '
        'grpExpirationReminder
        '
        Me.grpExpirationReminder.Controls.Add(Me.lblExpirationReminder)
        Me.grpExpirationReminder.Controls.Add(Me.numExpirationReminder)
        Me.grpExpirationReminder.Location = New System.Drawing.Point(6, 255)
        Me.grpExpirationReminder.Name = "grpExpirationReminder"
        Me.grpExpirationReminder.Size = New System.Drawing.Size(511, 65)
        Me.grpExpirationReminder.TabIndex = 3
        Me.grpExpirationReminder.TabStop = False
        Me.grpExpirationReminder.Text = "&Reminder"
        '
        'lblExpirationReminder
        '
        Me.lblExpirationReminder.AutoSize = True
        Me.lblExpirationReminder.Enabled = False
        Me.lblExpirationReminder.Location = New System.Drawing.Point(98, 30)
        Me.lblExpirationReminder.Name = "lblExpirationReminder"
        Me.lblExpirationReminder.Size = New System.Drawing.Size(146, 13)
        Me.lblExpirationReminder.TabIndex = 1
        Me.lblExpirationReminder.Text = "days before password expires"
        '
        'numExpirationReminder
        '
        Me.numExpirationReminder.Enabled = False
        Me.numExpirationReminder.Location = New System.Drawing.Point(21, 28)
        Me.numExpirationReminder.Name = "numExpirationReminder"
        Me.numExpirationReminder.Size = New System.Drawing.Size(59, 20)
        Me.numExpirationReminder.TabIndex = 0
        Me.numExpirationReminder.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'grpExpirationDate
        '
        Me.grpExpirationDate.Controls.Add(Me.lblExpirationDate)
        Me.grpExpirationDate.Controls.Add(Me.dateExpirationDate)
        Me.grpExpirationDate.Controls.Add(Me.lblExpirationDaysDefaultValue)
        Me.grpExpirationDate.Controls.Add(Me.btnExpirationDaysDefault)
        Me.grpExpirationDate.Controls.Add(Me.numExpirationDays)
        Me.grpExpirationDate.Controls.Add(Me.lblExpirationDaysDefaultDescriptor)
        Me.grpExpirationDate.Controls.Add(Me.lblExpirationDays)
        Me.grpExpirationDate.Location = New System.Drawing.Point(6, 86)
        Me.grpExpirationDate.Name = "grpExpirationDate"
        Me.grpExpirationDate.Size = New System.Drawing.Size(511, 163)
        Me.grpExpirationDate.TabIndex = 2
        Me.grpExpirationDate.TabStop = False
        Me.grpExpirationDate.Text = "E&xpiration date"
        '
        'lblExpirationDate
        '
        Me.lblExpirationDate.AutoSize = True
        Me.lblExpirationDate.Enabled = False
        Me.lblExpirationDate.Location = New System.Drawing.Point(18, 42)
        Me.lblExpirationDate.Name = "lblExpirationDate"
        Me.lblExpirationDate.Size = New System.Drawing.Size(33, 13)
        Me.lblExpirationDate.TabIndex = 0
        Me.lblExpirationDate.Text = "&Date:"
        '
        'dateExpirationDate
        '
        Me.dateExpirationDate.Enabled = False
        Me.dateExpirationDate.Location = New System.Drawing.Point(76, 36)
        Me.dateExpirationDate.Name = "dateExpirationDate"
        Me.dateExpirationDate.Size = New System.Drawing.Size(250, 20)
        Me.dateExpirationDate.TabIndex = 1
        '
        'lblExpirationDaysDefaultValue
        '
        Me.lblExpirationDaysDefaultValue.AutoSize = True
        Me.lblExpirationDaysDefaultValue.Enabled = False
        Me.lblExpirationDaysDefaultValue.Location = New System.Drawing.Point(303, 80)
        Me.lblExpirationDaysDefaultValue.Name = "lblExpirationDaysDefaultValue"
        Me.lblExpirationDaysDefaultValue.Size = New System.Drawing.Size(119, 13)
        Me.lblExpirationDaysDefaultValue.TabIndex = 5
        Me.lblExpirationDaysDefaultValue.Text = "#Current default value#"
        '
        'btnExpirationDaysDefault
        '
        Me.btnExpirationDaysDefault.Enabled = False
        Me.btnExpirationDaysDefault.Location = New System.Drawing.Point(178, 75)
        Me.btnExpirationDaysDefault.Name = "btnExpirationDaysDefault"
        Me.btnExpirationDaysDefault.Size = New System.Drawing.Size(98, 23)
        Me.btnExpirationDaysDefault.TabIndex = 4
        Me.btnExpirationDaysDefault.Text = "&Make default"
        Me.btnExpirationDaysDefault.UseVisualStyleBackColor = True
        '
        'numExpirationDays
        '
        Me.numExpirationDays.Enabled = False
        Me.numExpirationDays.Increment = New Decimal(New Integer() {15, 0, 0, 0})
        Me.numExpirationDays.Location = New System.Drawing.Point(76, 78)
        Me.numExpirationDays.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numExpirationDays.Name = "numExpirationDays"
        Me.numExpirationDays.Size = New System.Drawing.Size(75, 20)
        Me.numExpirationDays.TabIndex = 3
        Me.numExpirationDays.ThousandsSeparator = True
        '
        'lblExpirationDaysDefaultDescriptor
        '
        Me.lblExpirationDaysDefaultDescriptor.Enabled = False
        Me.lblExpirationDaysDefaultDescriptor.Location = New System.Drawing.Point(178, 105)
        Me.lblExpirationDaysDefaultDescriptor.Name = "lblExpirationDaysDefaultDescriptor"
        Me.lblExpirationDaysDefaultDescriptor.Size = New System.Drawing.Size(327, 46)
        Me.lblExpirationDaysDefaultDescriptor.TabIndex = 6
        Me.lblExpirationDaysDefaultDescriptor.Text = "If you choose a default value, the expiration date will automatically reset to tha" & _
            "t value every time you change this password."
        '
        'lblExpirationDays
        '
        Me.lblExpirationDays.AutoSize = True
        Me.lblExpirationDays.Enabled = False
        Me.lblExpirationDays.Location = New System.Drawing.Point(18, 80)
        Me.lblExpirationDays.Name = "lblExpirationDays"
        Me.lblExpirationDays.Size = New System.Drawing.Size(34, 13)
        Me.lblExpirationDays.TabIndex = 2
        Me.lblExpirationDays.Text = "D&ays:"
        '
        'chkExpirationEnabled
        '
        Me.chkExpirationEnabled.AutoSize = True
        Me.chkExpirationEnabled.Location = New System.Drawing.Point(12, 54)
        Me.chkExpirationEnabled.Name = "chkExpirationEnabled"
        Me.chkExpirationEnabled.Size = New System.Drawing.Size(142, 17)
        Me.chkExpirationEnabled.TabIndex = 1
        Me.chkExpirationEnabled.Text = "&This password will expire"
        Me.chkExpirationEnabled.UseVisualStyleBackColor = True
        '
        'tabAutoComplete
        '
        Me.tabAutoComplete.Controls.Add(Me.grpAutoCompleteHotKey)
        Me.tabAutoComplete.Controls.Add(Me.grpAutoCompleteMode)
        Me.tabAutoComplete.Controls.Add(Me.lblAutoCompleteMainInstruction)
        Me.tabAutoComplete.Location = New System.Drawing.Point(4, 22)
        Me.tabAutoComplete.Name = "tabAutoComplete"
        Me.tabAutoComplete.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAutoComplete.Size = New System.Drawing.Size(523, 326)
        Me.tabAutoComplete.TabIndex = 3
        Me.tabAutoComplete.Text = "AutoComplete"
        Me.tabAutoComplete.UseVisualStyleBackColor = True
        '
        'grpAutoCompleteHotKey
        '
        Me.grpAutoCompleteHotKey.Controls.Add(Me.hkcAutoComplete)
        Me.grpAutoCompleteHotKey.Controls.Add(Me.lblGlobalHotKeyHeader)
        Me.grpAutoCompleteHotKey.Controls.Add(Me.btnGlobalHotKeys)
        Me.grpAutoCompleteHotKey.Location = New System.Drawing.Point(6, 220)
        Me.grpAutoCompleteHotKey.Name = "grpAutoCompleteHotKey"
        Me.grpAutoCompleteHotKey.Size = New System.Drawing.Size(508, 100)
        Me.grpAutoCompleteHotKey.TabIndex = 2
        Me.grpAutoCompleteHotKey.TabStop = False
        Me.grpAutoCompleteHotKey.Text = "&Shortcut key (for this password only)"
        '
        'hkcAutoComplete
        '
        Me.hkcAutoComplete.DefaultModifiers = CType((Win32.GetHotKeyModifier.Control Or Win32.GetHotKeyModifier.Alt), Win32.GetHotKeyModifier)
        Me.hkcAutoComplete.ExtendedFlag = False
        Me.hkcAutoComplete.HotKeyModifiers = Win32.GetHotKeyModifier.None
        Me.hkcAutoComplete.HotKeyRules = CType(((Win32.SetHotKeyRulesModifier.Control Or Win32.SetHotKeyRulesModifier.Alt) _
                    Or Win32.SetHotKeyRulesModifier.Shift), Win32.SetHotKeyRulesModifier)
        Me.hkcAutoComplete.Key = System.Windows.Forms.Keys.None
        Me.hkcAutoComplete.Location = New System.Drawing.Point(25, 19)
        Me.hkcAutoComplete.Name = "hkcAutoComplete"
        Me.hkcAutoComplete.Size = New System.Drawing.Size(229, 38)
        Me.hkcAutoComplete.TabIndex = 0
        '
        'lblGlobalHotKeyHeader
        '
        Me.lblGlobalHotKeyHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGlobalHotKeyHeader.Location = New System.Drawing.Point(3, 68)
        Me.lblGlobalHotKeyHeader.Name = "lblGlobalHotKeyHeader"
        Me.lblGlobalHotKeyHeader.Size = New System.Drawing.Size(366, 32)
        Me.lblGlobalHotKeyHeader.TabIndex = 1
        Me.lblGlobalHotKeyHeader.Text = "To specify program-wide shortcut keys, click Global Shortcut Keys."
        '
        'btnGlobalHotKeys
        '
        Me.btnGlobalHotKeys.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGlobalHotKeys.Location = New System.Drawing.Point(375, 63)
        Me.btnGlobalHotKeys.Name = "btnGlobalHotKeys"
        Me.btnGlobalHotKeys.Size = New System.Drawing.Size(133, 23)
        Me.btnGlobalHotKeys.TabIndex = 2
        Me.btnGlobalHotKeys.Text = "&Global shortcut keys..."
        Me.btnGlobalHotKeys.UseVisualStyleBackColor = True
        '
        'grpAutoCompleteMode
        '
        Me.grpAutoCompleteMode.Controls.Add(Me.lnkAutoCompleteModeHelp)
        Me.grpAutoCompleteMode.Controls.Add(Me.btnEditSimpleAutoCompleteScript)
        Me.grpAutoCompleteMode.Controls.Add(Me.rbAutoCompleteSmart)
        Me.grpAutoCompleteMode.Controls.Add(Me.lblAutoCompleteSimpleDescription)
        Me.grpAutoCompleteMode.Controls.Add(Me.rbAutoCompleteSimple)
        Me.grpAutoCompleteMode.Controls.Add(Me.lblAutoCompleteSmartDescription)
        Me.grpAutoCompleteMode.Location = New System.Drawing.Point(6, 41)
        Me.grpAutoCompleteMode.Name = "grpAutoCompleteMode"
        Me.grpAutoCompleteMode.Size = New System.Drawing.Size(508, 170)
        Me.grpAutoCompleteMode.TabIndex = 1
        Me.grpAutoCompleteMode.TabStop = False
        Me.grpAutoCompleteMode.Text = "AutoComplete mode"
        '
        'lnkAutoCompleteModeHelp
        '
        Me.lnkAutoCompleteModeHelp.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkAutoCompleteModeHelp.AutoSize = True
        Me.lnkAutoCompleteModeHelp.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkAutoCompleteModeHelp.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkAutoCompleteModeHelp.Location = New System.Drawing.Point(22, 154)
        Me.lnkAutoCompleteModeHelp.Name = "lnkAutoCompleteModeHelp"
        Me.lnkAutoCompleteModeHelp.Size = New System.Drawing.Size(151, 13)
        Me.lnkAutoCompleteModeHelp.TabIndex = 5
        Me.lnkAutoCompleteModeHelp.TabStop = True
        Me.lnkAutoCompleteModeHelp.Text = "Which mode should I choose?"
        Me.lnkAutoCompleteModeHelp.Visible = False
        Me.lnkAutoCompleteModeHelp.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'btnEditSimpleAutoCompleteScript
        '
        Me.btnEditSimpleAutoCompleteScript.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditSimpleAutoCompleteScript.Enabled = False
        Me.btnEditSimpleAutoCompleteScript.Location = New System.Drawing.Point(408, 84)
        Me.btnEditSimpleAutoCompleteScript.Name = "btnEditSimpleAutoCompleteScript"
        Me.btnEditSimpleAutoCompleteScript.Size = New System.Drawing.Size(100, 23)
        Me.btnEditSimpleAutoCompleteScript.TabIndex = 4
        Me.btnEditSimpleAutoCompleteScript.Text = "&Edit script..."
        Me.btnEditSimpleAutoCompleteScript.UseVisualStyleBackColor = True
        '
        'rbAutoCompleteSmart
        '
        Me.rbAutoCompleteSmart.AutoSize = True
        Me.rbAutoCompleteSmart.Checked = True
        Me.rbAutoCompleteSmart.Location = New System.Drawing.Point(6, 19)
        Me.rbAutoCompleteSmart.Name = "rbAutoCompleteSmart"
        Me.rbAutoCompleteSmart.Size = New System.Drawing.Size(182, 17)
        Me.rbAutoCompleteSmart.TabIndex = 0
        Me.rbAutoCompleteSmart.TabStop = True
        Me.rbAutoCompleteSmart.Text = "&Form Filler mode (Recommended)"
        Me.rbAutoCompleteSmart.UseVisualStyleBackColor = True
        '
        'lblAutoCompleteSimpleDescription
        '
        Me.lblAutoCompleteSimpleDescription.Location = New System.Drawing.Point(22, 89)
        Me.lblAutoCompleteSimpleDescription.Name = "lblAutoCompleteSimpleDescription"
        Me.lblAutoCompleteSimpleDescription.Size = New System.Drawing.Size(380, 65)
        Me.lblAutoCompleteSimpleDescription.TabIndex = 3
        Me.lblAutoCompleteSimpleDescription.Text = resources.GetString("lblAutoCompleteSimpleDescription.Text")
        '
        'rbAutoCompleteSimple
        '
        Me.rbAutoCompleteSimple.AutoSize = True
        Me.rbAutoCompleteSimple.Location = New System.Drawing.Point(6, 69)
        Me.rbAutoCompleteSimple.Name = "rbAutoCompleteSimple"
        Me.rbAutoCompleteSimple.Size = New System.Drawing.Size(101, 17)
        Me.rbAutoCompleteSimple.TabIndex = 2
        Me.rbAutoCompleteSimple.Text = "&Keystroke mode"
        Me.rbAutoCompleteSimple.UseVisualStyleBackColor = True
        '
        'lblAutoCompleteSmartDescription
        '
        Me.lblAutoCompleteSmartDescription.Location = New System.Drawing.Point(22, 39)
        Me.lblAutoCompleteSmartDescription.Name = "lblAutoCompleteSmartDescription"
        Me.lblAutoCompleteSmartDescription.Size = New System.Drawing.Size(486, 27)
        Me.lblAutoCompleteSmartDescription.TabIndex = 1
        Me.lblAutoCompleteSmartDescription.Text = "Use this mode for websites in Internet Explorer, Mozilla Firefox, and Google Chro" & _
            "me."
        '
        'lblAutoCompleteMainInstruction
        '
        Me.lblAutoCompleteMainInstruction.Location = New System.Drawing.Point(6, 11)
        Me.lblAutoCompleteMainInstruction.Margin = New System.Windows.Forms.Padding(3)
        Me.lblAutoCompleteMainInstruction.Name = "lblAutoCompleteMainInstruction"
        Me.lblAutoCompleteMainInstruction.Size = New System.Drawing.Size(511, 24)
        Me.lblAutoCompleteMainInstruction.TabIndex = 0
        Me.lblAutoCompleteMainInstruction.Text = "Change how this password will be filled in websites and programs."
        '
        'tabSecurity
        '
        Me.tabSecurity.Controls.Add(Me.grpMetadata)
        Me.tabSecurity.Controls.Add(Me.grpAccessControlList)
        Me.tabSecurity.Location = New System.Drawing.Point(4, 22)
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSecurity.Size = New System.Drawing.Size(523, 326)
        Me.tabSecurity.TabIndex = 1
        Me.tabSecurity.Text = "Security"
        Me.tabSecurity.UseVisualStyleBackColor = True
        '
        'grpMetadata
        '
        Me.grpMetadata.Controls.Add(Me.lblDatePasswordModified)
        Me.grpMetadata.Controls.Add(Me.lblDateModified)
        Me.grpMetadata.Controls.Add(Me.lblDateCreated)
        Me.grpMetadata.Controls.Add(Me.lblDatePasswordModifiedDescriptor)
        Me.grpMetadata.Controls.Add(Me.lblDateModifiedDescriptor)
        Me.grpMetadata.Controls.Add(Me.lblDateCreatedDescriptor)
        Me.grpMetadata.Location = New System.Drawing.Point(6, 210)
        Me.grpMetadata.Name = "grpMetadata"
        Me.grpMetadata.Size = New System.Drawing.Size(511, 110)
        Me.grpMetadata.TabIndex = 1
        Me.grpMetadata.TabStop = False
        Me.grpMetadata.Text = "Creation and Modification dates"
        '
        'lblDatePasswordModified
        '
        Me.lblDatePasswordModified.AutoSize = True
        Me.lblDatePasswordModified.Location = New System.Drawing.Point(130, 78)
        Me.lblDatePasswordModified.Name = "lblDatePasswordModified"
        Me.lblDatePasswordModified.Size = New System.Drawing.Size(0, 13)
        Me.lblDatePasswordModified.TabIndex = 5
        '
        'lblDateModified
        '
        Me.lblDateModified.AutoSize = True
        Me.lblDateModified.Location = New System.Drawing.Point(130, 55)
        Me.lblDateModified.Name = "lblDateModified"
        Me.lblDateModified.Size = New System.Drawing.Size(0, 13)
        Me.lblDateModified.TabIndex = 3
        '
        'lblDateCreated
        '
        Me.lblDateCreated.AutoSize = True
        Me.lblDateCreated.Location = New System.Drawing.Point(130, 32)
        Me.lblDateCreated.Name = "lblDateCreated"
        Me.lblDateCreated.Size = New System.Drawing.Size(0, 13)
        Me.lblDateCreated.TabIndex = 1
        '
        'lblDatePasswordModifiedDescriptor
        '
        Me.lblDatePasswordModifiedDescriptor.AutoSize = True
        Me.lblDatePasswordModifiedDescriptor.Location = New System.Drawing.Point(7, 78)
        Me.lblDatePasswordModifiedDescriptor.Name = "lblDatePasswordModifiedDescriptor"
        Me.lblDatePasswordModifiedDescriptor.Size = New System.Drawing.Size(101, 13)
        Me.lblDatePasswordModifiedDescriptor.TabIndex = 4
        Me.lblDatePasswordModifiedDescriptor.Text = "Password changed:"
        '
        'lblDateModifiedDescriptor
        '
        Me.lblDateModifiedDescriptor.AutoSize = True
        Me.lblDateModifiedDescriptor.Location = New System.Drawing.Point(7, 55)
        Me.lblDateModifiedDescriptor.Name = "lblDateModifiedDescriptor"
        Me.lblDateModifiedDescriptor.Size = New System.Drawing.Size(50, 13)
        Me.lblDateModifiedDescriptor.TabIndex = 2
        Me.lblDateModifiedDescriptor.Text = "Modified:"
        '
        'lblDateCreatedDescriptor
        '
        Me.lblDateCreatedDescriptor.AutoSize = True
        Me.lblDateCreatedDescriptor.Location = New System.Drawing.Point(7, 32)
        Me.lblDateCreatedDescriptor.Name = "lblDateCreatedDescriptor"
        Me.lblDateCreatedDescriptor.Size = New System.Drawing.Size(47, 13)
        Me.lblDateCreatedDescriptor.TabIndex = 0
        Me.lblDateCreatedDescriptor.Text = "Created:"
        '
        'grpAccessControlList
        '
        Me.grpAccessControlList.Controls.Add(Me.lvAccessControlList)
        Me.grpAccessControlList.Controls.Add(Me.Label3)
        Me.grpAccessControlList.Controls.Add(Me.Label1)
        Me.grpAccessControlList.Controls.Add(Me.btnRemoveUser)
        Me.grpAccessControlList.Controls.Add(Me.btnAddUser)
        Me.grpAccessControlList.Location = New System.Drawing.Point(6, 6)
        Me.grpAccessControlList.Name = "grpAccessControlList"
        Me.grpAccessControlList.Size = New System.Drawing.Size(511, 184)
        Me.grpAccessControlList.TabIndex = 0
        Me.grpAccessControlList.TabStop = False
        Me.grpAccessControlList.Text = "Sharing permissions"
        '
        'lvAccessControlList
        '
        Me.lvAccessControlList.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.lvAccessControlList.FullRowSelect = True
        Me.lvAccessControlList.HideSelection = False
        Me.lvAccessControlList.Location = New System.Drawing.Point(6, 32)
        Me.lvAccessControlList.MultiSelect = False
        Me.lvAccessControlList.Name = "lvAccessControlList"
        Me.lvAccessControlList.Size = New System.Drawing.Size(499, 118)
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
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 161)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(248, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To share this password with a user, click Add User."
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
        Me.btnRemoveUser.Enabled = False
        Me.btnRemoveUser.Location = New System.Drawing.Point(415, 156)
        Me.btnRemoveUser.Name = "btnRemoveUser"
        Me.btnRemoveUser.Size = New System.Drawing.Size(90, 22)
        Me.btnRemoveUser.TabIndex = 4
        Me.btnRemoveUser.Text = "&Remove User"
        Me.btnRemoveUser.UseVisualStyleBackColor = True
        '
        'btnAddUser
        '
        Me.btnAddUser.Location = New System.Drawing.Point(319, 156)
        Me.btnAddUser.Name = "btnAddUser"
        Me.btnAddUser.Size = New System.Drawing.Size(90, 22)
        Me.btnAddUser.TabIndex = 3
        Me.btnAddUser.Text = "&Add User..."
        Me.btnAddUser.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(387, 370)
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
        Me.btnCancel.Location = New System.Drawing.Point(468, 370)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'frmPasswordProperties
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(555, 404)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPasswordProperties"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "#Description# - Password"
        Me.TabControl.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.FaviconContextMenu.ResumeLayout(False)
        Me.GroupBoxLightweight2.ResumeLayout(False)
        Me.grpCustomFields.ResumeLayout(False)
        Me.pnlCustomFields.ResumeLayout(False)
        Me.pnlCustomFields.PerformLayout()
        CType(Me.dgvCustomFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNotes.ResumeLayout(False)
        Me.grpNotes.PerformLayout()
        Me.GroupBoxLightweight1.ResumeLayout(False)
        Me.GroupBoxLightweight1.PerformLayout()
        Me.tabFiles.ResumeLayout(False)
        Me.tabFiles.PerformLayout()
        Me.tabPasswordExpiry.ResumeLayout(False)
        Me.tabPasswordExpiry.PerformLayout()
        Me.grpExpirationReminder.ResumeLayout(False)
        Me.grpExpirationReminder.PerformLayout()
        CType(Me.numExpirationReminder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExpirationDate.ResumeLayout(False)
        Me.grpExpirationDate.PerformLayout()
        CType(Me.numExpirationDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAutoComplete.ResumeLayout(False)
        Me.grpAutoCompleteHotKey.ResumeLayout(False)
        Me.grpAutoCompleteMode.ResumeLayout(False)
        Me.grpAutoCompleteMode.PerformLayout()
        Me.tabSecurity.ResumeLayout(False)
        Me.grpMetadata.ResumeLayout(False)
        Me.grpMetadata.PerformLayout()
        Me.grpAccessControlList.ResumeLayout(False)
        Me.grpAccessControlList.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabSecurity As System.Windows.Forms.TabPage
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents tabFiles As System.Windows.Forms.TabPage
    Friend WithEvents lblUrl As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents grpMetadata As System.Windows.Forms.GroupBox
    Friend WithEvents grpAccessControlList As System.Windows.Forms.GroupBox
    Friend WithEvents lblDatePasswordModified As System.Windows.Forms.Label
    Friend WithEvents lblDateModified As System.Windows.Forms.Label
    Friend WithEvents lblDateCreated As System.Windows.Forms.Label
    Friend WithEvents lblDatePasswordModifiedDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblDateModifiedDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblDateCreatedDescriptor As System.Windows.Forms.Label
    Friend WithEvents tabAutoComplete As System.Windows.Forms.TabPage
    Friend WithEvents btnRemoveUser As System.Windows.Forms.Button
    Friend WithEvents btnAddUser As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lvAccessControlList As System.Windows.Forms.ListView
    Friend WithEvents ilUserIcons As System.Windows.Forms.ImageList
    Friend WithEvents rbAutoCompleteSimple As System.Windows.Forms.RadioButton
    Friend WithEvents rbAutoCompleteSmart As System.Windows.Forms.RadioButton
    Friend WithEvents btnEditSimpleAutoCompleteScript As System.Windows.Forms.Button
    Friend WithEvents lblAutoCompleteSmartDescription As System.Windows.Forms.Label
    Friend WithEvents lblAutoCompleteSimpleDescription As System.Windows.Forms.Label
    Friend WithEvents lblAutoCompleteMainInstruction As System.Windows.Forms.Label
    Friend WithEvents tabPasswordExpiry As System.Windows.Forms.TabPage
    Friend WithEvents comParentGroup As Zalnezo.GroupHierarchyComboBox
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkExpirationEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents grpExpirationDate As System.Windows.Forms.GroupBox
    Friend WithEvents numExpirationDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblExpirationDays As System.Windows.Forms.Label
    Friend WithEvents grpExpirationReminder As System.Windows.Forms.GroupBox
    Friend WithEvents lblExpirationReminder As System.Windows.Forms.Label
    Friend WithEvents numExpirationReminder As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblExpirationDaysDefaultDescriptor As System.Windows.Forms.Label
    Friend WithEvents btnExpirationDaysDefault As System.Windows.Forms.Button
    Friend WithEvents lblExpirationDaysDefaultValue As System.Windows.Forms.Label
    Friend WithEvents dateExpirationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblExpirationDate As System.Windows.Forms.Label
    Friend WithEvents lblGlobalHotKeyHeader As System.Windows.Forms.Label
    Friend WithEvents btnGlobalHotKeys As System.Windows.Forms.Button
    Friend WithEvents btnRemoveFile As System.Windows.Forms.Button
    Friend WithEvents btnAddFile As System.Windows.Forms.Button
    Friend WithEvents btnSaveFile As System.Windows.Forms.Button
    Friend WithEvents GroupBoxLightweight1 As Zalnezo.GroupBoxLightweight
    Friend WithEvents grpCustomFields As Zalnezo.GroupBoxLightweight
    Friend WithEvents grpNotes As Zalnezo.GroupBoxLightweight
    Friend WithEvents GroupBoxLightweight2 As Zalnezo.GroupBoxLightweight
    Friend WithEvents lnkAutoCompleteModeHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents lblFilesMainInstruction As System.Windows.Forms.Label
    Friend WithEvents hkcAutoComplete As Zalnezo.HotKeyCompositeControl
    Friend WithEvents lblFilesSuppText As System.Windows.Forms.Label
    Friend WithEvents btnGeneratePassword As System.Windows.Forms.Button
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents grpAutoCompleteMode As Zalnezo.GroupBoxLightweight
    Friend WithEvents grpAutoCompleteHotKey As Zalnezo.GroupBoxLightweight
    Friend WithEvents btnIcon As Zalnezo.ButtonLightweight
    Friend WithEvents FaviconContextMenu As Zalnezo.ContextMenuStripEx
    Friend WithEvents itmRefreshFavicon As Zalnezo.ToolStripMenuItemEx
    Friend WithEvents lvFiles As System.Windows.Forms.ListView
    Friend WithEvents FileNameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents FileSizeColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ilFileTypeIcons As System.Windows.Forms.ImageList
    Friend WithEvents txtDescription As Zalnezo.PromptTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnUrl As System.Windows.Forms.Button
    Friend WithEvents txtCustom1 As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom1Descriptor As Zalnezo.PromptTextBox
    Friend WithEvents pnlCustomFields As System.Windows.Forms.Panel
    Friend WithEvents dgvCustomFields As Zalnezo.DataGridViewEx
    Friend WithEvents CustomFieldsNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CustomFieldsValueColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtCustom2Descriptor As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom3 As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom3Descriptor As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom2 As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom4Descriptor As Zalnezo.PromptTextBox
    Friend WithEvents txtCustom4 As Zalnezo.PromptTextBox
End Class
