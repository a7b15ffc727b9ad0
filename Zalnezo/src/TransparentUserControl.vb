''' <summary>
''' UserControl that lets its parent show through, the base of the detail panes. Like the
''' transparent panel, the styles apply on every system.
''' </summary>
Public Class TransparentUserControl

    Public Sub New()
        Me.InitializeComponent()

        SetStyle(ControlStyles.SupportsTransparentBackColor Or
            ControlStyles.UserPaint, True)
        Me.UpdateStyles()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H20
            Return cp
        End Get
    End Property

    Public Shared Shadows ReadOnly Property DefaultBackColor() As System.Drawing.Color
        Get
            Return Color.Transparent
        End Get
    End Property

End Class
