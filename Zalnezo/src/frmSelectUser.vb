''' <summary>
''' Dialog that lists the users of every loaded vault file in a list view, one group per file, and
''' hands the selected users back to the caller through the Users property. Each group keeps its
''' vault file in Tag, and each item keeps its user in Tag, so every handler maps rows back to
''' objects through Tag. Before showing the form, the caller fills ExcludedUsers, which are drawn
''' italic and grey and left out of the result. The caller must also set DefaultFile before a create
''' or import, because new users are added to that file and placed in its group.
''' </summary>
Public Class frmSelectUser
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Set the font.
        Me.Font = UI.Fonts.WindowFont

        ' Load all the files.
        For Each vaultFile As File.VaultFile In File.Files
            ' The file name is both the group key and the header, and Tag holds the file so that
            ' CreateUser and ImportUser can find this group by comparing it with DefaultFile.
            Dim lvg As ListViewGroup = lvUsers.Groups.Add(vaultFile.Name, vaultFile.Name)
            lvg.Tag = vaultFile
            For Each usr As Users.User In vaultFile.Users
                Dim lvi As New ListViewItem
                With lvi
                    ' When the entry equals the current user, the text is taken from
                    ' Users.CurrentUser instead of the entry itself.
                    If usr.Equals(Zalnezo.Users.CurrentUser) Then
                        .Text = Zalnezo.Users.CurrentUser.Name
                    Else
                        .Text = usr.Name
                    End If
                    .ImageIndex = 0
                    .Group = lvg
                    .Tag = usr
                End With
                lvUsers.Items.Add(lvi)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Load runs after the constructor has filled the list, so ExcludedUsers set between
    ''' construction and showing are styled here; they stay selectable and are filtered out only in
    ''' the Users property.
    ''' </summary>
    Private Sub frmSelectUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Italicize all the excluded users.
        For Each lvi As ListViewItem In lvUsers.Items
            If lvi.Tag IsNot Nothing AndAlso Me.ExcludedUsers.Contains(CType(lvi.Tag, Users.User)) Then
                lvi.Font = UI.Fonts.MakeItalic(lvUsers.Font)
                lvi.ForeColor = UI.Colors.SubHeaderTextForeColor
            End If
        Next
    End Sub
    Public ReadOnly ExcludedUsers As New Users.UserCollection
    Public DefaultFile As File.VaultFile
    Public ReadOnly Property Users() As Users.User()
        Get
            ' Return the selected users.
            Dim selectedUsers As New List(Of Users.User)
            For Each lvi As ListViewItem In lvUsers.SelectedItems
                ' Excluded rows are dropped here even when selected, so selecting three rows with
                ' one excluded returns two users; an empty selection returns an empty array.
                If lvi.Tag IsNot Nothing AndAlso TypeOf lvi.Tag Is Users.User AndAlso Not Me.ExcludedUsers.Contains(CType(lvi.Tag, Users.User)) Then
                    selectedUsers.Add(CType(lvi.Tag, Users.User))
                End If
            Next
            Return selectedUsers.ToArray
        End Get
    End Property
    Private Sub lvUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvUsers.DoubleClick
        ' If the OK button is enabled, go ahead and confirm the selection.
        If Me.btnOK.Enabled Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub lvUsers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvUsers.SelectedIndexChanged
        Me.btnOK.Enabled = CType(sender, ListView).SelectedItems.Count > 0
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Set the dialog result.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub CreateUser()
        ' The AppStarting cursor shows while the child dialog is open and is reset at the end of
        ' the method.
        Me.Cursor = Cursors.AppStarting
        Dim frm As New frmNewUser(frmNewUser.ModeType.Normal, True)
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim usr As New Users.User(frm.NewUserControl.Username, frm.NewUserControl.Password, frm.NewUserControl.SecurityCode)
            Marshal.Security.WipeKeyIV(usr)

            Me.DefaultFile.Users.Add(usr)
            Me.DefaultFile.Modified = True

            Dim lvi As New ListViewItem
            ' The loop does not stop early, and an item stays ungrouped if no group's Tag equals
            ' DefaultFile.
            For Each lvg As ListViewGroup In lvUsers.Groups
                If Me.DefaultFile.Equals(lvg.Tag) Then
                    lvi.Group = lvg
                End If
            Next
            With lvi
                .Text = usr.Name
                .ImageIndex = 0
                .Tag = usr
            End With
            lvUsers.Items.Add(lvi)
            ' Selecting the new row raises SelectedIndexChanged, which enables OK.
            lvi.Selected = True
            lvi.EnsureVisible()
        End If
        ' The child form is disposed whether or not the user confirmed it.
        frm.Dispose()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btnCreateUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateUser.Click
        Me.CreateUser()
    End Sub
    Private Sub ImportUser()
        Me.Cursor = Cursors.AppStarting
        ' Load the resource manager.
        Dim resources As New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

        Dim ofd As New OpenFileDialog
        Dim usr As Users.User = Nothing
        Try
            With ofd
                .DefaultExt = "pvu"
                .Filter = resources.GetString("FileDialogPasswordVaultUserFileFilter")
                ' If reading the user option throws, the default options' directory is used
                ' instead.
                Try
                    .InitialDirectory = Options.UserOptions.InitialDirectory
                Catch ex As Exception
                    .InitialDirectory = Options.DefaultOptions.InitialDirectory
                End Try
                .Title = resources.GetString("ImportUserDialogTitle")
            End With
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The chosen folder is stored so the next dialog opens there.
                Options.UserOptions.InitialDirectory = IO.Path.GetDirectoryName(ofd.FileName)

                usr = Zalnezo.Users.User.ImportXml(ofd.FileName)
                ' If the file already holds an equal user, the imported instance is closed and
                ' neither the file nor the list changes.
                If DefaultFile.Users.Contains(usr) Then
                    usr.Close()
                Else
                    Me.DefaultFile.Users.Add(usr)
                    Me.DefaultFile.Modified = True

                    Dim lvi As New ListViewItem
                    For Each lvg As ListViewGroup In lvUsers.Groups
                        If Me.DefaultFile.Equals(lvg.Tag) Then
                            lvi.Group = lvg
                        End If
                    Next
                    With lvi
                        .Text = usr.Name
                        .ImageIndex = 0
                        .Tag = usr
                    End With
                    lvUsers.Items.Add(lvi)
                    lvi.Selected = True
                    lvi.EnsureVisible()
                End If
            End If
        Catch ex As Exception
            ' Any exception from the dialog, the import or the add is reported with {0} replaced
            ' by the exception message, and any user that was already read is closed.
            MsgBox( _
                resources.GetString("UserImportErrorMessage").Replace("{0}", ex.Message), _
                MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, _
                Application.ProductName _
            )
            If usr IsNot Nothing Then usr.Close()
        Finally
            ' The Finally block always disposes the dialog and restores the cursor, including
            ' after an error.
            If ofd IsNot Nothing Then ofd.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub btnImportUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportUser.Click
        Me.ImportUser()
    End Sub
End Class
