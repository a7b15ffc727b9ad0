' Implements an owner-drawn, themed scroll bar base class. A derived class supplies only the axis
' (Orientation) and the mapping from a client point to a ScrollArea (HitTest). The integer Value
' and the pixel offset of the scroll box are kept in step both ways. Setting Value recomputes the
' box offset, while dragging sets the box offset and recomputes Value, both through a linear
' mapping over the track between two square arrow buttons. A left press either steps at once and
' starts a thread-pool timer that repeats the step until release, or records the grab offset for a
' drag; a right release opens a menu of the same commands. Each command and drag step raises
' Scroll with a matching ScrollEventType, and painting reads the same bounds properties the
' mapping and drag code use.
Imports System.Threading
Imports Zalnezo.Win32

Public MustInherit Class ScrollBarEx
    Inherits Control

    ''' <summary>
    ''' Regions of the bar in order from the up or left end to the down or right end; None means no
    ''' press is active.
    ''' </summary>
    Public Enum ScrollArea
        None
        UpArrow
        PageUp
        ScrollBox
        PageDown
        DownArrow
    End Enum

    Public Event Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs)

    ''' <summary>
    ''' Typed delegates matching the Object overloads below, used to re-enter those overloads on the
    ''' UI thread when a timer tick arrives on a thread-pool thread.
    ''' </summary>
    Private Delegate Sub PerformLineDownCallback(ByVal state As Object)
    Private Delegate Sub PerformLineUpCallback(ByVal state As Object)
    Private Delegate Sub PerformMousePageDownCallback(ByVal state As Object)
    Private Delegate Sub PerformMousePageUpCallback(ByVal state As Object)

    Public Sub New()
        ' A ScrollBarEx is essentially a paint-only widget.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
        ' UpdateStyles applies the new style bits to an already created handle; with
        ' AllPaintingInWmPaint and UserPaint set, both background and face are painted by
        ' OnPaintBackground and OnPaint into the double buffer.
        Me.UpdateStyles()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case 522  ' WM_MOUSEWHEEL
                ' Forward mouse-wheel messages to a hosting container, which does the scrolling.
                If Me.Parent IsNot Nothing AndAlso TypeOf Me.Parent Is CustomScrollBarControlHost Then
                    ' The original wParam and lParam go through unchanged, so the host sees the
                    ' same wheel delta and cursor position; the base class does not see the
                    ' message in this branch.
                    SendMessage(Me.Parent.Handle, m.Msg, m.WParam, m.LParam)
                Else
                    MyBase.WndProc(m)
                End If

            Case Else
                MyBase.WndProc(m)

        End Select
    End Sub

    Public Function GetScrollInfo() As ScrollInfo
        ' Bundles the current Minimum, Maximum, LargeChange and Value into the Win32 ScrollInfo
        ' shape with every flag set and 0 as the last field.
        Dim si As ScrollInfo = New ScrollInfo(ScrollInfoFlag.All, Me.Minimum, Me.Maximum, Me.LargeChange, Me.Value, 0)
        Return si
    End Function

    Private m_Maximum As Integer = 100
    Public Property Maximum() As Integer
        Get
            Return m_Maximum
        End Get
        Set(ByVal value As Integer)
            ' Value itself is not changed; only the scroll box offset is recomputed against the
            ' new range before repainting.
            m_Maximum = value
            m_ScrollBoxPosition = ValueToScrollBoxPosition(m_Value)
            Me.Invalidate()
        End Set
    End Property

    Private m_Minimum As Integer = 0
    Public Property Minimum() As Integer
        Get
            Return m_Minimum
        End Get
        Set(ByVal value As Integer)
            ' As with Maximum, changing the lower bound moves the scroll box but leaves Value
            ' untouched.
            m_Minimum = value
            m_ScrollBoxPosition = ValueToScrollBoxPosition(m_Value)
            Me.Invalidate()
        End Set
    End Property

    Private m_LargeChange As Integer = 10
    Public Property LargeChange() As Integer
        Get
            Return m_LargeChange
        End Get
        Set(ByVal value As Integer)
            ' LargeChange sets both the scroll box length (see ScrollBoxBounds) and the last
            ' reachable value, Maximum - LargeChange + 1, so the bar is repainted; the box offset
            ' is not recomputed here.
            m_LargeChange = value
            Invalidate()
        End Set
    End Property

    Private m_SmallChange As Integer = 1
    Public Property SmallChange() As Integer
        Get
            Return m_SmallChange
        End Get
        Set(ByVal value As Integer)
            ' SmallChange only affects line steps, not drawing, so no repaint is needed.
            m_SmallChange = value
        End Set
    End Property

    Private m_Value As Integer = 0
    Public Property Value() As Integer
        Get
            Return m_Value
        End Get
        Set(ByVal value As Integer)
            ' The backing fields are written directly rather than through ScrollBoxPosition, whose
            ' setter would convert the offset back and overwrite this value with a rounded one. No
            ' range check happens here; the Perform methods clamp before assigning.
            m_Value = value
            m_ScrollBoxPosition = ValueToScrollBoxPosition(value)
            Me.Invalidate()
        End Set
    End Property

