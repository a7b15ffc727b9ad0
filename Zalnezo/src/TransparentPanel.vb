''' <summary>
''' Makes a panel see-through on every Windows version: user painting with transparent back color,
''' extended style bit &amp;H20 in its creation parameters, and Transparent as the default back
''' color. On Vista or later, scrolling and wheel movement invalidate the parent area under the
''' panel so the backdrop behind it is repainted. Every click moves focus to the panel.
''' </summary>
Public Class TransparentPanel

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

    Protected Overrides Sub OnScroll(ByVal se As System.Windows.Forms.ScrollEventArgs)
        MyBase.OnScroll(se)

        If Version.OperatingSystem.IsWindowsVistaOrGreater AndAlso
           (Not Me.DesignMode) AndAlso (Me.Parent IsNot Nothing) Then
            ' False repaints only the parent's own surface in that area, without invalidating its
            ' child controls.
            Me.Parent.Invalidate(New Rectangle(Me.Location, Me.Size), False)
        End If
    End Sub


    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseWheel(e)

        If Version.OperatingSystem.IsWindowsVistaOrGreater AndAlso
           (Not Me.DesignMode) AndAlso (Me.Parent IsNot Nothing) Then
            Me.Parent.Invalidate(New Rectangle(Me.Location, Me.Size), False)
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Me.Focus()
    End Sub

End Class
