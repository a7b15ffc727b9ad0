<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRestoreBackup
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblMainInstruction = New System.Windows.Forms.Label
        Me.lblNoBackupsMessage = New System.Windows.Forms.Label
        Me.lvBackups = New System.Windows.Forms.ListView
        Me.DateColumn = New System.Windows.Forms.ColumnHeader
        Me.DescriptionColumn = New System.Windows.Forms.ColumnHeader
        Me.lnkHelpRestore = New Zalnezo.LinkLabelEx
        Me.lnkViewBackup = New Zalnezo.LinkLabelEx
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(315, 399)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 16)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(378, 38)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "&View previous versions of your Vault file"
        '
        'lblNoBackupsMessage
        '
        Me.lblNoBackupsMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoBackupsMessage.BackColor = System.Drawing.SystemColors.Window
        Me.lblNoBackupsMessage.Location = New System.Drawing.Point(73, 122)
        Me.lblNoBackupsMessage.Name = "lblNoBackupsMessage"
        Me.lblNoBackupsMessage.Size = New System.Drawing.Size(256, 43)
        Me.lblNoBackupsMessage.TabIndex = 2
        Me.lblNoBackupsMessage.Text = "Regex Password Vault can't find any saved backups of this Vault file."
        Me.lblNoBackupsMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblNoBackupsMessage.Visible = False
        '
        'lvBackups
        '
        Me.lvBackups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvBackups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.DateColumn, Me.DescriptionColumn})
        Me.lvBackups.FullRowSelect = True
        Me.lvBackups.GridLines = True
        Me.lvBackups.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvBackups.HideSelection = False
        Me.lvBackups.Location = New System.Drawing.Point(12, 57)
        Me.lvBackups.MultiSelect = False
        Me.lvBackups.Name = "lvBackups"
        Me.lvBackups.ShowItemToolTips = True
        Me.lvBackups.Size = New System.Drawing.Size(378, 272)
        Me.lvBackups.TabIndex = 1
        Me.lvBackups.UseCompatibleStateImageBehavior = False
        Me.lvBackups.View = System.Windows.Forms.View.Details
        '
        'DateColumn
        '
        Me.DateColumn.Text = "Date created"
        Me.DateColumn.Width = 167
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.Text = "Backup type"
        Me.DescriptionColumn.Width = 206
        '
        'lnkHelpRestore
        '
        Me.lnkHelpRestore.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkHelpRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkHelpRestore.AutoSize = True
        Me.lnkHelpRestore.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkHelpRestore.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkHelpRestore.Location = New System.Drawing.Point(12, 363)
        Me.lnkHelpRestore.Name = "lnkHelpRestore"
        Me.lnkHelpRestore.Size = New System.Drawing.Size(139, 13)
        Me.lnkHelpRestore.TabIndex = 4
        Me.lnkHelpRestore.TabStop = True
        Me.lnkHelpRestore.Text = "How do I restore a backup?"
        Me.lnkHelpRestore.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'lnkViewBackup
        '
        Me.lnkViewBackup.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkViewBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkViewBackup.AutoSize = True
        Me.lnkViewBackup.Enabled = False
        Me.lnkViewBackup.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkViewBackup.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkViewBackup.Location = New System.Drawing.Point(12, 341)
        Me.lnkViewBackup.Name = "lnkViewBackup"
        Me.lnkViewBackup.Size = New System.Drawing.Size(211, 13)
        Me.lnkViewBackup.TabIndex = 3
        Me.lnkViewBackup.TabStop = True
        Me.lnkViewBackup.Text = "View selected backup in Windows Explorer"
        Me.lnkViewBackup.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'frmRestoreBackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(402, 434)
        Me.Controls.Add(Me.lnkHelpRestore)
        Me.Controls.Add(Me.lnkViewBackup)
        Me.Controls.Add(Me.lblNoBackupsMessage)
        Me.Controls.Add(Me.lvBackups)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(418, 472)
        Me.Name = "frmRestoreBackup"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "View Backups"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents lvBackups As System.Windows.Forms.ListView
    Friend WithEvents DateColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents DescriptionColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblNoBackupsMessage As System.Windows.Forms.Label
    Friend WithEvents lnkViewBackup As Zalnezo.LinkLabelEx
    Friend WithEvents lnkHelpRestore As Zalnezo.LinkLabelEx
End Class
