' A form where the user picks a password length and, for each of five character sets, whether the
' set is included and how many of its characters must appear; it shows a newly generated password.
' Every change to a checkbox, count, length or custom text ends in GeneratePassword, which reads
' the controls and hands them to PasswordGenerator.GeneratePassword. After a count or length
' change, the spinners' Maximum values and the length's Minimum are recalculated so the sum of the
' minimums stays within the length. Callers can preset values through public properties that use
' -1 to mean a set is off, and Mode switches between an OK/Cancel dialog and a form with only a
' Close button.
Option Strict On
Option Explicit On

Imports System.Text

Public Class frmPasswordGenerator

#Region " Declarations "
    ''' <summary>
    ''' Backing field for Mode. It is only ever written through the Mode setter, which also adjusts
    ''' the buttons.
    ''' </summary>
    Private m_Mode As Modes
#End Region


#Region " Constructor "
    ''' <summary>
    ''' InitializeComponent must run first because the Mode setter and the tooltip code touch
    ''' controls it creates. GeneratePassword runs last so the text box already holds a password
    ''' when the form opens.
    ''' </summary>
    Public Sub New(Optional ByVal mode As Modes = Modes.Normal)

        InitializeComponent()

        'Restore UI settings
        Me.Font = UI.Fonts.WindowFont

        'Set mode
        Me.Mode = mode

        'Load tooltip text with character set(s)
        Dim sb As New StringBuilder
        For Each c As Char In PasswordGenerator.SpecialCharacters
            sb.Append(c)
            sb.Append(" "c)
        Next
        sb.Remove(sb.Length - 1, 1)
        ' The designer tooltip text contains a {0} placeholder, which is replaced with the
        ' character list built above.
        ToolTipLongAutoPopDelay.SetToolTip(chkIncludeSpecialCharacters, ToolTipLongAutoPopDelay.GetToolTip(chkIncludeSpecialCharacters).Replace("{0}", sb.ToString))

        'Initial generation
        GeneratePassword()

    End Sub
#End Region


#Region " Mode "
    Public Enum Modes
        Normal
        Standalone
    End Enum

    ''' <summary>
    ''' The setter loads localized button captions from the Zalnezo.Strings resources. In Standalone
    ''' the OK button is hidden, so the Close-captioned button, which sets DialogResult.Cancel, is
    ''' the only way out.
    ''' </summary>
    Public Property Mode() As Modes
        Get
            Return m_Mode
        End Get
        Set(ByVal value As Modes)
            m_Mode = value

            'Set our resource helper object
            Dim rm As New System.Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly)

            'Set UI
            Select Case value
                Case Modes.Normal
                    btnOK.Show()
                    btnCancel.Text = rm.GetString("CancelButtonText")
                Case Modes.Standalone
                    btnOK.Hide()
                    btnCancel.Text = rm.GetString("CloseButtonText")
            End Select

        End Set
    End Property
#End Region


