<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupProperties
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
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnIcon = New Zalnezo.ButtonLightweight
        Me.grpParentGroup = New System.Windows.Forms.GroupBox
        Me.comParentGroup = New Zalnezo.GroupHierarchyComboBox
        Me.txtDescription = New Zalnezo.PromptTextBox
        Me.grpParentGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(187, 157)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(268, 157)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnIcon
        '
        Me.btnIcon.AccessibleName = "Change Icon"
        Me.btnIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIcon.Location = New System.Drawing.Point(12, 12)
        Me.btnIcon.Name = "btnIcon"
        Me.btnIcon.PaintImage = True
        Me.btnIcon.Size = New System.Drawing.Size(34, 34)
        Me.btnIcon.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.btnIcon, "Change icon")
        Me.btnIcon.UseVisualStyleBackColor = True
        '
        'grpParentGroup
        '
        Me.grpParentGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpParentGroup.Controls.Add(Me.comParentGroup)
        Me.grpParentGroup.Location = New System.Drawing.Point(12, 65)
        Me.grpParentGroup.Name = "grpParentGroup"
        Me.grpParentGroup.Size = New System.Drawing.Size(331, 52)
        Me.grpParentGroup.TabIndex = 1
        Me.grpParentGroup.TabStop = False
        Me.grpParentGroup.Text = "&Parent group"
        '
        'comParentGroup
        '
        Me.comParentGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comParentGroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comParentGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comParentGroup.FormattingEnabled = True
        Me.comParentGroup.GroupSorter = Nothing
        Me.comParentGroup.Location = New System.Drawing.Point(6, 22)
        Me.comParentGroup.Name = "comParentGroup"
        Me.comParentGroup.Size = New System.Drawing.Size(319, 21)
        Me.comParentGroup.Sorted = True
        Me.comParentGroup.TabIndex = 0
        '
        'txtDescription
        '
        Me.txtDescription.AccessibleName = "Name"
        Me.txtDescription.AllowPromptWhileFocused = True
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtDescription.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtDescription.Location = New System.Drawing.Point(52, 21)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtDescription.PromptText = "Type a name for this group"
        Me.txtDescription.ShowPrompt = True
        Me.txtDescription.Size = New System.Drawing.Size(291, 20)
        Me.txtDescription.TabIndex = 0
        Me.txtDescription.Text = "Type a name for this group"
        '
        'frmGroupProperties
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(355, 192)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.btnIcon)
        Me.Controls.Add(Me.grpParentGroup)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGroupProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "#Description# - Group"
        Me.grpParentGroup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents comParentGroup As Zalnezo.GroupHierarchyComboBox
    Friend WithEvents grpParentGroup As System.Windows.Forms.GroupBox
    Friend WithEvents btnIcon As Zalnezo.ButtonLightweight
    Friend WithEvents txtDescription As Zalnezo.PromptTextBox
End Class
