<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoCompleteInvalidTargetWindowMessage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoCompleteInvalidTargetWindowMessage))
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.lblSuppText = New System.Windows.Forms.Label()
        Me.lnkHelp = New System.Windows.Forms.LinkLabel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlLayout = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Location = New System.Drawing.Point(12, 12)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = False
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.AutoSize = True
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(3, 4)
        Me.lblMainInstruction.Margin = New System.Windows.Forms.Padding(3, 4, 3, 0)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(305, 13)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "Your identity can't be AutoCompleted in this window (Resource)"
        '
        'lblSuppText
        '
        Me.lblSuppText.AutoSize = True
        Me.lblSuppText.BackColor = System.Drawing.Color.Transparent
        Me.lblSuppText.Location = New System.Drawing.Point(3, 24)
        Me.lblSuppText.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lblSuppText.Name = "lblSuppText"
        Me.lblSuppText.Size = New System.Drawing.Size(386, 13)
        Me.lblSuppText.TabIndex = 1
        Me.lblSuppText.Text = "Identities can only be AutoCompleted in Internet Explorer and Firefox. (Resource)"
        '
        'lnkHelp
        '
        Me.lnkHelp.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkHelp.AutoSize = True
        Me.lnkHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkHelp.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkHelp.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkHelp.Location = New System.Drawing.Point(9, 87)
        Me.lnkHelp.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Size = New System.Drawing.Size(264, 13)
        Me.lnkHelp.TabIndex = 2
        Me.lnkHelp.TabStop = True
        Me.lnkHelp.Text = "How do I change my password's AutoComplete mode?"
        Me.lnkHelp.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(387, 82)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnlLayout
        '
        Me.pnlLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLayout.AutoSize = True
        Me.pnlLayout.BackColor = System.Drawing.Color.Transparent
        Me.pnlLayout.Controls.Add(Me.lblMainInstruction)
        Me.pnlLayout.Controls.Add(Me.lblSuppText)
        Me.pnlLayout.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlLayout.Location = New System.Drawing.Point(50, 12)
        Me.pnlLayout.Name = "pnlLayout"
        Me.pnlLayout.Size = New System.Drawing.Size(412, 43)
        Me.pnlLayout.TabIndex = 1
        Me.pnlLayout.WrapContents = False
        '
        'frmAutoCompleteInvalidTargetWindowMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(474, 117)
        Me.Controls.Add(Me.pnlLayout)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lnkHelp)
        Me.Controls.Add(Me.picIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoCompleteInvalidTargetWindowMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AutoComplete"
        Me.TopMost = True
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLayout.ResumeLayout(False)
        Me.pnlLayout.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents lblSuppText As System.Windows.Forms.Label
    Friend WithEvents lnkHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlLayout As System.Windows.Forms.FlowLayoutPanel
End Class
