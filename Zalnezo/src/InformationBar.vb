' Turns a Button into a strip docked at the top of its container that shows an information icon,
' one line of text and a close glyph, all painted here in tooltip colours. Hovering or focusing
' switches to highlight colours through the private Active property, which also picks the white or
' black close glyph. A left click on the rightmost 16 pixels inside the padding hides the bar,
' while any other left click, or Space with no modifier, opens the attached ContextMenuStrip.
' Flash makes the bar blink using a Windows Forms timer that is stopped when the control is
' disposed.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class InformationBar
    Inherits Button

    Private Const CloseButtonHeight As Integer = 16
    Private Const CloseButtonWidth As Integer = 16

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Dock = DockStyle.Top
        FlatStyle = Windows.Forms.FlatStyle.Standard

        ' Applies the tooltip colours that the ShouldSerialize functions treat as defaults, so the
        ' designer stores only colours that differ from them.
        ResetBackColor()
        ResetForeColor()
    End Sub

    Public Overrides Sub ResetBackColor()
        BackColor = SystemColors.Info
    End Sub

    Public Function ShouldSerializeBackColor() As Boolean
        Return BackColor <> SystemColors.Info
    End Function

    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
        End Set
    End Property

    Public Overrides Sub ResetForeColor()
        ForeColor = SystemColors.InfoText
    End Sub

    Public Function ShouldSerializeForeColor() As Boolean
        Return ForeColor <> SystemColors.InfoText
    End Function

    Public Overrides Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Matches the DockStyle.Top set in the constructor, so the designer does not persist the
    ''' default dock.
    ''' </summary>
    <DefaultValue(DockStyle.Top)> _
    Public Overrides Property Dock() As DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(ByVal value As DockStyle)
            MyBase.Dock = value
        End Set
    End Property

    Protected Overrides ReadOnly Property DefaultSize() As Size
        Get
            Return New Size(300, 24)
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultPadding() As Padding
        Get
            Return New Padding(3, 0, 3, 0)
        End Get
    End Property

    Private m_Active As Boolean

    <DefaultValue(False), Browsable(False)> _
    Private Property Active() As Boolean
        Get
            Return m_Active
        End Get
        Set(ByVal value As Boolean)
            ' True switches to the system highlight colours, and False restores the tooltip
            ' colours through the Reset methods, overwriting any custom BackColor or ForeColor.
            If value Then
                BackColor = SystemColors.Highlight
                ForeColor = SystemColors.HighlightText
            Else
                ResetBackColor()
                ResetForeColor()
            End If

            m_Active = value
        End Set
    End Property

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        Active = True

        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        ' The highlight stays while the bar has focus, so keyboard users can still see it after
        ' the mouse leaves.
        If Not Focused Then
            Active = False
        End If

        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        Active = True

        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        Active = False

        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' Detect if we clicked on the close button of the control

        ' Attempt to cast to an mouse event arguments.
        Dim mea As MouseEventArgs = Nothing
        ' A click raised without mouse data carries plain EventArgs and skips both branches.
        If TypeOf e Is MouseEventArgs Then
            mea = DirectCast(e, MouseEventArgs)
        End If

        If mea IsNot Nothing AndAlso _
            mea.Button = Windows.Forms.MouseButtons.Left Then

            ' At the default 300-pixel width with right padding 3, clicks at X 281 or more hit the
            ' close glyph, which OnPaint draws at that same X. Base OnClick still runs afterwards,
            ' so Click handlers fire for close clicks too.
            If mea.Location.X >= (ClientSize.Width - Padding.Right - CloseButtonWidth) Then
                ' Hide the control
                Hide()
            ElseIf ContextMenuStrip IsNot Nothing Then
                ContextMenuStrip.Show(PointToScreen(mea.Location), ToolStripDropDownDirection.Default)
            End If
        End If

        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Modifiers = Keys.None Then
            Select Case e.KeyCode
                Case Keys.Space
                    If ContextMenuStrip IsNot Nothing Then
                        ' Opens at the bar's centre, which is client point (150, 12) at the
                        ' default 300x24 size.
                        ContextMenuStrip.Show(PointToScreen(New Point(CInt(0.5 * Width), CInt(0.5 * Height))))
                    End If
            End Select
        End If

        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Using brush As New SolidBrush(BackColor)
            pevent.Graphics.FillRectangle(brush, ClientRectangle)
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' MyBase.OnPaint is never called, so the standard button face is not drawn and Paint event
        ' handlers are not raised.
        OnPaintBackground(pevent)

        Using brush As New SolidBrush(ForeColor), sf As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
            ' Text starts 19 pixels after the left padding (16 for the icon plus a 3-pixel gap)
            ' and leaves 16 pixels for the close glyph, spanning X 22 to 281 at the default size.
            ' The top is found with integer division: with Font.Height 15 in a 24-pixel bar it is
            ' (24 - 15 - 2) \ 2 = 3.
            pevent.Graphics.DrawString(Text, Font, brush, _
                               New RectangleF(Padding.Left + 19, (ClientSize.Height - Font.Height - 2) \ 2, ClientSize.Width - Padding.Horizontal - 19 - 16, Font.Height), _
                               sf)
        End Using

        Using info As Bitmap = My.Resources.information_16_16_16M
            pevent.Graphics.DrawImage(info, New PointF(Padding.Left, (ClientSize.Height - info.Height) \ 2))
        End Using

        ' Should InformationBar be painted as focused?
        If Focused Then
            ' Inset 2 pixels and stopping before the close glyph, so it is 277 pixels wide at the
            ' default size.
            ControlPaint.DrawFocusRectangle(pevent.Graphics, New Rectangle(2, 2, ClientSize.Width - 4 - Padding.Right - 16, ClientSize.Height - 4))
        End If

        If Active Then
            Using close As Bitmap = My.Resources.infobar_close_white_16_16_16
                pevent.Graphics.DrawImage(close, New PointF(ClientRectangle.Right - Padding.Right - 16, (ClientSize.Height - 16) \ 2))
            End Using
        Else
            Using close As Bitmap = My.Resources.infobar_close_black_16_16_16
                pevent.Graphics.DrawImage(close, New PointF(ClientRectangle.Right - Padding.Right - 16, (ClientSize.Height - 16) \ 2))
            End Using
        End If
    End Sub

    Private WithEvents m_FlashTimer As System.Windows.Forms.Timer = Nothing
    ''' <summary>
    ''' Tracks the blink phase apart from Active and is False after a full run, so the next Flash
    ''' begins by highlighting.
    ''' </summary>
    Private m_CurrentlyActive As Boolean = False
    Private m_FlashCounter As Integer = 0

    Private Const MaxFlashes As Integer = 6
    Private Const FlashLength As Integer = 500

    Public Sub Flash()
        m_FlashCounter = 0

        StopFlashTimer()
        ' Any running timer is disposed first, so repeated calls never leave two timers ticking.
        m_FlashTimer = New System.Windows.Forms.Timer
        m_FlashTimer.Interval = FlashLength
        m_FlashTimer.Start()
    End Sub

    Private Sub FlashTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_FlashTimer.Tick
        m_CurrentlyActive = Not m_CurrentlyActive
        Active = m_CurrentlyActive

        ' A flash is counted on each return to normal colours, so six of them take 12 ticks of 500
        ' ms, about 6 seconds, and end with the bar in normal colours.
        If Not m_CurrentlyActive Then
            m_FlashCounter += 1
        End If

        If m_FlashCounter >= MaxFlashes Then
            StopFlashTimer()
        End If
    End Sub

    Private Sub StopFlashTimer()
        If m_FlashTimer IsNot Nothing Then
            m_FlashTimer.Stop()
            m_FlashTimer.Dispose()
            m_FlashTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Stops a timer that is still running so its Tick cannot fire on a disposed control.
    ''' </summary>
    Private Sub InformationBar_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        StopFlashTimer()
    End Sub

End Class
