<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPasswordGenerator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPasswordGenerator))
        Me.ToolTipLongAutoPopDelay = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpOKCancel = New GroupBoxLightweight
        Me.grpGeneratePassword = New GroupBoxLightweight
        Me.btnCopyPassword = New System.Windows.Forms.Button
        Me.txtGeneratedPassword = New System.Windows.Forms.TextBox
        Me.btnGeneratePassword = New System.Windows.Forms.Button
        Me.grpCharacterSets = New GroupBoxLightweight
        Me.chkIncludeUppercaseLetters = New System.Windows.Forms.CheckBox
        Me.chkIncludeLowercaseLetters = New System.Windows.Forms.CheckBox
        Me.chkIncludeNumbers = New System.Windows.Forms.CheckBox
        Me.numMinimumCustomCharacters = New System.Windows.Forms.NumericUpDown
        Me.chkIncludeSpecialCharacters = New System.Windows.Forms.CheckBox
        Me.chkIncludeCustomCharacters = New System.Windows.Forms.CheckBox
        Me.txtCustomCharacters = New System.Windows.Forms.TextBox
        Me.numMinimumUppercaseLetters = New System.Windows.Forms.NumericUpDown
        Me.numMinimumSpecialCharacters = New System.Windows.Forms.NumericUpDown
        Me.numMinimumLowercaseLetters = New System.Windows.Forms.NumericUpDown
        Me.numMinimumNumbers = New System.Windows.Forms.NumericUpDown
        Me.lblMinimumCharacters = New System.Windows.Forms.Label
        Me.lblPasswordConstraintsMainInstruction = New System.Windows.Forms.Label
        Me.grpPasswordLength = New GroupBoxLightweight
        Me.lblPasswordLength = New System.Windows.Forms.Label
        Me.numPasswordLength = New System.Windows.Forms.NumericUpDown
        Me.grpOKCancel.SuspendLayout()
        Me.grpGeneratePassword.SuspendLayout()
        Me.grpCharacterSets.SuspendLayout()
        CType(Me.numMinimumCustomCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinimumUppercaseLetters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinimumSpecialCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinimumLowercaseLetters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinimumNumbers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPasswordLength.SuspendLayout()
        CType(Me.numPasswordLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTipLongAutoPopDelay
        '
        Me.ToolTipLongAutoPopDelay.AutoPopDelay = 15000
        Me.ToolTipLongAutoPopDelay.InitialDelay = 500
        Me.ToolTipLongAutoPopDelay.ReshowDelay = 100
        Me.ToolTipLongAutoPopDelay.ShowAlways = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(127, 11)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(208, 11)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel (res.)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpOKCancel
        '
        Me.grpOKCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOKCancel.Controls.Add(Me.btnCancel)
        Me.grpOKCancel.Controls.Add(Me.btnOK)
        Me.grpOKCancel.Location = New System.Drawing.Point(-5, 362)
        Me.grpOKCancel.Name = "grpOKCancel"
        Me.grpOKCancel.Size = New System.Drawing.Size(298, 34)
        Me.grpOKCancel.TabIndex = 3
        Me.grpOKCancel.TabStop = False
        '
        'grpGeneratePassword
        '
        Me.grpGeneratePassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpGeneratePassword.Controls.Add(Me.btnCopyPassword)
        Me.grpGeneratePassword.Controls.Add(Me.txtGeneratedPassword)
        Me.grpGeneratePassword.Controls.Add(Me.btnGeneratePassword)
        Me.grpGeneratePassword.Location = New System.Drawing.Point(13, 273)
        Me.grpGeneratePassword.Name = "grpGeneratePassword"
        Me.grpGeneratePassword.Size = New System.Drawing.Size(265, 71)
        Me.grpGeneratePassword.TabIndex = 2
        Me.grpGeneratePassword.TabStop = False
        Me.grpGeneratePassword.Text = "&Your password"
        '
        'btnCopyPassword
        '
        Me.btnCopyPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopyPassword.Location = New System.Drawing.Point(5, 47)
        Me.btnCopyPassword.Name = "btnCopyPassword"
        Me.btnCopyPassword.Size = New System.Drawing.Size(75, 23)
        Me.btnCopyPassword.TabIndex = 1
        Me.btnCopyPassword.Text = "C&opy"
        Me.ToolTip.SetToolTip(Me.btnCopyPassword, "Copy this password to the Clipboard")
        Me.btnCopyPassword.UseVisualStyleBackColor = True
        '
        'txtGeneratedPassword
        '
        Me.txtGeneratedPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGeneratedPassword.Location = New System.Drawing.Point(6, 21)
        Me.txtGeneratedPassword.Name = "txtGeneratedPassword"
        Me.txtGeneratedPassword.Size = New System.Drawing.Size(259, 20)
        Me.txtGeneratedPassword.TabIndex = 0
        Me.txtGeneratedPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnGeneratePassword
        '
        Me.btnGeneratePassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGeneratePassword.Location = New System.Drawing.Point(190, 47)
        Me.btnGeneratePassword.Name = "btnGeneratePassword"
        Me.btnGeneratePassword.Size = New System.Drawing.Size(75, 23)
        Me.btnGeneratePassword.TabIndex = 2
        Me.btnGeneratePassword.Text = "&Generate"
        Me.ToolTip.SetToolTip(Me.btnGeneratePassword, "Generate another random password")
        Me.btnGeneratePassword.UseVisualStyleBackColor = True
        '
        'grpCharacterSets
        '
        Me.grpCharacterSets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCharacterSets.Controls.Add(Me.chkIncludeUppercaseLetters)
        Me.grpCharacterSets.Controls.Add(Me.chkIncludeLowercaseLetters)
        Me.grpCharacterSets.Controls.Add(Me.chkIncludeNumbers)
        Me.grpCharacterSets.Controls.Add(Me.numMinimumCustomCharacters)
        Me.grpCharacterSets.Controls.Add(Me.chkIncludeSpecialCharacters)
        Me.grpCharacterSets.Controls.Add(Me.chkIncludeCustomCharacters)
        Me.grpCharacterSets.Controls.Add(Me.txtCustomCharacters)
        Me.grpCharacterSets.Controls.Add(Me.numMinimumUppercaseLetters)
        Me.grpCharacterSets.Controls.Add(Me.numMinimumSpecialCharacters)
        Me.grpCharacterSets.Controls.Add(Me.numMinimumLowercaseLetters)
        Me.grpCharacterSets.Controls.Add(Me.numMinimumNumbers)
        Me.grpCharacterSets.Controls.Add(Me.lblMinimumCharacters)
        Me.grpCharacterSets.Controls.Add(Me.lblPasswordConstraintsMainInstruction)
        Me.grpCharacterSets.Location = New System.Drawing.Point(12, 67)
        Me.grpCharacterSets.Name = "grpCharacterSets"
        Me.grpCharacterSets.Size = New System.Drawing.Size(266, 191)
        Me.grpCharacterSets.TabIndex = 1
        Me.grpCharacterSets.TabStop = False
        Me.grpCharacterSets.Text = "Character types"
        '
        'chkIncludeUppercaseLetters
        '
        Me.chkIncludeUppercaseLetters.AutoSize = True
        Me.chkIncludeUppercaseLetters.Checked = True
        Me.chkIncludeUppercaseLetters.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeUppercaseLetters.Location = New System.Drawing.Point(6, 66)
        Me.chkIncludeUppercaseLetters.Name = "chkIncludeUppercaseLetters"
        Me.chkIncludeUppercaseLetters.Size = New System.Drawing.Size(109, 17)
        Me.chkIncludeUppercaseLetters.TabIndex = 2
        Me.chkIncludeUppercaseLetters.Text = "&Uppercase letters"
        Me.chkIncludeUppercaseLetters.UseVisualStyleBackColor = True
        '
        'chkIncludeLowercaseLetters
        '
        Me.chkIncludeLowercaseLetters.AutoSize = True
        Me.chkIncludeLowercaseLetters.Checked = True
        Me.chkIncludeLowercaseLetters.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeLowercaseLetters.Location = New System.Drawing.Point(6, 92)
        Me.chkIncludeLowercaseLetters.Name = "chkIncludeLowercaseLetters"
        Me.chkIncludeLowercaseLetters.Size = New System.Drawing.Size(109, 17)
        Me.chkIncludeLowercaseLetters.TabIndex = 4
        Me.chkIncludeLowercaseLetters.Text = "&Lowercase letters"
        Me.chkIncludeLowercaseLetters.UseVisualStyleBackColor = True
        '
        'chkIncludeNumbers
        '
        Me.chkIncludeNumbers.AutoSize = True
        Me.chkIncludeNumbers.Checked = True
        Me.chkIncludeNumbers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeNumbers.Location = New System.Drawing.Point(6, 118)
        Me.chkIncludeNumbers.Name = "chkIncludeNumbers"
        Me.chkIncludeNumbers.Size = New System.Drawing.Size(68, 17)
        Me.chkIncludeNumbers.TabIndex = 6
        Me.chkIncludeNumbers.Text = "&Numbers"
        Me.chkIncludeNumbers.UseVisualStyleBackColor = True
        '
        'numMinimumCustomCharacters
        '
        Me.numMinimumCustomCharacters.Enabled = False
        Me.numMinimumCustomCharacters.Location = New System.Drawing.Point(193, 169)
        Me.numMinimumCustomCharacters.Name = "numMinimumCustomCharacters"
        Me.numMinimumCustomCharacters.Size = New System.Drawing.Size(44, 20)
        Me.numMinimumCustomCharacters.TabIndex = 12
        '
        'chkIncludeSpecialCharacters
        '
        Me.chkIncludeSpecialCharacters.AutoSize = True
        Me.chkIncludeSpecialCharacters.Checked = True
        Me.chkIncludeSpecialCharacters.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeSpecialCharacters.Location = New System.Drawing.Point(6, 144)
        Me.chkIncludeSpecialCharacters.Name = "chkIncludeSpecialCharacters"
        Me.chkIncludeSpecialCharacters.Size = New System.Drawing.Size(114, 17)
        Me.chkIncludeSpecialCharacters.TabIndex = 8
        Me.chkIncludeSpecialCharacters.Text = "&Special characters"
        Me.ToolTipLongAutoPopDelay.SetToolTip(Me.chkIncludeSpecialCharacters, "Special characters:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{0}")
        Me.chkIncludeSpecialCharacters.UseVisualStyleBackColor = True
        '
        'chkIncludeCustomCharacters
        '
        Me.chkIncludeCustomCharacters.AutoSize = True
        Me.chkIncludeCustomCharacters.Location = New System.Drawing.Point(6, 170)
        Me.chkIncludeCustomCharacters.Name = "chkIncludeCustomCharacters"
        Me.chkIncludeCustomCharacters.Size = New System.Drawing.Size(64, 17)
        Me.chkIncludeCustomCharacters.TabIndex = 10
        Me.chkIncludeCustomCharacters.Text = "&Custom:"
        Me.chkIncludeCustomCharacters.UseVisualStyleBackColor = True
        '
        'txtCustomCharacters
        '
        Me.txtCustomCharacters.Location = New System.Drawing.Point(76, 169)
        Me.txtCustomCharacters.MaxLength = 100
        Me.txtCustomCharacters.Name = "txtCustomCharacters"
        Me.txtCustomCharacters.Size = New System.Drawing.Size(100, 20)
        Me.txtCustomCharacters.TabIndex = 11
        '
        'numMinimumUppercaseLetters
        '
        Me.numMinimumUppercaseLetters.Location = New System.Drawing.Point(193, 65)
        Me.numMinimumUppercaseLetters.Name = "numMinimumUppercaseLetters"
        Me.numMinimumUppercaseLetters.Size = New System.Drawing.Size(44, 20)
        Me.numMinimumUppercaseLetters.TabIndex = 3
        '
        'numMinimumSpecialCharacters
        '
        Me.numMinimumSpecialCharacters.Location = New System.Drawing.Point(193, 143)
        Me.numMinimumSpecialCharacters.Name = "numMinimumSpecialCharacters"
        Me.numMinimumSpecialCharacters.Size = New System.Drawing.Size(44, 20)
        Me.numMinimumSpecialCharacters.TabIndex = 9
        '
        'numMinimumLowercaseLetters
        '
        Me.numMinimumLowercaseLetters.Location = New System.Drawing.Point(193, 91)
        Me.numMinimumLowercaseLetters.Name = "numMinimumLowercaseLetters"
        Me.numMinimumLowercaseLetters.Size = New System.Drawing.Size(44, 20)
        Me.numMinimumLowercaseLetters.TabIndex = 5
        '
        'numMinimumNumbers
        '
        Me.numMinimumNumbers.Location = New System.Drawing.Point(193, 117)
        Me.numMinimumNumbers.Name = "numMinimumNumbers"
        Me.numMinimumNumbers.Size = New System.Drawing.Size(44, 20)
        Me.numMinimumNumbers.TabIndex = 7
        '
        'lblMinimumCharacters
        '
        Me.lblMinimumCharacters.AutoSize = True
        Me.lblMinimumCharacters.Location = New System.Drawing.Point(191, 49)
        Me.lblMinimumCharacters.Name = "lblMinimumCharacters"
        Me.lblMinimumCharacters.Size = New System.Drawing.Size(48, 13)
        Me.lblMinimumCharacters.TabIndex = 1
        Me.lblMinimumCharacters.Text = "Minimum"
        '
        'lblPasswordConstraintsMainInstruction
        '
        Me.lblPasswordConstraintsMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPasswordConstraintsMainInstruction.Location = New System.Drawing.Point(6, 16)
        Me.lblPasswordConstraintsMainInstruction.Name = "lblPasswordConstraintsMainInstruction"
        Me.lblPasswordConstraintsMainInstruction.Size = New System.Drawing.Size(260, 30)
        Me.lblPasswordConstraintsMainInstruction.TabIndex = 0
        Me.lblPasswordConstraintsMainInstruction.Text = "Use the following types of characters in the generated password:"
        '
        'grpPasswordLength
        '
        Me.grpPasswordLength.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPasswordLength.Controls.Add(Me.lblPasswordLength)
        Me.grpPasswordLength.Controls.Add(Me.numPasswordLength)
        Me.grpPasswordLength.Location = New System.Drawing.Point(12, 12)
        Me.grpPasswordLength.Name = "grpPasswordLength"
        Me.grpPasswordLength.Size = New System.Drawing.Size(266, 48)
        Me.grpPasswordLength.TabIndex = 0
        Me.grpPasswordLength.TabStop = False
        Me.grpPasswordLength.Text = "&Password length"
        '
        'lblPasswordLength
        '
        Me.lblPasswordLength.AutoSize = True
        Me.lblPasswordLength.Location = New System.Drawing.Point(80, 21)
        Me.lblPasswordLength.Name = "lblPasswordLength"
        Me.lblPasswordLength.Size = New System.Drawing.Size(57, 13)
        Me.lblPasswordLength.TabIndex = 1
        Me.lblPasswordLength.Text = "characters"
        '
        'numPasswordLength
        '
        Me.numPasswordLength.Location = New System.Drawing.Point(15, 19)
        Me.numPasswordLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPasswordLength.Name = "numPasswordLength"
        Me.numPasswordLength.Size = New System.Drawing.Size(59, 20)
        Me.numPasswordLength.TabIndex = 0
        Me.numPasswordLength.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'frmPasswordGenerator
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 408)
        Me.Controls.Add(Me.grpOKCancel)
        Me.Controls.Add(Me.grpGeneratePassword)
        Me.Controls.Add(Me.grpCharacterSets)
        Me.Controls.Add(Me.grpPasswordLength)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPasswordGenerator"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Generate Password"
        Me.grpOKCancel.ResumeLayout(False)
        Me.grpGeneratePassword.ResumeLayout(False)
        Me.grpGeneratePassword.PerformLayout()
        Me.grpCharacterSets.ResumeLayout(False)
        Me.grpCharacterSets.PerformLayout()
        CType(Me.numMinimumCustomCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinimumUppercaseLetters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinimumSpecialCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinimumLowercaseLetters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinimumNumbers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPasswordLength.ResumeLayout(False)
        Me.grpPasswordLength.PerformLayout()
        CType(Me.numPasswordLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPasswordLength As System.Windows.Forms.Label
    Friend WithEvents numPasswordLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPasswordConstraintsMainInstruction As System.Windows.Forms.Label
    Friend WithEvents grpPasswordLength As GroupBoxLightweight
    Friend WithEvents grpCharacterSets As GroupBoxLightweight
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpGeneratePassword As GroupBoxLightweight
    Friend WithEvents txtGeneratedPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnGeneratePassword As System.Windows.Forms.Button
    Friend WithEvents chkIncludeUppercaseLetters As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeLowercaseLetters As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents numMinimumCustomCharacters As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkIncludeSpecialCharacters As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeCustomCharacters As System.Windows.Forms.CheckBox
    Friend WithEvents txtCustomCharacters As System.Windows.Forms.TextBox
    Friend WithEvents numMinimumUppercaseLetters As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMinimumSpecialCharacters As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMinimumLowercaseLetters As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMinimumNumbers As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMinimumCharacters As System.Windows.Forms.Label
    Friend WithEvents btnCopyPassword As System.Windows.Forms.Button
    Friend WithEvents grpOKCancel As GroupBoxLightweight
    Friend WithEvents ToolTipLongAutoPopDelay As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
