Imports System.Windows.Forms
Imports Zalnezo

''' <summary>
''' The stand-in server of stubs/server, started from this repository for the tests of one class
''' and stopped after them. It listens on the port of the service endpoints in app.config, and the
''' update feed's fixed address reaches it as the web proxy.
''' </summary>
Public Class StandInServer
    Implements IDisposable

    Public Const Port As Integer = 8731
    ''' <summary>
    ''' The server writes its logs into a fresh folder, and Received reads from there.
    ''' </summary>
    Public ReadOnly LogDir As String = NewFolder()
    ''' <summary>
    ''' Output lines arrive on another thread, so every access to this list takes its lock.
    ''' </summary>
    Private ReadOnly Output As New List(Of String)
    Private ReadOnly Server As Diagnostics.Process
    ''' <summary>
    ''' The proxy in force before the constructor replaces it; Dispose puts it back.
    ''' </summary>
    Private ReadOnly SavedProxy As System.Net.IWebProxy = System.Net.WebRequest.DefaultWebProxy

    Public Sub New()
        ' Done first, so the client reads the endpoints of app.config even if an earlier test
        ' loaded System.Web.
        UseAppConfig()
        ' tests/bin/Debug/Zalnezo.Tests.dll is four folders below the repository.
        Dim repository As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(StandInServer).Assembly.Location), "..", "..", "..", "..")
        ' The server runs under mono, from the Debug build under stubs/server.
        Dim exe As String = IO.Path.GetFullPath(IO.Path.Combine(repository, "stubs", "server", "bin", "Debug", "server.exe"))
        ' The executable and the log folder are quoted, so paths with spaces pass as one argument
        ' each. Output and error are redirected so the start can be watched and a failure
        ' reported.
        Server = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", String.Format("""{0}"" --port {1} --ignore-stdin --log-dir ""{2}""", exe, Port, LogDir)) With {
                                   .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        AddHandler Server.OutputDataReceived, Sub(sender, e)
                                                  SyncLock Output
                                                      ' A null line marks the end of the output and is not
                                                      ' kept.
                                                      If e.Data IsNot Nothing Then Output.Add(e.Data)
                                                  End SyncLock
                                              End Sub
        Server.BeginOutputReadLine()
        ' Polls every 50 ms, for up to 30 seconds, for the listening line. A server that exits
        ' first throws with its error output; one that never listens throws a timeout.
        Dim until As Date = Date.Now.AddSeconds(30)
        Do Until Lines().Any(Function(l) l.StartsWith("server: listening"))
            If Server.HasExited Then Throw New InvalidOperationException(Server.StandardError.ReadToEnd())
            If Date.Now > until Then Throw New TimeoutException("the stand-in server did not start")
            Threading.Thread.Sleep(50)
        Loop
        ' The proxy is set only once the server listens, so the program's web requests go to it.
        System.Net.WebRequest.DefaultWebProxy = New System.Net.WebProxy("http://127.0.0.1:" & Port & "/")
    End Sub

    ''' <summary>
    ''' Mono's System.Web, once used in this test domain (an import decodes HTML with HttpUtility),
    ''' puts in a configuration system that doesn't read the domain's configuration file, so the
    ''' service endpoints of app.config vanish; this puts the client's system back.
    ''' </summary>
    Public Shared Sub UseAppConfig()
        Dim manager As Type = Type.GetType("System.Configuration.ConfigurationManager, System.Configuration, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
        Dim client As Type = manager.Assembly.GetType("System.Configuration.ClientConfigurationSystem")
        ' The private configSystem field is checked, so the client system is put in only when
        ' another system has replaced it.
        If Not client.IsInstanceOfType(manager.GetField("configSystem", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)) Then
            ' True lets Activator use the type's non-public constructor.
            Invoke(manager, "ChangeConfigurationSystem", Activator.CreateInstance(client, True))
        End If
    End Sub

    ''' <summary>The server's request log, one line a request.</summary>
    Public Function Lines() As List(Of String)
        SyncLock Output
            ' Returns a copy, so callers can search it while new lines keep arriving.
            Return Output.ToList()
        End SyncLock
    End Function

    ''' <summary>The feedback and error reports the server received, one JSON line each.</summary>
    Public Function Received() As String()
        Dim path As String = IO.Path.Combine(LogDir, "received.log")
        ' When no report has arrived yet, the result is an empty array rather than an error.
        Return If(IO.File.Exists(path), IO.File.ReadAllLines(path), New String() {})
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The proxy is restored first. The server is killed only if it is still running, and it is
        ' waited for, so its process is gone before the fixture ends.
        System.Net.WebRequest.DefaultWebProxy = SavedProxy
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
        Server.Dispose()
    End Sub

End Class

''' <summary>
''' Check for Updates, the background update check, Send Feedback and the error report of an
''' unhandled exception, against the stand-in server.
''' </summary>
Public Class OnlineTests
    Inherits VaultTest
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' The fixture is made once for the class and shared by all of its tests.
    ''' </summary>
    Private ReadOnly Server As StandInServer

    Public Sub New(ByVal server As StandInServer)
        Me.Server = server
        ' An update found by another test would change what the windows offer, so it is cleared
        ' before each test.
        Version.Update.AvailableUpdate = Nothing
    End Sub

    ''' <summary>Waits in frmUpdate until the check is over; returns its supplemental text and closes it.</summary>
    Friend Shared Function UpdateResult(ByVal form As Form) As String
        ' Mode stays CheckUpdates while the check runs, and WaitFor polls until it changes.
        WaitFor(Function() Field(form, "Mode").ToString() <> "CheckUpdates")
        ' The result reads as the new mode, a colon, and the label's text, for example
        ' ErrorMessage followed by the reason.
        Dim text As String = Field(form, "Mode").ToString() & ": " & DirectCast(Field(form, "lblSupplementalText"), Label).Text
        DirectCast(Field(form, "btnCancel"), Button).PerformClick()
        Return text
    End Function

    <Fact>
    Public Sub CheckForUpdatesReachesTheFeedAndRefusesItsSignature()
        Dim result As String = Nothing
        Dim main = MainWindow()
        Answering(Sub() DirectCast(Field(main, "itmCheckUpdates"), ToolStripItem).PerformClick(),
                  Sub(f) result = UpdateResult(f))

        Assert.StartsWith("ErrorMessage: ", result)
        ' The message of a new InvalidDigitalSignatureException is the text expected in the label
        ' when the feed's signature is refused.
        Assert.Contains(New Version.Update.InvalidDigitalSignatureException().Message, result)
        ' The server's log shows the feed was fetched with status 200, so the refusal comes from
        ' the signature and not from the network.
        Assert.Contains(Server.Lines(), Function(l) l.EndsWith(" GET http://updates.example/update/v5/update.xml 200"))
        Assert.Null(Version.Update.AvailableUpdate)
    End Sub

    <Fact>
    Public Sub BackgroundCheckAsksTheFeedOnlyWhenChecksAreOnAndOffersNoRefusedUpdate()
        ' Counts the server's requests for the update feed, whatever their status.
        Dim feedRequests = Function() Server.Lines().Where(Function(l) l.Contains(" GET http://updates.example/update/v5/update.xml ")).Count()
        Dim before As Integer = feedRequests()

        Dim check As Boolean = Options.UserOptions.CheckForUpdates, download As Boolean = Options.UserOptions.DownloadUpdates
        Try
            Options.UserOptions.CheckForUpdates = False
            ' RunUpdate is called through reflection with Nothing as its one argument. The first
            ' call, made with checks off, must not reach the feed.
            Invoke(GetType(Version.Update.BackgroundUpdate), "RunUpdate", New Object() {Nothing})
            Options.UserOptions.CheckForUpdates = True
            Options.UserOptions.DownloadUpdates = True
            Invoke(GetType(Version.Update.BackgroundUpdate), "RunUpdate", New Object() {Nothing})
        Finally
            ' The user's options are put back even when a call throws.
            Options.UserOptions.CheckForUpdates = check
            Options.UserOptions.DownloadUpdates = download
        End Try

        WaitFor(Function() feedRequests() > before)
        ' There is exactly one new request, so only the call with checks on asked the feed.
        Assert.Equal(before + 1, feedRequests())
        ' The feed's update was refused, so nothing is offered and no download is left running.
        Assert.Null(Version.Update.AvailableUpdate)
        Assert.False(Version.Update.UpdateInProgress)
    End Sub

    <Fact>
    Public Sub AnInstallerThatFailsItsHashIsDeletedAndNotDownloadedAgain()
        Dim folder As String = NewFolder(), installer As String = IO.Path.Combine(folder, "downloaded", "setup.exe")
        IO.File.WriteAllText(IO.Path.Combine(folder, "setup.exe"), "installer")
        ' The installer's address is a file URI to the text just written, and 9 matches that
        ' text's length. The test expects the content not to match the hash given, so verification
        ' fails.
        Dim update As New Version.Update.UpdateInfo("5.2", "", New System.Version(5, 2), New Uri(IO.Path.Combine(folder, "setup.exe")).AbsoluteUri, 9, Convert.ToBase64String(New Byte(19) {}))
        Dim failures As Integer
        Dim failed As Version.Update.VerifyUpdateFailedEventHandler = Sub() failures += 1
        AddHandler Version.Update.VerifyUpdateFailed, failed
        Try
            ' DownloadUpdate runs on a pool thread and must finish within 20 seconds, so a hang
            ' fails the test instead of stopping the run.
            Assert.True(Threading.Tasks.Task.Run(Sub() Version.Update.DownloadUpdate(update, installer)).Wait(20000))
        Finally
            ' The handler is removed in Finally, so no later raise of the event counts into this
            ' test's variable.
            RemoveHandler Version.Update.VerifyUpdateFailed, failed
        End Try
        ' Exactly one failure is reported, and the downloaded file is deleted.
        Assert.Equal(1, failures)
        Assert.False(IO.File.Exists(installer))
    End Sub

    <Fact>
    Public Sub SendFeedbackDeliversTheTypedText()
        ' A new GUID makes the message unique, so the report found is this test's own.
        Dim message As String = "The vault is fine, " & Guid.NewGuid().ToString("N")
        Dim main = MainWindow()
        Dim seen = Answering(Sub() DirectCast(Field(main, "itmFeedback"), ToolStripItem).PerformClick(),
                             Sub(f)
                                 DirectCast(Field(f, "txtMessage"), TextBox).Text = message
                                 DirectCast(Field(f, "txtEmail"), TextBox).Text = "user@example.org"
                                 ' OK sends the feedback. The two windows seen are this form and a
                                 ' message answered OK.
                                 DirectCast(Field(f, "btnOK"), Button).PerformClick()
                                 f.Close()
                             End Sub,
                             Choose(DialogResult.OK))

        ' The newest line of received.log is the report just sent.
        Dim report As String = Server.Received().Last()
        Assert.Contains("""service"":""Feedback""", report)
        Assert.Contains("""message"":""" & message & """", report)
        Assert.Contains("""email"":""user@example.org""", report)
        Assert.Contains("""version"":""5.1.0.0""", report)
        Assert.Equal(2, seen.Count)
    End Sub

    <Fact>
    Public Sub AnUnhandledExceptionsErrorReportArrives()
        Dim main = MainWindow()
        ' The debug command throws after one question, answered Yes. Assert.Throws catches the
        ' exception so it can be shown and reported.
        Dim thrown = Assert.Throws(Of Exception)(Sub() Answering(Sub() DirectCast(Field(main, "itmThrowException"), ToolStripItem).PerformClick(),
                                                                 Choose(DialogResult.Yes)))
        ' What modMain's handler of a thread exception shows.
        Using form As New frmUnhandledException(thrown)
            ' Exactly one window appears, the report form, whose Close button sends the report
            ' with the email typed in.
            Assert.Single(Answering(Sub() form.ShowDialog(),
                                    Sub(f)
                                        DirectCast(Field(f, "txtEmail"), TextBox).Text = "user@example.org"
                                        DirectCast(Field(f, "btnClose"), Button).PerformClick()
                                    End Sub))
        End Using

        Dim report As String = Server.Received().Last()
        Assert.Contains("""service"":""ErrorReporting""", report)
        ' The report's description starts with the exception's type and message.
        Assert.Contains("""description"":""System.Exception: " & thrown.Message, report)
        Assert.Contains("""email"":""user@example.org""", report)
    End Sub

End Class

''' <summary>The same jobs with nothing listening on the server's port.</summary>
Public Class UnreachableServerTests
    Inherits VaultTest

    <Fact>
    Public Sub AnUnreachableServerGivesTheProgramsErrorMessagesWithoutHanging()
        ' No fixture runs here, so nothing listens on the port the proxy points at. The
        ' configuration is still put back, as the fixture does it.
        StandInServer.UseAppConfig()
        Dim savedProxy As System.Net.IWebProxy = System.Net.WebRequest.DefaultWebProxy
        ' Every request goes to the port where nothing listens, so each online job fails. The old
        ' proxy is restored in Finally.
        System.Net.WebRequest.DefaultWebProxy = New System.Net.WebProxy("http://127.0.0.1:" & StandInServer.Port & "/")
        Dim update As String = Nothing, feedbackRestored As Boolean
        Dim feedback As List(Of String)
        Try
            Dim main = MainWindow()
            Answering(Sub() DirectCast(Field(main, "itmCheckUpdates"), ToolStripItem).PerformClick(),
                      Sub(f) update = OnlineTests.UpdateResult(f))
            feedback = Answering(Sub() DirectCast(Field(main, "itmFeedback"), ToolStripItem).PerformClick(),
                                 Sub(f)
                                     DirectCast(Field(f, "txtMessage"), TextBox).Text = "Anyone there?"
                                     DirectCast(Field(f, "btnOK"), Button).PerformClick()
                                     ' Read right after the failed send, so it shows whether OK
                                     ' can be used again.
                                     feedbackRestored = DirectCast(Field(f, "btnOK"), Button).Enabled
                                     DirectCast(Field(f, "btnCancel"), Button).PerformClick()
                                 End Sub,
                                 Choose(DialogResult.OK))
            Using form As New frmUnhandledException(New Exception("unreachable"))
                ' The report form still closes with a single window, even though the report cannot
                ' be delivered.
                Assert.Single(Answering(Sub() form.ShowDialog(), Sub(f) DirectCast(Field(f, "btnClose"), Button).PerformClick()))
            End Using
        Finally
            System.Net.WebRequest.DefaultWebProxy = savedProxy
        End Try

        Assert.StartsWith("ErrorMessage: ", update)
        ' The update check fails on the connection, not on the signature.
        Assert.DoesNotContain(New Version.Update.InvalidDigitalSignatureException().Message, update)
        Dim sendError As String = New System.Resources.ResourceManager("Zalnezo.frmFeedback.Strings", GetType(frmFeedback).Assembly).GetString("SubmitFeedbackErrorMessage")
        ' The resource message holds a {0} placeholder that is filled in at run time. Only its
        ' trimmed text before the placeholder is looked for in the second window, the error
        ' message.
        Assert.Contains(sendError.Substring(0, sendError.IndexOf("{0}")).Trim(), feedback(1))
        Assert.True(feedbackRestored)
    End Sub

End Class
