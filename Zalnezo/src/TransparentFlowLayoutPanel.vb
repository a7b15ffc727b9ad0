''' <summary>
''' On Windows Vista or later, makes this flow layout control see-through: it enables transparent
''' back color with user painting, adds extended style bit &amp;H20 to its creation parameters, and
''' reports Transparent as its default back color. A transparent control shows its parent's pixels,
''' so scrolling and wheel movement invalidate the parent area under it, and the parent redraws that
''' backdrop. Every click moves focus to the control. On earlier systems only the default back color
''' and the focus on click apply.
''' </summary>
Public Class TransparentFlowLayoutPanel

    Public Sub New()
        Me.InitializeComponent()

        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            SetStyle(ControlStyles.SupportsTransparentBackColor Or
                ControlStyles.UserPaint, True)
            Me.UpdateStyles()
        End If
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            If Version.OperatingSystem.IsWindowsVistaOrGreater Then
                Dim cp As CreateParams = MyBase.CreateParams
                cp.ExStyle = cp.ExStyle Or &H20
                Return cp
            Else
                Return MyBase.CreateParams
            End If
        End Get
    End Property

    Public Shared Shadows ReadOnly Property DefaultBackColor() As System.Drawing.Color
        Get
            Return Color.Transparent
        End Get
    End Property

    Protected Overrides Sub OnScroll(ByVal se As System.Windows.Forms.ScrollEventArgs)
        MyBase.OnScroll(se)

        If Version.OperatingSystem.IsWindowsVistaOrGreater AndAlso
           (Not Me.DesignMode) AndAlso (Me.Parent IsNot Nothing) Then
            ' Passing True also invalidates the parent's child controls in that area, including
            ' this one and its children.
            Me.Parent.Invalidate(New Rectangle(Me.Location, Me.Size), True)
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseWheel(e)

        If Version.OperatingSystem.IsWindowsVistaOrGreater AndAlso
           (Not Me.DesignMode) AndAlso (Me.Parent IsNot Nothing) Then
            Me.Parent.Invalidate(New Rectangle(Me.Location, Me.Size), True)
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Me.Focus()
    End Sub

End Class
