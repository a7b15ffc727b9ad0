<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphicsTestBed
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
        Me.PrettyItemDetailHeader1 = New Zalnezo.PrettyItemDetailHeader
        Me.SuspendLayout()
        '
        'PrettyItemDetailHeader1
        '
        Me.PrettyItemDetailHeader1.BackColor = System.Drawing.Color.Transparent
        Me.PrettyItemDetailHeader1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrettyItemDetailHeader1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PrettyItemDetailHeader1.Image = My.Resources.Resources.favorites_16_16_16M
        Me.PrettyItemDetailHeader1.Location = New System.Drawing.Point(12, 12)
        Me.PrettyItemDetailHeader1.Name = "PrettyItemDetailHeader1"
        Me.PrettyItemDetailHeader1.Size = New System.Drawing.Size(328, 60)
        Me.PrettyItemDetailHeader1.TabIndex = 0
        Me.PrettyItemDetailHeader1.Text = "GOOGLE ACCOUNT"
        '
        'frmGraphicsTestBed
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(642, 100)
        Me.Controls.Add(Me.PrettyItemDetailHeader1)
        Me.Name = "frmGraphicsTestBed"
        Me.Text = "frmGraphicsTestBed"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrettyItemDetailHeader1 As Zalnezo.PrettyItemDetailHeader
End Class
