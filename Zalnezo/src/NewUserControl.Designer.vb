<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewUserControl
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewUserControl))
        Me.btnNewSecurityCode = New System.Windows.Forms.Button()
        Me.lblSecurityCodeInstruction = New System.Windows.Forms.Label()
        Me.txtSecurityCode = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.lblSecurityCode = New System.Windows.Forms.Label()
        Me.chkUseSecurityCode = New System.Windows.Forms.CheckBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.lnkPasswordComplexityRequirements = New Zalnezo.LinkLabelEx()
        Me.SuspendLayout()
        '
        'btnNewSecurityCode
        '
        Me.btnNewSecurityCode.Enabled = False
        Me.btnNewSecurityCode.Location = New System.Drawing.Point(211, 191)
        Me.btnNewSecurityCode.Name = "btnNewSecurityCode"
        Me.btnNewSecurityCode.Size = New System.Drawing.Size(99, 23)
        Me.btnNewSecurityCode.TabIndex = 10
        Me.btnNewSecurityCode.Text = "Pick new &code"
        Me.btnNewSecurityCode.UseVisualStyleBackColor = True
        '
        'lblSecurityCodeInstruction
        '
        Me.lblSecurityCodeInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSecurityCodeInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblSecurityCodeInstruction.Location = New System.Drawing.Point(0, 128)
        Me.lblSecurityCodeInstruction.Name = "lblSecurityCodeInstruction"
        Me.lblSecurityCodeInstruction.Size = New System.Drawing.Size(491, 39)
        Me.lblSecurityCodeInstruction.TabIndex = 6
        Me.lblSecurityCodeInstruction.Text = "Memorizing a 5-digit security code along with your master password is optional, b" & _
            "ut it makes your Vault file more secure."
        Me.lblSecurityCodeInstruction.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtSecurityCode
        '
        Me.txtSecurityCode.Enabled = False
        Me.txtSecurityCode.Location = New System.Drawing.Point(128, 193)
        Me.txtSecurityCode.MaxLength = 5
        Me.txtSecurityCode.Name = "txtSecurityCode"
        Me.txtSecurityCode.Size = New System.Drawing.Size(65, 20)
        Me.txtSecurityCode.TabIndex = 9
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(128, 97)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(182, 20)
        Me.txtPassword.TabIndex = 4
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(128, 60)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(182, 20)
        Me.txtUsername.TabIndex = 2
        '
        'lblSecurityCode
        '
        Me.lblSecurityCode.AutoSize = True
        Me.lblSecurityCode.BackColor = System.Drawing.Color.Transparent
        Me.lblSecurityCode.Enabled = False
        Me.lblSecurityCode.Location = New System.Drawing.Point(27, 196)
        Me.lblSecurityCode.Name = "lblSecurityCode"
        Me.lblSecurityCode.Size = New System.Drawing.Size(75, 13)
        Me.lblSecurityCode.TabIndex = 8
        Me.lblSecurityCode.Text = "&Security code:"
        '
        'chkUseSecurityCode
        '
        Me.chkUseSecurityCode.AutoSize = True
        Me.chkUseSecurityCode.BackColor = System.Drawing.Color.Transparent
        Me.chkUseSecurityCode.Location = New System.Drawing.Point(3, 170)
        Me.chkUseSecurityCode.Name = "chkUseSecurityCode"
        Me.chkUseSecurityCode.Size = New System.Drawing.Size(189, 17)
        Me.chkUseSecurityCode.TabIndex = 7
        Me.chkUseSecurityCode.Text = "I &want to memorize a security code"
        Me.chkUseSecurityCode.UseVisualStyleBackColor = False
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Location = New System.Drawing.Point(27, 100)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 3
        Me.lblPassword.Text = "&Password:"
        '
        'lblUsername
        '
        Me.lblUsername.AutoSize = True
        Me.lblUsername.BackColor = System.Drawing.Color.Transparent
        Me.lblUsername.Location = New System.Drawing.Point(27, 63)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(58, 13)
        Me.lblUsername.TabIndex = 1
        Me.lblUsername.Text = "&Username:"
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(0, 0)
        Me.lblMainInstruction.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(491, 57)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = resources.GetString("lblMainInstruction.Text")
        '
        'lnkPasswordComplexityRequirements
        '
        Me.lnkPasswordComplexityRequirements.AutoSize = True
        Me.lnkPasswordComplexityRequirements.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkPasswordComplexityRequirements.Location = New System.Drawing.Point(316, 100)
        Me.lnkPasswordComplexityRequirements.Name = "lnkPasswordComplexityRequirements"
        Me.lnkPasswordComplexityRequirements.Size = New System.Drawing.Size(103, 13)
        Me.lnkPasswordComplexityRequirements.TabIndex = 5
        Me.lnkPasswordComplexityRequirements.TabStop = True
        Me.lnkPasswordComplexityRequirements.Text = "View password rules"
        Me.lnkPasswordComplexityRequirements.Visible = False
        '
        'NewUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.lnkPasswordComplexityRequirements)
        Me.Controls.Add(Me.btnNewSecurityCode)
        Me.Controls.Add(Me.lblSecurityCodeInstruction)
        Me.Controls.Add(Me.txtSecurityCode)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblSecurityCode)
        Me.Controls.Add(Me.chkUseSecurityCode)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblUsername)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Name = "NewUserControl"
        Me.Size = New System.Drawing.Size(491, 219)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNewSecurityCode As System.Windows.Forms.Button
    Friend WithEvents lblSecurityCodeInstruction As System.Windows.Forms.Label
    Friend WithEvents txtSecurityCode As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblSecurityCode As System.Windows.Forms.Label
    Friend WithEvents chkUseSecurityCode As System.Windows.Forms.CheckBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents lnkPasswordComplexityRequirements As Zalnezo.LinkLabelEx

End Class
