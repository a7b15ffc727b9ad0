' Paints tool strips, menus and status strips with the extra colors of a ThemedColorTable and lays
' a two-band white "glass" gradient over highlighted menu items and split buttons. Every override
' except the sizing grip hands the whole job to the base ToolStripProfessionalRenderer when
' Windows high contrast is on, so system colors win there. Several overrides read
' ThemedColorTable-only colors after a TypeOf check and draw nothing, or defer to the base, when
' the table is another type. The highlight drawing cuts each area into an upper and a lower half
' and fills them with different translucent white gradients.
Imports System.ServiceModel, System.ServiceProcess, System.Threading, System.Web, System.Xml, System.Runtime.Serialization.Formatters.Binary, System.Runtime.Serialization, System.Text.RegularExpressions, System.IO, System.Reflection, System.Text
Imports System.Drawing.Drawing2D

Partial Public Class UI

	Partial Public Class Theming

		Partial Public Class ThemedToolStripRenderer
			Inherits System.Windows.Forms.ToolStripProfessionalRenderer

#Region "RenderImageMargin"
			''' <summary>
			''' Draws only a one-pixel vertical line along the right edge of the image margin, inset
			''' a few pixels at the ends, and never calls the base, so no margin background is
			''' painted; with a non-themed color table nothing is drawn at all.
			''' </summary>
			Protected Overrides Sub OnRenderImageMargin(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
				If SystemInformation.HighContrast Then
					MyBase.OnRenderImageMargin(e)
					Return
				End If

				If TypeOf Me.ColorTable Is ThemedColorTable Then
					Using pen As New Pen(CType(Me.ColorTable, ThemedColorTable).ToolStripDropDownSeparator, 1)
						e.Graphics.DrawLine(pen, e.AffectedBounds.Right, e.AffectedBounds.Top + 2, e.AffectedBounds.Right, e.AffectedBounds.Height - 3)
					End Using
				End If
			End Sub
#End Region
#Region "RenderItemText"
			''' <summary>
			''' Chooses a text color from the item's type and state. Color.Empty is the "not chosen"
			''' marker: it survives only when the color table is not themed, and then the base
			''' renderer draws the text instead.
			''' </summary>
			Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
				If SystemInformation.HighContrast Then
					MyBase.OnRenderItemText(e)
					Return
				End If

				Dim textColor As Color = Color.Empty
				If TypeOf Me.ColorTable Is ThemedColorTable Then
					If TypeOf e.Item Is ToolStripMenuItem Then
						If e.Item.IsOnDropDown Then
							If e.Item.Enabled Then
								textColor = CType(Me.ColorTable, ThemedColorTable).MenuItemText
							Else
								textColor = CType(Me.ColorTable, ThemedColorTable).MenuItemGrayText
							End If
						Else
							' Menu bar items check Pressed before Selected, so an item whose
							' drop-down is open keeps the pressed text color while the mouse is
							' over it.
							If e.Item.Pressed Then
								textColor = CType(Me.ColorTable, ThemedColorTable).MenuHeadPressedText
							ElseIf e.Item.Selected Then
								textColor = CType(Me.ColorTable, ThemedColorTable).MenuHeadSelectedText
							Else
								textColor = CType(Me.ColorTable, ThemedColorTable).MenuHeadText
							End If
						End If
					ElseIf TypeOf e.Item Is ToolStripButton OrElse TypeOf e.Item Is ToolStripSplitButton OrElse TypeOf e.Item Is ToolStripDropDownButton Then
						' The order sets precedence: disabled beats selected, selected beats
						' pressed, and a checked ToolStripButton uses the selected color even when
						' idle.
						If Not e.Item.Enabled Then
							textColor = CType(Me.ColorTable, ThemedColorTable).ToolStripDisabledText
						ElseIf e.Item.Selected Then
							textColor = CType(Me.ColorTable, ThemedColorTable).ToolStripButtonSelectedText
						ElseIf e.Item.Pressed Then
							textColor = CType(Me.ColorTable, ThemedColorTable).ToolStripButtonSelectedText
						ElseIf TypeOf e.Item Is ToolStripButton AndAlso DirectCast(e.Item, ToolStripButton).Checked Then
							textColor = CType(Me.ColorTable, ThemedColorTable).ToolStripButtonSelectedText
						Else
							textColor = CType(Me.ColorTable, ThemedColorTable).ToolStripText
						End If

						' Moves the text right by the item's left padding while keeping its width,
						' so image-and-text buttons get room next to the image; with Padding.Left
						' = 4 and a text X of 20, the text starts at 24.
						If e.Item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText AndAlso e.Item.Image IsNot Nothing AndAlso e.Item.Padding.Left > 0 Then
							e.TextRectangle = New Rectangle(e.TextRectangle.X + e.Item.Padding.Left, e.TextRectangle.Y, e.TextRectangle.Width, e.TextRectangle.Height)
						End If
					Else
						' Link labels take the shared hyperlink color whatever their enabled or
						' hover state.
						If TypeOf e.Item Is ToolStripLabel AndAlso DirectCast(e.Item, ToolStripLabel).IsLink Then
							textColor = Colors.Hyperlink
						Else
							textColor = CType(Me.ColorTable, ThemedColorTable).ToolStripText
						End If
					End If
				End If

				' Runs even for non-themed tables, so the base renderer also draws a default menu
				' item in bold, because it reads the replaced e.TextFont.
				If TypeOf e.Item Is ToolStripMenuItemEx AndAlso DirectCast(e.Item, ToolStripMenuItemEx).DefaultItem Then
					e.TextFont = UI.Fonts.MakeBold(e.TextFont)
				End If


				If Not textColor.IsEmpty Then
					' Draws through TextRenderer with the event's own format flags, so alignment
					' and mnemonic handling follow what the tool strip asked for.
					TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, textColor, e.TextFormat)
					Return
				End If

				MyBase.OnRenderItemText(e)

			End Sub
