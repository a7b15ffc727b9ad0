' A tree view that reports its native scroll bar state to a custom scroll bar host and can show a
' message in place of its nodes. Around every WM_PAINT, after it by default or before it when
' DeferWmPaint is set, it reads both native scroll bars and raises UnmanagedScroll with their
' data. Setting DisplayMessage turns on user painting so OnPaint draws the message; clearing it
' returns to native drawing. Owner-drawn nodes use the UI.Theming highlight colors, and
' double-clicks are swallowed while check boxes are shown.
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.InteropServices

Imports Zalnezo.CustomScrollBarControlHost

Public Class TreeViewEx

    Implements CustomScrollBarControlHost.ISupportCustomScrollBars

    ''' <summary>
    ''' Nothing or empty means the normal node view.
    ''' </summary>
    Private _DisplayMessage As String
    ''' <summary>
    ''' Chooses whether scroll data is reported before or after the native paint.
    ''' </summary>
    Private m_DeferWmPaint As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            If Version.OperatingSystem.IsWindowsVistaOrGreater Then
                Dim cp As CreateParams = MyBase.CreateParams
                ' On Vista or later the composited style double-buffers painting of the window and
                ' its children.
                cp.ExStyle = cp.ExStyle Or CInt(Win32.ExtendedWindowStyle.Composited)
                Return cp
            Else
                Return MyBase.CreateParams
            End If
        End Get
    End Property

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' With check boxes on, a double click is consumed here and never reaches the native tree
        ' view.
        If m.Msg = Win32.Messages.LButtonDblClk AndAlso Me.CheckBoxes Then

            m.Result = IntPtr.Zero

        ElseIf m.Msg = Win32.Messages.Paint Then
            ' Deferred mode reports scroll state before painting; otherwise the report reflects
            ' the state after the native paint.
            If DeferWmPaint Then
                OnUnmanagedScroll()
                MyBase.WndProc(m)
            Else
                MyBase.WndProc(m)
                OnUnmanagedScroll()
            End If
        Else
            MyBase.WndProc(m)
        End If

    End Sub
    <DefaultValue(""), Description("Specifies a message to display instead of the normal tree node view. Leave this property empty for the normal view."), System.ComponentModel.Category("Appearance"), System.ComponentModel.Browsable(True)>
    Public Property DisplayMessage() As String
        Get
            Return Me._DisplayMessage
        End Get
        Set(ByVal value As String)
            Me._DisplayMessage = value
            ' User painting is on only while a message is set, so OnPaint replaces native drawing;
            ' ResizeRedraw keeps the centered text placed correctly after a resize.
            Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, Not String.IsNullOrEmpty(value))
            Me.UpdateStyles()
        End Set
    End Property

    Protected Overrides Overloads Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' The message is centered and word-wrapped in the client area, inset 10 pixels on each
        ' side and 30 pixels top and bottom.
        Windows.Forms.TextRenderer.DrawText(e.Graphics, _
            Me.DisplayMessage, _
            Me.Font, Rectangle.Inflate(Me.ClientRectangle, -10, -30), UI.Theming.Colors.WindowGrayText, _
            TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak)

    End Sub

    Protected Overrides Sub OnDrawNode(ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs)

        Dim nodeBackColor As System.Drawing.Color = Me.BackColor
        Dim nodeForeColor As System.Drawing.Color = Me.ForeColor
        Dim ownerDrawn As Boolean = False

        ' Focus wins over selection, and selection shows inactive colors only when focus is
        ' outside the control; a disabled control grays unselected text.
        If (e.State And TreeNodeStates.Focused) = TreeNodeStates.Focused Then

            nodeBackColor = UI.Theming.Colors.Highlight
            nodeForeColor = UI.Theming.Colors.HighlightText
            ownerDrawn = True

        ElseIf (e.State And TreeNodeStates.Selected) = TreeNodeStates.Selected _
         AndAlso Not Me.ContainsFocus Then

            nodeBackColor = UI.Theming.Colors.InactiveHighlight
            nodeForeColor = UI.Theming.Colors.InactiveHighlightText
            ownerDrawn = True

        ElseIf Not Me.Enabled Then

            nodeForeColor = UI.Theming.Colors.WindowGrayText

        End If

        Using backBrush As New SolidBrush(nodeBackColor)

            e.Graphics.FillRectangle(backBrush, e.Node.Bounds)

        End Using

        Dim preferredSize As Size = TextRenderer.MeasureText(e.Node.Text, Me.Font, _
            New Size(0, 0), TextFormatFlags.NoPrefix)

        ' Centers the text in the node bounds: a bounds width of 80 with text width 50 puts it at
        ' Left + 15.
        TextRenderer.DrawText(e.Graphics, e.Node.Text, Me.Font, _
            New Point(e.Node.Bounds.Left + (e.Node.Bounds.Width - preferredSize.Width) \ 2, _
                e.Node.Bounds.Top + (e.Node.Bounds.Height - preferredSize.Height) \ 2), _
                nodeForeColor, TextFormatFlags.NoPrefix)

        If Me.ShowFocusCues Then

            If (e.State And TreeNodeStates.Focused) = TreeNodeStates.Focused Then

                ControlPaint.DrawFocusRectangle(e.Graphics, e.Node.Bounds)

            End If

        End If

    End Sub

    Public Event UnmanagedScroll As ISupportCustomScrollBars.UnmanagedScrollEventHandler _
        Implements ISupportCustomScrollBars.UnmanagedScroll
    ''' <summary>
    ''' Collects both the scroll bar info and the scroll info for each bar; cbSize must hold the
    ''' structure size before GetScrollBarInfo is called.
    ''' </summary>
    Protected Sub OnUnmanagedScroll()
        Dim vertinfo As New Win32.ScrollBarInfo
        Dim vertScroll As New Win32.ScrollInfo(Win32.ScrollInfoFlag.All, _
                              0, 0, 0, 0, 0)
        vertinfo.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(Win32.ScrollBarInfo))
        Dim horinfo As New Win32.ScrollBarInfo
        Dim horiScroll As New Win32.ScrollInfo(Win32.ScrollInfoFlag.All, _
                           0, 0, 0, 0, 0)
        horinfo.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(Win32.ScrollBarInfo))

        Win32.GetScrollBarInfo(Me.Handle, Win32.SystemObjectId.VScroll, vertinfo)
        Win32.GetScrollInfo(Me.Handle, Win32.ScrollInfoBar.VScroll, vertScroll)

        Win32.GetScrollBarInfo(Me.Handle, Win32.SystemObjectId.HScroll, horinfo)
        Win32.GetScrollInfo(Me.Handle, Win32.ScrollInfoBar.HScroll, horiScroll)
        ' Handlers receive the vertical and horizontal data as read at this point in the paint
        ' cycle.
        RaiseEvent UnmanagedScroll(Me, New UnmanagedScrollEventArgs(vertinfo, vertScroll, horinfo, horiScroll))
    End Sub
    ''' <summary>
    ''' Hidden from the Properties window; it is set through the ISupportCustomScrollBars interface.
    ''' </summary>
    <Browsable(False)>
    Public Property DeferWmPaint() As Boolean Implements ISupportCustomScrollBars.DeferWmPaint
        Get
            Return m_DeferWmPaint
        End Get
        Set(ByVal value As Boolean)
            m_DeferWmPaint = value
        End Set
    End Property
End Class
