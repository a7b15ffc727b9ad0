' Panel control that paints its background as a linear gradient from BackColor to BackColor2, in
' the direction set by GradientMode, and can outline itself with a one-pixel border. Each property
' setter invalidates the control, so a change repaints at once. The gradient and border are drawn
' only when Version.OperatingSystem.IsWindowsVistaOrGreater is true. High-contrast mode replaces
' the gradient with the system control colour.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class GradientPanel

    Private m_BackColor2 As Color
    Private m_GradientMode As LinearGradientMode = LinearGradientMode.Vertical
    Private _ThemedBorder As Boolean = False

    ''' <summary>
    ''' These Reset and ShouldSerialize methods follow the designer naming convention for
    ''' BackColor2. Resetting sets BackColor2 equal to BackColor, and the value is written to
    ''' designer code only when the two differ.
    ''' </summary>
    Public Sub ResetBackColor2()
        BackColor2 = BackColor
    End Sub
    Public Function ShouldSerializeBackColor2() As Boolean
        Return BackColor2 <> BackColor
    End Function
    <Description("The second color in the gradient."), Category("Appearance"), Browsable(True)> _
    Public Property BackColor2() As Color
        Get
            Return m_BackColor2
        End Get
        Set(ByVal value As Color)
            m_BackColor2 = value
            Invalidate()
        End Set
    End Property

    <DefaultValue(LinearGradientMode.Vertical), Category("Appearance"), Browsable(True)> _
    <Description("Specifies the direction in which the change of color occurs for the gradient.")> _
    Public Property GradientMode() As LinearGradientMode
        Get
            Return m_GradientMode
        End Get
        Set(ByVal value As LinearGradientMode)
            m_GradientMode = value
            Invalidate()
        End Set
    End Property

    <DefaultValue(False), Category("Appearance"), Browsable(True)> _
    <Description("Specifies whether a 1px themed border should be drawn. The BorderStyle property should be set to Windows.Forms.BorderStyle.None when using this property.")> _
    Public Property ThemedBorder() As Boolean
        Get
            Return _ThemedBorder
        End Get
        Set(ByVal value As Boolean)
            _ThemedBorder = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The base background is painted first, so when neither branch below applies the panel shows
    ''' its plain background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        If SystemInformation.HighContrast Then
            e.Graphics.FillRectangle(SystemBrushes.Control, ClientRectangle)
        ElseIf Version.OperatingSystem.IsWindowsVistaOrGreater Then
            ' ClientRectangle sets both the fill area and the gradient's extent, so the full
            ' colour range spans the current client size. ResizeRedraw in the constructor repaints
            ' it on resize.
            Using br As New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, BackColor, BackColor2, GradientMode)
                e.Graphics.FillRectangle(br, ClientRectangle)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If ThemedBorder AndAlso Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Using p As New Pen(UI.Theming.Colors.PaneSeparator, 1.0!)
                ' Width - 1 and Height - 1 keep the 1-pixel pen inside the control, since
                ' DrawRectangle covers one pixel beyond the given width and height.
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        UpdateStyles()
        'Add any initialization after the InitializeComponent() call
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' Compositing paints the window and its children bottom-up with double-buffering,
            ' which reduces flicker while the gradient redraws.
            cp.ExStyle = cp.ExStyle Or &H2000000 ' Turn on WS_EX_COMPOSITED
            Return cp
        End Get
    End Property
End Class
