<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommandLinkDialog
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
        Me.lblSupplementaryText = New System.Windows.Forms.Label
        Me.pnlCommandLinks = New System.Windows.Forms.FlowLayoutPanel
        Me.pnlMain = New System.Windows.Forms.FlowLayoutPanel
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(316, 91)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.AutoSize = True
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(0, 0)
        Me.lblMainInstruction.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(96, 13)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "#Main Instruction#"
        '
        'lblSupplementaryText
        '
        Me.lblSupplementaryText.AutoSize = True
        Me.lblSupplementaryText.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplementaryText.Location = New System.Drawing.Point(0, 13)
        Me.lblSupplementaryText.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSupplementaryText.Name = "lblSupplementaryText"
        Me.lblSupplementaryText.Size = New System.Drawing.Size(115, 13)
        Me.lblSupplementaryText.TabIndex = 1
        Me.lblSupplementaryText.Text = "#Supplementary Text#"
        '
        'pnlCommandLinks
        '
        Me.pnlCommandLinks.AutoSize = True
        Me.pnlCommandLinks.BackColor = System.Drawing.Color.Transparent
        Me.pnlCommandLinks.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlCommandLinks.Location = New System.Drawing.Point(0, 26)
        Me.pnlCommandLinks.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCommandLinks.MinimumSize = New System.Drawing.Size(379, 0)
        Me.pnlCommandLinks.Name = "pnlCommandLinks"
        Me.pnlCommandLinks.Size = New System.Drawing.Size(379, 0)
        Me.pnlCommandLinks.TabIndex = 2
        Me.pnlCommandLinks.WrapContents = False
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.AutoSize = True
        Me.pnlMain.BackColor = System.Drawing.Color.Transparent
        Me.pnlMain.Controls.Add(Me.lblMainInstruction)
        Me.pnlMain.Controls.Add(Me.lblSupplementaryText)
        Me.pnlMain.Controls.Add(Me.pnlCommandLinks)
        Me.pnlMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlMain.Location = New System.Drawing.Point(12, 12)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(379, 57)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.WrapContents = False
        '
        'frmCommandLinkDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(403, 126)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCommandLinkDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "#Title#"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents lblSupplementaryText As System.Windows.Forms.Label
    Friend WithEvents pnlCommandLinks As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlMain As System.Windows.Forms.FlowLayoutPanel
End Class
