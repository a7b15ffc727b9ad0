<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoCompleteFieldSelect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoCompleteFieldSelect))
        Me.lblMainInstruction = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlTelephone = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblHeaderTelephone = New System.Windows.Forms.Label()
        Me.rbTelephoneNone = New System.Windows.Forms.RadioButton()
        Me.rbTelephoneHome = New System.Windows.Forms.RadioButton()
        Me.rbTelephoneWork = New System.Windows.Forms.RadioButton()
        Me.rbTelephoneMobile = New System.Windows.Forms.RadioButton()
        Me.rbTelephoneFax = New System.Windows.Forms.RadioButton()
        Me.rbTelephonePager = New System.Windows.Forms.RadioButton()
        Me.chkPersistSelectionTelephone = New System.Windows.Forms.CheckBox()
        Me.pnlEmail = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblHeaderEmail = New System.Windows.Forms.Label()
        Me.rbEmailNone = New System.Windows.Forms.RadioButton()
        Me.rbEmail1 = New System.Windows.Forms.RadioButton()
        Me.rbEmail2 = New System.Windows.Forms.RadioButton()
        Me.rbEmail3 = New System.Windows.Forms.RadioButton()
        Me.chkPersistSelectionEmail = New System.Windows.Forms.CheckBox()
        Me.pnlAddress = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblHeaderAddress = New System.Windows.Forms.Label()
        Me.rbAddressNone = New System.Windows.Forms.RadioButton()
        Me.rbAddressMailing = New System.Windows.Forms.RadioButton()
        Me.rbAddressBilling = New System.Windows.Forms.RadioButton()
        Me.chkPersistSelectionAddress = New System.Windows.Forms.CheckBox()
        Me.pnlCreditCard = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblHeaderCreditCard = New System.Windows.Forms.Label()
        Me.rbCreditCardNone = New System.Windows.Forms.RadioButton()
        Me.rbCreditCard1 = New System.Windows.Forms.RadioButton()
        Me.rbCreditCard2 = New System.Windows.Forms.RadioButton()
        Me.rbCreditCard3 = New System.Windows.Forms.RadioButton()
        Me.chkPersistSelectionCreditCard = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        Me.pnlTelephone.SuspendLayout()
        Me.pnlEmail.SuspendLayout()
        Me.pnlAddress.SuspendLayout()
        Me.pnlCreditCard.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMainInstruction
        '
        Me.lblMainInstruction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMainInstruction.BackColor = System.Drawing.Color.Transparent
        Me.lblMainInstruction.Location = New System.Drawing.Point(12, 18)
        Me.lblMainInstruction.Name = "lblMainInstruction"
        Me.lblMainInstruction.Size = New System.Drawing.Size(475, 39)
        Me.lblMainInstruction.TabIndex = 0
        Me.lblMainInstruction.Text = "Choose the values you want to be filled for the following fields:"
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlMain.AutoScroll = True
        Me.pnlMain.BackColor = System.Drawing.SystemColors.Window
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.pnlTelephone)
        Me.pnlMain.Controls.Add(Me.pnlEmail)
        Me.pnlMain.Controls.Add(Me.pnlAddress)
        Me.pnlMain.Controls.Add(Me.pnlCreditCard)
        Me.pnlMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlMain.Location = New System.Drawing.Point(12, 60)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(475, 365)
        Me.pnlMain.TabIndex = 1
        Me.pnlMain.WrapContents = False
        '
        'pnlTelephone
        '
        Me.pnlTelephone.AutoSize = True
        Me.pnlTelephone.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlTelephone.Controls.Add(Me.lblHeaderTelephone)
        Me.pnlTelephone.Controls.Add(Me.rbTelephoneNone)
        Me.pnlTelephone.Controls.Add(Me.rbTelephoneHome)
        Me.pnlTelephone.Controls.Add(Me.rbTelephoneWork)
        Me.pnlTelephone.Controls.Add(Me.rbTelephoneMobile)
        Me.pnlTelephone.Controls.Add(Me.rbTelephoneFax)
        Me.pnlTelephone.Controls.Add(Me.rbTelephonePager)
        Me.pnlTelephone.Controls.Add(Me.chkPersistSelectionTelephone)
        Me.pnlTelephone.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTelephone.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlTelephone.Location = New System.Drawing.Point(3, 3)
        Me.pnlTelephone.Name = "pnlTelephone"
        Me.pnlTelephone.Size = New System.Drawing.Size(144, 174)
        Me.pnlTelephone.TabIndex = 0
        Me.pnlTelephone.Visible = False
        Me.pnlTelephone.WrapContents = False
        '
        'lblHeaderTelephone
        '
        Me.lblHeaderTelephone.AutoSize = True
        Me.lblHeaderTelephone.Location = New System.Drawing.Point(3, 0)
        Me.lblHeaderTelephone.Name = "lblHeaderTelephone"
        Me.lblHeaderTelephone.Size = New System.Drawing.Size(98, 13)
        Me.lblHeaderTelephone.TabIndex = 0
        Me.lblHeaderTelephone.Text = "&Telephone Number"
        '
        'rbTelephoneNone
        '
        Me.rbTelephoneNone.AutoSize = True
        Me.rbTelephoneNone.Checked = True
        Me.rbTelephoneNone.Location = New System.Drawing.Point(3, 16)
        Me.rbTelephoneNone.Name = "rbTelephoneNone"
        Me.rbTelephoneNone.Size = New System.Drawing.Size(51, 17)
        Me.rbTelephoneNone.TabIndex = 1
        Me.rbTelephoneNone.TabStop = True
        Me.rbTelephoneNone.Text = "None"
        Me.rbTelephoneNone.UseVisualStyleBackColor = True
        '
        'rbTelephoneHome
        '
        Me.rbTelephoneHome.AutoSize = True
        Me.rbTelephoneHome.Location = New System.Drawing.Point(3, 39)
        Me.rbTelephoneHome.Name = "rbTelephoneHome"
        Me.rbTelephoneHome.Size = New System.Drawing.Size(53, 17)
        Me.rbTelephoneHome.TabIndex = 2
        Me.rbTelephoneHome.Text = "Home" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbTelephoneHome.UseVisualStyleBackColor = True
        Me.rbTelephoneHome.Visible = False
        '
        'rbTelephoneWork
        '
        Me.rbTelephoneWork.AutoSize = True
        Me.rbTelephoneWork.Location = New System.Drawing.Point(3, 62)
        Me.rbTelephoneWork.Name = "rbTelephoneWork"
        Me.rbTelephoneWork.Size = New System.Drawing.Size(51, 17)
        Me.rbTelephoneWork.TabIndex = 3
        Me.rbTelephoneWork.Text = "Work" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbTelephoneWork.UseVisualStyleBackColor = True
        Me.rbTelephoneWork.Visible = False
        '
        'rbTelephoneMobile
        '
        Me.rbTelephoneMobile.AutoSize = True
        Me.rbTelephoneMobile.Location = New System.Drawing.Point(3, 85)
        Me.rbTelephoneMobile.Name = "rbTelephoneMobile"
        Me.rbTelephoneMobile.Size = New System.Drawing.Size(56, 17)
        Me.rbTelephoneMobile.TabIndex = 4
        Me.rbTelephoneMobile.Text = "Mobile" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbTelephoneMobile.UseVisualStyleBackColor = True
        Me.rbTelephoneMobile.Visible = False
        '
        'rbTelephoneFax
        '
        Me.rbTelephoneFax.AutoSize = True
        Me.rbTelephoneFax.Location = New System.Drawing.Point(3, 108)
        Me.rbTelephoneFax.Name = "rbTelephoneFax"
        Me.rbTelephoneFax.Size = New System.Drawing.Size(42, 17)
        Me.rbTelephoneFax.TabIndex = 5
        Me.rbTelephoneFax.Text = "Fax" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbTelephoneFax.UseVisualStyleBackColor = True
        Me.rbTelephoneFax.Visible = False
        '
        'rbTelephonePager
        '
        Me.rbTelephonePager.AutoSize = True
        Me.rbTelephonePager.Location = New System.Drawing.Point(3, 131)
        Me.rbTelephonePager.Name = "rbTelephonePager"
        Me.rbTelephonePager.Size = New System.Drawing.Size(53, 17)
        Me.rbTelephonePager.TabIndex = 6
        Me.rbTelephonePager.Text = "Pager" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbTelephonePager.UseVisualStyleBackColor = True
        Me.rbTelephonePager.Visible = False
        '
        'chkPersistSelectionTelephone
        '
        Me.chkPersistSelectionTelephone.AutoSize = True
        Me.chkPersistSelectionTelephone.Location = New System.Drawing.Point(3, 154)
        Me.chkPersistSelectionTelephone.Name = "chkPersistSelectionTelephone"
        Me.chkPersistSelectionTelephone.Size = New System.Drawing.Size(138, 17)
        Me.chkPersistSelectionTelephone.TabIndex = 7
        Me.chkPersistSelectionTelephone.Text = "Remember my selection"
        Me.chkPersistSelectionTelephone.UseVisualStyleBackColor = True
        '
        'pnlEmail
        '
        Me.pnlEmail.AutoSize = True
        Me.pnlEmail.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlEmail.Controls.Add(Me.lblHeaderEmail)
        Me.pnlEmail.Controls.Add(Me.rbEmailNone)
        Me.pnlEmail.Controls.Add(Me.rbEmail1)
        Me.pnlEmail.Controls.Add(Me.rbEmail2)
        Me.pnlEmail.Controls.Add(Me.rbEmail3)
        Me.pnlEmail.Controls.Add(Me.chkPersistSelectionEmail)
        Me.pnlEmail.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEmail.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlEmail.Location = New System.Drawing.Point(3, 183)
        Me.pnlEmail.Name = "pnlEmail"
        Me.pnlEmail.Size = New System.Drawing.Size(144, 128)
        Me.pnlEmail.TabIndex = 1
        Me.pnlEmail.Visible = False
        Me.pnlEmail.WrapContents = False
        '
        'lblHeaderEmail
        '
        Me.lblHeaderEmail.AutoSize = True
        Me.lblHeaderEmail.Location = New System.Drawing.Point(3, 0)
        Me.lblHeaderEmail.Name = "lblHeaderEmail"
        Me.lblHeaderEmail.Size = New System.Drawing.Size(73, 13)
        Me.lblHeaderEmail.TabIndex = 0
        Me.lblHeaderEmail.Text = "&Email Address"
        '
        'rbEmailNone
        '
        Me.rbEmailNone.AutoSize = True
        Me.rbEmailNone.Checked = True
        Me.rbEmailNone.Location = New System.Drawing.Point(3, 16)
        Me.rbEmailNone.Name = "rbEmailNone"
        Me.rbEmailNone.Size = New System.Drawing.Size(51, 17)
        Me.rbEmailNone.TabIndex = 1
        Me.rbEmailNone.TabStop = True
        Me.rbEmailNone.Text = "None"
        Me.rbEmailNone.UseVisualStyleBackColor = True
        '
        'rbEmail1
        '
        Me.rbEmail1.AutoSize = True
        Me.rbEmail1.Location = New System.Drawing.Point(3, 39)
        Me.rbEmail1.Name = "rbEmail1"
        Me.rbEmail1.Size = New System.Drawing.Size(59, 17)
        Me.rbEmail1.TabIndex = 2
        Me.rbEmail1.Text = "Email 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbEmail1.UseVisualStyleBackColor = True
        Me.rbEmail1.Visible = False
        '
        'rbEmail2
        '
        Me.rbEmail2.AutoSize = True
        Me.rbEmail2.Location = New System.Drawing.Point(3, 62)
        Me.rbEmail2.Name = "rbEmail2"
        Me.rbEmail2.Size = New System.Drawing.Size(59, 17)
        Me.rbEmail2.TabIndex = 3
        Me.rbEmail2.Text = "Email 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbEmail2.UseVisualStyleBackColor = True
        Me.rbEmail2.Visible = False
        '
        'rbEmail3
        '
        Me.rbEmail3.AutoSize = True
        Me.rbEmail3.Location = New System.Drawing.Point(3, 85)
        Me.rbEmail3.Name = "rbEmail3"
        Me.rbEmail3.Size = New System.Drawing.Size(59, 17)
        Me.rbEmail3.TabIndex = 4
        Me.rbEmail3.Text = "Email 3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbEmail3.UseVisualStyleBackColor = True
        Me.rbEmail3.Visible = False
        '
        'chkPersistSelectionEmail
        '
        Me.chkPersistSelectionEmail.AutoSize = True
        Me.chkPersistSelectionEmail.Location = New System.Drawing.Point(3, 108)
        Me.chkPersistSelectionEmail.Name = "chkPersistSelectionEmail"
        Me.chkPersistSelectionEmail.Size = New System.Drawing.Size(138, 17)
        Me.chkPersistSelectionEmail.TabIndex = 5
        Me.chkPersistSelectionEmail.Text = "Remember my selection"
        Me.chkPersistSelectionEmail.UseVisualStyleBackColor = True
        '
        'pnlAddress
        '
        Me.pnlAddress.AutoSize = True
        Me.pnlAddress.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlAddress.Controls.Add(Me.lblHeaderAddress)
        Me.pnlAddress.Controls.Add(Me.rbAddressNone)
        Me.pnlAddress.Controls.Add(Me.rbAddressMailing)
        Me.pnlAddress.Controls.Add(Me.rbAddressBilling)
        Me.pnlAddress.Controls.Add(Me.chkPersistSelectionAddress)
        Me.pnlAddress.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAddress.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlAddress.Location = New System.Drawing.Point(3, 317)
        Me.pnlAddress.Name = "pnlAddress"
        Me.pnlAddress.Size = New System.Drawing.Size(144, 105)
        Me.pnlAddress.TabIndex = 2
        Me.pnlAddress.Visible = False
        Me.pnlAddress.WrapContents = False
        '
        'lblHeaderAddress
        '
        Me.lblHeaderAddress.AutoSize = True
        Me.lblHeaderAddress.Location = New System.Drawing.Point(3, 0)
        Me.lblHeaderAddress.Name = "lblHeaderAddress"
        Me.lblHeaderAddress.Size = New System.Drawing.Size(45, 13)
        Me.lblHeaderAddress.TabIndex = 0
        Me.lblHeaderAddress.Text = "&Address"
        '
        'rbAddressNone
        '
        Me.rbAddressNone.AutoSize = True
        Me.rbAddressNone.Checked = True
        Me.rbAddressNone.Location = New System.Drawing.Point(3, 16)
        Me.rbAddressNone.Name = "rbAddressNone"
        Me.rbAddressNone.Size = New System.Drawing.Size(51, 17)
        Me.rbAddressNone.TabIndex = 1
        Me.rbAddressNone.TabStop = True
        Me.rbAddressNone.Text = "None"
        Me.rbAddressNone.UseVisualStyleBackColor = True
        '
        'rbAddressMailing
        '
        Me.rbAddressMailing.AutoSize = True
        Me.rbAddressMailing.Location = New System.Drawing.Point(3, 39)
        Me.rbAddressMailing.Name = "rbAddressMailing"
        Me.rbAddressMailing.Size = New System.Drawing.Size(99, 17)
        Me.rbAddressMailing.TabIndex = 2
        Me.rbAddressMailing.Text = "Mailing Address" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbAddressMailing.UseVisualStyleBackColor = True
        Me.rbAddressMailing.Visible = False
        '
        'rbAddressBilling
        '
        Me.rbAddressBilling.AutoSize = True
        Me.rbAddressBilling.Location = New System.Drawing.Point(3, 62)
        Me.rbAddressBilling.Name = "rbAddressBilling"
        Me.rbAddressBilling.Size = New System.Drawing.Size(93, 17)
        Me.rbAddressBilling.TabIndex = 3
        Me.rbAddressBilling.Text = "Billing Address" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbAddressBilling.UseVisualStyleBackColor = True
        Me.rbAddressBilling.Visible = False
        '
        'chkPersistSelectionAddress
        '
        Me.chkPersistSelectionAddress.AutoSize = True
        Me.chkPersistSelectionAddress.Location = New System.Drawing.Point(3, 85)
        Me.chkPersistSelectionAddress.Name = "chkPersistSelectionAddress"
        Me.chkPersistSelectionAddress.Size = New System.Drawing.Size(138, 17)
        Me.chkPersistSelectionAddress.TabIndex = 4
        Me.chkPersistSelectionAddress.Text = "Remember my selection"
        Me.chkPersistSelectionAddress.UseVisualStyleBackColor = True
        '
        'pnlCreditCard
        '
        Me.pnlCreditCard.AutoSize = True
        Me.pnlCreditCard.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlCreditCard.Controls.Add(Me.lblHeaderCreditCard)
        Me.pnlCreditCard.Controls.Add(Me.rbCreditCardNone)
        Me.pnlCreditCard.Controls.Add(Me.rbCreditCard1)
        Me.pnlCreditCard.Controls.Add(Me.rbCreditCard2)
        Me.pnlCreditCard.Controls.Add(Me.rbCreditCard3)
        Me.pnlCreditCard.Controls.Add(Me.chkPersistSelectionCreditCard)
        Me.pnlCreditCard.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCreditCard.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlCreditCard.Location = New System.Drawing.Point(3, 428)
        Me.pnlCreditCard.Name = "pnlCreditCard"
        Me.pnlCreditCard.Size = New System.Drawing.Size(144, 128)
        Me.pnlCreditCard.TabIndex = 3
        Me.pnlCreditCard.Visible = False
        Me.pnlCreditCard.WrapContents = False
        '
        'lblHeaderCreditCard
        '
        Me.lblHeaderCreditCard.AutoSize = True
        Me.lblHeaderCreditCard.Location = New System.Drawing.Point(3, 0)
        Me.lblHeaderCreditCard.Name = "lblHeaderCreditCard"
        Me.lblHeaderCreditCard.Size = New System.Drawing.Size(59, 13)
        Me.lblHeaderCreditCard.TabIndex = 0
        Me.lblHeaderCreditCard.Text = "&Credit Card"
        '
        'rbCreditCardNone
        '
        Me.rbCreditCardNone.AutoSize = True
        Me.rbCreditCardNone.Checked = True
        Me.rbCreditCardNone.Location = New System.Drawing.Point(3, 16)
        Me.rbCreditCardNone.Name = "rbCreditCardNone"
        Me.rbCreditCardNone.Size = New System.Drawing.Size(51, 17)
        Me.rbCreditCardNone.TabIndex = 1
        Me.rbCreditCardNone.TabStop = True
        Me.rbCreditCardNone.Text = "None"
        Me.rbCreditCardNone.UseVisualStyleBackColor = True
        '
        'rbCreditCard1
        '
        Me.rbCreditCard1.AutoSize = True
        Me.rbCreditCard1.Location = New System.Drawing.Point(3, 39)
        Me.rbCreditCard1.Name = "rbCreditCard1"
        Me.rbCreditCard1.Size = New System.Drawing.Size(86, 17)
        Me.rbCreditCard1.TabIndex = 2
        Me.rbCreditCard1.Text = "Credit Card 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbCreditCard1.UseVisualStyleBackColor = True
        Me.rbCreditCard1.Visible = False
        '
        'rbCreditCard2
        '
        Me.rbCreditCard2.AutoSize = True
        Me.rbCreditCard2.Location = New System.Drawing.Point(3, 62)
        Me.rbCreditCard2.Name = "rbCreditCard2"
        Me.rbCreditCard2.Size = New System.Drawing.Size(86, 17)
        Me.rbCreditCard2.TabIndex = 3
        Me.rbCreditCard2.Text = "Credit Card 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbCreditCard2.UseVisualStyleBackColor = True
        Me.rbCreditCard2.Visible = False
        '
        'rbCreditCard3
        '
        Me.rbCreditCard3.AutoSize = True
        Me.rbCreditCard3.Location = New System.Drawing.Point(3, 85)
        Me.rbCreditCard3.Name = "rbCreditCard3"
        Me.rbCreditCard3.Size = New System.Drawing.Size(86, 17)
        Me.rbCreditCard3.TabIndex = 4
        Me.rbCreditCard3.Text = "Credit Card 3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbCreditCard3.UseVisualStyleBackColor = True
        Me.rbCreditCard3.Visible = False
        '
        'chkPersistSelectionCreditCard
        '
        Me.chkPersistSelectionCreditCard.AutoSize = True
        Me.chkPersistSelectionCreditCard.Location = New System.Drawing.Point(3, 108)
        Me.chkPersistSelectionCreditCard.Name = "chkPersistSelectionCreditCard"
        Me.chkPersistSelectionCreditCard.Size = New System.Drawing.Size(138, 17)
        Me.chkPersistSelectionCreditCard.TabIndex = 5
        Me.chkPersistSelectionCreditCard.Text = "Remember my selection"
        Me.chkPersistSelectionCreditCard.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(321, 454)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(407, 454)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAutoCompleteFieldSelect
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(499, 489)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.lblMainInstruction)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 300)
        Me.Name = "frmAutoCompleteFieldSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AutoComplete Identity"
        Me.TopMost = True
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlTelephone.ResumeLayout(False)
        Me.pnlTelephone.PerformLayout()
        Me.pnlEmail.ResumeLayout(False)
        Me.pnlEmail.PerformLayout()
        Me.pnlAddress.ResumeLayout(False)
        Me.pnlAddress.PerformLayout()
        Me.pnlCreditCard.ResumeLayout(False)
        Me.pnlCreditCard.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMainInstruction As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbTelephoneWork As System.Windows.Forms.RadioButton
    Friend WithEvents rbTelephoneHome As System.Windows.Forms.RadioButton
    Friend WithEvents chkPersistSelectionTelephone As System.Windows.Forms.CheckBox
    Friend WithEvents rbTelephonePager As System.Windows.Forms.RadioButton
    Friend WithEvents rbTelephoneFax As System.Windows.Forms.RadioButton
    Friend WithEvents rbTelephoneMobile As System.Windows.Forms.RadioButton
    Friend WithEvents pnlTelephone As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblHeaderTelephone As System.Windows.Forms.Label
    Friend WithEvents pnlEmail As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblHeaderEmail As System.Windows.Forms.Label
    Friend WithEvents rbEmail1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbEmail2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbEmail3 As System.Windows.Forms.RadioButton
    Friend WithEvents chkPersistSelectionEmail As System.Windows.Forms.CheckBox
    Friend WithEvents pnlAddress As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblHeaderAddress As System.Windows.Forms.Label
    Friend WithEvents rbAddressMailing As System.Windows.Forms.RadioButton
    Friend WithEvents rbAddressBilling As System.Windows.Forms.RadioButton
    Friend WithEvents chkPersistSelectionAddress As System.Windows.Forms.CheckBox
    Friend WithEvents pnlCreditCard As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblHeaderCreditCard As System.Windows.Forms.Label
    Friend WithEvents rbCreditCard1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreditCard2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreditCard3 As System.Windows.Forms.RadioButton
    Friend WithEvents chkPersistSelectionCreditCard As System.Windows.Forms.CheckBox
    Friend WithEvents rbTelephoneNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbEmailNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbAddressNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreditCardNone As System.Windows.Forms.RadioButton
End Class
