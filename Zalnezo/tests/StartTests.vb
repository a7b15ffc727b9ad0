Imports System.Windows.Forms
Imports Zalnezo

''' <summary>
''' The start as modMain.Main runs it: the product-key check, the main window, and the end.
''' </summary>
Public Class StartTests
    Inherits VaultTest

    <Fact>
    Public Sub DecliningTheProductKeyRunsTheTrialToTheStartPageAndFileExitEndsIt()
        ' Starting from a full release with trial mode off means the Trial release asserted later
        ' can only come from the start itself.
        Version.Release = Version.ReleaseType.RTM
        Version.TrialMode = False
        Dim appFile = Options.GlobalOptionFilePath.ApplicationOptionsFile, userFile = Options.GlobalOptionFilePath.UserOptionsFile
        ' The file's bytes are kept for the Finally block to restore; Nothing means there was
        ' none, so it is deleted again.
        Dim appBefore As Byte() = If(IO.File.Exists(appFile), IO.File.ReadAllBytes(appFile), Nothing)
        ' Both option files are removed so the last assertion shows the start wrote them anew.
        Options.GlobalOptionFilePath.DeleteApplicationOptionsFile()
        Options.GlobalOptionFilePath.DeleteUserOptionsFile()
        ' Once the main window is idle, File > Exit is clicked; the click arrives while the
        ' window's idle handler pumps messages, as a user's click does.
        Dim detail As Control = Nothing, clickExit As EventHandler = Nothing, timedOut As Boolean
        ' Runs on each idle of the message loop and does nothing until a main window is open; it
        ' then unhooks itself, so Exit is clicked once.
        clickExit = Sub()
                        Dim main = Application.OpenForms.OfType(Of frmMain)().SingleOrDefault()
                        If main Is Nothing Then Return
                        RemoveHandler Application.Idle, clickExit
                        ' The detail panel's only control is captured before Exit closes the
                        ' window.
                        detail = DirectCast(Field(main, "pnlDetail"), Panel).Controls.Cast(Of Control)().Single()
                        ' Posted, not called, so the click is handled from the queue after this
                        ' idle handler returns.
                        main.BeginInvoke(New MethodInvoker(Sub() Click(main, "itmExit")))
                    End Sub
        AddHandler Application.Idle, clickExit
        Try
            ' If Exit never ends the loop, this ends it after 20 seconds, so Main returns and the
            ' test fails instead of hanging.
            Using guard As New Timer With {.Interval = 20000}
                AddHandler guard.Tick, Sub()
                                           timedOut = True
                                           guard.Stop()
                                           Application.ExitThread()
                                       End Sub
                guard.Start()
                ' Cancel answers the one expected modal window; the text before the colon of its
                ' description is the form's type name.
                Dim seen = Answering(Sub() modMain.Main(New String() {}), Choose(DialogResult.Cancel))
                Assert.Equal("frmProductKey", seen.Single().Split(":"c)(0))
            End Using
            Assert.IsType(Of pnlStartPage)(detail)
            Assert.Equal(Version.ReleaseType.Trial, Version.Release)
            Assert.False(timedOut, "the message loop went on after File > Exit")
            Assert.True(IO.File.Exists(appFile) AndAlso IO.File.Exists(userFile))
        Finally
            ' Unhooked again in case Main returned before a main window appeared.
            RemoveHandler Application.Idle, clickExit
            If appBefore Is Nothing Then Options.GlobalOptionFilePath.DeleteApplicationOptionsFile() Else IO.File.WriteAllBytes(appFile, appBefore)
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickingTheTrayIconRestoresTheMainWindow()
        Dim tray As New UI.SystemTrayIcon
        tray.Show()
        ' One left press is reused for every down and up.
        Dim icon = Field(tray, "Icon"), press As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        ' Two clicks as Mono's NotifyIcon reports them: the second press raises DoubleClick.
        Invoke(icon, "OnMouseDown", press)
        Invoke(icon, "OnMouseUp", press)
        Invoke(icon, "OnMouseDown", press)
        Invoke(icon, "OnDoubleClick", EventArgs.Empty)
        Invoke(icon, "OnMouseUp", press)
        Assert.True(Application.OpenForms.OfType(Of frmMain)().Single().Visible)
        Assert.Equal(1, UI.LoadedContexts)
    End Sub

    <Fact>
    Public Sub NewVaultFileCreatesTheFileWithItsFirstUser()
        Dim path As String = IO.Path.Combine(NewFolder(), "new.pvf")
        ' NewVault answers the save dialog with this path, then creates alice and confirms her
        ' password.
        NewVault(MainWindow(), path)

        Assert.Equal("alice", Users.CurrentUser.Name)
        Assert.Equal(path, File.Files.Item(0).Path)
    End Sub

End Class
