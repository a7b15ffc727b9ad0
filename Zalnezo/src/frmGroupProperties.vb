''' <summary>
''' A dialog that edits a group's description and icon and picks its parent group. The constructor
''' sets fonts, the starting title, the icon button's image list and the parent list's sort order
''' from the current user's sort key. The title follows the description text when the form is shown
''' and when the text box loses focus. OK rejects an empty description, and a name that already
''' belongs to a different group under the chosen parent, before closing with DialogResult.OK. The
''' icon button opens a picker and shows either a master-list icon or a custom image.
''' </summary>
Public Class frmGroupProperties
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The OK check compares against this group, so the group's own unchanged name passes; if it is
    ''' left Nothing, any same-named group is rejected.
    ''' </summary>
    Friend Group As Zalnezo.List.ListItem.Group

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Me.Font = UI.Fonts.WindowFont

        Dim resman As New Resources.ResourceManager("Zalnezo.frmGroupProperties.Strings", GetType(frmGroupProperties).Assembly)
        ' The title starts as the no-description title and is only replaced once real description
        ' text exists.
        Me.Text = resman.GetString("TitleNullDescription")

        Me.btnIcon.ImageList = Icons.MasterImageList
        Win32.SetGoodHandCursor(Me.btnIcon)
        Me.txtDescription.SetFont(UI.Fonts.HeaderFont)
        ' Centres the text box vertically on the button with integer division: for example, a
        ' button at top 10 and height 40 with a text box of height 20 gives 10 + (20 \ 2) = 20.
        Me.txtDescription.Top = Me.btnIcon.Top + ((Me.btnIcon.Height - Me.txtDescription.Height) \ 2)

        If Users.CurrentUser IsNot Nothing Then
            Select Case Users.CurrentUser.SortKey
                ' Both date keys map to the description comparer, so parent groups are always
                ' ordered by description; with no current user the list keeps its existing
                ' sorting.
                Case UI.Sorting.SortKey.DescriptionAscending, UI.Sorting.SortKey.DateCreatedAscending, UI.Sorting.SortKey.DateModifiedAscending
                    Me.comParentGroup.GroupSorter = New UI.Sorting.Comparers.GroupDescriptionAscendingComparer()

                Case UI.Sorting.SortKey.DescriptionDescending, UI.Sorting.SortKey.DateCreatedDescending, UI.Sorting.SortKey.DateModifiedDescending
                    Me.comParentGroup.GroupSorter = New UI.Sorting.Comparers.GroupDescriptionDescendingComparer()

                Case UI.Sorting.SortKey.None
                    ' With no sort key, sorting is switched off and the comparer is cleared.
                    Me.comParentGroup.Sorted = False
                    Me.comParentGroup.GroupSorter = Nothing
            End Select
        End If
    End Sub

#Region " Event Handlers "
    Private Sub frmGroupProperties_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Me.txtDescription.ShowPrompt = False Then
            'txtDescription.ShowPrompt is False, txtDescription.Text should not be empty
            Me.Text = Strings.GetString("Zalnezo.frmGroupProperties.Strings", GetType(frmGroupProperties).Assembly, "TitleNormalTemplate").Replace("{0}", Me.txtDescription.Text)
        End If

        If Me.txtDescription.ShowPrompt = False Then
            ' Places the caret after the existing text with no selection.
            Me.txtDescription.SelectionStart = Me.txtDescription.TextLength
            Me.txtDescription.SelectionLength = 0
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Both a showing prompt and zero-length text count as no description.
        If Me.txtDescription.ShowPrompt OrElse Me.txtDescription.TextLength = 0 Then
            MessageBox.Show(Strings.GetString("Zalnezo.frmGroupProperties.Strings", GetType(frmGroupProperties).Assembly, "NullGroupDescriptionMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtDescription.Focus()
            Exit Sub
        End If

        ' Looks for a group with this description among the selected parent's items for the
        ' current user; a parent must be selected for this cast and lookup to work.
        Dim xItem As Zalnezo.List.ListItem = DirectCast(Me.comParentGroup.SelectedItem, Zalnezo.List.ListItem.Group).Items.Item(Zalnezo.List.ListItemType.Group, Me.txtDescription.Text, Users.CurrentUser)
        If xItem IsNot Nothing AndAlso xItem IsNot Me.Group Then
            Dim resman As New Resources.ResourceManager("Zalnezo.frmGroupProperties.Strings", GetType(frmGroupProperties).Assembly)
            MsgBox(resman.GetString("DuplicateGroupDescriptionMessage").Replace("{0}", Me.txtDescription.Text), MsgBoxStyle.Exclamation, Application.ProductName)

            Me.txtDescription.Focus()
            Exit Sub
        End If

        ' Setting DialogResult before Close lets the caller of ShowDialog see OK; the form does
        ' not write back to Group itself.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub txtDescription_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.Leave
        ' Like the Shown handler, but this also resets to the no-description title when the text
        ' has been cleared.
        If DirectCast(sender, PromptTextBox).ShowPrompt OrElse DirectCast(sender, TextBox).TextLength = 0 Then
            Me.Text = Strings.GetString("Zalnezo.frmGroupProperties.Strings", GetType(frmGroupProperties).Assembly, "TitleNullDescription")
        Else
            Me.Text = Strings.GetString("Zalnezo.frmGroupProperties.Strings", GetType(frmGroupProperties).Assembly, "TitleNormalTemplate").Replace("{0}", DirectCast(sender, TextBox).Text)
        End If

    End Sub

    Private Sub btnIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIcon.Click
        Me.Cursor = Cursors.AppStarting

        Dim frm As New Zalnezo.frmSelectIcon

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' An index above -1 means an icon from the master list; otherwise the picker's custom
            ' image is used.
            If frm.SelectedImageIndex > -1 Then
                'Select a icon from the list of icons
                With DirectCast(sender, Button)
                    .ImageList = Zalnezo.Icons.MasterImageList
                    .ImageIndex = frm.SelectedImageIndex
                    ' The image and the list index exclude each other, so the one not chosen is
                    ' cleared and the button shows a single source.
                    .Image = Nothing
                End With
            Else
                With DirectCast(sender, Button)
                    'Do something with the user-specified image
                    .Image = frm.SelectedImage
                    .ImageIndex = -1
                    .ImageList = Nothing
                End With

            End If
        End If

        ' Forms shown with ShowDialog are not disposed on close, so it is released here before the
        ' cursor is restored.
        frm.Dispose()

        Me.Cursor = Cursors.Default
    End Sub
#End Region

End Class
