<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectIcon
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpSelectIcon = New Zalnezo.GroupBoxLightweight()
        Me.lvIcons = New System.Windows.Forms.ListView()
        Me.grpAddIcon = New Zalnezo.GroupBoxLightweight()
        Me.btnAddIcon = New System.Windows.Forms.Button()
        Me.grpSelectIcon.SuspendLayout()
        Me.grpAddIcon.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(199, 313)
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
        Me.btnCancel.Location = New System.Drawing.Point(280, 313)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpSelectIcon
        '
        Me.grpSelectIcon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpSelectIcon.Controls.Add(Me.lvIcons)
        Me.grpSelectIcon.Location = New System.Drawing.Point(13, 13)
        Me.grpSelectIcon.Name = "grpSelectIcon"
        Me.grpSelectIcon.Size = New System.Drawing.Size(342, 209)
        Me.grpSelectIcon.TabIndex = 0
        Me.grpSelectIcon.TabStop = False
        Me.grpSelectIcon.Text = "&Select an icon from the list below:"
        '
        'lvIcons
        '
        Me.lvIcons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvIcons.HideSelection = False
        Me.lvIcons.Location = New System.Drawing.Point(0, 19)
        Me.lvIcons.MultiSelect = False
        Me.lvIcons.Name = "lvIcons"
        Me.lvIcons.OwnerDraw = True
        Me.lvIcons.Size = New System.Drawing.Size(342, 190)
        Me.lvIcons.TabIndex = 0
        Me.lvIcons.TileSize = New System.Drawing.Size(30, 30)
        Me.lvIcons.UseCompatibleStateImageBehavior = False
        Me.lvIcons.View = System.Windows.Forms.View.Tile
        '
        'grpAddIcon
        '
        Me.grpAddIcon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAddIcon.Controls.Add(Me.btnAddIcon)
        Me.grpAddIcon.Location = New System.Drawing.Point(12, 247)
        Me.grpAddIcon.Name = "grpAddIcon"
        Me.grpAddIcon.Size = New System.Drawing.Size(343, 44)
        Me.grpAddIcon.TabIndex = 1
        Me.grpAddIcon.TabStop = False
        Me.grpAddIcon.Text = "Or select an icon from an external file:"
        '
        'btnAddIcon
        '
        Me.btnAddIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddIcon.Location = New System.Drawing.Point(0, 19)
        Me.btnAddIcon.Name = "btnAddIcon"
        Me.btnAddIcon.Size = New System.Drawing.Size(152, 23)
        Me.btnAddIcon.TabIndex = 0
        Me.btnAddIcon.Text = "S&elect icon from file..."
        Me.btnAddIcon.UseVisualStyleBackColor = True
        '
        'frmSelectIcon
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(367, 348)
        Me.Controls.Add(Me.grpSelectIcon)
        Me.Controls.Add(Me.grpAddIcon)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(383, 386)
        Me.Name = "frmSelectIcon"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Icon"
        Me.grpSelectIcon.ResumeLayout(False)
        Me.grpAddIcon.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvIcons As System.Windows.Forms.ListView
    Friend WithEvents btnAddIcon As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpAddIcon As Zalnezo.GroupBoxLightweight
    Friend WithEvents grpSelectIcon As Zalnezo.GroupBoxLightweight
End Class
