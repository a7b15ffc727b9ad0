''' <summary>
''' Asks for a product key. A key is stored only through Version.ProductKey.RegisterProductKey,
''' so only a valid key closes the dialog with OK. Cancel (Exit on pre-release builds) closes it
''' without a key and leaves the choice of what follows to the caller.
''' </summary>
Public Class frmProductKey

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Me.Font = UI.Fonts.WindowFont

        If Version.IsPreRelease Then
            Me.lblMainInstruction.Text = My.Resources.frmProductKey_Strings.MainInstructionPreRelease
            Me.btnCancel.Text = My.Resources.frmProductKey_Strings.CancelButtonTextPreRelease
        Else
            Me.lblMainInstruction.Text = My.Resources.frmProductKey_Strings.MainInstructionRetail
            Me.btnCancel.Text = My.Resources.frmProductKey_Strings.CancelButtonTextRetail
        End If
        Me.ToolTip.ToolTipTitle = My.Resources.frmProductKey_Strings.InvalidCharacterBalloonTitle
    End Sub

    ''' <summary>
    ''' A product key holds only letters, digits and dashes.
    ''' </summary>
    Private Shared Function IsProductKeyText(ByVal text As String) As Boolean
        If String.IsNullOrEmpty(text) Then Return False
        For Each c As Char In text
            If Not (Char.IsLetterOrDigit(c) OrElse c = "-"c) Then Return False
        Next
        Return True
    End Function

    Private Sub txtProductKey_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProductKey.KeyPress
        ' Control characters such as Backspace pass; any other character that cannot be part of a
        ' key is dropped and a balloon explains why.
        If Char.IsControl(e.KeyChar) OrElse IsProductKeyText(e.KeyChar.ToString) Then
            Me.ToolTip.Hide(Me.txtProductKey)
        Else
            e.Handled = True
            Me.ToolTip.Show(My.Resources.frmProductKey_Strings.InvalidCharacterBalloonMessage, Me.txtProductKey, 0, Me.txtProductKey.Height, 3000)
        End If
    End Sub

    Private Sub txtProductKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProductKey.KeyDown
        ' The box's own shortcuts are off, so Ctrl+V comes here and only a product key is pasted.
        If e.Control AndAlso e.KeyCode = Keys.V Then
            e.SuppressKeyPress = True
            Dim text As String = String.Empty
            If Clipboard.ContainsText() Then text = Clipboard.GetText().Trim()
            If IsProductKeyText(text) Then
                Me.txtProductKey.Text = text
                Me.txtProductKey.SelectionStart = Me.txtProductKey.TextLength
            Else
                MessageBox.Show(My.Resources.frmProductKey_Strings.PasteKeyErrorMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim key As String = Me.txtProductKey.Text.Trim()

        If Version.ProductKey.RegisterProductKey(key) Then
            MessageBox.Show(My.Resources.frmProductKey_Strings.ValidProductKeyMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Return
        End If

        ' The key was refused. It is checked again only to tell the user why; nothing is stored.
        Dim message As String
        Try
            Select Case Version.ProductKey.ValidateProductKey(key, New Integer, New Version.ReleaseType, New Version.ProductKey.ProductKeyFlags, New Date)
                Case Version.ProductKey.ProductKeyStates.Expired
                    message = My.Resources.frmProductKey_Strings.ExpiredProductKeyMessage
                Case Version.ProductKey.ProductKeyStates.Valid
                    ' Valid but not stored: the key file could not be written.
                    message = My.Resources.frmProductKey_Strings.ValidateProductKeyErrorMessage
                Case Else
                    message = My.Resources.frmProductKey_Strings.InvalidProductKeyMessage
            End Select
        Catch ex As Exception
            ' Too few or non-hex digits fail to parse, which means the key is not valid; any other
            ' failure means it could not be checked.
            If TypeOf ex.InnerException Is FormatException OrElse TypeOf ex.InnerException Is ArgumentOutOfRangeException Then
                message = My.Resources.frmProductKey_Strings.InvalidProductKeyMessage
            Else
                message = My.Resources.frmProductKey_Strings.ValidateProductKeyErrorMessage
            End If
        End Try

        MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Me.txtProductKey.Focus()
        Me.txtProductKey.SelectAll()
    End Sub

End Class
