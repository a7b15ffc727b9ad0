''' <summary>
''' A dialog that lets the user pick, for each of four categories (telephone, email, address, credit
''' card), which stored value should be used, and whether that choice should be kept. Values come in
''' through the thirteen-argument constructor or the write-only properties; each non-empty value is
''' put into its radio button's caption, and that button and its category panel are shown. After the
''' OK button sets DialogResult.OK and closes the form, callers read the Selected* properties, which
''' map the checked radio button to a SmartAutoComplete enum value, and the PersistSelection* flags.
''' CheckedChanged handlers keep each category's persist checkbox unchecked and disabled while its
''' "None" button is chosen. Paint handlers draw a rule after each panel header and, on Vista or
''' later, a window-coloured band with a separator above the button row.
''' </summary>
Public Class frmAutoCompleteFieldSelect
    ''' <summary>
    ''' Applies only the shared styling and shows no option, so any values must then be supplied
    ''' through the write-only properties below.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        Me.Font = UI.Fonts.WindowFont
        Me.lblMainInstruction.Font = UI.Fonts.HeaderFont
        Me.lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        ' Each bold font is derived from the label's current font, so these lines must stay after
        ' InitializeComponent, which sets that font.
        Me.lblHeaderTelephone.Font = UI.Fonts.MakeBold(Me.lblHeaderTelephone.Font)
        Me.lblHeaderEmail.Font = UI.Fonts.MakeBold(Me.lblHeaderEmail.Font)
        Me.lblHeaderAddress.Font = UI.Fonts.MakeBold(Me.lblHeaderAddress.Font)
        Me.lblHeaderCreditCard.Font = UI.Fonts.MakeBold(Me.lblHeaderCreditCard.Font)
    End Sub

    ''' <summary>
    ''' Empty and Nothing are treated alike by String.IsNullOrEmpty, and such a value leaves its
    ''' radio button and panel untouched. Unlike the property setters, this constructor appends with
    ''' +=, so the designer caption stays as a prefix: a caption "Home: " given "555 0100" becomes
    ''' "Home: 555 0100".
    ''' </summary>
    Public Sub New(ByVal telephoneHome As String, ByVal telephoneWork As String, _
             ByVal telephoneMobile As String, ByVal telephoneFax As String, _
             ByVal telephonePager As String, ByVal email1 As String, _
             ByVal email2 As String, ByVal email3 As String, _
             ByVal addressMailing As String, ByVal addressBilling As String, _
             ByVal creditCard1 As String, ByVal creditCard2 As String, ByVal creditCard3 As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        Me.Font = UI.Fonts.WindowFont
        Me.lblMainInstruction.Font = UI.Fonts.HeaderFont
        Me.lblMainInstruction.ForeColor = UI.Colors.HeaderTextForeColor

        Me.lblHeaderTelephone.Font = UI.Fonts.MakeBold(Me.lblHeaderTelephone.Font)
        Me.lblHeaderEmail.Font = UI.Fonts.MakeBold(Me.lblHeaderEmail.Font)
        Me.lblHeaderAddress.Font = UI.Fonts.MakeBold(Me.lblHeaderAddress.Font)
        Me.lblHeaderCreditCard.Font = UI.Fonts.MakeBold(Me.lblHeaderCreditCard.Font)

        ' Every option in a category calls Show on the same panel, so the panel becomes visible as
        ' soon as any one of its values is non-empty; calling Show again on a visible panel
        ' changes nothing.
        If Not (String.IsNullOrEmpty(telephoneHome)) Then
            Me.rbTelephoneHome.Text += telephoneHome
            Me.rbTelephoneHome.Show()
            Me.pnlTelephone.Show()
        End If

        If Not (String.IsNullOrEmpty(telephoneWork)) Then
            Me.rbTelephoneWork.Text += telephoneWork
            Me.rbTelephoneWork.Show()
            Me.pnlTelephone.Show()
        End If

        If Not (String.IsNullOrEmpty(telephoneMobile)) Then
            Me.rbTelephoneMobile.Text += telephoneMobile
            Me.rbTelephoneMobile.Show()
            Me.pnlTelephone.Show()
        End If

        If Not (String.IsNullOrEmpty(telephoneFax)) Then
            Me.rbTelephoneFax.Text += telephoneFax
            Me.rbTelephoneFax.Show()
            Me.pnlTelephone.Show()
        End If

        If Not (String.IsNullOrEmpty(telephonePager)) Then
            Me.rbTelephonePager.Text += telephonePager
            Me.rbTelephonePager.Show()
            Me.pnlTelephone.Show()
        End If

        ' Email options follow the same pattern, with pnlEmail as their shared panel.
        If Not (String.IsNullOrEmpty(email1)) Then
            Me.rbEmail1.Text += email1
            Me.rbEmail1.Show()
            Me.pnlEmail.Show()
        End If

        If Not (String.IsNullOrEmpty(email2)) Then
            Me.rbEmail2.Text += email2
            Me.rbEmail2.Show()
            Me.pnlEmail.Show()
        End If

        If Not (String.IsNullOrEmpty(email3)) Then
            Me.rbEmail3.Text += email3
            Me.rbEmail3.Show()
            Me.pnlEmail.Show()
        End If

        ' Address options follow the same pattern, with pnlAddress as their shared panel.
        If Not (String.IsNullOrEmpty(addressMailing)) Then
            Me.rbAddressMailing.Text += addressMailing
            Me.rbAddressMailing.Show()
            Me.pnlAddress.Show()
        End If

        If Not (String.IsNullOrEmpty(addressBilling)) Then
            Me.rbAddressBilling.Text += addressBilling
            Me.rbAddressBilling.Show()
            Me.pnlAddress.Show()
        End If

        ' Credit card options follow the same pattern, with pnlCreditCard as their shared panel.
        If Not (String.IsNullOrEmpty(creditCard1)) Then
            Me.rbCreditCard1.Text += creditCard1
            Me.rbCreditCard1.Show()
            Me.pnlCreditCard.Show()
        End If

        If Not (String.IsNullOrEmpty(creditCard2)) Then
            Me.rbCreditCard2.Text += creditCard2
            Me.rbCreditCard2.Show()
            Me.pnlCreditCard.Show()
        End If

        If Not (String.IsNullOrEmpty(creditCard3)) Then
            Me.rbCreditCard3.Text += creditCard3
            Me.rbCreditCard3.Show()
            Me.pnlCreditCard.Show()
        End If
    End Sub

    ''' <summary>
    ''' ResetText sets the caption back to the control's default (empty for a RadioButton), so the
    ''' caption becomes exactly the value rather than prefix plus value as in the constructor.
    ''' Setting the property again replaces the earlier text. Setting an empty value is ignored and
    ''' neither clears nor hides an option shown earlier.
    ''' </summary>
    Friend WriteOnly Property TelephoneHome() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbTelephoneHome.ResetText()
                Me.rbTelephoneHome.Text += value
                Me.rbTelephoneHome.Show()
                Me.pnlTelephone.Show()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same replace-and-show rule as TelephoneHome, for the work button.
    ''' </summary>
    Friend WriteOnly Property TelephoneWork() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbTelephoneWork.ResetText()
                Me.rbTelephoneWork.Text += value
                Me.rbTelephoneWork.Show()
                Me.pnlTelephone.Show()
            End If
        End Set
    End Property

    Friend WriteOnly Property TelephoneMobile() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbTelephoneMobile.ResetText()
                Me.rbTelephoneMobile.Text += value
                Me.rbTelephoneMobile.Show()
                Me.pnlTelephone.Show()
            End If
        End Set
    End Property

    Friend WriteOnly Property TelephoneFax() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbTelephoneFax.ResetText()
                Me.rbTelephoneFax.Text += value
                Me.rbTelephoneFax.Show()
                Me.pnlTelephone.Show()
            End If
        End Set
    End Property

    Friend WriteOnly Property TelephonePager() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbTelephonePager.ResetText()
                Me.rbTelephonePager.Text += value
                Me.rbTelephonePager.Show()
                Me.pnlTelephone.Show()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same replace-and-show rule as the telephone setters, revealing pnlEmail.
    ''' </summary>
    Friend WriteOnly Property Email1() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbEmail1.ResetText()
                Me.rbEmail1.Text += value
                Me.rbEmail1.Show()
                Me.pnlEmail.Show()
            End If
        End Set
    End Property

    Friend WriteOnly Property Email2() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbEmail2.ResetText()
                Me.rbEmail2.Text += value
                Me.rbEmail2.Show()
                Me.pnlEmail.Show()
            End If
        End Set
    End Property

    Friend WriteOnly Property Email3() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbEmail3.ResetText()
                Me.rbEmail3.Text += value
                Me.rbEmail3.Show()
                Me.pnlEmail.Show()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same replace-and-show rule, revealing pnlAddress.
    ''' </summary>
    Friend WriteOnly Property AddressMailing() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbAddressMailing.ResetText()
                Me.rbAddressMailing.Text += value
                Me.rbAddressMailing.Show()
                Me.pnlAddress.Show()
            End If
        End Set
    End Property

    Friend WriteOnly Property AddressBilling() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbAddressBilling.ResetText()
                Me.rbAddressBilling.Text += value
                Me.rbAddressBilling.Show()
                Me.pnlAddress.Show()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same replace-and-show rule, revealing pnlCreditCard.
    ''' </summary>
    Friend WriteOnly Property CreditCard1() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbCreditCard1.ResetText()
                Me.rbCreditCard1.Text += value
                Me.rbCreditCard1.Show()
                Me.pnlCreditCard.Show()
            End If
        End Set
    End Property

    Friend WriteOnly Property CreditCard2() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbCreditCard2.ResetText()
                Me.rbCreditCard2.Text += value
                Me.rbCreditCard2.Show()
                Me.pnlCreditCard.Show()
            End If
        End Set
    End Property

    Friend WriteOnly Property CreditCard3() As String
        Set(ByVal value As String)
            If Not (String.IsNullOrEmpty(value)) Then
                Me.rbCreditCard3.ResetText()
                Me.rbCreditCard3.Text += value
                Me.rbCreditCard3.Show()
                Me.pnlCreditCard.Show()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Buttons are tested in the order Home, Work, Mobile, Fax, Pager, so if several were checked
    ''' the earliest wins. TelephoneNone is returned both when rbTelephoneNone is checked and when
    ''' nothing is checked.
    ''' </summary>
    Friend ReadOnly Property SelectedTelephone() As AutoComplete.SmartAutoComplete.TelephoneSelection
        Get
            If (Me.rbTelephoneHome.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneHome
            ElseIf (Me.rbTelephoneWork.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneWork
            ElseIf (Me.rbTelephoneMobile.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneMobile
            ElseIf (Me.rbTelephoneFax.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneFax
            ElseIf (Me.rbTelephonePager.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.TelephoneSelection.TelephonePager
            Else
                Return AutoComplete.SmartAutoComplete.TelephoneSelection.TelephoneNone
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same first-checked-wins mapping, in the order Email1, Email2, Email3, with EmailNone as the
    ''' fallback.
    ''' </summary>
    Friend ReadOnly Property SelectedEmail() As AutoComplete.SmartAutoComplete.EmailSelection
        Get
            If (Me.rbEmail1.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.EmailSelection.Email1
            ElseIf (Me.rbEmail2.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.EmailSelection.Email2
            ElseIf (Me.rbEmail3.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.EmailSelection.Email3
            Else
                Return AutoComplete.SmartAutoComplete.EmailSelection.EmailNone
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mailing is tested before Billing; AddressNone is the fallback when neither is checked.
    ''' </summary>
    Friend ReadOnly Property SelectedAddress() As AutoComplete.SmartAutoComplete.AddressSelection
        Get
            If (Me.rbAddressMailing.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
            ElseIf (Me.rbAddressBilling.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
            Else
                Return AutoComplete.SmartAutoComplete.AddressSelection.AddressNone
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same mapping, in the order CreditCard1 to CreditCard3, with CreditCardNone as the fallback.
    ''' </summary>
    Friend ReadOnly Property SelectedCreditCard() As AutoComplete.SmartAutoComplete.CreditCardSelection
        Get
            If (Me.rbCreditCard1.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard1
            ElseIf (Me.rbCreditCard2.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard2
            ElseIf (Me.rbCreditCard3.Checked = True) Then
                Return AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCard3
            Else
                Return AutoComplete.SmartAutoComplete.CreditCardSelection.CreditCardNone
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the raw checkbox state. This is always False while rbTelephoneNone is checked,
    ''' because its handler clears the checkbox and disables it.
    ''' </summary>
    Friend ReadOnly Property PersistSelectionTelephone() As Boolean
        Get
            Return Me.chkPersistSelectionTelephone.Checked
        End Get
    End Property

    Friend ReadOnly Property PersistSelectionEmail() As Boolean
        Get
            Return Me.chkPersistSelectionEmail.Checked
        End Get
    End Property

    Friend ReadOnly Property PersistSelectionAddress() As Boolean
        Get
            Return Me.chkPersistSelectionAddress.Checked
        End Get
    End Property

    Friend ReadOnly Property PersistSelectionCreditCard() As Boolean
        Get
            Return Me.chkPersistSelectionCreditCard.Checked
        End Get
    End Property

    ''' <summary>
    ''' These properties read the controls directly, so callers read them after this OK path while
    ''' they still hold the form instance.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' A single handler serves all four panels; the sender picks the header label whose line is
    ''' drawn. Any other sender returns without drawing.
    ''' </summary>
    Private Sub pnl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTelephone.Paint, pnlEmail.Paint, pnlAddress.Paint, pnlCreditCard.Paint
        Dim lHeader As Label
        If sender Is Me.pnlTelephone Then
            lHeader = Me.lblHeaderTelephone
        ElseIf sender Is Me.pnlEmail Then
            lHeader = Me.lblHeaderEmail
        ElseIf sender Is Me.pnlAddress Then
            lHeader = Me.lblHeaderAddress
        ElseIf sender Is Me.pnlCreditCard Then
            lHeader = Me.lblHeaderCreditCard
        Else
            Exit Sub
        End If

        ' The line runs from the header's right edge to the panel's right edge at half the
        ' header's height, measured from the panel's top, so it does not shift with the label's
        ' Top. Because \ is integer division, a header with Top 3 and Bottom 19 is 16 high, so the
        ' line lies at y = 8. The DirectCast requires every panel wired to this handler to be a
        ' FlowLayoutPanel.
        Dim pen As New Pen(UI.Colors.SubHeaderTextForeColor, 1.0F)
        e.Graphics.DrawLine(pen, lHeader.Right, (lHeader.Bottom - lHeader.Top) \ 2, DirectCast(sender, FlowLayoutPanel).ClientRectangle.Right, (lHeader.Bottom - lHeader.Top) \ 2)
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' Acts only when None becomes checked. Unchecking None does nothing here, because the handler
    ''' of the option that became checked re-enables the checkbox.
    ''' </summary>
    Private Sub rbTelephoneNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTelephoneNone.CheckedChanged
        If (DirectCast(sender, RadioButton).Checked = True) Then
            Me.chkPersistSelectionTelephone.Checked = False
            Me.chkPersistSelectionTelephone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Re-enables the persist checkbox but does not tick it, so after passing through None the user
    ''' must opt in again.
    ''' </summary>
    Private Sub rbTelephone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTelephoneHome.CheckedChanged, rbTelephoneMobile.CheckedChanged, _
        rbTelephonePager.CheckedChanged, rbTelephoneFax.CheckedChanged, rbTelephoneWork.CheckedChanged
        If (DirectCast(sender, RadioButton).Checked = True) Then
            Me.chkPersistSelectionTelephone.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Email counterpart of the telephone None handler.
    ''' </summary>
    Private Sub rbEmailNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEmailNone.CheckedChanged
        If (DirectCast(sender, RadioButton).Checked = True) Then
            Me.chkPersistSelectionEmail.Checked = False
            Me.chkPersistSelectionEmail.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Email counterpart of the telephone option handler.
    ''' </summary>
    Private Sub rbEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEmail1.CheckedChanged, rbEmail2.CheckedChanged, _
        rbEmail3.CheckedChanged
        If (DirectCast(sender, RadioButton).Checked = True) Then
            Me.chkPersistSelectionEmail.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Address counterpart of the telephone None handler.
    ''' </summary>
    Private Sub rbAddressNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAddressNone.CheckedChanged
        If (DirectCast(sender, RadioButton).Checked = True) Then
            Me.chkPersistSelectionAddress.Checked = False
            Me.chkPersistSelectionAddress.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Address counterpart of the telephone option handler.
    ''' </summary>
    Private Sub rbAddress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAddressMailing.CheckedChanged, rbAddressBilling.CheckedChanged
        If (DirectCast(sender, RadioButton).Checked = True) Then
            Me.chkPersistSelectionAddress.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Credit card counterpart of the telephone None handler.
    ''' </summary>
    Private Sub rbCreditCardNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCreditCardNone.CheckedChanged
        If (DirectCast(sender, RadioButton).Checked = True) Then
            Me.chkPersistSelectionCreditCard.Checked = False
            Me.chkPersistSelectionCreditCard.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Credit card counterpart of the telephone option handler.
    ''' </summary>
    Private Sub rbCreditCard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCreditCard1.CheckedChanged, rbCreditCard2.CheckedChanged, rbCreditCard3.CheckedChanged
        If (DirectCast(sender, RadioButton).Checked = True) Then
            Me.chkPersistSelectionCreditCard.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Repaints the upper part of the form on each Paint, so the band and separator follow any
    ''' change in size or button position.
    ''' </summary>
    Private Sub frmAutoCompleteFieldSelect_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If (Version.OperatingSystem.IsWindowsVistaOrGreater = True) Then
            'for types of systems other than Vista don't apply because of UI/visual issues
            Using br As New SolidBrush(SystemColors.Window)
                ' The band's height is 2 * Bottom - Height - ClientHeight, which equals the Cancel
                ' button's Top minus the gap below the button. With a client height of 300 and
                ' Cancel at Top 265, Height 23 (Bottom 288), the gap is 12 and the band ends at y
                ' = 253, giving the button row equal space above and below.
                e.Graphics.FillRectangle(br, 0, 0, Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height)
            End Using

            Using pen As New System.Drawing.Pen(SystemColors.ControlDark, 1.0F)
                ' The separator uses the same y as the band's lower edge, so the two formulas must
                ' be changed together.
                e.Graphics.DrawLine(pen, 0, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height, Me.ClientRectangle.Width, 2 * Me.btnCancel.Bottom - Me.btnCancel.Height - Me.ClientRectangle.Height)
            End Using
        End If
    End Sub

End Class
