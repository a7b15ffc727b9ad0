<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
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
        Me.components = New System.ComponentModel.Container
        Me.lblPrinter = New System.Windows.Forms.Label
        Me.comPrinter = New System.Windows.Forms.ComboBox
        Me.comPaperSize = New System.Windows.Forms.ComboBox
        Me.comPaperSource = New System.Windows.Forms.ComboBox
        Me.lblPaperSize = New System.Windows.Forms.Label
        Me.lblPaperSource = New System.Windows.Forms.Label
        Me.rbOrientationLandscape = New System.Windows.Forms.RadioButton
        Me.rbOrientationPortrait = New System.Windows.Forms.RadioButton
        Me.numMarginBottom = New System.Windows.Forms.NumericUpDown
        Me.lblMarginBottom = New System.Windows.Forms.Label
        Me.numMarginTop = New System.Windows.Forms.NumericUpDown
        Me.lblMarginTop = New System.Windows.Forms.Label
        Me.numMarginRight = New System.Windows.Forms.NumericUpDown
        Me.lblMarginRight = New System.Windows.Forms.Label
        Me.numMarginLeft = New System.Windows.Forms.NumericUpDown
        Me.lblMarginLeft = New System.Windows.Forms.Label
        Me.btnPrintSelection = New System.Windows.Forms.Button
        Me.rbPrintSelection = New System.Windows.Forms.RadioButton
        Me.rbPrintAll = New System.Windows.Forms.RadioButton
        Me.chkCollate = New System.Windows.Forms.CheckBox
        Me.numCopies = New System.Windows.Forms.NumericUpDown
        Me.lblCopies = New System.Windows.Forms.Label
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpPrinter = New System.Windows.Forms.GroupBox
        Me.grpPaper = New System.Windows.Forms.GroupBox
        Me.grpOrientation = New System.Windows.Forms.GroupBox
        Me.grpMargins = New System.Windows.Forms.GroupBox
        Me.grpPrintSelection = New System.Windows.Forms.GroupBox
        Me.grpCopies = New System.Windows.Forms.GroupBox
        Me.picCollate = New System.Windows.Forms.PictureBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.numMarginBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMarginRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPrinter.SuspendLayout()
        Me.grpPaper.SuspendLayout()
        Me.grpOrientation.SuspendLayout()
        Me.grpMargins.SuspendLayout()
        Me.grpPrintSelection.SuspendLayout()
        Me.grpCopies.SuspendLayout()
        CType(Me.picCollate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Location = New System.Drawing.Point(6, 22)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(38, 13)
        Me.lblPrinter.TabIndex = 0
        Me.lblPrinter.Text = "&Name:"
        '
        'comPrinter
        '
        Me.comPrinter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comPrinter.FormattingEnabled = True
        Me.comPrinter.Location = New System.Drawing.Point(66, 19)
        Me.comPrinter.MaxDropDownItems = 30
        Me.comPrinter.Name = "comPrinter"
        Me.comPrinter.Size = New System.Drawing.Size(270, 21)
        Me.comPrinter.TabIndex = 1
        '
        'comPaperSize
        '
        Me.comPaperSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comPaperSize.DisplayMember = "PaperName"
        Me.comPaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comPaperSize.FormattingEnabled = True
        Me.comPaperSize.Location = New System.Drawing.Point(66, 19)
        Me.comPaperSize.MaxDropDownItems = 30
        Me.comPaperSize.Name = "comPaperSize"
        Me.comPaperSize.Size = New System.Drawing.Size(270, 21)
        Me.comPaperSize.Sorted = True
        Me.comPaperSize.TabIndex = 1
        '
        'comPaperSource
        '
        Me.comPaperSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comPaperSource.DisplayMember = "SourceName"
        Me.comPaperSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comPaperSource.FormattingEnabled = True
        Me.comPaperSource.Location = New System.Drawing.Point(66, 48)
        Me.comPaperSource.MaxDropDownItems = 30
        Me.comPaperSource.Name = "comPaperSource"
        Me.comPaperSource.Size = New System.Drawing.Size(270, 21)
        Me.comPaperSource.Sorted = True
        Me.comPaperSource.TabIndex = 3
        '
        'lblPaperSize
        '
        Me.lblPaperSize.AutoSize = True
        Me.lblPaperSize.Location = New System.Drawing.Point(6, 22)
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.lblPaperSize.Size = New System.Drawing.Size(30, 13)
        Me.lblPaperSize.TabIndex = 0
        Me.lblPaperSize.Text = "Si&ze:"
        '
        'lblPaperSource
        '
        Me.lblPaperSource.AutoSize = True
        Me.lblPaperSource.Location = New System.Drawing.Point(6, 51)
        Me.lblPaperSource.Name = "lblPaperSource"
        Me.lblPaperSource.Size = New System.Drawing.Size(44, 13)
        Me.lblPaperSource.TabIndex = 2
        Me.lblPaperSource.Text = "&Source:"
        '
        'rbOrientationLandscape
        '
        Me.rbOrientationLandscape.AutoSize = True
        Me.rbOrientationLandscape.Location = New System.Drawing.Point(6, 42)
        Me.rbOrientationLandscape.Name = "rbOrientationLandscape"
        Me.rbOrientationLandscape.Size = New System.Drawing.Size(78, 17)
        Me.rbOrientationLandscape.TabIndex = 1
        Me.rbOrientationLandscape.Text = "&Landscape"
        Me.rbOrientationLandscape.UseVisualStyleBackColor = True
        '
        'rbOrientationPortrait
        '
        Me.rbOrientationPortrait.AutoSize = True
        Me.rbOrientationPortrait.Checked = True
        Me.rbOrientationPortrait.Location = New System.Drawing.Point(6, 19)
        Me.rbOrientationPortrait.Name = "rbOrientationPortrait"
        Me.rbOrientationPortrait.Size = New System.Drawing.Size(58, 17)
        Me.rbOrientationPortrait.TabIndex = 0
        Me.rbOrientationPortrait.TabStop = True
        Me.rbOrientationPortrait.Text = "&Portrait"
        Me.rbOrientationPortrait.UseVisualStyleBackColor = True
        '
        'numMarginBottom
        '
        Me.numMarginBottom.DecimalPlaces = 1
        Me.numMarginBottom.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMarginBottom.Location = New System.Drawing.Point(158, 45)
        Me.numMarginBottom.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.numMarginBottom.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMarginBottom.Name = "numMarginBottom"
        Me.numMarginBottom.Size = New System.Drawing.Size(48, 20)
        Me.numMarginBottom.TabIndex = 7
        Me.numMarginBottom.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblMarginBottom
        '
        Me.lblMarginBottom.AutoSize = True
        Me.lblMarginBottom.Location = New System.Drawing.Point(101, 47)
        Me.lblMarginBottom.Name = "lblMarginBottom"
        Me.lblMarginBottom.Size = New System.Drawing.Size(43, 13)
        Me.lblMarginBottom.TabIndex = 6
        Me.lblMarginBottom.Text = "&Bottom:"
        '
        'numMarginTop
        '
        Me.numMarginTop.DecimalPlaces = 1
        Me.numMarginTop.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMarginTop.Location = New System.Drawing.Point(47, 45)
        Me.numMarginTop.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.numMarginTop.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMarginTop.Name = "numMarginTop"
        Me.numMarginTop.Size = New System.Drawing.Size(48, 20)
        Me.numMarginTop.TabIndex = 5
        Me.numMarginTop.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblMarginTop
        '
        Me.lblMarginTop.AutoSize = True
        Me.lblMarginTop.Location = New System.Drawing.Point(6, 47)
        Me.lblMarginTop.Name = "lblMarginTop"
        Me.lblMarginTop.Size = New System.Drawing.Size(29, 13)
        Me.lblMarginTop.TabIndex = 4
        Me.lblMarginTop.Text = "&Top:"
        '
        'numMarginRight
        '
        Me.numMarginRight.DecimalPlaces = 1
        Me.numMarginRight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMarginRight.Location = New System.Drawing.Point(158, 19)
        Me.numMarginRight.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.numMarginRight.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMarginRight.Name = "numMarginRight"
        Me.numMarginRight.Size = New System.Drawing.Size(48, 20)
        Me.numMarginRight.TabIndex = 3
        Me.numMarginRight.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblMarginRight
        '
        Me.lblMarginRight.AutoSize = True
        Me.lblMarginRight.Location = New System.Drawing.Point(101, 21)
        Me.lblMarginRight.Name = "lblMarginRight"
        Me.lblMarginRight.Size = New System.Drawing.Size(35, 13)
        Me.lblMarginRight.TabIndex = 2
        Me.lblMarginRight.Text = "&Right:"
        '
        'numMarginLeft
        '
        Me.numMarginLeft.DecimalPlaces = 1
        Me.numMarginLeft.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMarginLeft.Location = New System.Drawing.Point(47, 19)
        Me.numMarginLeft.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.numMarginLeft.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMarginLeft.Name = "numMarginLeft"
        Me.numMarginLeft.Size = New System.Drawing.Size(48, 20)
        Me.numMarginLeft.TabIndex = 1
        Me.numMarginLeft.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblMarginLeft
        '
        Me.lblMarginLeft.AutoSize = True
        Me.lblMarginLeft.Location = New System.Drawing.Point(6, 21)
        Me.lblMarginLeft.Name = "lblMarginLeft"
        Me.lblMarginLeft.Size = New System.Drawing.Size(28, 13)
        Me.lblMarginLeft.TabIndex = 0
        Me.lblMarginLeft.Text = "L&eft:"
        '
        'btnPrintSelection
        '
        Me.btnPrintSelection.Enabled = False
        Me.btnPrintSelection.Location = New System.Drawing.Point(83, 39)
        Me.btnPrintSelection.Name = "btnPrintSelection"
        Me.btnPrintSelection.Size = New System.Drawing.Size(25, 23)
        Me.btnPrintSelection.TabIndex = 3
        Me.btnPrintSelection.Text = "..."
        Me.ToolTip.SetToolTip(Me.btnPrintSelection, "Click to change your print selection")
        Me.btnPrintSelection.UseVisualStyleBackColor = True
        '
        'rbPrintSelection
        '
        Me.rbPrintSelection.AutoSize = True
        Me.rbPrintSelection.Location = New System.Drawing.Point(6, 42)
        Me.rbPrintSelection.Name = "rbPrintSelection"
        Me.rbPrintSelection.Size = New System.Drawing.Size(69, 17)
        Me.rbPrintSelection.TabIndex = 2
        Me.rbPrintSelection.Text = "Sele&ction"
        Me.rbPrintSelection.UseVisualStyleBackColor = True
        '
        'rbPrintAll
        '
        Me.rbPrintAll.AutoSize = True
        Me.rbPrintAll.Checked = True
        Me.rbPrintAll.Location = New System.Drawing.Point(6, 19)
        Me.rbPrintAll.Name = "rbPrintAll"
        Me.rbPrintAll.Size = New System.Drawing.Size(63, 17)
        Me.rbPrintAll.TabIndex = 0
        Me.rbPrintAll.TabStop = True
        Me.rbPrintAll.Text = "&All items"
        Me.rbPrintAll.UseVisualStyleBackColor = True
        '
        'chkCollate
        '
        Me.chkCollate.AutoSize = True
        Me.chkCollate.Enabled = False
        Me.chkCollate.Location = New System.Drawing.Point(142, 57)
        Me.chkCollate.Name = "chkCollate"
        Me.chkCollate.Size = New System.Drawing.Size(58, 17)
        Me.chkCollate.TabIndex = 2
        Me.chkCollate.Text = "C&ollate"
        Me.chkCollate.UseVisualStyleBackColor = True
        '
        'numCopies
        '
        Me.numCopies.Location = New System.Drawing.Point(116, 19)
        Me.numCopies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCopies.Name = "numCopies"
        Me.numCopies.Size = New System.Drawing.Size(52, 20)
        Me.numCopies.TabIndex = 1
        Me.numCopies.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblCopies
        '
        Me.lblCopies.AutoSize = True
        Me.lblCopies.Location = New System.Drawing.Point(6, 21)
        Me.lblCopies.Name = "lblCopies"
        Me.lblCopies.Size = New System.Drawing.Size(93, 13)
        Me.lblCopies.TabIndex = 0
        Me.lblCopies.Text = "N&umber of copies:"
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(198, 363)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.TabIndex = 6
        Me.btnPrint.Text = "Pr&int"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(279, 363)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpPrinter
        '
        Me.grpPrinter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPrinter.BackColor = System.Drawing.Color.Transparent
        Me.grpPrinter.Controls.Add(Me.lblPrinter)
        Me.grpPrinter.Controls.Add(Me.comPrinter)
        Me.grpPrinter.Location = New System.Drawing.Point(12, 12)
        Me.grpPrinter.Name = "grpPrinter"
        Me.grpPrinter.Size = New System.Drawing.Size(342, 51)
        Me.grpPrinter.TabIndex = 0
        Me.grpPrinter.TabStop = False
        Me.grpPrinter.Text = "Printer"
        '
        'grpPaper
        '
        Me.grpPaper.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPaper.BackColor = System.Drawing.Color.Transparent
        Me.grpPaper.Controls.Add(Me.comPaperSize)
        Me.grpPaper.Controls.Add(Me.lblPaperSize)
        Me.grpPaper.Controls.Add(Me.comPaperSource)
        Me.grpPaper.Controls.Add(Me.lblPaperSource)
        Me.grpPaper.Location = New System.Drawing.Point(12, 69)
        Me.grpPaper.Name = "grpPaper"
        Me.grpPaper.Size = New System.Drawing.Size(342, 81)
        Me.grpPaper.TabIndex = 1
        Me.grpPaper.TabStop = False
        Me.grpPaper.Text = "Paper"
        '
        'grpOrientation
        '
        Me.grpOrientation.BackColor = System.Drawing.Color.Transparent
        Me.grpOrientation.Controls.Add(Me.rbOrientationLandscape)
        Me.grpOrientation.Controls.Add(Me.rbOrientationPortrait)
        Me.grpOrientation.Location = New System.Drawing.Point(12, 156)
        Me.grpOrientation.Name = "grpOrientation"
        Me.grpOrientation.Size = New System.Drawing.Size(114, 77)
        Me.grpOrientation.TabIndex = 2
        Me.grpOrientation.TabStop = False
        Me.grpOrientation.Text = "Orientation"
        '
        'grpMargins
        '
        Me.grpMargins.BackColor = System.Drawing.Color.Transparent
        Me.grpMargins.Controls.Add(Me.numMarginBottom)
        Me.grpMargins.Controls.Add(Me.lblMarginLeft)
        Me.grpMargins.Controls.Add(Me.lblMarginBottom)
        Me.grpMargins.Controls.Add(Me.numMarginLeft)
        Me.grpMargins.Controls.Add(Me.numMarginTop)
        Me.grpMargins.Controls.Add(Me.lblMarginRight)
        Me.grpMargins.Controls.Add(Me.lblMarginTop)
        Me.grpMargins.Controls.Add(Me.numMarginRight)
        Me.grpMargins.Location = New System.Drawing.Point(141, 156)
        Me.grpMargins.Name = "grpMargins"
        Me.grpMargins.Size = New System.Drawing.Size(213, 77)
        Me.grpMargins.TabIndex = 3
        Me.grpMargins.TabStop = False
        Me.grpMargins.Text = "Margins (units) (Resource)"
        '
        'grpPrintSelection
        '
        Me.grpPrintSelection.BackColor = System.Drawing.Color.Transparent
        Me.grpPrintSelection.Controls.Add(Me.btnPrintSelection)
        Me.grpPrintSelection.Controls.Add(Me.rbPrintAll)
        Me.grpPrintSelection.Controls.Add(Me.rbPrintSelection)
        Me.grpPrintSelection.Location = New System.Drawing.Point(12, 239)
        Me.grpPrintSelection.Name = "grpPrintSelection"
        Me.grpPrintSelection.Size = New System.Drawing.Size(114, 92)
        Me.grpPrintSelection.TabIndex = 4
        Me.grpPrintSelection.TabStop = False
        Me.grpPrintSelection.Text = "Print what"
        '
        'grpCopies
        '
        Me.grpCopies.BackColor = System.Drawing.Color.Transparent
        Me.grpCopies.Controls.Add(Me.picCollate)
        Me.grpCopies.Controls.Add(Me.chkCollate)
        Me.grpCopies.Controls.Add(Me.lblCopies)
        Me.grpCopies.Controls.Add(Me.numCopies)
        Me.grpCopies.Location = New System.Drawing.Point(141, 239)
        Me.grpCopies.Name = "grpCopies"
        Me.grpCopies.Size = New System.Drawing.Size(213, 92)
        Me.grpCopies.TabIndex = 5
        Me.grpCopies.TabStop = False
        Me.grpCopies.Text = "Copies"
        '
        'picCollate
        '
        Me.picCollate.Image = My.Resources.Resources.collate_off_130_42_16M
        Me.picCollate.Location = New System.Drawing.Point(6, 44)
        Me.picCollate.Name = "picCollate"
        Me.picCollate.Size = New System.Drawing.Size(130, 42)
        Me.picCollate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picCollate.TabIndex = 3
        Me.picCollate.TabStop = False
        '
        'frmPrint
        '
        Me.AcceptButton = Me.btnPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(366, 398)
        Me.Controls.Add(Me.grpCopies)
        Me.Controls.Add(Me.grpPrintSelection)
        Me.Controls.Add(Me.grpMargins)
        Me.Controls.Add(Me.grpOrientation)
        Me.Controls.Add(Me.grpPaper)
        Me.Controls.Add(Me.grpPrinter)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrint"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print"
        CType(Me.numMarginBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMarginRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCopies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPrinter.ResumeLayout(False)
        Me.grpPrinter.PerformLayout()
        Me.grpPaper.ResumeLayout(False)
        Me.grpPaper.PerformLayout()
        Me.grpOrientation.ResumeLayout(False)
        Me.grpOrientation.PerformLayout()
        Me.grpMargins.ResumeLayout(False)
        Me.grpMargins.PerformLayout()
        Me.grpPrintSelection.ResumeLayout(False)
        Me.grpPrintSelection.PerformLayout()
        Me.grpCopies.ResumeLayout(False)
        Me.grpCopies.PerformLayout()
        CType(Me.picCollate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents comPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents comPaperSize As System.Windows.Forms.ComboBox
    Friend WithEvents comPaperSource As System.Windows.Forms.ComboBox
    Friend WithEvents lblPaperSize As System.Windows.Forms.Label
    Friend WithEvents lblPaperSource As System.Windows.Forms.Label
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents rbOrientationLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents rbOrientationPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents lblMarginLeft As System.Windows.Forms.Label
    Friend WithEvents numMarginBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMarginBottom As System.Windows.Forms.Label
    Friend WithEvents numMarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMarginTop As System.Windows.Forms.Label
    Friend WithEvents numMarginRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMarginRight As System.Windows.Forms.Label
    Friend WithEvents numMarginLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbPrintAll As System.Windows.Forms.RadioButton
    Friend WithEvents btnPrintSelection As System.Windows.Forms.Button
    Friend WithEvents rbPrintSelection As System.Windows.Forms.RadioButton
    Friend WithEvents chkCollate As System.Windows.Forms.CheckBox
    Friend WithEvents numCopies As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCopies As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpPrinter As System.Windows.Forms.GroupBox
    Friend WithEvents grpPaper As System.Windows.Forms.GroupBox
    Friend WithEvents grpOrientation As System.Windows.Forms.GroupBox
    Friend WithEvents grpMargins As System.Windows.Forms.GroupBox
    Friend WithEvents grpPrintSelection As System.Windows.Forms.GroupBox
    Friend WithEvents grpCopies As System.Windows.Forms.GroupBox
    Friend WithEvents picCollate As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
