<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtractIcon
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
        Me.components = New System.ComponentModel.Container
        Me.lblFileDescriptor = New System.Windows.Forms.Label
        Me.lblMainInstruction = New System.Windows.Forms.Label
        Me.lvIcons = New System.Windows.Forms.ListView
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtFileValue = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblFileDescriptor
        '
        Me.lblFileDescriptor.AutoSize = True
        Me.lblFileDescriptor.Location = New System.Drawing.Point(12, 9)
        Me.lblFileDescriptor.Name = "lblFileDescriptor"
        Me.lblFileDescriptor.Size = New System.Drawing.Size(26, 13)
        Me.lblFileDescriptor.TabIndex = 4
        Me.lblFileDescriptor.Text = "&File:"
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.AutoSize = True
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 45)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(165, 13)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "&Select an icon from the list below:"
        '
        'lvIcons
        '
        Me.lvIcons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lvIcons.LargeImageList = Me.ilIcons
        Me.lvIcons.Location = New System.Drawing.Point(12, 61)
        Me.lvIcons.MultiSelect = False
        Me.lvIcons.Name = "lvIcons"
        Me.lvIcons.OwnerDraw = True
        Me.lvIcons.Size = New System.Drawing.Size(290, 189)
        Me.lvIcons.SmallImageList = Me.ilIcons
        Me.lvIcons.TabIndex = 1
        Me.lvIcons.TileSize = New System.Drawing.Size(30, 30)
        Me.lvIcons.UseCompatibleStateImageBehavior = False
        Me.lvIcons.View = System.Windows.Forms.View.Tile
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(146, 271)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(227, 271)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtFileValue
        '
        Me.txtFileValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFileValue.Location = New System.Drawing.Point(15, 25)
        Me.txtFileValue.Name = "txtFileValue"
        Me.txtFileValue.ReadOnly = True
        Me.txtFileValue.Size = New System.Drawing.Size(287, 13)
        Me.txtFileValue.TabIndex = 5
        Me.txtFileValue.Text = "#File#"
        '
        'frmExtractIcon
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(314, 306)
        Me.Controls.Add(Me.txtFileValue)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lvIcons)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Controls.Add(Me.lblFileDescriptor)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(330, 344)
        Me.Name = "frmExtractIcon"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Icon From File"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFileDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents lvIcons As System.Windows.Forms.ListView
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
    Friend WithEvents txtFileValue As System.Windows.Forms.TextBox
End Class
