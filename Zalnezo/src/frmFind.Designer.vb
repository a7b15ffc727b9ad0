<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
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
        Me.lblQuery = New System.Windows.Forms.Label()
        Me.txtQuery = New System.Windows.Forms.TextBox()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.chkMatchWord = New System.Windows.Forms.CheckBox()
        Me.grpFields = New System.Windows.Forms.GroupBox()
        Me.rbAllFields = New System.Windows.Forms.RadioButton()
        Me.rbDescriptionsOnly = New System.Windows.Forms.RadioButton()
        Me.lblRecordType = New System.Windows.Forms.Label()
        Me.comRecordType = New System.Windows.Forms.ComboBox()
        Me.grpDate = New System.Windows.Forms.GroupBox()
        Me.dateReference = New System.Windows.Forms.DateTimePicker()
        Me.comDateComparison = New System.Windows.Forms.ComboBox()
        Me.comDateType = New System.Windows.Forms.ComboBox()
        Me.grpAdvanced = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.progressSearch = New System.Windows.Forms.ProgressBar()
        Me.lblSearchSuppText = New System.Windows.Forms.Label()
        Me.lblSearchHeader = New System.Windows.Forms.Label()
        Me.grpFields.SuspendLayout()
        Me.grpDate.SuspendLayout()
        Me.grpAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblQuery
        '
        Me.lblQuery.AutoSize = True
        Me.lblQuery.Location = New System.Drawing.Point(15, 45)
        Me.lblQuery.Name = "lblQuery"
        Me.lblQuery.Size = New System.Drawing.Size(115, 13)
        Me.lblQuery.TabIndex = 0
        Me.lblQuery.Text = "&Containing the word(s):"
        '
        'txtQuery
        '
        Me.txtQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuery.Location = New System.Drawing.Point(162, 42)
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(184, 20)
        Me.txtQuery.TabIndex = 1
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Location = New System.Drawing.Point(6, 19)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(82, 17)
        Me.chkMatchCase.TabIndex = 0
        Me.chkMatchCase.Text = "&Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'chkMatchWord
        '
        Me.chkMatchWord.AutoSize = True
        Me.chkMatchWord.Location = New System.Drawing.Point(6, 42)
        Me.chkMatchWord.Name = "chkMatchWord"
        Me.chkMatchWord.Size = New System.Drawing.Size(113, 17)
        Me.chkMatchWord.TabIndex = 1
        Me.chkMatchWord.Text = "Match &whole word"
        Me.chkMatchWord.UseVisualStyleBackColor = True
        '
        'grpFields
        '
        Me.grpFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFields.Controls.Add(Me.rbAllFields)
        Me.grpFields.Controls.Add(Me.rbDescriptionsOnly)
        Me.grpFields.Location = New System.Drawing.Point(12, 77)
        Me.grpFields.Name = "grpFields"
        Me.grpFields.Size = New System.Drawing.Size(334, 70)
        Me.grpFields.TabIndex = 2
        Me.grpFields.TabStop = False
        Me.grpFields.Text = "Look in"
        '
        'rbAllFields
        '
        Me.rbAllFields.AutoSize = True
        Me.rbAllFields.Checked = True
        Me.rbAllFields.Location = New System.Drawing.Point(6, 19)
        Me.rbAllFields.Name = "rbAllFields"
        Me.rbAllFields.Size = New System.Drawing.Size(63, 17)
        Me.rbAllFields.TabIndex = 1
        Me.rbAllFields.TabStop = True
        Me.rbAllFields.Text = "&All fields"
        Me.rbAllFields.UseVisualStyleBackColor = True
        '
        'rbDescriptionsOnly
        '
        Me.rbDescriptionsOnly.AutoSize = True
        Me.rbDescriptionsOnly.Location = New System.Drawing.Point(6, 42)
        Me.rbDescriptionsOnly.Name = "rbDescriptionsOnly"
        Me.rbDescriptionsOnly.Size = New System.Drawing.Size(115, 17)
        Me.rbDescriptionsOnly.TabIndex = 0
        Me.rbDescriptionsOnly.Text = "&Names only (faster)"
        Me.rbDescriptionsOnly.UseVisualStyleBackColor = True
        '
        'lblRecordType
        '
        Me.lblRecordType.AutoSize = True
        Me.lblRecordType.Location = New System.Drawing.Point(15, 18)
        Me.lblRecordType.Name = "lblRecordType"
        Me.lblRecordType.Size = New System.Drawing.Size(49, 13)
        Me.lblRecordType.TabIndex = 10
        Me.lblRecordType.Text = "&Look for:"
        '
        'comRecordType
        '
        Me.comRecordType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comRecordType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comRecordType.FormattingEnabled = True
        Me.comRecordType.Location = New System.Drawing.Point(162, 15)
        Me.comRecordType.Name = "comRecordType"
        Me.comRecordType.Size = New System.Drawing.Size(184, 21)
        Me.comRecordType.TabIndex = 11
        '
        'grpDate
        '
        Me.grpDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDate.Controls.Add(Me.dateReference)
        Me.grpDate.Controls.Add(Me.comDateComparison)
        Me.grpDate.Controls.Add(Me.comDateType)
        Me.grpDate.Location = New System.Drawing.Point(12, 153)
        Me.grpDate.Name = "grpDate"
        Me.grpDate.Size = New System.Drawing.Size(334, 52)
        Me.grpDate.TabIndex = 3
        Me.grpDate.TabStop = False
        Me.grpDate.Text = "&Date"
        '
        'dateReference
        '
        Me.dateReference.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dateReference.Enabled = False
        Me.dateReference.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dateReference.Location = New System.Drawing.Point(221, 19)
        Me.dateReference.Name = "dateReference"
        Me.dateReference.Size = New System.Drawing.Size(107, 20)
        Me.dateReference.TabIndex = 2
        '
        'comDateComparison
        '
        Me.comDateComparison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comDateComparison.FormattingEnabled = True
        Me.comDateComparison.Location = New System.Drawing.Point(133, 19)
        Me.comDateComparison.Name = "comDateComparison"
        Me.comDateComparison.Size = New System.Drawing.Size(82, 21)
        Me.comDateComparison.TabIndex = 1
        '
        'comDateType
        '
        Me.comDateType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comDateType.FormattingEnabled = True
        Me.comDateType.Location = New System.Drawing.Point(6, 19)
        Me.comDateType.Name = "comDateType"
        Me.comDateType.Size = New System.Drawing.Size(121, 21)
        Me.comDateType.TabIndex = 0
        '
        'grpAdvanced
        '
        Me.grpAdvanced.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAdvanced.Controls.Add(Me.chkMatchCase)
        Me.grpAdvanced.Controls.Add(Me.chkMatchWord)
        Me.grpAdvanced.Location = New System.Drawing.Point(12, 211)
        Me.grpAdvanced.Name = "grpAdvanced"
        Me.grpAdvanced.Size = New System.Drawing.Size(334, 67)
        Me.grpAdvanced.TabIndex = 4
        Me.grpAdvanced.TabStop = False
        Me.grpAdvanced.Text = "More options"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(271, 295)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnFind
        '
        Me.btnFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFind.Location = New System.Drawing.Point(190, 295)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(75, 23)
        Me.btnFind.TabIndex = 5
        Me.btnFind.Text = "&Find"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'progressSearch
        '
        Me.progressSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressSearch.Location = New System.Drawing.Point(12, 346)
        Me.progressSearch.Name = "progressSearch"
        Me.progressSearch.Size = New System.Drawing.Size(334, 16)
        Me.progressSearch.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.progressSearch.TabIndex = 8
        Me.progressSearch.Visible = False
        '
        'lblSearchSuppText
        '
        Me.lblSearchSuppText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSearchSuppText.AutoSize = True
        Me.lblSearchSuppText.Location = New System.Drawing.Point(12, 365)
        Me.lblSearchSuppText.Name = "lblSearchSuppText"
        Me.lblSearchSuppText.Size = New System.Drawing.Size(252, 13)
        Me.lblSearchSuppText.TabIndex = 9
        Me.lblSearchSuppText.Text = "This window will close when the search is complete."
        Me.lblSearchSuppText.Visible = False
        '
        'lblSearchHeader
        '
        Me.lblSearchHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSearchHeader.AutoSize = True
        Me.lblSearchHeader.Location = New System.Drawing.Point(12, 330)
        Me.lblSearchHeader.Name = "lblSearchHeader"
        Me.lblSearchHeader.Size = New System.Drawing.Size(64, 13)
        Me.lblSearchHeader.TabIndex = 7
        Me.lblSearchHeader.Text = "Searching..."
        Me.lblSearchHeader.Visible = False
        '
        'frmFind
        '
        Me.AcceptButton = Me.btnFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(358, 395)
        Me.Controls.Add(Me.lblSearchSuppText)
        Me.Controls.Add(Me.progressSearch)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblRecordType)
        Me.Controls.Add(Me.comRecordType)
        Me.Controls.Add(Me.grpAdvanced)
        Me.Controls.Add(Me.grpDate)
        Me.Controls.Add(Me.grpFields)
        Me.Controls.Add(Me.txtQuery)
        Me.Controls.Add(Me.lblQuery)
        Me.Controls.Add(Me.lblSearchHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFind"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced Find"
        Me.grpFields.ResumeLayout(False)
        Me.grpFields.PerformLayout()
        Me.grpDate.ResumeLayout(False)
        Me.grpAdvanced.ResumeLayout(False)
        Me.grpAdvanced.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblQuery As System.Windows.Forms.Label
    Friend WithEvents txtQuery As System.Windows.Forms.TextBox
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkMatchWord As System.Windows.Forms.CheckBox
    Friend WithEvents grpFields As System.Windows.Forms.GroupBox
    Friend WithEvents rbAllFields As System.Windows.Forms.RadioButton
    Friend WithEvents rbDescriptionsOnly As System.Windows.Forms.RadioButton
    Friend WithEvents lblRecordType As System.Windows.Forms.Label
    Friend WithEvents comRecordType As System.Windows.Forms.ComboBox
    Friend WithEvents grpDate As System.Windows.Forms.GroupBox
    Friend WithEvents comDateComparison As System.Windows.Forms.ComboBox
    Friend WithEvents comDateType As System.Windows.Forms.ComboBox
    Friend WithEvents grpAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents dateReference As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents progressSearch As System.Windows.Forms.ProgressBar
    Friend WithEvents lblSearchSuppText As System.Windows.Forms.Label
    Friend WithEvents lblSearchHeader As System.Windows.Forms.Label
End Class
