''' <summary>
''' User control shown above search results that paints a vertical orange gradient, or the system
''' Info colour in high-contrast mode, behind a bold label and a cancel button. Clicking the button
''' raises SearchCancelled through OnSearchCancelled. Mouse entry or focus shows the active close
''' icon, and mouse exit or focus loss shows the inactive one unless the button still has focus.
''' Each swap disposes the image it replaces. Whenever the control's font changes, the label's font
''' is rebuilt as a bold copy of it. ResizeRedraw repaints the whole control on resize, because the
''' gradient is sized to the full client rectangle.
''' </summary>
Public Class SearchResultsHeader
    Inherits UserControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
        UpdateStyles()

    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        Me.lblText.Font = UI.Fonts.MakeBold(Me.Font)
    End Sub

    '' Painting
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If e.ClipRectangle.IsEmpty Then Return

        If SystemInformation.HighContrast Then
            e.Graphics.FillRectangle(SystemBrushes.Info, e.ClipRectangle)
        Else
            Using gradientBrush As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Color.FromArgb(254, 227, 148), Color.FromArgb(255, 160, 66), Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(gradientBrush, e.ClipRectangle)
            End Using
        End If
    End Sub

    ' Events
    Public Event SearchCancelled()
    Protected Sub OnSearchCancelled()
        RaiseEvent SearchCancelled()
    End Sub

    Private Sub btnCancelSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelSearch.Click
        Me.OnSearchCancelled()
    End Sub

    Private Sub btnCancelSearch_MakeActive(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelSearch.GotFocus, btnCancelSearch.MouseEnter
        SetButtonImage(DirectCast(sender, Button), My.Resources.toolband_close_16_16_16M)
    End Sub

    Private Shared Sub SetButtonImage(ByVal target As Button, ByVal newImage As Image)
        Dim oldImage As Image = target.Image
        target.Image = newImage
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    Private Sub btnCancelSearch_MakeInactive(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelSearch.MouseLeave, btnCancelSearch.LostFocus
        If Not DirectCast(sender, Button).Focused Then
            SetButtonImage(DirectCast(sender, Button), My.Resources.toolband_close_inactive_16_16_16M)
        End If
    End Sub

End Class
