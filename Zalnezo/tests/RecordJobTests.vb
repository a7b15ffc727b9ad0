Imports System.Windows.Forms
Imports Zalnezo

''' <summary>
''' The record jobs of the main window: groups, passwords and identities made, edited and deleted,
''' moved through the clipboard and the tree, sorted, and their fields copied.
''' </summary>
Public Class RecordJobTests
    Inherits VaultTest

    ''' <summary>
    ''' The tests drive the window through its private members, so the tree is read by name with the
    ''' reflective Field helper.
    ''' </summary>
    Private Shared Function Tree(ByVal main As frmMain) As TreeView
        Return DirectCast(Field(main, "TreeView"), TreeView)
    End Function

    ''' <summary>Types text into a box of a dialog; a prompt box takes it as typed text, not as its prompt.</summary>
    Private Shared Sub Type(ByVal owner As Object, ByVal box As String, ByVal text As String)
        Dim control = Field(owner, box)
        ' Any other control is set through Control.Text, so the box name must resolve to a Control
        ' or the cast throws.
        If TypeOf control Is PromptTextBox Then DirectCast(control, PromptTextBox).SetText(text) Else DirectCast(control, Control).Text = text
    End Sub

    ''' <summary>Brings a tab page of a dialog to the front, as a user clicks its tab.</summary>
    Private Shared Sub Tab(ByVal owner As Object, ByVal page As String)
        Dim tabPage = DirectCast(Field(owner, page), TabPage)
        ' Choosing the page through its parent TabControl changes the selected tab the way a click
        ' on the tab would.
        DirectCast(tabPage.Parent, TabControl).SelectedTab = tabPage
    End Sub

    ''' <summary>Clicks a link label.</summary>
    Private Shared Sub Click(ByVal link As LinkLabel)
        ' OnLinkClicked is protected, so it is called reflectively with the label's first link. A
        ' label with no links would throw here.
        Invoke(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
    End Sub

    ''' <summary>Answers frmGroupProperties with a name, as typed, and OK.</summary>
    Private Shared Function GroupNamed(ByVal name As String) As Action(Of Form)
        ' The handler is given to Answering, which runs it on the group dialog once that dialog
        ' opens.
        Return Sub(f)
                   Type(f, "txtDescription", name)
                   DirectCast(Field(f, "btnOK"), Button).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub GroupIsMadeEditedCollapsedAndDeleted()
        ' Each test starts with a fresh main window and a new vault. vault.Items is the root
        ' group, which the tree shows as Nodes(0).
        Dim main = MainWindow()
        Dim vault = NewVault(main)

        ' The new vault's root is selected, so the group becomes the root's first item. The tree
        ' then selects it and shows a group detail panel.
        Answering(Sub() Item(main, "itmAddGroup").PerformClick(), GroupNamed("Banking"))
        Dim group = DirectCast(vault.Items.Items(0), List.ListItem.Group)
        Assert.Equal("Banking", group.Description)
        Assert.Same(group, Tree(main).SelectedNode.Tag)
        Assert.IsType(Of pnlGroupDetail)(DirectCast(Field(main, "pnlDetail"), Panel).Controls(0))

        ' A rename through the properties dialog must change both the group and the text of its
        ' selected tree node.
        Answering(Sub() Item(main, "itmGroupProperties").PerformClick(), GroupNamed("Bank"))
        Assert.Equal("Bank", group.Description)
        Assert.Equal("Bank", Tree(main).SelectedNode.Text)

        ' Collapsing or expanding the root node in the tree is written back to the root group's
        ' Expanded flag.
        Tree(main).SelectedNode.Parent.Collapse()
        Assert.False(vault.Items.Expanded)
        Tree(main).Nodes(0).Expand()
        Assert.True(vault.Items.Expanded)

        Tree(main).SelectedNode = Tree(main).Nodes(0).Nodes(0)
        ' The only dialog seen is the Yes/No confirmation. After it, both the model and the tree
        ' lose the group.
        Dim seen = Answering(Sub() Item(main, "itmDeleteGroup").PerformClick(), Choose(DialogResult.Yes))
        Assert.Single(seen)
        Assert.Equal(0, vault.Items.Items.Count)
        Assert.Empty(Tree(main).Nodes(0).Nodes)
    End Sub

    <Fact>
    Public Sub PasswordIsMadeWithEveryTabEditedAndDeleted()
        ' The attachment is a real file on disk, because the file tab's Add button takes its path
        ' from the file chooser answered below.
        Dim attachment As String = IO.Path.Combine(NewFolder(), "note.txt")
        IO.File.WriteAllText(attachment, "attached")
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        ' Multiple URLs are allowed so that the record can keep both URLs added below.
        Users.CurrentUser.AllowMultipleUrls = True

        ' The handlers answer, in order, the password dialog, the URL list its URL button opens,
        ' the icon chooser and the attachment's file chooser. Each nested dialog opens while the
        ' first handler is still running its clicks.
        Answering(Sub() Item(main, "itmAddPassword").PerformClick(),
                  Sub(f)
                      Type(f, "txtDescription", "MyBank")
                      Type(f, "txtUsername", "bob")
                      Type(f, "txtPassword", "s3cret!Pw")
                      Type(f, "txtCustom1Descriptor", "PIN")
                      Type(f, "txtCustom1", "1234")
                      DirectCast(Field(f, "btnUrl"), Button).PerformClick()
                      DirectCast(Field(f, "btnIcon"), Button).PerformClick()
                      Tab(f, "tabFiles")
                      DirectCast(Field(f, "btnAddFile"), Button).PerformClick()
                      Tab(f, "tabPasswordExpiry")
                      DirectCast(Field(f, "chkExpirationEnabled"), CheckBox).Checked = True
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub,
                  Sub(f)
                      For Each url In {"bank.example.com", "m.bank.example.com"}
                          Type(f, "txtAddUrl", url)
                          DirectCast(Field(f, "btnAddUrl"), Button).PerformClick()
                      Next
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub,
                  Sub(f)
                      ' Icon 7 is picked so that the stored ImageIndex can be checked exactly.
                      DirectCast(Field(f, "lvIcons"), ListView).Items(7).Selected = True
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub,
                  ChooseFile(attachment))

        Dim password = DirectCast(vault.Items.Items(0), List.ListItem.Password)
        Dim alice = Users.CurrentUser
        ' Values are read back decrypted for the creating user. The custom descriptor and the URL
        ' list take a RecordKeyIVCache built for this record and user, not the user alone.
        Assert.Equal({"MyBank", "bob", "s3cret!Pw", "PIN", "1234"}, {password.DescriptionCached(alice), password.Username(alice), password.Password(alice), password.Custom1Descriptor(New Marshal.Security.RecordKeyIVCache(password, alice)), password.Custom1(alice)})
        Assert.Equal({"bank.example.com", "m.bank.example.com"}, password.Urls.GetAllUrls(New Marshal.Security.RecordKeyIVCache(password, alice)))
        ' Files are keyed by the attached file's name, without its folder.
        Assert.Equal({"note.txt"}, password.Files.Keys.Cast(Of String)())
        Assert.Equal(7, password.ImageIndex)
        Assert.True(password.PasswordExpirationEnabled)
        Dim detail = DirectCast(DirectCast(Field(main, "pnlDetail"), Panel).Controls(0), pnlPasswordDetail)
        Assert.Equal("bob", DirectCast(Field(detail, "lblUsernameValue"), Label).Text)
        ' The modified-date descriptor and its value must be laid out on the same row of the
        ' detail panel.
        Assert.Equal(DirectCast(Field(detail, "lblDatePasswordModifiedDescriptor"), Label).Top, DirectCast(Field(detail, "lblDatePasswordModifiedValue"), Label).Top)

        Dim shown As String = Nothing
        Answering(Sub() Item(main, "itmPasswordProperties").PerformClick(),
                  Sub(f)
                      ' The dialog's state is captured before any edit, to prove that the stored
                      ' username and the one attached file are loaded back when it opens.
                      shown = DirectCast(Field(f, "txtUsername"), TextBox).Text & "|" & DirectCast(Field(f, "lvFiles"), ListView).Items.Count
                      Type(f, "txtUsername", "robert")
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub)
        Assert.Equal("bob|1", shown)
        Assert.Equal("robert", password.Username(alice))

        ' After Yes, the record leaves the root's list, but the object itself stays with its
        ' Deleted flag set.
        Answering(Sub() Item(main, "itmDeletePassword").PerformClick(), Choose(DialogResult.Yes))
        Assert.Empty(vault.Items.Items)
        Assert.True(password.Deleted)
    End Sub

    <Fact>
    Public Sub IdentityIsMadeWithItsSettingsEditedAndDeleted()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        ' The nested handlers store what they pick here, so the assertions can compare the stored
        ' values against it.
        Dim code As Globalization.CallingCode = Nothing, language As Globalization.Language = Nothing

        ' The handlers answer, in order, the identity dialog, the calling-code chooser opened by
        ' the Contacts tab's link and the localization chooser opened by the Addresses tab's link.
        Answering(Sub() Item(main, "itmAddIdentity").PerformClick(),
                  Sub(f)
                      Type(f, "txtNameFirst", "Ada")
                      Type(f, "txtNameLast", "Lovelace")
                      Type(f, "txtEmail1", "ada@example.com")
                      DirectCast(Field(f, "rbEmail1"), RadioButton).Checked = True
                      Tab(f, "tabContacts")
                      Click(Field(f, "lnkChangeCallingCode"))
                      Tab(f, "tabAddresses")
                      Click(Field(f, "lnkChangeLocalizationSettings"))
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub,
                  Sub(f)
                      Dim box = DirectCast(Field(f, "comCallingCode"), ComboBox)
                      ' Entry 1 is picked and kept, so its Code can be matched against the home
                      ' telephone calling code stored on the identity.
                      box.SelectedIndex = 1
                      code = DirectCast(box.SelectedItem, Globalization.CallingCode)
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub,
                  Sub(f)
                      Dim box = DirectCast(Field(f, "comAddressMailingLanguage"), ComboBox)
                      ' The Language object picked here must be the very object stored on the
                      ' identity, as Assert.Same checks.
                      box.SelectedIndex = 2
                      language = DirectCast(box.SelectedItem, Globalization.Language)
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub)

        Dim identity = DirectCast(vault.Items.Items(0), List.ListItem.Identity)
        Dim alice = Users.CurrentUser
        Dim cache As New Marshal.Security.RecordKeyIVCache(identity, alice)
        Assert.Equal({"Ada", "Lovelace", "ada@example.com", code.Code}, {identity.NameFirst(cache), identity.NameLast(cache), identity.Email1(cache), identity.TelephoneHomeCallingCode(cache)})
        Assert.Same(language, identity.AddressMailingLanguage)
        ' No description is typed, yet the identity ends up with a non-empty one.
        Assert.False(String.IsNullOrEmpty(identity.DescriptionCached(alice)))
        Assert.IsType(Of pnlIdentityDetail)(DirectCast(Field(main, "pnlDetail"), Panel).Controls(0))

        Dim shown As String = Nothing
        Answering(Sub() Item(main, "itmIdentityProperties").PerformClick(),
                  Sub(f)
                      ' The first name is captured as the dialog loaded it, before it is
                      ' overwritten.
                      shown = DirectCast(Field(f, "txtNameFirst"), TextBox).Text
                      Type(f, "txtNameFirst", "Augusta")
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub)
        Assert.Equal("Ada", shown)
        Assert.Equal("Augusta", identity.NameFirst(New Marshal.Security.RecordKeyIVCache(identity, alice)))

        Answering(Sub() Item(main, "itmDeleteIdentity").PerformClick(), Choose(DialogResult.Yes))
        Assert.Empty(vault.Items.Items)
    End Sub

    ''' <summary>A password made through the Password menu's dialog, with a name only.</summary>
    Private Shared Sub AddPassword(ByVal main As frmMain, ByVal name As String)
        Answering(Sub() Item(main, "itmAddPassword").PerformClick(),
                  Sub(f)
                      Type(f, "txtDescription", name)
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub)
    End Sub

    <Fact>
    Public Sub CutCopyAndPasteMoveAndCopyRecordsAndGroups()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Answering(Sub() Item(main, "itmAddGroup").PerformClick(), GroupNamed("Bank"))
        AddPassword(main, "MyBank")
        Dim group = DirectCast(vault.Items.Items(0), List.ListItem.Group)
        Dim password = DirectCast(group.Items(0), List.ListItem.Password)

        ' The new password is still selected after its creation, so Copy then Paste puts a
        ' duplicate with a fresh Guid beside it in the group and selects the duplicate.
        Item(main, "itmCopy").PerformClick()
        Item(main, "itmPaste").PerformClick()
        Assert.Equal(2, group.Items.Count)
        Dim copy = DirectCast(group.Items(1), List.ListItem.Password)
        Assert.NotEqual(password.Guid, copy.Guid)
        Assert.Equal("MyBank", copy.DescriptionCached(Users.CurrentUser))
        Assert.Same(copy, Tree(main).SelectedNode.Tag)

        ' Cut marks the duplicate deleted at once. Pasting it on the root node then puts it at the
        ' root, which leaves one record in the group.
        Item(main, "itmCut").PerformClick()
        Assert.True(copy.Deleted)
        Tree(main).SelectedNode = Tree(main).Nodes(0)
        Item(main, "itmPaste").PerformClick()
        Assert.Equal(2, vault.Items.Items.Count)
        Assert.Single(group.Items)

        ' The root now holds both the group and the moved record, so the group's node is found by
        ' its Tag.
        Tree(main).SelectedNode = Tree(main).Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Tag Is group)
        Item(main, "itmCopy").PerformClick()
        Tree(main).SelectedNode = Tree(main).Nodes(0)
        ' A group pasted beside a group with the same name is renamed with a numbered suffix and
        ' reported in one message, answered OK. Its password is copied with it.
        Dim seen = Answering(Sub() Item(main, "itmPaste").PerformClick(), Choose(DialogResult.OK))
        Assert.Single(seen)
        Dim pasted = vault.Items.Items.OfType(Of List.ListItem.Group)().Last()
        Assert.Equal("Bank (2)", pasted.Description)
        Assert.Single(pasted.Items)
    End Sub

    ''' <summary>Opens View, Sort By as a user does (which sets its checks), then clicks an item of it.</summary>
    Private Shared Sub Sort(ByVal main As frmMain, ByVal name As String)
        DirectCast(Item(main, "itmSort"), ToolStripMenuItem).ShowDropDown()
        Item(main, name).PerformClick()
        DirectCast(Item(main, "itmSort"), ToolStripMenuItem).HideDropDown()
    End Sub

    Private Shared Function Names(ByVal node As TreeNode) As String
        ' The texts of a node's direct children are joined with commas, so that tree order can be
        ' compared as one string.
        Return String.Join(",", node.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Function

    <Fact>
    Public Sub SortOrdersRecordsByNameOrDateEitherWayAndGroupsByNameApartFromThem()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        ' The 20 ms pauses give the records distinct creation times in the order b, c, a.
        For Each name In {"b", "c", "a"}
            Tree(main).SelectedNode = Tree(main).Nodes(0)
            AddPassword(main, name)
            Threading.Thread.Sleep(20)
        Next
        For Each name In {"G", "f"}
            Tree(main).SelectedNode = Tree(main).Nodes(0)
            Answering(Sub() Item(main, "itmAddGroup").PerformClick(), GroupNamed(name))
        Next
        Dim b = vault.Items.Items.OfType(Of List.ListItem.Password)().Single(Function(p) p.DescriptionCached() = "b")
        ' Stamping b's modified time last makes the modified-date order c, a, b.
        b.DateLastModified = Date.Now.ToFileTime
        Dim root = Tree(main).Nodes(0)
        ' By default, records are sorted by name and come before groups. Groups are ordered by
        ' name with f before G, so case is not compared ordinally.
        Assert.Equal("a,b,c,f,G", Names(root))

        Sort(main, "itmSortDescending")
        ' Descending reverses the whole list, so the groups now come first.
        Assert.Equal("G,f,c,b,a", Names(root))
        Sort(main, "itmSortKeyDateCreated")
        ' With the key switched to date created and the direction kept descending, the records
        ' created b, c, a show as a, c, b. The user stores key and direction as one SortKey value.
        Assert.Equal("G,f,a,c,b", Names(root))
        Assert.Equal(UI.Sorting.SortKey.DateCreatedDescending, Users.CurrentUser.SortKey)
        Sort(main, "itmSortAscending")
        ' Ascending by date created gives b, c, a, then groups by name. Ascending by modified date
        ' below gives c, a, b.
        Assert.Equal("b,c,a,f,G", Names(root))
        Sort(main, "itmSortKeyDateModified")
        Assert.Equal("c,a,b,f,G", Names(root))
        Sort(main, "itmSortKeyDescription")
        Assert.Equal("a,b,c,f,G", Names(root))
        ' A change of sort marks the vault modified.
        Assert.True(vault.Modified)
    End Sub

    <Fact>
    Public Sub FieldsAreCopiedClearedMaskedAndTheUrlOpened()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Answering(Sub() Item(main, "itmAddPassword").PerformClick(),
                  Sub(f)
                      Type(f, "txtDescription", "MyBank")
                      Type(f, "txtUsername", "bob")
                      Type(f, "txtPassword", "s3cret!Pw")
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub)
        ' The label is read again on each call, so each assertion sees the text the panel shows at
        ' that moment.
        Dim passwordLabel = Function() DirectCast(Field(DirectCast(Field(main, "pnlDetail"), Panel).Controls(0), "lblPasswordValue"), Label).Text

        ' The decrypted password goes on the system clipboard as text, and Clear Clipboard empties
        ' it.
        Item(main, "itmCopyPasswordField").PerformClick()
        Assert.Equal("s3cret!Pw", Clipboard.GetText())
        Item(main, "itmClearClipboard").PerformClick()
        Assert.False(Clipboard.ContainsText())

        ' With a clear interval of 200, the copied username must vanish on its own. The loop pumps
        ' messages so the timer can fire, and gives up after five seconds.
        Users.CurrentUser.ClearClipboardInterval = 200
        Item(main, "itmCopyUsernameField").PerformClick()
        Assert.Equal("bob", Clipboard.GetText())
        Dim until = Date.Now.AddSeconds(5)
        While Clipboard.ContainsText() AndAlso Date.Now < until
            Application.DoEvents()
        End While
        Assert.False(Clipboard.ContainsText())

        ' Fields start masked. Unmasking asks for a password first: Cancel keeps the mask, and OK
        ' with the password typed in the dialog reveals the value.
        Assert.Equal("********", passwordLabel())
        Assert.Single(Answering(Sub() Item(main, "itmMaskSensitiveFields").PerformClick(), Choose(DialogResult.Cancel)))
        Assert.Equal("********", passwordLabel())
        Answering(Sub() Item(main, "itmMaskSensitiveFields").PerformClick(),
                  Sub(f)
                      Type(f, "txtPassword", "Correct-Horse-9")
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub)
        Assert.Equal("s3cret!Pw", passwordLabel())
        ' Masking again shows no dialog. With RequireAuthenticationUnmaskSensitiveFields off,
        ' unmasking shows none either.
        Assert.Empty(Answering(Sub() Item(main, "itmMaskSensitiveFields").PerformClick()))
        Assert.Equal("********", passwordLabel())
        Users.CurrentUser.RequireAuthenticationUnmaskSensitiveFields = False
        Assert.Empty(Answering(Sub() Item(main, "itmMaskSensitiveFields").PerformClick()))
        Assert.Equal("s3cret!Pw", passwordLabel())

        ' The record has no URL, so Launch URL shows one message containing the null-URL text.
        Dim seen = Answering(Sub() Item(main, "itmLaunchUrl").PerformClick(), Choose(DialogResult.OK))
        Assert.Contains(Strings.GetString("LaunchUrlNullUrlMessage"), seen.Single())
    End Sub

    ''' <summary>Ticks the records of frmMultiSelect named, then OK.</summary>
    Private Shared Function Tick(ByVal ParamArray names As String()) As Action(Of Form)
        Return Sub(f)
                   ' Only the direct children of the dialog's first node are scanned, so the named
                   ' records must sit directly in the root group.
                   For Each node In DirectCast(Field(f, "tvList"), TreeView).Nodes(0).Nodes.Cast(Of TreeNode)()
                       If names.Contains(node.Text) Then node.Checked = True
                   Next
                   DirectCast(Field(f, "btnOK"), Button).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub BulkPermissionsShareTheTickedRecordsAndBulkDeleteRemovesThem()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        ' A second user is added so that the permission grid lists two users.
        Dim bob As New Users.User("bob", "Battery-Staple-7")
        vault.Users.Add(bob)
        For Each name In {"a", "b", "c"}
            Tree(main).SelectedNode = Tree(main).Nodes(0)
            AddPassword(main, name)
        Next
        Dim records = vault.Items.Items.Cast(Of List.ListItem.Password)().ToDictionary(Function(p) p.DescriptionCached())

        Dim rows As String = Nothing
        Answering(Sub() Item(main, "itmBulkSetPermissions").PerformClick(),
                  Tick("a", "b"),
                  Sub(f)
                      Dim grid = DirectCast(Field(f, "dgvPermissions"), DataGridView)
                      ' Each row becomes "name=state", with the check cell read as 0 or 1. The
                      ' current user starts with access and the new user without it.
                      rows = String.Join(",", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value.ToString() & "=" & CInt(r.Cells(1).Value)))
                      ' bob's box ticked as a click ticks it.
                      Dim box = grid.GetCellDisplayRectangle(1, 1, False)
                      ' The point is the centre of the cell in column 1, row 1, the second user's
                      ' check cell. Mouse down, click and up are raised in the order a real click
                      ' produces them.
                      Dim click As New MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width \ 2, box.Y + box.Height \ 2, 0)
                      For Each handler In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
                          Invoke(grid, handler, click)
                      Next
                      DirectCast(Field(f, "btnOK"), Button).PerformClick()
                  End Sub)
        Assert.Equal("alice=1,bob=0", rows)
        ' Indexing a record by a user reports that user's access. Only the ticked records a and b
        ' gain it.
        Assert.Equal({True, True, False}, {records("a")(bob), records("b")(bob), records("c")(bob)})

        ' Bulk delete ticks a and c, then confirms with Yes. The tree is rebuilt to show only b.
        Answering(Sub() Item(main, "itmBulkDelete").PerformClick(), Tick("a", "c"), Choose(DialogResult.Yes))
        Assert.Equal({"b"}, vault.Items.Items.Cast(Of List.ListItem.Password)().Select(Function(p) p.DescriptionCached()))
        Assert.Equal("b", Names(Tree(main).Nodes(0)))
    End Sub

    <Fact>
    Public Sub CtrlDraggingARecordOntoAGroupCopiesIt()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Dim record = TestSupport.AddPassword(vault.Items, "Forum", "bob")
        Dim work = AddGroup(vault.Items, "Work")
        ' The records were added straight to the model, so the tree is rebuilt to show them.
        Refresh(main)
        ' A tree item's screen point is scrolled into view, placed 5 pixels into its node at half
        ' the node's height, and given as "x y" for the command line.
        Dim at = Function(item As List.ListItem)
                     Dim node = DirectCast(Invoke(main, "FindNodeByTag", item, Nothing), TreeNode)
                     node.EnsureVisible()
                     Dim box = node.Bounds
                     Dim p = Tree(main).PointToScreen(New Drawing.Point(box.X + 5, box.Y + box.Height \ 2))
                     Return p.X & " " & p.Y
                 End Function
        ' Exceptions raised on the UI thread during the drag are collected, so the test fails on
        ' them instead of losing them.
        Dim errors As New List(Of Exception)
        Dim recordError As Threading.ThreadExceptionEventHandler = Sub(o, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, recordError
        Try
            ' The user (xdotool on this display) drags the record, holds Ctrl and drops it on Work.
            Dim user = Diagnostics.Process.Start("sh", "-c ""xdotool mousemove " & at(record) & " mousedown 1 sleep 0.3 mousemove_relative 0 6; sleep 0.3; xdotool keydown ctrl; " &
                                                 "xdotool mousemove_relative 0 6 sleep 0.3 mousemove " & at(work) & " sleep 0.5 mouseup 1; sleep 0.5; xdotool keyup ctrl""")
            ' The wait lasts until the external process has ended and Work has gained the copy.
            ' The two small relative moves cross the drag threshold, the second after Ctrl is
            ' down.
            WaitFor(Function() user.HasExited AndAlso work.Items.Count > 0)
        Finally
            RemoveHandler Application.ThreadException, recordError
        End Try
        ' This is a copy, not a move: the record stays at the root, and Work gains a separate
        ' record with the same name.
        Assert.Empty(errors)
        Assert.Contains(record, vault.Items.Items.Cast(Of List.ListItem)())
        Assert.Equal("Forum", DirectCast(work.Items.Cast(Of List.ListItem)().Single(), List.ListItem.Password).DescriptionCached())
    End Sub

    <Fact>
    Public Sub IconFromALibraryBecomesTheRecordsIconAndAProgramWithoutIconsIsRefused()
        ' The build puts a library with 11 icon groups beside the tests, which are four folders
        ' below the repository.
        Dim folder As String = IO.Path.GetDirectoryName(GetType(RecordJobTests).Assembly.Location)
        ' The program path is reached four folders up from the test folder, and the icon library
        ' lies beside the tests.
        Dim gpedit As String = IO.Path.GetFullPath(IO.Path.Combine(folder, "..", "..", "..", "..", "gpedit", "src", "bin", "Debug", "gpedit.exe"))
        Dim library As String = IO.Path.Combine(folder, "IconLibrary", "System.dll")
        ' The fixtures are checked before the UI run: GetIconCount finds 11 icons in the library
        ' and 0 in the program.
        Assert.Equal({11, 0}, {frmExtractIcon.GetIconCount(library), frmExtractIcon.GetIconCount(gpedit)})
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Dim selectIcon As Form = Nothing, listed As Integer
        ' The password dialog opens the icon chooser, whose Add button opens a file chooser. The
        ' program is picked and refused in a message answered OK. The library is then picked in a
        ' second chooser, and its icon list is answered.
        Dim seen = Answering(Sub() Item(main, "itmAddPassword").PerformClick(),
                             Sub(f)
                                 Type(f, "txtDescription", "Tools")
                                 DirectCast(Field(f, "btnIcon"), Button).PerformClick()
                                 DirectCast(Field(f, "btnOK"), Button).PerformClick()
                             End Sub,
                             Sub(f)
                                 selectIcon = f
                                 DirectCast(Field(f, "btnAddIcon"), Button).PerformClick()
                             End Sub,
                             ChooseFile(gpedit),
                             Sub(f)
                                 Choose(DialogResult.OK)(f)
                                 ' BeginInvoke defers the second Add click until this handler has
                                 ' returned, so the second file chooser opens after the refusal
                                 ' message closes.
                                 selectIcon.BeginInvoke(New MethodInvoker(Sub() DirectCast(Field(selectIcon, "btnAddIcon"), Button).PerformClick()))
                             End Sub,
                             ChooseFile(library),
                             Sub(f)
                                 Dim icons = DirectCast(Field(f, "lvIcons"), ListView)
                                 listed = icons.Items.Count
                                 icons.Items(3).Selected = True
                                 ' Double-clicking the fourth listed icon chooses it for the
                                 ' record.
                                 Invoke(icons, "OnDoubleClick", EventArgs.Empty)
                             End Sub)

        ' Entry 3 is the fourth dialog seen, the refusal message, with the program's path filled
        ' into {0}.
        Assert.EndsWith(New Resources.ResourceManager("Zalnezo.Strings", GetType(frmMain).Assembly).GetString("ExtractIconNoIconsMessage").Replace("{0}", gpedit), seen(3))
        Assert.Equal(11, listed)
        Dim icon = DirectCast(DirectCast(vault.Items.Items(0), List.ListItem.Password).Image, Drawing.Bitmap)
        Assert.Equal(New Drawing.Size(16, 16), icon.Size)
        ' The chosen icon must be a 16 by 16 bitmap with at least one pixel of non-zero alpha
        ' among its 256, so it is not fully transparent.
        Assert.Contains(Enumerable.Range(0, 256), Function(i) icon.GetPixel(i Mod 16, i \ 16).A > 0)
    End Sub

    Private Shared Function Message(ByVal table As String, ByVal name As String) As String
        ' A named string is looked up in the given resource table of the main assembly. The tests
        ' fill in {0} and {1} themselves.
        Return Strings.GetString(table, GetType(frmMain).Assembly, name)
    End Function

    ''' <summary>Rebuilds the tree, as F5 in the main window does.</summary>
    Private Shared Sub Refresh(ByVal main As frmMain)
        ' OnKeyUp is protected, so it is invoked reflectively with an F5 key event.
        Invoke(main, "OnKeyUp", New KeyEventArgs(Keys.F5))
    End Sub

    <Fact>
    Public Sub TrialRefusesARecordOrAPasteBeyondFifteenPasswordsAndOneIdentity()
        Version.Release = Version.ReleaseType.RTM
        ' The release starts as RTM, and cancelling the startup product-key prompt drops it to
        ' Trial, which applies the record limits.
        Answering(Sub() Version.ProductKey.StartupValidateProductKey(), Choose(DialogResult.Cancel))
        Assert.Equal(Version.ReleaseType.Trial, Version.Release)
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        ' 14 passwords and one identity go straight into the model, so one more password through
        ' the menu reaches the limit of 15.
        For i = 1 To 14
            vault.Items.Items.Add(New List.ListItem.Password(Users.CurrentUser, vault))
        Next
        vault.Items.Items.Add(New List.ListItem.Identity(Users.CurrentUser, vault))
        Refresh(main)
        Dim passwords = Function() vault.CountRecordsAllUsers(List.ListItemType.Password)

        AddPassword(main, "fifteenth")
        Assert.Equal(15, passwords())
        Item(main, "itmCopy").PerformClick()
        ' The paste message carries both limits, 15 passwords in {0} and 1 identity in {1}.
        Dim limit = Message("Zalnezo.frmMain.Strings", "PasteListItemTrialRecordLimitReachedMessage").Replace("{0}", "15").Replace("{1}", "1")
        Assert.Contains(limit, Answering(Sub() Item(main, "itmPaste").PerformClick(), Choose(DialogResult.OK)).Single())
        ' At the limit, adding a password or an identity shows only a message, and the count stays
        ' at 15.
        Assert.Contains(Message("Zalnezo.Strings", "TrialPasswordLimitReachedMessage").Replace("{0}", "15"), Answering(Sub() Item(main, "itmAddPassword").PerformClick(), Choose(DialogResult.OK)).Single())
        Assert.Contains(Message("Zalnezo.Strings", "TrialIdentityLimitReachedMessage").Replace("{0}", "1"), Answering(Sub() Item(main, "itmAddIdentity").PerformClick(), Choose(DialogResult.OK)).Single())
        Assert.Equal(15, passwords())

        ' After one password is deleted, the earlier copy is pasted without a message, which
        ' brings the count back to 15.
        Answering(Sub() Item(main, "itmDeletePassword").PerformClick(), Choose(DialogResult.Yes))
        Item(main, "itmPaste").PerformClick()
        Assert.Equal(15, passwords())
    End Sub

    <Fact>
    Public Sub RecordsOfAnotherUserAreNotShownDeletedOrPasted()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        ' Logging is on, so the deletion of the current user's own record can be found in the log.
        vault.Logging.Enabled = True
        Dim bob As New Users.User("bob", "Battery-Staple-7")
        vault.Users.Add(bob)
        Answering(Sub() Item(main, "itmAddGroup").PerformClick(), GroupNamed("Bank"))
        AddPassword(main, "mine")
        Dim group = DirectCast(vault.Items.Items(0), List.ListItem.Group)
        ' A record owned by the second user is put into the group behind the UI. After Refresh,
        ' the tree shows only the current user's record.
        Dim bobs As New List.ListItem.Password(bob, vault)
        group.Items.Add(bobs)
        Refresh(main)
        Assert.Equal("mine", Names(Tree(main).Nodes(0).Nodes(0)))

        Tree(main).SelectedNode = Tree(main).Nodes(0).Nodes(0)
        ' Yes confirms the group deletion, then OK answers a denial that names Bank, because the
        ' group holds another user's record. The group stays with only that record, while the
        ' current user's record is deleted and logged.
        Dim seen = Answering(Sub() Item(main, "itmDeleteGroup").PerformClick(), Choose(DialogResult.Yes), Choose(DialogResult.OK))
        Assert.Contains(Message("Zalnezo.frmMain.Strings", "DeleteGroupAccessDeniedMessage").Replace("{0}", "Bank"), seen(1))
        Assert.Same(group, vault.Items.Items(0))
        Assert.Equal({bobs}, group.Items.Cast(Of List.ListItem)())
        Assert.Contains(vault.Logging.InternalLog, Function(entry) entry.Action = Logging.LogEntryAction.PasswordDeleted AndAlso entry.Record = "mine")

        ' What bob's copy, in his own session, puts on the clipboard.
        Clipboard.SetData(Marshal.Clipboard.DataFormats.PasswordVault5ListItem, Marshal.Serialization.SerializeListItem(bobs, bob))
        ' Data serialized for another user is refused on paste with one message, and nothing is
        ' added.
        seen = Answering(Sub() Item(main, "itmPaste").PerformClick(), Choose(DialogResult.OK))
        Assert.Contains(Message("Zalnezo.frmMain.Strings", "PasteListItemAccessDeniedMessage"), seen.Single())
        Assert.Single(vault.Items.Items)
    End Sub

    <Fact>
    Public Sub GroupDroppedOnTheTreeIsAddedThereBesideItsNamesake()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Answering(Sub() Item(main, "itmAddGroup").PerformClick(), GroupNamed("Bank"))
        AddPassword(main, "MyBank")
        Dim group = DirectCast(vault.Items.Items(0), List.ListItem.Group)

        ' What a drag from another window of the program brings: the group, dropped on the file.
        Dim data As New DataObject(Marshal.Clipboard.DataFormats.PasswordVault5ListItem, Marshal.Serialization.SerializeListItem(group, Users.CurrentUser))
        ' The drop point is the centre of the root node in screen coordinates, which is the form
        ' DragEventArgs carries.
        Dim bounds = Tree(main).Nodes(0).Bounds
        Dim point = Tree(main).PointToScreen(New Drawing.Point(bounds.Left + bounds.Width \ 2, bounds.Top + bounds.Height \ 2))
        Dim drop As New DragEventArgs(data, 0, point.X, point.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
        ' DragOver is raised before DragDrop, as in a real drag. The dropped group shares its name
        ' with an existing one, so it is added as "Bank (2)" and reported in one message.
        Invoke(Tree(main), "OnDragOver", drop)
        Dim seen = Answering(Sub() Invoke(Tree(main), "OnDragDrop", drop), Choose(DialogResult.OK))

        Assert.Contains("Bank (2)", seen.Single())
        Dim dropped = vault.Items.Items.OfType(Of List.ListItem.Group)().Single(Function(g) g.Description = "Bank (2)")
        Assert.Equal("MyBank", DirectCast(dropped.Items(0), List.ListItem.Password).DescriptionCached(Users.CurrentUser))
        ' The dropped group is selected in the tree afterwards.
        Assert.Same(dropped, Tree(main).SelectedNode.Tag)
    End Sub

End Class
