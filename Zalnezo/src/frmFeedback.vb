' A dialog collects a feedback type, a message and an email address, then sends them to a SOAP web
' service. The constructor turns on double-buffered custom painting, applies shared fonts and
' colors, and loads the opening instruction from an embedded string table. On Windows Vista or
' later, the Paint handler draws a window-colored band with a divider above the buttons. OK checks
' for a message, hides the inputs, and tries the service up to three times. Success closes the
' form with OK; a third failure shows the error and restores the inputs.
Imports Zalnezo.Feedback
Imports System.Resources

Public Class frmFeedback

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        UpdateStyles()

        Me.Font = UI.Fonts.WindowFont
        lblMainInstruction.Font = UI.Fonts.HeaderFont
        lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        Dim resources As ResourceManager = New ResourceManager("Zalnezo.frmFeedback.Strings", GetType(frmFeedback).Assembly)
        lblMainInstruction.Text = resources.GetString("MainInstructionNormal")
        comFeedbackType.SelectedIndex = 0
    End Sub

    Private Sub frmFeedback_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            Using brush As New SolidBrush(SystemColors.Window)
                ' The band height 2*Bottom - Height - ClientHeight equals the button's top minus
                ' its bottom margin. For example, with client height 300 and a button spanning 265
                ' to 288, the band ends at 253, 12 px above the button, mirroring the 12 px gap
                ' below it.
                e.Graphics.FillRectangle(brush, 0, 0, Me.ClientRectangle.Width, (2 * btnCancel.Bottom - btnCancel.Height) - Me.ClientRectangle.Height)
            End Using

            Using pen As New Pen(SystemColors.ControlDark, 1)
                e.Graphics.DrawLine(pen, 0, (2 * btnCancel.Bottom - btnCancel.Height) - Me.ClientRectangle.Height, Me.ClientRectangle.Width, (2 * btnCancel.Bottom - btnCancel.Height) - Me.ClientRectangle.Height)
            End Using
        End If
    End Sub

    Private Sub txtMessage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMessage.KeyDown
        ' Ctrl+A selects all the text, and suppressing the key press stops the text box from also
        ' handling the keystroke.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.A
                    CType(sender, TextBox).SelectAll()
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Resources As ResourceManager = New ResourceManager("Zalnezo.frmFeedback.Strings", GetType(frmFeedback).Assembly)
        ' An empty message is rejected before any control is hidden, so the form stays editable.
        If txtMessage.TextLength = 0 Then
            MsgBox(Resources.GetString("NullMessageFieldMessage"), MsgBoxStyle.Exclamation, Me.Text)
            txtMessage.Focus()
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        lblMainInstruction.Text = Resources.GetString("MainInstructionSubmitting")
        lblFeedbackType.Hide()
        comFeedbackType.Hide()
        lblMessage.Hide()
        txtMessage.Hide()
        lblEmail.Hide()
        txtEmail.Hide()
        btnOK.Enabled = False
        btnCancel.Enabled = False
        ' This lets the hidden controls and the new label repaint before the blocking service
        ' call.
        Application.DoEvents()

        Dim errCount As Integer = 0
        ' The counter rises at the top of each pass, so there are at most three attempts, and the
        ' first two failures retry silently.
        While errCount < 3
            errCount += 1
            Dim feedback As FeedbackSoapClient = Nothing
            Try
                feedback = New FeedbackSoapClient
                Dim processorArchitecture As String
                ' This reports the bitness of the running process, which can differ from the
                ' operating system's.
                If IntPtr.Size = 8 Then
                    processorArchitecture = "64-bit"
                Else
                    processorArchitecture = "32-bit"
                End If
                feedback.SendFeedback(comFeedbackType.Text, txtMessage.Text, txtEmail.Text, Application.ProductVersion.ToString, Version.OperatingSystem.WindowsVersion.ToString & " " & processorArchitecture)
                MsgBox(Resources.GetString("SubmitFeedbackSuccessMessage"), MsgBoxStyle.Information, Me.Text)
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                Exit Sub
            Catch ex As Exception
                ' The inputs are restored only after the third failure.
                If Not errCount < 3 Then
                    MsgBox(Resources.GetString("SubmitFeedbackErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Me.Text)
                    lblMainInstruction.Text = Resources.GetString("MainInstructionNormal")
                    lblFeedbackType.Show()
                    comFeedbackType.Show()
                    lblMessage.Show()
                    txtMessage.Show()
                    lblEmail.Show()
                    txtEmail.Show()
                    btnOK.Enabled = True
                    btnCancel.Enabled = True
                    Cursor = Cursors.Default
                End If
            Finally
                ' This also runs after a success, because Exit Sub inside Try still runs Finally.
                If feedback IsNot Nothing Then
                    feedback.Abort()
                End If
            End Try
        End While

    End Sub

End Class
