' Provides application-wide UI helpers: a counter that ends the application when it reaches zero,
' a drag-and-drop wrapper that suspends the current user's minimize-to-notification-area setting,
' font helpers built on a replaceable window font, a header color derived from the system text
' color, and a theming layer. Theming keeps one shared current theme, which its Colors properties
' read on every access; assigning a different theme raises ThemeChanged so listeners can refresh.
' Every theme color checks SystemInformation.HighContrast first and returns a system color in that
' mode. ThemedToolStripRenderer draws tool strip arrows, button backgrounds, check marks and item
' images using its color table.
Imports System.Drawing.Drawing2D

Partial Public Class UI
    ''' <summary>
    ''' Backing store for LoadedContexts; starts at zero, and is read and written only through the
    ''' property so the exit check in the setter runs.
    ''' </summary>
    Private Shared m_LoadedContexts As Integer

    ''' <summary>
    ''' Counts loaded contexts. Callers raise and lower it themselves; the setter does not compare
    ''' with the previous value, so any assignment of zero, even when the count is already zero,
    ''' calls Application.Exit. Negative values are stored without any action.
    ''' </summary>
    Public Shared Property LoadedContexts() As Integer
        Get
            Return m_LoadedContexts
        End Get
        Set(ByVal value As Integer)
            m_LoadedContexts = value
            If value = 0 Then Application.Exit()
        End Set
    End Property

    ''' <summary>
    ''' One shared renderer instance for tool strips outside the theming layer; being ReadOnly, the
    ''' reference cannot be swapped after type initialization.
    ''' </summary>
    Public Shared ReadOnly ToolStripRenderer As New ZalnezoToolStripRenderer()
    ''' <summary>
    ''' Shared message filter instance; it is not ReadOnly, so other code may replace the reference.
    ''' </summary>
    Public Shared ZalnezoWindowMessageFilter As New WindowMessageFilter()

    ''' <summary>
    ''' Runs Control.DoDragDrop while the current user's MinimizeToNotificationArea is forced to
    ''' False, then restores the saved value. When there is no current user, the setting is neither
    ''' changed nor restored and the drag still runs.
    ''' </summary>
    Public Shared Function DoDragDropDisableMinimize(ByVal c As Control, ByVal data As Object, ByVal allowedEffects As DragDropEffects) As DragDropEffects
        ' Holds the user's setting so the Finally block can put it back; stays False when there is
        ' no current user, and in that case the restore is skipped.
        Dim minimizeToTrayOrig As Boolean

        If Users.CurrentUser IsNot Nothing Then
            minimizeToTrayOrig = Users.CurrentUser.MinimizeToNotificationArea
            Users.CurrentUser.MinimizeToNotificationArea = False
        End If

        ' The Finally block runs on both return and exception, so the setting is restored even if
        ' the drag throws.
        Try
            Return c.DoDragDrop(data, allowedEffects)
        Catch ex As Exception
            ' Wraps any failure in a new Exception that keeps the original message and carries the
            ' original exception as InnerException, so callers see a plain Exception type.
            Throw New Exception(ex.Message, ex)
        Finally
            If Users.CurrentUser IsNot Nothing Then Users.CurrentUser.MinimizeToNotificationArea = minimizeToTrayOrig
        End Try
    End Function

    ''' <summary>
    ''' Font helpers built around one replaceable window font; HeaderFont and SubHeaderFont are
    ''' sized relative to whatever WindowFont currently returns.
    ''' </summary>
    Public Class Fonts
        Private Shared m_WindowFont As Font

        ''' <summary>
        ''' Returns a new Font object in every branch, so the caller owns and must dispose the
        ''' result. It keeps the existing styles when the family supports them together with Bold;
        ''' for example Italic becomes Bold Italic. If only plain Bold is available, the other
        ''' styles are dropped, and if Bold is unavailable an unchanged clone comes back.
        ''' </summary>
        Public Shared Function MakeBold(ByVal font As Font) As Font
            If font.Bold Then
                Return DirectCast(font.Clone(), Font)
            Else
                If font.FontFamily.IsStyleAvailable(font.Style Or FontStyle.Bold) Then
                    Return New Font(font, font.Style Or FontStyle.Bold)
                ElseIf font.FontFamily.IsStyleAvailable(FontStyle.Bold) Then
                    Return New Font(font, FontStyle.Bold)
                Else
                    Return DirectCast(font.Clone(), Font)
                End If
            End If
        End Function

        ''' <summary>
        ''' Mirrors MakeBold for Italic: keeps the existing styles when the family supports the
        ''' combination, falls back to plain Italic, and otherwise returns an unchanged clone; the
        ''' caller owns the returned Font in every case.
        ''' </summary>
        Public Shared Function MakeItalic(ByVal font As Font) As Font
            If font.Italic Then
                Return DirectCast(font.Clone(), Font)
            Else
                If font.FontFamily.IsStyleAvailable(font.Style Or FontStyle.Italic) Then
                    Return New Font(font, font.Style Or FontStyle.Italic)
                ElseIf font.FontFamily.IsStyleAvailable(FontStyle.Italic) Then
                    Return New Font(font, FontStyle.Italic)
                Else
                    Return DirectCast(font.Clone(), Font)
                End If
            End If
        End Function

        ''' <summary>
        ''' GDI+ substitutes a fallback family when the requested name is not installed, so the
        ''' created font's Name differing from fontName (ignoring case) means the font is absent.
        ''' The probe font is disposed by Using before the result is returned.
        ''' </summary>
        Public Shared Function DoesFontExist(ByVal fontName As String) As Boolean
            Using f1 As New Font(fontName, 8.0F)
                Return (String.Compare(fontName, f1.Name, StringComparison.InvariantCultureIgnoreCase) = 0)
            End Using
        End Function

        ''' <summary>
        ''' Builds a new Font on every read, so each caller must dispose its copy. Example: a
        ''' 9-point WindowFont gives 1.33 * 9 = 11.97 points with the same family and style.
        ''' </summary>
        Public Shared ReadOnly Property HeaderFont() As Font
            Get
                Return New Font(WindowFont.FontFamily, CSng(1.33 * WindowFont.Size), WindowFont.Style)
            End Get
        End Property

        ''' <summary>
        ''' Same pattern as HeaderFont with a 0.875 factor: a 9-point WindowFont gives 7.875 points;
        ''' a new Font comes back on each read.
        ''' </summary>
        Public Shared ReadOnly Property SubHeaderFont() As Font
            Get
                Return New Font(WindowFont.FontFamily, CSng(0.875 * WindowFont.Size), WindowFont.Style)
            End Get
        End Property

        ''' <summary>
        ''' Default used when no window font has been assigned; reads SystemFonts.StatusFont anew on
        ''' each access.
        ''' </summary>
        Public Shared ReadOnly Property DefaultWindowFont() As Font
            Get
                Return SystemFonts.StatusFont
            End Get
        End Property

        ''' <summary>
        ''' True while no window font has been assigned, including after WindowFont is set back to
        ''' Nothing.
        ''' </summary>
        Public Shared ReadOnly Property IsDefaultWindowFont() As Boolean
            Get
                Return (m_WindowFont Is Nothing)
            End Get
        End Property

        ''' <summary>
        ''' Returns the assigned font, or DefaultWindowFont while none is assigned; assigning
        ''' Nothing restores the default. The setter stores the reference as given and does not
        ''' dispose the previous font.
        ''' </summary>
        Public Shared Property WindowFont() As Font
            Get
                If m_WindowFont Is Nothing Then
                    Return DefaultWindowFont
                Else
                    Return m_WindowFont
                End If
            End Get
            Set(ByVal value As Font)
                m_WindowFont = value
            End Set
        End Property

    End Class 'UI.Fonts

    Public Class Colors
        ''' <summary>
        ''' Derives a header color from the system window text color by shifting it toward blue.
        ''' High contrast returns the text color unchanged. Near-black adds 100 to blue, for example
        ''' (0,0,0) gives (0,0,100); near-white takes 100 from red and green, so (255,255,255) gives
        ''' (155,155,255); a near-pure blue such as (0,0,255) loses 100 of blue and becomes
        ''' (0,0,155).
        ''' </summary>
        Public Shared ReadOnly Property HeaderTextForeColor() As Color
            Get
                If SystemInformation.HighContrast Then Return WindowTextForeColor
                Dim c As Color = WindowTextForeColor
                If c.R < 50 And c.G < 50 And c.B < 50 Then
                    Return Color.FromArgb(c.R, c.G, CInt(c.B) + 100)
                ElseIf c.R > 200 And c.G > 200 And c.B > 200 Then
                    Return Color.FromArgb(c.R - 100, c.G - 100, c.B)
                ElseIf c.R < 24 And c.G < 24 And c.B > 231 Then
                    Return Color.FromArgb(c.R, c.G, c.B - 100)
                Else
                    ' Any other color: gap is the room left in blue. Up to 100 more fits when gap
                    ' exceeds 100, so blue is raised by 100 and stays at most 254. Otherwise blue
                    ' is raised to 255 and half of the remaining 100 - gap is taken from red and
                    ' green.
                    Dim gap As Integer = 0
                    gap = 255 - c.B
                    If gap > 100 Then
                        Return Color.FromArgb(c.R, c.G, CInt(c.B) + 100)
                    ElseIf c.R < (100 - gap) / 2 Or c.G < (100 - gap) / 2 Then
                        If c.R > c.G Then
                            Return Color.FromArgb(CInt(CByte(c.R - c.G)), 0, c.B + gap)
                        Else
                            Return Color.FromArgb(0, CInt(CByte(c.G - c.R)), CInt(c.B) + gap)
                        End If
                    Else
                        ' Example (120,60,200): gap 55, (100 - 55) / 2 = 22.5, and CInt rounds
                        ' 22.5 to even, giving 22, so the result is (98,38,255).
                        Return Color.FromArgb(c.R - CInt((100 - gap) / 2), c.G - CInt((100 - gap) / 2), CInt(c.B) + gap)
                    End If
                End If
            End Get
        End Property

        Public Shared ReadOnly Property SubHeaderTextForeColor() As Color
            Get
                Return SystemColors.GrayText
            End Get
        End Property

        Public Shared ReadOnly Property WindowTextForeColor() As Color
            Get
                Return SystemColors.WindowText
            End Get
        End Property
    End Class

    Partial Public Class Theming
        ''' <summary>
        ''' Initialized from Options.DefaultOptions.Theme when the Theming type is first used;
        ''' changed afterwards only through CurrentTheme.
        ''' </summary>
        Private Shared _CurrentTheme As Theme = Options.DefaultOptions.Theme
        ''' <summary>
        ''' Shared themed renderer; it is not ReadOnly, so other code may replace the reference.
        ''' </summary>
        Public Shared ToolStripRenderer As New ThemedToolStripRenderer()
        ''' <summary>
        ''' Raised by the CurrentTheme setter only when the assigned theme differs from the stored
        ''' one.
        ''' </summary>
        Public Shared Event ThemeChanged As ThemeChangedEventHandler

        Private Shared Sub OnThemeChanged()
            RaiseEvent ThemeChanged()
        End Sub

        Public Shared Property CurrentTheme() As Theme
            Get
                Return _CurrentTheme
            End Get
            Set(ByVal value As Theme)
                ' The comparison is made before the assignment so the event fires only on a real
                ' change, and the value is stored before the event is raised so handlers reading
                ' CurrentTheme already see the new theme. Assigning the same theme again raises
                ' nothing.
                Dim raiseEventAfterChange As Boolean = False

                If value <> _CurrentTheme Then
                    raiseEventAfterChange = True
                End If

                _CurrentTheme = value

                If raiseEventAfterChange Then OnThemeChanged()
            End Set
        End Property

        ''' <summary>
        ''' Theme palette. Each property is re-evaluated on every read from
        ''' SystemInformation.HighContrast and CurrentTheme, so callers should read it again after
        ''' ThemeChanged rather than cache it.
        ''' </summary>
        Public Class Colors
            ''' <summary>
            ''' The two detail pane back colors form a pair, light-to-lighter for Blue and darker
            ''' shades for Silver and Black; high contrast uses the plain window color for both.
            ''' </summary>
            Public Shared ReadOnly Property DetailPaneBackColor1() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Window
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(217, 232, 255)
                        Case Theme.Silver
                            Return Color.FromArgb(230, 230, 230)
                        Case Theme.Black
                            Return Color.FromArgb(85, 85, 85)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property DetailPaneBackColor2() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Window
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(245, 245, 255)
                        Case Theme.Silver
                            Return Color.FromArgb(210, 210, 210)
                        Case Theme.Black
                            Return Color.FromArgb(60, 60, 60)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property HeaderText() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.WindowText
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.Navy
                        Case Theme.Silver
                            Return Color.Navy
                        Case Theme.Black
                            Return Color.FromArgb(180, 180, 180)
                    End Select
                End Get
            End Property

            ''' <summary>
            ''' Blue and Silver share one highlight; Black switches to a warm yellow, which is why
            ''' HighlightText turns black for that theme.
            ''' </summary>
            Public Shared ReadOnly Property Highlight() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Highlight
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(51, 153, 255)
                        Case Theme.Silver
                            Return Color.FromArgb(51, 153, 255)
                        Case Theme.Black
                            Return Color.FromArgb(255, 212, 70)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property HighlightText() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.HighlightText
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.White
                        Case Theme.Silver
                            Return Color.White
                        Case Theme.Black
                            Return Color.Black
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property Hyperlink() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.HotTrack
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(0, 102, 204)
                        Case Theme.Silver
                            Return Color.FromArgb(0, 102, 204)
                        Case Theme.Black
                            Return Color.FromArgb(72, 164, 255)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property InactiveHighlight() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Control
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(235, 235, 235)
                        Case Theme.Silver
                            Return Color.FromArgb(205, 205, 205)
                        Case Theme.Black
                            Return Color.FromArgb(190, 190, 190)
                    End Select
                End Get
            End Property

            ''' <summary>
            ''' Every theme maps to black text here; only high contrast changes the result, to
            ''' SystemColors.ControlText.
            ''' </summary>
            Public Shared ReadOnly Property InactiveHighlightText() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.ControlText
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.Black
                        Case Theme.Silver
                            Return Color.Black
                        Case Theme.Black
                            Return Color.Black
                    End Select
                End Get
            End Property

            ''' <summary>
            ''' Returns ControlDark in both modes; the high contrast check only mirrors the pattern
            ''' of the other properties.
            ''' </summary>
            Public Shared ReadOnly Property InstantSearchBoxBorder() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.ControlDark
                    Return SystemColors.ControlDark
                End Get
            End Property

            ''' <summary>
            ''' The instant search box colors below ignore CurrentTheme and use the same warm tones
            ''' in every theme, falling back to system colors only in high contrast.
            ''' </summary>
            Public Shared ReadOnly Property InstantSearchBoxSelectedBorder() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.ControlDark
                    Return Color.FromArgb(255, 191, 21)
                End Get
            End Property

            Public Shared ReadOnly Property InstantSearchButtonSelectedBackground() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Control
                    Return Color.FromArgb(255, 234, 179)
                End Get
            End Property

            Public Shared ReadOnly Property InstantSearchButtonPressedBackground() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Control
                    Return Color.FromArgb(255, 221, 130)
                End Get
            End Property

            Public Shared ReadOnly Property PaneSeparator() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.ControlDarkDark
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(160, 160, 160)
                        Case Theme.Silver
                            Return Color.FromArgb(160, 160, 160)
                        Case Theme.Black
                            Return Color.FromArgb(120, 120, 120)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property ScrollBarArrow() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.ControlText
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(66, 75, 99)
                        Case Theme.Silver
                            Return Color.FromArgb(66, 75, 99)
                        Case Theme.Black
                            Return Color.FromArgb(20, 20, 20)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property ScrollBarBorder() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.ControlText
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(174, 179, 184)
                        Case Theme.Silver
                            Return Color.FromArgb(164, 169, 174)
                        Case Theme.Black
                            Return Color.FromArgb(25, 30, 35)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property ScrollBarFace() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Control
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(244, 244, 245)
                        Case Theme.Silver
                            Return Color.FromArgb(233, 233, 234)
                        Case Theme.Black
                            Return Color.FromArgb(57, 57, 58)
                    End Select
                End Get
            End Property

            ''' <summary>
            ''' Outside high contrast the selected arrow and border reuse the unselected
            ''' ScrollBarArrow and ScrollBarBorder, so only the face changes on selection. In high
            ''' contrast the selected arrow and border use Control while ScrollBarSelectedFace uses
            ''' ControlText, so the selected part is drawn with those two roles swapped.
            ''' </summary>
            Public Shared ReadOnly Property ScrollBarSelectedArrow() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Control
                    Return ScrollBarArrow
                End Get
            End Property

            Public Shared ReadOnly Property ScrollBarSelectedBorder() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Control
                    Return ScrollBarBorder
                End Get
            End Property

            ''' <summary>
            ''' Each theme's selected face is a few steps lighter than its ScrollBarFace, for
            ''' example (249,249,250) against (244,244,245) for Blue.
            ''' </summary>
            Public Shared ReadOnly Property ScrollBarSelectedFace() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.ControlText
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(249, 249, 250)
                        Case Theme.Silver
                            Return Color.FromArgb(243, 243, 244)
                        Case Theme.Black
                            Return Color.FromArgb(67, 67, 68)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property Window() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.Window
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.White
                        Case Theme.Silver
                            Return Color.FromArgb(240, 240, 240)
                        Case Theme.Black
                            Return Color.FromArgb(50, 50, 50)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property WindowGrayText() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.GrayText
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.FromArgb(128, 128, 128)
                        Case Theme.Silver
                            Return Color.FromArgb(128, 128, 128)
                        Case Theme.Black
                            Return Color.FromArgb(150, 150, 150)
                    End Select
                End Get
            End Property

            Public Shared ReadOnly Property WindowText() As Color
                Get
                    If SystemInformation.HighContrast Then Return SystemColors.WindowText
                    Select Case CurrentTheme
                        Case Theme.Blue
                            Return Color.Black
                        Case Theme.Silver
                            Return Color.Black
                        Case Theme.Black
                            Return Color.FromArgb(233, 233, 233)
                    End Select
                End Get
            End Property

        End Class 'UI.Theming.Colors

        ''' <summary>
        ''' Theme fonts prefer Segoe UI when DoesFontExist confirms it is installed; each read
        ''' repeats that probe, and HeaderFont returns a new Font that the caller owns.
        ''' </summary>
        Public Class Fonts
            Public Shared ReadOnly Property HeaderFont() As Font
                Get
                    If UI.Fonts.DoesFontExist("Segoe UI") Then
                        Return New Font("Segoe UI", 12.0F, FontStyle.Regular)
                    Else
                        ' Fallback header size is 1.5 times the status font's point size; a
                        ' 9-point status font gives 13.5 points in its family.
                        Return New Font(SystemFonts.StatusFont.FontFamily.Name, SystemFonts.StatusFont.SizeInPoints * 1.5F, FontStyle.Regular)
                    End If
                End Get
            End Property

            Public Shared ReadOnly Property WindowFont() As Font
                Get
                    If UI.Fonts.DoesFontExist("Segoe UI") Then
                        Return New Font("Segoe UI", 9.0F, FontStyle.Regular)
                    Else
                        Return SystemFonts.StatusFont
                    End If
                End Get
            End Property

        End Class 'UI.Theming.Fonts

        Partial Public Class ThemedToolStripRenderer
            Inherits ToolStripProfessionalRenderer

            ''' <summary>
            ''' Outside high contrast and with a ThemedColorTable, the arrow color is chosen before
            ''' the base renderer draws the arrow. Drop-down menu items use menu text or menu gray
            ''' text; split and drop-down buttons check disabled first, then selected, then pressed,
            ''' with selected and pressed sharing one color. Other items, and every item in high
            ''' contrast, keep the color already in e.ArrowColor.
            ''' </summary>
            Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
                If Not SystemInformation.HighContrast AndAlso TypeOf ColorTable Is ThemedColorTable Then
                    If TypeOf e.Item Is ToolStripMenuItem AndAlso e.Item.IsOnDropDown Then
                        If e.Item.Enabled Then
                            e.ArrowColor = DirectCast(ColorTable, ThemedColorTable).MenuItemText
                        Else
                            e.ArrowColor = DirectCast(ColorTable, ThemedColorTable).MenuItemGrayText
                        End If
                    ElseIf TypeOf e.Item Is ToolStripSplitButton OrElse TypeOf e.Item Is ToolStripDropDownButton Then
                        If Not e.Item.Enabled Then
                            e.ArrowColor = DirectCast(ColorTable, ThemedColorTable).ToolStripDisabledText
                        ElseIf e.Item.Selected Then
                            e.ArrowColor = DirectCast(ColorTable, ThemedColorTable).ToolStripButtonSelectedText
                        ElseIf e.Item.Pressed Then
                            e.ArrowColor = DirectCast(ColorTable, ThemedColorTable).ToolStripButtonSelectedText
                        Else
                            e.ArrowColor = DirectCast(ColorTable, ThemedColorTable).ToolStripText
                        End If
                    End If
                End If
                MyBase.OnRenderArrow(e)
            End Sub

            ''' <summary>
            ''' Plain buttons and drop-down buttons both go through RenderButtonBackground so they
            ''' get the same rounded, glossy look.
            ''' </summary>
            Protected Overrides Sub OnRenderButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
                RenderButtonBackground(e)
            End Sub

            Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
                RenderButtonBackground(e)
            End Sub

            ''' <summary>
            ''' Picks colors by item state and paints a rounded fill, white gloss over each half, an
            ''' optional dark band along the top, and a border. In high contrast the base button
            ''' background is drawn instead. An item that is not selected, checked or pressed gets
            ''' nothing drawn.
            ''' </summary>
            Private Sub RenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
                If SystemInformation.HighContrast Then
                    MyBase.OnRenderButtonBackground(e)
                    Return
                End If

                Dim gradientMiddle As Color = Color.Empty

                Dim borderColor As Color = Color.Empty

                Dim drawGlassOver As Boolean = False

                ' The state checks run in order with later ones overriding: selected, then
                ' checked, then pressed. A checked button that is also selected uses the checked
                ' fill, and pressed beats both.
                If e.Item.Selected Then
                    gradientMiddle = ColorTable.ButtonSelectedGradientMiddle
                    borderColor = ColorTable.ButtonSelectedBorder
                End If

                Dim btn As ToolStripButton = TryCast(e.Item, ToolStripButton)
                If btn IsNot Nothing AndAlso btn.Checked Then
                    gradientMiddle = ColorTable.ButtonCheckedGradientMiddle
                    ' The checked border exists only on ThemedColorTable; with another table a
                    ' checked button keeps the selected border if it is selected, and otherwise
                    ' has no border.
                    If TypeOf ColorTable Is ThemedColorTable Then
                        borderColor = DirectCast(ColorTable, ThemedColorTable).ButtonCheckedBorder
                    End If
                    drawGlassOver = True
                End If

                If e.Item.Pressed Then
                    gradientMiddle = ColorTable.ButtonPressedGradientMiddle
                    borderColor = ColorTable.ButtonPressedBorder
                    drawGlassOver = True
                End If

                ' Coordinates are item-relative, starting at 0,0 and sized to the item.
                Dim fullRectangle As Rectangle = New Rectangle(0, 0, e.Item.Width, e.Item.Height)

                Dim topHalf As Rectangle = New Rectangle(fullRectangle.X, fullRectangle.Y, fullRectangle.Width, fullRectangle.Height \ 2)
                ' The bottom half is placed by subtracting the top half's height and one more
                ' pixel from the bottom. Height 21 gives rows 0-9 and 10-20; height 20 gives rows
                ' 0-9 and 9-18, so both halves cover row 9 and row 19 gets no bottom gloss.
                Dim bottomHalf As Rectangle = New Rectangle(fullRectangle.X, fullRectangle.Y + fullRectangle.Height - topHalf.Height - 1, fullRectangle.Width, fullRectangle.Height - topHalf.Height)

                ' The rounded path from GraphicsUtils.RoundRectangle is used for the fill, for
                ' both gloss clips and for the border, and is disposed when the block ends.
                Using gradientPath As GraphicsPath = GraphicsUtils.RoundRectangle(fullRectangle, 3)
                    If Not gradientMiddle.IsEmpty Then
                        Using b As Brush = New SolidBrush(gradientMiddle)
                            e.Graphics.FillPath(b, gradientPath)
                        End Using
                        ' Clipping to the path intersected with one half keeps the gloss inside
                        ' the rounded corners. The top gloss fades from mostly opaque white to
                        ' lighter white; its gradient starts one pixel above the half.
                        Using clip As Region = New Region(gradientPath)
                            clip.Intersect(topHalf)
                            Using b As Brush = New LinearGradientBrush(New Point(topHalf.X, topHalf.Y - 1), New Point(topHalf.X, topHalf.Bottom), Color.FromArgb(225, Color.White), Color.FromArgb(110, Color.White))
                                e.Graphics.FillRegion(b, clip)
                            End Using
                        End Using
                        ' The bottom gloss runs the other way, from transparent to translucent
                        ' white, brightening toward the bottom edge.
                        Using clip As Region = New Region(gradientPath)
                            clip.Intersect(bottomHalf)
                            Using b As Brush = New LinearGradientBrush(New Point(bottomHalf.X, bottomHalf.Y - 1), New Point(bottomHalf.X, bottomHalf.Bottom), Color.Transparent, Color.FromArgb(120, Color.White))
                                e.Graphics.FillRegion(b, clip)
                            End Using
                        End Using
                    End If

                    ' Applies to checked and pressed items only, shading a 4-pixel band from
                    ' translucent black to transparent at the top edge.
                    If drawGlassOver Then
                        'Draw over hot/pressed/checked items with a dark glass gradient
                        Dim topGlassHalf As Rectangle = New Rectangle(fullRectangle.X, fullRectangle.Y, fullRectangle.Width, 4)
                        Using clip As Region = New Region(gradientPath)
                            clip.Intersect(topGlassHalf)
                            Using b As Brush = New LinearGradientBrush(New Point(topGlassHalf.X, topGlassHalf.Y), New Point(topGlassHalf.X, topGlassHalf.Bottom), Color.FromArgb(70, Color.Black), Color.Transparent)
                                e.Graphics.FillRegion(b, clip)
                            End Using
                        End Using
                    End If


                    ' The border is stroked last so it stays visible over the fill and gloss
                    ' layers.
                    If Not borderColor.IsEmpty Then
                        Using p As Pen = New Pen(borderColor)
                            e.Graphics.DrawPath(p, gradientPath)
                        End Using
                    End If
                End Using
            End Sub

            ''' <summary>
            ''' Draws a rounded background and border behind the check image of menu items; other
            ''' item types get nothing from this override, and the base check rendering is not
            ''' called.
            ''' </summary>
            Protected Overrides Sub OnRenderItemCheck(ByVal e As ToolStripItemImageRenderEventArgs)
                Dim m As ToolStripMenuItem = TryCast(e.Item, ToolStripMenuItem)
                If m IsNot Nothing Then
                    Dim imageBounds As Rectangle = e.ImageRectangle
                    ' Widens the image rectangle by 2 pixels on each side and fills the item
                    ' height less one pixel top and bottom. Example: image X 4 and width 16 in a
                    ' 22-pixel item gives a box at (2,1) sized 20 by 20.
                    Dim backBounds As Rectangle = New Rectangle(imageBounds.Left - 2, 1, e.ImageRectangle.Width + 4, e.Item.Height - 2)

                    Dim backColor As Color
                    Dim borderColor As Color
                    If e.Item.Enabled Then
                        backColor = ColorTable.CheckBackground

                        If TypeOf ColorTable Is ThemedColorTable Then
                            borderColor = DirectCast(ColorTable, ThemedColorTable).CheckBorder
                        Else
                            borderColor = ColorTable.MenuItemBorder
                        End If
                    Else
                        ' Disabled items reuse the enabled colors passed through
                        ' GraphicsUtils.DesaturateColor, so the check keeps its shape but loses
                        ' its color.
                        backColor = GraphicsUtils.DesaturateColor(ColorTable.CheckBackground)

                        If TypeOf ColorTable Is ThemedColorTable Then
                            borderColor = GraphicsUtils.DesaturateColor(DirectCast(ColorTable, ThemedColorTable).CheckBorder)
                        Else
                            borderColor = GraphicsUtils.DesaturateColor(ColorTable.MenuItemBorder)
                        End If
                    End If

                    Using path As GraphicsPath = GraphicsUtils.RoundRectangle(backBounds, 4)
                        Using b As Brush = New SolidBrush(backColor)
                            e.Graphics.FillPath(b, path)
                        End Using

                        Using p As Pen = New Pen(borderColor)
                            e.Graphics.DrawPath(p, path)
                        End Using
                    End Using

                    Dim img As Image
                    ' A ToolStripMenuItemEx with RadioCheck draws the radio resource image instead
                    ' of the item's own check image.
                    If TypeOf e.Item Is ToolStripMenuItemEx AndAlso DirectCast(e.Item, ToolStripMenuItemEx).RadioCheck Then
                        img = My.Resources.radio_check_16_16_16M
                    Else
                        img = e.Image
                    End If

                    ' Under Mono an item without an image of its own gets no check image here.
                    If img Is Nothing Then Return
                    If Not e.Item.Enabled Then img = CreateDisabledImage(img)
                    e.Graphics.DrawImage(img, e.ImageRectangle)
                    ' Any image that is not the item's own, whether the disabled copy or the radio
                    ' image read from resources, is disposed after drawing; e.Image stays with its
                    ' owner.
                    If img IsNot e.Image Then img.Dispose()
                End If
            End Sub

            ''' <summary>
            ''' Draws item images itself without calling the base method. Buttons, split buttons and
            ''' drop-down buttons showing image and text have the image shifted right by the item's
            ''' left padding.
            ''' </summary>
            Protected Overrides Sub OnRenderItemImage(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)
                Dim img As Image = e.Image
                Dim irect As Rectangle = e.ImageRectangle

                If TypeOf e.Item Is ToolStripButton OrElse TypeOf e.Item Is ToolStripSplitButton OrElse TypeOf e.Item Is ToolStripDropDownButton Then
                    If e.Item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText Then irect.Offset(e.Item.Padding.Left, 0)
                End If

                ' Disabled items draw a copy made by CreateDisabledImage; that copy is disposed
                ' right after drawing while e.Image is left untouched. A missing image draws
                ' nothing.
                If Not e.Item.Enabled AndAlso img IsNot Nothing Then
                    img = CreateDisabledImage(img)
                End If

                If img IsNot Nothing Then
                    e.Graphics.DrawImage(img, irect)
                    If img IsNot e.Image Then img.Dispose()
                End If
            End Sub
        End Class 'UI.Theming.ThemedToolStripRenderer

    End Class 'UI.Theming

End Class 'Zalnezo.UI
