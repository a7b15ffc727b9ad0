<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectUser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectUser))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lvUsers = New System.Windows.Forms.ListView()
        Me.ilUserIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCreateUser = New System.Windows.Forms.Button()
        Me.btnImportUser = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(116, 243)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(197, 243)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lvUsers
        '
        Me.lvUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvUsers.AutoArrange = False
        Me.lvUsers.HideSelection = False
        Me.lvUsers.Location = New System.Drawing.Point(12, 12)
        Me.lvUsers.Name = "lvUsers"
        Me.lvUsers.Size = New System.Drawing.Size(260, 180)
        Me.lvUsers.SmallImageList = Me.ilUserIcons
        Me.lvUsers.TabIndex = 0
        Me.lvUsers.UseCompatibleStateImageBehavior = False
        Me.lvUsers.View = System.Windows.Forms.View.SmallIcon
        '
        'ilUserIcons
        '
        Me.ilUserIcons.ImageStream = CType(resources.GetObject("ilUserIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilUserIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ilUserIcons.Images.SetKeyName(0, "user_16_16_16M.png")
        Me.ilUserIcons.Images.SetKeyName(1, "user1_16_16_16M.png")
        '
        'btnCreateUser
        '
        Me.btnCreateUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCreateUser.Location = New System.Drawing.Point(12, 198)
        Me.btnCreateUser.Name = "btnCreateUser"
        Me.btnCreateUser.Size = New System.Drawing.Size(90, 23)
        Me.btnCreateUser.TabIndex = 1
        Me.btnCreateUser.Text = "&Create User..."
        Me.btnCreateUser.UseVisualStyleBackColor = True
        '
        'btnImportUser
        '
        Me.btnImportUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnImportUser.Location = New System.Drawing.Point(108, 198)
        Me.btnImportUser.Name = "btnImportUser"
        Me.btnImportUser.Size = New System.Drawing.Size(90, 23)
        Me.btnImportUser.TabIndex = 2
        Me.btnImportUser.Text = "&Import User..."
        Me.btnImportUser.UseVisualStyleBackColor = True
        '
        'frmSelectUser
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 278)
        Me.Controls.Add(Me.btnImportUser)
        Me.Controls.Add(Me.btnCreateUser)
        Me.Controls.Add(Me.lvUsers)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 316)
        Me.Name = "frmSelectUser"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select User"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lvUsers As System.Windows.Forms.ListView
    Friend WithEvents ilUserIcons As System.Windows.Forms.ImageList
    Friend WithEvents btnCreateUser As System.Windows.Forms.Button
    Friend WithEvents btnImportUser As System.Windows.Forms.Button
End Class