#Region "Scrolling Logic"
    Protected Sub OnScroll(ByVal type As ScrollEventType)
        ' The current value is passed as both value arguments of ScrollEventArgs, together with
        ' the derived class's orientation.
        RaiseEvent Scroll(Me, New ScrollEventArgs(type, m_Value, m_Value, Me.Orientation))
    End Sub

    ''' <summary>
    ''' Every bounds and mapping member below switches on this; any value other than the two
    ''' orientations yields empty rectangles and zero lengths.
    ''' </summary>
    Protected MustOverride ReadOnly Property Orientation() As System.Windows.Forms.ScrollOrientation

    Protected ReadOnly Property UpArrowBounds() As System.Drawing.Rectangle
        Get
            Select Case Me.Orientation
                Case ScrollOrientation.VerticalScroll
                    ' The arrow buttons are squares whose side equals the bar's thickness, here
                    ' the Width; Nothing in the Else branch is Rectangle.Empty.
                    Return New System.Drawing.Rectangle(0, 0, Me.Width, Me.Width)
                Case ScrollOrientation.HorizontalScroll
                    Return New System.Drawing.Rectangle(0, 0, Me.Height, Me.Height)
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    Protected ReadOnly Property DownArrowBounds() As System.Drawing.Rectangle
        Get
            Select Case Me.Orientation
                Case ScrollOrientation.VerticalScroll
                    ' The square button sits flush with the far end; for a 17 by 200 vertical bar
                    ' it spans Y 183 to 199.
                    Return New System.Drawing.Rectangle(0, Me.Height - Me.Width, Me.Width, Me.Width)
                Case ScrollOrientation.HorizontalScroll
                    Return New System.Drawing.Rectangle(Me.Width - Me.Height, 0, Me.Height, Me.Height)
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    Protected ReadOnly Property ScrollBoxBounds() As System.Drawing.Rectangle
        Get
            Dim scrollBoxLength As Integer
            If Me.Maximum - Me.Minimum > 0 Then
                ' The box length is LargeChange - 1 as a fraction of the range, scaled to the
                ' track, plus one pixel. With Minimum 0, Maximum 100, LargeChange 10 and a 165
                ' pixel track, 9 / 100 * 165 = 14.85, which rounds to 15, plus 1 gives 16.
                scrollBoxLength = CType((Me.LargeChange - 1) / (Me.Maximum - Me.Minimum) * Me.ScrollBoxRange, Integer) + 1
            Else
                ' A zero or negative range fills the whole track with the box.
                scrollBoxLength = Me.ScrollBoxRange
            End If

            Select Case Me.Orientation
                Case ScrollOrientation.VerticalScroll
                    Return New System.Drawing.Rectangle(0, Me.ScrollBoxPosition, Me.Width, scrollBoxLength)
                Case ScrollOrientation.HorizontalScroll
                    Return New System.Drawing.Rectangle(Me.ScrollBoxPosition, 0, scrollBoxLength, Me.Height)
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Pixel offset of the box's leading edge from the control's top or left edge, so its lowest
    ''' in-track value equals the up arrow's length.
    ''' </summary>
    Private m_ScrollBoxPosition As Integer
    Protected Property ScrollBoxPosition() As Integer
        Get
            Return m_ScrollBoxPosition
        End Get
        Set(ByVal value As Integer)
            ' Writing the offset derives Value from it, the reverse of the Value setter; dragging
            ' uses this path, so Value follows the box rather than the other way round.
            m_ScrollBoxPosition = value
            m_Value = ScrollBoxPositionToValue(value)
            Me.Invalidate()
        End Set
    End Property

    ' The length of the track between the two arrow buttons.
    Protected ReadOnly Property ScrollBoxRange() As Integer
        Get
            Select Case Me.Orientation
                Case ScrollOrientation.VerticalScroll
                    ' For a 17 by 200 vertical bar the track is 183 - 17 - 1 = 165 pixels.
                    Return Me.DownArrowBounds.Top - Me.UpArrowBounds.Bottom - 1
                Case ScrollOrientation.HorizontalScroll
                    Return Me.DownArrowBounds.Left - Me.UpArrowBounds.Right - 1
                Case Else
                    ' Nothing returned as an Integer is 0.
                    Return Nothing
            End Select
        End Get
    End Property

    Private Function ScrollBoxPositionToValue(ByVal pos As Integer) As Integer
        Select Case Me.Orientation
            Case ScrollOrientation.VerticalScroll
                ' Inverse of ValueToScrollBoxPosition: it subtracts the up arrow length, takes the
                ' fraction of the track and scales that to the range. Offset 99 on a 165 pixel
                ' track with range 0 to 100 gives 82 / 165 * 100 = 49.7, which CType rounds to 50.
                Return CType((pos - Me.UpArrowBounds.Height) / Me.ScrollBoxRange * (Me.Maximum - Me.Minimum) + Me.Minimum, Integer)
            Case ScrollOrientation.HorizontalScroll
                Return CType((pos - Me.UpArrowBounds.Width) / Me.ScrollBoxRange * (Me.Maximum - Me.Minimum) + Me.Minimum, Integer)
            Case Else
                Return Nothing
        End Select
    End Function

    Private Function ValueToScrollBoxPosition(ByVal value As Integer) As Integer
        ' Offset = (value - Minimum) / range * track + up arrow length. For value 50 of 0 to 100
        ' on a 165 pixel track, 0.5 * 165 = 82.5; CType rounds half to even, giving 82, and adding
        ' 17 gives 99.
        If Me.Maximum - Me.Minimum > 0 Then
            Select Case Me.Orientation
                Case ScrollOrientation.VerticalScroll
                    Return CType((value - Me.Minimum) / (Me.Maximum - Me.Minimum) * Me.ScrollBoxRange, Integer) + Me.UpArrowBounds.Height
                Case ScrollOrientation.HorizontalScroll
                    Return CType((value - Me.Minimum) / (Me.Maximum - Me.Minimum) * Me.ScrollBoxRange, Integer) + Me.UpArrowBounds.Width
            End Select
        Else
            ' With an empty or inverted range the box sits right after the up arrow.
            Select Case Me.Orientation
                Case ScrollOrientation.VerticalScroll
                    Return Me.UpArrowBounds.Height
                Case ScrollOrientation.HorizontalScroll
                    Return Me.UpArrowBounds.Width
            End Select
        End If
    End Function