#Region " General code "
    ''' <summary>
    ''' An unchecked set is passed as -1 and a checked one as its minimum count. IIf evaluates both
    ''' branches and returns Object, hence the CInt around each. The custom text is passed even when
    ''' its set is off.
    ''' </summary>
    Private Sub GeneratePassword()
        'Call PasswordGenerator function with appropriate arguments
        txtGeneratedPassword.Text = PasswordGenerator.GeneratePassword(Convert.ToInt32(numPasswordLength.Value), CInt(IIf(chkIncludeUppercaseLetters.Checked, numMinimumUppercaseLetters.Value, -1)), CInt(IIf(chkIncludeLowercaseLetters.Checked, numMinimumLowercaseLetters.Value, -1)), CInt(IIf(chkIncludeNumbers.Checked, numMinimumNumbers.Value, -1)), CInt(IIf(chkIncludeSpecialCharacters.Checked, numMinimumSpecialCharacters.Value, -1)), CInt(IIf(chkIncludeCustomCharacters.Checked, numMinimumCustomCharacters.Value, -1)), txtCustomCharacters.Text)
    End Sub


    ''' <summary>
    ''' The setter clamps into the spinner's range, because NumericUpDown.Value rejects values
    ''' outside it. Example: with the minimums summing to 8 the Minimum is 8, so setting 5 stores 8.
    ''' </summary>
    Public Property PasswordLength() As Integer
        Get
            Return Convert.ToInt32(numPasswordLength.Value)
        End Get
        Set(ByVal value As Integer)
            If value < numPasswordLength.Minimum Then
                numPasswordLength.Value = numPasswordLength.Minimum
            ElseIf value > numPasswordLength.Maximum Then
                numPasswordLength.Value = numPasswordLength.Maximum
            Else
                numPasswordLength.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same convention as GeneratePassword: -1 means the set is off. A negative value
    ''' unchecks the box, and its CheckedChanged handler then zeroes the count. A non-negative value
    ''' is assigned unclamped, so it must lie within the spinner's current range.
    ''' </summary>
    Public Property MinimumUppercaseLetters() As Integer
        Get
            If chkIncludeUppercaseLetters.Checked Then
                Return Convert.ToInt32(numMinimumUppercaseLetters.Value)
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                chkIncludeUppercaseLetters.Checked = False
            Else
                chkIncludeUppercaseLetters.Checked = True
                numMinimumUppercaseLetters.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same convention and rules as MinimumUppercaseLetters, applied to lowercase letters.
    ''' </summary>
    Public Property MinimumLowercaseLetters() As Integer
        Get
            If chkIncludeLowercaseLetters.Checked Then
                Return Convert.ToInt32(numMinimumLowercaseLetters.Value)
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                chkIncludeLowercaseLetters.Checked = False
            Else
                chkIncludeLowercaseLetters.Checked = True
                numMinimumLowercaseLetters.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same convention and rules as MinimumUppercaseLetters, applied to digits.
    ''' </summary>
    Public Property MinimumNumbers() As Integer
        Get
            If chkIncludeNumbers.Checked Then
                Return Convert.ToInt32(numMinimumNumbers.Value)
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                chkIncludeNumbers.Checked = False
            Else
                chkIncludeNumbers.Checked = True
                numMinimumNumbers.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same convention and rules as MinimumUppercaseLetters, applied to special characters.
    ''' </summary>
    Public Property MinimumSpecialCharacters() As Integer
        Get
            If chkIncludeSpecialCharacters.Checked Then
                Return Convert.ToInt32(numMinimumSpecialCharacters.Value)
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                chkIncludeSpecialCharacters.Checked = False
            Else
                chkIncludeSpecialCharacters.Checked = True
                numMinimumSpecialCharacters.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same convention and rules as MinimumUppercaseLetters. txtCustomCharacters_TextChanged also
    ''' toggles this checkbox.
    ''' </summary>
    Public Property MinimumCustomCharacters() As Integer
        Get
            If chkIncludeCustomCharacters.Checked Then
                Return Convert.ToInt32(numMinimumCustomCharacters.Value)
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                chkIncludeCustomCharacters.Checked = False
            Else
                chkIncludeCustomCharacters.Checked = True
                numMinimumCustomCharacters.Value = value
            End If
        End Set
    End Property
#End Region


#Region " Event handlers "
    'Cascade settings if character sets are turned on or off
    Private Sub chkIncludeUppercaseLetters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeUppercaseLetters.CheckedChanged
        ' Zeroing the count of a switched-off set frees its share of the length. That value change
        ' fires numMinimum_ValueChanged, which recomputes the limits. The regeneration afterwards
        ' runs even when the count was already 0.
        numMinimumUppercaseLetters.Enabled = DirectCast(sender, CheckBox).Checked
        If DirectCast(sender, CheckBox).Checked = False Then numMinimumUppercaseLetters.Value = 0
        GeneratePassword()
    End Sub

    Private Sub chkIncludeLowercaseLetters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeLowercaseLetters.CheckedChanged
        numMinimumLowercaseLetters.Enabled = DirectCast(sender, CheckBox).Checked
        If DirectCast(sender, CheckBox).Checked = False Then numMinimumLowercaseLetters.Value = 0
        GeneratePassword()
    End Sub

    Private Sub chkIncludeNumbers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeNumbers.CheckedChanged
        numMinimumNumbers.Enabled = DirectCast(sender, CheckBox).Checked
        If DirectCast(sender, CheckBox).Checked = False Then numMinimumNumbers.Value = 0
        GeneratePassword()
    End Sub

    Private Sub chkIncludeSpecialCharacters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeSpecialCharacters.CheckedChanged
        numMinimumSpecialCharacters.Enabled = DirectCast(sender, CheckBox).Checked
        If DirectCast(sender, CheckBox).Checked = False Then numMinimumSpecialCharacters.Value = 0
        GeneratePassword()
    End Sub

    Private Sub chkIncludeCustomCharacters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeCustomCharacters.CheckedChanged
        numMinimumCustomCharacters.Enabled = DirectCast(sender, CheckBox).Checked
        If DirectCast(sender, CheckBox).Checked = False Then numMinimumCustomCharacters.Value = 0
        GeneratePassword()
    End Sub


    'Turn on custom character set setting if the txtCustomCharacters TextBox contains some text
    Private Sub txtCustomCharacters_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomCharacters.TextChanged
        ' Typing custom characters switches the custom set on, and clearing the text switches it
        ' off, which in turn zeroes its minimum.
        If DirectCast(sender, TextBox).TextLength = 0 Then
            chkIncludeCustomCharacters.Checked = False
        Else
            chkIncludeCustomCharacters.Checked = True
        End If
    End Sub


    'OK click handler
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    ''' <summary>
    ''' Only the per-set maxima depend on the length. The length's own Minimum depends on the counts
    ''' alone, so it is not recomputed here.
    ''' </summary>
    Private Sub numPasswordLength_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numPasswordLength.ValueChanged
        GeneratePassword()
        SetMaxMinimumCharacters()
    End Sub

    ''' <summary>
    ''' One handler serves all five count spinners. It regenerates first, then updates each
    ''' spinner's Maximum and the length's Minimum from the new sum.
    ''' </summary>
    Private Sub numMinimum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numMinimumUppercaseLetters.ValueChanged, numMinimumLowercaseLetters.ValueChanged, numMinimumNumbers.ValueChanged, numMinimumSpecialCharacters.ValueChanged, numMinimumCustomCharacters.ValueChanged
        GeneratePassword()
        SetMaxMinimumCharacters()
        SetMinimumPasswordLength()
    End Sub

    Private Sub btnGeneratePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGeneratePassword.Click
        GeneratePassword()
    End Sub


    Private Sub btnCopyPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyPassword.Click
        ' An empty text box copies nothing. A failing Clipboard.SetText is swallowed, for example
        ' when another process holds the clipboard.
        If String.IsNullOrEmpty(txtGeneratedPassword.Text) = False Then
            Try
                Clipboard.SetText(txtGeneratedPassword.Text)
            Catch
                'Do nothing
            End Try

            ' With a signed-in user, the user is passed to
            ' Marshal.Clipboard.StartClearClipboardTimer. This runs even if the copy above failed.
            If Users.CurrentUser Is Nothing = False Then
                Marshal.Clipboard.StartClearClipboardTimer(Users.CurrentUser)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Unchecked sets contribute 0, because their CheckedChanged handlers reset their counts to 0.
    ''' </summary>
    Private ReadOnly Property MinimumCharactersCumulative() As Integer
        Get
            Return Convert.ToInt32(numMinimumUppercaseLetters.Value) + Convert.ToInt32(numMinimumLowercaseLetters.Value) + Convert.ToInt32(numMinimumNumbers.Value) + Convert.ToInt32(numMinimumSpecialCharacters.Value) + Convert.ToInt32(numMinimumCustomCharacters.Value)
        End Get
    End Property

    ''' <summary>
    ''' Room is the number of characters not yet reserved by any minimum. Each spinner may rise by
    ''' at most that amount. Example: length 12 and counts 2+2+2+0+0 give room 6, so the uppercase
    ''' Maximum becomes 2+6=8; raising it to 8 makes the sum exactly 12.
    ''' </summary>
    Private Sub SetMaxMinimumCharacters()
        Dim room As Integer = Convert.ToInt32(numPasswordLength.Value) - MinimumCharactersCumulative

        numMinimumUppercaseLetters.Maximum = numMinimumUppercaseLetters.Value + room
        numMinimumLowercaseLetters.Maximum = numMinimumLowercaseLetters.Value + room
        numMinimumNumbers.Maximum = numMinimumNumbers.Value + room
        numMinimumSpecialCharacters.Maximum = numMinimumSpecialCharacters.Value + room
        numMinimumCustomCharacters.Maximum = numMinimumCustomCharacters.Value + room
    End Sub

    ''' <summary>
    ''' The length can't drop below the sum of the minimums, and never below 1. Counts 3 and 2 give
    ''' a Minimum of 5; all zeros give 1.
    ''' </summary>
    Private Sub SetMinimumPasswordLength()
        numPasswordLength.Minimum = MinimumCharactersCumulative
        If numPasswordLength.Minimum = 0 Then numPasswordLength.Minimum = 1
    End Sub


    'Cancel click handler
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel also serves as the Close button in Standalone mode.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

End Class
