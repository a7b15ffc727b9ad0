' Owner-drawn search buttons that paint everything themselves instead of using the stock Button
' look. OnPaint clears the background, draws only an outline in the designer, and otherwise, when
' enabled and Active, fills and borders the button in pressed or hover/focus colors. Those colors
' come from the theming colors when Themed is set and from the renderer's color table when it is
' not. The Image is then centered, as a temporary grayed copy when the button is disabled.
' Property setters and capture changes invalidate the control so each state change is repainted,
' and InstantSearchDropDownButton reuses this painting and draws an arrow on top.
Partial Public Class InstantSearchButton
    Inherits Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When False, the button cannot take focus and OnPaint skips the pressed and hover highlight,
    ''' though the image is still drawn.
    ''' </summary>
    Private m_Active As Boolean = True
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Specifies whether the button will be pushable or not.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property Active() As Boolean
        Get
            Return Me.m_Active
        End Get
        Set(ByVal value As Boolean)
            Me.m_Active = value
            ' The Selectable style decides whether the control can receive focus, and UpdateStyles
            ' applies the change immediately.
            If (value) Then
                SetStyle(ControlStyles.Selectable, True)
                UpdateStyles()
            Else
                SetStyle(ControlStyles.Selectable, False)
                UpdateStyles()
            End If
            Me.Invalidate(False)
        End Set
    End Property

    ''' <summary>
    ''' The values look like bit flags, with All = 3 = LeftOnly (1) Or VerticalOnly (2), but OnPaint
    ''' matches each value exactly. All draws a full rectangle, VerticalOnly draws the left and
    ''' right edges, and None or any other value draws no border.
    ''' </summary>
    Public Enum BorderStyles
        None = &H0
        LeftOnly = &H1
        VerticalOnly = &H2
        All = &H3
    End Enum
    Private m_BorderStyle As BorderStyles = BorderStyles.All
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The sides of the button that a border will be shown on.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue(BorderStyles.All)> _
    Public Property BorderStyle() As BorderStyles
        Get
            Return Me.m_BorderStyle
        End Get
        Set(ByVal value As BorderStyles)
            Me.m_BorderStyle = value
            Me.Invalidate(False)
        End Set
    End Property

    ''' <summary>
    ''' Besides choosing the highlight colors, this decides the disabled background: unthemed
    ''' disabled buttons clear to SystemColors.Control rather than BackColor.
    ''' </summary>
    Private m_Themed As Boolean = False
    <System.ComponentModel.Description("Specifies whether the button will be themed to match the application ToolStrips.")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property Themed() As Boolean
        Get
            Return Me.m_Themed
        End Get
        Set(ByVal value As Boolean)
            Me.m_Themed = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
        Get
            Return New System.Drawing.Size(16, 16)
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' The whole surface is cleared first, because no base painting runs and every state must
        ' start from a blank background.
        If (Not Me.Themed AndAlso Not Me.Enabled) Then
            pevent.Graphics.Clear(SystemColors.Control)
        Else
            pevent.Graphics.Clear(Me.BackColor)
        End If

        ' In the designer only a black outline is drawn, so the control stays visible without
        ' highlight or image, and painting ends here.
        If (Me.DesignMode) Then
            Using pen As Drawing.Pen = New Drawing.Pen(Drawing.Color.Black, 1)
                pevent.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
            End Using
            Return
        End If

        ' The pointer is tested against the screen position at paint time, not tracked from mouse
        ' events. For a 16x16 button at screen (100,50), a pointer at (110,60) counts as over it,
        ' but (116,60) does not, because Contains excludes the right edge.
        Dim mouseOver As Boolean = Me.RectangleToScreen(New Rectangle(0, 0, Width, Height)).Contains(MousePosition)
        If (Me.Enabled AndAlso Me.Active) Then
            ' The pressed look needs the pointer inside while the mouse is captured. If the user
            ' drags out while holding, Capture keeps the hover look via the next branch.
            If (mouseOver AndAlso Me.Capture) Then
                ' User pressing
                Dim backColor As Drawing.Color
                If (Me.Themed) Then
                    backColor = UI.Theming.Colors.InstantSearchButtonPressedBackground
                Else
                    backColor = UI.ToolStripRenderer.ColorTable.ButtonPressedHighlight
                End If
                Dim borderColor As Drawing.Color
                If (Me.Themed) Then
                    borderColor = UI.Theming.Colors.InstantSearchBoxSelectedBorder
                Else
                    borderColor = UI.ToolStripRenderer.ColorTable.ButtonPressedHighlightBorder
                End If
                Using brush As Drawing.SolidBrush = New Drawing.SolidBrush(backColor), pen As Drawing.Pen = New Drawing.Pen(borderColor)
                    ' The fill covers the full size, while borders use Width - 1 and Height - 1 so
                    ' a 1-pixel pen lands on the last visible pixel; a 16-wide button gets its
                    ' right edge at x = 15.
                    pevent.Graphics.FillRectangle(brush, 0, 0, Me.Width, Me.Height)
                    Select Case Me.BorderStyle
                        Case InstantSearchButton.BorderStyles.All
                            pevent.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
                        Case InstantSearchButton.BorderStyles.LeftOnly
                            pevent.Graphics.DrawLine(pen, 0, 0, 0, Me.Height - 1)
                        Case InstantSearchButton.BorderStyles.VerticalOnly
                            pevent.Graphics.DrawLine(pen, 0, 0, 0, Me.Height - 1)
                            pevent.Graphics.DrawLine(pen, Width - 1, 0, Me.Width - 1, Me.Height - 1)
                        Case Else
                    End Select
                End Using
            ElseIf (mouseOver OrElse Me.Capture OrElse Me.Focused) Then
                'User hover/focus
                Dim backColor As Drawing.Color
                If (Me.Themed) Then
                    backColor = UI.Theming.Colors.InstantSearchButtonSelectedBackground
                Else
                    backColor = UI.ToolStripRenderer.ColorTable.ButtonSelectedHighlight
                End If
                Dim borderColor As Drawing.Color
                If (Me.Themed) Then
                    ' Themed buttons use the same border color for hover and pressed; only the
                    ' background differs.
                    borderColor = UI.Theming.Colors.InstantSearchBoxSelectedBorder
                Else
                    borderColor = UI.ToolStripRenderer.ColorTable.ButtonSelectedHighlightBorder
                End If
                Using brush As Drawing.SolidBrush = New Drawing.SolidBrush(backColor), pen As Drawing.Pen = New Drawing.Pen(borderColor)
                    pevent.Graphics.FillRectangle(brush, 0, 0, Me.Width, Me.Height)
                    Select Case Me.BorderStyle
                        Case InstantSearchButton.BorderStyles.All
                            pevent.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
                        Case InstantSearchButton.BorderStyles.LeftOnly
                            pevent.Graphics.DrawLine(pen, 0, 0, 0, Me.Height - 1)
                        Case InstantSearchButton.BorderStyles.VerticalOnly
                            pevent.Graphics.DrawLine(pen, 0, 0, 0, Me.Height - 1)
                            pevent.Graphics.DrawLine(pen, Width - 1, 0, Me.Width - 1, Me.Height - 1)
                        Case Else
                    End Select
                End Using
            End If
        End If

        If (Me.Image IsNot Nothing) Then
            If (Me.Enabled) Then
                ' Integer division centers the image. For example, a 12px image in a 16px button
                ' is drawn at offset (16 - 12) \ 2 = 2, and an image larger than the button gets a
                ' negative offset and is clipped.
                pevent.Graphics.DrawImage(Me.Image, (Me.Width - Me.Image.Width) \ 2, (Me.Height - Me.Image.Height) \ 2, Me.Image.Width, Me.Image.Height)
            Else
                Dim img As Drawing.Image = Nothing
                ' A grayed copy is created on every disabled paint and disposed right after
                ' drawing.
                img = ToolStripRenderer.CreateDisabledImage(Me.Image)
                pevent.Graphics.DrawImage(img, (Me.Width - img.Width) \ 2, (Me.Height - img.Height) \ 2, img.Width, img.Height)
                img.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Capture changes on mouse press and release, so repainting here shows and then clears the
    ''' pressed look.
    ''' </summary>
    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As System.EventArgs)
        Me.Invalidate()
        MyBase.OnMouseCaptureChanged(e)
    End Sub
End Class

''' <summary>
''' Drop-down variant that paints the base button and then draws a small downward arrow in the
''' middle, colored by state.
''' </summary>
Public Class InstantSearchDropDownButton
    Inherits InstantSearchButton

    Private Shadows Property Image() As System.Drawing.Image
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            MyBase.Image = Nothing
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)

        ' This holds the center point, not a size; a 16x16 button gives (8,8).
        Dim size As New Drawing.Point(Me.Width \ 2, Me.Height \ 2)
        Dim color As Drawing.Color
        If (Me.DesignMode) Then
            color = SystemColors.ControlText
        ElseIf (Me.Enabled) Then
            ' This mirrors the base hover test. The arrow keeps its normal color only when the
            ' pointer is outside, there is no capture and the button has no focus.
            If ((Not Me.RectangleToScreen(New Rectangle(0, 0, Width, Height)).Contains(MousePosition) AndAlso Not Capture) AndAlso Not Me.Focused) Then
                'Normal not selected button color
                If (Me.Themed) Then
                    color = CType(UI.Theming.ToolStripRenderer.ColorTable, UI.Theming.ThemedColorTable).ToolStripText
                Else
                    color = SystemColors.ControlText
                End If
            Else
                'Mouse or focus selected button color
                If (Me.Themed) Then
                    color = CType(UI.Theming.ToolStripRenderer.ColorTable, UI.Theming.ThemedColorTable).ToolStripButtonSelectedText
                Else
                    color = SystemColors.HighlightText
                End If
            End If
        Else
            'Inaccessible disabled color
            If (Me.Themed) Then
                color = CType(UI.Theming.ToolStripRenderer.ColorTable, UI.Theming.ThemedColorTable).ToolStripDisabledText
            Else
                color = SystemColors.GrayText
            End If
        End If

        ' The arrow is four centered rows of widths 7, 5, 3 and 1. With center (8,8), they cover x
        ' 5–11 at y 6, x 6–10 at y 7, x 7–9 at y 8, and x 8 at y 9.
        Using brush As New Drawing.SolidBrush(color)
            'Draw the triangle/arrow
            pevent.Graphics.FillRectangle(brush, size.X - 3, size.Y - 2, 7, 1)
            pevent.Graphics.FillRectangle(brush, size.X - 2, size.Y - 1, 5, 1)
            pevent.Graphics.FillRectangle(brush, size.X - 1, size.Y, 3, 1)
            pevent.Graphics.FillRectangle(brush, size.X, size.Y + 1, 1, 1)
        End Using
    End Sub
End Class
