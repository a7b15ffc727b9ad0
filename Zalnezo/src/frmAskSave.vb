''' <summary>
''' Modal prompt that asks whether to save: the Save button or the S key closes it with Yes, and the
''' Discard button or the N key closes it with No. On Windows Vista or later, the paint handler
''' draws a window-coloured band across the top with a divider line above the button row.
''' </summary>
Public Class frmAskSave
    Public Sub New()

        Me.InitializeComponent()
        Me.Font = UI.Fonts.WindowFont
        Me.lblMainInstruction.Font = UI.Fonts.HeaderFont
        Me.lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor
        Me.Text = System.Windows.Forms.Application.ProductName

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        ' If the form was set to centre on its parent but no owner is available, it centres on the
        ' screen instead. The change comes before the base call so it is in place when the base
        ' load runs.
        If Me.StartPosition = Windows.Forms.FormStartPosition.CenterParent AndAlso _
           Not Win32.IsDialogOwnerAvailable(Me.Handle) Then
            Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        End If

        MyBase.OnLoad(e)

    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnDiscard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDiscard.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub frmAskSave_KeyUp(ByVal sender As Object, ByVal e As Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        ' Key presses held with Ctrl or Shift are ignored.
        If Not e.Control AndAlso Not e.Shift Then
            Select Case e.KeyCode
                Case Windows.Forms.Keys.N
                    Me.DialogResult = Windows.Forms.DialogResult.No
                    Me.Close()
                Case Windows.Forms.Keys.S
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                    Me.Close()
                Case Else
                    ' Do nothing
            End Select
        End If

    End Sub

    Private Sub frmAskSave_Paint(ByVal sender As Object, ByVal e As Windows.Forms.PaintEventArgs) Handles Me.Paint

        If Version.OperatingSystem.IsWindowsVistaOrGreater Then

            ' replicate the Vista color theme

            Using b As New System.Drawing.SolidBrush(Drawing.SystemColors.Window)
                ' The band's height is the button's top minus the gap below the button. For
                ' example, with a client height of 150, a button top of 115 and a button height of
                ' 23, the result is 276 - 23 - 150 = 103.
                e.Graphics.FillRectangle(b, 0, 0, Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height)
            End Using

            ' The divider is drawn at the same y as the band's lower edge.
            Using p As New Pen(Drawing.SystemColors.ControlDark, 1)
                e.Graphics.DrawLine(p, _
                                    0, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height, _
                                    Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height)
            End Using

        End If

    End Sub

End Class
