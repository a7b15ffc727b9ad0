<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBulkPermissions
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.grpPermissions = New Zalnezo.GroupBoxLightweight
        Me.lblMainInstruction = New System.Windows.Forms.Label
        Me.dgvPermissions = New System.Windows.Forms.DataGridView
        Me.UsersColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PermissionColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.grpSelection = New Zalnezo.GroupBoxLightweight
        Me.lblRecordCount = New System.Windows.Forms.Label
        Me.btnChangeSelection = New System.Windows.Forms.Button
        Me.lvSelection = New System.Windows.Forms.ListView
        Me.grpPermissions.SuspendLayout()
        CType(Me.dgvPermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(268, 321)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseCompatibleTextRendering = True
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(187, 321)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseCompatibleTextRendering = True
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'grpPermissions
        '
        Me.grpPermissions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPermissions.Controls.Add(Me.lblMainInstruction)
        Me.grpPermissions.Controls.Add(Me.dgvPermissions)
        Me.grpPermissions.Location = New System.Drawing.Point(12, 133)
        Me.grpPermissions.Name = "grpPermissions"
        Me.grpPermissions.Size = New System.Drawing.Size(331, 182)
        Me.grpPermissions.TabIndex = 1
        Me.grpPermissions.TabStop = False
        Me.grpPermissions.Text = "&Set user permissions:"
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.Location = New System.Drawing.Point(6, 16)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(325, 45)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "Checked: User has access to all items above" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Unchecked: User has " & _
            "access to no items above" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Filled: User has access to only some items a" & _
            "bove"
        '
        'dgvPermissions
        '
        Me.dgvPermissions.AllowUserToAddRows = False
        Me.dgvPermissions.AllowUserToDeleteRows = False
        Me.dgvPermissions.AllowUserToResizeRows = False
        Me.dgvPermissions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPermissions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPermissions.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvPermissions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPermissions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.UsersColumn, Me.PermissionColumn})
        Me.dgvPermissions.Location = New System.Drawing.Point(0, 64)
        Me.dgvPermissions.MultiSelect = False
        Me.dgvPermissions.Name = "dgvPermissions"
        Me.dgvPermissions.RowHeadersVisible = False
        Me.dgvPermissions.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvPermissions.ShowEditingIcon = False
        Me.dgvPermissions.Size = New System.Drawing.Size(331, 112)
        Me.dgvPermissions.StandardTab = True
        Me.dgvPermissions.TabIndex = 1
        '
        'UsersColumn
        '
        Me.UsersColumn.HeaderText = "User"
        Me.UsersColumn.Name = "UsersColumn"
        Me.UsersColumn.ReadOnly = True
        Me.UsersColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PermissionColumn
        '
        Me.PermissionColumn.HeaderText = "Access"
        Me.PermissionColumn.Name = "PermissionColumn"
        Me.PermissionColumn.ThreeState = True
        '
        'grpSelection
        '
        Me.grpSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSelection.Controls.Add(Me.lblRecordCount)
        Me.grpSelection.Controls.Add(Me.btnChangeSelection)
        Me.grpSelection.Controls.Add(Me.lvSelection)
        Me.grpSelection.Location = New System.Drawing.Point(12, 12)
        Me.grpSelection.Name = "grpSelection"
        Me.grpSelection.Size = New System.Drawing.Size(331, 115)
        Me.grpSelection.TabIndex = 0
        Me.grpSelection.TabStop = False
        Me.grpSelection.Text = "&Permissions will be changed for the following items:"
        '
        'lblRecordCount
        '
        Me.lblRecordCount.AutoSize = True
        Me.lblRecordCount.Location = New System.Drawing.Point(6, 97)
        Me.lblRecordCount.Name = "lblRecordCount"
        Me.lblRecordCount.Size = New System.Drawing.Size(102, 13)
        Me.lblRecordCount.TabIndex = 2
        Me.lblRecordCount.Text = "Items: {0} (resource)"
        '
        'btnChangeSelection
        '
        Me.btnChangeSelection.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeSelection.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnChangeSelection.Location = New System.Drawing.Point(181, 92)
        Me.btnChangeSelection.Name = "btnChangeSelection"
        Me.btnChangeSelection.Size = New System.Drawing.Size(150, 23)
        Me.btnChangeSelection.TabIndex = 1
        Me.btnChangeSelection.Text = "&Add or remove items..."
        Me.btnChangeSelection.UseVisualStyleBackColor = True
        '
        'lvSelection
        '
        Me.lvSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvSelection.HideSelection = False
        Me.lvSelection.Location = New System.Drawing.Point(0, 19)
        Me.lvSelection.MultiSelect = False
        Me.lvSelection.Name = "lvSelection"
        Me.lvSelection.Size = New System.Drawing.Size(331, 67)
        Me.lvSelection.SmallImageList = Me.ilIcons
        Me.lvSelection.TabIndex = 0
        Me.lvSelection.UseCompatibleStateImageBehavior = False
        Me.lvSelection.View = System.Windows.Forms.View.List
        '
        'frmBulkPermissions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(355, 356)
        Me.Controls.Add(Me.grpPermissions)
        Me.Controls.Add(Me.grpSelection)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(371, 394)
        Me.Name = "frmBulkPermissions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change Sharing Permissions For Multiple Items"
        Me.grpPermissions.ResumeLayout(False)
        CType(Me.dgvPermissions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSelection.ResumeLayout(False)
        Me.grpSelection.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents dgvPermissions As System.Windows.Forms.DataGridView
    Friend WithEvents grpSelection As Zalnezo.GroupBoxLightweight
    Friend WithEvents btnChangeSelection As System.Windows.Forms.Button
    Friend WithEvents lvSelection As System.Windows.Forms.ListView
    Friend WithEvents grpPermissions As Zalnezo.GroupBoxLightweight
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents UsersColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PermissionColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
    Friend WithEvents lblRecordCount As System.Windows.Forms.Label

End Class
