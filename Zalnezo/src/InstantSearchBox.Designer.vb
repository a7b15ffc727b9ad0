<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstantSearchBox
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
        Me.components = New System.ComponentModel.Container
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSearchTerm = New Zalnezo.PromptTextBox
        Me.btnSearch = New Zalnezo.InstantSearchButton
        Me.btnDropDown = New Zalnezo.InstantSearchDropDownButton
        Me.InstantSearchOptionsContextMenu = New Zalnezo.ContextMenuStripEx
        Me.itmAdvancedFind = New Zalnezo.ToolStripMenuItemEx
        Me.InstantSearchOptionsContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSearchTerm
        '
        Me.txtSearchTerm.AllowPromptWhileFocused = True
        Me.txtSearchTerm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSearchTerm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic)
        Me.txtSearchTerm.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtSearchTerm.Location = New System.Drawing.Point(3, 4)
        Me.txtSearchTerm.Margin = New System.Windows.Forms.Padding(3, 1, 0, 1)
        Me.txtSearchTerm.Name = "txtSearchTerm"
        Me.txtSearchTerm.PromptFontStyle = System.Drawing.FontStyle.Italic
        Me.txtSearchTerm.PromptText = "Search"
        Me.txtSearchTerm.ShowPrompt = True
        Me.txtSearchTerm.Size = New System.Drawing.Size(101, 13)
        Me.txtSearchTerm.TabIndex = 0
        Me.txtSearchTerm.Text = "Search"
        Me.ToolTip.SetToolTip(Me.txtSearchTerm, "Type words to search for")
        '
        'btnSearch
        '
        Me.btnSearch.Active = False
        Me.btnSearch.BorderStyle = Zalnezo.InstantSearchButton.BorderStyles.VerticalOnly
        Me.btnSearch.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSearch.Image = Global.Zalnezo.My.Resources.Resources.isearch_go_16_16_16M
        Me.btnSearch.Location = New System.Drawing.Point(105, 0)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(20, 20)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnDropDown
        '
        Me.btnDropDown.BorderStyle = Zalnezo.InstantSearchButton.BorderStyles.None
        Me.btnDropDown.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDropDown.Location = New System.Drawing.Point(125, 0)
        Me.btnDropDown.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.btnDropDown.Name = "btnDropDown"
        Me.btnDropDown.Size = New System.Drawing.Size(15, 20)
        Me.btnDropDown.TabIndex = 2
        Me.btnDropDown.Text = "Instant Search Options"
        Me.btnDropDown.UseVisualStyleBackColor = True
        '
        'InstantSearchOptionsContextMenu
        '
        Me.InstantSearchOptionsContextMenu.AlwaysShowKeyboardCues = False
        Me.InstantSearchOptionsContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.itmAdvancedFind})
        Me.InstantSearchOptionsContextMenu.Name = "InstantSearchOptionsContextMenu"
        Me.InstantSearchOptionsContextMenu.Size = New System.Drawing.Size(163, 26)
        '
        'itmAdvancedFind
        '
        Me.itmAdvancedFind.Image = Global.Zalnezo.My.Resources.Resources.find_16_16_16M
        Me.itmAdvancedFind.Name = "itmAdvancedFind"
        Me.itmAdvancedFind.Size = New System.Drawing.Size(162, 22)
        Me.itmAdvancedFind.Text = "Advanced &Find..."
        '
        'InstantSearchBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.txtSearchTerm)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnDropDown)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "InstantSearchBox"
        Me.Size = New System.Drawing.Size(140, 20)
        Me.InstantSearchOptionsContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents btnSearch As InstantSearchButton
    Friend WithEvents InstantSearchOptionsContextMenu As ContextMenuStripEx
    Friend WithEvents itmAdvancedFind As ToolStripMenuItemEx
    Private WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnDropDown As Zalnezo.InstantSearchDropDownButton
    Friend WithEvents txtSearchTerm As PromptTextBox

End Class
