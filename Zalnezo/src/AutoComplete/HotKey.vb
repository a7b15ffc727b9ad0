' Hotkey handlers that run a user's autocomplete or URL-launch workflow. Each handler locks on the
' user object and calls Marshal.Security.CheckKeys, stopping early if it returns False. It then
' hands the chosen password or identity, or none, to SmartAutoComplete or SimpleAutoComplete along
' with a target window handle. The handle is read when the hotkey fires, and may be moved to the
' next window when the user's AutoCompleteSwitchWindows setting is on.
Imports System.Resources
Imports System.Reflection
Imports Zalnezo.UI.HotKeys
Imports Zalnezo.Users
Imports Zalnezo.List

Namespace AutoComplete
    Public Class HotKey
        ''' <summary>
        ''' Shared hotkey collection and message filter, created once when the class is first used
        ''' and exposed to all callers.
        ''' </summary>
        Public Shared ReadOnly HotKeys As New HotKeyCollection
        Public Shared ReadOnly HotKeyMessageFilter As New HotKeyMessageFilter

#Region " Public Methods "

        ''' <summary>
        ''' Workflow for autocomplete password auto select
        ''' </summary>
        Public Shared Sub AutoCompletePasswordAutoSelect(ByVal user As User)
            ' A null user ends the workflow silently before any lock is taken, since SyncLock on
            ' Nothing would throw.
            If user Is Nothing Then
                Return
            End If

            ' The foreground handle is read before the lock and key check, so the target stays the
            ' window active when the hotkey fired, even if focus changes during that check.
            Dim foregroundWindowHandle As IntPtr = Win32.GetForegroundWindow()

            ' Locking on the user object serializes these workflows for the same user.
            SyncLock user
                Dim userLogins As UserCollection = Nothing
                ' The third argument comes from the user's RequireAuthenticationAutoComplete
                ' setting, and a False result aborts without typing anything.
                If Not Marshal.Security.CheckKeys(user, userLogins, user.RequireAuthenticationAutoComplete) Then
                    Return
                End If

                ' With switching enabled, a handle that passes IsApplicationWindow is replaced by
                ' whatever SwitchToNextWindow returns. Any other handle is used as is.
                If user.AutoCompleteSwitchWindows Then
                    If Win32.IsApplicationWindow(foregroundWindowHandle) Then
                        foregroundWindowHandle = Win32.SwitchToNextWindow(foregroundWindowHandle)
                    End If
                End If

                ' No record is passed, so AutoCompleteRecord gets Nothing and must pick the
                ' password itself.
                SmartAutoComplete.AutoCompleteRecord(user, Nothing, False, foregroundWindowHandle, False)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Workflow for autocomplete password with user interaction
        ''' </summary>
        Public Shared Sub AutoCompletePasswordManualSelect(ByVal user As User)
            If user Is Nothing Then
                Return
            End If

            Dim foregroundWindowHandle As IntPtr = Win32.GetForegroundWindow()

            SyncLock user
                Dim userLogins As UserCollection = Nothing
                If Not Marshal.Security.CheckKeys(user, userLogins, user.RequireAuthenticationAutoComplete) Then
                    Return
                End If

                ' A Nothing result, with no password chosen, ends the workflow with no action.
                Dim selectedPassword As ListItem.Password = SmartAutoComplete.DetermineAutoCompletePassword(String.Empty, user)
                If Not selectedPassword Is Nothing Then
                    ' Only Smart mode gets window switching and the captured handle. Simple mode
                    ' ignores the handle, and any other mode does nothing.
                    Select Case selectedPassword.AutoCompleteMode
                        Case AutoCompleteMode.Smart
                            If user.AutoCompleteSwitchWindows Then
                                If Win32.IsApplicationWindow(foregroundWindowHandle) Then
                                    foregroundWindowHandle = Win32.SwitchToNextWindow(foregroundWindowHandle)
                                End If
                            End If

                            SmartAutoComplete.AutoCompleteRecord(user, selectedPassword, False, foregroundWindowHandle, False)
                        Case AutoCompleteMode.Simple
                            SimpleAutoComplete.AutoCompletePassword(user, selectedPassword)
                    End Select
                End If

            End SyncLock
        End Sub

        ''' <summary>
        ''' Workflow for autocomplete identity
        ''' </summary>
        Public Shared Sub AutoCompleteIdentity(ByVal user As User)
            If user Is Nothing Then
                Return
            End If


            ' Check for no identities
            If (File.CurrentFile IsNot Nothing) Then
                ' The identity count is checked before the lock and key check, so the message
                ' appears without authentication. The check is skipped when no file is open.
                If File.CurrentFile.CountUserRecordAccess(user, ListItemType.Identity) = 0 Then
                    MsgBox(Strings.GetString("AutoCompleteListenerNoIdentitiesMessage"), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, Application.ProductName)
                    Return
                End If
            End If

            Dim foregroundWindowHandle As IntPtr = Win32.GetForegroundWindow()

            SyncLock user
                Dim userLogins As UserCollection = Nothing
                If Not Marshal.Security.CheckKeys(user, userLogins, user.RequireAuthenticationAutoComplete) Then
                    Return
                End If

                ' A Nothing identity leaves the target window untouched and types nothing.
                Dim selectedIdentity As ListItem.Identity = SmartAutoComplete.DetermineAutoCompleteIdentity(user)
                If Not selectedIdentity Is Nothing Then
                    If user.AutoCompleteSwitchWindows Then
                        If Win32.IsApplicationWindow(foregroundWindowHandle) Then
                            foregroundWindowHandle = Win32.SwitchToNextWindow(foregroundWindowHandle)
                        End If
                    End If

                    SmartAutoComplete.AutoCompleteRecord(user, selectedIdentity, False, foregroundWindowHandle, False)
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' Display the password launcher to launch a url
        ''' </summary>
        ''' <param name="user">User for which to display launch url</param>
        Public Shared Sub LaunchUrl(ByVal user As User)
            SyncLock user
                Dim userLogins As UserCollection = Nothing
                ' False is passed here, so the user's autocomplete authentication setting has no
                ' effect on launching a URL.
                If Not Marshal.Security.CheckKeys(user, userLogins, False) Then
                    Return
                End If

                Dim frm As New frmAutoCompletePasswordSelect(user)
                If frm.ShowDialog = DialogResult.OK Then
                    Dim url As String = frm.SelectedPassword.Url(user)
                    ' An empty or null URL for the chosen password shows an error instead of
                    ' starting a process.
                    If String.IsNullOrEmpty(url) Then
                        Dim resources As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)
                        MsgBox(resources.GetString("LaunchUrlNullUrlMessage"), MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Application.ProductName)
                    Else
                        Try
                            ' Process.Start hands the URL to the shell's default handler. Any
                            ' exception is reported with its message substituted for {0}.
                            Process.Start(url)
                        Catch ex As Exception
                            Dim resources As New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)
                            MsgBox(resources.GetString("LaunchUrlErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, Application.ProductName)
                        End Try
                    End If
                End If
                ' The dialog is disposed after it closes, whether or not OK was chosen.
                frm.Dispose()
            End SyncLock
        End Sub

#End Region

    End Class
End Namespace