#End Region
#Region "RenderMenuItemBackground"
			''' <summary>
			''' Drop-down items that are neither headers nor selected get no background here, so the
			''' drop-down's own background shows through; a top-level item is painted only while its
			''' drop-down is open or it is selected.
			''' </summary>
			Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
				If SystemInformation.HighContrast Then
					MyBase.OnRenderMenuItemBackground(e)
					Return
				End If

				If e.Item.IsOnDropDown Then
					If TypeOf e.Item Is ToolStripMenuHeader Then
						Dim headerColor As Color = e.Item.BackColor

						Dim bounds As New Rectangle(0, 0, e.Item.Width, e.Item.Height)
						If TypeOf Me.ColorTable Is ThemedColorTable Then
							headerColor = CType(Me.ColorTable, ThemedColorTable).MenuHeaderBackground
						End If

						Using back As New SolidBrush(headerColor)
							e.Graphics.FillRectangle(back, bounds)
						End Using
					Else
						' Starts two pixels in and is three pixels narrower than the item, keeping
						' the highlight off the drop-down's left edge and right border.
						Dim bounds As New Rectangle(2, 0, e.Item.Width - 3, e.Item.Height)
						If e.Item.Selected Then
							' The inner area is inset 2 pixels on every side. The top band takes
							' the floor of half its height and the bottom band the rest, so odd
							' heights leave no gap: an inner height of 17 starting at y 2 gives a
							' top band of 8 rows (y 2 to 9) and a bottom band of 9 rows starting
							' at y 11.
							Dim inner As Rectangle = Rectangle.Inflate(bounds, -2, -2)
							Dim top As New Rectangle(inner.X, inner.Y, inner.Width, inner.Height \ 2)
							Dim bottom As New Rectangle(inner.X, inner.Y + inner.Height - top.Height, inner.Width, inner.Height - top.Height)

							If e.Item.Enabled Then
								' The rounded path is used only for the outline; the fills are
								' rectangles, so the corners outside the curve are painted with
								' the drop-down background first.
								Using pth As GraphicsPath = GraphicsUtils.RoundRectangle(bounds, 3)
									Using back As New SolidBrush(Me.ColorTable.ToolStripDropDownBackground)
										e.Graphics.FillRectangle(back, bounds)
									End Using
									Using innerBrush As New SolidBrush(Me.ColorTable.MenuItemSelected)
										e.Graphics.FillRectangle(innerBrush, inner)
									End Using

									' The gradient runs from one pixel above the band to one pixel
									' below it, so every row of the band falls inside the gradient
									' span rather than wrapping back to the start color at an
									' edge.
									Using glass As New LinearGradientBrush(New Point(top.Left, top.Top - 1), New Point(top.Left, top.Bottom + 1), Color.FromArgb(&HE1, Color.White), Color.FromArgb(&H6E, Color.White))
										e.Graphics.FillRectangle(glass, top)
									End Using
									Using glass As New LinearGradientBrush(New Point(bottom.Left, bottom.Top - 1), New Point(bottom.Left, bottom.Bottom + 1), Color.Transparent, Color.FromArgb(&H78, Color.White))
										e.Graphics.FillRectangle(glass, bottom)
									End Using

									Using pn As New Pen(Me.ColorTable.MenuItemBorder, 1)
										e.Graphics.DrawPath(pn, pth)
									End Using
								End Using
							Else
								' Disabled items get the same highlight shape, but the fill and
								' border colors go through DesaturateColor; the glass bands stay
								' the same.
								Using path As GraphicsPath = GraphicsUtils.RoundRectangle(bounds, 3)
									Using back As New SolidBrush(Me.ColorTable.ToolStripDropDownBackground)
										e.Graphics.FillRectangle(back, bounds)
									End Using
									Using innerBrush As New SolidBrush(GraphicsUtils.DesaturateColor(Me.ColorTable.MenuItemSelected))
										e.Graphics.FillRectangle(innerBrush, inner)
									End Using
									Using glass As New LinearGradientBrush(New Point(top.Left, top.Top - 1), New Point(top.Left, top.Bottom + 1), Color.FromArgb(&HE1, Color.White), Color.FromArgb(&H6E, Color.White))
										e.Graphics.FillRectangle(glass, top)
									End Using
									Using glass As New LinearGradientBrush(New Point(bottom.Left, bottom.Top - 1), New Point(bottom.Left, bottom.Bottom + 1), Color.Transparent, Color.FromArgb(&H78, Color.White))
										e.Graphics.FillRectangle(glass, bottom)
									End Using
									Using pn As New Pen(GraphicsUtils.DesaturateColor(Me.ColorTable.MenuItemBorder), 1)
										e.Graphics.DrawPath(pn, path)
									End Using
								End Using
							End If
						End If
					End If

				ElseIf TypeOf e.Item Is ToolStripMenuItem Then
					' A top-level item with its drop-down open is filled with the vertical pressed
					' gradient and outlined on the left, right and top only, leaving the bottom
					' edge open.
					Dim bounds As New Rectangle(0, 0, e.Item.Width, e.Item.Height)
					Dim mi As ToolStripMenuItem = DirectCast(e.Item, ToolStripMenuItem)
					If mi.DropDown IsNot Nothing AndAlso mi.DropDown.Visible Then
						Using backBrush As New LinearGradientBrush(bounds, CType(Me.ColorTable, ThemedColorTable).MenuHeadPressedGradientBegin, CType(Me.ColorTable, ThemedColorTable).MenuHeadPressedGradientEnd, LinearGradientMode.Vertical)
							e.Graphics.FillRectangle(backBrush, bounds)
						End Using

						Using borderPen As New Pen(CType(Me.ColorTable, ThemedColorTable).ToolStripDropDownBorder, 1)
							e.Graphics.DrawLine(borderPen, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom - 1)
							e.Graphics.DrawLine(borderPen, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
							e.Graphics.DrawLine(borderPen, bounds.Left, bounds.Top, bounds.Right - 1, bounds.Top)
						End Using
					ElseIf e.Item.Selected Then
						Dim inner As Rectangle = Rectangle.Inflate(bounds, -2, -2)
						Dim top As New Rectangle(inner.X, inner.Y, inner.Width, inner.Height \ 2)
						Dim bottom As New Rectangle(inner.X, inner.Y + inner.Height - top.Height, inner.Width, inner.Height - top.Height)
						' Unlike the drop-down branch, the background here is filled along the
						' rounded path itself before the inner highlight and glass bands go on
						' top.
						Using path As GraphicsPath = GraphicsUtils.RoundRectangle(bounds, 3)

							Using back As New SolidBrush(Me.ColorTable.ToolStripDropDownBackground)
								e.Graphics.FillPath(back, path)
							End Using
							Using innerBrush As New SolidBrush(Me.ColorTable.ButtonSelectedGradientMiddle)
								e.Graphics.FillRectangle(innerBrush, inner)
							End Using

							Using glass As New LinearGradientBrush(New Point(top.Left, top.Top - 1), New Point(top.Left, top.Bottom + 1), Color.FromArgb(&HE1, Color.White), Color.FromArgb(&H6E, Color.White))
								e.Graphics.FillRectangle(glass, top)
							End Using
							Using glass As New LinearGradientBrush(New Point(bottom.Left, bottom.Top - 1), New Point(bottom.Left, bottom.Bottom + 1), Color.Transparent, Color.FromArgb(&H78, Color.White))
								e.Graphics.FillRectangle(glass, bottom)
							End Using

							Using pn As New Pen(Me.ColorTable.ButtonSelectedBorder, 1)
								e.Graphics.DrawPath(pn, path)
							End Using
						End Using
					End If
				End If
			End Sub
#End Region
#Region "RenderSeparator"
			''' <summary>
			''' Drop-down separators become a dashed line (2 pixels on, 2 off) at the item's
			''' vertical middle; toolbar separators become a short vertical bar that fades out at
			''' both ends.
			''' </summary>
			Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)
				If SystemInformation.HighContrast Then
					MyBase.OnRenderSeparator(e)
					Return
				End If

				If e.Item.IsOnDropDown Then
					If TypeOf Me.ColorTable Is ThemedColorTable Then
						Using pn As New Pen(CType(Me.ColorTable, ThemedColorTable).ToolStripDropDownSeparator, 1)
							pn.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
							pn.DashPattern = New Single() {2, 2}
							' The start X comes from the menu's left padding, less two pixels, so
							' the dashed line begins near the image margin; a separator whose
							' parent is another kind of drop-down draws nothing.
							If TypeOf e.Item.GetCurrentParent() Is ToolStripDropDownMenu Then
								Dim tsdd As ToolStripDropDownMenu = CType(e.Item.GetCurrentParent(), ToolStripDropDownMenu)
								e.Graphics.DrawLine(pn, tsdd.Padding.Left - 2, e.Item.Bounds.Height \ 2, e.Item.Bounds.Right - 1, e.Item.Bounds.Height \ 2)
							End If
						End Using
					End If
				Else
					' Both rectangles are 3 pixels wide, centered on the item. For an item 6 wide
					' and 25 high, bottom is (2, 0, 3, 12) and top is (2, 10, 3, 13), so the two
					' halves overlap by 2 rows and the bitmap, only 12 rows tall, is clipped into
					' the second rectangle.
					Dim bottom As Rectangle = New Rectangle(((e.Item.Bounds.Width - 1) \ 2), 0, 3, e.Item.Bounds.Height \ 2)
					Dim top As Rectangle = New Rectangle((e.Item.Bounds.Width - 1) \ 2, bottom.Bottom - 2, 3, e.Item.Bounds.Height - bottom.Height)
					Dim bl As New Drawing2D.Blend()
					' The blend makes each gradient reach its end color at 80% of the height and
					' stay there, so the faded part is only the first fifth.
					bl.Positions = New Single() {0, 0.8F, 1}
					bl.Factors = New Single() {0, 1, 1}

					' Only half the bar is rendered into a bitmap; the same image is drawn once as
					' it is and once turned 180 degrees, which gives a bar that is strongest near
					' the middle and fades toward both ends.
					Using image As New Bitmap(3, e.Item.Bounds.Height \ 2, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

						Using g As Graphics = Graphics.FromImage(image)
							Using brush As New LinearGradientBrush(New Point(1, 0), New Point(1, image.Height - 1), Color.Transparent, Me.ColorTable.SeparatorDark)
								brush.Blend = bl
								g.FillRectangle(brush, 1, 0, 1, image.Height)
							End Using
							' The two outer columns use the light separator color, starting at
							' alpha 50, around a center column that fades in from transparent to
							' the dark color.
							Using brush As New LinearGradientBrush(New Point(0, 0), New Point(0, image.Height - 1), Color.FromArgb(50, Me.ColorTable.SeparatorLight), Me.ColorTable.SeparatorLight)
								brush.Blend = bl
								g.FillRectangle(brush, 0, 0, 1, image.Height)
								g.FillRectangle(brush, 2, 0, 1, image.Height)
							End Using
						End Using

						e.Graphics.DrawImageUnscaled(image, bottom)
						image.RotateFlip(RotateFlipType.Rotate180FlipNone)
						e.Graphics.DrawImageUnscaledAndClipped(image, top)

					End Using
				End If
			End Sub
#End Region
#Region "RenderSplitButtonBackground"
			''' <summary>
			''' Works out per-part fill and border colors first and paints afterwards. Selection
			''' colors both halves. A press on either half recolors the main half and sets the
			''' shadow flag; the drop-down half is recolored only when the drop-down itself is
			''' pressed.
			''' </summary>
			Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
				If SystemInformation.HighContrast Then
					MyBase.OnRenderSplitButtonBackground(e)
					Return
				End If

				Dim button As ToolStripSplitButton = DirectCast(e.Item, ToolStripSplitButton)
				Dim buttonBack As Color = Color.Empty
				Dim dropDownBack As Color = Color.Empty
				Dim buttonBorder As Color = Color.Empty
				Dim dropDownBorder As Color = Color.Empty
				Dim isButtonPressed As Boolean = False
				Dim isDropDownPressed As Boolean = False

				If button.ButtonSelected OrElse button.DropDownButtonSelected Then
					buttonBack = ColorTable.ButtonSelectedGradientMiddle
					dropDownBack = ColorTable.ButtonSelectedGradientMiddle
					buttonBorder = ColorTable.ButtonSelectedBorder
					dropDownBorder = ColorTable.ButtonSelectedBorder
				End If

				If button.ButtonPressed OrElse button.DropDownButtonPressed Then
					buttonBack = ColorTable.ButtonPressedGradientMiddle
					buttonBorder = ColorTable.ButtonPressedBorder
					isButtonPressed = True

					If button.DropDownButtonPressed Then
						dropDownBack = ColorTable.ButtonPressedGradientMiddle
						dropDownBorder = ColorTable.ButtonPressedBorder
						isDropDownPressed = True
					End If
				End If

				' The glass bands and the shadow width come from the whole button less a one-pixel
				' border, not from each half, so the bands span both halves whenever the main half
				' has a fill.
				Dim bounds As New Rectangle(1, 1, button.Width - 2, button.Height - 2)
				Dim top As New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height \ 2)
				Dim bottom As New Rectangle(bounds.X, bounds.Y + bounds.Height - top.Height, bounds.Width, bounds.Height - top.Height)

				Dim buttonPart As Rectangle
				Dim dropDownPart As Rectangle
				' The order of the two halves can flip (for example in right-to-left layouts), so
				' the one-pixel inset is given to whichever half lies on the left, keeping borders
				' from touching the outer edge.
				If button.ButtonBounds.X < button.DropDownButtonBounds.X Then
					buttonPart = New Rectangle(button.ButtonBounds.X + 1, button.ButtonBounds.Y + 1, button.ButtonBounds.Width - 1, button.ButtonBounds.Height - 2)
					dropDownPart = New Rectangle(button.DropDownButtonBounds.X, button.DropDownButtonBounds.Y + 1, button.DropDownButtonBounds.Width - 1, button.DropDownButtonBounds.Height - 2)
				Else
					buttonPart = New Rectangle(button.ButtonBounds.X, button.ButtonBounds.Y + 1, button.ButtonBounds.Width - 1, button.ButtonBounds.Height - 2)
					dropDownPart = New Rectangle(button.DropDownButtonBounds.X + 1, button.DropDownButtonBounds.Y + 1, button.DropDownButtonBounds.Width - 1, button.DropDownButtonBounds.Height - 2)
				End If
				If Not buttonBack.IsEmpty Then
					Using back As New SolidBrush(buttonBack)
						e.Graphics.FillRectangle(back, buttonPart)
					End Using
				End If
				If Not dropDownBack.IsEmpty Then
					Using back As New SolidBrush(dropDownBack)
						e.Graphics.FillRectangle(back, dropDownPart)
					End Using
				End If
				If Not buttonBack.IsEmpty Then
					Using glass As New LinearGradientBrush(New Point(top.X, top.Y - 1), New Point(top.X, top.Bottom), Color.FromArgb(&HE1, Color.White), Color.FromArgb(&H6E, Color.White))
						e.Graphics.FillRectangle(glass, top)
					End Using

					Using glass As New LinearGradientBrush(New Point(bottom.X, bottom.Y - 1), New Point(bottom.X, bottom.Bottom), Color.Transparent, Color.FromArgb(&H78, Color.White))
						e.Graphics.FillRectangle(glass, bottom)
					End Using
				End If
				If isButtonPressed Then
					' Adds a 4-pixel dark fade at the top of each pressed half to suggest a
					' pushed-in surface.
					Dim shadow As New Rectangle(bounds.X, bounds.Y, bounds.Width, 4)
					Using brush As New LinearGradientBrush(New Point(shadow.X, shadow.Y), New Point(shadow.X, shadow.Bottom), Color.FromArgb(&H46, Color.Black), Color.Transparent)
						e.Graphics.FillRectangle(brush, buttonPart.X, buttonPart.Y, buttonPart.Width, shadow.Height)
						If isDropDownPressed Then
							e.Graphics.FillRectangle(brush, dropDownPart.X, dropDownPart.Y, dropDownPart.Width, shadow.Height)
						End If
					End Using
				End If

				' Each border is drawn as four lines just outside its half's rectangle. The
				' drop-down border goes first so the main half's border paints over any pixels the
				' two share near the splitter.
				If Not dropDownBorder.IsEmpty Then
					Using bdr As New Pen(dropDownBorder, 1)
						e.Graphics.DrawLine(bdr, dropDownPart.Left, dropDownPart.Top - 1, dropDownPart.Right - 1, dropDownPart.Top - 1)
						e.Graphics.DrawLine(bdr, dropDownPart.Left, dropDownPart.Bottom, dropDownPart.Right - 1, dropDownPart.Bottom)
						e.Graphics.DrawLine(bdr, dropDownPart.Left - 1, dropDownPart.Top, dropDownPart.Left - 1, dropDownPart.Bottom - 1)
						e.Graphics.DrawLine(bdr, dropDownPart.Right, dropDownPart.Top, dropDownPart.Right, dropDownPart.Bottom - 1)
					End Using
				End If
				If Not buttonBorder.IsEmpty Then
					Using bdr As New Pen(buttonBorder, 1)
						e.Graphics.DrawLine(bdr, buttonPart.Left, buttonPart.Top - 1, buttonPart.Right - 1, buttonPart.Top - 1)
						e.Graphics.DrawLine(bdr, buttonPart.Left, buttonPart.Bottom, buttonPart.Right - 1, buttonPart.Bottom)
						e.Graphics.DrawLine(bdr, buttonPart.Left - 1, buttonPart.Top, buttonPart.Left - 1, buttonPart.Bottom - 1)
						e.Graphics.DrawLine(bdr, buttonPart.Right, buttonPart.Top, buttonPart.Right, buttonPart.Bottom - 1)
					End Using
				End If

				If Not buttonBorder.IsEmpty Then
					' Whenever the button is selected or pressed, a translucent black line as wide
					' as the splitter bounds is drawn at the splitter.
					Using bdr As New Pen(Color.FromArgb(60, Color.Black), CSng(button.SplitterBounds.Width))
						Dim split As Rectangle = button.SplitterBounds
						e.Graphics.DrawLine(bdr, split.Left, split.Top, split.Left, split.Bottom - 1)
					End Using
				End If

				' The arrow is drawn last, on top of the backgrounds, in the button's ForeColor
				' and in every state.
				OnRenderArrow(New ToolStripArrowRenderEventArgs(e.Graphics, button, button.DropDownButtonBounds, button.ForeColor, ArrowDirection.Down))
			End Sub
