<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnhandledException
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnhandledException))
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lblMainInstruction = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.chkSendReport = New System.Windows.Forms.CheckBox
        Me.lblSendReport = New System.Windows.Forms.Label
        Me.chkRestart = New System.Windows.Forms.CheckBox
        Me.btnShowExDetails = New System.Windows.Forms.Button
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lblEmailSuppText = New System.Windows.Forms.Label
        Me.grpExDetails = New Zalnezo.GroupBoxLightweight
        Me.txtExMessage = New System.Windows.Forms.TextBox
        Me.lblExMessage = New System.Windows.Forms.Label
        Me.txtExStackTrace = New System.Windows.Forms.TextBox
        Me.lblExStackTrace = New System.Windows.Forms.Label
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(12, 18)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(48, 48)
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = False
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(66, 18)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(397, 66)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "Fabrikam Password Vault has encountered an unexpected problem and needs to close. We" & _
            " apologize for the inconvenience."
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(298, 496)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(165, 23)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "Close Fabrikam Password Vault"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkSendReport
        '
        Me.chkSendReport.AutoSize = True
        Me.chkSendReport.BackColor = System.Drawing.Color.Transparent
        Me.chkSendReport.Checked = True
        Me.chkSendReport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSendReport.Location = New System.Drawing.Point(12, 99)
        Me.chkSendReport.Name = "chkSendReport"
        Me.chkSendReport.Size = New System.Drawing.Size(212, 17)
        Me.chkSendReport.TabIndex = 1
        Me.chkSendReport.Text = "&Send problem report to Fabrikam Labs"
        Me.chkSendReport.UseVisualStyleBackColor = False
        '
        'lblSendReport
        '
        Me.lblSendReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSendReport.BackColor = System.Drawing.Color.Transparent
        Me.lblSendReport.Location = New System.Drawing.Point(28, 119)
        Me.lblSendReport.Name = "lblSendReport"
        Me.lblSendReport.Size = New System.Drawing.Size(435, 34)
        Me.lblSendReport.TabIndex = 2
        Me.lblSendReport.Text = "Reporting this problem can help us to diagnose the problem and prevent it from ha" & _
            "ppening again in the future."
        '
        'chkRestart
        '
        Me.chkRestart.AutoSize = True
        Me.chkRestart.BackColor = System.Drawing.Color.Transparent
        Me.chkRestart.Checked = True
        Me.chkRestart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRestart.Location = New System.Drawing.Point(12, 232)
        Me.chkRestart.Name = "chkRestart"
        Me.chkRestart.Size = New System.Drawing.Size(170, 17)
        Me.chkRestart.TabIndex = 6
        Me.chkRestart.Text = "&Restart Fabrikam Password Vault"
        Me.chkRestart.UseVisualStyleBackColor = False
        '
        'btnShowExDetails
        '
        Me.btnShowExDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShowExDetails.Location = New System.Drawing.Point(12, 496)
        Me.btnShowExDetails.Name = "btnShowExDetails"
        Me.btnShowExDetails.Size = New System.Drawing.Size(141, 23)
        Me.btnShowExDetails.TabIndex = 8
        Me.btnShowExDetails.Text = "<< &Hide problem details (resource)"
        Me.btnShowExDetails.UseVisualStyleBackColor = True
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblEmail.Location = New System.Drawing.Point(28, 162)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(145, 13)
        Me.lblEmail.TabIndex = 3
        Me.lblEmail.Text = "Your &email address (optional):"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(206, 159)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(167, 20)
        Me.txtEmail.TabIndex = 4
        '
        'lblEmailSuppText
        '
        Me.lblEmailSuppText.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailSuppText.Location = New System.Drawing.Point(28, 189)
        Me.lblEmailSuppText.Name = "lblEmailSuppText"
        Me.lblEmailSuppText.Size = New System.Drawing.Size(435, 34)
        Me.lblEmailSuppText.TabIndex = 5
        Me.lblEmailSuppText.Text = "If you provide your email address, we may follow up with you if we need more info" & _
            "rmation. We will not share your email address."
        '
        'grpExDetails
        '
        Me.grpExDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpExDetails.BackColor = System.Drawing.Color.Transparent
        Me.grpExDetails.Controls.Add(Me.txtExMessage)
        Me.grpExDetails.Controls.Add(Me.lblExMessage)
        Me.grpExDetails.Controls.Add(Me.txtExStackTrace)
        Me.grpExDetails.Controls.Add(Me.lblExStackTrace)
        Me.grpExDetails.Location = New System.Drawing.Point(12, 263)
        Me.grpExDetails.Name = "grpExDetails"
        Me.grpExDetails.Size = New System.Drawing.Size(451, 213)
        Me.grpExDetails.TabIndex = 7
        Me.grpExDetails.TabStop = False
        Me.grpExDetails.Text = "Problem details"
        '
        'txtExMessage
        '
        Me.txtExMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExMessage.Location = New System.Drawing.Point(6, 32)
        Me.txtExMessage.Name = "txtExMessage"
        Me.txtExMessage.ReadOnly = True
        Me.txtExMessage.Size = New System.Drawing.Size(439, 20)
        Me.txtExMessage.TabIndex = 1
        '
        'lblExMessage
        '
        Me.lblExMessage.AutoSize = True
        Me.lblExMessage.Location = New System.Drawing.Point(6, 16)
        Me.lblExMessage.Name = "lblExMessage"
        Me.lblExMessage.Size = New System.Drawing.Size(63, 13)
        Me.lblExMessage.TabIndex = 0
        Me.lblExMessage.Text = "&Description:"
        '
        'txtExStackTrace
        '
        Me.txtExStackTrace.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExStackTrace.Location = New System.Drawing.Point(6, 71)
        Me.txtExStackTrace.Multiline = True
        Me.txtExStackTrace.Name = "txtExStackTrace"
        Me.txtExStackTrace.ReadOnly = True
        Me.txtExStackTrace.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtExStackTrace.Size = New System.Drawing.Size(439, 136)
        Me.txtExStackTrace.TabIndex = 3
        '
        'lblExStackTrace
        '
        Me.lblExStackTrace.AutoSize = True
        Me.lblExStackTrace.Location = New System.Drawing.Point(6, 55)
        Me.lblExStackTrace.Name = "lblExStackTrace"
        Me.lblExStackTrace.Size = New System.Drawing.Size(65, 13)
        Me.lblExStackTrace.TabIndex = 2
        Me.lblExStackTrace.Text = "S&tack trace:"
        '
        'frmUnhandledException
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(475, 531)
        Me.Controls.Add(Me.lblEmailSuppText)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.grpExDetails)
        Me.Controls.Add(Me.btnShowExDetails)
        Me.Controls.Add(Me.chkRestart)
        Me.Controls.Add(Me.lblSendReport)
        Me.Controls.Add(Me.chkSendReport)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Controls.Add(Me.picIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUnhandledException"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fabrikam Password Vault"
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExDetails.ResumeLayout(False)
        Me.grpExDetails.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chkSendReport As System.Windows.Forms.CheckBox
    Friend WithEvents lblSendReport As System.Windows.Forms.Label
    Friend WithEvents chkRestart As System.Windows.Forms.CheckBox
    Friend WithEvents txtExStackTrace As System.Windows.Forms.TextBox
    Friend WithEvents lblExStackTrace As System.Windows.Forms.Label
    Friend WithEvents txtExMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblExMessage As System.Windows.Forms.Label
    Friend WithEvents btnShowExDetails As System.Windows.Forms.Button
    Friend WithEvents grpExDetails As Zalnezo.GroupBoxLightweight
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailSuppText As System.Windows.Forms.Label
End Class
