<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExpiredPasswords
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExpiredPasswords))
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.lvExpiredPasswords = New System.Windows.Forms.ListView()
        Me.PasswordColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ExpirationDateColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 18)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(366, 43)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "&The following passwords have expired or will expire soon"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(303, 300)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Interval = 7200000
        '
        'lvExpiredPasswords
        '
        Me.lvExpiredPasswords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvExpiredPasswords.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PasswordColumn, Me.ExpirationDateColumn})
        Me.lvExpiredPasswords.FullRowSelect = True
        Me.lvExpiredPasswords.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvExpiredPasswords.HideSelection = False
        Me.lvExpiredPasswords.Location = New System.Drawing.Point(12, 64)
        Me.lvExpiredPasswords.MultiSelect = False
        Me.lvExpiredPasswords.Name = "lvExpiredPasswords"
        Me.lvExpiredPasswords.Size = New System.Drawing.Size(366, 209)
        Me.lvExpiredPasswords.SmallImageList = Me.ilIcons
        Me.lvExpiredPasswords.TabIndex = 1
        Me.lvExpiredPasswords.UseCompatibleStateImageBehavior = False
        Me.lvExpiredPasswords.View = System.Windows.Forms.View.Details
        '
        'PasswordColumn
        '
        Me.PasswordColumn.Text = "Password"
        Me.PasswordColumn.Width = 210
        '
        'ExpirationDateColumn
        '
        Me.ExpirationDateColumn.Text = "Expires"
        Me.ExpirationDateColumn.Width = 149
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmExpiredPasswords
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(390, 335)
        Me.Controls.Add(Me.lvExpiredPasswords)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 300)
        Me.Name = "frmExpiredPasswords"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Expired Passwords"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tmrRefresh As System.Windows.Forms.Timer
    Friend WithEvents lvExpiredPasswords As System.Windows.Forms.ListView
    Friend WithEvents PasswordColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ExpirationDateColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
End Class
