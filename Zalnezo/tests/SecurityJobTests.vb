Imports System.Windows.Forms
Imports Zalnezo
Imports Zalnezo.List.ListItem

''' <summary>
''' The search, user and security jobs of the main window: instant search and Advanced Find,
''' expired passwords, user accounts and their permissions, locking, and the password generator.
''' </summary>
Public Class SecurityJobTests
    Inherits VaultTest

#Region "Helpers"

    ''' <summary>Brings forward the tab page that holds a control of a properties form.</summary>
    Private Shared Sub ShowTabOf(ByVal form As Form, ByVal name As String)
        ' Field looks the control up by name, and the loop climbs its Parent chain to the nearest
        ' TabPage, however deeply the control is nested in panels or group boxes; the control has
        ' to sit on some TabPage, or the climb reaches Nothing.
        Dim page As Control = DirectCast(Field(form, name), Control)
        Do Until TypeOf page Is TabPage
            page = page.Parent
        Loop
        ' The enclosing TabPage's parent is taken to be its TabControl, and selecting the page
        ' puts it in front before the test clicks a button on it.
        DirectCast(page.Parent, TabControl).SelectedTab = DirectCast(page, TabPage)
    End Sub

    ''' <summary>
    ''' Tests add records straight to the vault's item lists, so the tree is rebuilt through the
    ''' window's non-public RefreshList, for the current user, before any node is looked up or
    ''' counted.
    ''' </summary>
    Private Shared Sub Refresh(ByVal main As frmMain)
        Invoke(main, "RefreshList", Users.CurrentUser, False, True)
    End Sub

    Private Shared Function Tree(ByVal main As frmMain) As TreeView
        Return DirectCast(Field(main, "TreeView"), TreeView)
    End Function

    ''' <summary>The texts of the tree's nodes, depth first.</summary>
    Private Shared Function Shown(ByVal main As frmMain) As String()
        ' Collects node texts in pre-order: a node comes before its children, so a group appears
        ' just ahead of the records inside it, e.g. "Shopping" then "Store card".
        Dim texts As New List(Of String)
        ' The lambda calls walk from inside its own body; this works because the call only runs
        ' after walk has been assigned, on the line that starts the walk.
        Dim walk As Action(Of TreeNodeCollection) = Sub(nodes)
                                                        For Each node As TreeNode In nodes
                                                            texts.Add(node.Text)
                                                            walk(node.Nodes)
                                                        Next
                                                    End Sub
        walk(Tree(main).Nodes)
        Return texts.ToArray()
    End Function

    Private Shared Function Detail(ByVal main As frmMain) As Control
        ' Single fails unless the detail panel holds exactly one control, so a pane left behind by
        ' an earlier selection cannot pass for the current one.
        Return DirectCast(Field(main, "pnlDetail"), Panel).Controls.Cast(Of Control)().Single()
    End Function

    Private Shared Function SelectNode(ByVal main As frmMain, ByVal text As String) As TreeNode
        ' Every node whose text matches overwrites found, so the last match in pre-order wins;
        ' with no match the tree's selection is cleared and Nothing comes back.
        Dim found As TreeNode = Nothing
        Dim walk As Action(Of TreeNodeCollection) = Sub(nodes)
                                                        For Each node As TreeNode In nodes
                                                            If node.Text = text Then found = node
                                                            walk(node.Nodes)
                                                        Next
                                                    End Sub
        walk(Tree(main).Nodes)
        Tree(main).SelectedNode = found
        Return found
    End Function

#End Region

#Region "Search"

    <Fact>
    Public Sub InstantSearchNarrowsTheTreeAsTheQueryIsTypedAndArrowKeysWalkTheResults()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        ' Three records, one inside a group, give the search a match at a word start after a
        ' hyphen, a non-match and a match one level down.
        AddPassword(vault.Items, "Bank-Card Login")
        AddPassword(vault.Items, "Mail Server")
        AddPassword(AddGroup(vault.Items, "Shopping"), "Store card")
        Refresh(main)

        Dim box = DirectCast(Field(main, "InstantSearchBox"), ToolStripInstantSearchBox).InstantSearchBox
        Dim text = DirectCast(Field(box, "txtSearchTerm"), PromptTextBox)
        ' Each prefix is set on its own, so the tree is narrowed once per keystroke rather than
        ' built once for the final "card".
        For Each typed In {"c", "ca", "car", "card"}
            text.SetText(typed)
        Next

        Assert.True(DirectCast(Field(main, "SearchResultsHeader"), Control).Visible)
        ' "Bank-Card Login" matches at the word after the hyphen; "Shopping" stays as the parent
        ' of "Store card", and the root node stays as the parent of every match.
        Assert.Equal({"vault.pvf", "Bank-Card Login", "Shopping", "Store card"}, Shown(main))
        Assert.Equal("Bank-Card Login", Tree(main).SelectedNode.Text)

        ' Arrow keys in the search box move the tree's selection in display order, group nodes
        ' included: Down goes from the first match to "Shopping", and two Ups go back through it
        ' to the root.
        Invoke(text, "OnKeyDown", New KeyEventArgs(Keys.Down))
        Assert.Equal("Shopping", Tree(main).SelectedNode.Text)
        Invoke(text, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Invoke(text, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.Equal("vault.pvf", Tree(main).SelectedNode.Text)

        ' A new query replaces the earlier results rather than narrowing them further.
        text.SetText("mail")
        Assert.Equal({"vault.pvf", "Mail Server"}, Shown(main))

        Click(Field(main, "SearchResultsHeader"), "btnCancelSearch")
        Assert.False(DirectCast(Field(main, "SearchResultsHeader"), Control).Visible)
        ' Five nodes: the root, the three records and the "Shopping" group, i.e. the whole tree
        ' again.
        Assert.Equal(5, Shown(main).Length)

        ' A group emptied by a narrower query goes with its subgroup, and the groups after it go too.
        AddPassword(AddGroup(AddGroup(vault.Items, "Alpha"), "Inner"), "Cart")
        AddPassword(AddGroup(vault.Items, "Beta"), "Car wash")
        AddPassword(vault.Items, "Cargo")
        Refresh(main)
        ' "ca" first builds a wide result with Alpha, Inner and Beta in it, so "carg" must prune
        ' groups out of an existing tree instead of starting from an empty one.
        text.SetText("ca")
        text.SetText("carg")
        Assert.Equal({"vault.pvf", "Cargo"}, Shown(main))
    End Sub

    <Fact>
    Public Sub AdvancedFindSearchesAllFieldsAndListsOnlyTheMatches()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        AddPassword(vault.Items, "Bank-Card Login", "bob")
        ' The notes are the only place "cardinal" occurs, so only a search over all fields can
        ' find this record.
        AddPassword(vault.Items, "Mail Server", "carol", notes:="the cardinal note")
        Refresh(main)

        ' The first action opens Advanced Find from the menu; the second fills in and submits the
        ' find dialog that opens.
        Answering(Sub() Click(main, "itmFind"),
                  Sub(f)
                      DirectCast(Field(f, "txtQuery"), TextBox).Text = "cardinal"
                      DirectCast(Field(f, "rbAllFields"), RadioButton).Checked = True
                      Click(f, "btnFind")
                  End Sub)

        Assert.True(DirectCast(Field(main, "SearchResultsHeader"), Control).Visible)
        ' Only the record whose notes match is listed, under the root; the record whose
        ' description has "Card" but not "cardinal" is left out.
        Assert.Equal({"vault.pvf", "Mail Server"}, Shown(main))
        Assert.Equal("Mail Server", Tree(main).SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub SearchMatchesWordStartsCaseFieldsKindsDatesAndOnlyTheUsersRecords()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Dim bank = AddPassword(vault.Items, "Bank-Card Login", "Bob")
        Dim mail = AddPassword(AddGroup(vault.Items, "Work"), "Mail Server", "carol", notes:="cardinal, red")
        ' The identity's description is written through a record key cache, and the cache is
        ' disposed once the record's encrypted fields have been set.
        Dim person As New Identity(Users.CurrentUser, vault)
        Dim cache As New Marshal.Security.RecordKeyIVCache(person, Users.CurrentUser)
        person(cache) = "Card holder"
        ' The creation date is stored as a file time, the form the date searches below compare
        ' against.
        person.DateCreated = Date.Now.ToFileTime
        cache.Dispose()
        vault.Items.Items.Add(person)
        Dim bob As New Users.User("bob", "Battery-Staple-7")
        vault.Users.Add(bob)
        ' A record owned by bob alone; it matches "card" and "bob" by text but is never returned
        ' to the current user.
        AddPassword(vault.Items, "Card of bob", user:=bob)

        Dim provider As New Search.SearchProvider
        Dim all As New Search.RecordType(Search.RecordType.RecordTypes.All)
        Dim created As New Search.DateType(Search.DateType.DateTypes.Created)
        Dim any As New Search.DateComparison(Search.DateComparison.DateComparisons.Any)
        ' Every call through find uses the creation date with the Any comparison, so the date
        ' plays no part in these checks.
        Dim find = Function(query As String, kind As Search.RecordType, allFields As Boolean, matchCase As Boolean, wholeWord As Boolean) provider.Search(query, kind, allFields, created, any, Date.Now, matchCase, wholeWord)

        ' Instant search: descriptions only, any case, at the start of a word.
        Assert.Equal(New Record() {bank, person}, provider.InstantSearch("CARD"))
        ' "an" occurs inside "Bank" but at no word start, so instant search finds nothing.
        Assert.Empty(provider.InstantSearch("an"))
        ' "carol" is only a user name, and instant search looks at descriptions alone.
        Assert.Empty(provider.InstantSearch("carol"))

        ' Advanced Find: descriptions or every field, case, whole words, kinds; never
        ' another user's records.
        Assert.Equal(New Record() {bank, person}, find("card", all, False, False, False))
        ' Searching all fields adds the Mail Server record through "cardinal" in its notes, which
        ' contains "card" at a word start.
        Assert.Equal(New Record() {bank, mail, person}, find("card", all, True, False, False))
        ' With case matched, lowercase "card" meets only "Card" in these descriptions, so nothing
        ' is found.
        Assert.Empty(find("card", all, False, True, False))
        ' Whole words drop Mail Server, since "card" is only the start of "cardinal".
        Assert.Equal(New Record() {bank, person}, find("card", all, True, False, True))
        ' The comma after "cardinal" ends the word, so the whole-word search finds it.
        Assert.Equal(New Record() {mail}, find("cardinal", all, True, False, True))
        ' "bob" matches the user name "Bob" of the bank record regardless of case; bob's own "Card
        ' of bob" stays hidden.
        Assert.Equal(New Record() {bank}, find("bob", all, True, False, False))
        Assert.Empty(find("bob", all, True, True, False))
        Assert.Equal(New Record() {person}, find("card", New Search.RecordType(Search.RecordType.RecordTypes.IdentityOnly), False, False, False))
        ' An empty query with the password-only kind returns every password the current user can
        ' see, and no identity.
        Assert.Equal(New Record() {bank, mail}, find("", New Search.RecordType(Search.RecordType.RecordTypes.PasswordOnly), False, False, False))

        ' Dates compare calendar days.
        Dim onDay = Function(comparison As Search.DateComparison.DateComparisons, day As Date) provider.Search("", all, False, created, New Search.DateComparison(comparison), day, False, False)
        ' Equals today finds all three of the current user's records, each created earlier today.
        Assert.Equal(3, onDay(Search.DateComparison.DateComparisons.Equals, Date.Today).Length)
        ' LessThan today finds nothing although every record was created after midnight, which
        ' shows that dates are compared as days, not instants.
        Assert.Empty(onDay(Search.DateComparison.DateComparisons.LessThan, Date.Today))
        Assert.Equal(3, onDay(Search.DateComparison.DateComparisons.LessThan, Date.Today.AddDays(1)).Length)
        ' GreaterThan today also finds nothing: a record created later today is on the same day,
        ' not after it.
        Assert.Empty(onDay(Search.DateComparison.DateComparisons.GreaterThan, Date.Today))
    End Sub

#End Region

#Region "Expired passwords"

    ''' <summary>
    ''' The expiry date is stored in Ticks, unlike DateCreated above, and the reminder is a number
    ''' of days before that date; p comes back so a call can wrap AddPassword.
    ''' </summary>
    Private Shared Function Expiring(ByVal p As Password, ByVal inDays As Integer, ByVal reminder As Integer) As Password
        p.PasswordExpirationEnabled = True
        p.PasswordExpirationDate = Date.Today.AddDays(inDays).Ticks
        p.PasswordExpirationReminder = reminder
        Return p
    End Function

    Private Shared Function ExpiredList() As String()
        ' Exactly one expired-passwords window must be open, and it must be visible.
        Dim window = Application.OpenForms.OfType(Of frmExpiredPasswords)().Single()
        Assert.True(window.Visible)
        ' Each row reads as the record's text followed by its first sub-item, the date column,
        ' e.g. "Soon 12/05/2024 (3 days left)" in the current short date form.
        Return window.lvExpiredPasswords.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub ExpiredPasswordsWindowListsWhatExpiresWithinItsReminder()
        ' The notification service is started for this test alone and stopped in Finally, so later
        ' tests never find it running.
        UI.ExpiredPasswordsNotification.StartService()
        Try
            Dim main = MainWindow()
            Dim vault = NewVault(main)
            ' Old expired yesterday; Soon expires in 3 days, inside its 5-day reminder; Later is
            ' 30 days out, past its reminder; Never has no expiry at all.
            Expiring(AddPassword(vault.Items, "Old"), -1, 0)
            Expiring(AddPassword(AddGroup(vault.Items, "Work"), "Soon"), 3, 5)
            Expiring(AddPassword(vault.Items, "Later"), 30, 5)
            AddPassword(vault.Items, "Never")
            Refresh(main)

            Click(main, "itmShowExpiredPasswords")

            ' Only Old and Soon are listed, in tree order, and Soon's place inside the "Work"
            ' group does not hide it.
            Assert.Equal({"Old " & Date.Today.AddDays(-1).ToShortDateString & " (expired)",
                          "Soon " & Date.Today.AddDays(3).ToShortDateString & " (3 days left)"}, ExpiredList())
        Finally
            UI.ExpiredPasswordsNotification.StopService()
        End Try
    End Sub

    <Fact>
    Public Sub OpeningAVaultShowsTheUsersPasswordsThatReachTheirReminder()
        UI.ExpiredPasswordsNotification.StartService()
        Try
            Dim main = MainWindow()
            Dim vault = NewVault(main)
            ' The path is kept because the vault is closed and then opened from disk again.
            Dim path = vault.Path
            ' Today expires today with no reminder; Tomorrow and Edge sit exactly on their
            ' reminder's last day; Beyond is one day past its reminder.
            Expiring(AddPassword(vault.Items, "Today"), 0, 0)
            Expiring(AddPassword(vault.Items, "Tomorrow"), 1, 1)
            Expiring(AddPassword(vault.Items, "Edge"), 5, 5)
            Expiring(AddPassword(vault.Items, "Beyond"), 6, 5)
            Dim bob As New Users.User("bob", "Battery-Staple-7")
            vault.Users.Add(bob)
            ' Bob's record expired three days ago, but alice is the one who logs on, so it must
            ' stay off her list.
            Expiring(AddPassword(vault.Items, "Of bob", user:=bob), -3, 0)
            Answering(Sub() Click(main, "itmSaveVaultFile"), Choose(DialogResult.No))
            Click(main, "itmCloseVaultFile")

            ' Opening asks for the file and then for a logon; the expiry list is what opening the
            ' vault shows.
            Answering(Sub() Click(main, "itmOpenVaultFile"), ChooseFile(path), LogOn("alice", Secret))

            Dim day = Function(n As Integer) Date.Today.AddDays(n).ToShortDateString
            ' Today counts as expired rather than "0 days left", and one day left is singular;
            ' Beyond and bob's record are absent.
            Assert.Equal({"Today " & day(0) & " (expired)", "Tomorrow " & day(1) & " (1 day left)", "Edge " & day(5) & " (5 days left)"}, ExpiredList())
        Finally
            UI.ExpiredPasswordsNotification.StopService()
        End Try
    End Sub

#End Region

#Region "Users"

    ''' <summary>
    ''' Reads the user names shown in the user-selection list, top to bottom.
    ''' </summary>
    Private Shared Function ListedUsers(ByVal selectUser As Form) As String()
        Return DirectCast(Field(selectUser, "lvUsers"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>Answers frmSelectUser: the named user selected, and OK.</summary>
    Private Shared Function PickUser(ByVal name As String) As Action(Of Form)
        Return Sub(f)
                   ' First throws if no row carries that name, which ends the answer early instead
                   ' of choosing someone else.
                   DirectCast(Field(f, "lvUsers"), ListView).Items.Cast(Of ListViewItem)().First(Function(i) i.Text = name).Selected = True
                   Click(f, "btnOK")
               End Sub
    End Function

    <Fact>
    Public Sub ManagedUsersAreCreatedLockedThenGivenAndRemovedAccessToAPassword()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Dim bank = AddPassword(vault.Items, "Bank")
        Refresh(main)

        Dim listed As String() = Nothing
        ' The manage-users dialog answers first: creating a user opens a new-user dialog and a
        ' password confirmation, answered by the two actions after it, and only then are the
        ' listed names read and OK pressed.
        Answering(Sub() Click(main, "itmManageUsers"),
                  Sub(f)
                      Click(f, "btnCreateUser")
                      listed = ListedUsers(f)
                      Click(f, "btnOK")
                  End Sub,
                  NewUser("bob", "Battery-Staple-7"),
                  TypePassword("Battery-Staple-7"))

        Assert.Equal({"alice", "bob"}, listed)
        Dim bob = vault.Users("bob")
        ' A freshly created user has no key loaded in this session, while the vault is marked
        ' modified and so needs saving.
        Assert.Null(bob.Key)
        Assert.True(vault.Modified)

        ' Bank has to be the selected node, as the properties command acts on the tree's
        ' selection.
        SelectNode(main, "Bank")
        Answering(Sub() Click(main, "itmPasswordProperties"),
                  Sub(f)
                      ' The add-user button lies on a tab that is not in front when the dialog
                      ' opens.
                      ShowTabOf(f, "btnAddUser")
                      Click(f, "btnAddUser")
                      Click(f, "btnOK")
                  End Sub,
                  PickUser("bob"))
        ' The record's indexer says whether the given user has access to it.
        Assert.True(bank(bob))

        ' Bank is bob's only record: removing him offers to take him out of the file too.
        Answering(Sub() Click(main, "itmPasswordProperties"),
                  Sub(f)
                      ShowTabOf(f, "btnRemoveUser")
                      DirectCast(Field(f, "lvAccessControlList"), ListView).Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "bob").Selected = True
                      Click(f, "btnRemoveUser")
                      Click(f, "btnOK")
                  End Sub,
                  Sub(f) DirectCast(DirectCast(Field(f, "pnlCommandLinks"), Control).Controls(0), Button).PerformClick())
        Assert.False(bank(bob))
        Assert.Null(vault.Users("bob"))
    End Sub

    <Fact>
    Public Sub NewUsersAndRecordAccessFollowTheRules()
        Dim main = MainWindow()
        Dim vault = NewVault(main)

        ' A new user needs a name not yet used, whatever its case, a long enough password and a
        ' security code of five digits.
        Dim seen = Answering(Sub() Click(main, "itmManageUsers"),
                             Sub(f)
                                 Click(f, "btnCreateUser")
                                 ' Cancelling the manage-users dialog after the new-user dialog
                                 ' has closed leaves the vault's users unchanged.
                                 f.DialogResult = DialogResult.Cancel
                             End Sub,
                             Sub(f)
                                 ' NewUser is applied repeatedly to one dialog: "ALICE" clashes
                                 ' with alice in another case, "short" is under 8 characters, and
                                 ' after the security code is set to "12a45" a valid name and
                                 ' password are still refused.
                                 NewUser("ALICE", "Battery-Staple-7")(f)
                                 NewUser("bob", "short")(f)
                                 Dim user = DirectCast(Field(f, "NewUserControl"), NewUserControl)
                                 user.SecurityCode = "12a45"
                                 NewUser("bob", "Battery-Staple-7")(f)
                                 f.DialogResult = DialogResult.Cancel
                             End Sub,
                             Choose(DialogResult.OK), Choose(DialogResult.OK), Choose(DialogResult.OK))
        ' Five entries: the two dialogs, then the three refusals, each closed with one of the
        ' three OK answers.
        Assert.Equal(5, seen.Count)
        Assert.Contains("ALICE", seen(2))
        Assert.Contains("8 characters", seen(3))
        Assert.Contains("security code", seen(4))
        ' None of the refused attempts added anyone; alice is still the only user.
        Assert.Single(vault.Users)

        ' Only a user with access shares a record; nobody revokes their own access or, without
        ' access, anyone else's.
        Dim bob As New Users.User("bob", "Battery-Staple-7")
        vault.Users.Add(bob)
        Dim own = AddPassword(vault.Items, "Shared", notes:="for bob")
        Dim bobs = AddPassword(vault.Items, "Of bob", user:=bob)
        ' Alice has no access to bob's record, so she may neither share it, even with herself, nor
        ' remove bob from it.
        Assert.Throws(Of Marshal.AccessDeniedException)(Sub() bobs.AddUserAccess(Users.CurrentUser, Users.CurrentUser))
        Assert.Throws(Of Marshal.AccessDeniedException)(Sub() bobs.RemoveUserAccess(Users.CurrentUser, bob))
        own.AddUserAccess(Users.CurrentUser, bob)
        ' Once shared, the record's notes can be read as bob.
        Assert.Equal("for bob", own.Comments(bob))
        ' The current user cannot remove their own access even to a record they own.
        Assert.Throws(Of InvalidOperationException)(Sub() own.RemoveUserAccess(Users.CurrentUser, Users.CurrentUser))
        own.RemoveUserAccess(Users.CurrentUser, bob)
        Assert.False(own(bob))
        ' Revoking access through the record alone keeps bob in the vault, unlike the properties
        ' dialog above, which offers to remove him.
        Assert.Same(bob, vault.Users("bob"))
    End Sub

#End Region

#Region "My account"

    <Fact>
    Public Sub UpdateMyAccountRenamesTheUserAndChangesThePassword()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Dim bank = AddPassword(vault.Items, "Bank", "bob")
        Refresh(main)

        Dim offered As String = Nothing
        ' Changing the account first asks for the current password, then shows the new-user form
        ' filled with the present name, then asks for the new password again.
        Answering(Sub() Click(main, "itmChangePasswordCode"),
                  TypePassword(Secret),
                  Sub(f)
                      offered = DirectCast(Field(f, "NewUserControl"), NewUserControl).Username
                      NewUser("alicia", "Battery-Staple-7")(f)
                  End Sub,
                  TypePassword("Battery-Staple-7"))

        ' The form offered the current name, "alice", before it was replaced.
        Assert.Equal("alice", offered)
        Assert.Equal("alicia", Users.CurrentUser.Name)
        Assert.True(vault.Modified)

        Dim listed As String() = Nothing
        Answering(Sub() Click(main, "itmManageUsers"),
                  Sub(f)
                      listed = ListedUsers(f)
                      f.DialogResult = DialogResult.Cancel
                  End Sub)
        ' The user was renamed, not added: only "alicia" is listed.
        Assert.Equal({"alicia"}, listed)

        ' Once locked, the old password no longer opens the vault; the new one does.
        Click(main, "itmWipeKeyIV")
        Dim seen = Answering(Sub() Assert.Equal("bob", bank.Username(Users.CurrentUser)),
                             TypePassword(Secret), Choose(DialogResult.OK), TypePassword("Battery-Staple-7"))
        ' Three entries: the old password's prompt, its refusal, and the prompt that accepts the
        ' new password.
        Assert.Equal(3, seen.Count)
    End Sub

#End Region

#Region "Lock"

    ''' <summary>
    ''' The lock status button's text is read as "Locked" or "Unlocked".
    ''' </summary>
    Private Shared Function LockStatus(ByVal main As frmMain) As String
        Return DirectCast(Field(main, "btnApplicationLockStatus"), ToolStripItem).Text
    End Function

    <Fact>
    Public Sub LockingHidesTheRecordUntilTheRightPasswordUnlocks()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        AddPassword(vault.Items, "Bank", "bob")
        Refresh(main)
        SelectNode(main, "Bank")
        ' Before locking, the selected record's detail pane is the password detail.
        Assert.IsType(Of pnlPasswordDetail)(Detail(main))

        ' Locking wipes the keys, and the detail panel switches to the locked pane while the
        ' record stays selected.
        Click(main, "itmWipeKeyIV")

        Assert.True(Marshal.Security.IsApplicationLocked)
        Assert.IsType(Of pnlApplicationLocked)(Detail(main))
        Assert.Equal("Locked", LockStatus(main))

        ' A wrong password is refused and asked for again.
        Dim seen = Answering(Sub() DirectCast(Field(main, "btnApplicationLockStatus"), ToolStripSplitButton).PerformButtonClick(),
                             TypePassword("Wrong-Horse-1"), Choose(DialogResult.OK), TypePassword(Secret))
        Assert.StartsWith("frmPassword", seen(0))
        Assert.Contains("not correct", seen(1))
        Assert.False(Marshal.Security.IsApplicationLocked)
        Assert.IsType(Of pnlPasswordDetail)(Detail(main))
        Assert.Equal("Unlocked", LockStatus(main))

        ' The lock pane's own button unlocks too; cancelling leaves the vault locked.
        Click(main, "itmWipeKeyIV")
        ' Cancelling the password prompt opened from the locked pane leaves the application
        ' locked.
        Answering(Sub() Click(Detail(main), "btnRefreshRecord"), Choose(DialogResult.Cancel))
        Assert.True(Marshal.Security.IsApplicationLocked)
        Answering(Sub() Click(Detail(main), "btnRefreshRecord"), TypePassword(Secret))
        Assert.IsType(Of pnlPasswordDetail)(Detail(main))
    End Sub

    <Fact>
    Public Sub SessionLockAndTheWipeIntervalLockTheVaultAsTheUserChose()
        Dim main = MainWindow()
        ' The listener window is disposed at the end of the Using block; a vault must be open for
        ' locking to have anything to wipe.
        Using listener As New frmMessageListener
            NewVault(main)
            ' The message is built for the listener's own handle and passed to its WndProc
            ' directly, with the change code in WParam and a zero LParam, so nothing goes through
            ' the message queue.
            Dim session = Sub(change As Integer) Invoke(listener, "WndProc", Message.Create(listener.Handle, &H2B1, New IntPtr(change), IntPtr.Zero))
            ' Checking keys while locked prompts for the password, which the current user's secret
            ' answers.
            Dim unlock = Sub() Answering(Sub() Marshal.Security.CheckKeys(Users.CurrentUser), TypePassword(Secret))

            Users.CurrentUser.WipeKeyIVOnLockWorkstation = False
            ' With the option off, code 7 leaves the application unlocked.
            session(7)
            Assert.False(Marshal.Security.IsApplicationLocked)

            Users.CurrentUser.WipeKeyIVOnLockWorkstation = True
            ' With the option on, code 8 does not lock and code 7 does.
            session(8)
            Assert.False(Marshal.Security.IsApplicationLocked)
            session(7)
            Assert.True(Marshal.Security.IsApplicationLocked)
            Assert.Equal("Locked", LockStatus(main))
            unlock()
            ' After an unlock, code 4 locks again too.
            session(4)
            Assert.True(Marshal.Security.IsApplicationLocked)

            ' The wipe timer starts again at each unlock, with the user's interval.
            Users.CurrentUser.WipeKeyIVTimerInterval = 200
            unlock()
            Assert.False(Marshal.Security.IsApplicationLocked)
            Dim waited = Stopwatch.StartNew()
            ' Pumping messages lets the window's timer fire on this thread; the loop gives up
            ' after 5 s so a timer that never fires cannot hang the run.
            Do Until LockStatus(main) = "Locked" OrElse waited.ElapsedMilliseconds > 5000
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.True(Marshal.Security.IsApplicationLocked)
            Assert.Equal("Locked", LockStatus(main))
        End Using
    End Sub

#End Region

#Region "Password generator"

    <Fact>
    Public Sub GeneratorFillsThePasswordPropertiesAndKeepsItsOptionsWithThePassword()
        Dim main = MainWindow()
        Dim vault = NewVault(main)
        Dim bank = AddPassword(vault.Items, "Bank")
        Refresh(main)
        SelectNode(main, "Bank")

        ' Filled in by the generator's answer and compared with the password stored in the record
        ' afterwards.
        Dim generated As String = Nothing
        Answering(Sub() Click(main, "itmPasswordProperties"),
                  Sub(f)
                      Click(f, "btnGeneratePassword")
                      Click(f, "btnOK")
                  End Sub,
                  Sub(g)
                      Dim generator = DirectCast(g, frmPasswordGenerator)
                      ' Asks for 16 characters with no special characters and at least 5 digits,
                      ' then generates anew so the output follows these settings.
                      generator.numPasswordLength.Value = 16
                      generator.chkIncludeSpecialCharacters.Checked = False
                      generator.numMinimumNumbers.Value = 5
                      Click(g, "btnGeneratePassword")
                      generated = generator.txtGeneratedPassword.Text
                      Click(g, "btnOK")
                  End Sub)

        Assert.Equal(16, generated.Length)
        Assert.True(generated.Count(Function(c) Char.IsDigit(c)) >= 5)
        ' Letters and digits only, since special characters were turned off.
        Assert.True(generated.All(Function(c) Char.IsLetterOrDigit(c)))
        Assert.Equal(generated, bank.Password(Users.CurrentUser))
        ' The generator's settings are saved with the password; the special-character minimum
        ' reads -1 because that kind was off.
        Assert.Equal(16, bank.GeneratorPasswordLength)
        Assert.Equal(5, bank.GeneratorMinimumNumbers)
        Assert.Equal(-1, bank.GeneratorMinimumSpecialCharacters)
    End Sub

    <Fact>
    Public Sub GeneratorKeepsTheMinimumsWithinTheLengthAndFollowsTheKindsTicked()
        ' The generator is only created, never shown; its properties, controls and limits are
        ' checked directly.
        Using generator As New frmPasswordGenerator(frmPasswordGenerator.Modes.Normal)
            generator.PasswordLength = 10
            generator.MinimumUppercaseLetters = 3
            generator.MinimumNumbers = 4

            ' Each minimum may grow only into the room the others leave, and the length may not
            ' fall below their sum.
            Assert.Equal(6, generator.numMinimumUppercaseLetters.Maximum)
            Assert.Equal(7, generator.numMinimumNumbers.Maximum)
            Assert.Equal(3, generator.numMinimumSpecialCharacters.Maximum)
            generator.PasswordLength = 2
            Assert.Equal(7, generator.PasswordLength)

            ' A kind turned off frees its share.
            generator.chkIncludeNumbers.Checked = False
            ' A kind that is turned off reports its minimum as -1, and the smallest length falls
            ' to 3, the uppercase minimum alone.
            Assert.Equal(-1, generator.MinimumNumbers)
            Assert.Equal(3, generator.numPasswordLength.Minimum)

            ' Typing custom characters turns them on; clearing them turns them off.
            generator.txtCustomCharacters.Text = "#"
            generator.numMinimumCustomCharacters.Value = 2
            ' The generated text is refreshed on this change without a button click and holds at
            ' least two "#".
            Assert.True(generator.txtGeneratedPassword.Text.Count(Function(c) c = "#"c) >= 2)
            generator.txtCustomCharacters.Text = ""
            Assert.Equal(-1, generator.MinimumCustomCharacters)
        End Using
    End Sub

#End Region

End Class
