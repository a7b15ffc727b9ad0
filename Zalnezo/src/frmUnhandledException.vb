''' <summary>
''' Shows a dialog for an unhandled exception. The constructor stores the exception, applies fonts
''' and colors, collapses the details group and fills the message and stack trace boxes. The
''' ExDetailsVisible setter shows or hides that group and resizes the form, and the details button
''' flips it. When the form closes with the report box checked, SendErrorReport hides the controls
''' and sends the exception text, product version, OS version with bitness, and email through the
''' SOAP client. Paint draws a window-colored band and divider on Vista or later.
''' </summary>
Public Class frmUnhandledException

    Private Exception As Exception
    ''' <summary>
    ''' Starts True to match the expanded designer layout, so the constructor's assignment of False
    ''' shrinks the form exactly once.
    ''' </summary>
    Private m_ExDetailsVisible As Boolean = True

    Public Sub New(ByVal ex As Exception)

        ' This call is required by the designer.
        InitializeComponent()

        Me.Exception = ex

        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        UpdateStyles()
        Me.Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        ' Removes the details group's height from the form; later toggles add it back or remove it
        ' again.
        ExDetailsVisible = False

        txtExMessage.Text = ex.Message
        txtExStackTrace.Text = ex.StackTrace
    End Sub

    Public Property ExDetailsVisible() As Boolean
        Get
            Return m_ExDetailsVisible
        End Get
        Set(ByVal Value As Boolean)
            ' The setter never compares against the old value, so each assignment adds or removes
            ' the group height; callers must alternate, as the details button handler does.
            m_ExDetailsVisible = Value
            Dim strings As New System.Resources.ResourceManager("Zalnezo.frmUnhandledException.Strings", _
                                                                GetType(frmUnhandledException).Assembly)
            If Value Then
                btnShowExDetails.Text = strings.GetString("HideExceptionDetailsButtonText")
                Me.Height += grpExDetails.Size.Height
                grpExDetails.Show()
            Else
                btnShowExDetails.Text = strings.GetString("ShowExceptionDetailsButtonText")
                grpExDetails.Hide()
                Me.Height -= grpExDetails.Size.Height
            End If
        End Set
    End Property

    Private Sub frmUnhandledException_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Moves the form up by half the group height. For example, a 200-pixel group raises it 100
        ' pixels, so expanding later adds the 200 pixels evenly around the original centre.
        Me.Top -= grpExDetails.Height \ 2
    End Sub

    Private Sub frmUnhandledException_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) _
        Handles Me.FormClosing

        If chkSendReport.Checked Then
            SendErrorReport()
        End If
    End Sub

    Private Sub frmUnhandledException_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles Me.Paint

        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            'In Windows Vista, create a glass area like you find in many newer dialogs,
            'using the system window color.
            Using sb As New SolidBrush(SystemColors.Window)
                ' Band height is Top + Bottom of btnClose minus client height. With client height
                ' 300, button top 260 and bottom 285, it is 245: it ends above the button by the
                ' 15-pixel gap below it.
                e.Graphics.FillRectangle(sb, 0, 0, ClientRectangle.Width, 2 * btnClose.Bottom - btnClose.Height - ClientRectangle.Height)
            End Using

            Using divider As New Pen(SystemColors.ControlDark)
                e.Graphics.DrawLine(divider, 0, 2 * btnClose.Bottom - btnClose.Height - ClientRectangle.Height, ClientRectangle.Width, 2 * btnClose.Bottom - btnClose.Height - ClientRectangle.Height)
            End Using
        End If
    End Sub

    Private Sub chkSendReport_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSendReport.CheckedChanged
        ' The email and report fields are usable only while sending is chosen.
        lblSendReport.Enabled = CType(sender, CheckBox).Checked
        lblEmail.Enabled = CType(sender, CheckBox).Checked
        txtEmail.Enabled = CType(sender, CheckBox).Checked
        lblEmailSuppText.Enabled = CType(sender, CheckBox).Checked
    End Sub

    Private Sub btnShowExDetails_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowExDetails.Click
        ExDetailsVisible = Not ExDetailsVisible
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' Close raises FormClosing, which sends the report when the box is checked.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub txtExStackTrace_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtExStackTrace.KeyDown

        ' Select all text on control-A
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.A
                    CType(sender, TextBox).SelectAll()
                    ' Stops the key press from going on to the text box after selecting all.
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub


    Private Sub SendErrorReport()

        Me.Cursor = Cursors.WaitCursor

        Dim strings As System.Resources.ResourceManager = New System.Resources.ResourceManager( _
            "Zalnezo.frmUnhandledException.Strings", GetType(frmUnhandledException).Assembly)

        lblMainInstruction.Text = strings.GetString("MainInstructionSubmitting")
        chkSendReport.Hide()
        lblSendReport.Hide()
        lblEmail.Hide()
        txtEmail.Hide()
        lblEmailSuppText.Hide()
        chkRestart.Hide()
        grpExDetails.Hide()
        btnShowExDetails.Hide()
        btnClose.Enabled = False
        ' Lets the hidden controls and new heading repaint before the blocking service call.
        Application.DoEvents()

        Try
            Dim svc As New ErrorReporting.ErrorReportingSoapClient
            Dim txtPlatform As String
            ' A pointer size of 8 marks a 64-bit process; the label is appended to the OS version
            ' string.
            If IntPtr.Size = 8 Then ' 64-bit OS
                txtPlatform = "64-bit"
            Else
                txtPlatform = "32-bit"
            End If
            ' Any exception from creating the client or sending the report is swallowed by the
            ' empty Catch, so closing continues.
            svc.SendErrorReport(Me.Exception.ToString, Application.ProductVersion.ToString, _
                                Version.OperatingSystem.WindowsVersion.ToString & " " & txtPlatform, _
                                txtEmail.Text)
        Catch
        End Try
        ' Reached whether or not the send succeeded, since failures never leave the Try.
        Me.Cursor = Cursors.Default
    End Sub

End Class
