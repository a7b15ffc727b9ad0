<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoCompleteIdentitySelect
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoCompleteIdentitySelect))
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.tvList = New Zalnezo.TreeViewEx()
        Me.SuspendLayout()
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 18)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(337, 39)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "&Click an identity to AutoComplete it"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(274, 199)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'tvList
        '
        Me.tvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvList.DisplayMessage = Nothing
        Me.tvList.HideSelection = False
        Me.tvList.HotTracking = True
        Me.tvList.ImageIndex = 0
        Me.tvList.ImageList = Me.ilIcons
        Me.tvList.Location = New System.Drawing.Point(13, 61)
        Me.tvList.Name = "tvList"
        Me.tvList.SelectedImageIndex = 0
        Me.tvList.ShowLines = False
        Me.tvList.Size = New System.Drawing.Size(336, 110)
        Me.tvList.TabIndex = 1
        '
        'frmAutoCompleteIdentitySelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(361, 234)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tvList)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(377, 272)
        Me.Name = "frmAutoCompleteIdentitySelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AutoComplete Identity"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents tvList As Zalnezo.TreeViewEx
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
End Class
