' Edits one password record in a modal dialog: description, icon, URLs, custom fields, attached
' files, expiry, access list, auto-complete script and generator settings. The caller fills the
' Friend fields and public properties before showing the form and reads them back after
' DialogResult OK. The form itself only records pending changes, such as files queued in
' RemoveFilesCollection and users queued in RemoveUserAccessObjects; nothing in this class applies
' them. Attaching and saving files lock the current user and pass a key check before touching the
' file collection. Favicon downloads run asynchronously through Icons.Favicons, whose completion
' event is subscribed in the constructor and unsubscribed when the form closes.
Option Strict On
Option Explicit On

Imports Zalnezo.UI
Imports Zalnezo.UI.Sorting
Imports Zalnezo.UI.Sorting.Comparers
Imports System.Drawing.Imaging

Imports System.Reflection
Imports System.IO
Imports System.Resources
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports System.Linq

Imports Zalnezo.List
Imports Zalnezo.Marshal
Imports Zalnezo.AutoComplete

Public Class frmPasswordProperties

    Public Enum PropertyTabs
        General = 0
        Attachments = 1
        PasswordExpiry = 2
        AutoComplete = 3
        Security = 4
    End Enum

    ''' <summary>
    ''' Attachments for this record, keyed by the name that Files.Add returns. AddFileToList looks
    ''' entries up by that key, so an item must already be in Files before it is listed.
    ''' </summary>
    Friend ReadOnly Files As New FileCollection
    ''' <summary>
    ''' Attachments the user removed from the list, keyed by filename, with the data taken from
    ''' Files at removal time. RemoveFile only adds here and drops the list row; Files keeps its
    ''' entry. Dictionary.Add throws if the same filename key is already present.
    ''' </summary>
    Friend ReadOnly RemoveFilesCollection As New Dictionary(Of String, SecureData)
    Friend Password As ListItem.Password
    Friend OldPassword As String
    ''' <summary>
    ''' Simple-mode auto-complete steps, in order. btnOK_Click fills in a default four-step script
    ''' when this is still empty and simple mode is selected; the script editor replaces its
    ''' contents only when it closes with OK.
    ''' </summary>
    Friend ReadOnly SimpleAutoCompleteScript As New List(Of SimpleAutoComplete.AutoCompleteScriptElement)

    ''' <summary>
    ''' Backing value for ExpirationDaysDefault; the setter keeps it at zero or above.
    ''' </summary>
    Private m_ExpirationDaysDefault As Integer
    ''' <summary>
    ''' Re-entrancy guard shared by the date picker and the day-count box. Each handler sets it
    ''' before updating the other control, so the other control's ValueChanged returns at once
    ''' instead of echoing the change back.
    ''' </summary>
    Private ExpirationDateLockFlag As Boolean
    ''' <summary>
    ''' URL text at the last point it was checked. txtUrl_Leave compares against it so that a
    ''' favicon download starts only when the address has changed.
    ''' </summary>
    Private PreviousUrl As String

    ''' <summary>
    ''' Users whose access was revoked in this dialog, each with a flag saying whether they should
    ''' also be removed from the file. Re-adding a user through btnAddUser_Click takes that user
    ''' back out of this collection.
    ''' </summary>
    Friend ReadOnly RemoveUserAccessObjects As New RemoveUserAccessObjectCollection
    ''' <summary>
    ''' Generator settings start from the global defaults. They are overwritten when the generator
    ''' dialog closes with OK, so reopening the generator within the same form starts from the last
    ''' choices.
    ''' </summary>
    Friend GeneratorPasswordLength As Integer = Options.DefaultOptions.PasswordGeneratorPasswordLength
    Friend GeneratorMinimumUppercaseLetters As Integer = Options.DefaultOptions.PasswordGeneratorMinimumUppercaseLetters
    Friend GeneratorMinimumLowercaseLetters As Integer = Options.DefaultOptions.PasswordGeneratorMinimumLowercaseLetters
    Friend GeneratorMinimumNumbers As Integer = Options.DefaultOptions.PasswordGeneratorMinimumNumbers
    Friend GeneratorMinimumSpecialCharacters As Integer = Options.DefaultOptions.PasswordGeneratorMinimumSpecialCharacters
    Friend GeneratorMinimumCustomCharacters As Integer = Options.DefaultOptions.PasswordGeneratorMinimumCustomCharacters
    Friend GeneratorCustomCharacters As String = Options.DefaultOptions.PasswordGeneratorCustomCharacters

    ''' <summary>
    ''' Pairs a user with the choice made when revoking. RemoveFromFile is True when the first link
    ''' of the removal dialog was chosen. It is False for the second link, and also for a user who
    ''' can still reach other records.
    ''' </summary>
    Friend Class RemoveUserAccessObject
        Public User As Users.User
        Public RemoveFromFile As Boolean

        Public Sub New(ByRef user As Users.User, ByVal RemoveFromFile As Boolean)
            Me.User = user
            Me.RemoveFromFile = RemoveFromFile
        End Sub

        ''' <summary>
        ''' Shorthand for a revoke that keeps the user in the file.
        ''' </summary>
        Public Sub New(ByRef user As Users.User)
            Me.User = user
            Me.RemoveFromFile = False
        End Sub
    End Class

    ''' <summary>
    ''' Typed wrapper over CollectionBase. Lookups by user walk the list linearly and compare with
    ''' User.Equals, so the first matching entry wins.
    ''' </summary>
    Friend Class RemoveUserAccessObjectCollection
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal index As Integer) As RemoveUserAccessObject
            Get
                Return CType(Me.List.Item(index), RemoveUserAccessObject)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when no entry matches the user.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal user As Users.User) As RemoveUserAccessObject
            Get
                For Each removeUserAccessObject As RemoveUserAccessObject In Me.List
                    If removeUserAccessObject.User.Equals(user) Then Return removeUserAccessObject
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Uses the same walk as the user indexer but returns a flag. btnAddUser_Click calls it
        ''' before Remove, so Remove is reached only for users that are present.
        ''' </summary>
        Public Function Contains(ByRef user As Users.User) As Boolean
            For Each RemoveUserAccessObject As RemoveUserAccessObject In Me.List
                If RemoveUserAccessObject.User.Equals(user) Then Return True
            Next
            Return False
        End Function

        Public Function Add(ByRef removeUserAccessObject As RemoveUserAccessObject) As Integer
            Return Me.List.Add(removeUserAccessObject)
        End Function

        ''' <summary>
        ''' Returns the index the new entry took in the list.
        ''' </summary>
        Public Function Add(ByRef user As Users.User, ByVal RemoveFromFile As Boolean) As Integer
            Return Me.List.Add(New RemoveUserAccessObject(user, RemoveFromFile))
        End Function

        Public Sub Remove(ByRef removeUserAccessObject As RemoveUserAccessObject)
            Me.List.Remove(removeUserAccessObject)
        End Sub

        ''' <summary>
        ''' Looks up the entry through the user indexer and removes that entry. Callers check
        ''' Contains first, because the indexer gives Nothing for an unknown user.
        ''' </summary>
        Public Sub Remove(ByRef user As Users.User)
            Me.List.Remove(Me.Item(user))
        End Sub
    End Class

    ''' <summary>
    ''' Matches DownloadFaviconCompletedEventHandler, so that handler can re-invoke itself on the UI
    ''' thread through Control.Invoke.
    ''' </summary>
    Private Delegate Sub DownloadFaviconCompletedEventHandlerCallback(ByVal e As Icons.Favicons.DownloadCompletedEventArgs)

    ''' <summary>
    ''' Sets up fonts, icons, the title and the per-user visibility rules, then subscribes to the
    ''' favicon event. The title starts with the no-description text; Shown replaces it once a
    ''' description is present.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.Font = UI.Fonts.WindowFont

        Dim resources As New ResourceManager("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly)
        Me.Text = resources.GetString("TitleNullDescription")

        Me.btnIcon.ImageList = Icons.MasterImageList
        Me.ToolTip.SetToolTip(Me.btnIcon, Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "ChangeIconNormalToolTip"))
        Me.FaviconContextMenu.Renderer = UI.Theming.ToolStripRenderer
        Me.FaviconContextMenu.Font = UI.Fonts.WindowFont
        Win32.SetGoodHandCursor(Me.btnIcon)

        Me.txtDescription.SetFont(UI.Fonts.HeaderFont)
        ' Centres the description box vertically on the icon button using integer division. A
        ' 40-pixel button and a 24-pixel box give an offset of (40 - 24) \ 2 = 8 below the
        ' button's top.
        Me.txtDescription.Top = Me.btnIcon.Top + (Me.btnIcon.Height - Me.txtDescription.Height) \ 2

        ' When multiple URLs are allowed, the button that opens the URL list replaces the plain
        ' label. With no current user, both controls keep their designer state.
        If Users.CurrentUser IsNot Nothing Then
            Me.btnUrl.Visible = Users.CurrentUser.AllowMultipleUrls
            Me.lblUrl.Visible = Not Users.CurrentUser.AllowMultipleUrls
        End If

        If Users.CurrentUser IsNot Nothing Then
            Me.AllowUnlimitedCustomFields = Users.CurrentUser.AllowUnlimitedCustomFields
        End If

        If Users.CurrentUser IsNot Nothing Then
            ' Maps the user's record sort order onto the group picker. The three ascending keys
            ' share one description comparer, the three descending keys share the other, and None
            ' turns sorting off. Any other key leaves the designer defaults.
            Select Case Users.CurrentUser.SortKey
                Case UI.Sorting.SortKey.DescriptionAscending, UI.Sorting.SortKey.DateCreatedAscending, UI.Sorting.SortKey.DateModifiedAscending
                    Me.comParentGroup.GroupSorter = New GroupDescriptionAscendingComparer
                Case UI.Sorting.SortKey.DescriptionDescending, UI.Sorting.SortKey.DateCreatedDescending, UI.Sorting.SortKey.DateModifiedDescending
                    Me.comParentGroup.GroupSorter = New GroupDescriptionDescendingComparer
                Case UI.Sorting.SortKey.None
                    Me.comParentGroup.Sorted = False
                    Me.comParentGroup.GroupSorter = Nothing
            End Select
        End If

        ' Expiry can only be today or later. 99999 days is roughly 274 years. When that stays
        ' below the picker's own ceiling, the picker is capped there. Otherwise the day-count box
        ' is capped at the number of whole days left before that ceiling.
        Me.dateExpirationDate.MinDate = Date.Today
        If Date.Today.AddDays(99999).CompareTo(DateTimePicker.MaximumDateTime) < 0 Then
            Me.dateExpirationDate.MaxDate = Date.Today.AddDays(99999)
        Else
            Me.numExpirationDays.Maximum = New Decimal(DateTimePicker.MaximumDateTime.Subtract(Date.Today).Days)
        End If
        ' Zero means no default; the setter also writes the matching label text.
        Me.ExpirationDaysDefault = 0

        Me.rbAutoCompleteSmart.Font = UI.Fonts.MakeBold(Me.rbAutoCompleteSmart.Font)
        Me.rbAutoCompleteSimple.Font = UI.Fonts.MakeBold(Me.rbAutoCompleteSimple.Font)

        ' Pairs with the RemoveHandler in FormClosed. Both name the same method, so the delegates
        ' match and the event stops referring to this form after it closes.
        AddHandler Icons.Favicons.DownloadCompleted, AddressOf Me.DownloadFaviconCompletedEventHandler
    End Sub

    ''' <summary>
    ''' Runs after the caller has loaded the record. It stores the starting URL so that leaving the
    ''' box unchanged does not trigger a download. It also puts the description into the title, and
    ''' focuses the description only while it still shows its prompt and the General tab is
    ''' selected.
    ''' </summary>
    Private Sub frmPasswordProperties_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Win32.SetForegroundWindow(Me.Handle)

        PreviousUrl = txtUrl.Text

        If Not txtDescription.ShowPrompt Then _
            Me.Text = Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "TitleNormalTemplate").Replace("{0}", txtDescription.Text)
        If Me.TabControl.SelectedTab Is Me.tabGeneral AndAlso txtDescription.ShowPrompt Then _
            txtDescription.Focus()
    End Sub

    Private Sub frmPasswordProperties_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel any pending asynchronous download
        Icons.Favicons.CancelAsync()
    End Sub

    Private Sub frmPasswordProperties_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler Icons.Favicons.DownloadCompleted, AddressOf Me.DownloadFaviconCompletedEventHandler
    End Sub

    ''' <summary>
    ''' Selecting everything on entry lets typing replace the whole field.
    ''' </summary>
    Private Sub TextBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtUrl.Enter, txtPassword.Enter, txtCustom1Descriptor.Enter, txtUsername.Enter, txtCustom3Descriptor.Enter, txtCustom2Descriptor.Enter, txtCustom1.Enter, txtCustom2.Enter, txtCustom3.Enter, txtEmail.Enter, txtNotes.Enter, txtCustom4Descriptor.Enter, txtCustom4.Enter
        CType(sender, TextBox).SelectAll()
    End Sub

