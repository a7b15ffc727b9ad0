<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCallingCodeSettings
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
        Me.Cancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.comCallingCode = New System.Windows.Forms.ComboBox
        Me.lblCustomCallingCode = New System.Windows.Forms.Label
        Me.txtCustomCallingCode = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Cancel
        '
        Me.Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(346, 138)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Cancel.TabIndex = 5
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(265, 138)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'comCallingCode
        '
        Me.comCallingCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comCallingCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comCallingCode.FormattingEnabled = True
        Me.comCallingCode.Location = New System.Drawing.Point(12, 52)
        Me.comCallingCode.MaxDropDownItems = 30
        Me.comCallingCode.Name = "comCallingCode"
        Me.comCallingCode.Size = New System.Drawing.Size(409, 21)
        Me.comCallingCode.TabIndex = 1
        '
        'lblCustomCallingCode
        '
        Me.lblCustomCallingCode.AutoSize = True
        Me.lblCustomCallingCode.Location = New System.Drawing.Point(12, 93)
        Me.lblCustomCallingCode.Name = "lblCustomCallingCode"
        Me.lblCustomCallingCode.Size = New System.Drawing.Size(105, 13)
        Me.lblCustomCallingCode.TabIndex = 2
        Me.lblCustomCallingCode.Text = "C&ustom calling code:"
        Me.lblCustomCallingCode.Visible = False
        '
        'txtCustomCallingCode
        '
        Me.txtCustomCallingCode.Location = New System.Drawing.Point(148, 90)
        Me.txtCustomCallingCode.Name = "txtCustomCallingCode"
        Me.txtCustomCallingCode.Size = New System.Drawing.Size(70, 20)
        Me.txtCustomCallingCode.TabIndex = 3
        Me.txtCustomCallingCode.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(12, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(409, 36)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "&Choose the calling code that corresponds to your country."
        '
        'frmCallingCodeSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(433, 173)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCustomCallingCode)
        Me.Controls.Add(Me.lblCustomCallingCode)
        Me.Controls.Add(Me.comCallingCode)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCallingCodeSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calling Code"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents comCallingCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblCustomCallingCode As System.Windows.Forms.Label
    Friend WithEvents txtCustomCallingCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
