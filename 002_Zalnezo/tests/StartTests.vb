Imports System.Windows.Forms
Imports Zalnezo

''' <summary>
''' The start as modMain.Main runs it: the product-key check, then the main window.
''' </summary>
Public Class StartTests
    Inherits VaultTest

    <Fact>
    Public Sub DecliningTheProductKeyRunsTheTrialAndShowsTheStartPage()
        Version.Release = Version.ReleaseType.RTM
        Version.TrialMode = False

        Dim seen = Answering(Sub() Assert.True(Version.ProductKey.StartupValidateProductKey()), Choose(DialogResult.Cancel))

        Assert.Equal("frmProductKey", seen.Single().Split(":"c)(0))
        Assert.Equal(Version.ReleaseType.Trial, Version.Release)
        Dim detail = DirectCast(Field(MainWindow(), "pnlDetail"), Panel)
        Assert.IsType(Of pnlStartPage)(detail.Controls.Cast(Of Control)().Single())
    End Sub

    <Fact>
    Public Sub NewVaultFileCreatesTheFileWithItsFirstUser()
        Dim path As String = IO.Path.Combine(NewFolder(), "new.pvf")
        NewVault(MainWindow(), path)

        Assert.Equal("alice", Users.CurrentUser.Name)
        Assert.Equal(path, File.Files.Item(0).Path)
    End Sub

End Class
