Imports System.Windows.Forms
Imports Zalnezo
Imports Zalnezo.List

''' <summary>
''' The vault's data model as File.FileOperations writes and reads it: users, groups, passwords and
''' identities saved to a vault file and opened again.
''' </summary>
Public Class DataModelTests
    Inherits VaultTest

    ''' <summary>
    ''' A saved vault of alice's with a group "Bank" holding a password and an identity, and a
    ''' second user, bob, who has access to neither. Everything is closed again afterwards.
    ''' </summary>
    Private Shared Function SavedVault() As String
        ' Returns only the saved file's path with nothing left open, so each test reads the vault
        ' back from disk.
        Dim path As String = IO.Path.Combine(NewFolder(), "model.pvf")
        Dim alice As New Users.User("alice", Secret)
        Assert.True(File.FileOperations.NewVaultFile(path, alice, False))
        Dim vault = File.CurrentFile
        vault.Users.Add(New Users.User("bob", "Battery-Staple-7"))
        ' Backups on save are turned off, so saving writes only the vault file.
        File.BackupOperations.BackupParamsList.GetBackupParams(vault).BackupOnSave = False

        Dim group As New ListItem.Group(vault) With {.Description = "Bank", .Expanded = True}
        vault.Items.Items.Add(group)
        Dim password As New ListItem.Password(Users.CurrentUser, vault)
        Dim identity As New ListItem.Identity(Users.CurrentUser, vault)
        group.Items.Add(password)
        group.Items.Add(identity)
        ' Field values are read and written through a key-and-IV cache for one record and user;
        ' each cache is disposed before the next record gets its own.
        Dim cache As New Marshal.Security.RecordKeyIVCache(password, Users.CurrentUser)
        password(cache) = "Online banking"
        password.Username(cache) = "alice01"
        password.Password(cache) = "s3cret!"
        password.Comments(cache) = "PIN in the safe"
        ' The URL and custom field go into collections, and the opening test reads them back as
        ' the record's first URL and first custom field.
        password.Urls.Add("https://bank.example/login", cache, password)
        password.CustomFields.Add("Account", "12-345", cache, password)
        cache.Dispose()
        cache = New Marshal.Security.RecordKeyIVCache(identity, Users.CurrentUser)
        identity(cache) = "Home"
        identity.NameFirst(cache) = "Alice"
        identity.NameLast(cache) = "Liddell"
        cache.Dispose()

        Assert.True(vault.Save())
        ' Everything is closed and the current user cleared, so each test's Open has to log on
        ' again.
        File.FileOperations.CloseAll()
        Users.CurrentUser = Nothing
        Return path
    End Function

    <Fact>
    Public Sub SavedVaultOpensWithTheSameTreeAndFields()
        Dim path = SavedVault()

        Dim result As File.FileOperations.OpenResult
        ' LogOn answers the logon dialog that Open shows, with alice's name and password.
        Answering(Sub() result = File.FileOperations.Open(path, False), LogOn("alice", Secret))

        Assert.Equal(File.FileOperations.OpenResult.Success, result)
        Assert.Equal("alice", Users.CurrentUser.Name)
        Dim vault = File.CurrentFile
        Assert.Equal({"alice", "bob"}, vault.Users.Cast(Of Users.User)().Select(Function(u) u.Name))
        ' Single requires the group to be the only top-level item; the password and identity sit
        ' inside it in the order they were added.
        Dim group = DirectCast(vault.Items.Items.Cast(Of ListItem)().Single(), ListItem.Group)
        Assert.Equal("Bank", group.Description)
        Assert.True(group.Expanded)
        Dim password = DirectCast(group.Items(0), ListItem.Password)
        Dim identity = DirectCast(group.Items(1), ListItem.Identity)
        Dim cache As New Marshal.Security.RecordKeyIVCache(password, Users.CurrentUser)
        Assert.Equal({"Online banking", "alice01", "s3cret!", "PIN in the safe", "https://bank.example/login", "Account", "12-345"},
                     {password(cache), password.Username(cache), password.Password(cache), password.Comments(cache), password.Url(cache), password.Custom1Descriptor(cache), password.Custom1(cache)})
        cache.Dispose()
        cache = New Marshal.Security.RecordKeyIVCache(identity, Users.CurrentUser)
        Assert.Equal({"Home", "Alice", "Liddell"}, {identity(cache), identity.NameFirst(cache), identity.NameLast(cache)})
        cache.Dispose()
    End Sub

    <Fact>
    Public Sub SecondUserWithoutAccessDoesNotSeeTheRecords()
        Dim path = SavedVault()

        Answering(Sub() File.FileOperations.Open(path, False), LogOn("bob", "Battery-Staple-7"))

        Assert.Equal("bob", Users.CurrentUser.Name)
        Dim group = DirectCast(File.CurrentFile.Items.Items(0), ListItem.Group)
        ' The record's default property, given a user, reports that user's access, which is False
        ' for bob on both records.
        Assert.All(group.Items.Cast(Of ListItem.Record)(), Sub(r) Assert.False(r(Users.CurrentUser)))
        ' CountUserRecordAccess counts the records the user may open, none for bob.
        Assert.Equal(0, File.CurrentFile.CountUserRecordAccess(Users.CurrentUser))
        ' Building a key cache without access throws AccessDeniedException, so bob cannot decrypt
        ' any field.
        Assert.Throws(Of Marshal.AccessDeniedException)(Function() New Marshal.Security.RecordKeyIVCache(DirectCast(group.Items(0), ListItem.Record), Users.CurrentUser))
    End Sub

    <Fact>
    Public Sub WrongPasswordDoesNotOpenTheFile()
        Dim path = SavedVault()

        Dim result As File.FileOperations.OpenResult
        ' The password dialog is answered with the wrong password, the error box that follows with
        ' OK, and the next dialog is cancelled.
        Dim seen = Answering(Sub() result = File.FileOperations.Open(path, False),
                             LogOn("alice", "correct-horse-9"), Choose(DialogResult.OK), Choose(DialogResult.Cancel))

        Assert.StartsWith("frmPassword", seen(0))
        Assert.Contains("not correct", seen(1))
        ' Cancelling leaves no file open and no user logged on.
        Assert.Equal(File.FileOperations.OpenResult.Cancelled, result)
        Assert.Equal(0, File.Files.Count)
        Assert.Null(Users.CurrentUser)
    End Sub

End Class
