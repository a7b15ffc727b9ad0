<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPasswordUrls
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
        Me.lblAddUrl = New System.Windows.Forms.Label()
        Me.btnAddUrl = New System.Windows.Forms.Button()
        Me.txtAddUrl = New System.Windows.Forms.TextBox()
        Me.lbUrls = New System.Windows.Forms.ListBox()
        Me.btnRemoveUrl = New System.Windows.Forms.Button()
        Me.lblUrls = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblAddUrl
        '
        Me.lblAddUrl.AutoSize = True
        Me.lblAddUrl.Location = New System.Drawing.Point(12, 9)
        Me.lblAddUrl.Name = "lblAddUrl"
        Me.lblAddUrl.Size = New System.Drawing.Size(116, 13)
        Me.lblAddUrl.TabIndex = 0
        Me.lblAddUrl.Text = "A&dd the following URL:"
        '
        'btnAddUrl
        '
        Me.btnAddUrl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddUrl.Enabled = False
        Me.btnAddUrl.Location = New System.Drawing.Point(336, 23)
        Me.btnAddUrl.Name = "btnAddUrl"
        Me.btnAddUrl.Size = New System.Drawing.Size(75, 23)
        Me.btnAddUrl.TabIndex = 2
        Me.btnAddUrl.Text = "&Add"
        Me.btnAddUrl.UseVisualStyleBackColor = True
        '
        'txtAddUrl
        '
        Me.txtAddUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddUrl.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtAddUrl.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.AllUrl
        Me.txtAddUrl.Location = New System.Drawing.Point(12, 25)
        Me.txtAddUrl.Name = "txtAddUrl"
        Me.txtAddUrl.Size = New System.Drawing.Size(318, 20)
        Me.txtAddUrl.TabIndex = 1
        '
        'lbUrls
        '
        Me.lbUrls.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbUrls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbUrls.FormattingEnabled = True
        Me.lbUrls.Location = New System.Drawing.Point(12, 84)
        Me.lbUrls.Name = "lbUrls"
        Me.lbUrls.Size = New System.Drawing.Size(318, 119)
        Me.lbUrls.TabIndex = 4
        '
        'btnRemoveUrl
        '
        Me.btnRemoveUrl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveUrl.Enabled = False
        Me.btnRemoveUrl.Location = New System.Drawing.Point(336, 84)
        Me.btnRemoveUrl.Name = "btnRemoveUrl"
        Me.btnRemoveUrl.Size = New System.Drawing.Size(75, 23)
        Me.btnRemoveUrl.TabIndex = 5
        Me.btnRemoveUrl.Text = "&Remove"
        Me.btnRemoveUrl.UseVisualStyleBackColor = True
        '
        'lblUrls
        '
        Me.lblUrls.AutoSize = True
        Me.lblUrls.Location = New System.Drawing.Point(12, 68)
        Me.lblUrls.Name = "lblUrls"
        Me.lblUrls.Size = New System.Drawing.Size(37, 13)
        Me.lblUrls.TabIndex = 3
        Me.lblUrls.Text = "&URLs:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(336, 236)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(255, 236)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmPasswordUrls
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(423, 271)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRemoveUrl)
        Me.Controls.Add(Me.lbUrls)
        Me.Controls.Add(Me.txtAddUrl)
        Me.Controls.Add(Me.btnAddUrl)
        Me.Controls.Add(Me.lblAddUrl)
        Me.Controls.Add(Me.lblUrls)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(431, 298)
        Me.Name = "frmPasswordUrls"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Additional URLs"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAddUrl As System.Windows.Forms.Label
    Friend WithEvents btnAddUrl As System.Windows.Forms.Button
    Friend WithEvents txtAddUrl As System.Windows.Forms.TextBox
    Friend WithEvents lbUrls As System.Windows.Forms.ListBox
    Friend WithEvents btnRemoveUrl As System.Windows.Forms.Button
    Friend WithEvents lblUrls As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
