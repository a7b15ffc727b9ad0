<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPassword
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPassword))
		Me.lblInstruction = New System.Windows.Forms.Label()
		Me.comUser = New System.Windows.Forms.ComboBox()
		Me.lblUser = New System.Windows.Forms.Label()
		Me.lblPassword = New System.Windows.Forms.Label()
		Me.txtPassword = New System.Windows.Forms.TextBox()
		Me.lblCode = New System.Windows.Forms.Label()
		Me.txtCode = New System.Windows.Forms.TextBox()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.pnlCode = New System.Windows.Forms.Panel()
		Me.pnlUser = New System.Windows.Forms.Panel()
		Me.pnlCode.SuspendLayout()
		Me.pnlUser.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblInstruction
		'
		Me.lblInstruction.BackColor = System.Drawing.Color.Transparent
		resources.ApplyResources(Me.lblInstruction, "lblInstruction")
		Me.lblInstruction.Name = "lblInstruction"
		'
		'comUser
		'
		Me.comUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comUser.FormattingEnabled = True
		resources.ApplyResources(Me.comUser, "comUser")
		Me.comUser.Name = "comUser"
		'
		'lblUser
		'
		resources.ApplyResources(Me.lblUser, "lblUser")
		Me.lblUser.BackColor = System.Drawing.Color.Transparent
		Me.lblUser.Name = "lblUser"
		'
		'lblPassword
		'
		resources.ApplyResources(Me.lblPassword, "lblPassword")
		Me.lblPassword.BackColor = System.Drawing.Color.Transparent
		Me.lblPassword.Name = "lblPassword"
		'
		'txtPassword
		'
		resources.ApplyResources(Me.txtPassword, "txtPassword")
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.UseSystemPasswordChar = True
		'
		'lblCode
		'
		resources.ApplyResources(Me.lblCode, "lblCode")
		Me.lblCode.BackColor = System.Drawing.Color.Transparent
		Me.lblCode.Name = "lblCode"
		'
		'txtCode
		'
		resources.ApplyResources(Me.txtCode, "txtCode")
		Me.txtCode.Name = "txtCode"
		Me.txtCode.UseSystemPasswordChar = True
		'
		'btnOK
		'
		resources.ApplyResources(Me.btnOK, "btnOK")
		Me.btnOK.Name = "btnOK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.btnCancel, "btnCancel")
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'pnlCode
		'
		Me.pnlCode.BackColor = System.Drawing.Color.Transparent
		Me.pnlCode.Controls.Add(Me.txtCode)
		Me.pnlCode.Controls.Add(Me.lblCode)
		resources.ApplyResources(Me.pnlCode, "pnlCode")
		Me.pnlCode.Name = "pnlCode"
		'
		'pnlUser
		'
		Me.pnlUser.BackColor = System.Drawing.Color.Transparent
		Me.pnlUser.Controls.Add(Me.comUser)
		Me.pnlUser.Controls.Add(Me.lblUser)
		resources.ApplyResources(Me.pnlUser, "pnlUser")
		Me.pnlUser.Name = "pnlUser"
		'
		'frmPassword
		'
		Me.AcceptButton = Me.btnOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.Controls.Add(Me.pnlUser)
		Me.Controls.Add(Me.pnlCode)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.txtPassword)
		Me.Controls.Add(Me.lblPassword)
		Me.Controls.Add(Me.lblInstruction)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPassword"
		Me.TopMost = True
		Me.pnlCode.ResumeLayout(False)
		Me.pnlCode.PerformLayout()
		Me.pnlUser.ResumeLayout(False)
		Me.pnlUser.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lblInstruction As System.Windows.Forms.Label
	Friend WithEvents comUser As System.Windows.Forms.ComboBox
	Friend WithEvents lblUser As System.Windows.Forms.Label
	Friend WithEvents lblPassword As System.Windows.Forms.Label
	Friend WithEvents txtPassword As System.Windows.Forms.TextBox
	Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents pnlCode As System.Windows.Forms.Panel
	Friend WithEvents pnlUser As System.Windows.Forms.Panel
End Class
