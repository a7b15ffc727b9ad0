<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionsConcurrentEditing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptionsConcurrentEditing))
        Me.rbDisable = New System.Windows.Forms.RadioButton
        Me.rbEnable = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblDisableDescription = New System.Windows.Forms.Label
        Me.lblEnableDescription = New System.Windows.Forms.Label
        Me.lblMainInstruction = New System.Windows.Forms.Label
        Me.picPersistenceWarning = New System.Windows.Forms.PictureBox
        Me.lblPersistenceWarning = New System.Windows.Forms.Label
        CType(Me.picPersistenceWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rbDisable
        '
        Me.rbDisable.AutoSize = True
        Me.rbDisable.Location = New System.Drawing.Point(12, 39)
        Me.rbDisable.Name = "rbDisable"
        Me.rbDisable.Size = New System.Drawing.Size(229, 17)
        Me.rbDisable.TabIndex = 1
        Me.rbDisable.TabStop = True
        Me.rbDisable.Text = "&Disable concurrent editing (Recommended)"
        Me.rbDisable.UseVisualStyleBackColor = True
        '
        'rbEnable
        '
        Me.rbEnable.AutoSize = True
        Me.rbEnable.Location = New System.Drawing.Point(12, 95)
        Me.rbEnable.Name = "rbEnable"
        Me.rbEnable.Size = New System.Drawing.Size(138, 17)
        Me.rbEnable.TabIndex = 3
        Me.rbEnable.TabStop = True
        Me.rbEnable.Text = "&Allow concurrent editing"
        Me.rbEnable.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(301, 218)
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
        Me.btnCancel.Location = New System.Drawing.Point(382, 218)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblDisableDescription
        '
        Me.lblDisableDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDisableDescription.Location = New System.Drawing.Point(29, 59)
        Me.lblDisableDescription.Name = "lblDisableDescription"
        Me.lblDisableDescription.Size = New System.Drawing.Size(428, 33)
        Me.lblDisableDescription.TabIndex = 2
        Me.lblDisableDescription.Text = "The first user to open the file can save changes. All subsequent users may open t" & _
            "he file in read-only mode, similar to Microsoft Excel."
        '
        'lblEnableDescription
        '
        Me.lblEnableDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEnableDescription.Location = New System.Drawing.Point(29, 115)
        Me.lblEnableDescription.Name = "lblEnableDescription"
        Me.lblEnableDescription.Size = New System.Drawing.Size(428, 48)
        Me.lblEnableDescription.TabIndex = 4
        Me.lblEnableDescription.Text = resources.GetString("lblEnableDescription.Text")
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.Location = New System.Drawing.Point(13, 13)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(444, 23)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "This setting is used if multiple users access this Vault file simultaneously."
        '
        'picPersistenceWarning
        '
        Me.picPersistenceWarning.Image = My.Resources.Resources.exclamation_16_16_16M
        Me.picPersistenceWarning.Location = New System.Drawing.Point(12, 175)
        Me.picPersistenceWarning.Name = "picPersistenceWarning"
        Me.picPersistenceWarning.Size = New System.Drawing.Size(16, 16)
        Me.picPersistenceWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picPersistenceWarning.TabIndex = 7
        Me.picPersistenceWarning.TabStop = False
        Me.picPersistenceWarning.Visible = False
        '
        'lblPersistenceWarning
        '
        Me.lblPersistenceWarning.AutoSize = True
        Me.lblPersistenceWarning.Location = New System.Drawing.Point(34, 175)
        Me.lblPersistenceWarning.Name = "lblPersistenceWarning"
        Me.lblPersistenceWarning.Size = New System.Drawing.Size(287, 13)
        Me.lblPersistenceWarning.TabIndex = 5
        Me.lblPersistenceWarning.Text = "This change will not take effect until you save the Vault file."
        Me.lblPersistenceWarning.Visible = False
        '
        'frmOptionsConcurrentEditing
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(469, 253)
        Me.Controls.Add(Me.lblPersistenceWarning)
        Me.Controls.Add(Me.picPersistenceWarning)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Controls.Add(Me.lblEnableDescription)
        Me.Controls.Add(Me.lblDisableDescription)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.rbEnable)
        Me.Controls.Add(Me.rbDisable)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptionsConcurrentEditing"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Concurrent Editing - {0}"
        CType(Me.picPersistenceWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbDisable As System.Windows.Forms.RadioButton
    Friend WithEvents rbEnable As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDisableDescription As System.Windows.Forms.Label
    Friend WithEvents lblEnableDescription As System.Windows.Forms.Label
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents picPersistenceWarning As System.Windows.Forms.PictureBox
    Friend WithEvents lblPersistenceWarning As System.Windows.Forms.Label
End Class
