' Paints a WinForms button in the application's tool strip theme: a rounded, glossy shape whose
' fill, border and text colors come from the current renderer's ThemedColorTable according to
' hover, pressed, focus and enabled state, followed by the image, text and focus rectangle. In
' high-contrast mode the stock button painting is used unchanged. The look depends on mouse
' capture and on whether an attached context menu is open, so capture changes and the menu's
' Closed event both trigger a repaint.
Option Strict On

Public Class ThemedButtonLightweight
    Inherits System.Windows.Forms.Button

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)

        ' High contrast hands all painting back to the base button.
        If SystemInformation.HighContrast Then
            MyBase.OnPaint(pevent)
            Return
        End If

        ' Only the background comes from the base class; everything after this is drawn here.
        MyBase.OnPaintBackground(pevent)

        If Me.DesignMode Then
            pevent.Graphics.DrawRectangle(Pens.Black, 0, 0, Me.Width - 1, Me.Height - 1)
        End If

        ' These defaults stay in effect when no ThemedColorTable renderer is active: the button's
        ' BackColor fill and a ControlDark border.
        Dim fillColor As Color = MyBase.BackColor, borderColor As Color = SystemColors.ControlDark
        Dim textColor As Color = Me.ForeColor
        Dim isPressed As Boolean = False
        Dim colors As UI.Theming.ThemedColorTable
        Dim rect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
        ' For Height 25 the upper half covers rows 0–11, and the lower half starts at 25−12−1 = 12
        ' with height 13.
        Dim upperHalf As Rectangle = New Rectangle(rect.X, rect.Y, rect.Width, rect.Height \ 2)
        Dim lowerHalf As Rectangle = New Rectangle(rect.X, rect.Y + rect.Height - upperHalf.Height - 1, _
         rect.Width, rect.Height - upperHalf.Height)

        ' Theme colors apply only when the tool strip renderer's color table is a
        ' ThemedColorTable.
        If UI.Theming.ToolStripRenderer IsNot Nothing AndAlso UI.Theming.ToolStripRenderer.ColorTable IsNot Nothing AndAlso _
         TypeOf UI.Theming.ToolStripRenderer.ColorTable Is UI.Theming.ThemedColorTable Then

            colors = DirectCast(UI.Theming.ToolStripRenderer.ColorTable, UI.Theming.ThemedColorTable)

            If Me.Enabled Then

                ' Hover is tested in screen coordinates against the current mouse position,
                ' because painting has no mouse event data.
                If Me.RectangleToScreen(New Rectangle(0, 0, Me.Width, Me.Height)).Contains(Control.MousePosition) Then

                    ' Capture while the cursor is over the button means a mouse button is held on
                    ' it, so the pressed look is used.
                    If Me.Capture Then

                        fillColor = colors.ButtonPressedGradientMiddle
                        borderColor = colors.ButtonPressedBorder
                        textColor = colors.ToolStripButtonSelectedText
                        isPressed = True

                    Else

                        fillColor = colors.ButtonSelectedGradientMiddle
                        borderColor = colors.ButtonSelectedBorder
                        textColor = colors.ToolStripButtonSelectedText

                    End If

                ElseIf Me.Capture OrElse Me.Focused Then

                    ' Captured with the cursor outside, or focused without hover, reuses the hover
                    ' look.
                    fillColor = colors.ButtonSelectedGradientMiddle
                    borderColor = colors.ButtonSelectedBorder
                    textColor = colors.ToolStripButtonSelectedText

                Else

                    ' Empty colors skip the fill, gloss and border below, leaving only the
                    ' background.
                    fillColor = Color.Empty
                    borderColor = Color.Empty
                    textColor = colors.ToolStripText

                End If

            Else

                fillColor = Color.Empty
                borderColor = Color.Empty
                textColor = colors.ToolStripDisabledText

            End If

        End If

        ' The rounded path from RoundRectangle(rect, 6) shapes the fill, the overlays and the
        ' border.
        Using path As Drawing2D.GraphicsPath = UI.GraphicsUtils.RoundRectangle(rect, 6)

            If Not fillColor.IsEmpty Then

                Using brush As New SolidBrush(fillColor)
                    pevent.Graphics.FillPath(brush, path)
                End Using

                ' Top gloss: white fading from alpha 225 to 110, clipped to the part of the
                ' rounded shape in the upper half.
                Using clipRegion As New Region(path)

                    clipRegion.Intersect(upperHalf)

                    Using brush As New Drawing2D.LinearGradientBrush(New Point(upperHalf.X, upperHalf.Y - 1), _
                     New Point(upperHalf.X, upperHalf.Bottom), Color.FromArgb(225, Color.White), Color.FromArgb(110, Color.White))

                        pevent.Graphics.FillRegion(brush, clipRegion)

                    End Using

                End Using

                ' Bottom gloss: fades from transparent to alpha 120 white, clipped to the lower
                ' half of the shape.
                Using clipRegion As New Region(path)

                    clipRegion.Intersect(lowerHalf)

                    Using brush As New Drawing2D.LinearGradientBrush(New Point(lowerHalf.X, lowerHalf.Y - 1), _
                     New Point(lowerHalf.X, lowerHalf.Bottom), Color.Transparent, Color.FromArgb(120, Color.White))

                        pevent.Graphics.FillRegion(brush, clipRegion)

                    End Using

                End Using

            End If

            ' Pressed state adds a dark band 4 pixels high along the top that fades downward
            ' inside the rounded shape.
            If isPressed Then

                Dim rectOuterBorder As Rectangle = New Rectangle(rect.X, rect.Y, rect.Width, 4)

                Using clipRegion As New Region(path)

                    clipRegion.Intersect(rectOuterBorder)

                    Using brush As New Drawing2D.LinearGradientBrush(New Point(rectOuterBorder.X, rectOuterBorder.Y), _
                     New Point(rectOuterBorder.X, rectOuterBorder.Bottom), Color.FromArgb(70, Color.Black), Color.Transparent)

                        pevent.Graphics.FillRegion(brush, clipRegion)

                    End Using

                End Using

            End If

            ' The border is drawn after the fill and overlays, so it sits on top of them.
            If Not borderColor.IsEmpty Then

                Using pen As New Pen(borderColor, 1.0F)

                    pevent.Graphics.DrawPath(pen, path)

                End Using

            End If

        End Using

        Dim buttonImage As Image = Nothing
        ' With no image the rectangle has zero width at Padding.Left, so text starts at
        ' Padding.Left + 4.
        Dim imageRect As Rectangle = New Rectangle(Me.Padding.Left, 0, 0, 0)

        ' The Image property takes precedence over ImageList with ImageIndex.
        If MyBase.Image IsNot Nothing Then

            buttonImage = MyBase.Image

        ElseIf MyBase.ImageList IsNot Nothing AndAlso MyBase.ImageIndex > -1 Then

            buttonImage = MyBase.ImageList.Images.Item(MyBase.ImageIndex)

        End If

        If buttonImage IsNot Nothing Then

            ' Centers the image vertically: Height 30 with a 16-pixel image gives y = 7.
            imageRect = New Rectangle(Me.Padding.Left, CInt((Me.Height - buttonImage.Height) / 2), buttonImage.Width, buttonImage.Height)

            If Me.Enabled Then
                pevent.Graphics.DrawImage(buttonImage, imageRect)
            Else
                ControlPaint.DrawImageDisabled(pevent.Graphics, buttonImage, imageRect.X, imageRect.Y, Color.Transparent)
            End If

        End If

        Dim textFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine

        If Not MyBase.ShowKeyboardCues Then
            ' While keyboard cues are off, the ampersand mnemonic underline is not drawn.
            textFlags = textFlags Or TextFormatFlags.HidePrefix
        End If

        Dim imageTextSpace As Integer = 4
        ' Width 100, Padding.Left 3 with a 16-pixel image (Right 19) and Padding.Horizontal 6
        ' leaves 100−19−4−6 = 71 pixels for text; the width is clamped at 0 for narrow buttons.
        Dim textSize As Size = TextRenderer.MeasureText(MyBase.Text, MyBase.Font, New Size(Me.Width - imageRect.Right _
         - imageTextSpace - Me.Padding.Horizontal, 0), textFlags)
        Dim textRect As Rectangle = _
         New Rectangle(imageRect.Right + imageTextSpace, CInt((Me.Height - textSize.Height) / 2), _
         Math.Max(0, Math.Min(textSize.Width, Me.Width - imageRect.Right - imageTextSpace - Me.Padding.Horizontal)), textSize.Height)

        ' A transparent text background lets the gloss show through behind the text.
        TextRenderer.DrawText(pevent.Graphics, MyBase.Text, Me.Font, textRect, textColor, Color.Transparent, textFlags)

        If Me.ShowFocusCues AndAlso Me.Focused Then

            ControlPaint.DrawFocusRectangle(pevent.Graphics, New Rectangle(2, 2, Me.Width - 4, Me.Height - 4))

        End If

    End Sub

    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As System.EventArgs)

        ' The pressed look depends on Capture, so a capture change needs a repaint.
        Invalidate()
        MyBase.OnMouseCaptureChanged(e)

    End Sub

    ''' <summary>
    ''' Holds the menu whose Closed handler is attached, so the handler can be removed when
    ''' ContextMenuStrip is replaced.
    ''' </summary>
    Private m_HookedContextMenuStrip As ContextMenuStrip

    Protected Overrides Sub OnContextMenuStripChanged(ByVal e As System.EventArgs)

        MyBase.OnContextMenuStripChanged(e)

        If m_HookedContextMenuStrip IsNot Nothing Then
            RemoveHandler m_HookedContextMenuStrip.Closed, AddressOf OnContextMenuStripClosed
        End If
        m_HookedContextMenuStrip = Me.ContextMenuStrip

        ' When ContextMenuStrip is Nothing, the AddHandler throws and the exception is ignored.
        Try
            AddHandler Me.ContextMenuStrip.Closed, AddressOf OnContextMenuStripClosed
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Repaints after the menu closes so the hover or pressed look is recomputed.
    ''' </summary>
    Private Sub OnContextMenuStripClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        Invalidate()
    End Sub

End Class
