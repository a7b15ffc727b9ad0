<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportExportWizard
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
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlBase = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlModeSelect = New System.Windows.Forms.Panel()
        Me.lvMode = New System.Windows.Forms.ListView()
        Me.MainColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlFilePath = New System.Windows.Forms.Panel()
        Me.btnBrowseFilePath = New System.Windows.Forms.Button()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.pnlVaultFile = New System.Windows.Forms.Panel()
        Me.txtVaultFilePath = New System.Windows.Forms.TextBox()
        Me.btnBrowseVaultFilePath = New System.Windows.Forms.Button()
        Me.lblVaultFilePath = New System.Windows.Forms.Label()
        Me.lblAppendVaultFileSuppText = New System.Windows.Forms.Label()
        Me.pnlUserAccount = New System.Windows.Forms.Panel()
        Me.lblUserCodeValue = New System.Windows.Forms.Label()
        Me.lblUserCodeDescriptor = New System.Windows.Forms.Label()
        Me.lblUserPasswordValue = New System.Windows.Forms.Label()
        Me.lblUserPasswordDescriptor = New System.Windows.Forms.Label()
        Me.lblUserNameValue = New System.Windows.Forms.Label()
        Me.lblUserNameDescriptor = New System.Windows.Forms.Label()
        Me.btnNewUser = New System.Windows.Forms.Button()
        Me.lblUserAccountSuppText = New System.Windows.Forms.Label()
        Me.pnlMapFields = New System.Windows.Forms.Panel()
        Me.pnlOperationProgress = New System.Windows.Forms.Panel()
        Me.lblOperationProgressSuppText = New System.Windows.Forms.Label()
        Me.progressOperation = New System.Windows.Forms.ProgressBar()
        Me.grpModeDescription = New Zalnezo.GroupBoxLightweight()
        Me.lblModeDescription = New System.Windows.Forms.Label()
        Me.grpDelimiter = New Zalnezo.GroupBoxLightweight()
        Me.txtDelimiter = New System.Windows.Forms.TextBox()
        Me.lblDelimiter = New System.Windows.Forms.Label()
        Me.comDelimiter = New System.Windows.Forms.ComboBox()
        Me.grpMapFields = New Zalnezo.GroupBoxLightweight()
        Me.chkFirstLineFieldHeader = New System.Windows.Forms.CheckBox()
        Me.lblMapFieldsSuppText = New System.Windows.Forms.Label()
        Me.btnFieldMoveDown = New System.Windows.Forms.Button()
        Me.btnFieldMoveUp = New System.Windows.Forms.Button()
        Me.lvFields = New System.Windows.Forms.ListView()
        Me.FieldColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlBase.SuspendLayout()
        Me.pnlModeSelect.SuspendLayout()
        Me.pnlFilePath.SuspendLayout()
        Me.pnlVaultFile.SuspendLayout()
        Me.pnlUserAccount.SuspendLayout()
        Me.pnlMapFields.SuspendLayout()
        Me.pnlOperationProgress.SuspendLayout()
        Me.grpModeDescription.SuspendLayout()
        Me.grpDelimiter.SuspendLayout()
        Me.grpMapFields.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 18)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(407, 34)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "#Main Instruction#"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Enabled = False
        Me.btnNext.Location = New System.Drawing.Point(250, 311)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "&Next > (res)"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(169, 311)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 2
        Me.btnBack.Text = "< &Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(344, 311)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlBase
        '
        Me.pnlBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBase.AutoScroll = True
        Me.pnlBase.BackColor = System.Drawing.Color.Transparent
        Me.pnlBase.Controls.Add(Me.pnlModeSelect)
        Me.pnlBase.Controls.Add(Me.pnlFilePath)
        Me.pnlBase.Controls.Add(Me.pnlVaultFile)
        Me.pnlBase.Controls.Add(Me.pnlUserAccount)
        Me.pnlBase.Controls.Add(Me.pnlMapFields)
        Me.pnlBase.Controls.Add(Me.pnlOperationProgress)
        Me.pnlBase.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBase.Location = New System.Drawing.Point(12, 55)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(407, 241)
        Me.pnlBase.TabIndex = 1
        Me.pnlBase.WrapContents = False
        '
        'pnlModeSelect
        '
        Me.pnlModeSelect.Controls.Add(Me.grpModeDescription)
        Me.pnlModeSelect.Controls.Add(Me.lvMode)
        Me.pnlModeSelect.Location = New System.Drawing.Point(0, 0)
        Me.pnlModeSelect.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlModeSelect.Name = "pnlModeSelect"
        Me.pnlModeSelect.Size = New System.Drawing.Size(407, 240)
        Me.pnlModeSelect.TabIndex = 0
        '
        'lvMode
        '
        Me.lvMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvMode.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.MainColumn})
        Me.lvMode.FullRowSelect = True
        Me.lvMode.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvMode.HideSelection = False
        Me.lvMode.Location = New System.Drawing.Point(0, 0)
        Me.lvMode.MultiSelect = False
        Me.lvMode.Name = "lvMode"
        Me.lvMode.Size = New System.Drawing.Size(407, 173)
        Me.lvMode.TabIndex = 0
        Me.lvMode.UseCompatibleStateImageBehavior = False
        Me.lvMode.View = System.Windows.Forms.View.Details
        '
        'MainColumn
        '
        Me.MainColumn.Width = 380
        '
        'pnlFilePath
        '
        Me.pnlFilePath.Controls.Add(Me.btnBrowseFilePath)
        Me.pnlFilePath.Controls.Add(Me.txtFilePath)
        Me.pnlFilePath.Location = New System.Drawing.Point(0, 240)
        Me.pnlFilePath.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlFilePath.Name = "pnlFilePath"
        Me.pnlFilePath.Size = New System.Drawing.Size(407, 73)
        Me.pnlFilePath.TabIndex = 1
        '
        'btnBrowseFilePath
        '
        Me.btnBrowseFilePath.Location = New System.Drawing.Point(332, 0)
        Me.btnBrowseFilePath.Name = "btnBrowseFilePath"
        Me.btnBrowseFilePath.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseFilePath.TabIndex = 1
        Me.btnBrowseFilePath.Text = "B&rowse..."
        Me.btnBrowseFilePath.UseVisualStyleBackColor = True
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(0, 2)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(326, 20)
        Me.txtFilePath.TabIndex = 0
        '
        'pnlVaultFile
        '
        Me.pnlVaultFile.Controls.Add(Me.txtVaultFilePath)
        Me.pnlVaultFile.Controls.Add(Me.btnBrowseVaultFilePath)
        Me.pnlVaultFile.Controls.Add(Me.lblVaultFilePath)
        Me.pnlVaultFile.Controls.Add(Me.lblAppendVaultFileSuppText)
        Me.pnlVaultFile.Location = New System.Drawing.Point(0, 313)
        Me.pnlVaultFile.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlVaultFile.Name = "pnlVaultFile"
        Me.pnlVaultFile.Size = New System.Drawing.Size(407, 139)
        Me.pnlVaultFile.TabIndex = 8
        '
        'txtVaultFilePath
        '
        Me.txtVaultFilePath.Location = New System.Drawing.Point(0, 16)
        Me.txtVaultFilePath.Name = "txtVaultFilePath"
        Me.txtVaultFilePath.ReadOnly = True
        Me.txtVaultFilePath.Size = New System.Drawing.Size(326, 20)
        Me.txtVaultFilePath.TabIndex = 2
        Me.txtVaultFilePath.Visible = False
        '
        'btnBrowseVaultFilePath
        '
        Me.btnBrowseVaultFilePath.Location = New System.Drawing.Point(332, 14)
        Me.btnBrowseVaultFilePath.Name = "btnBrowseVaultFilePath"
        Me.btnBrowseVaultFilePath.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseVaultFilePath.TabIndex = 3
        Me.btnBrowseVaultFilePath.Text = "B&rowse..."
        Me.btnBrowseVaultFilePath.UseVisualStyleBackColor = True
        Me.btnBrowseVaultFilePath.Visible = False
        '
        'lblVaultFilePath
        '
        Me.lblVaultFilePath.AutoSize = True
        Me.lblVaultFilePath.Location = New System.Drawing.Point(0, 0)
        Me.lblVaultFilePath.Name = "lblVaultFilePath"
        Me.lblVaultFilePath.Size = New System.Drawing.Size(92, 13)
        Me.lblVaultFilePath.TabIndex = 1
        Me.lblVaultFilePath.Text = "&Save Vault file as:"
        Me.lblVaultFilePath.Visible = False
        '
        'lblAppendVaultFileSuppText
        '
        Me.lblAppendVaultFileSuppText.Location = New System.Drawing.Point(0, 0)
        Me.lblAppendVaultFileSuppText.Name = "lblAppendVaultFileSuppText"
        Me.lblAppendVaultFileSuppText.Size = New System.Drawing.Size(407, 139)
        Me.lblAppendVaultFileSuppText.TabIndex = 4
        Me.lblAppendVaultFileSuppText.Text = "#SuppText#"
        '
        'pnlUserAccount
        '
        Me.pnlUserAccount.Controls.Add(Me.lblUserCodeValue)
        Me.pnlUserAccount.Controls.Add(Me.lblUserCodeDescriptor)
        Me.pnlUserAccount.Controls.Add(Me.lblUserPasswordValue)
        Me.pnlUserAccount.Controls.Add(Me.lblUserPasswordDescriptor)
        Me.pnlUserAccount.Controls.Add(Me.lblUserNameValue)
        Me.pnlUserAccount.Controls.Add(Me.lblUserNameDescriptor)
        Me.pnlUserAccount.Controls.Add(Me.btnNewUser)
        Me.pnlUserAccount.Controls.Add(Me.lblUserAccountSuppText)
        Me.pnlUserAccount.Location = New System.Drawing.Point(0, 452)
        Me.pnlUserAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlUserAccount.Name = "pnlUserAccount"
        Me.pnlUserAccount.Size = New System.Drawing.Size(407, 175)
        Me.pnlUserAccount.TabIndex = 5
        '
        'lblUserCodeValue
        '
        Me.lblUserCodeValue.AutoSize = True
        Me.lblUserCodeValue.Location = New System.Drawing.Point(129, 128)
        Me.lblUserCodeValue.Name = "lblUserCodeValue"
        Me.lblUserCodeValue.Size = New System.Drawing.Size(51, 13)
        Me.lblUserCodeValue.TabIndex = 7
        Me.lblUserCodeValue.Text = "#Status#"
        Me.lblUserCodeValue.Visible = False
        '
        'lblUserCodeDescriptor
        '
        Me.lblUserCodeDescriptor.AutoSize = True
        Me.lblUserCodeDescriptor.Location = New System.Drawing.Point(29, 128)
        Me.lblUserCodeDescriptor.Name = "lblUserCodeDescriptor"
        Me.lblUserCodeDescriptor.Size = New System.Drawing.Size(75, 13)
        Me.lblUserCodeDescriptor.TabIndex = 6
        Me.lblUserCodeDescriptor.Text = "Security code:"
        Me.lblUserCodeDescriptor.Visible = False
        '
        'lblUserPasswordValue
        '
        Me.lblUserPasswordValue.AutoSize = True
        Me.lblUserPasswordValue.Location = New System.Drawing.Point(129, 115)
        Me.lblUserPasswordValue.Name = "lblUserPasswordValue"
        Me.lblUserPasswordValue.Size = New System.Drawing.Size(51, 13)
        Me.lblUserPasswordValue.TabIndex = 5
        Me.lblUserPasswordValue.Text = "#Status#"
        '
        'lblUserPasswordDescriptor
        '
        Me.lblUserPasswordDescriptor.AutoSize = True
        Me.lblUserPasswordDescriptor.Location = New System.Drawing.Point(29, 115)
        Me.lblUserPasswordDescriptor.Name = "lblUserPasswordDescriptor"
        Me.lblUserPasswordDescriptor.Size = New System.Drawing.Size(85, 13)
        Me.lblUserPasswordDescriptor.TabIndex = 4
        Me.lblUserPasswordDescriptor.Text = "Password/code:"
        '
        'lblUserNameValue
        '
        Me.lblUserNameValue.AutoSize = True
        Me.lblUserNameValue.Location = New System.Drawing.Point(129, 102)
        Me.lblUserNameValue.Name = "lblUserNameValue"
        Me.lblUserNameValue.Size = New System.Drawing.Size(51, 13)
        Me.lblUserNameValue.TabIndex = 3
        Me.lblUserNameValue.Text = "#Status#"
        '
        'lblUserNameDescriptor
        '
        Me.lblUserNameDescriptor.AutoSize = True
        Me.lblUserNameDescriptor.Location = New System.Drawing.Point(29, 102)
        Me.lblUserNameDescriptor.Name = "lblUserNameDescriptor"
        Me.lblUserNameDescriptor.Size = New System.Drawing.Size(58, 13)
        Me.lblUserNameDescriptor.TabIndex = 2
        Me.lblUserNameDescriptor.Text = "Username:"
        '
        'btnNewUser
        '
        Me.btnNewUser.Location = New System.Drawing.Point(32, 61)
        Me.btnNewUser.Name = "btnNewUser"
        Me.btnNewUser.Size = New System.Drawing.Size(145, 23)
        Me.btnNewUser.TabIndex = 1
        Me.btnNewUser.Text = "&Configure user account..."
        Me.btnNewUser.UseVisualStyleBackColor = True
        '
        'lblUserAccountSuppText
        '
        Me.lblUserAccountSuppText.Location = New System.Drawing.Point(0, 0)
        Me.lblUserAccountSuppText.Name = "lblUserAccountSuppText"
        Me.lblUserAccountSuppText.Size = New System.Drawing.Size(440, 58)
        Me.lblUserAccountSuppText.TabIndex = 0
        Me.lblUserAccountSuppText.Text = "A new username and master password must be set up to log in to your new Vault file" & _
            "." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click Configure User Account to set or change your username and password."
        '
        'pnlMapFields
        '
        Me.pnlMapFields.Controls.Add(Me.grpDelimiter)
        Me.pnlMapFields.Controls.Add(Me.grpMapFields)
        Me.pnlMapFields.Location = New System.Drawing.Point(0, 627)
        Me.pnlMapFields.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlMapFields.Name = "pnlMapFields"
        Me.pnlMapFields.Size = New System.Drawing.Size(407, 240)
        Me.pnlMapFields.TabIndex = 5
        '
        'pnlOperationProgress
        '
        Me.pnlOperationProgress.Controls.Add(Me.lblOperationProgressSuppText)
        Me.pnlOperationProgress.Controls.Add(Me.progressOperation)
        Me.pnlOperationProgress.Location = New System.Drawing.Point(0, 867)
        Me.pnlOperationProgress.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlOperationProgress.Name = "pnlOperationProgress"
        Me.pnlOperationProgress.Size = New System.Drawing.Size(407, 100)
        Me.pnlOperationProgress.TabIndex = 9
        '
        'lblOperationProgressSuppText
        '
        Me.lblOperationProgressSuppText.Location = New System.Drawing.Point(0, 0)
        Me.lblOperationProgressSuppText.Name = "lblOperationProgressSuppText"
        Me.lblOperationProgressSuppText.Size = New System.Drawing.Size(407, 30)
        Me.lblOperationProgressSuppText.TabIndex = 1
        Me.lblOperationProgressSuppText.Text = "This may take a few moments. This window will close when complete."
        '
        'progressOperation
        '
        Me.progressOperation.Location = New System.Drawing.Point(4, 33)
        Me.progressOperation.Name = "progressOperation"
        Me.progressOperation.Size = New System.Drawing.Size(400, 18)
        Me.progressOperation.TabIndex = 0
        '
        'grpModeDescription
        '
        Me.grpModeDescription.Controls.Add(Me.lblModeDescription)
        Me.grpModeDescription.Location = New System.Drawing.Point(0, 176)
        Me.grpModeDescription.Name = "grpModeDescription"
        Me.grpModeDescription.Size = New System.Drawing.Size(404, 64)
        Me.grpModeDescription.TabIndex = 2
        Me.grpModeDescription.TabStop = False
        Me.grpModeDescription.Text = "Description"
        Me.grpModeDescription.Visible = False
        '
        'lblModeDescription
        '
        Me.lblModeDescription.Location = New System.Drawing.Point(6, 16)
        Me.lblModeDescription.Name = "lblModeDescription"
        Me.lblModeDescription.Size = New System.Drawing.Size(392, 48)
        Me.lblModeDescription.TabIndex = 1
        '
        'grpDelimiter
        '
        Me.grpDelimiter.Controls.Add(Me.txtDelimiter)
        Me.grpDelimiter.Controls.Add(Me.lblDelimiter)
        Me.grpDelimiter.Controls.Add(Me.comDelimiter)
        Me.grpDelimiter.Location = New System.Drawing.Point(0, 0)
        Me.grpDelimiter.Name = "grpDelimiter"
        Me.grpDelimiter.Size = New System.Drawing.Size(407, 46)
        Me.grpDelimiter.TabIndex = 0
        Me.grpDelimiter.TabStop = False
        Me.grpDelimiter.Text = "&Pick the character used to separate fields:"
        '
        'txtDelimiter
        '
        Me.txtDelimiter.Location = New System.Drawing.Point(254, 19)
        Me.txtDelimiter.MaxLength = 1
        Me.txtDelimiter.Name = "txtDelimiter"
        Me.txtDelimiter.Size = New System.Drawing.Size(59, 20)
        Me.txtDelimiter.TabIndex = 2
        Me.txtDelimiter.Visible = False
        '
        'lblDelimiter
        '
        Me.lblDelimiter.AutoSize = True
        Me.lblDelimiter.Location = New System.Drawing.Point(141, 22)
        Me.lblDelimiter.Name = "lblDelimiter"
        Me.lblDelimiter.Size = New System.Drawing.Size(84, 13)
        Me.lblDelimiter.TabIndex = 1
        Me.lblDelimiter.Text = "O&ther character:"
        Me.lblDelimiter.Visible = False
        '
        'comDelimiter
        '
        Me.comDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comDelimiter.FormattingEnabled = True
        Me.comDelimiter.Location = New System.Drawing.Point(6, 19)
        Me.comDelimiter.MaxDropDownItems = 30
        Me.comDelimiter.Name = "comDelimiter"
        Me.comDelimiter.Size = New System.Drawing.Size(105, 21)
        Me.comDelimiter.TabIndex = 0
        '
        'grpMapFields
        '
        Me.grpMapFields.Controls.Add(Me.chkFirstLineFieldHeader)
        Me.grpMapFields.Controls.Add(Me.lblMapFieldsSuppText)
        Me.grpMapFields.Controls.Add(Me.btnFieldMoveDown)
        Me.grpMapFields.Controls.Add(Me.btnFieldMoveUp)
        Me.grpMapFields.Controls.Add(Me.lvFields)
        Me.grpMapFields.Location = New System.Drawing.Point(0, 52)
        Me.grpMapFields.Name = "grpMapFields"
        Me.grpMapFields.Size = New System.Drawing.Size(407, 188)
        Me.grpMapFields.TabIndex = 1
        Me.grpMapFields.TabStop = False
        Me.grpMapFields.Text = "&Check the fields to import: (resource)"
        '
        'chkFirstLineFieldHeader
        '
        Me.chkFirstLineFieldHeader.AutoSize = True
        Me.chkFirstLineFieldHeader.Location = New System.Drawing.Point(6, 165)
        Me.chkFirstLineFieldHeader.Name = "chkFirstLineFieldHeader"
        Me.chkFirstLineFieldHeader.Size = New System.Drawing.Size(241, 17)
        Me.chkFirstLineFieldHeader.TabIndex = 4
        Me.chkFirstLineFieldHeader.Text = "D&o not import the first line of the file (resource)"
        Me.chkFirstLineFieldHeader.UseVisualStyleBackColor = True
        '
        'lblMapFieldsSuppText
        '
        Me.lblMapFieldsSuppText.Location = New System.Drawing.Point(238, 90)
        Me.lblMapFieldsSuppText.Name = "lblMapFieldsSuppText"
        Me.lblMapFieldsSuppText.Size = New System.Drawing.Size(166, 69)
        Me.lblMapFieldsSuppText.TabIndex = 3
        Me.lblMapFieldsSuppText.Text = "Rearrange the fields at left to match the order that they appear in the file. (res" & _
            "ource)"
        '
        'btnFieldMoveDown
        '
        Me.btnFieldMoveDown.Enabled = False
        Me.btnFieldMoveDown.Location = New System.Drawing.Point(238, 48)
        Me.btnFieldMoveDown.Name = "btnFieldMoveDown"
        Me.btnFieldMoveDown.Size = New System.Drawing.Size(75, 23)
        Me.btnFieldMoveDown.TabIndex = 2
        Me.btnFieldMoveDown.Text = "Move &down"
        Me.btnFieldMoveDown.UseVisualStyleBackColor = True
        '
        'btnFieldMoveUp
        '
        Me.btnFieldMoveUp.Enabled = False
        Me.btnFieldMoveUp.Location = New System.Drawing.Point(238, 19)
        Me.btnFieldMoveUp.Name = "btnFieldMoveUp"
        Me.btnFieldMoveUp.Size = New System.Drawing.Size(75, 23)
        Me.btnFieldMoveUp.TabIndex = 1
        Me.btnFieldMoveUp.Text = "Move &up"
        Me.btnFieldMoveUp.UseVisualStyleBackColor = True
        '
        'lvFields
        '
        Me.lvFields.AllowDrop = True
        Me.lvFields.CheckBoxes = True
        Me.lvFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FieldColumn})
        Me.lvFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvFields.HideSelection = False
        Me.lvFields.Location = New System.Drawing.Point(6, 19)
        Me.lvFields.MultiSelect = False
        Me.lvFields.Name = "lvFields"
        Me.lvFields.Size = New System.Drawing.Size(226, 140)
        Me.lvFields.TabIndex = 0
        Me.lvFields.UseCompatibleStateImageBehavior = False
        Me.lvFields.View = System.Windows.Forms.View.Details
        '
        'FieldColumn
        '
        Me.FieldColumn.Width = 204
        '
        'frmImportExportWizard
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(431, 346)
        Me.Controls.Add(Me.pnlBase)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportExportWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import and Export"
        Me.pnlBase.ResumeLayout(False)
        Me.pnlModeSelect.ResumeLayout(False)
        Me.pnlFilePath.ResumeLayout(False)
        Me.pnlFilePath.PerformLayout()
        Me.pnlVaultFile.ResumeLayout(False)
        Me.pnlVaultFile.PerformLayout()
        Me.pnlUserAccount.ResumeLayout(False)
        Me.pnlUserAccount.PerformLayout()
        Me.pnlMapFields.ResumeLayout(False)
        Me.pnlOperationProgress.ResumeLayout(False)
        Me.grpModeDescription.ResumeLayout(False)
        Me.grpDelimiter.ResumeLayout(False)
        Me.grpDelimiter.PerformLayout()
        Me.grpMapFields.ResumeLayout(False)
        Me.grpMapFields.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlBase As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlModeSelect As System.Windows.Forms.Panel
    Friend WithEvents lvMode As System.Windows.Forms.ListView
    Friend WithEvents MainColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlFilePath As System.Windows.Forms.Panel
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseFilePath As System.Windows.Forms.Button
    Friend WithEvents pnlUserAccount As System.Windows.Forms.Panel
    Friend WithEvents lblUserCodeValue As System.Windows.Forms.Label
    Friend WithEvents lblUserCodeDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblUserPasswordValue As System.Windows.Forms.Label
    Friend WithEvents lblUserPasswordDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblUserNameValue As System.Windows.Forms.Label
    Friend WithEvents lblUserNameDescriptor As System.Windows.Forms.Label
    Friend WithEvents btnNewUser As System.Windows.Forms.Button
    Friend WithEvents lblUserAccountSuppText As System.Windows.Forms.Label
    Friend WithEvents pnlVaultFile As System.Windows.Forms.Panel
    Friend WithEvents pnlMapFields As System.Windows.Forms.Panel
    Friend WithEvents comDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents lvFields As System.Windows.Forms.ListView
    Friend WithEvents pnlOperationProgress As System.Windows.Forms.Panel
    Friend WithEvents lblOperationProgressSuppText As System.Windows.Forms.Label
    Friend WithEvents progressOperation As System.Windows.Forms.ProgressBar
    Friend WithEvents lblModeDescription As System.Windows.Forms.Label
    Friend WithEvents grpModeDescription As Zalnezo.GroupBoxLightweight
    Friend WithEvents txtVaultFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lblVaultFilePath As System.Windows.Forms.Label
    Friend WithEvents btnBrowseVaultFilePath As System.Windows.Forms.Button
    Friend WithEvents grpDelimiter As Zalnezo.GroupBoxLightweight
    Friend WithEvents grpMapFields As Zalnezo.GroupBoxLightweight
    Friend WithEvents btnFieldMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnFieldMoveUp As System.Windows.Forms.Button
    Friend WithEvents FieldColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkFirstLineFieldHeader As System.Windows.Forms.CheckBox
    Friend WithEvents lblMapFieldsSuppText As System.Windows.Forms.Label
    Friend WithEvents txtDelimiter As System.Windows.Forms.TextBox
    Friend WithEvents lblDelimiter As System.Windows.Forms.Label
    Friend WithEvents lblAppendVaultFileSuppText As System.Windows.Forms.Label
End Class
