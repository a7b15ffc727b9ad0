<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpgradeWizard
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
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.pnlBase = New Zalnezo.TransparentFlowLayoutPanel()
        Me.pnlWelcome = New System.Windows.Forms.Panel()
        Me.lblWelcomeSuppText = New System.Windows.Forms.Label()
        Me.pnlCredentialsVersion2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtKey3 = New System.Windows.Forms.TextBox()
        Me.txtKey2 = New System.Windows.Forms.TextBox()
        Me.txtKey1 = New System.Windows.Forms.TextBox()
        Me.lblKey3 = New System.Windows.Forms.Label()
        Me.lblKey2 = New System.Windows.Forms.Label()
        Me.lblKey1 = New System.Windows.Forms.Label()
        Me.pnlCredentialsVersion3 = New System.Windows.Forms.Panel()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.pnlFileName = New System.Windows.Forms.Panel()
        Me.lblCreateNewFileSuppText = New System.Windows.Forms.Label()
        Me.rbOverwriteFile = New System.Windows.Forms.RadioButton()
        Me.rbCreateNewFile = New System.Windows.Forms.RadioButton()
        Me.btnBrowseFileName = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.lblFileNameSuppText = New System.Windows.Forms.Label()
        Me.pnlUserAccount = New System.Windows.Forms.Panel()
        Me.lblUserCodeValue = New System.Windows.Forms.Label()
        Me.lblUserCodeDescriptor = New System.Windows.Forms.Label()
        Me.lblUserPasswordValue = New System.Windows.Forms.Label()
        Me.lblUserPasswordDescriptor = New System.Windows.Forms.Label()
        Me.lblUserNameValue = New System.Windows.Forms.Label()
        Me.lblUserNameDescriptor = New System.Windows.Forms.Label()
        Me.btnNewUser = New System.Windows.Forms.Button()
        Me.lblUserAccountSuppText = New System.Windows.Forms.Label()
        Me.pnlImportProgress = New System.Windows.Forms.Panel()
        Me.lblImportProgressSuppText = New System.Windows.Forms.Label()
        Me.progressImport = New System.Windows.Forms.ProgressBar()
        Me.pnlBase.SuspendLayout()
        Me.pnlWelcome.SuspendLayout()
        Me.pnlCredentialsVersion2.SuspendLayout()
        Me.pnlCredentialsVersion3.SuspendLayout()
        Me.pnlFileName.SuspendLayout()
        Me.pnlUserAccount.SuspendLayout()
        Me.pnlImportProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(204, 319)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 2
        Me.btnBack.Text = "< &Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(285, 319)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "&Next > (Res)"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(377, 319)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 18)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(440, 34)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "#Main Instruction#"
        '
        'pnlBase
        '
        Me.pnlBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBase.AutoScroll = True
        Me.pnlBase.BackColor = System.Drawing.Color.Transparent
        Me.pnlBase.Controls.Add(Me.pnlWelcome)
        Me.pnlBase.Controls.Add(Me.pnlCredentialsVersion2)
        Me.pnlBase.Controls.Add(Me.pnlCredentialsVersion3)
        Me.pnlBase.Controls.Add(Me.pnlFileName)
        Me.pnlBase.Controls.Add(Me.pnlUserAccount)
        Me.pnlBase.Controls.Add(Me.pnlImportProgress)
        Me.pnlBase.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlBase.Location = New System.Drawing.Point(12, 55)
        Me.pnlBase.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(440, 234)
        Me.pnlBase.TabIndex = 1
        Me.pnlBase.WrapContents = False
        '
        'pnlWelcome
        '
        Me.pnlWelcome.BackColor = System.Drawing.Color.Transparent
        Me.pnlWelcome.Controls.Add(Me.lblWelcomeSuppText)
        Me.pnlWelcome.Location = New System.Drawing.Point(0, 0)
        Me.pnlWelcome.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlWelcome.Name = "pnlWelcome"
        Me.pnlWelcome.Size = New System.Drawing.Size(440, 175)
        Me.pnlWelcome.TabIndex = 0
        '
        'lblWelcomeSuppText
        '
        Me.lblWelcomeSuppText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWelcomeSuppText.Location = New System.Drawing.Point(0, 0)
        Me.lblWelcomeSuppText.Name = "lblWelcomeSuppText"
        Me.lblWelcomeSuppText.Size = New System.Drawing.Size(440, 126)
        Me.lblWelcomeSuppText.TabIndex = 0
        Me.lblWelcomeSuppText.Text = "This wizard will import your passwords and saved settings into a new Version 5 Va" & _
            "ult file." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click Next to get start" & _
            "ed."
        '
        'pnlCredentialsVersion2
        '
        Me.pnlCredentialsVersion2.Controls.Add(Me.Label2)
        Me.pnlCredentialsVersion2.Controls.Add(Me.txtKey3)
        Me.pnlCredentialsVersion2.Controls.Add(Me.txtKey2)
        Me.pnlCredentialsVersion2.Controls.Add(Me.txtKey1)
        Me.pnlCredentialsVersion2.Controls.Add(Me.lblKey3)
        Me.pnlCredentialsVersion2.Controls.Add(Me.lblKey2)
        Me.pnlCredentialsVersion2.Controls.Add(Me.lblKey1)
        Me.pnlCredentialsVersion2.Location = New System.Drawing.Point(0, 175)
        Me.pnlCredentialsVersion2.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCredentialsVersion2.Name = "pnlCredentialsVersion2"
        Me.pnlCredentialsVersion2.Size = New System.Drawing.Size(440, 175)
        Me.pnlCredentialsVersion2.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(52, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(385, 31)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Note: In Password Vault 5, your master password will no longer be referred to as " & _
            "your ""key(s)""."
        '
        'txtKey3
        '
        Me.txtKey3.Location = New System.Drawing.Point(110, 81)
        Me.txtKey3.Name = "txtKey3"
        Me.txtKey3.Size = New System.Drawing.Size(133, 20)
        Me.txtKey3.TabIndex = 5
        Me.txtKey3.UseSystemPasswordChar = True
        '
        'txtKey2
        '
        Me.txtKey2.Location = New System.Drawing.Point(110, 55)
        Me.txtKey2.Name = "txtKey2"
        Me.txtKey2.Size = New System.Drawing.Size(133, 20)
        Me.txtKey2.TabIndex = 3
        Me.txtKey2.UseSystemPasswordChar = True
        '
        'txtKey1
        '
        Me.txtKey1.Location = New System.Drawing.Point(110, 29)
        Me.txtKey1.Name = "txtKey1"
        Me.txtKey1.Size = New System.Drawing.Size(133, 20)
        Me.txtKey1.TabIndex = 1
        Me.txtKey1.UseSystemPasswordChar = True
        '
        'lblKey3
        '
        Me.lblKey3.AutoSize = True
        Me.lblKey3.Location = New System.Drawing.Point(52, 84)
        Me.lblKey3.Name = "lblKey3"
        Me.lblKey3.Size = New System.Drawing.Size(37, 13)
        Me.lblKey3.TabIndex = 4
        Me.lblKey3.Text = "Key &3:"
        '
        'lblKey2
        '
        Me.lblKey2.AutoSize = True
        Me.lblKey2.Location = New System.Drawing.Point(52, 58)
        Me.lblKey2.Name = "lblKey2"
        Me.lblKey2.Size = New System.Drawing.Size(37, 13)
        Me.lblKey2.TabIndex = 2
        Me.lblKey2.Text = "Key &2:"
        '
        'lblKey1
        '
        Me.lblKey1.AutoSize = True
        Me.lblKey1.Location = New System.Drawing.Point(52, 32)
        Me.lblKey1.Name = "lblKey1"
        Me.lblKey1.Size = New System.Drawing.Size(37, 13)
        Me.lblKey1.TabIndex = 0
        Me.lblKey1.Text = "Key &1:"
        '
        'pnlCredentialsVersion3
        '
        Me.pnlCredentialsVersion3.Controls.Add(Me.txtCode)
        Me.pnlCredentialsVersion3.Controls.Add(Me.txtPassword)
        Me.pnlCredentialsVersion3.Controls.Add(Me.lblCode)
        Me.pnlCredentialsVersion3.Controls.Add(Me.lblPassword)
        Me.pnlCredentialsVersion3.Location = New System.Drawing.Point(0, 350)
        Me.pnlCredentialsVersion3.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCredentialsVersion3.Name = "pnlCredentialsVersion3"
        Me.pnlCredentialsVersion3.Size = New System.Drawing.Size(440, 100)
        Me.pnlCredentialsVersion3.TabIndex = 2
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(143, 55)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(100, 20)
        Me.txtCode.TabIndex = 3
        Me.txtCode.UseSystemPasswordChar = True
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(143, 29)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(133, 20)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(52, 58)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(75, 13)
        Me.lblCode.TabIndex = 2
        Me.lblCode.Text = "&Security code:"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(52, 32)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 0
        Me.lblPassword.Text = "&Password:"
        '
        'pnlFileName
        '
        Me.pnlFileName.Controls.Add(Me.lblCreateNewFileSuppText)
        Me.pnlFileName.Controls.Add(Me.rbOverwriteFile)
        Me.pnlFileName.Controls.Add(Me.rbCreateNewFile)
        Me.pnlFileName.Controls.Add(Me.btnBrowseFileName)
        Me.pnlFileName.Controls.Add(Me.txtFileName)
        Me.pnlFileName.Controls.Add(Me.lblFileNameSuppText)
        Me.pnlFileName.Location = New System.Drawing.Point(0, 450)
        Me.pnlFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlFileName.Name = "pnlFileName"
        Me.pnlFileName.Size = New System.Drawing.Size(440, 175)
        Me.pnlFileName.TabIndex = 5
        '
        'lblCreateNewFileSuppText
        '
        Me.lblCreateNewFileSuppText.AutoSize = True
        Me.lblCreateNewFileSuppText.Location = New System.Drawing.Point(17, 96)
        Me.lblCreateNewFileSuppText.Name = "lblCreateNewFileSuppText"
        Me.lblCreateNewFileSuppText.Size = New System.Drawing.Size(250, 13)
        Me.lblCreateNewFileSuppText.TabIndex = 5
        Me.lblCreateNewFileSuppText.Text = "This setting will leave your old Vault file unchanged."
        '
        'rbOverwriteFile
        '
        Me.rbOverwriteFile.AutoSize = True
        Me.rbOverwriteFile.Location = New System.Drawing.Point(0, 126)
        Me.rbOverwriteFile.Name = "rbOverwriteFile"
        Me.rbOverwriteFile.Size = New System.Drawing.Size(146, 17)
        Me.rbOverwriteFile.TabIndex = 2
        Me.rbOverwriteFile.Text = "&Overwrite my old Vault file"
        Me.rbOverwriteFile.UseVisualStyleBackColor = True
        '
        'rbCreateNewFile
        '
        Me.rbCreateNewFile.AutoSize = True
        Me.rbCreateNewFile.Checked = True
        Me.rbCreateNewFile.Location = New System.Drawing.Point(0, 41)
        Me.rbCreateNewFile.Name = "rbCreateNewFile"
        Me.rbCreateNewFile.Size = New System.Drawing.Size(198, 17)
        Me.rbCreateNewFile.TabIndex = 1
        Me.rbCreateNewFile.TabStop = True
        Me.rbCreateNewFile.Text = "&Save my new file as (recommended):"
        Me.rbCreateNewFile.UseVisualStyleBackColor = True
        '
        'btnBrowseFileName
        '
        Me.btnBrowseFileName.Location = New System.Drawing.Point(362, 62)
        Me.btnBrowseFileName.Name = "btnBrowseFileName"
        Me.btnBrowseFileName.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseFileName.TabIndex = 4
        Me.btnBrowseFileName.Text = "&Change..."
        Me.btnBrowseFileName.UseVisualStyleBackColor = True
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(17, 64)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(342, 20)
        Me.txtFileName.TabIndex = 3
        '
        'lblFileNameSuppText
        '
        Me.lblFileNameSuppText.Location = New System.Drawing.Point(0, 0)
        Me.lblFileNameSuppText.Name = "lblFileNameSuppText"
        Me.lblFileNameSuppText.Size = New System.Drawing.Size(440, 38)
        Me.lblFileNameSuppText.TabIndex = 0
        Me.lblFileNameSuppText.Text = "A new Vault file will be created to store your imported passwords. Where do you w" & _
            "ant it to be located?"
        '
        'pnlUserAccount
        '
        Me.pnlUserAccount.Controls.Add(Me.lblUserCodeValue)
        Me.pnlUserAccount.Controls.Add(Me.lblUserCodeDescriptor)
        Me.pnlUserAccount.Controls.Add(Me.lblUserPasswordValue)
        Me.pnlUserAccount.Controls.Add(Me.lblUserPasswordDescriptor)
        Me.pnlUserAccount.Controls.Add(Me.lblUserNameValue)
        Me.pnlUserAccount.Controls.Add(Me.lblUserNameDescriptor)
        Me.pnlUserAccount.Controls.Add(Me.btnNewUser)
        Me.pnlUserAccount.Controls.Add(Me.lblUserAccountSuppText)
        Me.pnlUserAccount.Location = New System.Drawing.Point(0, 625)
        Me.pnlUserAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlUserAccount.Name = "pnlUserAccount"
        Me.pnlUserAccount.Size = New System.Drawing.Size(440, 175)
        Me.pnlUserAccount.TabIndex = 4
        '
        'lblUserCodeValue
        '
        Me.lblUserCodeValue.AutoSize = True
        Me.lblUserCodeValue.Location = New System.Drawing.Point(129, 128)
        Me.lblUserCodeValue.Name = "lblUserCodeValue"
        Me.lblUserCodeValue.Size = New System.Drawing.Size(51, 13)
        Me.lblUserCodeValue.TabIndex = 7
        Me.lblUserCodeValue.Text = "#Status#"
        Me.lblUserCodeValue.Visible = False
        '
        'lblUserCodeDescriptor
        '
        Me.lblUserCodeDescriptor.AutoSize = True
        Me.lblUserCodeDescriptor.Location = New System.Drawing.Point(29, 128)
        Me.lblUserCodeDescriptor.Name = "lblUserCodeDescriptor"
        Me.lblUserCodeDescriptor.Size = New System.Drawing.Size(75, 13)
        Me.lblUserCodeDescriptor.TabIndex = 6
        Me.lblUserCodeDescriptor.Text = "Security code:"
        Me.lblUserCodeDescriptor.Visible = False
        '
        'lblUserPasswordValue
        '
        Me.lblUserPasswordValue.AutoSize = True
        Me.lblUserPasswordValue.Location = New System.Drawing.Point(129, 115)
        Me.lblUserPasswordValue.Name = "lblUserPasswordValue"
        Me.lblUserPasswordValue.Size = New System.Drawing.Size(51, 13)
        Me.lblUserPasswordValue.TabIndex = 5
        Me.lblUserPasswordValue.Text = "#Status#"
        '
        'lblUserPasswordDescriptor
        '
        Me.lblUserPasswordDescriptor.AutoSize = True
        Me.lblUserPasswordDescriptor.Location = New System.Drawing.Point(29, 115)
        Me.lblUserPasswordDescriptor.Name = "lblUserPasswordDescriptor"
        Me.lblUserPasswordDescriptor.Size = New System.Drawing.Size(85, 13)
        Me.lblUserPasswordDescriptor.TabIndex = 4
        Me.lblUserPasswordDescriptor.Text = "Password/code:"
        '
        'lblUserNameValue
        '
        Me.lblUserNameValue.AutoSize = True
        Me.lblUserNameValue.Location = New System.Drawing.Point(129, 102)
        Me.lblUserNameValue.Name = "lblUserNameValue"
        Me.lblUserNameValue.Size = New System.Drawing.Size(51, 13)
        Me.lblUserNameValue.TabIndex = 3
        Me.lblUserNameValue.Text = "#Status#"
        '
        'lblUserNameDescriptor
        '
        Me.lblUserNameDescriptor.AutoSize = True
        Me.lblUserNameDescriptor.Location = New System.Drawing.Point(29, 102)
        Me.lblUserNameDescriptor.Name = "lblUserNameDescriptor"
        Me.lblUserNameDescriptor.Size = New System.Drawing.Size(58, 13)
        Me.lblUserNameDescriptor.TabIndex = 2
        Me.lblUserNameDescriptor.Text = "Username:"
        '
        'btnNewUser
        '
        Me.btnNewUser.Location = New System.Drawing.Point(0, 61)
        Me.btnNewUser.Name = "btnNewUser"
        Me.btnNewUser.Size = New System.Drawing.Size(145, 23)
        Me.btnNewUser.TabIndex = 1
        Me.btnNewUser.Text = "&Configure user account..."
        Me.btnNewUser.UseVisualStyleBackColor = True
        '
        'lblUserAccountSuppText
        '
        Me.lblUserAccountSuppText.Location = New System.Drawing.Point(0, 0)
        Me.lblUserAccountSuppText.Name = "lblUserAccountSuppText"
        Me.lblUserAccountSuppText.Size = New System.Drawing.Size(440, 58)
        Me.lblUserAccountSuppText.TabIndex = 0
        Me.lblUserAccountSuppText.Text = "A new username and master password must be set up to log in to your new Vault fil" & _
            "e." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click Configure User Account to s" & _
            "et or change your username and password."
        '
        'pnlImportProgress
        '
        Me.pnlImportProgress.Controls.Add(Me.lblImportProgressSuppText)
        Me.pnlImportProgress.Controls.Add(Me.progressImport)
        Me.pnlImportProgress.Location = New System.Drawing.Point(0, 800)
        Me.pnlImportProgress.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlImportProgress.Name = "pnlImportProgress"
        Me.pnlImportProgress.Size = New System.Drawing.Size(440, 100)
        Me.pnlImportProgress.TabIndex = 5
        '
        'lblImportProgressSuppText
        '
        Me.lblImportProgressSuppText.Location = New System.Drawing.Point(0, 0)
        Me.lblImportProgressSuppText.Name = "lblImportProgressSuppText"
        Me.lblImportProgressSuppText.Size = New System.Drawing.Size(437, 30)
        Me.lblImportProgressSuppText.TabIndex = 1
        Me.lblImportProgressSuppText.Text = "This may take a few moments. This window will close when the upgrade is complete." & _
            ""
        '
        'progressImport
        '
        Me.progressImport.Location = New System.Drawing.Point(4, 33)
        Me.progressImport.Name = "progressImport"
        Me.progressImport.Size = New System.Drawing.Size(433, 18)
        Me.progressImport.TabIndex = 0
        '
        'frmUpgradeWizard
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(464, 354)
        Me.Controls.Add(Me.pnlBase)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpgradeWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Upgrade Vault File"
        Me.pnlBase.ResumeLayout(False)
        Me.pnlWelcome.ResumeLayout(False)
        Me.pnlCredentialsVersion2.ResumeLayout(False)
        Me.pnlCredentialsVersion2.PerformLayout()
        Me.pnlCredentialsVersion3.ResumeLayout(False)
        Me.pnlCredentialsVersion3.PerformLayout()
        Me.pnlFileName.ResumeLayout(False)
        Me.pnlFileName.PerformLayout()
        Me.pnlUserAccount.ResumeLayout(False)
        Me.pnlUserAccount.PerformLayout()
        Me.pnlImportProgress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents pnlBase As Zalnezo.TransparentFlowLayoutPanel
    Friend WithEvents pnlWelcome As System.Windows.Forms.Panel
    Friend WithEvents lblWelcomeSuppText As System.Windows.Forms.Label
    Friend WithEvents pnlCredentialsVersion3 As System.Windows.Forms.Panel
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents pnlCredentialsVersion2 As System.Windows.Forms.Panel
    Friend WithEvents lblKey1 As System.Windows.Forms.Label
    Friend WithEvents txtKey3 As System.Windows.Forms.TextBox
    Friend WithEvents txtKey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtKey1 As System.Windows.Forms.TextBox
    Friend WithEvents lblKey3 As System.Windows.Forms.Label
    Friend WithEvents lblKey2 As System.Windows.Forms.Label
    Friend WithEvents pnlFileName As System.Windows.Forms.Panel
    Friend WithEvents btnBrowseFileName As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblFileNameSuppText As System.Windows.Forms.Label
    Friend WithEvents pnlUserAccount As System.Windows.Forms.Panel
    Friend WithEvents lblUserAccountSuppText As System.Windows.Forms.Label
    Friend WithEvents lblUserCodeValue As System.Windows.Forms.Label
    Friend WithEvents lblUserCodeDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblUserPasswordValue As System.Windows.Forms.Label
    Friend WithEvents lblUserPasswordDescriptor As System.Windows.Forms.Label
    Friend WithEvents lblUserNameValue As System.Windows.Forms.Label
    Friend WithEvents lblUserNameDescriptor As System.Windows.Forms.Label
    Friend WithEvents btnNewUser As System.Windows.Forms.Button
    Friend WithEvents rbOverwriteFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreateNewFile As System.Windows.Forms.RadioButton
    Friend WithEvents lblCreateNewFileSuppText As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlImportProgress As System.Windows.Forms.Panel
    Friend WithEvents progressImport As System.Windows.Forms.ProgressBar
    Friend WithEvents lblImportProgressSuppText As System.Windows.Forms.Label
End Class
