' Lets the user pick an icon, either one of the built-in images in a list view or an image loaded
' from disk. The constructor binds the list view to the shared master image list and adds one item
' per built-in image, which the owner-draw handler paints centred. A built-in choice sets
' SelectedImageIndex and clears SelectedImage. A file choice sets SelectedImage and puts -1 in the
' index, so the pair tells which kind of choice was made. A double-click or a successful load
' closes the form with OK.
#Region "Imports"

Imports System.Resources.ResourceManager
Imports System.Reflection.Assembly
Imports System.IO.Path

#End Region

Public Class frmSelectIcon

#Region "Variables"

    ''' <summary>
    ''' Position in the master image list, or -1 when SelectedImage holds an image loaded from a
    ''' file.
    ''' </summary>
    Public ReadOnly Property SelectedImageIndex() As Integer
        Get
            Return _SelectedImageIndex
        End Get
    End Property
    Private _SelectedImageIndex As Integer

    Public ReadOnly Property SelectedImage() As Image
        Get
            Return _SelectedImage
        End Get
    End Property
    Private _SelectedImage As Image

#End Region

#Region "Constructors / Destructors"

    Public Sub New()

        MyBase.New()

        InitializeComponent()

        Me.Font = UI.Fonts.WindowFont

        ' Both lists point to the same image list, so item images resolve in any view, and
        ' DrawItem can read them back through e.Item.ImageList.
        lvIcons.SmallImageList = Icons.MasterImageList
        lvIcons.LargeImageList = Icons.MasterImageList

        PopulateListView()

    End Sub

#End Region

#Region "Private methods"

    Private Sub PopulateListView()

        lvIcons.Items.Clear()
        ' Item i shows image i with no text, so a list position equals an image index, which the
        ' selection handlers rely on.
        For i As Integer = 0 To Icons.DefaultImageCount - 1
            lvIcons.Items.Add(String.Empty, i)
        Next

    End Sub

    Private Sub lvIcons_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvIcons.DoubleClick

        If DirectCast(sender, ListView).SelectedItems.Count > 0 Then
            ' Drops any image from an earlier file load so only the index describes the choice.
            Me._SelectedImage = Nothing
            Me._SelectedImageIndex = DirectCast(sender, ListView).SelectedIndices.Item(0)
            MyBase.DialogResult = Windows.Forms.DialogResult.OK
            MyBase.Close()
        End If

    End Sub

    Private Sub lvIcons_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles lvIcons.DrawItem

        e.DrawBackground()
        If e.Item.Selected = True Then
            e.Graphics.FillRectangle(System.Drawing.SystemBrushes.Highlight, e.Bounds)
        End If
        ' Integer division centres the image, e.g. a 32-pixel-wide cell and a 16-pixel image draw
        ' at Left + 8.
        Dim aImage As Image = e.Item.ImageList.Images.Item(e.Item.ImageIndex)
        e.Graphics.DrawImage(aImage, e.Bounds.Left + (e.Bounds.Width - aImage.Width) \ 2, e.Bounds.Top + ((e.Bounds.Height - aImage.Height) \ 2))
        e.DrawFocusRectangle()

    End Sub

    Private Sub AddImage()

        Me.Cursor = Cursors.AppStarting

        Dim diag As OpenFileDialog = Nothing
        Dim rm As New System.Resources.ResourceManager("Zalnezo.Strings", GetExecutingAssembly())
        Try
            diag = New OpenFileDialog
            With diag
                ' Four description/pattern filter entries joined with "|", as OpenFileDialog
                ' expects.
                .Filter = rm.GetString("FileDialogAllIconsAndPicturesFileFilter") & "|" & rm.GetString("FileDialogAllIconsFileFilter") & "|" & rm.GetString("FileDialogAllPicturesFileFilter") & "|" & rm.GetString("FileDialogAllFilesFilter")
                .FilterIndex = 0
                .InitialDirectory = Options.UserOptions.AddIconInitialDirectory
                .Title = rm.GetString("AddIconOpenDialogTitle")
            End With
            If diag.ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Remembers the chosen folder so the next dialog opens there.
                Options.UserOptions.AddIconInitialDirectory = GetDirectoryName(diag.FileName)

                Try
                    ' The Using block releases the source file once the 16x16 copy exists, so the
                    ' copy lives independent of the file.
                    Using sourceImage As Image = Bitmap.FromFile(diag.FileName)
                        Me._SelectedImage = New Bitmap(sourceImage, 16, 16)
                    End Using
                    Me._SelectedImageIndex = -1
                    MyBase.DialogResult = Windows.Forms.DialogResult.OK
                    MyBase.Close()
                Catch ex As Exception
                    If frmExtractIcon.GetIconCount(diag.FileName) > 0 Then
                        Dim frm As frmExtractIcon = Nothing
                        Me.Cursor = Cursors.AppStarting
                        Try
                            frm = New frmExtractIcon(diag.FileName)
                            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' Cloned so the chosen image survives the Dispose of frm in the
                                ' Finally block.
                                Me._SelectedImage = DirectCast(frm.SelectedImage.Clone(), Image)
                                Me._SelectedImageIndex = -1
                                MyBase.DialogResult = Windows.Forms.DialogResult.OK
                                MyBase.Close()
                            End If
                        Catch
                            MsgBox(rm.GetString("ExtractIconGeneralErrorMessage").Replace("{0}", diag.FileName), MsgBoxStyle.Critical, Application.ProductName)
                        Finally
                            If frm IsNot Nothing Then frm.Dispose()
                        End Try
                    Else
                        MsgBox(rm.GetString("ExtractIconNoIconsMessage").Replace("{0}", diag.FileName), MsgBoxStyle.Exclamation, Application.ProductName)
                    End If
                End Try

            End If
        Finally
            diag.Dispose()
            ' Restores the cursor on every exit path, including cancel and errors.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub btnAddIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddIcon.Click

        AddImage()

    End Sub

    ''' <summary>
    ''' Returns True if the root group or any item nested anywhere below it uses the given index.
    ''' </summary>
    Private Function IsImageInUse(ByVal localImageIndex As Integer, ByVal file As Zalnezo.File.VaultFile) As Boolean

        If file.Items.ImageIndex = localImageIndex Then Return True
        If IsImageInUseIterateChildren(localImageIndex, file.Items) = True Then Return True

        Return False

    End Function

    Private Function IsImageInUseIterateChildren(ByVal localImageIndex As Integer, ByVal parentGroup As Zalnezo.List.ListItem.Group) As Boolean

        ' Depth-first search that recurses into each child group and stops at the first match.
        For Each l As Zalnezo.List.ListItem In parentGroup.Items
            If l.ImageIndex = localImageIndex Then Return True
            If TypeOf l Is Zalnezo.List.ListItem.Group Then
                If IsImageInUseIterateChildren(localImageIndex, CType(l, Zalnezo.List.ListItem.Group)) = True Then Return True
            End If
        Next

        Return False

    End Function

    Private Sub lvIcons_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvIcons.SelectedIndexChanged

        ' OK is enabled only while an item is selected. Selecting records the index without
        ' closing, so OK or a double-click confirms it.
        If DirectCast(sender, ListView).SelectedItems.Count = 0 Then
            btnOK.Enabled = False
        Else
            Me._SelectedImage = Nothing
            Me._SelectedImageIndex = DirectCast(sender, ListView).SelectedIndices.Item(0)
            btnOK.Enabled = True
        End If

    End Sub

#End Region

End Class
