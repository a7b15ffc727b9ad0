<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSyncConflicts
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
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblMainInstruction = New System.Windows.Forms.Label
        Me.btnDuplicateRecord = New System.Windows.Forms.Button
        Me.btnDeleteRecord = New System.Windows.Forms.Button
        Me.btnIgnoreConflict = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lblFileA = New System.Windows.Forms.Label
        Me.lvConflictsA = New System.Windows.Forms.ListView
        Me.ItemColumnA = New System.Windows.Forms.ColumnHeader
        Me.LocationColumnA = New System.Windows.Forms.ColumnHeader
        Me.DateModifiedColumnA = New System.Windows.Forms.ColumnHeader
        Me.lblFileB = New System.Windows.Forms.Label
        Me.lvConflictsB = New System.Windows.Forms.ListView
        Me.ItemColumnB = New System.Windows.Forms.ColumnHeader
        Me.LocationColumnB = New System.Windows.Forms.ColumnHeader
        Me.DateModifiedColumnB = New System.Windows.Forms.ColumnHeader
        Me.lblSuppText = New System.Windows.Forms.Label
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.grpFileB = New Zalnezo.GroupBoxLightweight
        Me.grpFileA = New Zalnezo.GroupBoxLightweight
        Me.txtConflictCount = New System.Windows.Forms.TextBox
        Me.txtConflictDescription = New System.Windows.Forms.TextBox
        Me.lnkHelp = New Zalnezo.LinkLabelEx
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(456, 414)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Ignore &all conflicts"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.AutoSize = True
        Me.lblMainInstruction.Location = New System.Drawing.Point(51, 13)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(253, 13)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "&The following items couldn't be synced automatically"
        '
        'btnDuplicateRecord
        '
        Me.btnDuplicateRecord.AccessibleName = "Copy selected item to other file"
        Me.btnDuplicateRecord.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnDuplicateRecord.Enabled = False
        Me.btnDuplicateRecord.Image = My.Resources.Resources.arrow_right_long_16_16_16M
        Me.btnDuplicateRecord.Location = New System.Drawing.Point(265, 91)
        Me.btnDuplicateRecord.Name = "btnDuplicateRecord"
        Me.btnDuplicateRecord.Size = New System.Drawing.Size(26, 23)
        Me.btnDuplicateRecord.TabIndex = 3
        Me.btnDuplicateRecord.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.ToolTip.SetToolTip(Me.btnDuplicateRecord, "Copy the selected item over to the other file")
        Me.btnDuplicateRecord.UseVisualStyleBackColor = True
        '
        'btnDeleteRecord
        '
        Me.btnDeleteRecord.AccessibleName = "Permanently delete selected item"
        Me.btnDeleteRecord.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDeleteRecord.Enabled = False
        Me.btnDeleteRecord.Image = My.Resources.Resources.delete_12_12_16M
        Me.btnDeleteRecord.Location = New System.Drawing.Point(265, 120)
        Me.btnDeleteRecord.Name = "btnDeleteRecord"
        Me.btnDeleteRecord.Size = New System.Drawing.Size(26, 23)
        Me.btnDeleteRecord.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.btnDeleteRecord, "Permanently delete the selected item")
        Me.btnDeleteRecord.UseVisualStyleBackColor = True
        '
        'btnIgnoreConflict
        '
        Me.btnIgnoreConflict.AccessibleName = "Ignore this conflict"
        Me.btnIgnoreConflict.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnIgnoreConflict.Enabled = False
        Me.btnIgnoreConflict.Image = My.Resources.Resources.conflict_16_16_16M
        Me.btnIgnoreConflict.Location = New System.Drawing.Point(265, 149)
        Me.btnIgnoreConflict.Name = "btnIgnoreConflict"
        Me.btnIgnoreConflict.Size = New System.Drawing.Size(26, 23)
        Me.btnIgnoreConflict.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.btnIgnoreConflict, "Ignore this conflict")
        Me.btnIgnoreConflict.UseVisualStyleBackColor = True
        '
        'picIcon
        '
        Me.picIcon.Image = My.Resources.Resources.sync_warning_32_32_16M
        Me.picIcon.Location = New System.Drawing.Point(13, 13)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon.TabIndex = 8
        Me.picIcon.TabStop = False
        '
        'lblFileA
        '
        Me.lblFileA.AutoSize = True
        Me.lblFileA.Location = New System.Drawing.Point(3, 23)
        Me.lblFileA.Margin = New System.Windows.Forms.Padding(3, 3, 3, 8)
        Me.lblFileA.Name = "lblFileA"
        Me.lblFileA.Size = New System.Drawing.Size(224, 13)
        Me.lblFileA.TabIndex = 1
        Me.lblFileA.Text = "This is your file that is open in Password Vault."
        '
        'lvConflictsA
        '
        Me.lvConflictsA.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ItemColumnA, Me.LocationColumnA, Me.DateModifiedColumnA})
        Me.lvConflictsA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvConflictsA.FullRowSelect = True
        Me.lvConflictsA.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvConflictsA.HideSelection = False
        Me.lvConflictsA.Location = New System.Drawing.Point(0, 57)
        Me.lvConflictsA.Margin = New System.Windows.Forms.Padding(0)
        Me.lvConflictsA.MultiSelect = False
        Me.lvConflictsA.Name = "lvConflictsA"
        Me.TableLayoutPanel.SetRowSpan(Me.lvConflictsA, 3)
        Me.lvConflictsA.ShowItemToolTips = True
        Me.lvConflictsA.Size = New System.Drawing.Size(258, 150)
        Me.lvConflictsA.SmallImageList = Me.ilIcons
        Me.lvConflictsA.TabIndex = 2
        Me.lvConflictsA.UseCompatibleStateImageBehavior = False
        Me.lvConflictsA.View = System.Windows.Forms.View.Details
        '
        'ItemColumnA
        '
        Me.ItemColumnA.Text = "Item"
        Me.ItemColumnA.Width = 145
        '
        'LocationColumnA
        '
        Me.LocationColumnA.Text = "In group"
        Me.LocationColumnA.Width = 87
        '
        'DateModifiedColumnA
        '
        Me.DateModifiedColumnA.Text = "Modified"
        '
        'lblFileB
        '
        Me.lblFileB.AutoSize = True
        Me.lblFileB.Location = New System.Drawing.Point(301, 23)
        Me.lblFileB.Margin = New System.Windows.Forms.Padding(3, 3, 3, 8)
        Me.lblFileB.Name = "lblFileB"
        Me.lblFileB.Size = New System.Drawing.Size(234, 26)
        Me.lblFileB.TabIndex = 7
        Me.lblFileB.Text = "This is the version saved to disk. It contains the other user's changes."
        Me.lblFileB.Visible = False
        '
        'lvConflictsB
        '
        Me.lvConflictsB.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ItemColumnB, Me.LocationColumnB, Me.DateModifiedColumnB})
        Me.lvConflictsB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvConflictsB.FullRowSelect = True
        Me.lvConflictsB.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvConflictsB.HideSelection = False
        Me.lvConflictsB.Location = New System.Drawing.Point(298, 57)
        Me.lvConflictsB.Margin = New System.Windows.Forms.Padding(0)
        Me.lvConflictsB.MultiSelect = False
        Me.lvConflictsB.Name = "lvConflictsB"
        Me.TableLayoutPanel.SetRowSpan(Me.lvConflictsB, 3)
        Me.lvConflictsB.ShowItemToolTips = True
        Me.lvConflictsB.Size = New System.Drawing.Size(258, 150)
        Me.lvConflictsB.SmallImageList = Me.ilIcons
        Me.lvConflictsB.TabIndex = 8
        Me.lvConflictsB.UseCompatibleStateImageBehavior = False
        Me.lvConflictsB.View = System.Windows.Forms.View.Details
        '
        'ItemColumnB
        '
        Me.ItemColumnB.Text = "Item"
        Me.ItemColumnB.Width = 172
        '
        'LocationColumnB
        '
        Me.LocationColumnB.Text = "In group"
        '
        'DateModifiedColumnB
        '
        Me.DateModifiedColumnB.Text = "Modified"
        '
        'lblSuppText
        '
        Me.lblSuppText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSuppText.Location = New System.Drawing.Point(51, 40)
        Me.lblSuppText.Name = "lblSuppText"
        Me.lblSuppText.Size = New System.Drawing.Size(517, 30)
        Me.lblSuppText.TabIndex = 1
        Me.lblSuppText.Text = "You must resolve each conflict to continue. Resolving a conflict will remove it fr" & _
            "om the list. When all conflicts have been resolved, this window will close."
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel.ColumnCount = 3
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.Controls.Add(Me.lblFileA, 0, 1)
        Me.TableLayoutPanel.Controls.Add(Me.lblFileB, 2, 1)
        Me.TableLayoutPanel.Controls.Add(Me.btnDuplicateRecord, 1, 2)
        Me.TableLayoutPanel.Controls.Add(Me.grpFileB, 2, 0)
        Me.TableLayoutPanel.Controls.Add(Me.grpFileA, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.btnIgnoreConflict, 1, 4)
        Me.TableLayoutPanel.Controls.Add(Me.lvConflictsA, 0, 2)
        Me.TableLayoutPanel.Controls.Add(Me.btnDeleteRecord, 1, 3)
        Me.TableLayoutPanel.Controls.Add(Me.lvConflictsB, 2, 2)
        Me.TableLayoutPanel.Location = New System.Drawing.Point(12, 89)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 5
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(556, 207)
        Me.TableLayoutPanel.TabIndex = 2
        '
        'grpFileB
        '
        Me.grpFileB.AutoEllipsis = True
        Me.grpFileB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFileB.Location = New System.Drawing.Point(301, 3)
        Me.grpFileB.Name = "grpFileB"
        Me.grpFileB.Size = New System.Drawing.Size(252, 14)
        Me.grpFileB.TabIndex = 6
        Me.grpFileB.TabStop = False
        Me.grpFileB.Text = "#File B Path#"
        '
        'grpFileA
        '
        Me.grpFileA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFileA.Location = New System.Drawing.Point(3, 3)
        Me.grpFileA.Name = "grpFileA"
        Me.grpFileA.Size = New System.Drawing.Size(252, 14)
        Me.grpFileA.TabIndex = 0
        Me.grpFileA.TabStop = False
        Me.grpFileA.Text = "My Vault file"
        '
        'txtConflictCount
        '
        Me.txtConflictCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConflictCount.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtConflictCount.Location = New System.Drawing.Point(12, 302)
        Me.txtConflictCount.Name = "txtConflictCount"
        Me.txtConflictCount.ReadOnly = True
        Me.txtConflictCount.Size = New System.Drawing.Size(556, 13)
        Me.txtConflictCount.TabIndex = 3
        '
        'txtConflictDescription
        '
        Me.txtConflictDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConflictDescription.Location = New System.Drawing.Point(12, 321)
        Me.txtConflictDescription.Multiline = True
        Me.txtConflictDescription.Name = "txtConflictDescription"
        Me.txtConflictDescription.ReadOnly = True
        Me.txtConflictDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtConflictDescription.Size = New System.Drawing.Size(556, 75)
        Me.txtConflictDescription.TabIndex = 4
        '
        'lnkHelp
        '
        Me.lnkHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkHelp.AutoSize = True
        Me.lnkHelp.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkHelp.Location = New System.Drawing.Point(12, 419)
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Size = New System.Drawing.Size(160, 13)
        Me.lnkHelp.TabIndex = 9
        Me.lnkHelp.TabStop = True
        Me.lnkHelp.Text = "How do I resolve sync conflicts?"
        '
        'frmSyncConflicts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(580, 449)
        Me.Controls.Add(Me.lnkHelp)
        Me.Controls.Add(Me.txtConflictDescription)
        Me.Controls.Add(Me.txtConflictCount)
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.Controls.Add(Me.lblSuppText)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Controls.Add(Me.btnClose)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(596, 487)
        Me.Name = "frmSyncConflicts"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sync Conflicts"
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.TableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents btnDuplicateRecord As System.Windows.Forms.Button
    Friend WithEvents btnDeleteRecord As System.Windows.Forms.Button
    Friend WithEvents btnIgnoreConflict As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
    Friend WithEvents lvConflictsA As System.Windows.Forms.ListView
    Friend WithEvents lvConflictsB As System.Windows.Forms.ListView
    Friend WithEvents grpFileA As Zalnezo.GroupBoxLightweight
    Friend WithEvents lblFileA As System.Windows.Forms.Label
    Friend WithEvents grpFileB As Zalnezo.GroupBoxLightweight
    Friend WithEvents ItemColumnA As System.Windows.Forms.ColumnHeader
    Friend WithEvents LocationColumnA As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateModifiedColumnA As System.Windows.Forms.ColumnHeader
    Friend WithEvents ItemColumnB As System.Windows.Forms.ColumnHeader
    Friend WithEvents LocationColumnB As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateModifiedColumnB As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblFileB As System.Windows.Forms.Label
    Friend WithEvents lblSuppText As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtConflictCount As System.Windows.Forms.TextBox
    Friend WithEvents txtConflictDescription As System.Windows.Forms.TextBox
    Friend WithEvents lnkHelp As Zalnezo.LinkLabelEx
End Class