#Region "File operations"
    ''' <summary>
    ''' Adds each dropped path that exists as a file; folders and missing paths are skipped without
    ''' a message. Each file goes through AddFile, so the size warning and key check run once per
    ''' file.
    ''' </summary>
    Private Sub lvFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then 'check for format
            Dim arrFilePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())

            For Each filePath In arrFilePaths
                If System.IO.File.Exists(filePath) Then
                    Me.AddFile(filePath)
                End If
            Next
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Accepts the drop as a copy only when every dragged path is an existing file; a single folder
    ''' or missing path refuses the whole drag. While the drag is acceptable, the list's selection
    ''' is cleared on each drag-over event.
    ''' </summary>
    Private Sub lvFiles_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragOver
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim arrFilePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim blnValid As Boolean = True

            For Each filePath In arrFilePaths
                If Not System.IO.File.Exists(filePath) Then
                    blnValid = False
                    Exit For
                End If
            Next

            If blnValid Then
                e.Effect = DragDropEffects.Copy

                For Each lvi As ListViewItem In CType(sender, ListView).Items
                    lvi.Selected = False
                Next
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Delete removes the selected attachment after a confirmation, following the same path as the
    ''' Remove button.
    ''' </summary>
    Private Sub lvFiles_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFiles.KeyUp
        Select Case e.KeyCode
            Case Keys.Delete
                If CType(sender, ListView).SelectedItems.Count > 0 Then Me.RemoveFile()
        End Select
    End Sub

    ''' <summary>
    ''' Save and Remove only apply to a selected item, so both buttons follow whether any item is
    ''' selected.
    ''' </summary>
    Private Sub lvFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvFiles.SelectedIndexChanged
        If CType(sender, ListView).SelectedItems.Count = 0 Then
            btnSaveFile.Enabled = False
            btnRemoveFile.Enabled = False
        Else
            btnSaveFile.Enabled = True
            btnRemoveFile.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds a list row for a name already in Files: the name, the formatted size of its data, and
    ''' an icon looked up by file extension. Each call appends a new icon to the image list and uses
    ''' the last index. If the icon lookup throws, index -1 leaves the row without an image.
    ''' </summary>
    Public Function AddFileToList(ByVal filename As String) As ListViewItem
        Dim iconIndex As Integer
        Try
            ilFileTypeIcons.Images.Add(Icons.GetFileTypeIcon(Path.GetExtension(filename)))
            iconIndex = ilFileTypeIcons.Images.Count - 1
        Catch
            iconIndex = -1
        End Try

        Dim item = New ListViewItem
        With item
            .Text = filename
            .SubItems.Add(Strings.FormatFileSizeString(Files(filename).Data.Length))
            .ImageIndex = iconIndex
        End With
        lvFiles.Items.Add(item)
        Return item
    End Function

    Private Sub btnAddFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddFile.Click
        AddFile()
    End Sub

    ''' <summary>
    ''' Lets the user pick one file and passes it to AddFile(path). The cursor is reset whether or
    ''' not a file was chosen.
    ''' </summary>
    Private Sub AddFile()
        Me.Cursor = Cursors.AppStarting

        Dim ofd As New OpenFileDialog
        Dim strings As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)

        With ofd
            .Filter = strings.GetString("FileDialogAllFilesFilter")
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            .Title = strings.GetString("AddFileDialogTitle")
        End With

        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            AddFile(ofd.FileName)
        End If

        ofd.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Attaches one file. Above 5 * 1024 * 1024 = 5,242,880 bytes it asks for confirmation, with No
    ''' as the default button, so a 6 MB file needs an explicit Yes. Under a lock on the current
    ''' user it then requires the key check before calling Files.Add. Any failure while adding is
    ''' reported with its message, and the file is not listed.
    ''' </summary>
    Private Sub AddFile(ByVal path As String)
        Dim resources As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)

        Dim fi As New FileInfo(path)
        If fi.Length > (5 * 1024 * 1024) Then 'Filesize > 5Mb
            If MsgBox(Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(Zalnezo.frmPasswordProperties).Assembly, "AttachLargeFileWarningMessage"), MsgBoxStyle.SystemModal Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        SyncLock Users.CurrentUser
            ' Leaving through Exit Sub inside SyncLock still releases the lock; the cursor is not
            ' yet the wait cursor at this point.
            If Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) = False Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            Try
                ' The name returned by Files.Add, not the source path, becomes the row text and
                ' the lookup key. The new row is scrolled into view and selected.
                Dim filename As String = Me.Files.Add(Users.CurrentUser, Me.Password, path, False)
                With AddFileToList(filename)
                    .EnsureVisible()
                    .Selected = True
                End With
            Catch ex As Exception
                MsgBox(resources.GetString("AddFileErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End SyncLock
    End Sub

    Private Sub btnSaveFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveFile.Click
        Me.SaveFile()
    End Sub

    ''' <summary>
    ''' Writes the first selected attachment to a path the user picks, suggesting its stored name.
    ''' The key check happens only after the dialog closes with OK. A failed check shows a message
    ''' and returns. Errors from Files.Save are reported in a message box rather than thrown.
    ''' </summary>
    Private Sub SaveFile()
        If lvFiles.SelectedItems.Count = 0 Then Exit Sub

        Me.Cursor = Cursors.AppStarting

        Dim sfd As New SaveFileDialog
        Dim strings As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)

        With sfd
            .FileName = lvFiles.SelectedItems(0).Text
            .Filter = strings.GetString("FileDialogAllFilesFilter")
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            .Title = strings.GetString("SaveFileDialogTitle")
        End With

        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            SyncLock Users.CurrentUser
                If Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) = False Then
                    MsgBox(strings.GetString("SaveFileAuthenticationRequiredMessage"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Application.ProductName)
                    ' This early exit repeats the cleanup at the end of the method, because
                    ' leaving here skips it.
                    sfd.Dispose()
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor

                Try
                    Me.Files.Save(Users.CurrentUser, lvFiles.SelectedItems(0).Text, sfd.FileName)
                Catch ex As Exception
                    MsgBox(strings.GetString("SaveFileGeneralErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)
                End Try
            End SyncLock
        End If

        sfd.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnRemoveFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveFile.Click
        Me.RemoveFile()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then copies the first selected row's entry into RemoveFilesCollection
    ''' and drops the row. The attachment data stays in Files.
    ''' </summary>
    Private Sub RemoveFile()
        If lvFiles.SelectedItems.Count = 0 Then Exit Sub
        Dim strings As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)

        If MsgBox(strings.GetString("ConfirmRemoveFileMessage"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Application.ProductName) = MsgBoxResult.Yes Then
            RemoveFilesCollection.Add(lvFiles.SelectedItems(0).Text, Files.Item(lvFiles.SelectedItems(0).Text))
            Me.lvFiles.Items.Remove(lvFiles.SelectedItems(0))
        End If
    End Sub
#End Region

#Region "Button click handlers"
    ''' <summary>
    ''' OK is refused while the description is empty or only shows its prompt, and the user is sent
    ''' back to the General tab. If simple auto-complete is chosen and no script was edited, a
    ''' default script is built. It is Email, Tab, Password, Enter when the username is empty but an
    ''' email is given. In every other case it is Username, Tab, Password, Enter, including when
    ''' both fields are empty.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If Me.txtDescription.ShowPrompt OrElse Me.txtDescription.TextLength = 0 Then
            MessageBox.Show(Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "NullPasswordDescriptionMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TabControl.SelectTab(tabGeneral)
            txtDescription.Focus()
            Return
        End If

        If rbAutoCompleteSimple.Checked AndAlso SimpleAutoCompleteScript.Count = 0 Then
            If String.IsNullOrEmpty(Me.txtUsername.Text) AndAlso Not String.IsNullOrEmpty(Me.txtEmail.Text) Then
                With SimpleAutoCompleteScript
                    .Add(New SimpleAutoComplete.AutoCompleteScriptElement(SimpleAutoComplete.AutoCompleteScriptElementTypes.Email))
                    .Add(New SimpleAutoComplete.AutoCompleteScriptElement(SimpleAutoComplete.AutoCompleteScriptElementTypes.Tab))
                    .Add(New SimpleAutoComplete.AutoCompleteScriptElement(SimpleAutoComplete.AutoCompleteScriptElementTypes.Password))
                    .Add(New SimpleAutoComplete.AutoCompleteScriptElement(SimpleAutoComplete.AutoCompleteScriptElementTypes.[Enter]))
                End With
            Else
                With SimpleAutoCompleteScript
                    .Add(New SimpleAutoComplete.AutoCompleteScriptElement(SimpleAutoComplete.AutoCompleteScriptElementTypes.Username))
                    .Add(New SimpleAutoComplete.AutoCompleteScriptElement(SimpleAutoComplete.AutoCompleteScriptElementTypes.Tab))
                    .Add(New SimpleAutoComplete.AutoCompleteScriptElement(SimpleAutoComplete.AutoCompleteScriptElementTypes.Password))
                    .Add(New SimpleAutoComplete.AutoCompleteScriptElement(SimpleAutoComplete.AutoCompleteScriptElementTypes.[Enter]))
                End With
            End If
        End If

        ' Setting DialogResult before Close lets the caller tell OK apart from any other way of
        ' closing.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Offers only users not already in the access list. Each chosen user is added as a row tagged
    ''' with its User object. Any pending revoke for that user is dropped, so adding a user back
    ''' cancels an earlier removal in the same session.
    ''' </summary>
    Private Sub btnAddUser_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddUser.Click
        Dim selectUser As New frmSelectUser

        For Each lvi As ListViewItem In Me.lvAccessControlList.Items
            selectUser.ExcludedUsers.Add(CType(lvi.Tag, Users.User))
        Next

        selectUser.DefaultFile = Me.Password.File

        If selectUser.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each user In selectUser.Users
                If Me.RemoveUserAccessObjects.Contains(user) Then Me.RemoveUserAccessObjects.Remove(user)

                Dim lvi As New ListViewItem
                With lvi
                    .Text = user.Name
                    .ImageIndex = 0
                    .Tag = user
                End With
                Me.lvAccessControlList.Items.Add(lvi)
            Next
        End If

        selectUser.Dispose()
    End Sub

    ''' <summary>
    ''' Revokes the selected user's access; the current user cannot revoke themselves. A pending
    ''' revoke is recorded only when Me.Password(selectedUser) is true. When CountUserRecordAccess
    ''' gives 1, a two-link dialog decides between removing the user from the file (first link) and
    ''' keeping them (second link). Cancel leaves without touching the list; in every other path the
    ''' row is removed.
    ''' </summary>
    Private Sub btnRemoveUser_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveUser.Click
        If Me.lvAccessControlList.SelectedIndices(0) > -1 Then
            Dim strings As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)

            Dim selectedUser = CType(Me.lvAccessControlList.SelectedItems(0).Tag, Users.User)
            If selectedUser.Equals(Users.CurrentUser) Then
                MsgBox(strings.GetString("UserRevokeSelfAccessMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Sub
            End If

            If Me.Password(selectedUser) Then
                If Me.Password.File.CountUserRecordAccess(selectedUser) = 1 Then
                    Dim stringsDialog As New ResourceManager("Zalnezo.CommandLinkDialog.Strings", Assembly.GetExecutingAssembly)
                    Dim title As String = stringsDialog.GetString("RemoveUserTitle")
                    Dim mainInstruction As String = stringsDialog.GetString("RemoveUserMainInstruction").Replace("{0}", selectedUser.Name).Replace("{1}", Me.Password.File.Name)
                    Dim suppText As String = stringsDialog.GetString("RemoveUserSuppText")
                    Dim commandLinks As UI.CommandLinkParams() = {New UI.CommandLinkParams(stringsDialog.GetString("RemoveUserOption1MainInstruction"), stringsDialog.GetString("RemoveUserOption1SuppText")), _
                        New UI.CommandLinkParams(stringsDialog.GetString("RemoveUserOption2MainInstruction"), stringsDialog.GetString("RemoveUserOption2SuppText"))}

                    Dim dialog As New frmCommandLinkDialog(title, mainInstruction, suppText, commandLinks)
                    Select Case dialog.ShowDialog()
                        Case Windows.Forms.DialogResult.OK
                            Select Case dialog.SelectedLink
                                Case 0
                                    Me.RemoveUserAccessObjects.Add(selectedUser, True)
                                Case 1
                                    Me.RemoveUserAccessObjects.Add(selectedUser, False)
                            End Select
                        Case Windows.Forms.DialogResult.Cancel
                            dialog.Dispose()
                            Exit Sub
                    End Select
                    dialog.Dispose()
                Else
                    Me.RemoveUserAccessObjects.Add(selectedUser, False)
                End If
            End If
            Me.lvAccessControlList.Items.Remove(Me.lvAccessControlList.SelectedItems(0))
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Remove is enabled only while a user row is selected.
    ''' </summary>
    Private Sub lvAccessControlList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvAccessControlList.SelectedIndexChanged
        If CType(sender, ListView).SelectedIndices.Count = 0 Then
            Me.btnRemoveUser.Enabled = False
        Else
            Me.btnRemoveUser.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Marks the hot key control with the conflict message. ValidHotKey clears the mark by setting
    ''' an empty error string, which ErrorProvider treats as no error.
    ''' </summary>
    Friend Sub InvalidHotKey(ByVal control As HotKeyCompositeControl)
        Dim strings As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)
        Me.ErrorProvider.SetError(control, strings.GetString("HotKeyConflictMessage"))
    End Sub

    Private Sub hkcAutoComplete_InvalidHotKey(ByVal sender As Object, ByVal e As EventArgs) Handles hkcAutoComplete.InvalidHotKey
        InvalidHotKey(CType(sender, HotKeyCompositeControl))
    End Sub

    Friend Sub ValidHotKey(ByVal control As HotKeyCompositeControl)
        Me.ErrorProvider.SetError(control, String.Empty)
    End Sub

    Private Sub hkcAutoComplete_ValidHotKey(ByVal sender As Object, ByVal e As EventArgs) Handles hkcAutoComplete.ValidHotKey
        ValidHotKey(CType(sender, HotKeyCompositeControl))
    End Sub

    ''' <summary>
    ''' Keeps the window title in step with the description once focus leaves the box, using the
    ''' same two resource strings as the constructor and Shown.
    ''' </summary>
    Private Sub txtDescription_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtDescription.Leave
        Dim strings As New ResourceManager("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly)
        With CType(sender, TextBox)
            If CType(sender, PromptTextBox).ShowPrompt OrElse .TextLength = 0 Then
                Me.Text = strings.GetString("TitleNullDescription")
            Else
                Me.Text = strings.GetString("TitleNormalTemplate").Replace("{0}", .Text)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The expiry date and reminder controls are all enabled or disabled together with the
    ''' checkbox.
    ''' </summary>
    Private Sub chkExpirationEnabled_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkExpirationEnabled.CheckedChanged
        For Each child As Control In grpExpirationDate.Controls
            child.Enabled = CType(sender, CheckBox).Checked
        Next

        For Each child As Control In grpExpirationReminder.Controls
            child.Enabled = CType(sender, CheckBox).Checked
        Next
    End Sub

    ''' <summary>
    ''' For positive values the setter shows the template with the day count. Otherwise it shows the
    ''' no-default text, and zero and negative values are both stored as 0.
    ''' </summary>
    Friend Property ExpirationDaysDefault() As Integer
        Get
            Return Me.m_ExpirationDaysDefault
        End Get
        Set(ByVal value As Integer)
            Dim strings As New ResourceManager("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly)

            If value > 0 Then
                Me.lblExpirationDaysDefaultValue.Text = strings.GetString("ExpirationDaysDefaultDisplayTemplate").Replace("{0}", value.ToString)
                Me.m_ExpirationDaysDefault = value
            Else
                Me.lblExpirationDaysDefaultValue.Text = strings.GetString("ExpirationDaysDefaultNullDisplayString")
                Me.m_ExpirationDaysDefault = 0
            End If
        End Set
    End Property

    Private Sub btnExpirationDaysDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExpirationDaysDefault.Click
        ' Decimal.Round rounds halves to even before the conversion, so 2.5 becomes 2 and 3.5
        ' becomes 4.
        Me.ExpirationDaysDefault = Decimal.ToInt32(Decimal.Round(Me.numExpirationDays.Value))
    End Sub

    ''' <summary>
    ''' Converts the picked date to whole days from today; a date 30 days ahead sets the box to 30.
    ''' If the box rejects the number, the picker is reset to today. That reset happens while the
    ''' flag is still set, so the box keeps its previous value.
    ''' </summary>
    Private Sub dateExpirationDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dateExpirationDate.ValueChanged
        If Not Me.ExpirationDateLockFlag Then
            Me.ExpirationDateLockFlag = True

            Try
                Me.numExpirationDays.Value = CType(New Decimal((CType(sender, DateTimePicker).Value.Subtract(Date.Today)).Days), Decimal)
            Catch ex As Exception
                Dim strings As New ResourceManager("Zalnezo.frmPasswordProperties.Strings", GetType(Zalnezo.frmPasswordProperties).Assembly)
                MsgBox(strings.GetString("ExpirationDateInvalidValueErrorMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                CType(sender, DateTimePicker).Value = Date.Today
            End Try

            Me.ExpirationDateLockFlag = False
        End If
    End Sub

    ''' <summary>
    ''' Converts the rounded day count back to a date counted from today. A date outside the
    ''' picker's MinDate to MaxDate range makes the assignment throw, which shows the error message
    ''' and leaves the picker unchanged.
    ''' </summary>
    Private Sub numExpirationDays_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numExpirationDays.ValueChanged
        If Not Me.ExpirationDateLockFlag Then
            Me.ExpirationDateLockFlag = True

            Try
                Me.dateExpirationDate.Value = Date.Today.AddDays(CType(Decimal.Round(CType(sender, NumericUpDown).Value), Double))
            Catch ex As Exception
                Dim strings As New ResourceManager("Zalnezo.frmPasswordProperties.Strings", GetType(Zalnezo.frmPasswordProperties).Assembly)
                MsgBox(strings.GetString("ExpirationDateInvalidValueErrorMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
            End Try

            Me.ExpirationDateLockFlag = False
        End If
    End Sub

    ''' <summary>
    ''' The script editor applies only to simple mode.
    ''' </summary>
    Private Sub rbAutoCompleteSimple_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbAutoCompleteSimple.CheckedChanged
        btnEditSimpleAutoCompleteScript.Enabled = CType(sender, RadioButton).Checked
    End Sub

    ''' <summary>
    ''' Passes the first four custom field labels to the editor, using empty text when fewer exist,
    ''' along with the current script elements. On OK the script is rebuilt from the editor's list,
    ''' keeping only AutoCompleteScriptElement items in their order. Cancel leaves the script
    ''' untouched.
    ''' </summary>
    Private Sub btnEditSimpleAutoCompleteScript_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditSimpleAutoCompleteScript.Click
        Me.Cursor = Cursors.AppStarting

        Dim autoCompleteScript As New frmAutoCompleteScript
        Dim custom = Me.CustomFields
        Dim item As SimpleAutoComplete.AutoCompleteScriptElement
        Dim scriptElement As Object

        If custom.Count > 0 Then
            autoCompleteScript.Custom1Descriptor = custom(0).Descriptor
        Else
            autoCompleteScript.Custom1Descriptor = String.Empty
        End If

        If custom.Count > 1 Then
            autoCompleteScript.Custom2Descriptor = custom(1).Descriptor
        Else
            autoCompleteScript.Custom2Descriptor = String.Empty
        End If

        If custom.Count > 2 Then
            autoCompleteScript.Custom3Descriptor = custom(2).Descriptor
        Else
            autoCompleteScript.Custom3Descriptor = String.Empty
        End If

        If custom.Count > 3 Then
            autoCompleteScript.Custom4Descriptor = custom(3).Descriptor
        Else
            autoCompleteScript.Custom4Descriptor = String.Empty
        End If

        For Each item In SimpleAutoCompleteScript
            autoCompleteScript.lvAutoCompleteScript.Items.Add(item)
        Next

        If autoCompleteScript.ShowDialog = Windows.Forms.DialogResult.OK Then
            SimpleAutoCompleteScript.Clear()
            For Each scriptElement In autoCompleteScript.lvAutoCompleteScript.Items
                If TypeOf scriptElement Is SimpleAutoComplete.AutoCompleteScriptElement Then
                    SimpleAutoCompleteScript.Add(CType(scriptElement, SimpleAutoComplete.AutoCompleteScriptElement))
                End If
            Next
        End If

        autoCompleteScript.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the global options on the hot key page.
    ''' </summary>
    Private Sub btnGlobalHotKeys_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGlobalHotKeys.Click
        Me.Cursor = Cursors.AppStarting
        Options.ShowOptionsDialog(frmOptions.OptionsTabs.HotKeys)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnIcon_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnIcon.Click
        ' Cancel any pending asynchronous download
        Icons.Favicons.CancelAsync()

        ' Reset tooltip
        CType(sender, ButtonLightweight).ShowLoadingGraphic = False
        ' Before the icon picker opens, the favicon spinner and tool tip go back to their normal
        ' state. A picked library icon (an index above -1) is shown from the master image list.
        ' Otherwise the dialog's own image is shown and the image list is detached. Cancel keeps
        ' the current icon.
        Me.ToolTip.SetToolTip(CType(sender, ButtonLightweight), Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "ChangeIconNormalToolTip"))

        Me.Cursor = Cursors.AppStarting
        Dim icondialog As New frmSelectIcon

        If icondialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            If icondialog.SelectedImageIndex > -1 Then
                With CType(sender, Button)
                    .ImageList = Icons.MasterImageList
                    .ImageIndex = icondialog.SelectedImageIndex
                    .Image = Nothing
                End With
            Else
                With CType(sender, Button)
                    .Image = icondialog.SelectedImage
                    .ImageIndex = -1
                    .ImageList = Nothing
                End With
            End If
        End If

        icondialog.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Text that differs from PreviousUrl only in letter case counts as unchanged, so no download
    ''' starts. PreviousUrl is updated before the user's favicon setting is checked.
    ''' </summary>
    Private Sub txtUrl_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtUrl.Leave
        If String.Compare(CType(sender, TextBox).Text, PreviousUrl, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            Return
        End If
        PreviousUrl = CType(sender, TextBox).Text

        If Users.CurrentUser Is Nothing OrElse Not Users.CurrentUser.DownloadFavicons Then
            Return
        End If

        DownloadFaviconAsync()
    End Sub

    ''' <summary>
    ''' The context-menu refresh forces a download and reports problems in message boxes, unlike the
    ''' silent download that runs on leaving the URL box.
    ''' </summary>
    Private Sub itmRefreshFavicon_Click(ByVal sender As Object, ByVal e As EventArgs) Handles itmRefreshFavicon.Click
        DownloadFaviconAsync(True)
    End Sub

    ''' <summary>
    ''' Restores the default password icon from the master list and the normal tool tip; the
    ''' download code uses it when a download cannot start.
    ''' </summary>
    Private Sub ShowDefaultPasswordIcon()
        With Me.btnIcon
            .Image = Nothing
            .ImageList = Icons.MasterImageList
            .ImageIndex = Icons.DefaultPasswordImageIndex
            .ShowLoadingGraphic = False
        End With
        Me.ToolTip.SetToolTip(Me.btnIcon, Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "ChangeIconNormalToolTip"))
    End Sub

    Private Sub DownloadFaviconAsync(Optional ByVal showErrorMessages As Boolean = False)
        Try
            ' Get URL
            If Me.txtUrl.TextLength = 0 Then
                If showErrorMessages Then
                    MessageBox.Show(Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "DownloadIconUrlNullMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Exit Sub
            End If
            Dim Url = Me.txtUrl.Text


            Dim urlSpecific As String 'URL of the specific domain mentioned
            If Url.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) OrElse Url.StartsWith("file://", StringComparison.OrdinalIgnoreCase) Then
                urlSpecific = Url
            Else
                If Url.StartsWith("http", StringComparison.OrdinalIgnoreCase) Then
                    urlSpecific = New Uri(Url).GetLeftPart(UriPartial.Authority) & "/"
                Else
                    urlSpecific = New Uri("http://" & Url).GetLeftPart(UriPartial.Authority) & "/"
                End If
            End If

            ' Update status tooltip
            Me.ToolTip.SetToolTip(Me.btnIcon, Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "ChangeIconSearchingToolTip").Replace("{0}", urlSpecific))
            Me.btnIcon.ShowLoadingGraphic = True

            ' Start download
            Icons.Favicons.DownloadAsync(Url)
        Catch ex As Exception
            ShowDefaultPasswordIcon()

            If showErrorMessages Then
                MessageBox.Show(Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "DownloadIconErrorMessage").Replace("{0}", ex.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Re-invokes itself through Invoke when called off the UI thread. Exceptions from Invoke, such
    ''' as those raised once the form has no handle, are swallowed. On the UI thread a cancelled
    ''' download is ignored. A null icon only stops the spinner and keeps the current image. A found
    ''' icon replaces any image-list icon.
    ''' </summary>
    Private Sub DownloadFaviconCompletedEventHandler(ByVal e As Icons.Favicons.DownloadCompletedEventArgs)
        If Me.InvokeRequired Then
            Dim d As New DownloadFaviconCompletedEventHandlerCallback(AddressOf DownloadFaviconCompletedEventHandler)
            Try
                Me.Invoke(d, New Object() {e})
            Catch
            End Try
        Else
            If e.Cancelled Then
                Return
            End If

            If e.Icon Is Nothing Then
                Me.btnIcon.ShowLoadingGraphic = False
            Else
                With Me.btnIcon
                    .ImageList = Nothing
                    .ImageIndex = -1
                    .Image = e.Icon
                    .ShowLoadingGraphic = False
                End With
            End If
            Me.ToolTip.SetToolTip(Me.btnIcon, Strings.GetString("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly, "ChangeIconNormalToolTip"))
        End If
    End Sub

    ''' <summary>
    ''' Asks before replacing a non-empty password. The generator starts from this form's settings.
    ''' On OK, both the settings and the generated password are copied back.
    ''' </summary>
    Private Sub btnGeneratePassword_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGeneratePassword.Click
        If Not String.IsNullOrEmpty(Me.txtPassword.Text) Then
            With New ResourceManager("Zalnezo.frmPasswordProperties.Strings", GetType(frmPasswordProperties).Assembly)
                If MsgBox(.GetString("OverwritePasswordConfirmationMessage"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, .GetString("GeneratePasswordTitle")) = MsgBoxResult.No Then Exit Sub
            End With
        End If
        Me.Cursor = Cursors.AppStarting

        Dim generator As New frmPasswordGenerator(frmPasswordGenerator.Modes.Normal)
        With generator
            .PasswordLength = Me.GeneratorPasswordLength
            .MinimumUppercaseLetters = Me.GeneratorMinimumUppercaseLetters
            .MinimumLowercaseLetters = Me.GeneratorMinimumLowercaseLetters
            .MinimumNumbers = Me.GeneratorMinimumNumbers
            .MinimumSpecialCharacters = Me.GeneratorMinimumSpecialCharacters
            .MinimumCustomCharacters = Me.GeneratorMinimumCustomCharacters
            .txtCustomCharacters.Text = Me.GeneratorCustomCharacters
        End With
        If generator.ShowDialog = Windows.Forms.DialogResult.OK Then
            With generator
                Me.GeneratorPasswordLength = .PasswordLength
                Me.GeneratorMinimumUppercaseLetters = .MinimumUppercaseLetters
                Me.GeneratorMinimumLowercaseLetters = .MinimumLowercaseLetters
                Me.GeneratorMinimumNumbers = .MinimumNumbers
                Me.GeneratorMinimumSpecialCharacters = .MinimumSpecialCharacters
                Me.GeneratorMinimumCustomCharacters = .MinimumCustomCharacters
                Me.GeneratorCustomCharacters = .txtCustomCharacters.Text
                Me.txtPassword.Text = .txtGeneratedPassword.Text
            End With
        End If
        generator.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Ctrl+A selects all of the notes, and SuppressKeyPress stops the key press from reaching the
    ''' text box afterwards.
    ''' </summary>
    Private Sub txtNotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNotes.KeyDown
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.A
                    CType(sender, TextBox).SelectAll()
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub

    Private Sub lnkAutoCompleteModeHelp_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkAutoCompleteModeHelp.LinkClicked
        Help.ShowHelp(Help.HelpTopics.ChooseAutoCompleteMode)
    End Sub

    ''' <summary>
    ''' Backing array; it stays Nothing until it is first read or set.
    ''' </summary>
    Private m_Urls As String()
    ''' <summary>
    ''' The getter swaps Nothing for an empty array, so callers can read Length without a null
    ''' check. Element 0 is kept in step with the URL box by txtUrl_TextChanged.
    ''' </summary>
    Public Property Urls() As String()
        Get
            If m_Urls Is Nothing Then
                m_Urls = New String() {}
            End If
            Return m_Urls
        End Get
        Set(ByVal value As String())
            m_Urls = value
        End Set
    End Property

    ''' <summary>
    ''' The URL list dialog edits the whole set. The first entry goes into the URL box, and its
    ''' TextChanged then writes that same value back into Urls(0). An empty list clears the box.
    ''' </summary>
    Private Sub btnUrl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUrl.Click
        Using urlDialog As New frmPasswordUrls
            urlDialog.Urls = Me.Urls

            If urlDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.Urls = urlDialog.Urls
                If Me.Urls.Length > 0 Then
                    Me.txtUrl.Text = Me.Urls(0)
                Else
                    Me.txtUrl.Text = String.Empty
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes into the existing array in place, so whatever array was last assigned to Urls sees
    ''' the change. With no URLs yet, a one-element array is created.
    ''' </summary>
    Private Sub txtUrl_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtUrl.TextChanged
        If Me.Urls.Length = 0 Then
            Me.Urls = New String() {CType(sender, TextBox).Text}
        Else
            Me.Urls(0) = CType(sender, TextBox).Text
        End If
    End Sub

    ''' <summary>
    ''' Starts from the global default, and the constructor overrides it from the current user. The
    ''' setter shows either the grid, which holds any number of fields, or the fixed panel of four.
    ''' </summary>
    Private m_AllowUnlimitedCustomFields As Boolean = Options.DefaultOptions.AllowUnlimitedCustomFields
    Public Property AllowUnlimitedCustomFields() As Boolean
        Get
            Return Me.m_AllowUnlimitedCustomFields
        End Get
        Set(ByVal value As Boolean)
            Me.m_AllowUnlimitedCustomFields = value
            pnlCustomFields.Visible = Not value
            dgvCustomFields.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' In grid mode the getter skips the new-row placeholder and always keeps the first four rows,
    ''' even empty ones; later rows count only when both descriptor and value are filled. For rows
    ''' ("A","1"), ("",""), ("B",""), ("",""), ("C",""), the first four are kept and ("C","") is
    ''' dropped. In panel mode it returns the four boxes followed by any extra fields held from the
    ''' setter.
    ''' </summary>
    Public Property CustomFields() As CustomField()
        Get
            Dim result As New List(Of CustomField)
            If Me.AllowUnlimitedCustomFields Then
                For i = 0 To dgvCustomFields.RowCount - 1
                    Dim descriptor As String = Convert.ToString(Me.dgvCustomFields.Rows(i).Cells(0).Value)
                    Dim value As String = Convert.ToString(Me.dgvCustomFields.Rows(i).Cells(1).Value)
                    If Not dgvCustomFields.Rows(i).IsNewRow Then
                        If i < 4 OrElse (Not String.IsNullOrEmpty(descriptor) AndAlso Not String.IsNullOrEmpty(value)) Then _
                                result.Add(New CustomField(descriptor, value))
                    End If
                Next
            Else
                result.Add(New CustomField(Me.txtCustom1Descriptor.GetText, Me.txtCustom1.GetText))
                result.Add(New CustomField(Me.txtCustom2Descriptor.GetText, Me.txtCustom2.GetText))
                result.Add(New CustomField(Me.txtCustom3Descriptor.GetText, Me.txtCustom3.GetText))
                result.Add(New CustomField(Me.txtCustom4Descriptor.GetText, Me.txtCustom4.GetText))
                If m_AdditionalPersistedCustomFields IsNot Nothing Then
                    result.AddRange(m_AdditionalPersistedCustomFields)
                End If
            End If
            Return result.ToArray
        End Get
        Set(ByVal value As CustomField())
            ' Grid mode reloads every field. It then appends a blank row when the grid is empty or
            ' its last row has any text, so there is a row for typing a new field.
            If Me.AllowUnlimitedCustomFields Then
                Me.dgvCustomFields.Rows.Clear()
                For Each customField As CustomField In value
                    Me.dgvCustomFields.Rows.Add(customField.Descriptor, customField.Value)
                Next
                If dgvCustomFields.RowCount = 0 OrElse _
                    Not String.IsNullOrEmpty(Convert.ToString(Me.dgvCustomFields.Rows(Me.dgvCustomFields.RowCount - 1).Cells(0).Value)) OrElse _
                    Not String.IsNullOrEmpty(Convert.ToString(Me.dgvCustomFields.Rows(Me.dgvCustomFields.RowCount - 1).Cells(1).Value)) Then
                    Me.dgvCustomFields.Rows.Add()
                End If
            Else
                ' Panel mode fills only as many boxes as there are fields. Fields beyond the
                ' fourth go to m_AdditionalPersistedCustomFields so that the getter can return
                ' them. For six fields the array gets upper bound 6 - 4 - 1 = 1, so it holds two
                ' items, and receives value(4) and value(5).
                If value.Length > 0 Then
                    txtCustom1Descriptor.SetText(value(0).Descriptor)
                    txtCustom1.SetText(value(0).Value)
                End If

                If value.Length > 1 Then
                    txtCustom2Descriptor.SetText(value(1).Descriptor)
                    txtCustom2.SetText(value(1).Value)
                End If
                If value.Length > 2 Then
                    txtCustom3Descriptor.SetText(value(2).Descriptor)
                    txtCustom3.SetText(value(2).Value)
                End If
                If value.Length > 3 Then
                    txtCustom4Descriptor.SetText(value(3).Descriptor)
                    txtCustom4.SetText(value(3).Value)
                End If
                If value.Length > 4 Then
                    ReDim Me.m_AdditionalPersistedCustomFields(value.Length - 4 - 1)
                    System.Array.Copy(value, 4, Me.m_AdditionalPersistedCustomFields, 0, Me.m_AdditionalPersistedCustomFields.Length)
                End If
            End If
        End Set
    End Property

    'The following member is only used if AllowUnlimitedCustomFields is False
    Private m_AdditionalPersistedCustomFields() As CustomField

    ''' <summary>
    ''' A plain Delete outside edit mode clears the values of the selected cells, and Handled stops
    ''' the grid from processing the key further. Under the getter's rule, a row past the fourth
    ''' whose cells are blanked this way drops out of CustomFields.
    ''' </summary>
    Private Sub dgvCustomFields_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dgvCustomFields.KeyDown
        If Not e.Alt AndAlso Not e.Control AndAlso Not e.Shift Then
            Select Case e.KeyCode
                Case Keys.Delete
                    If Not CType(sender, DataGridView).IsCurrentCellInEditMode Then
                        For Each cell As DataGridViewCell In CType(sender, DataGridView).SelectedCells
                            cell.Value = Nothing
                        Next
                        e.Handled = True
                    End If
            End Select
        End If
    End Sub
End Class
