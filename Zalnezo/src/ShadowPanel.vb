Public Class ShadowPanel
    Inherits System.Windows.Forms.Panel

    Public Sub New()
      ' Background and content are painted in one double-buffered pass, and ResizeRedraw redraws
      ' the shadow when the size changes.
      SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
      SetStyle(ControlStyles.ResizeRedraw, True)
      UpdateStyles()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
      If SystemInformation.HighContrast Then
        e.Graphics.FillRectangle(SystemBrushes.Window, e.ClipRectangle)
      Else
        ' fill solid background
        Using b As New SolidBrush(BackColor)
          e.Graphics.FillRectangle(b, ClientRectangle)
        End Using

        ' Shadow thickness comes from the north image height, so all edge and corner images must
        ' share that thickness.
        Dim shadowSize As Integer
        Using res_n As Bitmap = My.Resources.drop_shadow_n
          shadowSize = res_n.Height
        End Using
        Dim shrinkFactor As Integer = 0

        ' Shrink into control
        If UI.Theming.CurrentTheme = UI.Theming.Theme.Blue Or UI.Theming.CurrentTheme = UI.Theming.Theme.Silver Then
          ' Blue and Silver themes pull the shadow 2 pixels inward on every side.
          shrinkFactor += 2
        End If

        ' With a 100x100 client, Padding 10, shadowSize 4 and no shrink, the rectangle is 6,6 to
        ' 90,90. Top and left sit shadowSize outside the content, while right and bottom sit at
        ' the content edge because those images extend outward from there.
        Dim shadowRect As Rectangle = Rectangle.FromLTRB(Me.ClientRectangle.Left + Me.Padding.Left - shadowSize + shrinkFactor, _
                        Me.ClientRectangle.Top + Me.Padding.Top - shadowSize + shrinkFactor, _
                        Me.ClientRectangle.Right - Me.Padding.Right - shrinkFactor, _
                        Me.ClientRectangle.Bottom - Me.Padding.Bottom - shrinkFactor)

        ' Draw horizontal regions
        Using res_n As Bitmap = My.Resources.drop_shadow_n, shadow_n As New Bitmap(res_n)
          Using res_s As Bitmap = My.Resources.drop_shadow_s, shadow_s As New Bitmap(res_s)
            ' Matching the device DPI makes DrawImageUnscaled draw one image pixel per device
            ' pixel.
            shadow_n.SetResolution(e.Graphics.DpiX, e.Graphics.DpiY)
            shadow_s.SetResolution(e.Graphics.DpiX, e.Graphics.DpiY)

            ' Each edge image is stamped once per pixel as a 1-pixel tile. The loop draws nothing
            ' when the padding leaves no width.
            For x As Integer = Me.ClientRectangle.Left + Me.Padding.Left + shrinkFactor To Me.ClientRectangle.Right - Me.Padding.Right - 1 - shrinkFactor
              e.Graphics.DrawImageUnscaled(shadow_n, x, shadowRect.Top)
              e.Graphics.DrawImageUnscaled(shadow_s, x, shadowRect.Bottom)
            Next
          End Using
        End Using

        ' Draw vertical regions
        Using res_w As Bitmap = My.Resources.drop_shadow_w, shadow_w As New Bitmap(res_w)
          Using res_e As Bitmap = My.Resources.drop_shadow_e, shadow_e As New Bitmap(res_e)
            shadow_w.SetResolution(e.Graphics.DpiX, e.Graphics.DpiY)
            shadow_e.SetResolution(e.Graphics.DpiX, e.Graphics.DpiY)

            For y As Integer = Me.ClientRectangle.Top + Me.Padding.Top + shrinkFactor To Me.ClientRectangle.Bottom - Me.Padding.Bottom - 1 - shrinkFactor
              e.Graphics.DrawImageUnscaled(shadow_w, shadowRect.Left, y)
              e.Graphics.DrawImageUnscaled(shadow_e, shadowRect.Right, y)
            Next
          End Using
        End Using

        ' Draw corners
        Using res_nw As Bitmap = My.Resources.drop_shadow_nw, shadow_nw As New Bitmap(res_nw)
          Using res_ne As Bitmap = My.Resources.drop_shadow_ne, shadow_ne As New Bitmap(res_ne)
            Using res_sw As Bitmap = My.Resources.drop_shadow_sw, shadow_sw As New Bitmap(res_sw)
              Using res_se As Bitmap = My.Resources.drop_shadow_se, shadow_se As New Bitmap(res_se)
                shadow_nw.SetResolution(e.Graphics.DpiX, e.Graphics.DpiY)
                shadow_ne.SetResolution(e.Graphics.DpiX, e.Graphics.DpiY)
                shadow_sw.SetResolution(e.Graphics.DpiX, e.Graphics.DpiY)
                shadow_se.SetResolution(e.Graphics.DpiX, e.Graphics.DpiY)

                ' Corners go last so that they cover the ends of the edge strips.
                e.Graphics.DrawImageUnscaled(shadow_nw, shadowRect.Left, shadowRect.Top)
                e.Graphics.DrawImageUnscaled(shadow_ne, shadowRect.Right, shadowRect.Top)
                e.Graphics.DrawImageUnscaled(shadow_sw, shadowRect.Left, shadowRect.Bottom)
                e.Graphics.DrawImageUnscaled(shadow_se, shadowRect.Right, shadowRect.Bottom)
              End Using
            End Using
          End Using
        End Using
      End If
    End Sub

  End Class
