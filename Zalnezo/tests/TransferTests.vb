Imports System.Windows.Forms
Imports Zalnezo
Imports Zalnezo.File.FileOperations.SyncFiles
Imports Zalnezo.List.ListItem

''' <summary>
''' Moving records in and out of the vault: the import and export wizard, older vault files and
''' their upgrade, synchronizing with another vault file, and the command line.
''' </summary>
Public Class TransferTests
    Inherits VaultTest

#Region "Helpers"

    ''' <summary>
    ''' Opens the import and export wizard from the File menu and picks a mode; steps goes on in
    ''' the wizard (Browse opens the next window), answers take the windows that follow.
    ''' </summary>
    Private Shared Sub RunWizard(ByVal main As frmMain, ByVal mode As Integer, ByVal steps As Action(Of Form), ByVal ParamArray answers As Action(Of Form)())
        ' Answering runs the click and gives the windows that open to the handlers in the order
        ' listed. The wizard's own handler comes first, so answers must be listed in the order the
        ' wizard opens their windows. For example, the wizard test further down lists the source
        ' file chooser, then the vault path chooser, then the new-user window, then the password
        ' window.
        Answering(Sub() Click(main, "itmImportExport"),
                  New Action(Of Form)() {Sub(w)
                                             ' mode indexes the items of lvMode; the tests pass 0,
                                             ' 1 and 5. The item is selected before btnNext is
                                             ' clicked, so the wizard moves on in that mode.
                                             DirectCast(Field(w, "lvMode"), ListView).Items(mode).Selected = True
                                             Click(w, "btnNext")
                                             steps(w)
                                         End Sub}.Concat(answers).ToArray())
    End Sub

    ''' <summary>An unsaved vault in memory whose one user is unlocked and current.</summary>
    Private Shared Function MemoryVault(ByVal path As String) As File.VaultFile
        ' An existing current user is kept, so every memory vault made in one test shares that
        ' user and its keys. Records exported from one vault can then be read back into another. A
        ' new user is made only when none is current.
        If Users.CurrentUser Is Nothing Then Users.CurrentUser = New Users.User("alice", Secret)
        Dim vault As New File.VaultFile(path)
        ' The vault gets the current user but stays in memory; nothing is written unless a test
        ' calls Save.
        vault.Users.Add(Users.CurrentUser)
        Return vault
    End Function

    ''' <summary>
    ''' One sorted line a record: group path, description and fields, for passwords with the time
    ''' modified to the second when withDates is set.
    ''' </summary>
    Private Shared Function Dump(ByVal group As Group, Optional ByVal withDates As Boolean = False, Optional ByVal prefix As String = "") As String()
        ' Every field is read through the current user, so one must be set before Dump is called.
        Dim user = Users.CurrentUser
        Dim lines As New List(Of String)
        ' Groups recurse with their description added to the prefix, so nesting gives paths like
        ' "Outer/Inner/". A password in group Work with username bob and password pw1 gives
        ' "Work/Bank: bob||pw1||". Empty email, url and comments leave bars side by side.
        For Each item As List.ListItem In group.Items
            If TypeOf item Is Group Then
                lines.AddRange(Dump(DirectCast(item, Group), withDates, prefix & DirectCast(item, Group).Description & "/"))
            ElseIf TypeOf item Is Password Then
                Dim p = DirectCast(item, Password)
                ' Fields are joined in the order username, email, password, url, comments. With
                ' withDates, " @" and the local modification time are appended in yyyyMMddHHmmss,
                ' so times compare to the second.
                lines.Add(prefix & p.DescriptionCached(user) & ": " & String.Join("|", p.Username(user), p.Email(user), p.Password(user), p.Url(user), p.Comments(user)) &
                          If(withDates, " @" & Date.FromFileTime(p.DateLastModified).ToString("yyyyMMddHHmmss"), ""))
            Else
                ' Any item that is neither a group nor a password is cast to Identity; another
                ' item type would throw here. Identity fields are read through a key and IV cache
                ' built for that record and user.
                Dim i = DirectCast(item, Identity), cache As New Marshal.Security.RecordKeyIVCache(i, user)
                ' The birthdate is held as a tick count in a string. It goes through CLng into a
                ' Date printed as yyyy-MM-dd, followed by the mailing language code and then the
                ' billing language code.
                lines.Add(prefix & "identity " & i.DescriptionCached(user) & ": " & String.Join("|", i.NameFirst(cache), New Date(CLng(i.Birthdate(cache))).ToString("yyyy-MM-dd"),
                                                                                    i.AddressMailingLanguage.ISOLanguageCode, i.AddressBillingLanguage.ISOLanguageCode))
            End If
        Next
        ' An ordinal sort makes the result independent of item order and culture; capitals sort
        ' before lowercase. Lines from a nested group are sorted again here among their parent's
        ' lines.
        Return lines.OrderBy(Function(l) l, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>
    ''' Returns the combined path, so a file can be written and passed on in one expression.
    ''' </summary>
    Private Shared Function WriteText(ByVal folder As String, ByVal name As String, ByVal content As String) As String
        IO.File.WriteAllText(IO.Path.Combine(folder, name), content)
        Return IO.Path.Combine(folder, name)
    End Function

    ''' <summary>
    ''' A progress callback that ignores the fraction, for tests that call Import or Export
    ''' directly.
    ''' </summary>
    Private Shared Sub NoProgress(ByVal progress As Double)
    End Sub

#End Region

#Region "Import and export"

    <Fact>
    Public Sub ImportCsvThroughTheWizardAddsItsRowsToTheOpenVault()
        Dim folder As String = NewFolder()
        ' A header line, one row with quoted values and one without. With the header naming
        ' Description, Username and Password, the middle value of each row lands in Username.
        Dim csv As String = WriteText(folder, "in.csv", "Description,Username,Password" & vbLf & """Bank"",""bob"",""pw1""" & vbLf & "Mail,m@x,pw2" & vbLf)
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(folder, "a.pvf"))
        ' Browse opens the file chooser, which ChooseFile answers. Checking the header box makes
        ' the first line name the columns instead of being imported. The last two Next clicks
        ' finish the wizard.
        RunWizard(main, 0, Sub(w)
                               Click(w, "btnBrowseFilePath")
                               Click(w, "btnNext")
                               DirectCast(Field(w, "chkFirstLineFieldHeader"), CheckBox).Checked = True
                               Click(w, "btnNext")
                               Click(w, "btnNext")
                           End Sub, ChooseFile(csv))
        ' The header row added no record; both rows sit at the top level with email, url and
        ' comments empty.
        Assert.Equal({"Bank: bob||pw1||", "Mail: m@x||pw2||"}, Dump(vault.Items))
        ' The wizard ends with OK, so the main window lists what was imported.
        Assert.Equal({"Bank", "Mail"}, DirectCast(Field(main, "TreeView"), TreeView).Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
    End Sub

    <Fact>
    Public Sub ExportThroughTheWizardThenImportWithNoVaultOpenCreatesANewVault()
        Dim folder As String = NewFolder()
        ' The export target and the path of the vault the later import must create.
        Dim xml As String = IO.Path.Combine(folder, "out.xml"), created As String = IO.Path.Combine(folder, "b.pvf")
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(folder, "a.pvf"))
        ' The password sits in a group, so the round trip must carry the group path.
        AddPassword(AddGroup(vault.Items, "Work"), "Bank", "bob", "pw1")
        ' Mode 5 exports the open vault and needs only the one destination file.
        RunWizard(main, 5, Sub(w)
                               Click(w, "btnBrowseFilePath")
                               Click(w, "btnNext")
                           End Sub, ChooseFile(xml))
        ' The export wrote the vault's own XML, with the description as an element.
        Assert.Contains("<description>Bank</description>", IO.File.ReadAllText(xml))

        ' With every file closed and no current user, the import must create a vault. The wizard
        ' then asks for the new vault's path and a new user.
        File.FileOperations.CloseAll()
        Users.CurrentUser = Nothing
        ' The answers match the wizard's steps in order: the source XML, the new vault path, the
        ' new user's details and that user's password.
        RunWizard(main, 1, Sub(w)
                               Click(w, "btnBrowseFilePath")
                               Click(w, "btnNext")
                               Click(w, "btnBrowseVaultFilePath")
                               Click(w, "btnNext")
                               Click(w, "btnNewUser")
                               Click(w, "btnNext")
                           End Sub, ChooseFile(xml), ChooseFile(created), NewUser("bob", Secret), TypePassword(Secret))
        ' The created vault is left open and current, and the user made in the wizard is current.
        Assert.Equal(created, File.CurrentFile.Path)
        Assert.Equal("bob", Users.CurrentUser.Name)
        ' The group from the exported vault comes back around its password.
        Assert.Equal({"Work/Bank: bob||pw1||"}, Dump(File.CurrentFile.Items))
    End Sub

    <Fact>
    Public Sub EachFormatGivesBackWhatWasExported()
        Dim folder As String = NewFolder()
        ' The source vault stays in memory; exporters read its items directly.
        Dim source = MemoryVault(IO.Path.Combine(folder, "a.pvf"))
        Dim user = Users.CurrentUser
        ' The description holds quotes and a comma, and the password holds a comma, a semicolon
        ' and a quote. Each format must escape them to get them back unchanged.
        Dim bank = AddPassword(AddGroup(source.Items, "Work"), "Bank ""main"", old", "bob", "p,w;1""", "http://bank.example")
        Dim cache As New Marshal.Security.RecordKeyIVCache(bank, user)
        ' A comment with a line break checks that delimited text keeps it inside one field.
        bank.Comments(cache) = "line one" & vbLf & "line two"
        ' Set modification times let the dated dump check that the XML formats keep them to the
        ' second.
        bank.DateLastModified = New Date(2020, 1, 2, 3, 4, 5).ToFileTime()
        AddPassword(source.Items, "Mail", "m@x", "pw2").DateLastModified = New Date(2021, 6, 7, 8, 9, 10).ToFileTime()
        ' An identity is included that only the vault's own XML is expected to keep.
        Dim person As New Identity(user, source)
        cache = New Marshal.Security.RecordKeyIVCache(person, user)
        person(cache) = "Me"
        person.NameFirst(cache) = "Ann"
        ' The birthdate is stored as a tick count in a string, the form Dump reads back with CLng.
        person.Birthdate(cache) = New Date(1980, 5, 17).Ticks.ToString()
        person.AddressMailingLanguage = Globalization.Languages.Item("en")
        person.AddressBillingLanguage = Globalization.Languages.Item("fr")
        source.Items.Items.Add(person)
        ' Only the password lines, with their times, are used as the basis for the formats that
        ' drop identities.
        Dim passwords = Dump(source.Items, True).Where(Function(l) Not l.StartsWith("identity")).ToArray()

        ' Delimited text keeps no groups, no dates and no identities; KeePassX XML puts everything
        ' in a group named for the vault; the vault's own XML keeps it all.
        Dim fields = [Enum].GetValues(GetType(File.CharacterDelimitedFile.PasswordFields)).Cast(Of File.CharacterDelimitedFile.PasswordFields)().
            Where(Function(f) f <> File.CharacterDelimitedFile.PasswordFields.ExtraData).ToArray()
        ' Each format writes to and reads from its own file, so one case cannot read another's
        ' output.
        Dim csv As String = IO.Path.Combine(folder, "a.csv"), keePass As String = IO.Path.Combine(folder, "k.xml"), own As String = IO.Path.Combine(folder, "v.xml")
        ' Each case holds an exporter, an importer for the same path and the expected dump. For
        ' delimited text the " @" time and the "Work/" prefix are cut, then the lines are
        ' re-sorted, because the prefix changed the order. For KeePassX every line gains "a.pvf/",
        ' the group named for the source file. The vault's XML must match the full dated dump.
        Dim cases = {
            Tuple.Create(Of File.ExportOperations.IExportableTextFile, File.ImportOperations.IImportableTextFile, String())(
                New File.ExportOperations.CharacterDelimitedFile(csv, ";"c, fields, True), New File.ImportOperations.CharacterDelimitedFile(csv, ";"c, fields, True),
                passwords.Select(Function(l) l.Substring(0, l.LastIndexOf(" @")).Replace("Work/", "")).OrderBy(Function(l) l, StringComparer.Ordinal).ToArray()),
            Tuple.Create(Of File.ExportOperations.IExportableTextFile, File.ImportOperations.IImportableTextFile, String())(
                New File.ExportOperations.KeePassXXmlFile(keePass), New File.ImportOperations.KeePassXXmlFile(keePass), passwords.Select(Function(l) "a.pvf/" & l).ToArray()),
            Tuple.Create(Of File.ExportOperations.IExportableTextFile, File.ImportOperations.IImportableTextFile, String())(
                New File.ExportOperations.PasswordVaultXmlFile(own), New File.ImportOperations.PasswordVaultXmlFile(own), Dump(source.Items, True))}
        ' Each format exports the same unchanged source, so a failure points at that format alone.
        For Each c In cases
            Assert.Equal(File.ExportOperations.ExportFileResult.Success, c.Item1.Export(source, user, AddressOf NoProgress))
            ' A fresh target for each case, so imports never pile up; the shared current user can
            ' decrypt what the source held.
            Dim target = MemoryVault(IO.Path.Combine(folder, "b.pvf"))
            Assert.Equal(File.ImportOperations.ImportFileResult.Success, c.Item2.Import(target, user, AddressOf NoProgress))
            ' Times are compared for every case except the first, the delimited text, which keeps
            ' none.
            Assert.Equal(c.Item3, Dump(target.Items, c.Item1 IsNot cases(0).Item1))
        Next
    End Sub

    <Fact>
    Public Sub ImportReadsEachLayoutAndRefusesAMalformedFile()
        Dim folder As String = NewFolder()
        ' A target vault for the delimited-text import that follows.
        Dim target = MemoryVault(IO.Path.Combine(folder, "a.pvf"))
        ' Columns follow the fields chosen, extra columns are dropped, quotes keep a delimiter.
        Dim reversed = {File.CharacterDelimitedFile.PasswordFields.Password, File.CharacterDelimitedFile.PasswordFields.Description}
        ' The first column is the password and the second the description, per reversed, and the
        ' third is dropped. The second line has one quoted column holding a tab, so it gives the
        ' password "p", tab, "2" with no description.
        Dim text As String = WriteText(folder, "in.txt", "pw1" & vbTab & "Bank" & vbTab & "extra" & vbLf & """p" & vbTab & "2""" & vbLf)
        ' False means the first line is data, not a header.
        Call New File.ImportOperations.CharacterDelimitedFile(text, ControlChars.Tab, reversed, False).Import(target, Users.CurrentUser, AddressOf NoProgress)
        ' The record with no description sorts first, as ":" comes before letters in ordinal
        ' order.
        Assert.Equal({": ||p" & vbTab & "2||", "Bank: ||pw1||"}, Dump(target.Items))

        ' A group title met twice is numbered; groups nest.
        target = MemoryVault(IO.Path.Combine(folder, "b.pvf"))
        ' Two top-level groups share the title Work, and the second holds a group Sub with one
        ' entry.
        Dim keePass As String = WriteText(folder, "k.xml", "<!DOCTYPE KEEPASS_DATABASE>" & vbLf & "<database>" & vbLf &
            "<group><title>Work</title>" & vbLf & "<entry><title>A</title><password>1</password><expire>Never</expire></entry></group>" & vbLf &
            "<group><title>Work</title>" & vbLf & "<group><title>Sub</title>" & vbLf & "<entry><title>B</title><username>u</username></entry></group></group></database>")
        Call New File.ImportOperations.KeePassXXmlFile(keePass).Import(target, Users.CurrentUser, AddressOf NoProgress)
        ' The second Work becomes "Work (2)" and keeps its nested group.
        Assert.Equal({"Work (2)/Sub/B: u||||", "Work/A: ||1||"}, Dump(target.Items))

        ' Every url and custom field of a password; an identity's addresses by their type.
        target = MemoryVault(IO.Path.Combine(folder, "c.pvf"))
        ' The password has two urls and one custom field. The identity lists its billing address
        ' before its mailing one.
        Dim own As String = WriteText(folder, "v.xml", "<file><group><description>G</description>" & vbLf &
            "<record type=""password""><description>P</description><urls><url>http://one</url><url>http://two</url></urls>" &
            "<customfields><customfield><name>PIN</name><value>1234</value></customfield></customfields></record></group>" &
            "<record type=""identity""><description>Me</description><name><first>Ann</first></name><birthdate>1980-05-17</birthdate>" &
            "<addresses><address type=""billing""><language>fr</language></address><address type=""mailing""><language>de</language></address></addresses></record></file>")
        Call New File.ImportOperations.PasswordVaultXmlFile(own).Import(target, Users.CurrentUser, AddressOf NoProgress)
        ' Dump shows only the first url. "de|fr" puts mailing before billing, so addresses were
        ' matched by type, not by position.
        Assert.Equal({"G/P: |||http://one|", "identity Me: Ann|1980-05-17|de|fr"}, Dump(target.Items))
        ' The group is the first top-level item and the password its first item.
        Dim p = DirectCast(DirectCast(target.Items.Items(0), Group).Items(0), Password)
        Assert.Equal({"http://one", "http://two"}, p.Urls.GetAllUrls(Users.CurrentUser))
        ' Single fails unless exactly one custom field was imported.
        Assert.Equal("PIN=1234", p.CustomFields.GetAllCustomFields(Users.CurrentUser).Select(Function(f) f.Descriptor & "=" & f.Value).Single())

        ' With no whitespace between them, the element after a title or description is read too; an
        ' unreadable expiry date leaves expiry off; an identity's fifth custom field is passed over.
        target = MemoryVault(IO.Path.Combine(folder, "e.pvf"))
        ' The title element runs straight into expire, and "soon" is not a date.
        Call New File.ImportOperations.KeePassXXmlFile(WriteText(folder, "e.xml", "<database><group><title>Work</title><entry><title>A</title><expire>soon</expire></entry></group></database>")).Import(target, Users.CurrentUser, AddressOf NoProgress)
        Assert.Equal({"Work/A: ||||"}, Dump(target.Items))
        ' The unreadable expiry date leaves expiration disabled instead of failing the import.
        Assert.False(DirectCast(DirectCast(target.Items.Items(0), Group).Items(0), Password).PasswordExpirationEnabled)
        target = MemoryVault(IO.Path.Combine(folder, "f.pvf"))
        ' Five custom fields named N1 to N5 with values V1 to V5.
        Dim customFields As String = String.Concat(Enumerable.Range(1, 5).Select(Function(i) "<customfield><name>N" & i & "</name><value>V" & i & "</value></customfield>"))
        own = WriteText(folder, "f.xml", "<file><group><description>G</description><record type=""password""><description>P</description><expiry>soon</expiry></record></group>" &
            "<record type=""identity""><description>Me</description><customfields>" & customFields & "</customfields></record></file>")
        ' The import runs on a task with a 20-second wait, so a hang fails this test instead of
        ' stopping the run.
        Assert.True(Threading.Tasks.Task.Run(Sub() Call New File.ImportOperations.PasswordVaultXmlFile(own).Import(target, Users.CurrentUser, AddressOf NoProgress)).Wait(20000))
        ' Only the group is dumped, with the "G/" prefix passed by hand because the group itself
        ' is the root given to Dump.
        Assert.Equal({"G/P: ||||"}, Dump(DirectCast(target.Items.Items(0), Group), False, "G/"))
        ' The identity is still imported, as the second top-level item.
        Assert.Equal("Me", DirectCast(target.Items.Items(1), Identity).DescriptionCached(Users.CurrentUser))
        Assert.False(DirectCast(DirectCast(target.Items.Items(0), Group).Items(0), Password).PasswordExpirationEnabled)

        ' A malformed file adds nothing at all.
        For Each broken As File.ImportOperations.IImportableTextFile In {
                New File.ImportOperations.CharacterDelimitedFile(WriteText(folder, "b.csv", "Bank,""bob" & vbLf & "Mail,""m""x" & vbLf), ","c, reversed, False),
                New File.ImportOperations.KeePassXXmlFile(WriteText(folder, "b.k.xml", "<database><group><title>Work</title><entry>")),
                New File.ImportOperations.PasswordVaultXmlFile(WriteText(folder, "b.v.xml", "<file><record type=""password""><description>P</record></file>"))}
            ' A fresh target for each broken file, so emptiness is checked per format.
            target = MemoryVault(IO.Path.Combine(folder, "d.pvf"))
            ' Any exception type passes, as long as the import does not return quietly.
            Assert.ThrowsAny(Of Exception)(Function() broken.Import(target, Users.CurrentUser, AddressOf NoProgress))
            ' A failed import leaves no partial records behind, even for rows read before the
            ' fault.
            Assert.Empty(Dump(target.Items))
        Next
    End Sub

    <Fact>
    Public Sub TheTrialImportsNoMoreThanItsLimit()
        ' The trial setting is shared state; the import reads it to cap the count.
        Version.Release = Version.ReleaseType.Trial
        Dim folder As String = NewFolder()
        Dim target = MemoryVault(IO.Path.Combine(folder, "a.pvf"))
        ' The target is placed in File.Files before the import.
        File.Files.Add(target)
        ' The password already there counts toward the limit, so the file's MaxTrialPasswords rows
        ' are one more than the vault can take.
        AddPassword(target.Items, "Already", "a", "a")
        Dim csv As String = WriteText(folder, "in.csv", String.Join(vbLf, Enumerable.Range(1, Version.MaxTrialPasswords).Select(Function(i) "Site" & i & ",u,p")))
        Dim fields = {File.CharacterDelimitedFile.PasswordFields.Description, File.CharacterDelimitedFile.PasswordFields.Username, File.CharacterDelimitedFile.PasswordFields.Password}
        ' The result reports that the limit cut the import short, instead of plain success.
        Assert.Equal(File.ImportOperations.ImportFileResult.SuccessTrialLimited, New File.ImportOperations.CharacterDelimitedFile(csv, ","c, fields, False).Import(target, Users.CurrentUser, AddressOf NoProgress))
        ' Existing and imported passwords together end exactly at the limit.
        Assert.Equal(Version.MaxTrialPasswords, target.CountRecordsAllUsers(List.ListItemType.Password))
    End Sub

#End Region

#Region "Older vault files"

    ''' <summary>A version 2.1 file with one key (mode 1), in the line layout Version2VaultFile reads.</summary>
    Private Shared Function Version2File(ByVal path As String, ByVal key As String, ByVal data As String) As String
        ' The key comes from KeyHash of the passphrase through Bin and Invert, and is used for
        ' every block below.
        Dim k As String = PasswordVault2.DES.Invert(PasswordVault2.DES.Bin(PasswordVault2.File.KeyHash(key)))
        ' The header lines are followed by one encrypted block of a fixed eight characters, made
        ' with the same key as the data.
        Dim lines As New List(Of String) From {"Vault", "Version 2.1.0.0", "1", "0", "0", "", PasswordVault2.DES.Encrypt(PasswordVault2.DES.Bin("12345678"), k)}
        ' Pads with spaces to a multiple of eight. For example, 12 characters become ((12 + 7) \
        ' 8) * 8 = 16, and 16 stay 16.
        data = data.PadRight(((data.Length + 7) \ 8) * 8)
        ' Each eight-character block is encrypted into its own line.
        For i As Integer = 0 To data.Length - 1 Step 8
            lines.Add(PasswordVault2.DES.Encrypt(PasswordVault2.DES.Bin(data.Substring(i, 8)), k))
        Next
        ' "[End]" follows the last data line.
        lines.Add("[End]")
        IO.File.WriteAllLines(path, lines)
        Return path
    End Function

    ''' <summary>One version 2 record: description, username, password and the seven fields after them.</summary>
    Private Shared Function Version2Record(ByVal description As String, ByVal username As String, ByVal password As String) As String
        ' Ten fields joined by Chr(166), with one more Chr(166) after the last, so every record
        ' ends on its delimiter.
        Return String.Join(Chr(166), {description, username, password, "1", "0", "", "1", "1", "1", "1"}) & Chr(166)
    End Function

    ''' <summary>
    ''' A version 3.0.1 file without security code holding the group Internet with the password
    ''' Bank, in the layout Version3VaultFile reads: the key comes from the password and a salt and
    ''' is checked against the encrypted verification array.
    ''' </summary>
    Private Shared Function Version3File(ByVal path As String, ByVal password As String) As String
        ' The default IV is used for the salt, the verification array and every secured value.
        Dim iv As Byte() = PasswordVault3.Marshal.DefaultIV
        ' The UTF-16 bytes of the password are hashed with SHA-256 one hundred times in a row.
        Dim passwordHash As Byte() = Text.Encoding.Unicode.GetBytes(password)
        Using sha As New Security.Cryptography.SHA256Managed
            For i As Integer = 1 To 100
                passwordHash = sha.ComputeHash(passwordHash)
            Next
        End Using
        ' The salt is derived from the password hash, so it changes with the password.
        Dim salt As Byte() = PasswordVault3.Marshal.SecureStringInner(New Byte(31) {}, passwordHash, iv)
        Dim key As Byte() = Nothing
        PasswordVault3.Marshal.CheckKeys(password, "", salt, New Byte(31) {}, key, Nothing) ' derives the key, then fails on the dummy check
        ' The verification array is encrypted with the derived key, so only that key turns it back
        ' into VerificationArray.
        Dim verification As Byte() = PasswordVault3.Marshal.SecureStringInner(PasswordVault3.Marshal.VerificationArray, key, iv)

        ' The body is built in memory first, because it is written encrypted as one piece at the
        ' end of the file.
        Dim body As New IO.MemoryStream
        Using bw As New IO.BinaryWriter(body, Text.Encoding.Unicode)
            ' The values and their order must match what Version3VaultFile reads in turn; one
            ' changed or missing write shifts every later read.
            bw.Write(CShort(1044)) : bw.Write(False) : bw.Write(False) : bw.Write("") : bw.Write(False) : bw.Write(0) : bw.Write(1800000)
            bw.Write(False) : bw.Write(False) : bw.Write(False) : bw.Write(False) : bw.Write("")
            ' The group name and, on the next line, the record description are plain strings.
            bw.Write(1) : bw.Write(0) : bw.Write("Internet") : bw.Write(1)
            bw.Write(0) : bw.Write("Bank")
            ' The url is written as a plain string. Every other value is secured with the key and
            ' written with its length first.
            For Each value As String In {"bob", "", "pw1", "", "http://example.org", "note"}
                If value.StartsWith("http") Then bw.Write(value) : Continue For
                Dim secured As Byte() = PasswordVault3.Marshal.SecureString(value, key, iv)
                bw.Write(secured.Length) : bw.Write(secured)
            Next
            For Each n As Integer In {0, 0, 0, 0, 0} : bw.Write(n) : Next
            bw.Write(False) : bw.Write(0) : bw.Write(12) : bw.Write(0) : bw.Write("")
        End Using
        ' The Unicode BinaryWriter writes each string with a length prefix, as the reader expects.
        Using bw As New IO.BinaryWriter(IO.File.Create(path), Text.Encoding.Unicode)
            bw.Write(CShort(3000))
            For Each n As Integer In {3, 0, 1, 0, 0} : bw.Write(n) : Next
            bw.Write("") : bw.Write("") : bw.Write(CInt(PasswordVault3.Marshal.IVTypes.DefaultIV)) : bw.Write(0)
            bw.Write(salt.Length) : bw.Write(salt) : bw.Write(verification.Length) : bw.Write(verification)
            ' The encrypted body is written last, with no length prefix.
            bw.Write(PasswordVault3.Marshal.SecureStringInner(body.ToArray(), New Byte(31) {}, New Byte(15) {}))
        End Using
        Return path
    End Function

    ''' <summary>
    ''' A version 4.0.5 file of one user holding the group Work with one password, in the layout
    ''' Version4VaultFile reads; its records have the version 5 layout.
    ''' </summary>
    Private Shared Function Version4File(ByVal path As String, ByVal user As Users.User, ByVal record As Password) As String
        ' The header and user block must follow Version4VaultFile's read order exactly.
        Using bw As New IO.BinaryWriter(IO.File.Create(path), Text.Encoding.Unicode)
            bw.Write(CShort(4000))
            For Each n As Integer In {4, 0, 5, 0, Version.ReleaseType.RTM} : bw.Write(n) : Next
            bw.Write(False) : bw.Write("") : bw.Write(0) : bw.Write(1)
            ' The user's Guid, name and IV type, and below them the RSA key parts, come from the
            ' live user. That user's password then unlocks the file.
            bw.Write(user.Guid.ToByteArray()) : bw.Write(user.Name) : bw.Write(0L) : bw.Write(0L) : bw.Write(CInt(user.IVType))
            With user.PrivateRSAParameters
                ' Each private RSA part is written as its length followed by its bytes.
                For Each part In {.D, .DP, .DQ, .InverseQ, .P, .Q} : bw.Write(part.Data.Length) : bw.Write(part.Data) : Next
            End With
            For Each part In {user.PublicRSAParameters.Exponent, user.PublicRSAParameters.Modulus} : bw.Write(part.Length) : bw.Write(part) : Next
            bw.Write(0L) : bw.Write(0) : bw.Write(0) : bw.Write(False) : bw.Write(0)
            For i As Integer = 1 To 6 : bw.Write(False) : Next
            bw.Write(1) : bw.Write(False) : bw.Write(1800000)
            For i As Integer = 1 To 4 : bw.Write(-1) : bw.Write(0) : bw.Write(False) : Next
            ' A root group, then the group Work holding one record.
            bw.Write(0) : bw.Write("root") : bw.Write(-8) : bw.Write(True)
            bw.Write(1) : bw.Write(0) : bw.Write("Work") : bw.Write(-8) : bw.Write(False) : bw.Write(1)
            ' The record is written by Marshal.Serialization's SerializePassword with the same
            ' user and writer, so its bytes are in the current record layout.
            Invoke(GetType(Marshal.Serialization), "SerializePassword", record, user, bw)
        End Using
        Return path
    End Function

    <Fact>
    Public Sub OpeningAVersion3FileUpgradesItThroughTheWizard()
        Dim folder As String = NewFolder()
        ' The version 3 file is protected by its own password, separate from the user created
        ' during the upgrade.
        Dim old As String = Version3File(IO.Path.Combine(folder, "old.pv3"), "v3-secret")
        Dim upgraded As String = IO.Path.Combine(folder, "new.pvf")
        Dim main = MainWindow()
        ' The handlers take, in order: the open dialog, the upgrade wizard, the message after the
        ' wrong password, the new-user window and its password window.
        Dim seen = Answering(Sub() Click(main, "itmOpenVaultFile"),
                             ChooseFile(old),
                              Sub(w)
                                  Click(w, "btnNext")
                                  ' A wrong password first, so the wizard must reject it and stay
                                  ' on the same page.
                                  DirectCast(Field(w, "txtPassword"), TextBox).Text = "wrong"
                                  Click(w, "btnNext")
                                  DirectCast(Field(w, "txtPassword"), TextBox).Text = "v3-secret"
                                  Click(w, "btnNext")
                                  DirectCast(Field(w, "txtFileName"), TextBox).Text = upgraded
                                  Click(w, "btnNext")
                                  Click(w, "btnNewUser")
                                  Click(w, "btnNext")
                              End Sub,
                              Sub(m) m.Close(), NewUser("carol", Secret), TypePassword(Secret))
        ' seen(2) is the message shown for the wrong password, after the open dialog and the
        ' wizard.
        Assert.StartsWith("Zalnezo: The password", seen(2))
        Assert.Equal(upgraded, File.CurrentFile.Path)
        Assert.Equal("carol", Users.CurrentUser.Name)
        ' The url and comment, stored plainly and secured respectively, both come back, and the
        ' group is kept.
        Assert.Equal({"Internet/Bank: bob||pw1|http://example.org|note"}, Dump(File.CurrentFile.Items))
    End Sub

    <Fact>
    Public Sub OpeningAVersion4FileUpgradesItAndAsksForTheFileUsersPassword()
        Dim folder As String = NewFolder()
        ' A scratch vault supplies a user and a record built with that user's keys.
        Dim owner = MemoryVault(IO.Path.Combine(folder, "scratch.pvf"))
        Dim old As String = Version4File(IO.Path.Combine(folder, "old.pv4"), Users.CurrentUser, AddPassword(owner.Items, "Bank", "bob", "pw1"))
        ' With no current user, the upgrade has to ask for the password of the user stored in the
        ' file.
        Users.CurrentUser = Nothing
        Dim upgraded As String = IO.Path.Combine(folder, "new.pvf")
        Dim main = MainWindow()
        Dim seen = Answering(Sub() Click(main, "itmOpenVaultFile"), ChooseFile(old),
                             Sub(w)
                                 Click(w, "btnNext")
                                 DirectCast(Field(w, "txtFileName"), TextBox).Text = upgraded
                                 Click(w, "btnNext")
                             End Sub,
                             TypePassword("wrong-password"),
                             Sub(m) m.Close(),
                             TypePassword(Secret))
        ' seen(4) is the second password prompt: after the open dialog, the wizard, the first
        ' prompt and the message about the wrong password.
        Assert.StartsWith("frmPassword", seen(4))
        Assert.Equal(upgraded, File.CurrentFile.Path)
        ' The current user is the one written into the old file, not a new one.
        Assert.Equal("alice", Users.CurrentUser.Name)
        Assert.Equal({"Work/Bank: bob||pw1||"}, Dump(File.CurrentFile.Items))
    End Sub

    <Fact>
    Public Sub OlderFilesOpenOnlyWithTheirKeys()
        Dim folder As String = NewFolder()
        ' Two records of 24 characters each plus the end mark Chr(167) make 49 characters, padded
        ' to 56.
        Dim v2 As New File.ImportOperations.Version2VaultFile(Version2File(IO.Path.Combine(folder, "a.pv2"), "k3y-one!", Version2Record("Bank", "bob", "pw1") & Version2Record("Mail", "m@x", "pw2") & Chr(167)))
        ' A different passphrase fails the check without throwing.
        Assert.False(v2.CheckKeys(New File.ImportOperations.Version2VaultFile.Version2Credentials("k3y-two!")))
        Assert.True(v2.CheckKeys(New File.ImportOperations.Version2VaultFile.Version2Credentials("k3y-one!")))
        Dim target = MemoryVault(IO.Path.Combine(folder, "b.pvf"))
        ' The import runs after a successful CheckKeys, as every import here does.
        v2.ImportVaultFile(target, Users.CurrentUser, AddressOf NoProgress)
        Assert.Equal({"Bank: bob||pw1||", "Mail: m@x||pw2||"}, Dump(target.Items))

        ' Data that ends on the last field's delimiter, with no end mark and no padding, ends the last record.
        Dim exact As New File.ImportOperations.Version2VaultFile(Version2File(IO.Path.Combine(folder, "e.pv2"), "k3y-one!", Version2Record("Bank-01234", "bob", "pw1")))
        Assert.True(exact.CheckKeys(New File.ImportOperations.Version2VaultFile.Version2Credentials("k3y-one!")))
        target = MemoryVault(IO.Path.Combine(folder, "e.pvf"))
        ' "Bank-01234" makes the record 22 field characters plus 10 delimiters, 32 in all. That is
        ' a whole number of blocks, so nothing is padded.
        exact.ImportVaultFile(target, Users.CurrentUser, AddressOf NoProgress)
        Assert.Equal({"Bank-01234: bob||pw1||"}, Dump(target.Items))

        ' A record cut short is reported as an incomplete file.
        Dim cut As New File.ImportOperations.Version2VaultFile(Version2File(IO.Path.Combine(folder, "c.pv2"), "k3y-one!", Version2Record("Bank", "bob", "pw1").Substring(0, 12)))
        Assert.True(cut.CheckKeys(New File.ImportOperations.Version2VaultFile.Version2Credentials("k3y-one!")))
        ' Twelve characters end right after the password. Padded to 16, the block ends mid-record,
        ' and the import throws instead of adding a record.
        Assert.Throws(Of File.ImportOperations.Version2VaultFile.IncompleteVersion2VaultFileException)(Sub() cut.ImportVaultFile(MemoryVault(IO.Path.Combine(folder, "d.pvf")), Users.CurrentUser, AddressOf NoProgress))

        Dim v3 As New File.ImportOperations.Version3VaultFile(Version3File(IO.Path.Combine(folder, "a.pv3"), "v3-secret"))
        Assert.False(v3.CheckKeys(New File.ImportOperations.Version3VaultFile.Version3Credentials("v3-wrong")))
        ' Version 2 credentials given to a version 3 file throw ArgumentException; the credential
        ' type must match the file's version.
        Assert.Throws(Of ArgumentException)(Function() v3.CheckKeys(New File.ImportOperations.Version2VaultFile.Version2Credentials("v3-secret")))
    End Sub

