''' <summary>
''' An About dialog. On construction it applies the window font, bolds the product name and fills
''' the version text from a resource template. Each layout pass keeps the flag image beside the
''' country label. Its links open the license dialog modally or an external web page, and painting
''' draws a white band with a dark divider above the close-button area.
''' </summary>
Public Class frmAbout

    Public Sub New()
        InitializeComponent()

        Me.Font = UI.Fonts.WindowFont

        lblProductName.Font = UI.Fonts.MakeBold(Me.Font)

        Dim resources As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
        lblProductName.Text = Application.ProductName
        ' Plain Replace fills {0} and {1}, so any other braces in the template stay literal
        ' instead of making a format call throw.
        lblProductVersion.Text = resources.GetString("VersionReleaseStringTemplate").Replace("{0}", Version.CurrentVersion.ToString).Replace("{1}", Version.Release.ToString)
    End Sub

    Private Sub frmAbout_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        picFlag.Left = lblCountry.Right + lblCountry.Margin.Right + picFlag.Margin.Left
        ' Centers vertically with integer division, e.g. label height 20 and picture height 16
        ' give offset (20-16-1)\2 = 1.
        picFlag.Top = lblCountry.Top + (lblCountry.Height - picFlag.Height - 1) \ 2
    End Sub
    Private Sub lnkLicense_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLicense.LinkClicked
        ' ShowDialog blocks, so this cursor shows until the license dialog closes.
        Me.Cursor = Cursors.AppStarting

        Dim licenseDialog As New frmLicense
        licenseDialog.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        licenseDialog.Dispose()

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub lnkTrademarks_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTrademarks.LinkClicked
        Try
            Process.Start("http://www.productsite.example/go.aspx?id=4&from=client")
        Catch ex As Exception
            Dim resources As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)
            MsgBox(resources.GetString("LaunchExternalUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub


    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        Using whiteBrush As New SolidBrush(SystemColors.Window)
            ' The band height equals btnClose.Top minus the button's bottom margin. For a client
            ' height of 300, top 260 and height 25, that is 2*285-25-300 = 245.
            e.Graphics.FillRectangle(whiteBrush, 0, 0, Me.ClientRectangle.Width, 2 * btnClose.Bottom - btnClose.Height - Me.ClientRectangle.Height)
        End Using
        Using darkGrayPen As New Pen(SystemColors.ControlDark, 1)
            e.Graphics.DrawLine(darkGrayPen, 0, 2 * btnClose.Bottom - btnClose.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * btnClose.Bottom - btnClose.Height - Me.ClientRectangle.Height)
        End Using
    End Sub
End Class
