''' <summary>
''' Handles session-change window messages: on a workstation lock or a console or remote disconnect,
''' it wipes the current user's key and IV if there is a current user and that user has the
''' wipe-on-lock flag set, then passes every message on to the base handler.
''' </summary>
Public Class frmMessageListener
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_WTSSESSION_CHANGE As Integer = &H2B1
        Const WTS_SESSION_LOCK As Integer = &H7
        Const WTS_CONSOLE_DISCONNECT As Integer = &H2
        Const WTS_REMOTE_DISCONNECT As Integer = &H4

        If m.Msg = WM_WTSSESSION_CHANGE Then
            Select Case m.WParam.ToInt32
                Case WTS_SESSION_LOCK, WTS_CONSOLE_DISCONNECT, WTS_REMOTE_DISCONNECT
                    If Users.CurrentUser IsNot Nothing Then
                        If Users.CurrentUser.WipeKeyIVOnLockWorkstation Then
                            Marshal.Security.WipeKeyIV(Users.CurrentUser)
                        End If
                    End If

            End Select
        End If

        MyBase.WndProc(m)
    End Sub
End Class
