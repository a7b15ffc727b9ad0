' Runs the application's startup and shutdown. Main first checks the command line for one-shot
' commands in the first argument, which do their work and exit. Otherwise it reads the switches
' and vault paths, and runs a pending installer at most once. It then installs the exception
' handlers, message filters and session listener, imports options and starts background services.
' Next it validates the product key, opens a vault from the arguments and runs the message loop.
' ApplicationShutdown stops and saves what Main started, roughly in reverse order. The two
' handlers show an error dialog, optionally restart the program, and then end the process.
Imports Zalnezo.UI
Imports Zalnezo.Marshal
Imports Zalnezo.File

Module modMain

    <STAThread()>
    Public Sub Main(ByVal args As String())

        'Set product release level
        Version.Release = Version.ReleaseType.RTM

        ' Decides whether a window is shown. It is set by product key validation and cleared when
        ' opening the vault from the arguments is cancelled.
        Dim bContinue As Boolean
        Dim vaultFilesFromArgs As New Generic.List(Of String)
        Dim installerPath As String
        Dim bMinimizeToTray As Boolean = False
        ' Starts at zero. Its value after ImportInstallerPath decides whether the stored installer
        ' is run or discarded.
        Dim installerPathTries As Integer

        ' An exception while parsing is swallowed, and startup continues with the flags set so
        ' far.
        Try

            'Check for product-key registration command (/register KEY) before starting program
            If args.Length > 0 Then

                ' Passing True makes the compare case-insensitive. Each command here returns
                ' before handlers, options or services are set up, so ApplicationShutdown never
                ' runs for them.
                If String.Compare(args(0), "/register", True) = 0 Then
                    If args.Length > 1 Then
                        Version.ProductKey.RegisterProductKey(args(1))
                    Else
                        ' Visual styles are enabled only on this branch because it shows UI.
                        Application.EnableVisualStyles()
                        Version.ProductKey.RegisterProductKeyInteractive()
                    End If
                    Return

                ElseIf String.Equals(args(0), "/sendcommand", StringComparison.OrdinalIgnoreCase) Then
                    ' Without a second argument, /sendcommand still returns without starting the
                    ' program.
                    If args.Length > 1 Then
                        Application.EnableVisualStyles()

                        'Import preferences
                        Options.ApplicationOptions.ImportApplicationOptions()

                        Zalnezo.AutoComplete.SmartAutoComplete.InternetExplorerAutoCompleteClient.SendCommand(args(1))
                    End If
                    Return

                ElseIf String.Compare(args(0), "/delsettings", True) = 0 Then
                    ' Nothing is exported afterwards, because the return skips
                    ' ApplicationShutdown.
                    Options.GlobalOptionFilePath.DeleteApplicationOptionsFile()
                    Options.GlobalOptionFilePath.DeleteUserOptionsFile()
                    Return

                End If

            End If

            ' Every argument is scanned, including the first one. For example, "/m a.vault" sets
            ' tray mode and queues a.vault. Any unrecognised switch is treated as a vault path,
            ' and when both /n and /m appear, the last one wins.
            For Each arg As String In args

                If String.Compare(arg, "/deleteupdate", True) = 0 Then
                    Version.Update.DeleteInstallerPath()

                ElseIf String.Compare(arg, "/n", True) = 0 Then
                    bMinimizeToTray = False
                ElseIf String.Compare(arg, "/m", True) = 0 Then
                    bMinimizeToTray = True

                ElseIf String.Compare(arg, "/nosettings", True) = 0 Then
                    ' With UseOptions off, ApplicationShutdown skips exporting options.
                    Options.UseOptions = False

                Else
                    'Vault file path argument
                    vaultFilesFromArgs.Add(arg)
                End If
            Next

        Catch
        End Try


        'Run a pending installer once, then delete it
        installerPath = Version.Update.ImportInstallerPath(installerPathTries)

        ' If a path is stored and tries is greater than zero, the installer was already launched
        ' once, so the record is deleted and startup goes on. Otherwise the count is raised to one
        ' before launching, so a later start does not run it again. The return then ends this
        ' instance.
        Try
            If Not String.IsNullOrEmpty(installerPath) Then
                If installerPathTries > 0 Then
                    Version.Update.DeleteInstallerPath()
                Else
                    Version.Update.ExportInstallerPath(installerPath, installerPathTries + 1)
                    Version.Update.RunInstaller(installerPath)
                    Return
                End If
            End If
        Catch
        End Try

        ' These are registered after the one-shot commands, so errors in those commands never
        ' reach the error dialog.
        AddHandler Application.ThreadException, AddressOf ThreadExceptionHandler
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
        ' This must come before any form is created, which is why it precedes the listener window.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)

        Application.EnableVisualStyles()
        ' ApplicationShutdown removes both filters.
        Application.AddMessageFilter(ZalnezoWindowMessageFilter)
        Application.AddMessageFilter(AutoComplete.HotKey.HotKeyMessageFilter)

        'Enable auto-lock
        Win32.MessageListener = New frmMessageListener
        ' Reading Handle creates the listener window. The flag asks for session-change
        ' notifications for this session only.
        Win32.WTSRegisterSessionNotification(Win32.MessageListener.Handle, Win32.WtsRegisterSessionNotificationFlag.NotifyForThisSession)

        'Import preferences
        Options.ApplicationOptions.ImportApplicationOptions()
        ' Options are loaded before the background services below are started.
        Options.UserOptions.ImportUserOptions()

        'Start expired-passwords notification service
        UI.ExpiredPasswordsNotification.StartService()

        'Start auto-update background thread (timer)
        Version.Update.BackgroundUpdate.StartTimer()

        'Start auto-complete remote-procedure service 
        AutoComplete.SmartAutoComplete.AutoCompleteListener.StartServer()

        'Start auto-save 
        File.AutoSave.StartTimer()

        bContinue = True

        'Check product key
        bContinue = Version.ProductKey.StartupValidateProductKey()

        'Open vault file from command-line args
        If vaultFilesFromArgs.Count > 0 Then
            ' Only the first vault path is opened, and any further paths are ignored.
            Try
                'Do not continue if file open was canceled
                If File.FileOperations.Open(vaultFilesFromArgs(0), True, True) = File.FileOperations.OpenResult.Cancelled Then bContinue = False
            Catch ex As Exception
                ' The {0} in the localized template is replaced with the exception text. This
                ' error leaves bContinue unchanged, so the GUI still opens.
                MsgBox(Strings.GetString("OpenVaultFileErrorMessage").Replace("{0}", ex.Message), _
                       MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Application.ProductName)
            End Try
        End If

        ' If validation failed or the open was cancelled, no window is shown and control falls
        ' through to shutdown.
        If bContinue Then

            'Show GUI
            If bMinimizeToTray AndAlso File.Files.Count > 0 Then
                ' The tray icon is used only with /m and at least one open file. Otherwise the
                ' main form appears even when /m was given.
                Dim trayicon As New SystemTrayIcon
                trayicon.Show()
            Else
                Dim frm As New frmMain
                frm.Show()
            End If

            ' Run with no form keeps the loop going until the application exits it explicitly;
            ' closing a window alone does not return here.
            Application.Run()

        End If

        'Unload program resources
        ApplicationShutdown()

    End Sub


    ''' <summary>
    ''' Runs even when no window was shown, so the services Main started are still stopped.
    ''' In-memory data is destroyed first, and options are saved only when UseOptions is set.
    ''' </summary>
    Public Sub ApplicationShutdown()
        'Cleanup data in memory
        Marshal.Security.DestroyData()

        'Unregister any global HotKeys
        AutoComplete.HotKey.HotKeys.Clear()

        File.AutoSave.StopTimer()

        'Stop auto-complete remote-procedure service 
        AutoComplete.SmartAutoComplete.AutoCompleteListener.StopServer()

        'Stop auto-update background thread (timer)
        Version.Update.BackgroundUpdate.StopTimer()

        'Save options
        If Options.UseOptions Then
            Options.ApplicationOptions.ExportApplicationOptions()
            Options.UserOptions.ExportUserOptions()
        End If

        'Stop expired-passwords notification service
        ExpiredPasswordsNotification.StopService()

        'Disable auto-lock
        If Win32.MessageListener IsNot Nothing Then
            Try
                ' A failure to unregister is ignored so the listener window is still disposed.
                ' Clearing the field makes a repeat call skip this block.
                Win32.WTSUnregisterSessionNotification(Win32.MessageListener.Handle)
            Catch
            End Try
            Win32.MessageListener.Dispose()
            Win32.MessageListener = Nothing
        End If

        Application.RemoveMessageFilter(AutoComplete.HotKey.HotKeyMessageFilter)
        Application.RemoveMessageFilter(ZalnezoWindowMessageFilter)

        RemoveHandler Application.ThreadException, AddressOf ThreadExceptionHandler
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
    End Sub

