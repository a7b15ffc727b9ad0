' Draws a button that skips the standard Button painting and renders its own rounded outline, a
' hover or pressed gradient shade and a centred image. The image comes from the ImageList when one
' is set, otherwise from Image. When ShowLoadingGraphic is set, an eight-dot spinner replaces the
' image. Its setter fills the alpha palette and starts a forms timer. Each Tick advances Frame and
' invalidates, and OnPaint then calls PaintLoadingGraphic to colour the dots by Frame. Mouse
' capture changes and context menu closing also force repaints, so the shade follows the button's
' current state.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class ButtonLightweight
    Inherits Button

    Private m_PaintImage As Boolean = True

    ''' <summary>
    ''' When False, no image is drawn, but the border, shade and loading graphic still paint. The
    ''' setter invalidates without child controls so the change shows at once.
    ''' </summary>
    Public Property PaintImage() As Boolean
        Get
            Return m_PaintImage
        End Get

        Set(ByVal value As Boolean)
            m_PaintImage = value
            Invalidate(False)
        End Set
    End Property

    ''' <summary>
    ''' The base Button's OnPaint is never called, only its background painter, so everything
    ''' visible on the face is drawn by the code below.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)

        'Paint the background here
        MyBase.OnPaintBackground(pevent)

        'Paint the button border
        Using path As New GraphicsPath()
            ' The outline runs clockwise from the top-left. Each straight edge stops radius pixels
            ' short of a corner, and a 90-degree arc joins the edges at that corner.
            Dim radius As Integer = 3

            'Add each side
            path.AddLine(radius, 0, Width - 1 - radius, 0)

            path.AddArc(Width - 1 - radius, 0, radius, radius, 270.0F, 90.0F)
            path.AddLine(Width - 1, radius, Width - 1, Height - 1 - radius)

            path.AddArc(Width - 1 - radius, Height - 1 - radius, radius, radius, 0.0F, 90.0F)
            path.AddLine(radius, Height - 1, Width - 1 - radius, Height - 1)

            path.AddArc(0, Height - 1 - radius, radius, radius, 90.0F, 90.0F)
            path.AddLine(0, radius, 0, Height - 1 - radius)

            path.AddArc(0, 0, radius, radius, 180.0F, 90.0F)
            path.CloseFigure()

            ' Outside design mode, a disabled button gets neither an outline nor a shade, because
            ' both branches below require Enabled.
            If DesignMode Then
                'Leave everything black in design mode
                pevent.Graphics.DrawPath(Pens.Black, path)
            Else

                'Determine if the mouse is over the button
                Dim mouseOverButton As Boolean = RectangleToScreen(New Rectangle(0, 0, Width, Height)).Contains(MousePosition)

                'Only paint the shade in certain conditions
                If Me.Enabled Then
                    ' Pressed means the pointer is inside while the button holds capture. Its
                    ' gradient runs dark at the top to light at the bottom, the reverse of the
                    ' hover shade. Hover, capture alone or keyboard focus use the lighter-top
                    ' shade.
                    If mouseOverButton AndAlso Capture Then
                        'The button is pressed
                        Using pen As New Pen(Color.FromArgb(100, 0, 0, 0), 1.0F)
                            Using brush As New LinearGradientBrush(New Rectangle(0, 0, Width - 1, Height - 1), Color.FromArgb(25, 0, 0, 0), Color.FromArgb(25, 255, 255, 255), LinearGradientMode.Vertical)
                                pevent.Graphics.FillPath(brush, path)
                                pevent.Graphics.DrawPath(pen, path)
                            End Using
                        End Using
                    ElseIf mouseOverButton OrElse Capture OrElse Focused Then
                        'Regular mouse over the button
                        Using pen As New Pen(Color.FromArgb(100, 0, 0, 0), 1.0F)
                            Using brush As New LinearGradientBrush(New Rectangle(0, 0, Width - 1, Height - 1), Color.FromArgb(25, 255, 255, 255), Color.FromArgb(25, 0, 0, 0), LinearGradientMode.Vertical)
                                pevent.Graphics.FillPath(brush, path)
                                pevent.Graphics.DrawPath(pen, path)
                            End Using
                        End Using
                    End If
                End If
            End If

        End Using

        ' The loading graphic takes precedence, so no image is drawn while it is shown.
        If ShowLoadingGraphic Then
            PaintLoadingGraphic(pevent)
        ElseIf ImageList IsNot Nothing Then
            'Paint the image
            If PaintImage Then
                If ImageIndex >= 0 AndAlso ImageIndex < ImageList.Images.Count Then
                    If Enabled Then
                        ' Images are centred with integer division. A 24-pixel-wide image on a
                        ' 30-pixel button starts at x = (30 - 24) \ 2 = 3.
                        pevent.Graphics.DrawImage(ImageList.Images(ImageIndex), (Width - Image.Width) \ 2, (Height - Image.Height) \ 2, Image.Width, Image.Height)
                    Else
                        ControlPaint.DrawImageDisabled(pevent.Graphics, ImageList.Images(ImageIndex), (Width - Image.Width) \ 2, (Height - Image.Height) \ 2, Color.Transparent)
                    End If
                End If
            End If
        Else
            'Paint the image
            If Image IsNot Nothing AndAlso PaintImage Then
                If Enabled Then
                    pevent.Graphics.DrawImage(Image, (Width - Image.Width) \ 2, (Height - Image.Height) \ 2, Image.Width, Image.Height)
                Else
                    ControlPaint.DrawImageDisabled(pevent.Graphics, Image, (Width - Image.Width) \ 2, (Height - Image.Height) \ 2, Color.Transparent)
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As EventArgs)
        'This is required to repaint in the design mode.
        'In the designer, the mouse can be clicked on the button but the mouse will never be captured
        'So OnCapture never returns false.  This code forces a repaint so the icon appears as if it has
        'been clicked
        Invalidate()
        MyBase.OnMouseCaptureChanged(e)
    End Sub

    Private m_HookedContextMenuStrip As ContextMenuStrip

    ''' <summary>
    ''' The previous menu's Closed handler is removed before the new menu is remembered, so a
    ''' replaced menu no longer triggers repaints of this button.
    ''' </summary>
    Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
        MyBase.OnContextMenuStripChanged(e)

        If m_HookedContextMenuStrip IsNot Nothing Then
            RemoveHandler m_HookedContextMenuStrip.Closed, AddressOf OnContextMenuStripClosed
        End If
        m_HookedContextMenuStrip = Me.ContextMenuStrip

        ' When ContextMenuStrip is Nothing, AddHandler throws a NullReferenceException, which the
        ' empty Catch discards. No handler is attached in that case.
        Try
            AddHandler Me.ContextMenuStrip.Closed, AddressOf OnContextMenuStripClosed
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Repainting after the menu closes lets OnPaint recompute the hover state from the current
    ''' pointer position.
    ''' </summary>
    Private Sub OnContextMenuStripClosed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs)
        Invalidate()
    End Sub

#Region " Loading Graphic Code "

#Region " Loading Private Variables "

    'Specifies the number of spokes and parameters of the spokes
    Private Const NumberOfSpokes As Integer = 8
    Private Const SpokeWidth As Integer = 4
    Private Const SpokeDistance As Integer = 7
    Private Const TrailLength As Integer = 8

    'Specifies the spoke color
    Private ReadOnly SpokeColor As Color = Color.Black

    'Specifies the animation speed - lesser values mean faster animation
    Private Const FrameDuration As Integer = 80
#End Region

#Region " Loading Properties "

    <Category("Appearance")> _
    <DefaultValue(False)> _
    <Description("Specifies whether the loading graphic will be shown.")> _
    Public Property ShowLoadingGraphic() As Boolean
        Get
            Return _ShowLoadingGraphic
        End Get
        Set(ByVal value As Boolean)
            _ShowLoadingGraphic = value
            If value Then
                PopulateColorPalette()
                If Not DesignMode Then
                    StartTimer()
                End If
            Else
                StopTimer()
            End If
            Invalidate()
        End Set
    End Property
    Private _ShowLoadingGraphic As Boolean

#End Region

#Region " Loading Private Methods "

    ''' <summary>
    ''' Holds one colour per dot, each fully opaque in index 0 and fading with each later index.
    ''' Frame selects which index each dot uses.
    ''' </summary>
    Private ReadOnly ColorPalette(NumberOfSpokes - 1) As Color
    Private Frame As Integer

    Private WithEvents AnimationTimer As Timer

    ''' <summary>
    ''' Dots sit 7 pixels from the centre, spaced -45 degrees apart. Dot 2 is at angle -90 degrees,
    ''' so it is drawn at (centerX - 2, centerY - 9) as a 4x4 ellipse, directly above the centre.
    ''' </summary>
    Private Sub PaintLoadingGraphic(ByVal pevent As PaintEventArgs)

        Dim centerX As Integer = ClientRectangle.Width \ 2
        Dim centerY As Integer = ClientRectangle.Height \ 2

        'Determine radians between each spoke
        Dim radians As Double = -Math.PI / 4.0F

        pevent.Graphics.SmoothingMode = SmoothingMode.HighQuality

        'loop over all the spokes
        For i As Integer = 0 To 7
            ' Dot i takes palette entry (Frame + i) Mod 8. At Frame 1, dot 7 is opaque and dot 0
            ' has faded one step. The opaque dot therefore moves one place clockwise per frame,
            ' with a fading trail behind it.
            Using spokeBrush As New SolidBrush(ColorPalette((Frame + i) Mod 8))
                pevent.Graphics.FillEllipse(spokeBrush, CSng(centerX + Math.Cos(i * radians) * SpokeDistance - 2), CSng(centerY + Math.Sin(i * radians) * SpokeDistance - 2), 4.0F, 4.0F)
            End Using
        Next

    End Sub

    Private Sub PopulateColorPalette()

        For i As Integer = 0 To NumberOfSpokes - 1
            ' Alpha falls in steps of about 32. For example, i = 0 gives 255, i = 1 gives 255 - 32
            ' = 223, and i = 7 gives 255 - 223 = 32.
            Dim alpha As Integer = 255 - CInt(255 * (i / 8))
            If alpha > 255 Then
                alpha = 255
            End If

            If alpha < 0 Then
                alpha = 0
            End If

            ColorPalette(i) = Color.FromArgb(alpha, SpokeColor)
        Next

    End Sub

    ''' <summary>
    ''' The timer is reused when it exists, and Frame is reset either way. Setting
    ''' ShowLoadingGraphic to True again restarts the spin from the first frame.
    ''' </summary>
    Private Sub StartTimer()
        'The timer hasn't been created so do so now
        If AnimationTimer Is Nothing Then
            AnimationTimer = New Timer()
        End If

        'Reset the animation frame
        Me.Frame = 0

        'Start the timer
        With AnimationTimer
            .Interval = FrameDuration
            .Start()
        End With

    End Sub

    ''' <summary>
    ''' The timer is disposed rather than only stopped, so the next StartTimer builds a new one.
    ''' Assigning it to the WithEvents field re-attaches the Tick handler.
    ''' </summary>
    Private Sub StopTimer()

        If AnimationTimer IsNot Nothing Then
            'Stop the timer and clean up
            AnimationTimer.Stop()
            AnimationTimer.Dispose()
            AnimationTimer = Nothing
        End If

    End Sub

#End Region

#Region " Loading Events "

    Private Sub AnimationTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AnimationTimer.Tick
        ' Frame cycles through 0 to 7. At 80 milliseconds per tick, a full turn takes 640
        ' milliseconds.
        Frame = (Frame + 1) Mod 8
        Invalidate()
    End Sub

#End Region

#End Region

End Class