#End Region
#Region "RenderStatusStripSizingGrip"
			''' <summary>
			''' Draws six 2x2 dots in a triangle in the bottom-right 12x12 corner, each light dot
			''' set one pixel down and right of its dark twin for an embossed look; this runs in
			''' high contrast too. A client area of 200x22 gives topLeft 188 and bottomLeft 10, so
			''' the bottom row of dark dots sits at y 18 and x 188, 192 and 196.
			''' </summary>
			Protected Overrides Sub OnRenderStatusStripSizingGrip(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
				Dim topLeft As Integer = e.ToolStrip.ClientSize.Width - 12
				Dim bottomLeft As Integer = e.ToolStrip.ClientSize.Height - 12
				Using brush As New SolidBrush(ColorTable.GripLight)
					e.Graphics.FillRectangle(brush, topLeft + 1, bottomLeft + 9, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 5, bottomLeft + 9, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 9, bottomLeft + 9, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 5, bottomLeft + 5, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 9, bottomLeft + 5, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 9, bottomLeft + 1, 2, 2)
				End Using
				Using brush As New SolidBrush(ColorTable.GripDark)
					e.Graphics.FillRectangle(brush, topLeft, bottomLeft + 8, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 4, bottomLeft + 8, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 8, bottomLeft + 8, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 4, bottomLeft + 4, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 8, bottomLeft + 4, 2, 2)
					e.Graphics.FillRectangle(brush, topLeft + 8, bottomLeft, 2, 2)
				End Using
			End Sub
#End Region

		End Class

	End Class
End Class
