' Wraps a native hot-key window inside a WinForms Control, and supplies a themed ToolStrip
' renderer together with its color table. HotKeyControl sends font, key, modifier, rule,
' visibility and focus operations as messages or Win32 calls to one inner window handle. It reads
' the font and hot key back from that window on every access instead of keeping its own copy.
' ThemedToolStripRenderer is built around a ThemedColorTable and paints the backgrounds and
' borders of status strips, menu strips, drop-downs and plain tool strips from that table's
' colors, which it reads at paint time. ThemedColorTable picks each color by switching on
' CurrentTheme over the Blue, Silver and Black members of the Theme enum. Every overridden color
' returns a base-table color in high contrast, and the renderer hands painting to its base class
' in that mode too.
Partial Public Class UI

    Partial Public Class HotKeys

        Partial Public Class HotKeyControl
            Inherits Control

            ''' <summary>
            ''' Window handle of the inner control. Every SendMessage, ShowWindow and SetFocus call
            ''' in this class targets it, so the font and hot-key values always come from this
            ''' window rather than from managed state.
            ''' </summary>
            Private m_InnerHandle As IntPtr
            ''' <summary>
            ''' Set by SetHotKeyRules after the rules have been sent to the window, so it mirrors
            ''' the last disallowed-modifier rules applied through this wrapper.
            ''' </summary>
            Private m_HotKeyRules As Win32.SetHotKeyRulesModifier
            ''' <summary>
            ''' Set together with m_HotKeyRules in SetHotKeyRules. It holds the default modifiers
            ''' last sent to the window.
            ''' </summary>
            Private m_DefaultModifiers As Win32.GetHotKeyModifier


            Public Event ValidHotKey As ValidHotKeyEventHandler

            Public Event ConflictHotKey As ConflictHotKeyEventHandler

            Public Event DisallowedHotKey As DisallowedHotKeyEventHandler

            Public Overloads Property Font() As Font
                Get
                    ' Asks the inner window for its font handle on every read instead of returning
                    ' MyBase.Font. A zero reply is mapped to Nothing.
                    Dim Value As Int32

                    Value = Win32.SendMessage( _
                        m_InnerHandle, Win32.Messages.GetFont, _
                        0, 0)
                    If Value = 0 Then
                        Return Nothing
                    Else

                        ' A nonzero reply is treated as a GDI font handle and wrapped in a new
                        ' managed Font, so each read returns a distinct Font object built from the
                        ' window's current handle.
                        Dim FontHandle As New IntPtr(Value)
                        Return Font.FromHfont(FontHandle)
                    End If

                End Get
                Set(ByVal value As Font)
                    ' Nothing is sent as a zero font handle. Both branches pass 1 as the last
                    ' message argument.
                    If value Is Nothing Then
                        Win32.SendMessage( _
                            m_InnerHandle, Win32.Messages.SetFont, _
                            0, 1)
                    Else
                        ' ToHfont creates a GDI handle from the managed font, and that handle is
                        ' narrowed to Int32 for the message parameter.
                        Win32.SendMessage( _
                            m_InnerHandle, Win32.Messages.SetFont, _
                            value.ToHfont.ToInt32, 1)
                    End If
                    ' MyBase.Font is updated after the native window, so the managed Control's
                    ' Font property agrees with the font sent to the inner window.
                    MyBase.Font = value
                End Set
            End Property

            Public Shadows ReadOnly Property Key() As Keys
                Get
                    Dim Value As Int32

                    ' Each read sends a fresh GetHotKey query, so Key and Modifiers can reflect
                    ' different moments. The reply is narrowed to Int16 with a checked CType,
                    ' which raises OverflowException for a reply outside -32768 to 32767. The byte
                    ' that Win32.LoByte extracts from that word becomes the Keys value.
                    Value = Win32.SendMessage( _
                        m_InnerHandle, Win32.Messages.GetHotKey, _
                        0, 0)
                    Return CType( _
                        Win32.LoByte(CType(Value, Int16)), _
                        Keys)
                End Get
            End Property

            Public Shadows ReadOnly Property Modifiers() As Win32.GetHotKeyModifier
                Get
                    Dim Value As Int32

                    ' Same GetHotKey query as Key, but this keeps the byte Win32.HiByte extracts
                    ' and casts it to GetHotKeyModifier. The two bytes together form the word that
                    ' SetHotKey packs.
                    Value = Win32.SendMessage( _
                        m_InnerHandle, Win32.Messages.GetHotKey, _
                        0, 0)

                    Return CType( _
                        Win32.HiByte(CType(Value, Int16)), _
                        Win32.GetHotKeyModifier)
                End Get
            End Property

            Public Shadows Sub SetHotKey( _
              ByVal modifiers As Win32.GetHotKeyModifier, _
              ByVal key As Keys)
                ' Packs key and modifiers into one word with Win32.MakeWord. CType to Byte is
                ' checked: Keys.F5 (116) fits, but a Keys value above 255, such as one carrying
                ' Keys.Control (&H20000), throws OverflowException. For a value set here to read
                ' back unchanged through Key and Modifiers, MakeWord's first argument must land in
                ' the byte Win32.LoByte returns.
                Win32.SendMessage( _
                    m_InnerHandle, Win32.Messages.SetHotKey, _
                    Win32.MakeWord( _
                        CType(key, Byte), CType(modifiers, Byte)), 0)
            End Sub

            Public Sub SetHotKeyRules( _
              ByVal disallowedModifiers As Win32.SetHotKeyRulesModifier, _
              ByVal defaultModifiers As Win32.GetHotKeyModifier)
                ' The disallowed-modifier flags go as the first message argument and the default
                ' modifiers as the second, each converted implicitly from its enum. The message's
                ' return value is ignored, and the fields below are updated whatever it was.
                Win32.SendMessage( _
                    m_InnerHandle, Win32.Messages.SetHotKeyRules, _
                    disallowedModifiers, defaultModifiers)
                m_HotKeyRules = disallowedModifiers
                m_DefaultModifiers = defaultModifiers
            End Sub

            Public Shadows Sub Hide()
                ' Shadows, not Overrides: a call made through a Control-typed reference runs
                ' Control.Hide instead, which changes visibility without calling ShowWindow on the
                ' inner handle. Here the inner window is hidden first, then MyBase.Visible is
                ' cleared.
                Win32.ShowWindow(m_InnerHandle, Win32.ShowWindowFlag.Hide)
                MyBase.Visible = False
            End Sub

            Public Shadows Sub Show()
                ' Mirror of Hide: the inner window is shown before MyBase.Visible is set. The same
                ' Shadows caveat applies to calls made through a Control reference.
                Win32.ShowWindow(m_InnerHandle, Win32.ShowWindowFlag.Show)
                MyBase.Visible = True
            End Sub

            ''' <summary>
            ''' Runs whenever the wrapper Control itself receives focus, so keyboard focus always
            ''' ends on the inner window that the hot-key messages address.
            ''' </summary>
            Private Sub HotKeyControl_GotFocus( _
              ByVal sender As Object, ByVal e As EventArgs) _
              Handles Me.GotFocus
                '
                ' Force focus onto the internal control.
                '
                Win32.SetFocus(m_InnerHandle)
            End Sub

        End Class
    End Class

    Partial Public Class Theming

        ''' <summary>
        ''' Provides an implementation of a ToolStripRenderer which can properly
        ''' render a ToolStrip with Windows XP Themes enabled.
        ''' </summary>
        Partial Public Class ThemedToolStripRenderer
            Inherits Windows.Forms.ToolStripProfessionalRenderer

            ''' <summary>
            ''' The renderer is bound to a new ThemedColorTable. OnRenderToolStripBorder depends on
            ''' this when it casts ColorTable to that type.
            ''' </summary>
            Public Sub New()
                MyBase.New(New Theming.ThemedColorTable())
                ' RoundedEdges is turned off so the base renderer draws square corners, matching
                ' the rectangular outlines and full-width lines drawn below.
                MyBase.RoundedEdges = False
                ' The overridden getters in ThemedColorTable never read UseSystemColors. It
                ' affects only the inherited colors and the MyBase values those getters return in
                ' high contrast.
                Me.ColorTable.UseSystemColors = True
            End Sub

            Protected Overrides Sub OnRenderToolStripBackground( _
                ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)

                ' In high contrast all custom painting is skipped and the base renderer paints the
                ' background, so theme gradients never replace the system contrast colors.
                If SystemInformation.HighContrast Then
                    MyBase.OnRenderToolStripBackground(e)
                    Return
                End If

                ' Order matters here. StatusStrip, MenuStrip and ToolStripDropDown all derive from
                ' ToolStrip, so each must be tested before the general ToolStrip branch, or it
                ' would get the plain tool-strip gradient and shine.
                If TypeOf e.ToolStrip Is StatusStrip Then
                    '
                    ' The StatusStrip has no borders by default.  A border to the 
                    ' top is added by OnRenderToolStripBorder. This method is 
                    ' responsible for drawing the background.
                    '
                    Using br As New System.Drawing.Drawing2D.LinearGradientBrush( _
                        e.ToolStrip.ClientRectangle, ColorTable.StatusStripGradientBegin, _
                        ColorTable.StatusStripGradientEnd, _
                        Drawing2D.LinearGradientMode.Vertical)
                        ' The brush spans the whole ClientRectangle while only AffectedBounds is
                        ' filled. A partial repaint therefore continues the same gradient instead
                        ' of restarting it inside the smaller rectangle.
                        e.Graphics.FillRectangle(br, e.AffectedBounds)
                    End Using
                    '
                    ' This gives us our shine on the upper side of the StatusStrip
                    ' that we sort of lose because of the bold color above.
                    '
                    Using bord As New Pen( _
                        Color.FromArgb(32, Color.White))
                        ' Alpha 32 of 255 makes the line about 12.5 percent white. It sits on row
                        ' 1, just below the row-0 border that OnRenderToolStripBorder draws; on a
                        ' 400-pixel-wide strip it runs from x 0 to 399.
                        e.Graphics.DrawLine(bord, 0, 1, _
                      e.ToolStrip.ClientSize.Width - 1, 1)
                    End Using
                ElseIf TypeOf e.ToolStrip Is MenuStrip Then
                    '
                    ' *** MenuStrip ***
                    '
                    Using br As New Drawing2D.LinearGradientBrush( _
                        e.ToolStrip.ClientRectangle, _
                        ColorTable.MenuStripGradientBegin, _
                        ColorTable.MenuStripGradientEnd, _
                        Drawing2D.LinearGradientMode.Vertical)
                        ' With the Blue theme both MenuStrip gradient ends are (234, 236, 238), so
                        ' this fill is a flat color unless the table returns different ends.
                        e.Graphics.FillRectangle(br, e.AffectedBounds)
                    End Using
                ElseIf TypeOf e.ToolStrip Is ToolStripDropDown Then
                    '
                    ' *** ToolStripDropDown ***
                    '
                    Using br As New SolidBrush( _
                      ColorTable.ToolStripDropDownBackground)
                        ' Drop-downs get a solid fill rather than a gradient. Outside high
                        ' contrast the table gives (253, 253, 253) for every theme.
                        e.Graphics.FillRectangle( _
                          br, e.AffectedBounds)
                    End Using

                ElseIf TypeOf e.ToolStrip Is ToolStrip Then
                    '
                    ' *** ToolStrip ***
                    '
                    Using br As New Drawing2D.LinearGradientBrush( _
                      e.ToolStrip.ClientRectangle, ColorTable.ToolStripGradientBegin, _
                      ColorTable.ToolStripGradientEnd, _
                      Drawing2D.LinearGradientMode.Vertical)
                        ' Uses the same whole-strip brush as the other branches, so the fill stays
                        ' aligned across partial repaints.
                        e.Graphics.FillRectangle(br, e.AffectedBounds)
                    End Using
                    '
                    ' This gives us our shine on the lower side of the ToolStrip
                    '
                    Using bord As New Pen( _
                      Color.FromArgb(32, Color.White))
                        ' Row Height - 2 is one pixel above the last row. On a 25-pixel-high strip
                        ' the line is drawn on y 23, leaving y 24 untouched by this method.
                        e.Graphics.DrawLine(bord, 0, e.ToolStrip.ClientSize.Height - 2, _
                          e.ToolStrip.ClientSize.Width - 1, e.ToolStrip.ClientSize.Height - 2)
                    End Using
                Else
                    MyBase.OnRenderToolStripBackground(e)
                End If
            End Sub

            Protected Overrides Sub OnRenderToolStripBorder( _
                ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)

                ' As with the background, high contrast hands the whole border to the base
                ' renderer.
                If SystemInformation.HighContrast Then
                    MyBase.OnRenderToolStripBorder(e)
                    Return
                End If

                If TypeOf e.ToolStrip Is ToolStripDropDown Then
                    '
                    ' *** ToolStripDropDown ***
                    '
                    Dim ownerItem As ToolStripItem = _
                      DirectCast(e.ToolStrip, ToolStripDropDown).OwnerItem
                    ' Only drop-downs opened from a ToolStripSplitButton or
                    ' ToolStripDropDownButton get the custom outline. Other drop-downs, and a
                    ' drop-down with no OwnerItem, go to the base renderer.
                    If Not ownerItem Is Nothing AndAlso _
                        (TypeOf ownerItem Is ToolStripSplitButton OrElse _
                        TypeOf ownerItem Is ToolStripDropDownButton) Then
                        '
                        ' Draw a plain border around the drop down of a split 
                        ' button or a drop down button.
                        '
                        If TypeOf ColorTable Is Theming.ThemedColorTable Then
                            ' Because of the TypeOf guard, a renderer holding some other color
                            ' table draws nothing here, and such a drop-down gets no border at
                            ' all.
                            Using bord As New Pen( _
                                DirectCast(ColorTable, Theming.ThemedColorTable).ToolStripDropDownBorder)
                                ' Width - 1 and Height - 1 are used because DrawRectangle with a
                                ' one-pixel pen covers width + 1 pixels. A 120 by 80 drop-down
                                ' gets its outline on x 0 and 119 and on y 0 and 79.
                                e.Graphics.DrawRectangle( _
                                 bord, 0, 0, e.ToolStrip.ClientSize.Width - 1, _
                                 e.ToolStrip.ClientSize.Height - 1)
                            End Using

                        End If
                    Else
                        MyBase.OnRenderToolStripBorder(e)
                    End If
                ElseIf TypeOf e.ToolStrip Is StatusStrip Then
                    '
                    ' *** StatusStrip ***
                    '
                    Using bord As New Pen( _
                       DirectCast(ColorTable, Theming.ThemedColorTable).StatusStripBorder)
                        ' A single line on row 0 is the StatusStrip's only border, with the
                        ' background method's translucent white line on row 1 directly beneath it.
                        ' The DirectCast depends on ColorTable being the ThemedColorTable set by
                        ' the constructor.
                        e.Graphics.DrawLine( _
                          bord, 0, 0, e.ToolStrip.ClientSize.Width - 1, 0)
                    End Using

                Else

                    ' MenuStrip and plain ToolStrip borders fall through to the base renderer.
                    MyBase.OnRenderToolStripBorder(e)
                End If

            End Sub


        End Class

        ''' <summary>
        ''' Colors for the Blue, Silver and Black themes
        ''' </summary>
        Public Class ThemedColorTable
            Inherits ProfessionalColorTable

            ''' <summary>
            ''' Double-border around a pressed button (Dropped down, or selected)
            ''' </summary>
            ReadOnly Property ButtonCheckedBorder() As Drawing.Color
                Get
                    ' Properties without Overrides, like this one, are not known to
                    ' ToolStripProfessionalRenderer's own drawing, so they are used only through a
                    ' ThemedColorTable reference, and most of them skip the high-contrast check. A
                    ' CurrentTheme matching no Case leaves the getter without a Return, so it
                    ' yields the default Color, Color.Empty.
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(217, 202, 145)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(217, 202, 145)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(199, 179, 97)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ButtonCheckedGradientMiddle() As Drawing.Color
                Get
                    ' Every Overrides getter starts this way: in high contrast it returns the
                    ' inherited base color, so the system palette takes precedence over the theme
                    ' values below.
                    If SystemInformation.HighContrast Then Return MyBase.ButtonCheckedGradientMiddle

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(255, 199, 51)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(255, 199, 51)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(255, 192, 26)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ButtonPressedBorder() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ButtonPressedBorder

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(200, 180, 100)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(200, 180, 100)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(199, 179, 97)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ButtonPressedGradientMiddle() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ButtonPressedGradientMiddle

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(244, 177, 0)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(244, 177, 0)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(230, 149, 0)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ButtonSelectedBorder() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ButtonSelectedBorder

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(219, 206, 153)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(219, 206, 153)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(199, 179, 97)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ButtonSelectedGradientMiddle

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(255, 212, 95)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(255, 212, 95)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(255, 204, 70)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property CheckBackground() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.CheckBackground

                    ' No theme switch here: outside high contrast every theme gets (255, 221,
                    ' 130).
                    Return Drawing.Color.FromArgb(255, 221, 130)
                End Get
            End Property

            ReadOnly Property CheckBorder() As Drawing.Color
                Get
                    ' There is no high-contrast check, so (255, 191, 21) is returned even when the
                    ' inherited colors have switched to the system palette.
                    Return Drawing.Color.FromArgb(255, 191, 21)
                End Get
            End Property

            Overrides ReadOnly Property GripDark() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.GripDark

                    ' Black replaces the mid gray (160, 160, 160) with (27, 27, 27). Paired with
                    ' GripLight's (89, 89, 89), the grip keeps a dark-and-light pair on that theme
                    ' as well.
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(160, 160, 160)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(160, 160, 160)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(27, 27, 27)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property GripLight() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.GripLight

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.White
                        Case Theming.Theme.Silver : Return Drawing.Color.White
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(89, 89, 89)
                    End Select
                End Get
            End Property

            ReadOnly Property MenuHeadPressedGradientBegin() As Drawing.Color
                Get
                    ' Begin is lighter than End for every theme: Blue and Silver go from 250 to
                    ' 220 per channel and Black from 95 to 55.
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(250, 250, 250)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(250, 250, 250)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(95, 95, 95)
                    End Select
                End Get
            End Property

            ReadOnly Property MenuHeadPressedGradientEnd() As Drawing.Color
                Get
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(220, 220, 220)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(220, 220, 220)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(55, 55, 55)
                    End Select
                End Get
            End Property

            ReadOnly Property MenuHeadPressedText() As Drawing.Color
                Get
                    ' Blue and Silver use the dark (76, 83, 92), while Black uses the light (210,
                    ' 210, 210) against its dark backgrounds, such as (63, 63, 63).
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(76, 83, 92)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(76, 83, 92)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(210, 210, 210)
                    End Select
                End Get
            End Property

            ReadOnly Property MenuHeadSelectedText() As Drawing.Color
                Get
                    ' No theme switch, so under Black this still returns the dark (76, 83, 92),
                    ' where MenuHeadText and MenuHeadPressedText give (210, 210, 210).
                    Return Drawing.Color.FromArgb(76, 83, 92)
                End Get
            End Property

            ReadOnly Property MenuHeadText() As Drawing.Color
                Get
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(76, 83, 92)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(76, 83, 92)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(210, 210, 210)
                    End Select
                End Get
            End Property

            ReadOnly Property MenuHeaderBackground() As Drawing.Color
                Get
                    Return Drawing.Color.FromArgb(240, 242, 245)
                End Get
            End Property

            Overrides ReadOnly Property MenuItemBorder() As Drawing.Color
                Get
                    ' Uses the value ButtonSelectedBorder gives for Blue and Silver, (219, 206,
                    ' 153), but applies it to all three themes.
                    If SystemInformation.HighContrast Then Return MyBase.MenuItemBorder
                    Return Drawing.Color.FromArgb(219, 206, 153)
                End Get
            End Property

            ReadOnly Property MenuItemGrayText() As Drawing.Color
                Get
                    Return Drawing.Color.FromArgb(170, 170, 170)
                End Get
            End Property

            Overrides ReadOnly Property MenuItemSelected() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.MenuItemSelected
                    ' Uses ButtonSelectedGradientMiddle's Blue and Silver value, (255, 212, 95),
                    ' for all themes.
                    Return Drawing.Color.FromArgb(255, 212, 95)
                End Get
            End Property

            ReadOnly Property MenuItemText() As Drawing.Color
                Get
                    ' Fixed for every theme and mode, like MenuItemGrayText and
                    ' MenuHeaderBackground.
                    Return Drawing.Color.FromArgb(76, 83, 92)
                End Get
            End Property

            Overrides ReadOnly Property MenuStripGradientBegin() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.MenuItemSelectedGradientBegin

                    ' For each theme, MenuStripGradientBegin and MenuStripGradientEnd return the
                    ' same value, equal to ToolStripGradientBegin, Middle and End below.
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(234, 236, 238)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(225, 225, 225)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(63, 63, 63)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property MenuStripGradientEnd() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.MenuStripGradientEnd

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(234, 236, 238)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(225, 225, 225)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(63, 63, 63)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property SeparatorDark() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.SeparatorDark

                    ' Black uses pure black here while SeparatorLight gives (92, 92, 92), which
                    ' keeps a two-tone separator on the dark theme.
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(117, 121, 125)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(117, 121, 125)
                        Case Theming.Theme.Black : Return Drawing.Color.Black
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property SeparatorLight() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.SeparatorLight
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(244, 247, 250)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(244, 247, 250)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(92, 92, 92)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property StatusStripGradientBegin() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.StatusStripGradientBegin

                    ' Begin is lighter than End for each theme; for Blue the first channel goes
                    ' from 244 to 214. The status strip gradient the renderer paints therefore
                    ' darkens downward beneath its row-0 border and row-1 shine.
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(244, 246, 248)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(240, 240, 240)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(60, 60, 60)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property StatusStripGradientEnd() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.StatusStripGradientEnd

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(214, 216, 218)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(210, 210, 210)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(50, 50, 50)
                    End Select
                End Get
            End Property

            ReadOnly Property StatusStripBorder() As Drawing.Color
                Get
                    ' Unlike the other added properties, this one checks high contrast, and in
                    ' that mode it returns the inherited ToolStripBorder. Its theme values equal
                    ' ToolStripBorder's, so the status strip's top line matches tool strip
                    ' borders.
                    If SystemInformation.HighContrast Then Return MyBase.ToolStripBorder

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(160, 160, 160)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(160, 160, 160)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(25, 25, 25)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ToolStripBorder() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ToolStripBorder

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(160, 160, 160)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(160, 160, 160)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(25, 25, 25)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ToolStripDropDownBackground() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ToolStripDropDownBackground

                    ' One value for every theme, so drop-downs keep a near-white fill under Black
                    ' too. MenuItemText is likewise fixed dark.
                    Return Drawing.Color.FromArgb(253, 253, 253)
                End Get
            End Property

            ReadOnly Property ToolStripDropDownBorder() As Drawing.Color
                Get
                    ' Read by OnRenderToolStripBorder for the outline of split-button and
                    ' drop-down-button drop-downs. It has no high-contrast check, but that method
                    ' never reaches it in high contrast.
                    Return Drawing.Color.FromArgb(128, 128, 128)
                End Get
            End Property

            ReadOnly Property ToolStripDropDownSeparator() As Drawing.Color
                Get
                    Return Drawing.Color.FromArgb(189, 189, 189)
                End Get
            End Property

            Overrides ReadOnly Property ToolStripGradientBegin() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ToolStripGradientBegin

                    ' Begin, Middle and End are equal for each theme. The renderer's ToolStrip
                    ' fill is therefore flat, and only the shine line at Height - 2 varies it.
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(234, 236, 238)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(225, 225, 225)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(63, 63, 63)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ToolStripGradientMiddle() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ToolStripGradientMiddle

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(234, 236, 238)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(225, 225, 225)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(63, 63, 63)
                    End Select
                End Get
            End Property

            Overrides ReadOnly Property ToolStripGradientEnd() As Drawing.Color
                Get
                    If SystemInformation.HighContrast Then Return MyBase.ToolStripGradientEnd

                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(234, 236, 238)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(225, 225, 225)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(63, 63, 63)
                    End Select
                End Get
            End Property

            ReadOnly Property ToolStripButtonSelectedText() As Drawing.Color
                Get
                    Return Drawing.Color.FromArgb(76, 83, 92)
                End Get
            End Property

            ReadOnly Property ToolStripDisabledText() As Drawing.Color
                Get
                    ' Silver's disabled text (170, 170, 170) matches MenuItemGrayText, while Blue
                    ' uses (160, 160, 160) and Black (120, 120, 120).
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(160, 160, 160)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(170, 170, 170)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(120, 120, 120)
                    End Select
                End Get
            End Property

            ReadOnly Property ToolStripText() As Drawing.Color
                Get
                    Select Case CurrentTheme
                        Case Theming.Theme.Blue : Return Drawing.Color.FromArgb(76, 83, 92)
                        Case Theming.Theme.Silver : Return Drawing.Color.FromArgb(76, 83, 92)
                        Case Theming.Theme.Black : Return Drawing.Color.FromArgb(210, 210, 210)
                    End Select
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Values 0, 1 and 2 are the only ones the color getters handle, since none of their Select
        ''' Case blocks has a Case Else.
        ''' </summary>
        Public Enum Theme As Integer
            Blue = 0
            Silver = 1
            Black = 2
        End Enum

        ''' <summary>
        ''' Takes no arguments, so the call itself does not tell a handler which Theme is now in
        ''' effect.
        ''' </summary>
        Public Delegate Sub ThemeChangedEventHandler()

    End Class
End Class
