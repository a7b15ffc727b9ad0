' Shows the icons stored in a given file as a picker dialog and returns the chosen one through
' SelectedImage. The constructor asks ExtractIconEx for the icon count, extracts the large icons
' into ilIcons and adds one list item per image. It then frees the native handles. If extraction
' fails, it shows an error and sets blnCancelOnLoad so that the Load handler cancels the dialog.
' Changing the selection updates SelectedImage and the OK button. Double-clicking an item or
' pressing OK closes the dialog with OK.
Imports System.Runtime.InteropServices
Imports System.Resources

Public Class frmExtractIcon
    Public SelectedImage As Image
    ''' <summary>
    ''' Set only by PopulateIcons during construction, and read once when the form loads.
    ''' </summary>
    Private blnCancelOnLoad As Boolean

    Public Sub New(ByVal path As String)
        InitializeComponent()
        Font = UI.Fonts.WindowFont

        txtFileValue.Text = path
        PopulateIcons(path)
    End Sub

    Public Shared Function GetIconCount(ByVal path As String) As Integer
        ' An icon index of -1 with no output arrays makes ExtractIconEx return the number of icons
        ' in the file instead of extracting any.
        GetIconCount = Win32.ExtractIconEx(path, -1, Nothing, Nothing, 0)
    End Function

    Private Sub PopulateIcons(ByVal path As String)

        lvIcons.Items.Clear()
        ilIcons.Images.Clear()

        Dim intIconCount As Integer = Win32.ExtractIconEx(path, -1, Nothing, Nothing, 0)

        If intIconCount > 0 Then
            ' VB array bounds are inclusive, so a count of 3 gives slots 0 to 2.
            Dim hIcons(intIconCount - 1) As IntPtr
            Try
                ' Passing Nothing for the small-icon array extracts only the large icons into
                ' hIcons.
                If Win32.ExtractIconEx(path, 0, Nothing, hIcons, intIconCount) > 0 Then
                    For Each hIcon As IntPtr In hIcons
                        ilIcons.Images.Add(Icon.FromHandle(hIcon))
                    Next hIcon

                    For i As Integer = 0 To ilIcons.Images.Count - 1
                        lvIcons.Items.Add(String.Empty, i)
                    Next i
                Else
                    Dim rm As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                    MsgBox(rm.GetString("ExtractIconGeneralErrorMessage").Replace("{0}", path), MsgBoxStyle.Critical, Application.ProductName)
                    DialogResult = Windows.Forms.DialogResult.Cancel
                    ' The DialogResult set here happens before the form is shown, so the flag lets
                    ' Load set it again.
                    blnCancelOnLoad = True
                End If
            Catch
                Dim rm As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
                MsgBox(rm.GetString("ExtractIconGeneralErrorMessage").Replace("{0}", path), MsgBoxStyle.Critical, Application.ProductName)
                DialogResult = Windows.Forms.DialogResult.Cancel
                blnCancelOnLoad = True
            Finally
                ' Runs on success and on failure, so every extracted handle is destroyed.
                For Each hIcon As IntPtr In hIcons
                    Win32.DestroyIcon(hIcon)
                Next hIcon
            End Try
        Else
            Dim rm As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())
            ' With no icons there is only a warning, and the dialog still opens with an empty
            ' list.
            MsgBox(rm.GetString("ExtractIconNoIconsMessage").Replace("{0}", path), MsgBoxStyle.Exclamation, Application.ProductName)
        End If
    End Sub

    Private Sub lvIcons_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvIcons.DoubleClick
        If CType(sender, ListView).SelectedItems.Count > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub lvIcons_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles lvIcons.DrawItem
        e.DrawBackground()
        If e.Item.Selected Then e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
        Dim iImage As Image = e.Item.ImageList.Images(e.Item.ImageIndex)
        ' For example, bounds 48 wide and an image 32 wide give a left offset of (48 - 32) \ 2 =
        ' 8.
        e.Graphics.DrawImage(iImage, e.Bounds.Left + (e.Bounds.Width - iImage.Width) \ 2, e.Bounds.Top + (e.Bounds.Height - iImage.Height) \ 2) 'centers it
        e.DrawFocusRectangle()
    End Sub

    Private Sub lvIcons_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvIcons.SelectedIndexChanged
        If CType(sender, ListView).SelectedItems.Count = 0 Then
            SelectedImage = Nothing
            btnOK.Enabled = False
        Else
            ' The list index matches the image index because item i was added with image i.
            SelectedImage = ilIcons.Images(CType(sender, ListView).SelectedIndices(0))
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub frmExtractIcon_CancelOnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If blnCancelOnLoad Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
