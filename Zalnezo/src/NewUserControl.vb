' Collects a username, password and optional security code for a new user and checks them before
' the caller accepts them. Group policy options shape both the text shown, once on load, and the
' checks in ValidateCredentials, which use the same minimum password length of at least 8 and the
' same complexity switch. The security code checkbox drives the code box: checking it enables the
' box and fills it with a generated code, and unchecking disables and clears it.
' ValidateCredentials stops at the first failed check, shows a message and focuses the offending
' box, and ends with a confirmation dialog that must repeat the entered values.
Imports Zalnezo.UI

Public Class NewUserControl
    ''' <summary>
    ''' Determines what type of username validation should be performed by the ValidateCredentials method.
    ''' </summary>
    Public Enum UsernameValidation
        ''' <summary>
        ''' No username validation will be performed.
        ''' </summary>
        None
        ''' <summary>
        ''' Validates that the specified username is not currently used in any open vault file unless it belongs to the currently logged on user.
        ''' </summary>
        UsernameUniqueExceptCurrentUser
        ''' <summary>
        ''' Validates that the specified username is not currently used in any open vault file, even for the currently logged on user.
        ''' </summary>
        UsernameUniqueNoExceptions
    End Enum
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.lnkPasswordComplexityRequirements.SetLinkColor(SystemColors.HotTrack)
    End Sub
    Public Property Username() As String
        Get
            Return txtUsername.Text
        End Get
        Set(ByVal value As String)
            txtUsername.Text = value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return txtPassword.Text
        End Get
        Set(ByVal value As String)
            txtPassword.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the security code in this control.
    ''' </summary>
    ''' <remarks>This property will return an empty string if the 'Use security code' checkbox is unchecked or the security code textbox is empty.</remarks>
    Public Property SecurityCode() As String
        Get
            Return txtSecurityCode.Text
        End Get
        Set(ByVal value As String)
            ' Changing Checked raises chkUseSecurityCode_CheckedChanged, which clears or fills the
            ' code box. The explicit Clear still matters when the box was already unchecked,
            ' because then no event fires.
            If String.IsNullOrEmpty(value) Then
                chkUseSecurityCode.Checked = False
                txtSecurityCode.Clear()
            Else
                chkUseSecurityCode.Checked = True
                ' This assignment must come after Checked is set to True, because the event
                ' handler writes a freshly generated code into the box and this line overwrites it
                ' with the given value.
                txtSecurityCode.Text = value
            End If
        End Set
    End Property
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Runs after the base load so the designer-created labels already hold their text,
        ' including the "{0}" placeholder that ApplyPasswordRuleUIChanges fills in.
        Me.ApplyPasswordRuleUIChanges()
    End Sub
    Private Sub NewUserControl_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged
        ' Keeps the security code box bold whenever the control's font changes, for example when a
        ' parent form passes down a new font.
        Me.txtSecurityCode.Font = Fonts.MakeBold(Me.Font)
    End Sub
    ''' <summary>
    ''' Checks/unchecks the security code checkbox.
    ''' </summary>
    Private Sub chkUseSecurityCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseSecurityCode.CheckedChanged
        Const UNCHECKED As Boolean = False
        Const CHECKED As Boolean = True
        ' The handler reads the sender's state, so it responds the same way to user clicks and to
        ' code that sets Checked, such as the SecurityCode setter and the group policy handling.
        Dim checkboxState As Boolean = CType(sender, CheckBox).Checked

        If checkboxState = UNCHECKED Then
            Me.lblSecurityCode.Enabled = False
            Me.txtSecurityCode.Enabled = False
            Me.txtSecurityCode.Clear()
            Me.btnNewSecurityCode.Enabled = False
        ElseIf checkboxState = CHECKED Then
            Me.lblSecurityCode.Enabled = True
            Me.txtSecurityCode.Enabled = True
            ' Each check replaces any earlier code with a new generated one, so re-checking the
            ' box never restores a previous value.
            Me.txtSecurityCode.Text = Marshal.KeyGeneration.GenerateRandomCode()
            Me.btnNewSecurityCode.Enabled = True
        End If
    End Sub

    Private Sub btnNewSecurityCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewSecurityCode.Click
        Me.txtSecurityCode.Text = Marshal.KeyGeneration.GenerateRandomCode()
    End Sub

    Private Sub TextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.Enter, txtPassword.Enter, txtSecurityCode.Enter
        ' Selecting all text on entry lets the user overwrite a field by typing, which also
        ' matches the SelectAll calls that follow validation failures.
        CType(sender, TextBox).SelectAll()
    End Sub
#Region "Validation"
    ''' <summary>
    ''' Changes the UI to match the password rules in the group policy options.
    ''' </summary>
    Private Sub ApplyPasswordRuleUIChanges()
        If Options.GroupPolicy.PasswordComplexityEnforcedIsSet() AndAlso Options.GroupPolicy.PasswordComplexityEnforcedGetValue() Then
            ' The complexity text replaces the label before the "{0}" substitution below, so its
            ' own placeholder still receives the length.
            lblMainInstruction.Text = Strings.GetString("Zalnezo.NewUserControl.Strings", GetType(NewUserControl).Assembly, "MainInstructionPasswordComplexityEnforced")
            lnkPasswordComplexityRequirements.Show()
        End If

        If Options.GroupPolicy.PasswordMinLengthIsSet() Then
            Dim passwordLength As Integer = Options.GroupPolicy.PasswordMinLengthGetValue()
            ' The displayed length never drops below 8, matching ValidateCredentials: a policy of
            ' 6 shows 8, and a policy of 12 shows 12.
            If passwordLength > 8 Then
                lblMainInstruction.Text = lblMainInstruction.Text.Replace("{0}", passwordLength.ToString())
            Else
                lblMainInstruction.Text = lblMainInstruction.Text.Replace("{0}", "8")
            End If
        Else
            lblMainInstruction.Text = lblMainInstruction.Text.Replace("{0}", "8")
        End If

        If Options.GroupPolicy.SecurityCodeRequiredIsSet() AndAlso Options.GroupPolicy.SecurityCodeRequiredGetValue() Then
            lblSecurityCodeInstruction.Text = Strings.GetString("Zalnezo.NewUserControl.Strings", GetType(NewUserControl).Assembly, "SecurityCodeInstructionCodeRequired")
            ' Checking the box fires the CheckedChanged handler, which enables the code box and
            ' generates a code. Hiding the box afterwards stops the user from unchecking it.
            chkUseSecurityCode.Checked = True
            chkUseSecurityCode.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Validates the credentials specified in this control.
    ''' </summary>
    ''' <returns>Returns True if information is correct, otherwise False.</returns>
    ''' <remarks>This method will show a confirmation form if the credentials are correct.</remarks>
    Public Function ValidateCredentials(Optional ByVal validateUsername As UsernameValidation = UsernameValidation.None) As Boolean
        ' Codes must have exactly this many characters, and the loop further down requires every
        ' one of them to be a digit.
        Const VALID_SECURITY_CODE_LENGTH As Integer = 5

        ' Validate the username
        If Me.txtUsername.TextLength = 0 Then
            MessageBox.Show(Strings.GetString("NullUsernameMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.txtUsername.Focus()
            Return False
        End If

        ' Validate the password
        Dim passwordMinLength As Integer = 8
        If Options.GroupPolicy.PasswordMinLengthIsSet() Then
            passwordMinLength = Options.GroupPolicy.PasswordMinLengthGetValue()
            ' A policy value below 8 is raised to 8. For example, a policy of 6 still requires 8
            ' characters, while a policy of 10 requires 10.
            If passwordMinLength < 8 Then
                passwordMinLength = 8
            End If
        End If
        If txtPassword.TextLength < passwordMinLength Then
            MessageBox.Show(Strings.GetString("Zalnezo.NewUserControl.Strings", GetType(NewUserControl).Assembly, "InvalidPasswordLengthMessage").Replace("{0}", passwordMinLength.ToString()), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPassword.Focus()
            txtPassword.SelectAll()
            Return False
        End If

        ' Password complexity rules
        If Options.GroupPolicy.PasswordComplexityEnforcedIsSet() AndAlso Options.GroupPolicy.PasswordComplexityEnforcedGetValue() Then
            Dim requirementCount As Integer = 0
            ' Create a copy of the password and check for failed requirements.
            Dim passwordCopy As String = txtPassword.Text
            If passwordCopy.IndexOfAny(PasswordGenerator.UppercaseLetters) > -1 Then
                requirementCount += 1
            End If
            If passwordCopy.IndexOfAny(PasswordGenerator.LowercaseLetters) > -1 Then
                requirementCount += 1
            End If
            If passwordCopy.IndexOfAny(PasswordGenerator.Numbers) > -1 Then
                requirementCount += 1
            End If
            If passwordCopy.IndexOfAny(PasswordGenerator.SpecialCharacters) > -1 Then
                requirementCount += 1
            End If
            passwordCopy = Nothing
            ' At least three of the four character classes must appear. For example, "abcDEF12"
            ' has upper, lower and digits (3) and passes, while "abcdefg1" has only lower and
            ' digits (2) and fails.
            If requirementCount < 3 Then
                MessageBox.Show(GetPasswordComplexityRulesString(), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPassword.Focus()
                txtPassword.SelectAll()
                Return False
            End If
        End If

        ' Validate the security code if it will be used.
        If Me.chkUseSecurityCode.Checked OrElse (Options.GroupPolicy.SecurityCodeRequiredIsSet() AndAlso Options.GroupPolicy.SecurityCodeRequiredGetValue()) Then
            If txtSecurityCode.TextLength <> VALID_SECURITY_CODE_LENGTH Then
                MessageBox.Show(Strings.GetString("InvalidSecurityCodeExceptionMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtSecurityCode.Focus()
                txtSecurityCode.SelectAll()
                Return False
            End If
            ' Ensure that all the characters are digits.
            Dim codeAsCharArray() As Char = txtSecurityCode.Text.ToCharArray()
            For i As Integer = 0 To codeAsCharArray.Length - 1
                Dim tempChar As Char = codeAsCharArray(i)
                If Not Char.IsDigit(tempChar) Then
                    MessageBox.Show(Strings.GetString("InvalidSecurityCodeExceptionMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtSecurityCode.Focus()
                    txtSecurityCode.SelectAll()
                    Return False
                End If
            Next
        End If

        ' Ensure that the specified username is unique
        If validateUsername <> UsernameValidation.None Then
            ' The name is searched case-insensitively across every user in every open vault file,
            ' so "Admin" clashes with an existing "admin".
            For Each vaultFile As File.VaultFile In File.Files
                For Each user As Users.User In vaultFile.Users
                    If String.Compare(user.Name, txtUsername.Text, StringComparison.OrdinalIgnoreCase) = 0 Then
                        ' With UsernameUniqueExceptCurrentUser, a match is skipped when the typed
                        ' name equals the logged-on user's own name. Continue For moves on to the
                        ' next user in the same vault file.
                        If validateUsername <> UsernameValidation.UsernameUniqueNoExceptions AndAlso Users.CurrentUser IsNot Nothing AndAlso String.Compare(Users.CurrentUser.Name, Me.txtUsername.Text, StringComparison.OrdinalIgnoreCase) = 0 Then
                            Continue For
                        End If
                        MessageBox.Show(Strings.GetString("Zalnezo.frmNewUser.Strings", GetType(frmNewUser).Assembly, "DuplicateUserNameMessage").Replace("{0}", txtUsername.Text), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.txtUsername.Focus()
                        Me.txtUsername.SelectAll()
                        Return False
                    End If
                Next
            Next
        End If

        ' Show the confirmation form.
        Dim passwordForm As frmPassword = Nothing
        ' The dialog is shown again until the entries match or the user cancels. A mismatch shows
        ' an error and repeats the loop, and cancel returns False.
        Do
            If Me.chkUseSecurityCode.Checked Then
                passwordForm = New frmPassword(frmPassword.ModeType.ConfirmPasswordCode)
            Else
                passwordForm = New frmPassword(frmPassword.ModeType.ConfirmPasswordOnly)
            End If
            If passwordForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The password is compared case-sensitively, while the security code is compared
                ' ignoring case.
                If String.Compare(passwordForm.txtPassword.Text, Me.txtPassword.Text, False, System.Globalization.CultureInfo.InvariantCulture) = 0 _
                        AndAlso String.Compare(passwordForm.txtCode.Text, Me.txtSecurityCode.Text, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Exit Do
                Else
                    MessageBox.Show(Strings.GetString("InvalidPasswordOrSecurityCodeMessage"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                passwordForm.Dispose()
                Return False
            End If
            ' Each pass creates a new form, so the form from the failed attempt is disposed here
            ' before the loop repeats.
            passwordForm.Dispose()
        Loop
        ' Reached only through Exit Do, so this disposes the form whose entries matched.
        passwordForm.Dispose()
        Return True
    End Function
    Private Function GetPasswordComplexityRulesString() As String
        Dim message As String
        Dim sb As New System.Text.StringBuilder()
        For Each specialChar As Char In PasswordGenerator.SpecialCharacters
            sb.Append(specialChar)
            sb.Append(" "c)
        Next
        ' Removes the trailing space left by the loop, so two characters X and Y become "X Y"
        ' instead of "X Y ".
        sb.Remove(sb.Length - 1, 1)
        message = Strings.GetString("Zalnezo.NewUserControl.Strings", GetType(NewUserControl).Assembly, "PasswordComplexityRulesMessage").Replace("{0}", sb.ToString())
        Return message
    End Function
    Private Sub lnkPasswordComplexityRequirements_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPasswordComplexityRequirements.LinkClicked
        ' Shows the same rules text that a complexity failure in ValidateCredentials shows, but
        ' with no icon because it is informational.
        MessageBox.Show(GetPasswordComplexityRulesString(), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.None)
    End Sub
#End Region
End Class
