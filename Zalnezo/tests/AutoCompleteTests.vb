Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Windows.Forms
Imports Zalnezo
Imports Zalnezo.AutoComplete

''' <summary>
''' AutoComplete as a browser helper reaches it: the listener Main starts, /sendcommand, and the
''' fill of the stand-in helper's page; then the hot keys and the notification-area icon.
''' </summary>
Public Class AutoCompleteTests
    Inherits VaultTest

    Private Const MasterPassword As String = "Correct-Horse-9"
    Private helper As Process

    ''' <summary>
    ''' Runs after each test and undoes its setup: the listener stops, a helper still running is
    ''' killed, the foreground variable is cleared and the message window is released.
    ''' </summary>
    Public Overrides Sub Dispose()
        SmartAutoComplete.AutoCompleteListener.StopServer()
        If helper IsNot Nothing AndAlso Not helper.HasExited Then helper.Kill()
        Environment.SetEnvironmentVariable("WIN32STUB_FOREGROUND_PID", Nothing)
        If Win32.MessageListener IsNot Nothing Then Win32.MessageListener.Dispose()
        Win32.MessageListener = Nothing
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub ListenerAnswersPlainAndWebSocketClients()
        Dim port As Integer = StartListener()

        Using client As TcpClient = Connect(port)
            Dim stream As NetworkStream = client.GetStream()
            ' The listener runs in this process, so the process id it reports is the test's own.
            Assert.Equal("Response: " & Process.GetCurrentProcess().Id & vbCrLf, Ask(stream, "Command: get-process-id" & vbCrLf))
            Assert.Equal("Response: ERROR_INVALID_COMMAND" & vbCrLf, Ask(stream, "Command: open-sesame" & vbCrLf))
        End Using

        ' A second connection opens with an HTTP upgrade request, so the listener treats it as a
        ' WebSocket client and frames its later replies.
        Using client As TcpClient = Connect(port)
            Dim stream As NetworkStream = client.GetStream()
            Dim handshake As String = Ask(stream, "GET / HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & "Upgrade: websocket" & vbCrLf &
                                                  "Connection: Upgrade" & vbCrLf & "Sec-WebSocket-Key: dGhlIHNhbXBsZSBub25jZQ==" & vbCrLf &
                                                  "Sec-WebSocket-Version: 13" & vbCrLf & vbCrLf)
            Assert.StartsWith("HTTP/1.1 101", handshake)
            ' The accept value is what the WebSocket handshake derives from the key sent above:
            ' SHA-1 of the key joined with the protocol's fixed GUID, base64-encoded.
            Assert.Contains("Sec-WebSocket-Accept: s3pPLMBiTxaQ9kYGzzhZRbK+xOo=", handshake)
            Assert.Equal("Response: " & Process.GetCurrentProcess().Id & vbCrLf, AskFramed(stream, "Command: get-process-id" & vbCrLf))
            Assert.Equal("Response: ERROR_INVALID_COMMAND" & vbCrLf, AskFramed(stream, "Command: open-sesame" & vbCrLf))
        End Using
        ' A frame read together with the start of the next gives only its own text.
        Assert.Equal("Command: get-process-id", Net.WebSockets.UnframeMessage(Framed("Command: get-process-id").Concat(Framed("Command: open-sesame")).ToArray()))
    End Sub

    <Fact>
    Public Sub SendCommandReachesTheListener()
        StartListener()

        ' A failed exchange ends in a message box, which no answer is given for.
        Assert.Empty(Answering(Sub() SmartAutoComplete.InternetExplorerAutoCompleteClient.SendCommand("get-process-id")))
    End Sub

    <Fact>
    Public Sub ListenerRefusesAutoCompleteWithNoVaultOpen()
        Dim port As Integer = StartListener()

        Dim answer = Threading.Tasks.Task.Run(Function()
                                                  Using client As TcpClient = Connect(port)
                                                      Return Ask(client.GetStream(), "Command: autocomplete-password" & vbCrLf)
                                                  End Using
                                              End Function)
        ' The request runs on a task because the listener's message box must be answered on this
        ' thread: the first action waits for the reply while Choose answers the box with OK.
        Dim seen = Answering(Sub() WaitFor(Function() answer.IsCompleted), Choose(DialogResult.OK))

        Assert.Equal("Response: ERROR_NO_LOGIN" & vbCrLf, answer.Result)
        Assert.Contains("log on", seen.Single())
    End Sub

    <Fact>
    Public Sub AutoCompleteFillsTheHelpersPageWithThePassword()
        Dim port As Integer = StartListener()
        Dim helperPort As Integer = FreePort()
        SetPortOption("m_PasswordVaultHelperPort", helperPort)
        OpenVaultWithPassword()

        ' The browser the helper stands in for is the window in the foreground.
        Dim browser As String = IO.Path.Combine(NewFolder(), "firefox")
        ' A copy of the running executable named firefox starts the helper, so the process
        ' reported in the foreground carries a browser's name.
        IO.File.Copy(Process.GetCurrentProcess().MainModule.FileName, browser)
        ' The helper gets its path, its own port, the listener's port and a password trigger,
        ' serves one session and stops after 30 seconds.
        helper = Process.Start(New ProcessStartInfo(browser, """" & HelperPath() & """ --port " & helperPort & " --listener-port " & port &
                                                    " --trigger password --sessions 1 --timeout 30") With {
                                   .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Environment.SetEnvironmentVariable("WIN32STUB_FOREGROUND_PID", helper.Id.ToString())
        ' No dialog is expected during the wait of up to 60 seconds, which leaves room beyond the
        ' helper's own 30-second timeout.
        Assert.Empty(Answering(Sub() WaitFor(Function() helper.HasExited, 60)))

        ' The helper's output lists its page's fields as "field name [type] = value" once they are
        ' filled.
        Dim page As String = helper.StandardOutput.ReadToEnd()
        Assert.Contains("field username [text] = bob", page)
        Assert.Contains("field password [password] = s3cret-Pass", page)
    End Sub

    <Fact>
    Public Sub HotKeysRegisterWithTheUserAndDispatchTheirJob()
        OpenVaultWithPassword()
        Dim launchUrl = HotKey.HotKeys.Cast(Of UI.HotKeys.HotKey)().Single(Function(k) k.Mode = UI.HotKeys.HotKeyMode.LaunchUrl)

        ' &H312 is the Windows WM_HOTKEY message, and its wParam carries the hot key id, so the
        ' filter dispatches the job as a key press would; the selection form it opens is
        ' cancelled.
        Dim seen = Answering(Sub() HotKey.HotKeyMessageFilter.PreFilterMessage(Message.Create(IntPtr.Zero, &H312, New IntPtr(launchUrl.Id), IntPtr.Zero)),
                             Choose(DialogResult.Cancel))

        Assert.StartsWith("frmAutoCompletePasswordSelect", seen.Single())
        ' Clearing the current user must unregister every hot key.
        Users.CurrentUser = Nothing
        Assert.Equal(0, HotKey.HotKeys.Count)
    End Sub

    <Fact>
    Public Sub IdentityAutoCompleteTakesTheOneIdentityTheUserMayUse()
        OpenVaultWithPassword()
        Dim bob As New Users.User("bob", "Battery-Staple-7")
        File.CurrentFile.Users.Add(bob)
        ' Bob's identity goes in first, so taking the first identity in the list would fail the
        ' assertion.
        File.CurrentFile.Items.Items.Add(New List.ListItem.Identity(bob, File.CurrentFile))
        Dim own As New List.ListItem.Identity(Users.CurrentUser, File.CurrentFile)
        File.CurrentFile.Items.Items.Add(own)

        Assert.Same(own, SmartAutoComplete.DetermineAutoCompleteIdentity(Users.CurrentUser))
    End Sub

    <Fact>
    Public Sub TrayMenuAutoCompletesIntoTheProgramInTheForeground()
        Win32.MessageListener = New frmMessageListener
        Options.UserOptions.ImportUserOptions()
        OpenVaultWithPassword()
        Dim tray As New UI.SystemTrayIcon
        tray.Show()
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frmSystemTrayIconNotification)

        ' A program that is no browser has the foreground.
        helper = Process.Start(New ProcessStartInfo("sleep", "30") With {.UseShellExecute = False})
        Environment.SetEnvironmentVariable("WIN32STUB_FOREGROUND_PID", helper.Id.ToString())
        Dim menu = DirectCast(Field(Field(tray, "Icon"), "ContextMenuStrip"), ContextMenuStrip)
        ' The click opens the selection form, and Enter picks the entry; because the foreground
        ' program is no browser, the invalid-target message follows and is answered with OK.
        Dim seen = Answering(Sub() menu.Items("itmAutoCompletePassword").PerformClick(),
                             Sub(f) Invoke(f, "OnKeyDown", New KeyEventArgs(Keys.Enter)),
                             Choose(DialogResult.OK))

        ' Only the part before the first colon, the form's name, is compared, in the order the
        ' forms were seen.
        Assert.Equal({"frmAutoCompletePasswordSelect", "frmAutoCompleteInvalidTargetWindowMessage"}, seen.Select(Function(s) s.Split(":"c)(0)))
        tray.Hide()
    End Sub

#Region " Helpers "

    ''' <summary>Starts the listener as Main does, on a free port set as its option, and waits until it listens.</summary>
    Private Function StartListener() As Integer
        Dim port As Integer = FreePort()
        SetPortOption("_AutoCompleteListenerPort", port)
        Win32.MessageListener = New frmMessageListener
        ' Reading Handle creates the window's handle, so the message window exists before the
        ' server starts.
        Assert.NotEqual(IntPtr.Zero, Win32.MessageListener.Handle)
        SmartAutoComplete.AutoCompleteListener.StartServer()
        ' Connect retries until the server accepts, so the returned port is one that already
        ' listens; the probe connection is closed at once.
        Connect(port).Close()
        Return port
    End Function

    ''' <summary>
    ''' The port options are read from the machine-wide settings file at start; the tests set the
    ''' values that import leaves, so no other program on this machine is reached.
    ''' </summary>
    Private Shared Sub SetPortOption(ByVal name As String, ByVal port As Integer)
        ' A wrong field name gives Nothing, and the SetValue call then throws.
        GetType(Options.ApplicationOptions).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, port)
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system pick a free loopback port, and stopping the probe releases that
        ' port for the listener.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Private Shared Function Connect(ByVal port As Integer) As TcpClient
        ' Refused connections are retried every 50 ms; after five seconds the When filter fails
        ' and the SocketException reaches the test.
        Dim deadline As Date = Date.Now.AddSeconds(5)
        Do
            Try
                Dim client As New TcpClient("127.0.0.1", port)
                ' A ten-second read timeout makes a missing reply fail the test instead of
                ' blocking it.
                client.GetStream().ReadTimeout = 10000
                Return client
            Catch ex As SocketException When Date.Now < deadline
                Threading.Thread.Sleep(50)
            End Try
        Loop
    End Function

    Private Shared Function Ask(ByVal stream As NetworkStream, ByVal text As String) As String
        Return Encoding.UTF8.GetString(Exchange(stream, Encoding.UTF8.GetBytes(text)))
    End Function

    ''' <summary>One masked text frame, as a browser sends it.</summary>
    Private Shared Function Framed(ByVal text As String) As Byte()
        Dim payload As Byte() = Encoding.UTF8.GetBytes(text)
        Dim mask As Byte() = {&H37, &HFA, &H21, &H3D}
        ' &H81 marks a final text frame, and the second byte sets the mask bit over a 7-bit
        ' length, so only payloads up to 125 bytes encode correctly: "Command: get-process-id" has
        ' 23 bytes, giving &H97.
        Dim frame As New List(Of Byte) From {&H81, CByte(&H80 Or payload.Length)}
        frame.AddRange(mask)
        ' Payload byte i is XORed with mask byte i Mod 4.
        frame.AddRange(payload.Select(Function(b, i) CByte(b Xor mask(i Mod 4))))
        Return frame.ToArray()
    End Function

    ''' <summary>Sends one masked text frame and reads the one-frame answer.</summary>
    Private Shared Function AskFramed(ByVal stream As NetworkStream, ByVal text As String) As String
        Dim answer As Byte() = Exchange(stream, Framed(text))
        ' The reply must be an unmasked final text frame whose second byte is its length, which
        ' holds only for replies under 126 bytes.
        Assert.Equal(&H81, CInt(answer(0)))
        Return Encoding.UTF8.GetString(answer, 2, answer(1))
    End Function

    Private Shared Function Exchange(ByVal stream As NetworkStream, ByVal request As Byte()) As Byte()
        stream.Write(request, 0, request.Length)
        Dim buffer(4095) As Byte
        ' One Read is taken as the whole reply, up to 4096 bytes, and the buffer is cut to the
        ' count; a count of 0 gives an empty array.
        Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
        ReDim Preserve buffer(count - 1)
        Return buffer
    End Function

    Private Shared Function HelperPath() As String
        Dim testFolder As String = IO.Path.GetDirectoryName(GetType(AutoCompleteTests).Assembly.Location)
        Return IO.Path.GetFullPath(IO.Path.Combine(testFolder, "..", "..", "..", "..", "stubs", "browserhelper", "bin", "Debug", "browserhelper.exe"))
    End Function

    ''' <summary>A new vault file with its user logged on and one password for the helper's login page.</summary>
    Private Sub OpenVaultWithPassword()
        Dim user As New Users.User("alice", MasterPassword)
        Assert.True(File.FileOperations.NewVaultFile(IO.Path.Combine(NewFolder(), "autocomplete.pvf"), user, False))
        Answering(Sub() Assert.True(Marshal.Security.CheckKeys(Users.CurrentUser)), AddressOf EnterMasterPassword)
        ' The user name and password here are the values the auto-complete test expects to find
        ' filled into the helper's page.
        Dim password As New List.ListItem.Password(Users.CurrentUser, "Example", "bob", "bob@example.com", "s3cret-Pass", "https://www.example.com/login",
                                                   "", "", "", "", "", "", "", "", "", AutoComplete.AutoCompleteMode.Smart,
                                                   False, 0, 0, 0, 16, 1, 1, 1, 1, 0, "", File.CurrentFile)
        File.CurrentFile.Items.Items.Add(password)
    End Sub

    Private Shared Sub EnterMasterPassword(ByVal f As Form)
        ' The dialog's private controls are reached by name, and btnOK submits the password.
        DirectCast(Field(f, "txtPassword"), TextBox).Text = MasterPassword
        DirectCast(Field(f, "btnOK"), Button).PerformClick()
    End Sub

#End Region

End Class
