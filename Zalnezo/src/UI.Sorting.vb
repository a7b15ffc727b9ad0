' Holds three groups of UI helpers inside the partial UI class: a mouse-wheel message filter, a
' family of sort comparers, and graphics helpers. When added as an application message filter,
' WindowMessageFilter reads the cursor position from each wheel message and sends the message on
' to the managed control under the cursor, unless an editing or spin control is involved. Every
' comparer adapts one collection type to the shared ListItemComparer.Compare, passing either the
' element itself or its Tag together with one fixed SortKey. GraphicsUtils reduces colours to grey
' with four formulas; DrawTextToBitmap turns that grey level into an alpha mask to draw tinted
' text, and RoundRectangle builds a closed outline path.
#Region " Imports "

Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.ComponentModel

#End Region
Partial Public Class UI

#Region " Classes "

    ''' <summary>
    ''' Sends wheel input to the control under the mouse pointer rather than the one that received
    ''' the message, so hovering over a panel scrolls it without clicking it first.
    ''' </summary>
    Public Class WindowMessageFilter
        Implements IMessageFilter

        ''' <summary>
        ''' LinkDemand requires the immediate caller to hold unmanaged-code permission under Code
        ''' Access Security, which matches the Win32 calls made below.
        ''' </summary>
        <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
        Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage

            ' Only the wheel message is examined; every other message falls through to the final
            ' Return False and is dispatched unchanged.
            Select Case m.Msg

                Case Win32.Messages.MouseWheel

                    ' For a wheel message, LParam packs the pointer's screen X in the low word and
                    ' Y in the high word, each a signed 16-bit value.
                    Dim lp As Long = m.LParam.ToInt64
                    ' Each word is sign-extended by masking to 16 bits, flipping the sign bit and
                    ' subtracting it back: a low word of &HFFFF becomes &H7FFF - &H8000 = -1,
                    ' while 100 (&H0064) becomes &H8064 - &H8000 = 100. Without this, positions on
                    ' monitors left of or above the primary one would come out as large positive
                    ' numbers.
                    Dim p As New System.Drawing.Point(CInt(((lp And &HFFFF) Xor &H8000) - &H8000), CInt((((lp >> 16) And &HFFFF) Xor &H8000) - &H8000))

                    ' Finds the native window directly under the pointer in screen coordinates.
                    Dim c As IntPtr = Win32.WindowFromPoint(p)
                    ' Control.FromHandle returns Nothing when the handle does not belong to a
                    ' Windows Forms control, which the condition below relies on.
                    Dim c2 As Control = Control.FromHandle(c)
                    ' m.HWnd is the window the message was addressed to; if it is not a managed
                    ' control this is Nothing, and the TypeOf tests on it are simply False.
                    Dim cFocused As Control = Control.FromHandle(m.HWnd)
                    ' Forwarding happens only when a window was found, it differs from the
                    ' original target (so a message is never resent to the window that already has
                    ' it), and it is a managed control.
                    If Not c.Equals(IntPtr.Zero) AndAlso Not c.Equals(m.HWnd) AndAlso Not c2 Is Nothing Then

                        ' PromptTextBox is incapable of scrolling, so the wheel is always forwarded for it.
                        ' ComboBox (FitWidthComboBox included), TextBox (RichTextBox included), UpDownBase and DateTimePicker keep the wheel.
                        If TypeOf cFocused Is PromptTextBox OrElse
                            Not (TypeOf c2 Is ComboBox OrElse TypeOf cFocused Is ComboBox OrElse
                                 TypeOf c2 Is TextBox OrElse TypeOf cFocused Is TextBox OrElse
                                 TypeOf c2 Is UpDownBase OrElse TypeOf cFocused Is UpDownBase OrElse
                                 TypeOf c2 Is DateTimePicker OrElse TypeOf cFocused Is DateTimePicker) Then
                            ' SendMessage is synchronous, so the control under the pointer has
                            ' processed the wheel before this filter returns.
                            Win32.SendMessage(c, m.Msg, m.WParam, m.LParam)
                            ' Returning True removes the original message, so the addressed window
                            ' does not scroll as well.
                            Return True
                        End If

                    End If

            End Select

            ' False lets the message continue to its original window: non-wheel messages, wheel
            ' messages over no window or the same window, and cases where an editing or spin
            ' control keeps the wheel.
            Return False

        End Function

    End Class

    Partial Public Class Sorting

        Partial Public Class Comparers

            Partial Public Class TreeNodeDateCreatedAscendingComparer
                Implements System.Collections.IComparer

                ''' <summary>
                ''' Non-generic comparer, usable for example as a TreeView.TreeViewNodeSorter, where
                ''' items arrive as Object.
                ''' </summary>
                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

                    ' Both arguments are type-checked before either is cast, so any non-TreeNode
                    ' argument raises ArgumentException instead of InvalidCastException.
                    If Not TypeOf x Is TreeNode Then Throw New ArgumentException
                    If Not TypeOf y Is TreeNode Then Throw New ArgumentException

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(DirectCast(x, Windows.Forms.TreeNode).Tag, DirectCast(y, Windows.Forms.TreeNode).Tag, Sorting.SortKey.DateCreatedAscending)

                End Function

            End Class

            ''' <summary>
            ''' Same shape as the ascending version; only the SortKey passed on differs, so the
            ''' ordering is decided entirely inside ListItemComparer.Compare.
            ''' </summary>
            Public Class TreeNodeDateCreatedDescendingComparer
                Implements System.Collections.IComparer

                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

                    ' Same argument rule as the other TreeNode comparers: anything that is not a
                    ' TreeNode is rejected with ArgumentException.
                    If Not TypeOf x Is TreeNode Then Throw New ArgumentException
                    If Not TypeOf y Is TreeNode Then Throw New ArgumentException

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(DirectCast(x, Windows.Forms.TreeNode).Tag, DirectCast(y, Windows.Forms.TreeNode).Tag, Sorting.SortKey.DateCreatedDescending)

                End Function

            End Class

            ''' <summary>
            ''' TreeNode adapter for modification-date order, ascending; the node's Tag carries the
            ''' data that is actually compared.
            ''' </summary>
            Public Class TreeNodeDateModifiedAscendingComparer
                Implements System.Collections.IComparer

                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

                    ' The checks run in order, so when both arguments are invalid the exception is
                    ' raised for x.
                    If Not TypeOf x Is TreeNode Then Throw New ArgumentException
                    If Not TypeOf y Is TreeNode Then Throw New ArgumentException

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(DirectCast(x, Windows.Forms.TreeNode).Tag, DirectCast(y, Windows.Forms.TreeNode).Tag, Sorting.SortKey.DateModifiedAscending)

                End Function

            End Class

            ''' <summary>
            ''' TreeNode adapter for modification-date order, descending; apart from the SortKey it
            ''' is identical to the three classes above.
            ''' </summary>
            Public Class TreeNodeDateModifiedDescendingComparer
                Implements System.Collections.IComparer

                Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

                    If Not TypeOf x Is TreeNode Then Throw New ArgumentException
                    If Not TypeOf y Is TreeNode Then Throw New ArgumentException

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(DirectCast(x, Windows.Forms.TreeNode).Tag, DirectCast(y, Windows.Forms.TreeNode).Tag, Sorting.SortKey.DateModifiedDescending)

                End Function

            End Class

            ''' <summary>
            ''' Generic comparer for menu items, suitable for List(Of ToolStripMenuItem).Sort; each
            ''' item's Tag is what gets compared.
            ''' </summary>
            Public Class ToolStripMenuItemDescriptionAscendingComparer
                Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem)

                ''' <summary>
                ''' There is no type or Nothing check here: the generic signature guarantees the
                ''' type, and x.Tag is read directly from each argument.
                ''' </summary>
                Public Function Compare(ByVal x As System.Windows.Forms.ToolStripMenuItem, ByVal y As System.Windows.Forms.ToolStripMenuItem) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem).Compare

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(x.Tag, y.Tag, Sorting.SortKey.DescriptionAscending)

                End Function

            End Class

            ''' <summary>
            ''' Menu-item adapter for description order, descending; only the SortKey differs from
            ''' the ascending class.
            ''' </summary>
            Public Class ToolStripMenuItemDescriptionDescendingComparer
                Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem)

                Public Function Compare(ByVal x As System.Windows.Forms.ToolStripMenuItem, ByVal y As System.Windows.Forms.ToolStripMenuItem) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem).Compare

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(x.Tag, y.Tag, Sorting.SortKey.DescriptionDescending)

                End Function

            End Class

            ''' <summary>
            ''' Menu-item adapter for creation-date order, ascending.
            ''' </summary>
            Public Class ToolStripMenuItemDateCreatedAscendingComparer
                Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem)


                Public Function Compare(ByVal x As System.Windows.Forms.ToolStripMenuItem, ByVal y As System.Windows.Forms.ToolStripMenuItem) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem).Compare

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(x.Tag, y.Tag, Sorting.SortKey.DateCreatedAscending)

                End Function

            End Class

            ''' <summary>
            ''' Menu-item adapter for creation-date order, descending.
            ''' </summary>
            Public Class ToolStripMenuItemDateCreatedDescendingComparer
                Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem)


                Public Function Compare(ByVal x As System.Windows.Forms.ToolStripMenuItem, ByVal y As System.Windows.Forms.ToolStripMenuItem) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem).Compare

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(x.Tag, y.Tag, Sorting.SortKey.DateCreatedDescending)

                End Function

            End Class

            ''' <summary>
            ''' Menu-item adapter for modification-date order, ascending.
            ''' </summary>
            Public Class ToolStripMenuItemDateModifiedAscendingComparer
                Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem)


                Public Function Compare(ByVal x As System.Windows.Forms.ToolStripMenuItem, ByVal y As System.Windows.Forms.ToolStripMenuItem) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem).Compare

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(x.Tag, y.Tag, Sorting.SortKey.DateModifiedAscending)

                End Function

            End Class

            ''' <summary>
            ''' Menu-item adapter for modification-date order, descending.
            ''' </summary>
            Public Class ToolStripMenuItemDateModifiedDescendingComparer
                Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem)


                Public Function Compare(ByVal x As System.Windows.Forms.ToolStripMenuItem, ByVal y As System.Windows.Forms.ToolStripMenuItem) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ToolStripMenuItem).Compare

                    ' Translate the generic comparer to (List.ListItem) comparer
                    Return ListItemComparer.Compare(x.Tag, y.Tag, Sorting.SortKey.DateModifiedDescending)

                End Function

            End Class

            ''' <summary>
            ''' Unlike the TreeNode and menu-item adapters, the group comparers pass the Group
            ''' objects themselves rather than a Tag.
            ''' </summary>
            Public Class GroupDescriptionAscendingComparer
                Implements System.Collections.Generic.IComparer(Of List.ListItem.Group)

                Public Function Compare(ByVal x As List.ListItem.Group, ByVal y As List.ListItem.Group) As Integer _
                    Implements System.Collections.Generic.IComparer(Of List.ListItem.Group).Compare
                    ' Groups are handed to ListItemComparer.Compare unchanged, so groups and list
                    ' items share one comparison routine.
                    Return ListItemComparer.Compare(x, y, Sorting.SortKey.DescriptionAscending)
                End Function

            End Class

            ''' <summary>
            ''' Group comparer for description order, descending.
            ''' </summary>
            Public Class GroupDescriptionDescendingComparer
                Implements System.Collections.Generic.IComparer(Of List.ListItem.Group)

                Public Function Compare(ByVal x As List.ListItem.Group, ByVal y As List.ListItem.Group) As Integer _
                    Implements System.Collections.Generic.IComparer(Of List.ListItem.Group).Compare
                    Return ListItemComparer.Compare(x, y, Sorting.SortKey.DescriptionDescending)
                End Function

            End Class

            ''' <summary>
            ''' ListItem comparers pass the items directly; each class fixes one SortKey so it can
            ''' be handed to generic sort methods that accept an IComparer(Of List.ListItem).
            ''' </summary>
            Public Class ListItemDescriptionAscendingComparer
                Implements System.Collections.Generic.IComparer(Of List.ListItem)

                Public Function Compare(ByVal x As List.ListItem, ByVal y As List.ListItem) As Integer _
                    Implements System.Collections.Generic.IComparer(Of List.ListItem).Compare
                    Return ListItemComparer.Compare(x, y, Sorting.SortKey.DescriptionAscending)
                End Function

            End Class

            ''' <summary>
            ''' ListItem comparer for description order, descending.
            ''' </summary>
            Public Class ListItemDescriptionDescendingComparer
                Implements System.Collections.Generic.IComparer(Of List.ListItem)

                Public Function Compare(ByVal x As List.ListItem, ByVal y As List.ListItem) As Integer _
                    Implements System.Collections.Generic.IComparer(Of List.ListItem).Compare
                    Return ListItemComparer.Compare(x, y, Sorting.SortKey.DescriptionDescending)
                End Function

            End Class

            ''' <summary>
            ''' ListItem comparer for creation-date order, ascending.
            ''' </summary>
            Public Class ListItemDateCreatedAscendingComparer
                Implements System.Collections.Generic.IComparer(Of List.ListItem)

                Public Function Compare(ByVal x As List.ListItem, ByVal y As List.ListItem) As Integer _
                    Implements System.Collections.Generic.IComparer(Of List.ListItem).Compare
                    Return ListItemComparer.Compare(x, y, Sorting.SortKey.DateCreatedAscending)
                End Function

            End Class

            ''' <summary>
            ''' ListItem comparer for creation-date order, descending.
            ''' </summary>
            Public Class ListItemDateCreatedDescendingComparer
                Implements System.Collections.Generic.IComparer(Of List.ListItem)

                Public Function Compare(ByVal x As List.ListItem, ByVal y As List.ListItem) As Integer _
                    Implements System.Collections.Generic.IComparer(Of List.ListItem).Compare
                    Return ListItemComparer.Compare(x, y, Sorting.SortKey.DateCreatedDescending)
                End Function

            End Class

            ''' <summary>
            ''' ListItem comparer for modification-date order, ascending.
            ''' </summary>
            Public Class ListItemDateModifiedAscendingComparer
                Implements System.Collections.Generic.IComparer(Of List.ListItem)

                Public Function Compare(ByVal x As List.ListItem, ByVal y As List.ListItem) As Integer _
                    Implements System.Collections.Generic.IComparer(Of List.ListItem).Compare
                    Return ListItemComparer.Compare(x, y, Sorting.SortKey.DateModifiedAscending)
                End Function

            End Class

            ''' <summary>
            ''' ListItem comparer for modification-date order, descending.
            ''' </summary>
            Public Class ListItemDateModifiedDescendingComparer
                Implements System.Collections.Generic.IComparer(Of List.ListItem)

                Public Function Compare(ByVal x As List.ListItem, ByVal y As List.ListItem) As Integer _
                    Implements System.Collections.Generic.IComparer(Of List.ListItem).Compare
                    Return ListItemComparer.Compare(x, y, Sorting.SortKey.DateModifiedDescending)
                End Function

            End Class

            ''' <summary>
            ''' Private to Comparers, so code outside this class cannot name these values.
            ''' </summary>
            Private Enum SortDirections As Integer
                Ascending = 0
                Descending = 1
            End Enum

            ''' <summary>
            ''' Splits the sort field out from the direction; combined with SortDirections it covers
            ''' the same six cases as the public SortKey.
            ''' </summary>
            Private Enum SortKeys As Integer
                Description = 0
                DateCreated = 1
                DateModified = 2
            End Enum

        End Class

        ''' <summary>
        ''' Public sort selector passed to ListItemComparer.Compare; each non-None value joins a
        ''' field with a direction.
        ''' </summary>
        Public Enum SortKey As Integer
            ''' <summary>
            ''' As the zero value, None is what an uninitialised SortKey variable or field holds.
            ''' </summary>
            None = 0
            DescriptionAscending = 1
            DescriptionDescending = 2
            DateCreatedAscending = 3
            DateCreatedDescending = 4
            DateModifiedAscending = 5
            DateModifiedDescending = 6
        End Enum

    End Class

    ''' <summary>
    ''' Provides methods and options that aid in the painting of shapes, text, or various other graphics onto components.
    ''' </summary>
    Public Class GraphicsUtils

#Region " GraphicsUtils - Methods "

        ''' <summary>
        ''' Desaturates the inputed color to a greyscale equivalent.
        ''' </summary>
        ''' <param name="color">The color.</param>
        Public Shared Function DesaturateColor(ByVal color As Color) As Color

            ' Uses LuminosityNoDistort as the default formula.
            Return DesaturateColor(color, DesaturationAlgorithm.LuminosityNoDistort)

        End Function

        ''' <summary>
        ''' Desaturates the specified color to a greyscale equivalent.
        ''' </summary>
        ''' <param name="color">The color.</param>
        ''' <param name="algorithm">The greyscale conversion algorithm.</param>
        Public Shared Function DesaturateColor(ByVal color As Color, ByVal algorithm As DesaturationAlgorithm) As Color

            ' The byte overload computes one grey level, which is then used for all three
            ' channels.
            Dim c = DesaturateColor(color.R, color.G, color.B, algorithm)
            ' The three-argument FromArgb gives alpha 255, so the source colour's alpha is not
            ' carried over.
            Return Color.FromArgb(c, c, c)

        End Function

        ''' <summary>
        ''' Desaturates the inputed color to a greyscale equivalent.
        ''' </summary>
        ''' <param name="R">The R component of the color.</param>
        ''' <param name="G">The G component of the color.</param>
        ''' <param name="B">The B component of the color.</param>
        Public Shared Function DesaturateColor(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As Byte

            ' Same default formula as the Color overload, for callers that already have separate
            ' channels.
            Return DesaturateColor(R, G, B, DesaturationAlgorithm.LuminosityNoDistort)

        End Function

        ''' <summary>
        ''' Desaturates the specified color to a greyscale equivalent.
        ''' </summary>
        ''' <param name="R">The R component of the color.</param>
        ''' <param name="G">The G component of the color.</param>
        ''' <param name="B">The B component of the color.</param>
        ''' <param name="algorithm">The greyscale conversion algorithm.</param>
        Public Shared Function DesaturateColor(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte, ByVal algorithm As DesaturationAlgorithm) As Byte

            ' Byte variable, so each Double result below is converted implicitly with rounding; if
            ' algorithm matches no case, c stays 0 and the result is black.
            Dim c As Byte = Nothing
            Select Case algorithm

                Case DesaturationAlgorithm.Average
                    ' Averaging in Double avoids Byte overflow when summing: red (255, 0, 0) gives
                    ' 85.
                    c = (CDbl(R) + G + B) / 3

                Case DesaturationAlgorithm.Lightness
                    ' Midpoint of the lowest and highest channel: for (255, 0, 0) that is 127.5,
                    ' which the Byte conversion rounds to the even value 128.
                    c = (CDbl(MinComponent(R, G, B)) + MaxComponent(R, G, B)) / 2

                Case DesaturationAlgorithm.Luminosity
                    ' These weights add up to 0.99, so white (255, 255, 255) gives 252.45 and is
                    ' stored as 252, not 255.
                    c = 0.21 * R + 0.71 * G + 0.07 * B

                Case DesaturationAlgorithm.LuminosityNoDistort
                    ' These weights add up to 1.00, so white stays 255 and the result cannot
                    ' exceed the Byte range; green counts most, so (0, 255, 0) gives about 184.
                    c = 0.21 * R + 0.72 * G + 0.07 * B

            End Select

            Return c

        End Function

        ''' <summary>
        ''' Draws text in a solid colour with the antialiased edges kept as partial transparency, by
        ''' rendering black-on-white into a scratch bitmap and turning brightness into alpha.
        ''' </summary>
        Public Shared Sub DrawTextToBitmap(ByVal bmpDest As Bitmap, ByVal text As String, ByVal font As Font, ByVal color As Color, ByVal x As Integer, ByVal y As Integer)

            ' The scratch bitmap is sized from this measurement, so the text is drawn at (0, 0)
            ' and fills it.
            Dim s = System.Windows.Forms.TextRenderer.MeasureText(text, font)
            Using g = Graphics.FromImage(bmpDest)
                ' 32bpp ARGB stores 4 bytes per pixel, which the Step 4 loop below depends on.
                Using b = New Bitmap(s.Width, s.Height, Imaging.PixelFormat.Format32bppArgb)
                    Using gb = Graphics.FromImage(b)
                        ' A white background becomes alpha 0 after conversion, so it is fully
                        ' transparent when composited.
                        gb.Clear(Color.White)
                        ' Black text on white gives a pure coverage mask: darker pixels mean more
                        ' ink.
                        System.Windows.Forms.TextRenderer.DrawText(gb, text, font, New Point(0, 0), Color.Black, Color.White)
                        Dim r As New Rectangle(0, 0, b.Width, b.Height)
                        ' Locks the whole bitmap so the raw pixel bytes can be copied out and back
                        ' in one pass each.
                        Dim bd As System.Drawing.Imaging.BitmapData = b.LockBits(r, System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                        ' Stride times height is the full locked buffer; for 32bpp rows the stride
                        ' equals width times 4, so the step-4 loop visits each pixel exactly once.
                        Dim byteCount As Integer = bd.Stride * bd.Height
                        Dim buf(byteCount - 1) As Byte
                        ' Copies the pixels into a managed array so they can be edited with plain
                        ' indexing.
                        System.Runtime.InteropServices.Marshal.Copy(bd.Scan0, buf, 0, byteCount)

                        For x2 As Integer = 0 To byteCount - 1 Step 4
                            ' In memory, Format32bppArgb pixels are ordered blue, green, red,
                            ' alpha, so red sits at offset 2 and blue at offset 0.
                            Dim r2 As Byte = buf(x2 + 2)
                            Dim g2 As Byte = buf(x2 + 1)
                            Dim b2 As Byte = buf(x2)
                            ' Reducing to grey merges any coloured antialiasing fringes from text
                            ' rendering into one coverage value.
                            Dim desat As Byte = GraphicsUtils.DesaturateColor(r2, g2, b2, DesaturationAlgorithm.LuminosityNoDistort)
                            ' Alpha is the inverse of brightness: black ink (0) becomes opaque
                            ' 255, white background becomes 0, and a mid-grey edge of 128 becomes
                            ' 127.
                            buf(x2 + 3) = 255 - desat
                            ' Every pixel takes the requested colour's RGB while its alpha carries
                            ' the shape; color.A is not used.
                            buf(x2 + 2) = color.R
                            buf(x2 + 1) = color.G
                            buf(x2) = color.B
                        Next x2

                        ' Writes the edited bytes back; UnlockBits must follow before the bitmap
                        ' can be drawn.
                        System.Runtime.InteropServices.Marshal.Copy(buf, 0, bd.Scan0, byteCount)
                        b.UnlockBits(bd)

                        ' Alpha blending onto bmpDest lets only the text shape show, positioned
                        ' with its top-left at (x, y).
                        g.DrawImage(b, x, y)
                    End Using
                End Using
            End Using

        End Sub

        ''' <summary>
        ''' Draws a rounded rectangle from the specified <see cref="Rectangle"/> with the specified corner radius.
        ''' </summary>
        ''' <param name="rect">The <see cref="Rectangle"/> to draw.</param>
        ''' <param name="cornerRadius">The corner radius.</param>
        ''' <returns>Returns the <see cref="Drawing2D.GraphicsPath"/> of the specified rounded rectangle.</returns>
        Public Shared Function RoundRectangle(ByVal rect As Rectangle, ByVal cornerRadius As Integer) As Drawing2D.GraphicsPath

            ' The caller receives a new GraphicsPath and is responsible for disposing it.
            Dim g As New Drawing2D.GraphicsPath
            ' Using Right - 1 and Bottom - 1 keeps the outline on the rectangle's last pixel
            ' column and row rather than one past them. For rect (0, 0, 100, 50) with cornerRadius
            ' 10, this top edge runs from (10, 0) to (89, 0).
            g.AddLine(rect.Left + cornerRadius, rect.Top, rect.Right - 1 - cornerRadius, rect.Top)
            ' Each corner arc is drawn in a square box cornerRadius wide and high; in the example,
            ' the top-right box is (89, 0, 10, 10), sweeping 90 degrees from 270.
            g.AddArc(rect.Right - 1 - cornerRadius, rect.Top, cornerRadius, cornerRadius, 270, 90)
            ' Within one figure, GraphicsPath joins each new segment to the end of the previous
            ' one, so the pieces form one connected outline.
            g.AddLine(rect.Right - 1, rect.Top + cornerRadius, rect.Right - 1, rect.Bottom - 1 - cornerRadius)
            g.AddArc(rect.Right - 1 - cornerRadius, rect.Bottom - 1 - cornerRadius, cornerRadius, cornerRadius, 0, 90)
            g.AddLine(rect.Left + cornerRadius, rect.Bottom - 1, rect.Right - 1 - cornerRadius, rect.Bottom - 1)
            g.AddArc(rect.Left, rect.Bottom - 1 - cornerRadius, cornerRadius, cornerRadius, 90, 90)
            g.AddLine(rect.Left, rect.Top + cornerRadius, rect.Left, rect.Bottom - 1 - cornerRadius)
            g.AddArc(rect.Left, rect.Top, cornerRadius, cornerRadius, 180, 90)
            ' CloseFigure links the final arc back to the start of the top edge, giving a closed
            ' shape that can be filled as well as drawn.
            g.CloseFigure()

            Return g

        End Function

        ''' <summary>
        ''' Used by the Lightness formula; on ties R is preferred, then G, which does not change the
        ''' returned value.
        ''' </summary>
        Private Shared Function MaxComponent(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As Byte

            ' For (200, 200, 50), R and G tie and R's 200 is returned.
            If R >= G AndAlso R >= B Then
                Return R
            ElseIf G >= B AndAlso G >= R Then
                Return G
            Else
                Return B
            End If

        End Function

        ''' <summary>
        ''' Mirror of MaxComponent for the smallest channel; for (10, 10, 240) R is returned with
        ''' value 10.
        ''' </summary>
        Private Shared Function MinComponent(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As Byte

            If R <= G AndAlso R <= B Then
                Return R
            ElseIf G <= B AndAlso G <= R Then
                Return G
            Else
                Return B
            End If

        End Function

#End Region

#Region " GraphicsUtils - Enums "

        ''' <summary>
        ''' Provides options for converting a color to a greyscale equivalent.
        ''' </summary>
        Public Enum DesaturationAlgorithm

            ''' <summary>
            ''' Specifies average-based color conversion.
            ''' </summary>
            Average = 0

            ''' <summary>
            ''' Specifies lightness (i.e. (min + max) / 2 where <c>min</c> and <c>max</c> are 
            ''' the min and max RGB components in (R, G, B))-based color conversion.
            ''' </summary>
            Lightness = 1

            ''' <summary>
            ''' Specifies luminosity-based color conversion.
            ''' </summary>
            Luminosity = 2

            ''' <summary>
            ''' Specifies luminosity-based color conversion avoiding too much distortion when converting red or blue to grey.
            ''' </summary>
            LuminosityNoDistort = 3

        End Enum

#End Region

    End Class

#End Region

End Class