#Region " Unhandled Exception Handlers "

    'Handle unhandled exceptions on the main application thread
    Private Sub ThreadExceptionHandler(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        ' Declared outside the Try so the Finally block can dispose it.
        Dim frm As frmUnhandledException = Nothing

        Try
            frm = New frmUnhandledException(e.Exception)
            frm.ShowDialog()

            If frm.chkRestart.Checked Then
                ' The new process is started before this one exits.
                Diagnostics.Process.Start(Application.ExecutablePath)
            End If

            Environment.Exit(1)
        Catch
            ' If showing the dialog itself throws, the process is ended at once.
            Environment.FailFast(Nothing)
        Finally
            If frm IsNot Nothing Then frm.Dispose()
        End Try
    End Sub

    'Handle unhandled exceptions on all other threads
    Private Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim frm As frmUnhandledException = Nothing

        Try
            ' An exception object that is not an Exception makes CType throw, which leads to
            ' FailFast.
            frm = New frmUnhandledException(CType(e.ExceptionObject, Exception))
            frm.ShowDialog()

            If frm.chkRestart.Checked Then
                Diagnostics.Process.Start(Application.ExecutablePath)
            End If

            Environment.Exit(1)
        Catch
            Environment.FailFast(Nothing)
        Finally
            If frm IsNot Nothing Then frm.Dispose()
        End Try
    End Sub

#End Region

End Module
