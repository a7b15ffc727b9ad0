<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HotKeyCompositeControl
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
        Me.chkControl = New System.Windows.Forms.CheckBox
        Me.chkShift = New System.Windows.Forms.CheckBox
        Me.chkAlt = New System.Windows.Forms.CheckBox
        Me.lblControl = New System.Windows.Forms.Label
        Me.lblAlt = New System.Windows.Forms.Label
        Me.lblShift = New System.Windows.Forms.Label
        Me.comKey = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'chkControl
        '
        Me.chkControl.Location = New System.Drawing.Point(4, 16)
        Me.chkControl.Name = "chkControl"
        Me.chkControl.Size = New System.Drawing.Size(32, 17)
        Me.chkControl.TabIndex = 1
        Me.chkControl.Text = "+"
        Me.chkControl.UseVisualStyleBackColor = True
        '
        'chkShift
        '
        Me.chkShift.Location = New System.Drawing.Point(42, 16)
        Me.chkShift.Name = "chkShift"
        Me.chkShift.Size = New System.Drawing.Size(32, 17)
        Me.chkShift.TabIndex = 3
        Me.chkShift.Text = "+"
        Me.chkShift.UseVisualStyleBackColor = True
        '
        'chkAlt
        '
        Me.chkAlt.Location = New System.Drawing.Point(80, 16)
        Me.chkAlt.Name = "chkAlt"
        Me.chkAlt.Size = New System.Drawing.Size(32, 17)
        Me.chkAlt.TabIndex = 5
        Me.chkAlt.Text = "+"
        Me.chkAlt.UseVisualStyleBackColor = True
        '
        'lblControl
        '
        Me.lblControl.AutoSize = True
        Me.lblControl.Location = New System.Drawing.Point(0, 0)
        Me.lblControl.Name = "lblControl"
        Me.lblControl.Size = New System.Drawing.Size(22, 13)
        Me.lblControl.TabIndex = 0
        Me.lblControl.Text = "Ctrl"
        '
        'lblAlt
        '
        Me.lblAlt.AutoSize = True
        Me.lblAlt.Location = New System.Drawing.Point(77, 0)
        Me.lblAlt.Name = "lblAlt"
        Me.lblAlt.Size = New System.Drawing.Size(19, 13)
        Me.lblAlt.TabIndex = 2
        Me.lblAlt.Text = "Alt"
        '
        'lblShift
        '
        Me.lblShift.AutoSize = True
        Me.lblShift.Location = New System.Drawing.Point(35, 0)
        Me.lblShift.Name = "lblShift"
        Me.lblShift.Size = New System.Drawing.Size(28, 13)
        Me.lblShift.TabIndex = 4
        Me.lblShift.Text = "Shift"
        '
        'comKey
        '
        Me.comKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comKey.FormattingEnabled = True
        Me.comKey.Location = New System.Drawing.Point(118, 14)
        Me.comKey.MaxDropDownItems = 30
        Me.comKey.Name = "comKey"
        Me.comKey.Size = New System.Drawing.Size(108, 21)
        Me.comKey.TabIndex = 6
        '
        'HotKeyCompositeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkAlt)
        Me.Controls.Add(Me.chkShift)
        Me.Controls.Add(Me.chkControl)
        Me.Controls.Add(Me.comKey)
        Me.Controls.Add(Me.lblShift)
        Me.Controls.Add(Me.lblAlt)
        Me.Controls.Add(Me.lblControl)
        Me.Name = "HotKeyCompositeControl"
        Me.Size = New System.Drawing.Size(229, 38)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents chkControl As System.Windows.Forms.CheckBox
    Private WithEvents chkShift As System.Windows.Forms.CheckBox
    Private WithEvents chkAlt As System.Windows.Forms.CheckBox
    Private WithEvents lblControl As System.Windows.Forms.Label
    Private WithEvents lblAlt As System.Windows.Forms.Label
    Private WithEvents lblShift As System.Windows.Forms.Label
    Private WithEvents comKey As System.Windows.Forms.ComboBox

End Class
