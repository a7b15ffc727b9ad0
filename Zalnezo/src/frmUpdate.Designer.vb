<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAction = New System.Windows.Forms.Button()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.lblSupplementalText = New System.Windows.Forms.Label()
        Me.lbAvailableUpdates = New System.Windows.Forms.ListBox()
        Me.txtUpdateDescription = New System.Windows.Forms.TextBox()
        Me.pnlLayout = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlHeader = New Zalnezo.TransparentFlowLayoutPanel()
        Me.picErrorIcon = New System.Windows.Forms.PictureBox()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.pnlLayout.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picErrorIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(392, 261)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "#Cancel#"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAction
        '
        Me.btnAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAction.Location = New System.Drawing.Point(296, 261)
        Me.btnAction.Name = "btnAction"
        Me.btnAction.Size = New System.Drawing.Size(90, 23)
        Me.btnAction.TabIndex = 2
        Me.btnAction.Text = "#Action#"
        Me.btnAction.UseVisualStyleBackColor = True
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(0, 31)
        Me.pbProgress.Margin = New System.Windows.Forms.Padding(0, 15, 0, 3)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(470, 19)
        Me.pbProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbProgress.TabIndex = 1
        '
        'lblSupplementalText
        '
        Me.lblSupplementalText.AutoSize = True
        Me.lblSupplementalText.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplementalText.Location = New System.Drawing.Point(0, 3)
        Me.lblSupplementalText.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lblSupplementalText.Name = "lblSupplementalText"
        Me.lblSupplementalText.Size = New System.Drawing.Size(109, 13)
        Me.lblSupplementalText.TabIndex = 0
        Me.lblSupplementalText.Text = "#Supplemental Text#"
        '
        'lbAvailableUpdates
        '
        Me.lbAvailableUpdates.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbAvailableUpdates.FormattingEnabled = True
        Me.lbAvailableUpdates.Location = New System.Drawing.Point(0, 56)
        Me.lbAvailableUpdates.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.lbAvailableUpdates.Name = "lbAvailableUpdates"
        Me.lbAvailableUpdates.Size = New System.Drawing.Size(470, 41)
        Me.lbAvailableUpdates.TabIndex = 2
        '
        'txtUpdateDescription
        '
        Me.txtUpdateDescription.Location = New System.Drawing.Point(0, 103)
        Me.txtUpdateDescription.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.txtUpdateDescription.Multiline = True
        Me.txtUpdateDescription.Name = "txtUpdateDescription"
        Me.txtUpdateDescription.ReadOnly = True
        Me.txtUpdateDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUpdateDescription.Size = New System.Drawing.Size(470, 84)
        Me.txtUpdateDescription.TabIndex = 3
        Me.txtUpdateDescription.Visible = False
        '
        'pnlLayout
        '
        Me.pnlLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLayout.BackColor = System.Drawing.Color.Transparent
        Me.pnlLayout.Controls.Add(Me.lblSupplementalText)
        Me.pnlLayout.Controls.Add(Me.pbProgress)
        Me.pnlLayout.Controls.Add(Me.lbAvailableUpdates)
        Me.pnlLayout.Controls.Add(Me.txtUpdateDescription)
        Me.pnlLayout.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlLayout.Location = New System.Drawing.Point(12, 47)
        Me.pnlLayout.Name = "pnlLayout"
        Me.pnlLayout.Size = New System.Drawing.Size(470, 189)
        Me.pnlLayout.TabIndex = 1
        Me.pnlLayout.WrapContents = False
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeader.Controls.Add(Me.picErrorIcon)
        Me.pnlHeader.Controls.Add(Me.lblMainInstruction)
        Me.pnlHeader.Location = New System.Drawing.Point(12, 12)
        Me.pnlHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(459, 32)
        Me.pnlHeader.TabIndex = 0
        Me.pnlHeader.WrapContents = False
        '
        'picErrorIcon
        '
        Me.picErrorIcon.Image = My.Resources.Resources.critical_32_32_16M
        Me.picErrorIcon.Location = New System.Drawing.Point(0, 0)
        Me.picErrorIcon.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.picErrorIcon.Name = "picErrorIcon"
        Me.picErrorIcon.Size = New System.Drawing.Size(32, 32)
        Me.picErrorIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picErrorIcon.TabIndex = 0
        Me.picErrorIcon.TabStop = False
        Me.picErrorIcon.Visible = False
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.Location = New System.Drawing.Point(38, 0)
        Me.lblMainInstruction.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(424, 32)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "#Main Instruction#"
        Me.lblMainInstruction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmUpdate
        '
        Me.AcceptButton = Me.btnAction
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(494, 296)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.btnAction)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlLayout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 200)
        Me.Name = "frmUpdate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Regex Password Vault Update"
        Me.pnlLayout.ResumeLayout(False)
        Me.pnlLayout.PerformLayout()
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.picErrorIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAction As System.Windows.Forms.Button
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lbAvailableUpdates As System.Windows.Forms.ListBox
    Friend WithEvents lblSupplementalText As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As Zalnezo.TransparentFlowLayoutPanel
    Friend WithEvents picErrorIcon As System.Windows.Forms.PictureBox
    Friend WithEvents txtUpdateDescription As System.Windows.Forms.TextBox
    Friend WithEvents pnlLayout As System.Windows.Forms.FlowLayoutPanel
End Class
