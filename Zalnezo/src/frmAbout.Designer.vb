<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.lblProductName = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblCountry = New System.Windows.Forms.Label
        Me.lblProductVersion = New System.Windows.Forms.Label
        Me.lblLegalNotice = New System.Windows.Forms.Label
        Me.picFlag = New System.Windows.Forms.PictureBox
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.FlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.lnkLicense = New Zalnezo.LinkLabelEx
        Me.lnkTrademarks = New Zalnezo.LinkLabelEx
        CType(Me.picFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProductName
        '
        Me.lblProductName.AutoSize = True
        Me.lblProductName.BackColor = System.Drawing.Color.Transparent
        Me.lblProductName.Location = New System.Drawing.Point(3, 83)
        Me.lblProductName.Margin = New System.Windows.Forms.Padding(3, 20, 3, 0)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(89, 13)
        Me.lblProductName.TabIndex = 1
        Me.lblProductName.Text = "#Product Name#"
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Location = New System.Drawing.Point(3, 109)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(288, 13)
        Me.lblCopyright.TabIndex = 3
        Me.lblCopyright.Text = "Copyright © 2004-2013 Zenta Software. All rights reserved."
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(407, 313)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblCountry
        '
        Me.lblCountry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCountry.AutoSize = True
        Me.lblCountry.BackColor = System.Drawing.Color.Transparent
        Me.lblCountry.Location = New System.Drawing.Point(12, 318)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(88, 13)
        Me.lblCountry.TabIndex = 7
        Me.lblCountry.Text = "Made in the USA"
        Me.lblCountry.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProductVersion
        '
        Me.lblProductVersion.AutoSize = True
        Me.lblProductVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblProductVersion.Location = New System.Drawing.Point(3, 96)
        Me.lblProductVersion.Name = "lblProductVersion"
        Me.lblProductVersion.Size = New System.Drawing.Size(96, 13)
        Me.lblProductVersion.TabIndex = 2
        Me.lblProductVersion.Text = "#Product Version#"
        '
        'lblLegalNotice
        '
        Me.lblLegalNotice.AutoSize = True
        Me.lblLegalNotice.BackColor = System.Drawing.Color.Transparent
        Me.lblLegalNotice.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblLegalNotice.Location = New System.Drawing.Point(3, 135)
        Me.lblLegalNotice.Margin = New System.Windows.Forms.Padding(3, 13, 3, 13)
        Me.lblLegalNotice.Name = "lblLegalNotice"
        Me.lblLegalNotice.Size = New System.Drawing.Size(453, 39)
        Me.lblLegalNotice.TabIndex = 4
        Me.lblLegalNotice.Text = resources.GetString("lblLegalNotice.Text")
        '
        'picFlag
        '
        Me.picFlag.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picFlag.Image = My.Resources.Resources.us_flag_16_16_16M
        Me.picFlag.Location = New System.Drawing.Point(106, 318)
        Me.picFlag.Name = "picFlag"
        Me.picFlag.Size = New System.Drawing.Size(16, 11)
        Me.picFlag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picFlag.TabIndex = 7
        Me.picFlag.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.Image = My.Resources.Resources.zalnezo_logo_small_dark
        Me.picLogo.Location = New System.Drawing.Point(0, 0)
        Me.picLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(470, 63)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picLogo.TabIndex = 8
        Me.picLogo.TabStop = False
        '
        'FlowLayoutPanel
        '
        Me.FlowLayoutPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel.Controls.Add(Me.picLogo)
        Me.FlowLayoutPanel.Controls.Add(Me.lblProductName)
        Me.FlowLayoutPanel.Controls.Add(Me.lblProductVersion)
        Me.FlowLayoutPanel.Controls.Add(Me.lblCopyright)
        Me.FlowLayoutPanel.Controls.Add(Me.lblLegalNotice)
        Me.FlowLayoutPanel.Controls.Add(Me.lnkLicense)
        Me.FlowLayoutPanel.Controls.Add(Me.lnkTrademarks)
        Me.FlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel.Location = New System.Drawing.Point(12, 12)
        Me.FlowLayoutPanel.Name = "FlowLayoutPanel"
        Me.FlowLayoutPanel.Size = New System.Drawing.Size(470, 279)
        Me.FlowLayoutPanel.TabIndex = 9
        '
        'lnkLicense
        '
        Me.lnkLicense.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkLicense.AutoSize = True
        Me.lnkLicense.LinkArea = New System.Windows.Forms.LinkArea(56, 19)
        Me.lnkLicense.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkLicense.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkLicense.Location = New System.Drawing.Point(3, 187)
        Me.lnkLicense.Name = "lnkLicense"
        Me.lnkLicense.Size = New System.Drawing.Size(394, 17)
        Me.lnkLicense.TabIndex = 9
        Me.lnkLicense.TabStop = True
        Me.lnkLicense.Text = "This software is licensed to you under the terms of the Zenta Software EULA."
        Me.lnkLicense.UseCompatibleTextRendering = True
        Me.lnkLicense.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'lnkTrademarks
        '
        Me.lnkTrademarks.ActiveLinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkTrademarks.AutoSize = True
        Me.lnkTrademarks.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkTrademarks.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.lnkTrademarks.Location = New System.Drawing.Point(3, 204)
        Me.lnkTrademarks.Name = "lnkTrademarks"
        Me.lnkTrademarks.Size = New System.Drawing.Size(113, 13)
        Me.lnkTrademarks.TabIndex = 10
        Me.lnkTrademarks.TabStop = True
        Me.lnkTrademarks.Text = "Trademark Information"
        Me.lnkTrademarks.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(494, 348)
        Me.Controls.Add(Me.picFlag)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.FlowLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Zenta Password Vault"
        CType(Me.picFlag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel.ResumeLayout(False)
        Me.FlowLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents lblProductVersion As System.Windows.Forms.Label
    Friend WithEvents lblLegalNotice As System.Windows.Forms.Label
    Friend WithEvents picFlag As System.Windows.Forms.PictureBox
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents FlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lnkLicense As Zalnezo.LinkLabelEx
    Friend WithEvents lnkTrademarks As Zalnezo.LinkLabelEx
End Class