#End Region

#Region "Input handling"
    ' Begin OnMouseDown .. End OnMouseUp repeat Timer
    Private m_RepeatTimer As System.Threading.Timer
    ''' <summary>
    ''' Milliseconds before the first repeat, and between later repeats, while the button is held.
    ''' </summary>
    Private Const InitialRepeatDelay As Integer = 500
    Private Const ContinuousRepeatDelay As Integer = 50

    ''' <summary>
    ''' Area hit by the last left press; it stays set until left mouse up, which lets OnMouseMove
    ''' tell that a drag is in progress.
    ''' </summary>
    Private m_ScrollMode As ScrollArea = ScrollArea.None
    ' Derived class instructions in HitTest override
    Protected MustOverride Function HitTest(ByVal ptClient As System.Drawing.Point) As ScrollArea
    ' This is data-state to convert y to m_ScrollBoxPosition on non-click MouseMove event.
    Private m_MouseDelta As Integer = 0

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' The base runs first, so MouseDown subscribers see the press before any scroll action.
        MyBase.OnMouseDown(e)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The press is classified once here; the repeating page steps test the pointer again
            ' on every tick instead.
            Me.m_ScrollMode = Me.HitTest(e.Location)

            Select Case Me.m_ScrollMode
                Case ScrollArea.UpArrow
                    ' One step happens at once. The timer then calls the Object overload on a
                    ' thread-pool thread after 500 ms and every 50 ms after that, and that
                    ' overload marshals back to the UI thread. OnMouseUp disposes the timer.
                    Me.PerformLineUp()

                    Me.m_RepeatTimer = New System.Threading.Timer(New TimerCallback(AddressOf PerformLineUp), Nothing, InitialRepeatDelay, ContinuousRepeatDelay)

                Case ScrollArea.DownArrow
                    Me.PerformLineDown()

                    Me.m_RepeatTimer = New System.Threading.Timer(New TimerCallback(AddressOf PerformLineDown), Nothing, InitialRepeatDelay, ContinuousRepeatDelay)

                Case ScrollArea.PageUp
                    Me.PerformMousePageUp()

                    Me.m_RepeatTimer = New System.Threading.Timer(New TimerCallback(AddressOf PerformMousePageUp), Nothing, InitialRepeatDelay, ContinuousRepeatDelay)

                Case ScrollArea.PageDown
                    Me.PerformMousePageDown()

                    Me.m_RepeatTimer = New System.Threading.Timer(New TimerCallback(AddressOf PerformMousePageDown), Nothing, InitialRepeatDelay, ContinuousRepeatDelay)

                Case ScrollArea.ScrollBox
                    ' Set up for later MouseMove event handling
                    Select Case Me.Orientation
                        Case ScrollOrientation.VerticalScroll
                            ' Distance from the box's leading edge to the grab point, so a drag
                            ' keeps the same spot of the box under the cursor.
                            Me.m_MouseDelta = e.Y - Me.ScrollBoxBounds.Top
                        Case ScrollOrientation.HorizontalScroll
                            Me.m_MouseDelta = e.X - Me.ScrollBoxBounds.Left
                    End Select
            End Select
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' Dragging happens only while the press started on the box and the left button is still
        ' down.
        If Me.m_ScrollMode = ScrollArea.ScrollBox AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            Dim pos As Integer
            Select Case Me.Orientation
                Case ScrollOrientation.VerticalScroll
                    ' The current cursor position minus the grab offset is the wanted leading edge
                    ' of the box.
                    pos = Me.PointToClient(MousePosition).Y - Me.m_MouseDelta

                    ' The clamp keeps the box between the arrows. On the 17 by 200 bar with a 16
                    ' pixel box the edge runs from 17 to 183 - 16 = 167; 167 maps to 150 / 165 *
                    ' 100 = 90.9, rounded to 91, which equals Maximum - LargeChange + 1.
                    If pos < Me.UpArrowBounds.Bottom Then
                        Me.ScrollBoxPosition = Me.UpArrowBounds.Bottom
                    ElseIf pos > Me.DownArrowBounds.Top - Me.ScrollBoxBounds.Height Then
                        Me.ScrollBoxPosition = Me.DownArrowBounds.Top - Me.ScrollBoxBounds.Height
                    Else
                        Me.ScrollBoxPosition = pos
                    End If

                Case ScrollOrientation.HorizontalScroll
                    pos = Me.PointToClient(MousePosition).X - Me.m_MouseDelta

                    If pos < Me.UpArrowBounds.Right Then
                        Me.ScrollBoxPosition = Me.UpArrowBounds.Right
                    ElseIf pos > Me.DownArrowBounds.Left - Me.ScrollBoxBounds.Width Then
                        Me.ScrollBoxPosition = Me.DownArrowBounds.Left - Me.ScrollBoxBounds.Width
                    Else
                        Me.ScrollBoxPosition = pos
                    End If
            End Select

            ' ThumbTrack is raised on every move, whether or not the value changed.
            Me.OnScroll(ScrollEventType.ThumbTrack)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.m_ScrollMode = ScrollArea.ScrollBox Then
                ' Snaps the box from its dragged pixel offset to the offset of the value that
                ' offset produced, so the box lands on a whole value; the setter then recomputes
                ' Value from the snapped offset.
                Me.ScrollBoxPosition = Me.ValueToScrollBoxPosition(Me.Value)
                Me.OnScroll(ScrollEventType.EndScroll)
            End If

            ' Reset on every left release, so a later move without a fresh press on the box does
            ' nothing.
            Me.m_ScrollMode = ScrollArea.None

            Me.m_MouseDelta = 0

            ' Stops the repeat started in OnMouseDown; only the arrow and page areas create a
            ' timer.
            If Me.m_RepeatTimer IsNot Nothing Then
                Me.m_RepeatTimer.Dispose()
                Me.m_RepeatTimer = Nothing
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is built and shown when the right button is released, at the release point.
            Me.DisplayContextMenu(e.Location)
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' Repaints so OnPaint can switch between the normal and highlighted colors as the cursor
        ' crosses the edge.
        Me.Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub
#End Region

#Region "Context Menu"
    Protected Sub DisplayContextMenu(ByVal ptClient As System.Drawing.Point)
        Dim menu As New ContextMenuStripEx
        ' Menu texts are loaded by key from this embedded resource set; the menu's look comes from
        ' the theming renderer and window font.
        Dim rm As New Resources.ResourceManager("Zalnezo.ScrollBarEx.Strings", GetType(ScrollBarEx).Assembly)

        With menu
            .Renderer = CType(UI.Theming.ToolStripRenderer, ToolStripRenderer)
            .Font = UI.Fonts.WindowFont
            .AlwaysShowKeyboardCues = True

            Select Case Me.Orientation
                Case ScrollOrientation.VerticalScroll
                    ' Scroll Here, Top, Bottom, Page Up, Page Down, Up, Down
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollHereCommand"), Nothing, AddressOf Me.ScrollToPosition, "itmScrollHere", ptClient.Y))
                    .Items.Add(New ToolStripSeparatorEx)
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollToTopVerticalCommand"), Nothing, AddressOf Me.PerformScrollToTop, "itmScrollTop"))
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollToBottomVerticalCommand"), Nothing, AddressOf Me.PerformScrollToBottom, "itmScrollBottom"))
                    .Items.Add(New ToolStripSeparatorEx)
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("PageUpVerticalCommand"), Nothing, AddressOf Me.PerformMenuPageUp, "itmScrollPageUp"))
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("PageDownVerticalCommand"), Nothing, AddressOf Me.PerformMenuPageDown, "itmScrollPageDown"))
                    .Items.Add(New ToolStripSeparatorEx)
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollUpVerticalCommand"), Nothing, AddressOf Me.PerformLineUp, "itmScrollUp"))
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollDownVerticalCommand"), Nothing, AddressOf Me.PerformLineDown, "itmScrollDown"))

                Case ScrollOrientation.HorizontalScroll
                    ' Scroll Here, Leftmost, Rightmost, Page Left, Page Right, Left, Right
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollHereCommand"), Nothing, AddressOf Me.ScrollToPosition, "itmScrollHere", ptClient.X))
                    .Items.Add(New ToolStripSeparatorEx)
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollToTopHorizontalCommand"), Nothing, AddressOf Me.PerformScrollToTop, "itmScrollTop"))
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollToBottomHorizontalCommand"), Nothing, AddressOf Me.PerformScrollToBottom, "itmScrollBottom"))
                    .Items.Add(New ToolStripSeparatorEx)
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("PageUpHorizontalCommand"), Nothing, AddressOf Me.PerformMenuPageUp, "itmScrollPageUp"))
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("PageDownHorizontalCommand"), Nothing, AddressOf Me.PerformMenuPageDown, "itmScrollPageDown"))
                    .Items.Add(New ToolStripSeparatorEx)
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollUpHorizontalCommand"), Nothing, AddressOf Me.PerformLineUp, "itmScrollUp"))
                    .Items.Add(New ToolStripMenuItemEx(rm.GetString("ScrollDownHorizontalCommand"), Nothing, AddressOf Me.PerformLineDown, "itmScrollDown"))

            End Select
        End With

        ' A new menu is created for each click; the Closed handler unhooks and disposes it.
        AddHandler menu.Closed, AddressOf Me.ContextMenu_Closed
        menu.Show(Me.PointToScreen(ptClient))
    End Sub

    Private Sub ContextMenu_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs)
        Dim closedMenu As ToolStripDropDown = CType(sender, ToolStripDropDown)
        ' Unhooking first drops the menu's reference to this control. Disposal is posted with
        ' BeginInvoke, so it runs after the Closed event has finished rather than from inside it.
        RemoveHandler closedMenu.Closed, AddressOf Me.ContextMenu_Closed
        Me.BeginInvoke(New MethodInvoker(AddressOf closedMenu.Dispose))
    End Sub

    ''' <summary>
    ''' Each command has a parameterless overload, an Object overload and an event-handler overload
    ''' sharing one body, so the same step serves the button, the timer and the menu.
    ''' </summary>
    Private Sub PerformLineUp()
        Me.PerformLineUp(Nothing)
    End Sub
    Private Sub PerformLineUp(ByVal state As Object)
        ' Timer ticks arrive off the UI thread; Invoke re-enters this overload on the control's
        ' thread and waits for it to finish.
        If Me.InvokeRequired Then
            Dim d As New PerformLineUpCallback(AddressOf PerformLineUp)
            Me.Invoke(d, New Object() {state})
        Else
            If Me.Value > Me.Minimum Then
                ' Line steps move by SmallChange, stopping at Minimum.
                Me.Value = Math.Max(Me.Value - Me.SmallChange, Me.Minimum)
                Me.OnScroll(ScrollEventType.SmallDecrement)
            End If
        End If
    End Sub

    Private Sub PerformLineUp(sender As Object, e As EventArgs)
        Me.PerformLineUp()
    End Sub

    Private Sub PerformLineDown()
        Me.PerformLineDown(Nothing)
    End Sub
    Private Sub PerformLineDown(ByVal state As Object)
        If Me.InvokeRequired Then
            Dim d As New PerformLineDownCallback(AddressOf PerformLineDown)
            Me.Invoke(d, New Object() {state})
        Else
            ' The last reachable value is Maximum - LargeChange + 1, so a full page stays in view
            ' at the end; with 0 to 100 and LargeChange 10 that is 91, and a step of 5 from 90
            ' stops at 91.
            If Me.Value < Me.Maximum - Me.LargeChange + 1 Then
                Me.Value = Math.Min(Me.Value + Me.SmallChange, Me.Maximum - Me.LargeChange + 1)
                Me.OnScroll(ScrollEventType.SmallIncrement)
            End If
        End If
    End Sub

    Private Sub PerformLineDown(sender As Object, e As EventArgs)
        Me.PerformLineDown()
    End Sub

    Private Sub PerformMenuPageUp()
        ' A full LargeChange is taken while Value stays above Minimum, otherwise Value drops to
        ' Minimum. From 15 with Minimum 0 and LargeChange 10, 15 > 10 gives 5; from 5 it drops to
        ' 0; at 0 nothing is raised.
        If Me.Value > Me.Minimum + Me.LargeChange Then
            Me.Value -= Me.LargeChange
            Me.OnScroll(ScrollEventType.LargeDecrement)
        ElseIf Me.Value > Me.Minimum Then
            Me.Value = Me.Minimum
            Me.OnScroll(ScrollEventType.LargeDecrement)
        End If
    End Sub

    Private Sub PerformMenuPageUp(sender As Object, e As EventArgs)
        Me.PerformMenuPageUp()
    End Sub

    Private Sub PerformMenuPageDown()
        ' Mirror of the page up step against the last reachable value. With 0 to 100 and
        ' LargeChange 10 that limit is 91, so 70 goes to 80, 85 (not below 81) jumps to 91, and 91
        ' does nothing.
        If Me.Value < Me.Maximum - Me.LargeChange - Me.LargeChange + 1 Then
            Me.Value += Me.LargeChange
            Me.OnScroll(ScrollEventType.LargeIncrement)
        ElseIf Me.Value < Me.Maximum - Me.LargeChange + 1 Then
            Me.Value = Me.Maximum - Me.LargeChange + 1
            Me.OnScroll(ScrollEventType.LargeIncrement)
        End If
    End Sub

    Private Sub PerformMenuPageDown(sender As Object, e As EventArgs)
        Me.PerformMenuPageDown()
    End Sub

    Private Sub PerformMousePageUp()
        Me.PerformMousePageUp(Nothing)
    End Sub
    Private Sub PerformMousePageUp(ByVal state As Object)
        If Me.InvokeRequired Then
            Dim d As New PerformMousePageUpCallback(AddressOf PerformMousePageUp)
            Me.Invoke(d, New Object() {state})
        Else
            ' The pointer is tested again on each tick, so held paging stops once the box has
            ' moved under the cursor and the area there is no longer PageUp.
            If Me.HitTest(Me.PointToClient(MousePosition)) = ScrollArea.PageUp Then
                If Me.Value > Me.Minimum + Me.LargeChange Then
                    Me.Value -= Me.LargeChange
                ElseIf Me.Value > Me.Minimum Then
                    Me.Value = Me.Minimum
                End If

                Me.OnScroll(ScrollEventType.LargeDecrement)
            End If
        End If
    End Sub

    Private Sub PerformMousePageDown()
        Me.PerformMousePageDown(Nothing)
    End Sub
    Private Sub PerformMousePageDown(ByVal state As Object)
        If Me.InvokeRequired Then
            Dim d As New PerformMousePageDownCallback(AddressOf PerformMousePageDown)
            Me.Invoke(d, New Object() {state})
        Else
            ' Same re-test as page up: paging continues only while the pointer is still over the
            ' PageDown area.
            If Me.HitTest(Me.PointToClient(MousePosition)) = ScrollArea.PageDown Then
                If Me.Value < Me.Maximum - Me.LargeChange - Me.LargeChange + 1 Then
                    Me.Value += Me.LargeChange
                ElseIf Me.Value < Me.Maximum - Me.LargeChange + 1 Then
                    Me.Value = Me.Maximum - Me.LargeChange + 1
                End If

                Me.OnScroll(ScrollEventType.LargeIncrement)
            End If
        End If
    End Sub

    Private Sub PerformScrollToTop()
        Me.Value = Me.Minimum
        Me.OnScroll(ScrollEventType.First)
    End Sub

    Private Sub PerformScrollToTop(sender As Object, e As EventArgs)
        Me.PerformScrollToTop()
    End Sub

    Private Sub PerformScrollToBottom()
        ' Bottom means the last reachable value, not Maximum, which matches the limit used by the
        ' step commands.
        Me.Value = Me.Maximum - Me.LargeChange + 1
        Me.OnScroll(ScrollEventType.Last)
    End Sub

    Private Sub PerformScrollToBottom(sender As Object, e As EventArgs)
        Me.PerformScrollToBottom()
    End Sub

    Private Sub ScrollToPosition(ByVal position As Integer)
        Dim newPosition As Integer

        Select Case Me.Orientation
            Case ScrollOrientation.VerticalScroll
                ' Centers the box on the clicked coordinate. With a 16 pixel box, a click at 120
                ' puts the leading edge at 112, which maps to 95 / 165 * 100 = 57.6, rounded to
                ' 58, before the clamp to Minimum and the last reachable value.
                newPosition = position - (Me.ScrollBoxBounds.Height \ 2)
            Case ScrollOrientation.HorizontalScroll
                newPosition = position - (Me.ScrollBoxBounds.Width \ 2)
        End Select

        Dim newValue As Integer = Me.ScrollBoxPositionToValue(newPosition)

        If newValue < Me.Minimum Then
            Me.Value = Me.Minimum
        ElseIf newValue > Me.Maximum - Me.LargeChange + 1 Then
            Me.Value = Me.Maximum - Me.LargeChange + 1
        Else
            Me.Value = newValue
        End If

        ' The jump is reported as a thumb position followed by the end of scrolling.
        Me.OnScroll(ScrollEventType.ThumbPosition)
        Me.OnScroll(ScrollEventType.EndScroll)
    End Sub

    Private Sub ScrollToPosition(sender As Object, e As EventArgs)
        If TypeOf sender Is ToolStripMenuItem Then
            With CType(sender, ToolStripMenuItem)
                ' Only an Integer Tag is accepted; the TypeOf test by itself already rules out
                ' Nothing.
                If .Tag IsNot Nothing AndAlso TypeOf .Tag Is Integer Then
                    Me.ScrollToPosition(CType(.Tag, Integer))
                End If
            End With
        End If
    End Sub
#End Region

#Region "Rendering"
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' The base fill uses the theme window color; OnPaint then draws translucent layers over
        ' it.
        Using b As New SolidBrush(UI.Theming.Colors.Window)
            pevent.Graphics.FillRectangle(b, 0, 0, Me.Width, Me.Height)
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Try
            ' Draw our-own background using extant clipping area
            If SystemInformation.HighContrast Then
                ' High contrast mode fills the control with a 2 by 2 black and white checker tiled
                ' by the TextureBrush, giving a dither pattern.
                Using bmp As New Bitmap(2, 2)
                    With bmp
                        .SetPixel(0, 0, Color.Black)
                        .SetPixel(0, 1, Color.White)
                        .SetPixel(1, 0, Color.White)
                        .SetPixel(1, 1, Color.Black)
                    End With

                    Using b As New TextureBrush(bmp)
                        e.Graphics.FillRectangle(b, 0, 0, Me.Width, Me.Height)
                    End Using
                End Using
            Else
                ' The gradient runs across the bar's thickness, so a vertical bar shades from left
                ' to right.
                Dim gMode As Drawing2D.LinearGradientMode
                Select Case Me.Orientation
                    Case ScrollOrientation.VerticalScroll
                        gMode = Drawing2D.LinearGradientMode.Horizontal
                    Case ScrollOrientation.HorizontalScroll
                        gMode = Drawing2D.LinearGradientMode.Vertical
                End Select
                Using b As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Me.Width, Me.Height), Color.FromArgb(10, Color.Black), Color.FromArgb(5, Color.Black), gMode)
                    With b
                        ' Blend factors 0, 1, 0 at positions 0, 0.5 and 1 make the color reach the
                        ' end color in the middle and return to the start color at both edges.
                        .Blend = New Drawing2D.Blend With {.Positions = New Single() {0, 0.5, 1}, .Factors = New Single() {0, 1, 0}}
                    End With
                    e.Graphics.FillRectangle(b, 0, 0, Me.Width, Me.Height)
                End Using

                Using p As New Pen(Color.FromArgb(15, Color.Black))
                    ' Width - 1 and Height - 1 keep the one pixel outline inside the client area.
                    e.Graphics.DrawRectangle(p, 0, 0, Me.Width - 1, Me.Height - 1)
                End Using
            End If


            Dim arrowColor, borderColor, faceColor As Color

            ' Highlight the ScrollBarEx while the mouse is over it or it has capture.
            If Me.RectangleToScreen(New Rectangle(0, 0, Me.Width, Me.Height)).Contains(MousePosition) OrElse Me.Capture = True Then
                arrowColor = UI.Theming.Colors.ScrollBarSelectedArrow
                borderColor = UI.Theming.Colors.ScrollBarSelectedBorder
                faceColor = UI.Theming.Colors.ScrollBarSelectedFace
            Else
                arrowColor = UI.Theming.Colors.ScrollBarArrow
                borderColor = UI.Theming.Colors.ScrollBarBorder
                faceColor = UI.Theming.Colors.ScrollBarFace
            End If

            Using faceB As New SolidBrush(faceColor), borderP As New Pen(borderColor)
                'Draw up and down buttons (and change the arrows, if the scroll
                'bar orientation is horizontal).
                Dim bounds As Rectangle = Me.UpArrowBounds
                ' Each part is a rounded rectangle with radius 3, filled with the face color and
                ' outlined with the border color.
                Using path = UI.GraphicsUtils.RoundRectangle(bounds, 3)
                    e.Graphics.FillPath(faceB, path)
                    e.Graphics.DrawPath(borderP, path)
                End Using

                Select Case Me.Orientation
                    Case ScrollOrientation.VerticalScroll
                        Me.DrawArrow(e.Graphics, bounds, ArrowDirection.Up, arrowColor)

                    Case ScrollOrientation.HorizontalScroll
                        Me.DrawArrow(e.Graphics, bounds, ArrowDirection.Left, arrowColor)
                End Select

                bounds = Me.DownArrowBounds
                Using path = UI.GraphicsUtils.RoundRectangle(bounds, 3)
                    e.Graphics.FillPath(faceB, path)
                    e.Graphics.DrawPath(borderP, path)
                End Using

                Select Case Me.Orientation
                    Case ScrollOrientation.VerticalScroll
                        Me.DrawArrow(e.Graphics, bounds, ArrowDirection.Down, arrowColor)

                    Case ScrollOrientation.HorizontalScroll
                        Me.DrawArrow(e.Graphics, bounds, ArrowDirection.Right, arrowColor)
                End Select

                ' ALWAYS draw the scroll box with gripper.
                bounds = Me.ScrollBoxBounds
                ' The box is drawn after both buttons, so it covers the track.
                Using path = UI.GraphicsUtils.RoundRectangle(bounds, 3)
                    e.Graphics.FillPath(faceB, path)
                    e.Graphics.DrawPath(borderP, path)
                End Using

                ' The gripper needs more than 13 pixels along the axis to fit its lines.
                If (Me.Orientation = ScrollOrientation.VerticalScroll AndAlso bounds.Height > 13) _
                  OrElse (Me.Orientation = ScrollOrientation.HorizontalScroll AndAlso bounds.Width > 13) Then
                    ' Draw the gripper
                    Using light As New Pen(Color.FromArgb(125, Color.Black)), dark As New Pen(Color.FromArgb(ContinuousRepeatDelay, Color.White))
                        Select Case Me.Orientation
                            Case ScrollOrientation.VerticalScroll
                                ' Four lines are drawn at -4, -2, 0 and +2 from the box center,
                                ' each paired with a line one pixel further down or right in the
                                ' other pen, inset from the sides.
                                For y As Integer = (bounds.Top + bounds.Height \ 2 - 4) To (bounds.Top + bounds.Height \ 2 + 2) Step 2
                                    e.Graphics.DrawLine(light, 4, y, bounds.Right - 5, y)
                                    e.Graphics.DrawLine(dark, 5, y + 1, bounds.Right - 5, y + 1)
                                Next

                            Case ScrollOrientation.HorizontalScroll
                                For x As Integer = (bounds.Left + bounds.Width \ 2 - 4) To (bounds.Left + bounds.Width \ 2 + 2) Step 2
                                    e.Graphics.DrawLine(light, x, 4, x, bounds.Bottom - 5)
                                    e.Graphics.DrawLine(dark, x + 1, 5, x + 1, bounds.Bottom - 5)
                                Next
                        End Select
                    End Using
                End If
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DrawArrow(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal direction As ArrowDirection, ByVal foreColor As Color)
        ' Integer division puts the center just before the middle for even sizes. The arrow is
        ' five rows or columns of widths 1, 3, 5, 7 and 9 stacked into a triangle around that
        ' point.
        Dim center = New Point(bounds.Left + bounds.Width \ 2, bounds.Top + bounds.Height \ 2)

        Using b As New SolidBrush(foreColor)
            Select Case direction
                Case ArrowDirection.Up
                    g.FillRectangle(b, center.X, center.Y - 2, 1, 1)
                    g.FillRectangle(b, center.X - 1, center.Y - 1, 3, 1)
                    g.FillRectangle(b, center.X - 2, center.Y, 5, 1)
                    g.FillRectangle(b, center.X - 3, center.Y + 1, 7, 1)
                    g.FillRectangle(b, center.X - 4, center.Y + 2, 9, 1)

                Case ArrowDirection.Down
                    g.FillRectangle(b, center.X - 4, center.Y - 2, 9, 1)
                    g.FillRectangle(b, center.X - 3, center.Y - 1, 7, 1)
                    g.FillRectangle(b, center.X - 2, center.Y, 5, 1)
                    g.FillRectangle(b, center.X - 1, center.Y + 1, 3, 1)
                    g.FillRectangle(b, center.X, center.Y + 2, 1, 1)

                Case ArrowDirection.Left
                    g.FillRectangle(b, center.X - 3, center.Y, 1, 1)
                    g.FillRectangle(b, center.X - 2, center.Y - 1, 1, 3)
                    g.FillRectangle(b, center.X - 1, center.Y - 2, 1, 5)
                    g.FillRectangle(b, center.X, center.Y - 3, 1, 7)
                    g.FillRectangle(b, center.X + 1, center.Y - 4, 1, 9)

                Case ArrowDirection.Right
                    g.FillRectangle(b, center.X - 1, center.Y - 4, 1, 9)
                    g.FillRectangle(b, center.X, center.Y - 3, 1, 7)
                    g.FillRectangle(b, center.X + 1, center.Y - 2, 1, 5)
                    g.FillRectangle(b, center.X + 2, center.Y - 1, 1, 3)
                    g.FillRectangle(b, center.X + 3, center.Y, 1, 1)

            End Select
        End Using
    End Sub

    ''' <summary>
    ''' Used only by DrawArrow; horizontal bars draw Left and Right on the same two buttons.
    ''' </summary>
    Private Enum ArrowDirection
        Up
        Down
        Left
        Right
    End Enum
#End Region
End Class
