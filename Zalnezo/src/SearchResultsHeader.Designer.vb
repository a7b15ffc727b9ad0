<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchResultsHeader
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
        Me.lblText = New System.Windows.Forms.Label
        Me.btnCancelSearch = New Zalnezo.ButtonLightweight
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblText.AutoEllipsis = True
        Me.lblText.BackColor = System.Drawing.Color.Transparent
        Me.lblText.Location = New System.Drawing.Point(3, 0)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(172, 22)
        Me.lblText.TabIndex = 0
        Me.lblText.Text = "Search Results"
        Me.lblText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancelSearch
        '
        Me.btnCancelSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelSearch.BackColor = System.Drawing.Color.Transparent
        Me.btnCancelSearch.Image = My.Resources.Resources.toolband_close_inactive_16_16_16M
        Me.btnCancelSearch.Location = New System.Drawing.Point(181, 2)
        Me.btnCancelSearch.Margin = New System.Windows.Forms.Padding(3, 3, 2, 3)
        Me.btnCancelSearch.Name = "btnCancelSearch"
        Me.btnCancelSearch.PaintImage = True
        Me.btnCancelSearch.Size = New System.Drawing.Size(18, 18)
        Me.btnCancelSearch.TabIndex = 1
        Me.btnCancelSearch.Text = "Clear Search"
        Me.ToolTip.SetToolTip(Me.btnCancelSearch, "Clear search")
        Me.btnCancelSearch.UseVisualStyleBackColor = False
        '
        'SearchResultsHeader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.btnCancelSearch)
        Me.Controls.Add(Me.lblText)
        Me.Name = "SearchResultsHeader"
        Me.Size = New System.Drawing.Size(201, 22)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lblText As System.Windows.Forms.Label
    Private WithEvents btnCancelSearch As Zalnezo.ButtonLightweight
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
