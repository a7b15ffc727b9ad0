' Overlays themed scroll bars on a hosted control's native scroll bars and keeps the two in step
' in both directions. The first added child that implements ISupportCustomScrollBars becomes the
' hosted control. Its UnmanagedScroll event carries the native scroll bar state, which the handler
' uses to place, show and fill the custom bars and the corner panel. Moving a custom bar pushes
' its state into the hosted window and sends that window a scroll message. While this happens,
' m_SuspendUpdateScroll stops the resulting notifications from feeding back into the bar.
' LockScrollBars stops hiding and value updates until UnlockScrollBars re-reads the native state
' and applies it.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Zalnezo.UI.Theming

Public Class CustomScrollBarControlHost
    Inherits Panel

#Region "Nested Classes"
    ''' <summary>
    ''' Implemented by the hosted control, which raises UnmanagedScroll with its native scroll bar
    ''' state; the host sets DeferWmPaint to True only when neither custom bar is visible.
    ''' </summary>
    Public Interface ISupportCustomScrollBars
        Event UnmanagedScroll(ByVal sender As Object, ByVal e As UnmanagedScrollEventArgs)
        Property DeferWmPaint() As Boolean
    End Interface

    ''' <summary>
    ''' Snapshot of both native bars: for each axis, the GetScrollBarInfo result (placement and
    ''' state) and the GetScrollInfo result (range, page, position), set once in the constructor.
    ''' </summary>
    Public Class UnmanagedScrollEventArgs
        Inherits EventArgs

        Private m_VScrollBarInfo As Win32.ScrollBarInfo
        Private m_VScrollInfo As Win32.ScrollInfo
        Private m_HScrollBarInfo As Win32.ScrollBarInfo
        Private m_HScrollInfo As Win32.ScrollInfo

        Public ReadOnly Property VScrollBarInfo() As Win32.ScrollBarInfo
            Get
                Return m_VScrollBarInfo
            End Get
        End Property

        Public ReadOnly Property VScrollInfo() As Win32.ScrollInfo
            Get
                Return m_VScrollInfo
            End Get
        End Property

        Public ReadOnly Property HScrollBarInfo() As Win32.ScrollBarInfo
            Get
                Return m_HScrollBarInfo
            End Get
        End Property

        Public ReadOnly Property HScrollInfo() As Win32.ScrollInfo
            Get
                Return m_HScrollInfo
            End Get
        End Property

        Public Sub New(ByVal vsbi As Win32.ScrollBarInfo, ByVal vsi As Win32.ScrollInfo, ByVal hsbi As Win32.ScrollBarInfo, ByVal hsi As Win32.ScrollInfo)
            m_VScrollBarInfo = vsbi
            m_VScrollInfo = vsi
            m_HScrollBarInfo = hsbi
            m_HScrollInfo = hsi
        End Sub
    End Class
#End Region

#Region "Fields"
    ''' <summary>
    ''' Assigned once in OnControlAdded; WithEvents attaches the Handles clause of
    ''' Control_UnmanagedScroll as soon as it is set.
    ''' </summary>
    Private WithEvents Control As ISupportCustomScrollBars
    Private WithEvents VScrollBar As VScrollBarEx = New VScrollBarEx With {.Visible = False, .TabStop = False}
    Private WithEvents HScrollBar As HScrollBarEx = New HScrollBarEx With {.Visible = False, .TabStop = False}
    Private WithEvents CornerPanel As Panel = New Panel With {.BackColor = Colors.Window}
    ''' <summary>
    ''' While True, custom bars may still be moved and shown, but they are never hidden, and their
    ''' enabled state and values are left as they are.
    ''' </summary>
    Private m_ScrollBarsLocked As Boolean = False
    ''' <summary>
    ''' True from the start of a custom bar move until a non-thumb scroll event, so native updates
    ''' do not overwrite a bar while its thumb is dragged.
    ''' </summary>
    Private m_SuspendUpdateScroll As Boolean = False
#End Region

    Public Sub New()
        Me.Controls.Add(VScrollBar)
        Me.Controls.Add(HScrollBar)
        Me.Controls.Add(CornerPanel)
        AddHandler ThemeChanged, AddressOf ThemeChangedEventHandler
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams

            ' Turn on WS_EX_COMPOSITED to avoid control flicker
            cp.ExStyle = cp.ExStyle Or &H2000000

            Return cp
        End Get
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            ' Wheel input that reaches the host is sent on to the hosted control's window so that
            ' control does the scrolling; with no hosted control, the panel handles it normally.
            Case Win32.Messages.MouseWheel
                ' Mouse wheel message

                If Control IsNot Nothing Then
                    Win32.SendMessage(DirectCast(Control, Control).Handle, m.Msg, m.WParam, m.LParam)
                Else
                    MyBase.WndProc(m)
                End If

            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)

        ' Only the first ISupportCustomScrollBars child is adopted, and the bars and panel added
        ' in the constructor do not qualify. SendToBack puts this child below them in z-order so
        ' the overlays draw on top of its native bars.
        If e.Control IsNot Nothing _
            AndAlso TypeOf e.Control Is ISupportCustomScrollBars _
            AndAlso Control Is Nothing Then

            Control = DirectCast(e.Control, ISupportCustomScrollBars)
            e.Control.SendToBack()
        End If
    End Sub

    Protected Sub ThemeChangedEventHandler()
        If CornerPanel IsNot Nothing Then
            CornerPanel.BackColor = Colors.Window
        End If
    End Sub

    Public Sub LockScrollBars()
        m_ScrollBarsLocked = True
    End Sub

    ''' <summary>
    ''' Clears the lock, then reads the current native state of both bars and runs the update
    ''' handler directly, so changes skipped while locked take effect at once.
    ''' </summary>
    Public Sub UnlockScrollBars()
        m_ScrollBarsLocked = False

        If Control IsNot Nothing Then
            ' cbSize must hold the structure size before GetScrollBarInfo fills it, and the All
            ' flag asks GetScrollInfo for range, page and position.
            Dim vsbi As New Win32.ScrollBarInfo With {.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(Win32.ScrollBarInfo))}
            Dim vsi As New Win32.ScrollInfo(Win32.ScrollInfoFlag.All, 0, 0, 0, 0, 0)
            Dim hsbi As New Win32.ScrollBarInfo With {.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(Win32.ScrollBarInfo))}
            Dim hsi As New Win32.ScrollInfo(Win32.ScrollInfoFlag.All, 0, 0, 0, 0, 0)

            With DirectCast(Control, Control)
                Win32.GetScrollBarInfo(.Handle, Win32.SystemObjectId.VScroll, vsbi)
                Win32.GetScrollInfo(.Handle, Win32.ScrollInfoBar.VScroll, vsi)
                Win32.GetScrollBarInfo(.Handle, Win32.SystemObjectId.HScroll, hsbi)
                Win32.GetScrollInfo(.Handle, Win32.ScrollInfoBar.HScroll, hsi)
            End With

            Control_UnmanagedScroll(Me.Control, New UnmanagedScrollEventArgs(vsbi, vsi, hsbi, hsi))
        End If
    End Sub

    Private Sub Control_UnmanagedScroll(ByVal sender As Object, ByVal e As UnmanagedScrollEventArgs) Handles Control.UnmanagedScroll
        If DesignMode Then
            Exit Sub
        End If

        Try
            If Not m_SuspendUpdateScroll Then
                ' A bar counts as present when bit 0x8000 of its first state element, the Win32
                ' invisible flag, is clear.
                Dim vsb As Boolean = Not (e.VScrollBarInfo.rgstate(0) And &H8000) = &H8000
                Dim hsb As Boolean = Not (e.HScrollBarInfo.rgstate(0) And &H8000) = &H8000

                ' Update scroll bar locations
                If Not m_ScrollBarsLocked OrElse vsb Then
                    ' GetScrollBarInfo reports screen coordinates, so RectangleToClient converts
                    ' them to host coordinates to lay the custom bar exactly over the native one.
                    VScrollBar.Bounds = RectangleToClient(e.VScrollBarInfo.rcScrollBar.ToRectangle)
                End If

                If Not m_ScrollBarsLocked OrElse hsb Then
                    HScrollBar.Bounds = RectangleToClient(e.HScrollBarInfo.rcScrollBar.ToRectangle)
                End If

                ' Show/hide custom scroll bars
                If vsb Then
                    VScrollBar.Show()
                ElseIf Not m_ScrollBarsLocked Then
                    VScrollBar.Hide()
                End If

                If hsb Then
                    HScrollBar.Show()
                ElseIf Not m_ScrollBarsLocked Then
                    HScrollBar.Hide()
                End If

                DirectCast(sender, ISupportCustomScrollBars).DeferWmPaint = Not (VScrollBar.Visible OrElse HScrollBar.Visible)

                ' Show/hide corner panel
                If VScrollBar.Visible AndAlso HScrollBar.Visible Then
                    With CornerPanel
                        .Top = VScrollBar.Bottom
                        .Left = VScrollBar.Left
                        .Width = VScrollBar.Width
                        .Height = HScrollBar.Height
                        .Show()
                    End With
                Else
                    CornerPanel.Hide()
                End If

                ' Update scroll bar values
                If Not m_ScrollBarsLocked Then
                    With DirectCast(sender, Control)
                        VScrollBar.Enabled = .Enabled
                        HScrollBar.Enabled = .Enabled
                    End With

                    With VScrollBar
                        ' The four values are written only when at least one differs, with Minimum
                        ' and Maximum first so that Value is checked against the new range. Any
                        ' exception, such as ScrollBar rejecting a Value outside Minimum..Maximum,
                        ' ends up in the Catch and skips the rest of the update.
                        If .Minimum <> e.VScrollInfo.nMin _
                            OrElse .Maximum <> e.VScrollInfo.nMax _
                            OrElse .LargeChange <> e.VScrollInfo.nPage _
                            OrElse .Value <> e.VScrollInfo.nPos Then

                            .Minimum = e.VScrollInfo.nMin
                            .Maximum = e.VScrollInfo.nMax
                            .LargeChange = e.VScrollInfo.nPage
                            .Value = e.VScrollInfo.nPos
                        End If
                    End With

                    With HScrollBar
                        If .Minimum <> e.HScrollInfo.nMin _
                            OrElse .Maximum <> e.HScrollInfo.nMax _
                            OrElse .LargeChange <> e.HScrollInfo.nPage _
                            OrElse .Value <> e.HScrollInfo.nPos Then

                            .Minimum = e.HScrollInfo.nMin
                            .Maximum = e.HScrollInfo.nMax
                            .LargeChange = e.HScrollInfo.nPage
                            .Value = e.HScrollInfo.nPos
                        End If
                    End With
                End If
            End If
        Catch
            ' Ignore Ex
        End Try
    End Sub

    Private Sub VScrollBar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles VScrollBar.Scroll
        If DesignMode Then
            Exit Sub
        End If

        ' Set first, so any UnmanagedScroll the hosted control raises while it handles the
        ' messages below is ignored.
        m_SuspendUpdateScroll = True

        With DirectCast(Control, Control)
            Dim vsi As Win32.ScrollInfo = DirectCast(sender, VScrollBarEx).GetScrollInfo()
            ' The hosted window's scroll info is set from the custom bar and redrawn before the
            ' scroll message, so the control already holds the new position when it handles
            ' WM_VSCROLL.
            Win32.SetScrollInfo(.Handle, Win32.ScrollInfoBar.VScroll, vsi, True)

            ' ScrollEventType values equal the Win32 SB_ codes, so e.Type becomes the scroll code.
            ' Only ThumbPosition and ThumbTrack carry e.NewValue as the position; all other types
            ' pass 0.
            Win32.SendMessage(.Handle, Win32.Messages.VScroll, Win32.MakeDword(CType(e.Type, Short), IIf(e.Type = ScrollEventType.ThumbPosition OrElse e.Type = ScrollEventType.ThumbTrack, e.NewValue, 0)), 0)

            ' Some apps (like 'Tree View' control) don't consume WM_VSCROLL SB_PAGEUP/SB_PAGEDOWN
            ' messages but increase/decrease scroll position themselves.
            If e.Type = ScrollEventType.LargeIncrement OrElse e.Type = ScrollEventType.LargeDecrement Then
                ' The position the control settled on is read back into the custom bar.
                Win32.GetScrollInfo(.Handle, Win32.ScrollInfoBar.VScroll, vsi)
                DirectCast(sender, VScrollBarEx).Value = vsi.nPos
            End If
        End With

        ' During thumb events the suspension stays on, so updates resume only with a later
        ' non-thumb event such as EndScroll.
        If Not (e.Type = ScrollEventType.ThumbPosition OrElse e.Type = ScrollEventType.ThumbTrack) Then
            m_SuspendUpdateScroll = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors VScrollBar_Scroll for the horizontal axis, except that the position is read back
    ''' after small steps rather than large ones.
    ''' </summary>
    Private Sub HScrollBar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HScrollBar.Scroll
        If DesignMode Then
            Exit Sub
        End If

        m_SuspendUpdateScroll = True

        With DirectCast(Control, Control)
            Dim hsi As Win32.ScrollInfo = DirectCast(sender, HScrollBarEx).GetScrollInfo()
            Win32.SetScrollInfo(.Handle, Win32.ScrollInfoBar.HScroll, hsi, True)

            Win32.SendMessage(.Handle, Win32.Messages.HScroll, Win32.MakeDword(CType(e.Type, Short), IIf(e.Type = ScrollEventType.ThumbPosition OrElse e.Type = ScrollEventType.ThumbTrack, e.NewValue, 0)), 0)

            ' Some apps (like 'Tree View' control) don't consume WM_HSCROLL SB_LINEUP/SB_LINEDOWN
            ' messages but increase/decrease scroll position themselves.
            If e.Type = ScrollEventType.SmallIncrement OrElse e.Type = ScrollEventType.SmallDecrement Then
                Win32.GetScrollInfo(.Handle, Win32.ScrollInfoBar.HScroll, hsi)
                DirectCast(sender, HScrollBarEx).Value = hsi.nPos
            End If
        End With

        If Not (e.Type = ScrollEventType.ThumbPosition OrElse e.Type = ScrollEventType.ThumbTrack) Then
            m_SuspendUpdateScroll = False
        End If
    End Sub
End Class
