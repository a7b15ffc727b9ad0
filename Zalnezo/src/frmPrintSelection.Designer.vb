<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintSelection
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
        Me.lblMainInstruction = New System.Windows.Forms.Label
        Me.btnCheckAll = New System.Windows.Forms.Button
        Me.btnCheckNone = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.tvList = New Zalnezo.TreeViewEx
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCheckPasswords = New System.Windows.Forms.Button
        Me.btnCheckIdentities = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 9)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(285, 31)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "&Check the passwords and identities you want to print."
        '
        'btnCheckAll
        '
        Me.btnCheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCheckAll.Location = New System.Drawing.Point(12, 284)
        Me.btnCheckAll.Name = "btnCheckAll"
        Me.btnCheckAll.Size = New System.Drawing.Size(75, 23)
        Me.btnCheckAll.TabIndex = 2
        Me.btnCheckAll.Text = "Check &all"
        Me.btnCheckAll.UseVisualStyleBackColor = True
        '
        'btnCheckNone
        '
        Me.btnCheckNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCheckNone.Location = New System.Drawing.Point(93, 284)
        Me.btnCheckNone.Name = "btnCheckNone"
        Me.btnCheckNone.Size = New System.Drawing.Size(75, 23)
        Me.btnCheckNone.TabIndex = 3
        Me.btnCheckNone.Text = "Check &none"
        Me.btnCheckNone.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(141, 356)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(222, 356)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tvList
        '
        Me.tvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvList.CheckBoxes = True
        Me.tvList.DisplayMessage = Nothing
        Me.tvList.HideSelection = False
        Me.tvList.ImageIndex = 0
        Me.tvList.ImageList = Me.ilIcons
        Me.tvList.Location = New System.Drawing.Point(12, 43)
        Me.tvList.Name = "tvList"
        Me.tvList.SelectedImageIndex = 0
        Me.tvList.ShowLines = False
        Me.tvList.Size = New System.Drawing.Size(285, 235)
        Me.tvList.TabIndex = 1
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnCheckPasswords
        '
        Me.btnCheckPasswords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCheckPasswords.Location = New System.Drawing.Point(12, 313)
        Me.btnCheckPasswords.Name = "btnCheckPasswords"
        Me.btnCheckPasswords.Size = New System.Drawing.Size(96, 23)
        Me.btnCheckPasswords.TabIndex = 4
        Me.btnCheckPasswords.Text = "&Passwords only"
        Me.btnCheckPasswords.UseVisualStyleBackColor = True
        '
        'btnCheckIdentities
        '
        Me.btnCheckIdentities.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCheckIdentities.Location = New System.Drawing.Point(114, 313)
        Me.btnCheckIdentities.Name = "btnCheckIdentities"
        Me.btnCheckIdentities.Size = New System.Drawing.Size(90, 23)
        Me.btnCheckIdentities.TabIndex = 5
        Me.btnCheckIdentities.Text = "&Identities only"
        Me.btnCheckIdentities.UseVisualStyleBackColor = True
        '
        'frmPrintSelection
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(309, 391)
        Me.Controls.Add(Me.btnCheckIdentities)
        Me.Controls.Add(Me.btnCheckPasswords)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCheckNone)
        Me.Controls.Add(Me.btnCheckAll)
        Me.Controls.Add(Me.tvList)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(325, 429)
        Me.Name = "frmPrintSelection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print Selection"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents tvList As Zalnezo.TreeViewEx
    Friend WithEvents btnCheckAll As System.Windows.Forms.Button
    Friend WithEvents btnCheckNone As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCheckPasswords As System.Windows.Forms.Button
    Friend WithEvents btnCheckIdentities As System.Windows.Forms.Button
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
End Class
