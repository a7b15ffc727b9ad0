<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlGroupDetail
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
        Me.components = New System.ComponentModel.Container
        Me.pnlBase = New Zalnezo.TransparentFlowLayoutPanel
        Me.pnlHeader = New System.Windows.Forms.FlowLayoutPanel
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.pnlSpacer = New System.Windows.Forms.Panel
        Me.tblItemCount = New System.Windows.Forms.TableLayoutPanel
        Me.lblItemTotalCount = New System.Windows.Forms.Label
        Me.lblItemTotalCountDescriptor = New System.Windows.Forms.Label
        Me.lblItemCount = New System.Windows.Forms.Label
        Me.lblItemCountDescriptor = New System.Windows.Forms.Label
        Me.pnlSpacerActionLinks = New System.Windows.Forms.Panel
        Me.tblActionLinks = New System.Windows.Forms.TableLayoutPanel
        Me.picAddPassword = New System.Windows.Forms.PictureBox
        Me.picAddIdentity = New System.Windows.Forms.PictureBox
        Me.picAddGroup = New System.Windows.Forms.PictureBox
        Me.lnkAddPassword = New Zalnezo.LinkLabelEx
        Me.lnkAddIdentity = New Zalnezo.LinkLabelEx
        Me.lnkAddGroup = New Zalnezo.LinkLabelEx
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlBase.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblItemCount.SuspendLayout()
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
        Me.pnlBase.Controls.Add(Me.tblItemCount)
        Me.pnlBase.Controls.Add(Me.pnlSpacerActionLinks)
        Me.pnlBase.Controls.Add(Me.tblActionLinks)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(485, 319)
        Me.pnlBase.TabIndex = 0
        Me.pnlBase.WrapContents = False
        '
        'pnlHeader
        '
        Me.pnlHeader.AutoSize = True
        Me.pnlHeader.Controls.Add(Me.picIcon)
        Me.pnlHeader.Controls.Add(Me.lblDescription)
        Me.pnlHeader.Location = New System.Drawing.Point(30, 30)
        Me.pnlHeader.Margin = New System.Windows.Forms.Padding(30, 30, 3, 3)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(106, 22)
        Me.pnlHeader.TabIndex = 0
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
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(29, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(74, 13)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "#Description#"
        Me.lblDescription.UseMnemonic = False
        '
        'pnlSpacer
        '
        Me.pnlSpacer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSpacer.Location = New System.Drawing.Point(30, 58)
        Me.pnlSpacer.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.pnlSpacer.Name = "pnlSpacer"
        Me.pnlSpacer.Size = New System.Drawing.Size(375, 1)
        Me.pnlSpacer.TabIndex = 1
        '
        'tblItemCount
        '
        Me.tblItemCount.AutoSize = True
        Me.tblItemCount.ColumnCount = 2
        Me.tblItemCount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblItemCount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblItemCount.Controls.Add(Me.lblItemTotalCount, 1, 1)
        Me.tblItemCount.Controls.Add(Me.lblItemTotalCountDescriptor, 0, 1)
        Me.tblItemCount.Controls.Add(Me.lblItemCount, 1, 0)
        Me.tblItemCount.Controls.Add(Me.lblItemCountDescriptor, 0, 0)
        Me.tblItemCount.Location = New System.Drawing.Point(30, 72)
        Me.tblItemCount.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblItemCount.Name = "tblItemCount"
        Me.tblItemCount.RowCount = 2
        Me.tblItemCount.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblItemCount.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblItemCount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblItemCount.Size = New System.Drawing.Size(87, 38)
        Me.tblItemCount.TabIndex = 2
        '
        'lblItemTotalCount
        '
        Me.lblItemTotalCount.AutoSize = True
        Me.lblItemTotalCount.Location = New System.Drawing.Point(70, 19)
        Me.lblItemTotalCount.Name = "lblItemTotalCount"
        Me.lblItemTotalCount.Padding = New System.Windows.Forms.Padding(0, 2, 0, 4)
        Me.lblItemTotalCount.Size = New System.Drawing.Size(14, 19)
        Me.lblItemTotalCount.TabIndex = 3
        Me.lblItemTotalCount.Text = "#"
        '
        'lblItemTotalCountDescriptor
        '
        Me.lblItemTotalCountDescriptor.AutoSize = True
        Me.lblItemTotalCountDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblItemTotalCountDescriptor.Location = New System.Drawing.Point(3, 19)
        Me.lblItemTotalCountDescriptor.Name = "lblItemTotalCountDescriptor"
        Me.lblItemTotalCountDescriptor.Padding = New System.Windows.Forms.Padding(0, 2, 0, 4)
        Me.lblItemTotalCountDescriptor.Size = New System.Drawing.Size(61, 19)
        Me.lblItemTotalCountDescriptor.TabIndex = 2
        Me.lblItemTotalCountDescriptor.Text = "Total items:"
        '
        'lblItemCount
        '
        Me.lblItemCount.AutoSize = True
        Me.lblItemCount.Location = New System.Drawing.Point(70, 0)
        Me.lblItemCount.Name = "lblItemCount"
        Me.lblItemCount.Padding = New System.Windows.Forms.Padding(0, 4, 0, 2)
        Me.lblItemCount.Size = New System.Drawing.Size(14, 19)
        Me.lblItemCount.TabIndex = 1
        Me.lblItemCount.Text = "#"
        '
        'lblItemCountDescriptor
        '
        Me.lblItemCountDescriptor.AutoSize = True
        Me.lblItemCountDescriptor.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblItemCountDescriptor.Location = New System.Drawing.Point(3, 0)
        Me.lblItemCountDescriptor.Name = "lblItemCountDescriptor"
        Me.lblItemCountDescriptor.Padding = New System.Windows.Forms.Padding(0, 4, 0, 2)
        Me.lblItemCountDescriptor.Size = New System.Drawing.Size(35, 19)
        Me.lblItemCountDescriptor.TabIndex = 0
        Me.lblItemCountDescriptor.Text = "Items:"
        '
        'pnlSpacerActionLinks
        '
        Me.pnlSpacerActionLinks.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSpacerActionLinks.Location = New System.Drawing.Point(30, 123)
        Me.pnlSpacerActionLinks.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.pnlSpacerActionLinks.Name = "pnlSpacerActionLinks"
        Me.pnlSpacerActionLinks.Size = New System.Drawing.Size(375, 1)
        Me.pnlSpacerActionLinks.TabIndex = 3
        '
        'tblActionLinks
        '
        Me.tblActionLinks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblActionLinks.AutoSize = True
        Me.tblActionLinks.ColumnCount = 2
        Me.tblActionLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblActionLinks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblActionLinks.Controls.Add(Me.picAddPassword, 0, 0)
        Me.tblActionLinks.Controls.Add(Me.picAddIdentity, 0, 1)
        Me.tblActionLinks.Controls.Add(Me.picAddGroup, 0, 2)
        Me.tblActionLinks.Controls.Add(Me.lnkAddPassword, 1, 0)
        Me.tblActionLinks.Controls.Add(Me.lnkAddIdentity, 1, 1)
        Me.tblActionLinks.Controls.Add(Me.lnkAddGroup, 1, 2)
        Me.tblActionLinks.Location = New System.Drawing.Point(30, 137)
        Me.tblActionLinks.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.tblActionLinks.Name = "tblActionLinks"
        Me.tblActionLinks.RowCount = 3
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblActionLinks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblActionLinks.Size = New System.Drawing.Size(375, 63)
        Me.tblActionLinks.TabIndex = 4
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
        'pnlGroupDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "pnlGroupDetail"
        Me.Size = New System.Drawing.Size(485, 319)
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblItemCount.ResumeLayout(False)
        Me.tblItemCount.PerformLayout()
        Me.tblActionLinks.ResumeLayout(False)
        Me.tblActionLinks.PerformLayout()
        CType(Me.picAddPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddIdentity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBase As TransparentFlowLayoutPanel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblItemCountDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblItemCount As System.Windows.Forms.Label
    Friend WithEvents tblActionLinks As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picAddPassword As System.Windows.Forms.PictureBox
    Friend WithEvents picAddIdentity As System.Windows.Forms.PictureBox
    Friend WithEvents picAddGroup As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents tblItemCount As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblItemTotalCount As System.Windows.Forms.Label
    Friend WithEvents lblItemTotalCountDescriptor As System.Windows.Forms.Label
    Friend WithEvents pnlHeader As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents pnlSpacer As System.Windows.Forms.Panel
    Friend WithEvents pnlSpacerActionLinks As System.Windows.Forms.Panel
    Friend WithEvents lnkAddPassword As Zalnezo.LinkLabelEx
    Friend WithEvents lnkAddIdentity As Zalnezo.LinkLabelEx
    Friend WithEvents lnkAddGroup As Zalnezo.LinkLabelEx

End Class