#End Region

#Region "Synchronizing"

    <Fact>
    Public Sub SyncWithAnotherFileMergesBothAndCopiesAConflictAcross()
        Dim folder As String = NewFolder()
        Dim other As String = IO.Path.Combine(folder, "b.pvf")
        Dim main = MainWindow()
        Dim vault = NewVault(main, IO.Path.Combine(folder, "a.pvf"))
        Dim bank = AddPassword(vault.Items, "Bank", "bob", "pw1")
        AddPassword(vault.Items, "Mail", "m@x", "pw2")
        ' Saving before the copy makes the other file an exact copy of this vault at that moment.
        vault.Save(False)
        IO.File.Copy(vault.Path, other)
        bank.Username(New Marshal.Security.RecordKeyIVCache(bank, Users.CurrentUser)) = "bob2"
        ' One minute ahead makes this copy of Bank newer than the one in the other file.
        bank.DateLastModified = Date.Now.AddMinutes(1).ToFileTime()
        ' Shop exists only in this vault, so the sync has no record to match it with.
        AddPassword(vault.Items, "Shop", "sam", "pw3")

        ' The conflicts window shows Shop as the only record of this vault with no match.
        ' Duplicating it copies it into the other file.
        Dim seen = Answering(Sub() Click(main, "itmSyncVaultFileExternalFile"), ChooseFile(other),
                             Sub(f)
                                 Dim conflicts = DirectCast(Field(f, "lvConflictsA"), ListView)
                                 Assert.Equal("Shop", conflicts.Items.Cast(Of ListViewItem)().Single().Text)
                                 conflicts.Items(0).Selected = True
                                 Click(f, "btnDuplicateRecord")
                             End Sub)
        ' The conflicts window is the last one the sync opens.
        Assert.StartsWith("frmSyncConflicts", seen.Last())

        File.FileOperations.CloseAll()
        ' Reopening the other file from disk shows what the sync saved there.
        Answering(Sub() File.FileOperations.Open(other, False), TypePassword(Secret))
        ' The other file now holds the newer Bank, the unchanged Mail and the copied Shop.
        Assert.Equal({"Bank: bob2||pw1||", "Mail: m@x||pw2||", "Shop: sam||pw3||"}, Dump(File.CurrentFile.Items))
    End Sub

    <Fact>
    Public Sub SyncRulesNewerRecordWinsAndConflictKinds()
        Dim folder As String = NewFolder()
        Dim primary = MemoryVault(IO.Path.Combine(folder, "a.pvf")), secondary = MemoryVault(IO.Path.Combine(folder, "b.pvf"))
        ' A day apart, so which record is newer never depends on timing.
        Dim older As Long = Date.Now.AddDays(-1).ToFileTime(), newer As Long = Date.Now.ToFileTime()
        AddPassword(primary.Items, "Bank", "bob-new", "pw1").DateLastModified = newer
        AddPassword(secondary.Items, "Bank", "bob-old", "pw1").DateLastModified = older
        AddPassword(primary.Items, "Mail", "m-old", "pw2").DateLastModified = older
        AddPassword(secondary.Items, "Mail", "m-new", "pw2").DateLastModified = newer
        AddPassword(primary.Items, "Shop", "sam", "pw3")
        ' Dup appears twice here and once in the secondary, and Twin twice only in the secondary.
        AddPassword(primary.Items, "Dup", "d1", "x")
        AddPassword(primary.Items, "Dup", "d2", "x")
        AddPassword(secondary.Items, "Dup", "d3", "x")
        AddPassword(secondary.Items, "Twin", "t1", "x")
        AddPassword(secondary.Items, "Twin", "t2", "x")
        ' A record inside a group that only the primary has.
        AddPassword(AddGroup(primary.Items, "Work"), "Note", "n", "x")

        Dim kinds As New List(Of String)
        Dim ignored As Boolean
        ' The merge runs with the conflicts window answered; ignored is filled ByRef.
        Answering(Sub() Assert.Equal(SyncFilesResult.Success, SyncMergeFiles(primary, secondary, Users.CurrentUser, ignored)),
                  Sub(f)
                      For Each list As String In {"lvConflictsA", "lvConflictsB"}
                          For Each item As ListViewItem In DirectCast(Field(f, list), ListView).Items
                              ' The last letter of the list name, A or B, marks which vault the
                              ' conflict belongs to.
                              kinds.Add(list.Last() & " " & item.Text & " " & DirectCast(item.Tag, SyncConflict).ConflictType.ToString())
                          Next
                      Next
                      ' Closing without resolving leaves the conflicts unresolved.
                      Click(f, "btnClose")
                  End Sub)

        ' Each Dup in the primary is a Duplicate, while each Twin, duplicated in the secondary and
        ' absent from the primary, is both kinds. Shop and the grouped Note are Unmatched.
        Assert.Equal({"A Dup Duplicate", "A Dup Duplicate", "A Note Unmatched", "A Shop Unmatched", "B Twin DuplicateAndUnmatched", "B Twin DuplicateAndUnmatched"}, kinds.OrderBy(Function(k) k).ToArray())
        ' ignored is true after the window was closed without resolving.
        Assert.True(ignored)
        ' The newer record wins in both directions: Bank goes to the secondary and Mail to the
        ' primary.
        Assert.Contains("Bank: bob-new||pw1||", Dump(secondary.Items))
        Assert.Contains("Mail: m-new||pw2||", Dump(primary.Items))
        ' The group Work is created in the secondary even though its record stays a conflict.
        Assert.Contains(secondary.Items.Items.OfType(Of Group)(), Function(g) g.Description = "Work")
    End Sub

