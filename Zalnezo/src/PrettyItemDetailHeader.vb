' Draws an optional image followed by text, a rule under them and a fading upside-down reflection
' below. OnPaint renders image and text into one offscreen bitmap and paints it. It then flips
' that same bitmap, thins its alpha row by row and paints it again underneath. While AutoSize is
' on, SetBoundsCore swaps any requested width and height for GetPreferredSize's result.
Option Strict On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices

Public Class PrettyItemDetailHeader
	Inherits Control

	Private _Image As Image = Nothing
	Private _AutoSize As Boolean = True

	Public Sub New()
		Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
		Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)

		Me.UpdateStyles()
	End Sub

	Public Sub ResetImage()
		Me.Image = Nothing
	End Sub

	''' <summary>
	''' Paired with ResetImage by the designer's ShouldSerialize/Reset naming, so Image is written
	''' to designer code only when one is set.
	''' </summary>
	Public Function ShouldSerializeImage() As Boolean
		Return Not (Me.Image Is Nothing)
	End Function

	<Category("Appearance")> _
	<Browsable(True)> _
	<Description("Gets or sets the Image representing the item.")> _
	Public Property Image() As Image
		Get
			Return Me._Image
		End Get
		Set(value As Image)
			Me._Image = value
			Me.Invalidate()
		End Set
	End Property

	<Category("Behavior")> _
	<Browsable(True)> _
	<DefaultValue(True)> _
	<Description("Gets or sets a value that specifies whether this control will size itself.")> _
	Public Overrides Property AutoSize() As Boolean
		Get
			Return Me._AutoSize
		End Get
		Set(value As Boolean)
			Me._AutoSize = value
			' Raising the change is what resizes the control; setting the field alone would keep
			' the old size.
			Me.OnAutoSizeChanged(New System.EventArgs)
		End Set
	End Property

	Protected Overrides Sub OnAutoSizeChanged(e As EventArgs)
		MyBase.OnAutoSizeChanged(e)

		If Me.AutoSize Then
			Me.Size = Me.GetPreferredSize(New Size(0, 0))
		End If
	End Sub

	''' <summary>
	''' Ignores proposedSize. The 6 pixels part the image from the text, the 1.5 factor leaves room
	''' for the rule, and doubling the height fits the reflection: text measuring 100x20 with a
	''' 16-pixel image gives 172x40.
	''' </summary>
	Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
		Dim textSize = TextRenderer.MeasureText(Me.Text, Me.Font)

		Dim imageWidth As Integer = 0

		If Not Me.Image Is Nothing Then
			imageWidth = Me.Image.Width + 6
		End If

		Return New Size(imageWidth + CInt(textSize.Width * 1.5), textSize.Height * 2)
	End Function

	Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
		If Me.AutoSize Then
			' Caller-supplied width and height are dropped, so while AutoSize is on the control
			' cannot be resized from outside.
			With Me.GetPreferredSize(New Size(0, 0))
				MyBase.SetBoundsCore(x, y, .Width, .Height, specified)
			End With
		Else
			MyBase.SetBoundsCore(x, y, width, height, specified)
		End If
	End Sub

	Protected Overrides Sub OnPaint(e As PaintEventArgs)
		MyBase.OnPaint(e)

		Dim textSize = TextRenderer.MeasureText(Me.Text, Me.Font)

		Dim imageWidth As Integer = 0

		If Not Me.Image Is Nothing Then
			imageWidth = Me.Image.Width + 6
		End If

		Using b As New Bitmap(imageWidth + textSize.Width, textSize.Height, Imaging.PixelFormat.Format32bppArgb)
			Using g = Graphics.FromImage(b)
				If Not Me.Image Is Nothing Then
					g.DrawImage(Me.Image, 0, (textSize.Height - Me.Image.Height) \ 2)
				End If

				UI.GraphicsUtils.DrawTextToBitmap(b, Me.Text, Me.Font, Me.ForeColor, imageWidth, 0)

				' The upright copy is painted before the flip because this same bitmap is then
				' turned into the reflection.
				e.Graphics.DrawImage(b, 0, 0)

				b.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipY)

				' Create the reflection
				Dim math As Integer
				Dim rgbValues() As Byte
				Dim bmpData As Drawing.Imaging.BitmapData

				bmpData = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), Drawing.Imaging.ImageLockMode.ReadWrite, Drawing.Imaging.PixelFormat.Format32bppArgb)

				Dim numBytes As Integer = bmpData.Stride * bmpData.Height
				ReDim rgbValues(numBytes - 1)
				System.Runtime.InteropServices.Marshal.Copy(bmpData.Scan0, rgbValues, 0, numBytes)

				Dim index As Integer

				For y As Integer = 0 To bmpData.Height - 1
					' Starting at 3 and stepping by 4 visits only the alpha byte of each 32bppArgb
					' pixel, so colours are untouched.
					For x As Integer = 3 To bmpData.Stride - 1 Step 4
						index = y * bmpData.Stride + x

						' After the flip, row 0 is the original bottom and sits against it. Alpha
						' is halved, cut in proportion to the row, then lowered by 50: an opaque
						' pixel becomes 78 at row 0 and 14 halfway down, and is fully clear past
						' about 61% of the height.
						math = CInt(rgbValues(index))

						' Reduce Darkness
						math = CInt(0.5 * (math - 255 * (y / bmpData.Height)) - 50)

						If math < 0 Then
							math = 0
						ElseIf math > 255 Then
							math = 255
						End If

						rgbValues(index) = CByte(math)
					Next
				Next

				System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, bmpData.Scan0, numBytes)
				b.UnlockBits(bmpData)

				e.Graphics.DrawImage(b, 0, textSize.Height)

				Using p As New Pen(Me.ForeColor)
					' The rule marks the join between text and reflection and reaches 1.5 times
					' the text width, matching GetPreferredSize.
					e.Graphics.DrawLine(p, CSng(imageWidth), CSng(textSize.Height), CSng(imageWidth + textSize.Width * 1.5), CSng(textSize.Height))
				End Using
			End Using
		End Using
	End Sub

End Class
