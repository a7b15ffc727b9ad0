<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlApplicationLocked
    Inherits Zalnezo.TransparentUserControl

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
        Me.pnlBase = New Zalnezo.TransparentFlowLayoutPanel()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.pnlSpacer = New System.Windows.Forms.Panel()
        Me.lblSecondaryInstruction = New System.Windows.Forms.Label()
        Me.btnRefreshRecord = New System.Windows.Forms.Button()
        Me.pnlBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.AutoScroll = True
        Me.pnlBase.BackColor = System.Drawing.Color.Transparent
        Me.pnlBase.Controls.Add(Me.lblMainInstruction)
        Me.pnlBase.Controls.Add(Me.pnlSpacer)
        Me.pnlBase.Controls.Add(Me.lblSecondaryInstruction)
        Me.pnlBase.Controls.Add(Me.btnRefreshRecord)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(323, 276)
        Me.pnlBase.TabIndex = 0
        Me.pnlBase.WrapContents = False
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.AutoSize = True
        Me.lblMainInstruction.Location = New System.Drawing.Point(30, 30)
        Me.lblMainInstruction.Margin = New System.Windows.Forms.Padding(30, 30, 30, 3)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(125, 13)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "Password Vault is locked"
        '
        'pnlSpacer
        '
        Me.pnlSpacer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlSpacer.Location = New System.Drawing.Point(30, 49)
        Me.pnlSpacer.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.pnlSpacer.Name = "pnlSpacer"
        Me.pnlSpacer.Size = New System.Drawing.Size(375, 1)
        Me.pnlSpacer.TabIndex = 4
        '
        'lblSecondaryInstruction
        '
        Me.lblSecondaryInstruction.AutoSize = True
        Me.lblSecondaryInstruction.Location = New System.Drawing.Point(30, 63)
        Me.lblSecondaryInstruction.Margin = New System.Windows.Forms.Padding(30, 10, 30, 3)
        Me.lblSecondaryInstruction.Name = "lblSecondaryInstruction"
        Me.lblSecondaryInstruction.Size = New System.Drawing.Size(356, 26)
        Me.lblSecondaryInstruction.TabIndex = 1
        Me.lblSecondaryInstruction.Text = "Your master password and security code are required to unlock Password Vault."
        '
        'btnRefreshRecord
        '
        Me.btnRefreshRecord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRefreshRecord.Location = New System.Drawing.Point(30, 112)
        Me.btnRefreshRecord.Margin = New System.Windows.Forms.Padding(30, 20, 3, 3)
        Me.btnRefreshRecord.Name = "btnRefreshRecord"
        Me.btnRefreshRecord.Size = New System.Drawing.Size(75, 23)
        Me.btnRefreshRecord.TabIndex = 3
        Me.btnRefreshRecord.Text = "&Unlock"
        Me.btnRefreshRecord.UseVisualStyleBackColor = False
        '
        'pnlApplicationLocked
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "pnlApplicationLocked"
        Me.Size = New System.Drawing.Size(323, 276)
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBase As Zalnezo.TransparentFlowLayoutPanel
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents lblSecondaryInstruction As System.Windows.Forms.Label
    Friend WithEvents btnRefreshRecord As System.Windows.Forms.Button
    Friend WithEvents pnlSpacer As System.Windows.Forms.Panel

End Class
