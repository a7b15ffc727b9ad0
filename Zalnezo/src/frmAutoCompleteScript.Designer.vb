<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoCompleteScript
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
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.lvAutoCompleteScript = New System.Windows.Forms.ListBox()
        Me.grpPasswordFields = New System.Windows.Forms.GroupBox()
        Me.btnCustom3 = New System.Windows.Forms.Button()
        Me.btnCustom2 = New System.Windows.Forms.Button()
        Me.btnCustom1 = New System.Windows.Forms.Button()
        Me.btnPassword = New System.Windows.Forms.Button()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.btnCustom4 = New System.Windows.Forms.Button()
        Me.btnUsername = New System.Windows.Forms.Button()
        Me.grpCommands = New System.Windows.Forms.GroupBox()
        Me.btnSecondDelay = New System.Windows.Forms.Button()
        Me.btnEnterKey = New System.Windows.Forms.Button()
        Me.btnTabKey = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDefaultScript = New System.Windows.Forms.Button()
        Me.grpPasswordFields.SuspendLayout()
        Me.grpCommands.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 9)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(350, 48)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "Use the buttons on the left to add fields and commands to the AutoComplete script" & _
            ". They will be sent to the target window in the order shown on the right."
        '
        'lvAutoCompleteScript
        '
        Me.lvAutoCompleteScript.AllowDrop = True
        Me.lvAutoCompleteScript.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvAutoCompleteScript.FormattingEnabled = True
        Me.lvAutoCompleteScript.Location = New System.Drawing.Point(162, 60)
        Me.lvAutoCompleteScript.Name = "lvAutoCompleteScript"
        Me.lvAutoCompleteScript.Size = New System.Drawing.Size(166, 303)
        Me.lvAutoCompleteScript.TabIndex = 3
        '
        'grpPasswordFields
        '
        Me.grpPasswordFields.Controls.Add(Me.btnCustom3)
        Me.grpPasswordFields.Controls.Add(Me.btnCustom2)
        Me.grpPasswordFields.Controls.Add(Me.btnCustom1)
        Me.grpPasswordFields.Controls.Add(Me.btnPassword)
        Me.grpPasswordFields.Controls.Add(Me.btnEmail)
        Me.grpPasswordFields.Controls.Add(Me.btnCustom4)
        Me.grpPasswordFields.Controls.Add(Me.btnUsername)
        Me.grpPasswordFields.Location = New System.Drawing.Point(12, 60)
        Me.grpPasswordFields.Name = "grpPasswordFields"
        Me.grpPasswordFields.Size = New System.Drawing.Size(144, 227)
        Me.grpPasswordFields.TabIndex = 1
        Me.grpPasswordFields.TabStop = False
        Me.grpPasswordFields.Text = "Password fields"
        '
        'btnCustom3
        '
        Me.btnCustom3.AutoEllipsis = True
        Me.btnCustom3.Location = New System.Drawing.Point(6, 164)
        Me.btnCustom3.Name = "btnCustom3"
        Me.btnCustom3.Size = New System.Drawing.Size(132, 23)
        Me.btnCustom3.TabIndex = 5
        Me.btnCustom3.Text = "#Custom 3#"
        Me.btnCustom3.UseVisualStyleBackColor = True
        '
        'btnCustom2
        '
        Me.btnCustom2.AutoEllipsis = True
        Me.btnCustom2.Location = New System.Drawing.Point(6, 135)
        Me.btnCustom2.Name = "btnCustom2"
        Me.btnCustom2.Size = New System.Drawing.Size(132, 23)
        Me.btnCustom2.TabIndex = 4
        Me.btnCustom2.Text = "#Custom 2#"
        Me.btnCustom2.UseVisualStyleBackColor = True
        '
        'btnCustom1
        '
        Me.btnCustom1.AutoEllipsis = True
        Me.btnCustom1.Location = New System.Drawing.Point(6, 106)
        Me.btnCustom1.Name = "btnCustom1"
        Me.btnCustom1.Size = New System.Drawing.Size(132, 23)
        Me.btnCustom1.TabIndex = 3
        Me.btnCustom1.Text = "#Custom 1#"
        Me.btnCustom1.UseVisualStyleBackColor = True
        '
        'btnPassword
        '
        Me.btnPassword.Location = New System.Drawing.Point(6, 77)
        Me.btnPassword.Name = "btnPassword"
        Me.btnPassword.Size = New System.Drawing.Size(132, 23)
        Me.btnPassword.TabIndex = 2
        Me.btnPassword.Text = "&Password"
        Me.btnPassword.UseVisualStyleBackColor = True
        '
        'btnEmail
        '
        Me.btnEmail.Location = New System.Drawing.Point(6, 48)
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(132, 23)
        Me.btnEmail.TabIndex = 1
        Me.btnEmail.Text = "&Email"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'btnCustom4
        '
        Me.btnCustom4.AutoEllipsis = True
        Me.btnCustom4.Location = New System.Drawing.Point(6, 193)
        Me.btnCustom4.Name = "btnCustom4"
        Me.btnCustom4.Size = New System.Drawing.Size(132, 23)
        Me.btnCustom4.TabIndex = 6
        Me.btnCustom4.Text = "#Custom 4#"
        Me.btnCustom4.UseVisualStyleBackColor = True
        '
        'btnUsername
        '
        Me.btnUsername.Location = New System.Drawing.Point(6, 19)
        Me.btnUsername.Name = "btnUsername"
        Me.btnUsername.Size = New System.Drawing.Size(132, 23)
        Me.btnUsername.TabIndex = 0
        Me.btnUsername.Text = "&Username"
        Me.btnUsername.UseVisualStyleBackColor = True
        '
        'grpCommands
        '
        Me.grpCommands.Controls.Add(Me.btnSecondDelay)
        Me.grpCommands.Controls.Add(Me.btnEnterKey)
        Me.grpCommands.Controls.Add(Me.btnTabKey)
        Me.grpCommands.Location = New System.Drawing.Point(12, 296)
        Me.grpCommands.Name = "grpCommands"
        Me.grpCommands.Size = New System.Drawing.Size(144, 109)
        Me.grpCommands.TabIndex = 2
        Me.grpCommands.TabStop = False
        Me.grpCommands.Text = "Additional commands"
        '
        'btnSecondDelay
        '
        Me.btnSecondDelay.Location = New System.Drawing.Point(6, 77)
        Me.btnSecondDelay.Name = "btnSecondDelay"
        Me.btnSecondDelay.Size = New System.Drawing.Size(132, 23)
        Me.btnSecondDelay.TabIndex = 2
        Me.btnSecondDelay.Text = "1-&second delay"
        Me.btnSecondDelay.UseVisualStyleBackColor = True
        '
        'btnEnterKey
        '
        Me.btnEnterKey.Location = New System.Drawing.Point(6, 48)
        Me.btnEnterKey.Name = "btnEnterKey"
        Me.btnEnterKey.Size = New System.Drawing.Size(132, 23)
        Me.btnEnterKey.TabIndex = 1
        Me.btnEnterKey.Text = "E&nter key"
        Me.btnEnterKey.UseVisualStyleBackColor = True
        '
        'btnTabKey
        '
        Me.btnTabKey.Location = New System.Drawing.Point(6, 19)
        Me.btnTabKey.Name = "btnTabKey"
        Me.btnTabKey.Size = New System.Drawing.Size(132, 23)
        Me.btnTabKey.TabIndex = 0
        Me.btnTabKey.Text = "&Tab key"
        Me.btnTabKey.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(287, 421)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(206, 421)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnMoveUp
        '
        Me.btnMoveUp.AccessibleDescription = "A button that shows an arrow pointing up"
        Me.btnMoveUp.AccessibleName = "Move Up"
        Me.btnMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveUp.Enabled = False
        Me.btnMoveUp.Image = My.Resources.Resources.arrow_up_16_16_16M
        Me.btnMoveUp.Location = New System.Drawing.Point(334, 60)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(28, 23)
        Me.btnMoveUp.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.btnMoveUp, "Move up")
        Me.btnMoveUp.UseVisualStyleBackColor = True
        '
        'btnMoveDown
        '
        Me.btnMoveDown.AccessibleDescription = "A button that shows an arrow pointing down"
        Me.btnMoveDown.AccessibleName = "Move Down"
        Me.btnMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveDown.Enabled = False
        Me.btnMoveDown.Image = My.Resources.Resources.arrow_down_16_16_16M
        Me.btnMoveDown.Location = New System.Drawing.Point(334, 89)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(28, 23)
        Me.btnMoveDown.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.btnMoveDown, "Move down")
        Me.btnMoveDown.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleDescription = "A button that shows a red ""X"""
        Me.btnDelete.AccessibleName = "Delete"
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Enabled = False
        Me.btnDelete.Image = My.Resources.Resources.delete_16_16_16M
        Me.btnDelete.Location = New System.Drawing.Point(334, 118)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(28, 23)
        Me.btnDelete.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.btnDelete, "Delete")
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnDefaultScript
        '
        Me.btnDefaultScript.Location = New System.Drawing.Point(179, 373)
        Me.btnDefaultScript.Name = "btnDefaultScript"
        Me.btnDefaultScript.Size = New System.Drawing.Size(132, 23)
        Me.btnDefaultScript.TabIndex = 4
        Me.btnDefaultScript.Text = "&Default script"
        Me.btnDefaultScript.UseVisualStyleBackColor = True
        '
        'frmAutoCompleteScript
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(374, 456)
        Me.Controls.Add(Me.btnDefaultScript)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnMoveDown)
        Me.Controls.Add(Me.btnMoveUp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpCommands)
        Me.Controls.Add(Me.grpPasswordFields)
        Me.Controls.Add(Me.lvAutoCompleteScript)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoCompleteScript"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AutoComplete Script"
        Me.grpPasswordFields.ResumeLayout(False)
        Me.grpCommands.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents lvAutoCompleteScript As System.Windows.Forms.ListBox
    Friend WithEvents grpPasswordFields As System.Windows.Forms.GroupBox
    Friend WithEvents btnUsername As System.Windows.Forms.Button
    Friend WithEvents btnCustom3 As System.Windows.Forms.Button
    Friend WithEvents btnCustom2 As System.Windows.Forms.Button
    Friend WithEvents btnCustom1 As System.Windows.Forms.Button
    Friend WithEvents btnPassword As System.Windows.Forms.Button
    Friend WithEvents btnEmail As System.Windows.Forms.Button
    Friend WithEvents btnCustom4 As System.Windows.Forms.Button
    Friend WithEvents grpCommands As System.Windows.Forms.GroupBox
    Friend WithEvents btnSecondDelay As System.Windows.Forms.Button
    Friend WithEvents btnEnterKey As System.Windows.Forms.Button
    Friend WithEvents btnTabKey As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnDefaultScript As System.Windows.Forms.Button
End Class
