<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoCompletePasswordSelect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoCompletePasswordSelect))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkShowAllPasswords = New System.Windows.Forms.CheckBox()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.tvPasswords = New System.Windows.Forms.TreeView()
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.InstantSearchBox = New Zalnezo.InstantSearchBox()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(183, 403)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(269, 403)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkShowAllPasswords
        '
        Me.chkShowAllPasswords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowAllPasswords.AutoSize = True
        Me.chkShowAllPasswords.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAllPasswords.Location = New System.Drawing.Point(12, 407)
        Me.chkShowAllPasswords.Name = "chkShowAllPasswords"
        Me.chkShowAllPasswords.Size = New System.Drawing.Size(119, 17)
        Me.chkShowAllPasswords.TabIndex = 1
        Me.chkShowAllPasswords.Text = "&Show all passwords"
        Me.chkShowAllPasswords.UseVisualStyleBackColor = False
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 18)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(337, 39)
        Me.lblMainInstruction.TabIndex = 4
        Me.lblMainInstruction.Text = "#Main Instruction#"
        '
        'tvPasswords
        '
        Me.tvPasswords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvPasswords.FullRowSelect = True
        Me.tvPasswords.HideSelection = False
        Me.tvPasswords.HotTracking = True
        Me.tvPasswords.ImageIndex = 0
        Me.tvPasswords.ImageList = Me.ilIcons
        Me.tvPasswords.Location = New System.Drawing.Point(12, 60)
        Me.tvPasswords.Name = "tvPasswords"
        Me.tvPasswords.SelectedImageIndex = 0
        Me.tvPasswords.ShowLines = False
        Me.tvPasswords.Size = New System.Drawing.Size(337, 301)
        Me.tvPasswords.TabIndex = 5
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'InstantSearchBox
        '
        Me.InstantSearchBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InstantSearchBox.BackColor = System.Drawing.SystemColors.Window
        Me.InstantSearchBox.Location = New System.Drawing.Point(191, 364)
        Me.InstantSearchBox.Margin = New System.Windows.Forms.Padding(0)
        Me.InstantSearchBox.Name = "InstantSearchBox"
        Me.InstantSearchBox.ShowAdvancedFind = False
        Me.InstantSearchBox.Size = New System.Drawing.Size(157, 20)
        Me.InstantSearchBox.TabIndex = 0
        '
        'frmAutoCompletePasswordSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(361, 438)
        Me.Controls.Add(Me.InstantSearchBox)
        Me.Controls.Add(Me.tvPasswords)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Controls.Add(Me.chkShowAllPasswords)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(377, 476)
        Me.Name = "frmAutoCompletePasswordSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "#Title#"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkShowAllPasswords As System.Windows.Forms.CheckBox
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents tvPasswords As System.Windows.Forms.TreeView
    Friend WithEvents InstantSearchBox As Zalnezo.InstantSearchBox
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
End Class
