Option Explicit On
Option Strict On

Public Class frmSystemTrayIconNotification

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.lblMainInstruction.Font = UI.Fonts.HeaderFont
        Me.lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor
        Me.Font = UI.Fonts.WindowFont
        Me.lnkShowHelp.SetLinkColor(SystemColors.HotTrack)

    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        Win32.SetForegroundWindow(Me.Handle)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The checked box turns the option off. It is saved in OnFormClosing, so every way of
        ' closing the dialog keeps it; Escape also reaches here because btnClose is the CancelButton.
        Me.Close()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        Options.UserOptions.ShowSystemTrayIconNotification = Not Me.chkDoNotShowAgain.Checked
    End Sub

    Private Sub lnkShowHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShowHelp.LinkClicked
        Help.ShowHelp(Help.HelpTopics.SystemTrayMenu)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Using dbr As New SolidBrush(SystemColors.Window)
                ' The white area ends one bottom margin above the Close button: Top -
                ' (ClientHeight - Bottom). With the designer sizes, 211 - (246 - 234) = 199, which
                ' is also where the footer line is drawn.
                e.Graphics.FillRectangle(dbr, 0, 0, Me.ClientRectangle.Width, 2 * Me.btnClose.Bottom - Me.btnClose.Height - Me.ClientRectangle.Height)
            End Using

            Using pn As New Pen(SystemColors.ControlDark, 1)
                e.Graphics.DrawLine(pn, 0, 2 * Me.btnClose.Bottom - Me.btnClose.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * Me.btnClose.Bottom - Me.btnClose.Height - Me.ClientRectangle.Height)
            End Using
        End If

    End Sub

End Class
