<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlStartPage
    Inherits Zalnezo.TransparentUserControl

    'Control overrides dispose to clean up the component list.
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
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.pnlSpacer = New System.Windows.Forms.Panel()
        Me.pnlFileButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MfuFileContextMenu = New Zalnezo.ContextMenuStripEx()
        Me.itmPinMfuFile = New Zalnezo.ToolStripMenuItemEx()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.itmRemoveMfuFile = New Zalnezo.ToolStripMenuItemEx()
        Me.pnlBase.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MfuFileContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.AutoScroll = True
        Me.pnlBase.Controls.Add(Me.picLogo)
        Me.pnlBase.Controls.Add(Me.pnlSpacer)
        Me.pnlBase.Controls.Add(Me.pnlFileButtons)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(443, 250)
        Me.pnlBase.TabIndex = 0
        Me.pnlBase.WrapContents = False
        '
        'picLogo
        '
        Me.picLogo.Image = My.Resources.Resources.zalnezo_logo_small_dark
        Me.picLogo.Location = New System.Drawing.Point(30, 30)
        Me.picLogo.Margin = New System.Windows.Forms.Padding(30, 30, 3, 10)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(300, 63)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLogo.TabIndex = 4
        Me.picLogo.TabStop = False
        '
        'pnlSpacer
        '
        Me.pnlSpacer.BackColor = System.Drawing.SystemColors.GrayText
        Me.pnlSpacer.Location = New System.Drawing.Point(30, 113)
        Me.pnlSpacer.Margin = New System.Windows.Forms.Padding(30, 10, 30, 10)
        Me.pnlSpacer.Name = "pnlSpacer"
        Me.pnlSpacer.Size = New System.Drawing.Size(300, 1)
        Me.pnlSpacer.TabIndex = 0
        '
        'pnlFileButtons
        '
        Me.pnlFileButtons.AutoSize = True
        Me.pnlFileButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFileButtons.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlFileButtons.Location = New System.Drawing.Point(30, 134)
        Me.pnlFileButtons.Margin = New System.Windows.Forms.Padding(30, 10, 30, 10)
        Me.pnlFileButtons.Name = "pnlFileButtons"
        Me.pnlFileButtons.Size = New System.Drawing.Size(0, 0)
        Me.pnlFileButtons.TabIndex = 1
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'MfuFileContextMenu
        '
        Me.MfuFileContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmPinMfuFile, Me.ToolStripSeparator1, Me.itmRemoveMfuFile})
        Me.MfuFileContextMenu.Name = "MfuFileContextMenu"
        Me.MfuFileContextMenu.Size = New System.Drawing.Size(221, 54)
        '
        'itmPinMfuFile
        '
        Me.itmPinMfuFile.Name = "itmPinMfuFile"
        Me.itmPinMfuFile.Size = New System.Drawing.Size(220, 22)
        Me.itmPinMfuFile.Text = "&Always show in Recent Files"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(217, 6)
        '
        'itmRemoveMfuFile
        '
        Me.itmRemoveMfuFile.Name = "itmRemoveMfuFile"
        Me.itmRemoveMfuFile.Size = New System.Drawing.Size(220, 22)
        Me.itmRemoveMfuFile.Text = "&Remove from Recent Files"
        '
        'pnlStartPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "pnlStartPage"
        Me.Size = New System.Drawing.Size(443, 250)
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MfuFileContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBase As Zalnezo.TransparentFlowLayoutPanel
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pnlSpacer As System.Windows.Forms.Panel
    Friend WithEvents pnlFileButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MfuFileContextMenu As Zalnezo.ContextMenuStripEx
    Friend WithEvents itmPinMfuFile As Zalnezo.ToolStripMenuItemEx
    Friend WithEvents itmRemoveMfuFile As Zalnezo.ToolStripMenuItemEx
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

End Class
