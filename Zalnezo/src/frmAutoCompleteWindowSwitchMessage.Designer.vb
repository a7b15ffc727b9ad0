<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoCompleteWindowSwitchMessage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoCompleteWindowSwitchMessage))
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.picInformation1 = New System.Windows.Forms.PictureBox()
        Me.lblFootnoteToolbarMenu = New System.Windows.Forms.Label()
        Me.picInformation2 = New System.Windows.Forms.PictureBox()
        Me.lblFootnoteHotKey = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblSuppText = New System.Windows.Forms.Label()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInformation1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInformation2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(12, 12)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(48, 48)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = False
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(67, 13)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(419, 62)
        Me.lblMainInstruction.TabIndex = 1
        Me.lblMainInstruction.Text = "#Main Instruction#"
        '
        'picInformation1
        '
        Me.picInformation1.BackColor = System.Drawing.Color.Transparent
        Me.picInformation1.Image = Global.Zalnezo.My.Resources.Resources.information_16_16_16M
        Me.picInformation1.Location = New System.Drawing.Point(45, 106)
        Me.picInformation1.Name = "picInformation1"
        Me.picInformation1.Size = New System.Drawing.Size(16, 16)
        Me.picInformation1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picInformation1.TabIndex = 2
        Me.picInformation1.TabStop = False
        '
        'lblFootnoteToolbarMenu
        '
        Me.lblFootnoteToolbarMenu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFootnoteToolbarMenu.BackColor = System.Drawing.Color.Transparent
        Me.lblFootnoteToolbarMenu.Location = New System.Drawing.Point(67, 106)
        Me.lblFootnoteToolbarMenu.Name = "lblFootnoteToolbarMenu"
        Me.lblFootnoteToolbarMenu.Size = New System.Drawing.Size(419, 34)
        Me.lblFootnoteToolbarMenu.TabIndex = 3
        Me.lblFootnoteToolbarMenu.Text = "If starting from the toolbar or menu, switch to the window within {0} seconds (th" & _
            "is delay can be changed in Options). (Resource)"
        '
        'picInformation2
        '
        Me.picInformation2.BackColor = System.Drawing.Color.Transparent
        Me.picInformation2.Image = Global.Zalnezo.My.Resources.Resources.information_16_16_16M
        Me.picInformation2.Location = New System.Drawing.Point(45, 148)
        Me.picInformation2.Name = "picInformation2"
        Me.picInformation2.Size = New System.Drawing.Size(16, 16)
        Me.picInformation2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picInformation2.TabIndex = 4
        Me.picInformation2.TabStop = False
        '
        'lblFootnoteHotKey
        '
        Me.lblFootnoteHotKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFootnoteHotKey.BackColor = System.Drawing.Color.Transparent
        Me.lblFootnoteHotKey.Location = New System.Drawing.Point(67, 148)
        Me.lblFootnoteHotKey.Name = "lblFootnoteHotKey"
        Me.lblFootnoteHotKey.Size = New System.Drawing.Size(419, 34)
        Me.lblFootnoteHotKey.TabIndex = 5
        Me.lblFootnoteHotKey.Text = "If starting from a shortcut key, switch to the window before typing the shortcut k" & _
            "ey."
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(411, 209)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblSuppText
        '
        Me.lblSuppText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSuppText.BackColor = System.Drawing.Color.Transparent
        Me.lblSuppText.Location = New System.Drawing.Point(67, 75)
        Me.lblSuppText.Name = "lblSuppText"
        Me.lblSuppText.Size = New System.Drawing.Size(419, 28)
        Me.lblSuppText.TabIndex = 7
        Me.lblSuppText.Text = "Please retry this AutoComplete operation, keeping the following in mind:"
        '
        'frmAutoCompleteWindowSwitchMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(498, 244)
        Me.Controls.Add(Me.lblSuppText)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblFootnoteHotKey)
        Me.Controls.Add(Me.picInformation2)
        Me.Controls.Add(Me.lblFootnoteToolbarMenu)
        Me.Controls.Add(Me.picInformation1)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Controls.Add(Me.picIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoCompleteWindowSwitchMessage"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AutoComplete"
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInformation1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInformation2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents picInformation1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblFootnoteToolbarMenu As System.Windows.Forms.Label
    Friend WithEvents picInformation2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblFootnoteHotKey As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblSuppText As System.Windows.Forms.Label
End Class