#End Region

#Region "Command line"

    <Fact>
    Public Sub SwitchesThatEndBeforeTheMainWindow()
        ' Registering with this key leaves no product key file.
        modMain.Main({"/register", "ABCDE-FGHIJ-KLMNO-PQRST"})
        Assert.False(IO.File.Exists(Version.ProductKey.ProductKeyFilePath))

        ' An options file is written first, so its removal can be seen.
        Options.UserOptions.ExportUserOptions()
        Assert.True(IO.File.Exists(Options.GlobalOptionFilePath.UserOptionsFile))
        modMain.Main({"/delsettings"})
        Assert.False(IO.File.Exists(Options.GlobalOptionFilePath.UserOptionsFile))

        ' A vault path is opened before any window: declining its password ends the start.
        Dim folder As String = NewFolder()
        ' The vault is saved and closed, so the command line must open it from disk.
        Dim vault = MemoryVault(IO.Path.Combine(folder, "a.pvf"))
        vault.Save(False)
        vault.Close()
        Users.CurrentUser = Nothing
        Dim installer As String = WriteText(folder, "setup.exe", "not run")
        ' InstallerPathFile is non-public and static, so reflection reads it with no instance.
        Dim record As String = CStr(GetType(Version.Update).GetProperty("InstallerPathFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(record))
        ' Records the installer's path in that file for /deleteupdate to find.
        Version.Update.ExportInstallerPath(installer)
        Try
            ' Both windows are cancelled; cancelling the password ends the start before the main
            ' window.
            Dim seen = Answering(Sub() modMain.Main({"/deleteupdate", "/nosettings", vault.Path}), Choose(DialogResult.Cancel), Choose(DialogResult.Cancel))
            ' Only the window titles before the first colon are compared.
            Assert.Equal({"frmProductKey", "frmPassword"}, seen.Select(Function(s) s.Split(":"c)(0)).ToArray())
        Finally
            ' UseOptions is set back even when an assertion fails, because it is shared static
            ' state.
            Options.UseOptions = True
        End Try
        ' /deleteupdate removed both the installer and the file recording its path.
        Assert.False(IO.File.Exists(installer))
        Assert.False(IO.File.Exists(record))
        ' The cancelled password left no vault open.
        Assert.Empty(File.Files.ToArray())
        ' With /nosettings, no options file was written on the way out.
        Assert.False(IO.File.Exists(Options.GlobalOptionFilePath.UserOptionsFile))
    End Sub

#End Region

End Class
