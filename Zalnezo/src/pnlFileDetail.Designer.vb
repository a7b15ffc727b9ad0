<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlFileDetail
    Inherits TransparentUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnlBase = New Zalnezo.TransparentFlowLayoutPanel()
        Me.pnlHeader = New System.Windows.Forms.FlowLayoutPanel()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.pnlSpacer = New System.Windows.Forms.Panel()
        Me.tblFileInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblItemCount = New System.Windows.Forms.Label()
        Me.lblItemCountDescriptor = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.lblPathDescriptor = New System.Windows.Forms.Label()
        Me.lblFileEmptyInstruction = New System.Windows.Forms.Label()
        Me.pnlFileModifiedWarning = New System.Windows.Forms.FlowLayoutPanel()
        Me.picFileModifiedWarningIcon = New System.Windows.Forms.PictureBox()
        Me.pnlFileModifiedWarningText = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblFileModifiedWarningTitle = New System.Windows.Forms.Label()
        Me.lblFileModifiedWarningText = New System.Windows.Forms.Label()
        Me.btnReloadFile = New System.Windows.Forms.Button()
        Me.pnlSpacerActionLinks = New System.Windows.Forms.Panel()
        Me.tblActionLinks = New System.Windows.Forms.TableLayoutPanel()
        Me.picAddPassword = New System.Windows.Forms.PictureBox()
        Me.picAddIdentity = New System.Windows.Forms.PictureBox()
        Me.picAddGroup = New System.Windows.Forms.PictureBox()
        Me.lnkAddPassword = New Zalnezo.LinkLabelEx()
        Me.lnkAddIdentity = New Zalnezo.LinkLabelEx()
        Me.lnkAddGroup = New Zalnezo.LinkLabelEx()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlBase.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblFileInfo.SuspendLayout()
        Me.pnlFileModifiedWarning.SuspendLayout()
        CType(Me.picFileModifiedWarningIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFileModifiedWarningText.SuspendLayout()
        Me.tblActionLinks.SuspendLayout()
        CType(Me.picAddPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAddIdentity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAddGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.AutoScroll = True
        Me.pnlBase.Controls.Add(Me.pnlHeader)
        Me.pnlBase.Controls.Add(Me.pnlSpacer)
        Me.pnlBase.Controls.Add(Me.tblFileInfo)
        Me.pnlBase.Controls.Add(Me.lblFileEmptyInstruction)
        Me.pnlBase.Controls.Add(Me.pnlFileModifiedWarning)
        Me.pnlBase.Controls.Add(Me.pnlSpacerActionLinks)
        Me.pnlBase.Controls.Add(Me.tblActionLinks)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(397, 298)
        Me.pnlBase.TabIndex = 0
        Me.pnlBase.WrapContents = False
        '
        'pnlHeader
        '
        Me.pnlHeader.AutoSize = True
        Me.pnlHeader.Controls.Add(Me.picIcon)
        Me.pnlHeader.Controls.Add(Me.lblName)
        Me.pnlHeader.Location = New System.Drawing.Point(30, 30)
        Me.pnlHeader.Margin = New System.Windows.Forms.Padding(30, 30, 3, 3)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(81, 22)
        Me.pnlHeader.TabIndex = 1
        Me.pnlHeader.WrapContents = False
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(3, 3)
        Me.picIcon.Margin = New System.Windows.Forms.Padding(3, 3, 7, 3)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(16, 16)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(29, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(49, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "#Name#"
        Me.lblName.UseMnemonic = False
        '
        'pnlSpacer
        '
        Me.pnlSpacer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSpacer.Location = New System.Drawing.Point(30, 58)
        Me.pnlSpacer.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.pnlSpacer.Name = "pnlSpacer"
        Me.pnlSpacer.Size = New System.Drawing.Size(375, 1)
        Me.pnlSpacer.TabIndex = 2
        '
        'tblFileInfo
        '
        Me.tblFileInfo.AutoSize = True
        Me.tblFileInfo.ColumnCount = 2
        Me.tblFileInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblFileInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblFileInfo.Controls.Add(Me.lblItemCount, 1, 1)
        Me.tblFileInfo.Controls.Add(Me.lblItemCountDescriptor, 0, 1)
        Me.tblFileInfo.Controls.Add(Me.lblPath, 1, 0)
        Me.tblFileInfo.Controls.Add(Me.lblPathDescriptor, 0, 0)
        Me.tblFileInfo.Location = New System.Drawing.Point(30, 72)
        Me.tblFileInfo.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblFileInfo.Name = "tblFileInfo"
        Me.tblFileInfo.RowCount = 2
        Me.tblFileInfo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblFileInfo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblFileInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblFileInfo.Size = New System.Drawing.Size(116, 40)
        Me.tblFileInfo.TabIndex = 3
        '
        'lblItemCount
        '
        Me.lblItemCount.AutoSize = True
        Me.lblItemCount.Location = New System.Drawing.Point(70, 21)
        Me.lblItemCount.Name = "lblItemCount"
        Me.lblItemCount.Padding = New System.Windows.Forms.Padding(0, 4, 0, 2)
        Me.lblItemCount.Size = New System.Drawing.Size(14, 19)
        Me.lblItemCount.TabIndex = 3
        Me.lblItemCount.Text = "#"
        '
        'lblItemCountDescriptor
        '
        Me.lblItemCountDescriptor.AutoSize = True
        Me.lblItemCountDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblItemCountDescriptor.Location = New System.Drawing.Point(3, 21)
        Me.lblItemCountDescriptor.Name = "lblItemCountDescriptor"
        Me.lblItemCountDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 2)
        Me.lblItemCountDescriptor.Size = New System.Drawing.Size(61, 19)
        Me.lblItemCountDescriptor.TabIndex = 2
        Me.lblItemCountDescriptor.Text = "Total items:"
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(70, 0)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblPath.Size = New System.Drawing.Size(43, 21)
        Me.lblPath.TabIndex = 1
        Me.lblPath.Text = "#Path#"
        Me.lblPath.UseMnemonic = False
        '
        'lblPathDescriptor
        '
        Me.lblPathDescriptor.AutoSize = True
        Me.lblPathDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblPathDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblPathDescriptor.Name = "lblPathDescriptor"
        Me.lblPathDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.lblPathDescriptor.Size = New System.Drawing.Size(32, 21)
        Me.lblPathDescriptor.TabIndex = 0
        Me.lblPathDescriptor.Text = "Path:"
        '
        'lblFileEmptyInstruction
        '
        Me.lblFileEmptyInstruction.AutoSize = True
        Me.lblFileEmptyInstruction.Location = New System.Drawing.Point(30, 125)
        Me.lblFileEmptyInstruction.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.lblFileEmptyInstruction.Name = "lblFileEmptyInstruction"
        Me.lblFileEmptyInstruction.Size = New System.Drawing.Size(367, 13)
        Me.lblFileEmptyInstruction.TabIndex = 6
        Me.lblFileEmptyInstruction.Text = "This Vault file is empty. The next step is to fill it with passwords and identiti" & _
            "es."
        Me.lblFileEmptyInstruction.Visible = False
        '
        'pnlFileModifiedWarning
        '
        Me.pnlFileModifiedWarning.AutoSize = True
        Me.pnlFileModifiedWarning.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFileModifiedWarning.BackColor = System.Drawing.SystemColors.Info
        Me.pnlFileModifiedWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFileModifiedWarning.Controls.Add(Me.picFileModifiedWarningIcon)
        Me.pnlFileModifiedWarning.Controls.Add(Me.pnlFileModifiedWarningText)
        Me.pnlFileModifiedWarning.Location = New System.Drawing.Point(30, 161)
        Me.pnlFileModifiedWarning.Margin = New System.Windows.Forms.Padding(30, 20, 30, 10)
        Me.pnlFileModifiedWarning.Name = "pnlFileModifiedWarning"
        Me.pnlFileModifiedWarning.Size = New System.Drawing.Size(279, 73)
        Me.pnlFileModifiedWarning.TabIndex = 4
        Me.pnlFileModifiedWarning.Visible = False
        Me.pnlFileModifiedWarning.WrapContents = False
        '
        'picFileModifiedWarningIcon
        '
        Me.picFileModifiedWarningIcon.Image = My.Resources.Resources.exclamation_32_32_16M
        Me.picFileModifiedWarningIcon.Location = New System.Drawing.Point(3, 3)
        Me.picFileModifiedWarningIcon.Name = "picFileModifiedWarningIcon"
        Me.picFileModifiedWarningIcon.Size = New System.Drawing.Size(32, 32)
        Me.picFileModifiedWarningIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picFileModifiedWarningIcon.TabIndex = 0
        Me.picFileModifiedWarningIcon.TabStop = False
        '
        'pnlFileModifiedWarningText
        '
        Me.pnlFileModifiedWarningText.AutoSize = True
        Me.pnlFileModifiedWarningText.Controls.Add(Me.lblFileModifiedWarningTitle)
        Me.pnlFileModifiedWarningText.Controls.Add(Me.lblFileModifiedWarningText)
        Me.pnlFileModifiedWarningText.Controls.Add(Me.btnReloadFile)
        Me.pnlFileModifiedWarningText.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlFileModifiedWarningText.Location = New System.Drawing.Point(41, 3)
        Me.pnlFileModifiedWarningText.Name = "pnlFileModifiedWarningText"
        Me.pnlFileModifiedWarningText.Size = New System.Drawing.Size(233, 65)
        Me.pnlFileModifiedWarningText.TabIndex = 0
        Me.pnlFileModifiedWarningText.WrapContents = False
        '
        'lblFileModifiedWarningTitle
        '
        Me.lblFileModifiedWarningTitle.AutoSize = True
        Me.lblFileModifiedWarningTitle.ForeColor = System.Drawing.SystemColors.InfoText
        Me.lblFileModifiedWarningTitle.Location = New System.Drawing.Point(3, 0)
        Me.lblFileModifiedWarningTitle.Name = "lblFileModifiedWarningTitle"
        Me.lblFileModifiedWarningTitle.Size = New System.Drawing.Size(183, 13)
        Me.lblFileModifiedWarningTitle.TabIndex = 0
        Me.lblFileModifiedWarningTitle.Text = "This file was modified by another user"
        '
        'lblFileModifiedWarningText
        '
        Me.lblFileModifiedWarningText.AutoSize = True
        Me.lblFileModifiedWarningText.ForeColor = System.Drawing.SystemColors.InfoText
        Me.lblFileModifiedWarningText.Location = New System.Drawing.Point(3, 16)
        Me.lblFileModifiedWarningText.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblFileModifiedWarningText.Name = "lblFileModifiedWarningText"
        Me.lblFileModifiedWarningText.Size = New System.Drawing.Size(227, 13)
        Me.lblFileModifiedWarningText.TabIndex = 1
        Me.lblFileModifiedWarningText.Text = "Reload this file to see the most current version."
        '
        'btnReloadFile
        '
        Me.btnReloadFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReloadFile.Location = New System.Drawing.Point(3, 39)
        Me.btnReloadFile.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.btnReloadFile.Name = "btnReloadFile"
        Me.btnReloadFile.Size = New System.Drawing.Size(75, 23)
        Me.btnReloadFile.TabIndex = 2
        Me.btnReloadFile.Text = "Rel&oad file"
        Me.btnReloadFile.UseVisualStyleBackColor = False
        '
        'pnlSpacerActionLinks
        '
        Me.pnlSpacerActionLinks.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSpacerActionLinks.Location = New System.Drawing.Point(30, 254)
        Me.pnlSpacerActionLinks.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerActionLinks.Name = "pnlSpacerActionLinks"
        Me.pnlSpacerActionLinks.Size = New System.Drawing.Size(375, 1)
        Me.pnlSpacerActionLinks.TabIndex = 5
        '
        'tblActionLinks
        '
        Me.tblActionLinks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblActionLinks.AutoSize = True
        Me.tblActionLinks.ColumnCount = 2
        Me.tblActionLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblActionLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblActionLinks.Controls.Add(Me.picAddPassword, 0, 0)
        Me.tblActionLinks.Controls.Add(Me.picAddIdentity, 0, 1)
        Me.tblActionLinks.Controls.Add(Me.picAddGroup, 0, 2)
        Me.tblActionLinks.Controls.Add(Me.lnkAddPassword, 1, 0)
        Me.tblActionLinks.Controls.Add(Me.lnkAddIdentity, 1, 1)
        Me.tblActionLinks.Controls.Add(Me.lnkAddGroup, 1, 2)
        Me.tblActionLinks.Location = New System.Drawing.Point(30, 268)
        Me.tblActionLinks.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblActionLinks.Name = "tblActionLinks"
        Me.tblActionLinks.RowCount = 3
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblActionLinks.Size = New System.Drawing.Size(375, 63)
        Me.tblActionLinks.TabIndex = 0
        '
        'picAddPassword
        '
        Me.picAddPassword.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAddPassword.Image = My.Resources.Resources.password_16_16_16M
        Me.picAddPassword.Location = New System.Drawing.Point(0, 0)
        Me.picAddPassword.Margin = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.picAddPassword.Name = "picAddPassword"
        Me.picAddPassword.Size = New System.Drawing.Size(16, 16)
        Me.picAddPassword.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAddPassword.TabIndex = 1
        Me.picAddPassword.TabStop = False
        '
        'picAddIdentity
        '
        Me.picAddIdentity.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAddIdentity.Image = My.Resources.Resources.identity_16_16_16M
        Me.picAddIdentity.Location = New System.Drawing.Point(0, 21)
        Me.picAddIdentity.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.picAddIdentity.Name = "picAddIdentity"
        Me.picAddIdentity.Size = New System.Drawing.Size(16, 16)
        Me.picAddIdentity.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAddIdentity.TabIndex = 0
        Me.picAddIdentity.TabStop = False
        '
        'picAddGroup
        '
        Me.picAddGroup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAddGroup.Image = My.Resources.Resources.group_16_16_16M
        Me.picAddGroup.Location = New System.Drawing.Point(0, 47)
        Me.picAddGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.picAddGroup.Name = "picAddGroup"
        Me.picAddGroup.Size = New System.Drawing.Size(16, 16)
        Me.picAddGroup.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAddGroup.TabIndex = 2
        Me.picAddGroup.TabStop = False
        '
        'lnkAddPassword
        '
        Me.lnkAddPassword.AutoSize = True
        Me.lnkAddPassword.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkAddPassword.Location = New System.Drawing.Point(19, 0)
        Me.lnkAddPassword.Margin = New System.Windows.Forms.Padding(3, 0, 3, 5)
        Me.lnkAddPassword.Name = "lnkAddPassword"
        Me.lnkAddPassword.Size = New System.Drawing.Size(118, 13)
        Me.lnkAddPassword.TabIndex = 0
        Me.lnkAddPassword.TabStop = True
        Me.lnkAddPassword.Text = "Create new password..."
        '
        'lnkAddIdentity
        '
        Me.lnkAddIdentity.AutoSize = True
        Me.lnkAddIdentity.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkAddIdentity.Location = New System.Drawing.Point(19, 21)
        Me.lnkAddIdentity.Margin = New System.Windows.Forms.Padding(3, 0, 3, 10)
        Me.lnkAddIdentity.Name = "lnkAddIdentity"
        Me.lnkAddIdentity.Size = New System.Drawing.Size(106, 13)
        Me.lnkAddIdentity.TabIndex = 1
        Me.lnkAddIdentity.TabStop = True
        Me.lnkAddIdentity.Text = "Create new identity..."
        '
        'lnkAddGroup
        '
        Me.lnkAddGroup.AutoSize = True
        Me.lnkAddGroup.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkAddGroup.Location = New System.Drawing.Point(19, 47)
        Me.lnkAddGroup.Name = "lnkAddGroup"
        Me.lnkAddGroup.Size = New System.Drawing.Size(100, 13)
        Me.lnkAddGroup.TabIndex = 2
        Me.lnkAddGroup.TabStop = True
        Me.lnkAddGroup.Text = "Create new group..."
        '
        'pnlFileDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "pnlFileDetail"
        Me.Size = New System.Drawing.Size(397, 298)
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblFileInfo.ResumeLayout(False)
        Me.tblFileInfo.PerformLayout()
        Me.pnlFileModifiedWarning.ResumeLayout(False)
        Me.pnlFileModifiedWarning.PerformLayout()
        CType(Me.picFileModifiedWarningIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFileModifiedWarningText.ResumeLayout(False)
        Me.pnlFileModifiedWarningText.PerformLayout()
        Me.tblActionLinks.ResumeLayout(False)
        Me.tblActionLinks.PerformLayout()
        CType(Me.picAddPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddIdentity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBase As TransparentFlowLayoutPanel
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents pnlFileModifiedWarning As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents picFileModifiedWarningIcon As System.Windows.Forms.PictureBox
    Friend WithEvents pnlFileModifiedWarningText As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblFileModifiedWarningTitle As System.Windows.Forms.Label
    Friend WithEvents lblFileModifiedWarningText As System.Windows.Forms.Label
    Friend WithEvents btnReloadFile As System.Windows.Forms.Button
    Friend WithEvents tblActionLinks As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picAddIdentity As System.Windows.Forms.PictureBox
    Friend WithEvents picAddPassword As System.Windows.Forms.PictureBox
    Friend WithEvents picAddGroup As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents tblFileInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblItemCountDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblPathDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblItemCount As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents pnlSpacer As System.Windows.Forms.Panel
    Friend WithEvents pnlSpacerActionLinks As System.Windows.Forms.Panel
    Friend WithEvents lnkAddPassword As LinkLabelEx
    Friend WithEvents lnkAddIdentity As LinkLabelEx
    Friend WithEvents lnkAddGroup As LinkLabelEx
    Friend WithEvents lblFileEmptyInstruction As System.Windows.Forms.Label

End Class
