' Lightweight group box that draws only its caption at the top left and a gray line running from
' just after the caption to the right edge, in place of a full frame.
Imports System.ComponentModel

Public Class GroupBoxLightweight

    Private _AutoEllipsis As Boolean = False

    <Category("Appearance"), Browsable(True)> _
    <DefaultValue(False)> _
    <Description("Automatically handles text that is too wide to display in the control.")> _
    Public Property AutoEllipsis() As Boolean
        Get
            Return _AutoEllipsis
        End Get
        Set(ByVal value As Boolean)
            _AutoEllipsis = value
            ' Passing False repaints only this control, not its child controls.
            Invalidate(False)
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The same flags serve MeasureText and DrawText, so the measured width matches the drawn
        ' caption. HidePrefix hides mnemonic underlines while keyboard cues are off.
        Dim flags As TextFormatFlags
        If Not (Me.ShowKeyboardCues) Then flags = flags Or TextFormatFlags.HidePrefix
        flags = flags Or TextFormatFlags.SingleLine
        flags = flags Or TextFormatFlags.WordEllipsis
        Dim sz As Size = TextRenderer.MeasureText(Text, Me.Font, New Size(Me.Width, 1), flags) ' Using the VS rendered measurement for the offset, since it draws a little higher than the Windows Theme version.
        Dim tc As Color
        ' Under visual styles the caption takes the themed group box text colour; otherwise it
        ' uses ForeColor.
        If Application.RenderWithVisualStyles Then
            Dim renderer As New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Button.GroupBox.Normal)
            tc = renderer.GetColor(VisualStyles.ColorProperty.TextColor)
        Else
            tc = Me.ForeColor
        End If
        ' Only the rectangle overload gives DrawText a width to clip against, so WordEllipsis can
        ' shorten the caption there. The point overload draws the caption at full length.
        If AutoEllipsis Then
            TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, New Rectangle(0, 0, Me.Width, Me.Height), tc, flags)
        Else
            TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, New Point(0, 0), tc, flags)
        End If

        ' The line sits at half the caption height, using integer division, and starts 5 pixels
        ' after the measured caption width. A 60 by 15 pixel caption gives a line at y 7 from x 65
        ' to the right edge.
        e.Graphics.DrawLine(SystemPens.GrayText, sz.Width + 5, sz.Height \ 2, Me.Width, sz.Height \ 2)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        UpdateStyles()
        'Add any initialization after the InitializeComponent() call
    End Sub

End Class
