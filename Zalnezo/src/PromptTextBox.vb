''' <summary>
''' Turns a Windows Forms text box into one that shows placeholder text while empty. The prompt is
''' kept in Text itself, and ForeColor and Font style switch between a prompt pair and a normal
''' pair. ShowPrompt is the single switch: its setter writes the prompt or an empty string with
''' SuppressTextChanged raised, then applies the matching color and style. The focus, key, mouse and
''' text-change overrides decide when to flip that switch. GetText, SetText and SetFont let callers
''' read, write and restyle the box without treating the prompt as user input.
''' </summary>
Public Class PromptTextBox
    Inherits System.Windows.Forms.TextBox

#Region " Private Members "

    ' This is needed to prevent multiple re-entrant OnTextChanged events -- we need to set
    ' Text when we want to ignore it, but we do not want to get the TextChanged event in 
    ' this case.
    Private SuppressTextChanged As Boolean = False
    ''' <summary>
    ''' Set in WndProc when message 123 arrives and cleared by the next OnMouseLeave, which will not
    ''' restore the prompt while it is set.
    ''' </summary>
    Private ContextMenuVisible As Boolean = False

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' When True, OnEnter keeps the prompt, and OnTextChanged and OnMouseLeave bring it back
    ''' whenever the box becomes empty. When False, the prompt is removed on entry and only OnLeave
    ''' restores it.
    ''' </summary>
    <System.ComponentModel.Category("Prompt"), System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Specifies whether to continue showing the prompt after the text box receives focus and until the user starts inputting text.")> _
    Public Property AllowPromptWhileFocused() As Boolean
        Get
            Return _AllowPromptWhileFocused
        End Get
        Set(ByVal value As Boolean)
            _AllowPromptWhileFocused = value
        End Set
    End Property
    Private _AllowPromptWhileFocused As Boolean = False

    ''' <summary>
    ''' The designer finds ResetX and ShouldSerializeX methods by name; each pair makes its value
    ''' the default, so only a different value is written to the form's code.
    ''' </summary>
    Protected Sub ResetNormalFontStyle()
        Me.NormalFontStyle = FontStyle.Regular
    End Sub

    Protected Function ShouldSerializeNormalFontStyle() As Boolean
        Return Me.NormalFontStyle <> FontStyle.Regular
    End Function

    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("The font style used to display normal text in the control.")> _
    Public Property NormalFontStyle() As FontStyle
        Get
            Return Me._NormalFontStyle
        End Get
        Set(ByVal value As FontStyle)
            ' The stored style always changes, but the live Font only changes while normal text is
            ' on screen; otherwise the ShowPrompt setter applies it on the next switch to False.
            Me._NormalFontStyle = value

            If Not Me.ShowPrompt Then
                ' A family lacking the style keeps its current Font; for example, asking for Bold
                ' on a family with no bold face leaves Font untouched.
                If Me.Font.FontFamily.IsStyleAvailable(value) Then
                    Me.Font = New Font(Me.Font, value)
                End If
            End If
        End Set
    End Property
    Private _NormalFontStyle As System.Drawing.FontStyle = Drawing.FontStyle.Regular

    Protected Sub ResetNormalForeColor()
        Me.NormalForeColor = System.Drawing.SystemColors.WindowText
    End Sub

    Protected Function ShouldSerializeNormalForeColor() As Boolean
        Return Me.NormalForeColor <> System.Drawing.SystemColors.WindowText
    End Function

    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("The color of normal text in this control.")> _
    Public Property NormalForeColor() As System.Drawing.Color
        Get
            Return Me._NormalForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me._NormalForeColor = value

            If Not Me.ShowPrompt Then
                Me.ForeColor = value
            End If
        End Set
    End Property
    Private _NormalForeColor As System.Drawing.Color = System.Drawing.SystemColors.WindowText

    Protected Sub ResetPromptFontStyle()
        Me.PromptFontStyle = FontStyle.Italic
    End Sub

    Protected Function ShouldSerializePromptFontStyle() As Boolean
        Return Me.PromptFontStyle <> FontStyle.Italic
    End Function

    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("The font style used to display the prompt in the control."), _
    System.ComponentModel.DefaultValue(FontStyle.Italic)> _
    Public Property PromptFontStyle() As FontStyle
        Get
            Return Me._PromptFontStyle
        End Get
        Set(ByVal value As FontStyle)
            Me._PromptFontStyle = value
            ' Mirrors NormalFontStyle: the live Font changes only while the prompt is on screen.
            If Me.ShowPrompt Then
                If Me.Font.FontFamily.IsStyleAvailable(value) Then
                    Me.Font = New Font(Me.Font, value)
                End If
            End If
        End Set
    End Property
    Private _PromptFontStyle As System.Drawing.FontStyle = Drawing.FontStyle.Italic

    Protected Sub ResetPromptForeColor()
        Me.PromptForeColor = System.Drawing.SystemColors.GrayText
    End Sub

    Protected Function ShouldSerializePromptForeColor() As Boolean
        Return Me.PromptForeColor <> System.Drawing.SystemColors.GrayText
    End Function

    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("The color of prompt text in this control.")> _
    Public Property PromptForeColor() As System.Drawing.Color
        Get
            Return Me._PromptForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me._PromptForeColor = value
            If Me.ShowPrompt Then
                Me.ForeColor = value
            End If
        End Set
    End Property
    Private _PromptForeColor As System.Drawing.Color = System.Drawing.SystemColors.GrayText

    <System.ComponentModel.Category("Prompt"), System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("The initial prompt text to display.")> _
    Public Property PromptText() As String
        Get
            Return Me._PromptText
        End Get
        Set(ByVal value As String)
            Me._PromptText = value

            ' Reassigning True rewrites Text with the new prompt and reapplies color and style;
            ' while normal text shows, only the stored value changes.
            If Me.ShowPrompt Then
                Me.ShowPrompt = True
            End If
        End Set
    End Property
    Private _PromptText As String = System.String.Empty

    <System.ComponentModel.Category("Prompt"), System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("Gets or sets a value specifying whether the text prompt is currently being shown."), _
    System.ComponentModel.DefaultValue(False)> _
    Public Property ShowPrompt() As Boolean
        Get
            Return Me._ShowPrompt
        End Get
        Set(ByVal value As Boolean)
            Me._ShowPrompt = value
            If value Then
                ' With the flag set, OnTextChanged returns before calling the base, so writing the
                ' prompt raises no TextChanged event.
                Me.SuppressTextChanged = True
                Me.Text = Me.PromptText
                Me.SuppressTextChanged = False

                ' Puts the caret at the start of the prompt with nothing selected.
                Me.SelectionStart = 0
                Me.SelectionLength = 0

                Me.ForeColor = Me.PromptForeColor
                ' If the family has no face in PromptFontStyle, the current style is kept and only
                ' the color marks the prompt.
                If Me.Font.FontFamily.IsStyleAvailable(Me.PromptFontStyle) Then
                    Me.Font = New Font(Me.Font, Me.PromptFontStyle)
                End If
            Else
                ' Without suppression, clearing Text here with AllowPromptWhileFocused on would
                ' make OnTextChanged see an empty box and set ShowPrompt straight back to True.
                Me.SuppressTextChanged = True
                Me.Text = System.String.Empty
                Me.SuppressTextChanged = False

                Me.ForeColor = Me.NormalForeColor
                If Me.Font.FontFamily.IsStyleAvailable(Me.NormalFontStyle) Then
                    Me.Font = New Font(Me.Font, Me.NormalFontStyle)
                End If

            End If
        End Set
    End Property
    Private _ShowPrompt As Boolean = False

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' An alternative to Text that bypasses the prompt.
    ''' </summary>
    ''' <returns>The current Text if a prompt is not being shown; otherwise String.Empty.</returns>
    Public Function GetText() As String
        ' With prompt "Name" showing, Text returns "Name", but this returns an empty string.
        Return If(Me.ShowPrompt, String.Empty, Me.Text)
    End Function

    ''' <summary>
    ''' An alternative to Font that respects the Prompt and Normal font styles.
    ''' </summary>
    ''' <param name="f">The Font to use as the basis of the resulting Font.</param>
    Public Sub SetFont(ByVal f As Font)
        ' The family of f, not the current Font, decides whether the style is available; when the
        ' current mode's style is missing, f is used as given.
        If Me.ShowPrompt Then
            If f.FontFamily.IsStyleAvailable(Me.PromptFontStyle) Then
                Me.Font = New Font(f, Me.PromptFontStyle)
            Else
                Me.Font = f
            End If
        Else
            If f.FontFamily.IsStyleAvailable(Me.NormalFontStyle) Then
                Me.Font = New Font(f, Me.NormalFontStyle)
            Else
                Me.Font = f
            End If
        End If
    End Sub

    ''' <summary>
    ''' An alternative to Text that sets the Text, and hides the prompt if text is not empty.
    ''' </summary>
    ''' <param name="text">The text to set the textbox to.</param>
    Public Sub SetText(ByVal text As String)
        ' Nothing or an empty string leaves the box as it was, prompt included. Otherwise the
        ' prompt is cleared first, so the new text gets normal color and style and raises
        ' TextChanged normally.
        If Not String.IsNullOrEmpty(text) Then
            Me.ShowPrompt = False
            Me.Text = text
        End If
    End Sub

#End Region

#Region " Protected Events "

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        ' Acts only when the prompt is showing. Keeping it reassigns True, which rewrites the
        ' prompt and returns the caret to 0; otherwise the box is emptied for typing.
        If Me.ShowPrompt Then
            If Me.AllowPromptWhileFocused Then
                Me.ShowPrompt = True
            Else
                Me.ShowPrompt = False
            End If
        End If
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)

        ' Any text, even a single space, keeps the prompt hidden on leaving; only TextLength 0
        ' restores it.
        If Me.TextLength = 0 Then
            Me.ShowPrompt = True
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)

        ' While the prompt shows, caret movement and editing keys have their key press suppressed,
        ' so the prompt characters are never moved through or deleted. Any other key, including a
        ' lone modifier such as Shift, clears the prompt before the character is produced, so it
        ' lands in an empty box.
        If Me.ShowPrompt Then
            Select Case e.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                    e.SuppressKeyPress = True
                Case Keys.Back, Keys.Delete, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.CapsLock, Keys.NumLock, Keys.Scroll
                    e.SuppressKeyPress = True
                Case Else
                    Me.ShowPrompt = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' A click removes the prompt, so the caret cannot be placed inside prompt text.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)

        If Me.ShowPrompt Then
            Me.ShowPrompt = False
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)

        ' Restores the prompt in a focused, empty box only when AllowPromptWhileFocused is on and
        ' message 123 has not been seen since the last mouse leave. The flag is then cleared
        ' either way.
        If Not Me.ShowPrompt AndAlso Me.AllowPromptWhileFocused AndAlso _
          Me.Focused AndAlso Me.TextLength = 0 AndAlso Not Me.ContextMenuVisible Then
            Me.ShowPrompt = True
        End If

        If Me.ContextMenuVisible Then
            Me.ContextMenuVisible = False
        End If
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Returning before MyBase.OnTextChanged means TextChanged handlers never see the prompt
        ' being written or removed.
        If Me.SuppressTextChanged Then
            Exit Sub
        End If
        MyBase.OnTextChanged(e)

        ' Deleting the last character with AllowPromptWhileFocused on brings the prompt straight
        ' back; this check does not look at Focused.
        If Not Me.ShowPrompt AndAlso Me.AllowPromptWhileFocused AndAlso Me.TextLength = 0 _
          Then
            Me.ShowPrompt = True
        End If
    End Sub

    Protected Overrides Sub OnParentFontChanged(ByVal e As System.EventArgs)
        MyBase.OnParentFontChanged(e)

        ' The parent's font is taken with the current mode's style, or cloned unchanged if its
        ' family lacks that style. Any exception, such as Parent being Nothing, is swallowed and
        ' Font stays as it was.
        If Me.ShowPrompt Then
            ' Cloning is an unbelievable hack, but Microsoft suggests it when you want to 
            ' set the font of Control to the font of Control.Parent.
            Try
                If Me.Parent.Font.FontFamily.IsStyleAvailable(Me.PromptFontStyle) Then
                    Me.Font = New Font(Me.Parent.Font, Me.PromptFontStyle)
                Else
                    Me.Font = Me.Parent.Font.Clone
                End If
            Catch
            End Try
        Else
            Try
                If Me.Parent.Font.FontFamily.IsStyleAvailable(Me.NormalFontStyle) Then
                    Me.Font = New Font(Me.Parent.Font, Me.NormalFontStyle)
                Else
                    Me.Font = Me.Parent.Font.Clone
                End If
            Catch
            End Try
        End If
    End Sub

    Protected Overrides Sub OnParentForeColorChanged(ByVal e As System.EventArgs)
        MyBase.OnParentForeColorChanged(e)

        Try
            ' NormalForeColor follows the parent even while the prompt shows, so the parent's
            ' color is used once normal text returns. Its setter already updates ForeColor when
            ' not prompting, and the block below repeats that.
            Me.NormalForeColor = Me.Parent.ForeColor
        Catch
        End Try
        If Not Me.ShowPrompt Then
            Try
                Me.ForeColor = Me.Parent.ForeColor
            Catch
            End Try
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' Message 123 is only noted here; every message, this one included, still goes to the
            ' base handler.
            Case 123 '0x7B
                Me.ContextMenuVisible = True
        End Select
        MyBase.WndProc(m)
    End Sub

#End Region

End Class
