<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSystemTrayIconNotification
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSystemTrayIconNotification))
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.picSystemTrayIcon = New System.Windows.Forms.PictureBox()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.chkDoNotShowAgain = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lnkShowHelp = New Zalnezo.LinkLabelEx()
        CType(Me.picSystemTrayIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 12)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(437, 29)
        Me.lblMainInstruction.TabIndex = 1
        Me.lblMainInstruction.Text = "Where did Password Vault go?"
        '
        'picSystemTrayIcon
        '
        Me.picSystemTrayIcon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picSystemTrayIcon.BackColor = System.Drawing.Color.Transparent
        Me.picSystemTrayIcon.Image = My.Resources.Resources.system_tray_icon_227_49_16M
        Me.picSystemTrayIcon.Location = New System.Drawing.Point(12, 44)
        Me.picSystemTrayIcon.Name = "picSystemTrayIcon"
        Me.picSystemTrayIcon.Size = New System.Drawing.Size(437, 54)
        Me.picSystemTrayIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picSystemTrayIcon.TabIndex = 1
        Me.picSystemTrayIcon.TabStop = False
        '
        'lblDetails
        '
        Me.lblDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails.Location = New System.Drawing.Point(12, 113)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(437, 45)
        Me.lblDetails.TabIndex = 2
        Me.lblDetails.Text = "Password Vault has been minimized to the notification area near the clock. Click " & _
            "the icon to AutoComplete passwords and identities, create and edit passwords, acc" & _
            "ess the password generator, and more."
        '
        'chkDoNotShowAgain
        '
        Me.chkDoNotShowAgain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDoNotShowAgain.AutoSize = True
        Me.chkDoNotShowAgain.Checked = True
        Me.chkDoNotShowAgain.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoNotShowAgain.Location = New System.Drawing.Point(12, 215)
        Me.chkDoNotShowAgain.Name = "chkDoNotShowAgain"
        Me.chkDoNotShowAgain.Size = New System.Drawing.Size(179, 17)
        Me.chkDoNotShowAgain.TabIndex = 4
        Me.chkDoNotShowAgain.Text = "&Do not show this message again"
        Me.chkDoNotShowAgain.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(374, 211)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lnkShowHelp
        '
        Me.lnkShowHelp.AutoSize = True
        Me.lnkShowHelp.BackColor = System.Drawing.Color.Transparent
        Me.lnkShowHelp.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkShowHelp.Location = New System.Drawing.Point(12, 169)
        Me.lnkShowHelp.Name = "lnkShowHelp"
        Me.lnkShowHelp.Size = New System.Drawing.Size(222, 13)
        Me.lnkShowHelp.TabIndex = 3
        Me.lnkShowHelp.TabStop = True
        Me.lnkShowHelp.Text = "Tell me more about the notification area menu"
        '
        'frmSystemTrayIconNotification
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(461, 246)
        Me.Controls.Add(Me.lnkShowHelp)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.chkDoNotShowAgain)
        Me.Controls.Add(Me.lblDetails)
        Me.Controls.Add(Me.picSystemTrayIcon)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSystemTrayIconNotification"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Regex Password Vault"
        Me.TopMost = True
        CType(Me.picSystemTrayIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents picSystemTrayIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents chkDoNotShowAgain As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lnkShowHelp As LinkLabelEx
End Class
