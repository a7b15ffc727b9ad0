Imports System.Reflection
Imports System.Windows.Forms

' WinForms runs on the test thread, and the vault keeps shared (static) state: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("Zalnezo.Tests.ByName", "Zalnezo.Tests")>
<Assembly: TestCaseOrderer("Zalnezo.Tests.ByName", "Zalnezo.Tests")>

''' <summary>
''' What the tests share: a home of their own for the vault's option and data files, and a way to
''' answer the modal windows that a job opens, as a user at the screen would.
''' </summary>
Public Module TestSupport

    ''' <summary>The folder this run uses as home, application data and Mono registry.</summary>
    Public ReadOnly Home As String = CreateHome()

    Private Function CreateHome() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "Zalnezo.Tests-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Environment.SetEnvironmentVariable("HOME", path)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(path, ".config"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", IO.Path.Combine(path, ".local", "share"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(path, "registry"))
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() TryDelete(path)
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() TryDelete(path)
        Return path
    End Function

    Private Sub TryDelete(ByVal path As String)
        Try
            IO.Directory.Delete(path, True)
        Catch ex As IO.IOException
        End Try
    End Sub

    ''' <summary>
    ''' A main window shown as modMain shows it. The test's end closes it (VaultTest.Dispose), so it
    ''' leaves the vault's shared events; a window only disposed would stay on them.
    ''' </summary>
    Public Function MainWindow() As Zalnezo.frmMain
        Dim main As New Zalnezo.frmMain
        main.Show()
        Return main
    End Function

    ''' <summary>A new empty folder under the test home.</summary>
    Public Function NewFolder() As String
        Dim path As String = IO.Path.Combine(Home, Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>
    ''' Runs a step that opens modal windows. Each window that opens (a Form the step shows,
    ''' including Mono's message boxes, whose type is MessageBoxForm) is handed to the answers in
    ''' order, once it is visible; an answer fills it and closes it (sets DialogResult, clicks a
    ''' button, or calls Close). Returns the windows' texts in the order they were answered
    ''' (for a message box "caption: text"). A window beyond the answers given is closed and
    ''' the step is stopped with an exception, so no run hangs on a dialog.
    ''' </summary>
    Public Function Answering(ByVal stepToRun As Action, ByVal ParamArray answers As Action(Of Form)()) As List(Of String)
        Dim seen As New List(Of String)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim unexpected As String = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If known.Contains(open) OrElse Not open.Visible OrElse Not open.Modal AndAlso open.GetType().Name <> "MessageBoxForm" Then Continue For
                        known.Add(open)
                        seen.Add(Describe(open))
                        If seen.Count <= answers.Length Then
                            ' Answered after this tick returns: a window the answer opens in turn
                            ' needs the timer to tick again.
                            Dim answer As Action(Of Form) = answers(seen.Count - 1), window As Form = open
                            open.BeginInvoke(New MethodInvoker(Sub() answer(window)))
                        Else
                            ' The step can't go on past a window nobody answers: stop it here.
                            unexpected = Describe(open)
                            timer.Stop()
                            open.Close()
                            Throw New InvalidOperationException("unexpected window: " & unexpected)
                        End If
                    Next
                End Sub
            timer.Start()
            stepToRun()
        End Using
        Return seen
    End Function

    ''' <summary>The password of the tests' users.</summary>
    Public Const Secret As String = "Correct-Horse-9"

    ''' <summary>A new vault file of alice's, made through File, New Vault File; not saved yet.</summary>
    Public Function NewVault(ByVal main As Zalnezo.frmMain, Optional ByVal path As String = Nothing) As Zalnezo.File.VaultFile
        Answering(Sub() Click(main, "itmNewVaultFile"), ChooseFile(If(path, IO.Path.Combine(NewFolder(), "vault.pvf"))), NewUser("alice", Secret), TypePassword(Secret))
        Return Zalnezo.File.CurrentFile
    End Function

    ''' <summary>A menu item or tool button of a form or control.</summary>
    Public Function Item(ByVal owner As Object, ByVal name As String) As ToolStripItem
        Return DirectCast(Field(owner, name), ToolStripItem)
    End Function

    ''' <summary>Clicks a menu item, tool button or button of a form or control.</summary>
    Public Sub Click(ByVal owner As Object, ByVal name As String)
        Dim target As Object = Field(owner, name)
        If TypeOf target Is ToolStripItem Then DirectCast(target, ToolStripItem).PerformClick() Else DirectCast(target, Button).PerformClick()
    End Sub

    ''' <summary>Answers frmNewUser with a name and password, as typed, and OK.</summary>
    Public Function NewUser(ByVal name As String, ByVal password As String) As Action(Of Form)
        Return Sub(f)
                   Dim user As Object = Field(f, "NewUserControl")
                   DirectCast(Field(user, "txtUsername"), TextBox).Text = name
                   DirectCast(Field(user, "txtPassword"), TextBox).Text = password
                   Click(f, "btnOK")
               End Sub
    End Function

    ''' <summary>Answers a password window (frmPassword) with a password, as typed, and OK.</summary>
    Public Function TypePassword(ByVal password As String) As Action(Of Form)
        Return Sub(f)
                   DirectCast(Field(f, "txtPassword"), TextBox).Text = password
                   Click(f, "btnOK")
               End Sub
    End Function

    ''' <summary>Answers frmPassword of an opened file: the user picked by name, and a password.</summary>
    Public Function LogOn(ByVal name As String, ByVal password As String) As Action(Of Form)
        Return Sub(f)
                   Dim users = DirectCast(Field(f, "comUser"), ComboBox)
                   users.SelectedItem = users.Items.Cast(Of Zalnezo.Users.User)().Single(Function(u) u.Name = name)
                   TypePassword(password)(f)
               End Sub
    End Function

    ''' <summary>A password record of the current user (or of the one given) added to a group.</summary>
    Public Function AddPassword(ByVal group As Zalnezo.List.ListItem.Group, ByVal description As String, Optional ByVal username As String = "", Optional ByVal password As String = "",
                                Optional ByVal url As String = "", Optional ByVal notes As String = "", Optional ByVal user As Zalnezo.Users.User = Nothing) As Zalnezo.List.ListItem.Password
        Dim p As New Zalnezo.List.ListItem.Password(If(user, Zalnezo.Users.CurrentUser), description, username, "", password, url, "", "", "", "", "", "", "", "", notes,
                                                    Zalnezo.AutoComplete.AutoCompleteMode.Smart, False, 0, 0, 0, 12, 0, 0, 0, 0, -1, "", group.File)
        group.Items.Add(p)
        Return p
    End Function

    Public Function AddGroup(ByVal parent As Zalnezo.List.ListItem.Group, ByVal description As String) As Zalnezo.List.ListItem.Group
        Dim g As New Zalnezo.List.ListItem.Group(parent.File) With {.Description = description}
        parent.Items.Add(g)
        Return g
    End Function

    ''' <summary>Pumps the window messages until the condition holds (a worker's Invoke needs them).</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > until Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Closes a window with the given result, as its OK or Cancel button does.</summary>
    Public Function Choose(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>
    ''' Answers Mono's Open or Save file dialog (a CommonDialog's form) with a full path, as a user
    ''' types it into the file name box and presses the Open/Save button.
    ''' </summary>
    Public Function ChooseFile(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   Dim dialog As Object = Field(f, "owner")
                   DirectCast(Field(dialog, "fileNameComboBox"), ComboBox).Text = path
                   DirectCast(Field(dialog, "openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    Public Function Describe(ByVal form As Form) As String
        If form.GetType().Name = "MessageBoxForm" Then Return form.Text & ": " & CStr(Field(form, "msgbox_text"))
        Return form.GetType().Name & ": " & form.Text
    End Function

    ''' <summary>A field of an object, public or not (designer controls are Friend WithEvents fields).</summary>
    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Dim t As Type = owner.GetType()
        Do While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(owner)
            Dim p As PropertyInfo = t.GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return p.GetValue(owner, Nothing)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(owner.GetType().Name, name)
    End Function

    ''' <summary>Calls a method of an object, public or not.</summary>
    Public Function Invoke(ByVal owner As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Dim t As Type = If(TypeOf owner Is Type, DirectCast(owner, Type), owner.GetType())
        Dim target As Object = If(TypeOf owner Is Type, Nothing, owner)
        Return t.InvokeMember(name, BindingFlags.InvokeMethod Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, target, args)
    End Function

End Module

''' <summary>
''' Base of every test class that runs the vault's code: the test home is set up before the vault
''' reads a path.
''' </summary>
Public MustInherit Class VaultTest
    Implements IDisposable

    Protected Sub New()
        Assert.True(IO.Directory.Exists(TestSupport.Home))
    End Sub

    ''' <summary>
    ''' A main window disposed without being closed (a Using block) stays subscribed to the vault's
    ''' shared events; its handlers are dropped, so the next test's events don't reach it.
    ''' </summary>
    Private Shared Sub DropHandlersOfDisposedWindows()
        For Each t As Type In GetType(Zalnezo.frmMain).Assembly.GetTypes().Where(Function(x) Not x.ContainsGenericParameters)
            For Each e As EventInfo In t.GetEvents(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                Dim f As FieldInfo = t.GetField(e.Name & "Event", BindingFlags.Static Or BindingFlags.NonPublic)
                Dim handlers = If(f Is Nothing, Nothing, TryCast(f.GetValue(Nothing), [Delegate]))
                If handlers Is Nothing Then Continue For
                Dim kept = handlers.GetInvocationList().Where(Function(h) Not (TypeOf h.Target Is Control AndAlso DirectCast(h.Target, Control).IsDisposed)).ToArray()
                If kept.Length < handlers.GetInvocationList().Length Then f.SetValue(Nothing, [Delegate].Combine(kept))
            Next
        Next
    End Sub

    ''' <summary>Leaves no window, open file or current user behind for the next test.</summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' A main window is closed, not only disposed, so it leaves the vault's events; with the
        ' files closed first it asks nothing. The last one ends the message loop: its quit
        ' message is taken here, or the next dialog would end at once.
        DropHandlersOfDisposedWindows()
        Zalnezo.File.FileOperations.CloseAll()
        For Each main As Zalnezo.frmMain In Application.OpenForms.OfType(Of Zalnezo.frmMain)().ToList()
            main.Close()
        Next
        Application.DoEvents()
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            open.Dispose()
        Next
        Zalnezo.File.FileOperations.CloseAll()
        Zalnezo.Users.CurrentUser = Nothing
        Zalnezo.Version.Release = Zalnezo.Version.ReleaseType.RTM
        Zalnezo.Version.TrialMode = False
    End Sub

End Class

''' <summary>
''' Runs the test classes, and the tests in each, in the order of their names, so that a run's order
''' is the same wherever the checkout lies.
''' </summary>
Public Class ByName
    Implements Xunit.ITestCollectionOrderer, Xunit.Sdk.ITestCaseOrderer

    Public Function OrderTestCollections(ByVal collections As IEnumerable(Of Xunit.Abstractions.ITestCollection)) As IEnumerable(Of Xunit.Abstractions.ITestCollection) Implements Xunit.ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) c.DisplayName, StringComparer.Ordinal)
    End Function

    Public Function OrderTestCases(Of T As Xunit.Abstractions.ITestCase)(ByVal testCases As IEnumerable(Of T)) As IEnumerable(Of T) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(c) c.TestMethod.Method.Name, StringComparer.Ordinal)
    End Function

End Class
