' Drives the identity detail panel's interactive behaviour. Clicking the address or credit card
' link fills that category by reading the protected values through a RecordKeyIVCache built for
' the current user. The click then shows only the labels that have data, and either collapses the
' link or turns it into an "empty" placeholder. Context menu items copy single fields or whole
' address blocks to the clipboard and start a timer that clears it. The edit links turn into
' OnEditIdentity calls that name a starting tab. TextChanged and VisibleChanged handlers keep each
' descriptor label, and the custom-fields pane, in step with whether its value label has text.
Imports System.Text

Partial Public Class pnlIdentityDetail
    Inherits TransparentUserControl


#Region " Class Data "

#End Region

#Region " Class Events "
    ''' <summary>
    ''' Signature for handlers of edit requests. The sender is the panel, and the arguments name the
    ''' identity and the properties tab to open first.
    ''' </summary>
    Public Delegate Sub EditIdentityEventHandler(ByVal sender As Object, ByVal e As pnlIdentityDetail.EditIdentityEventArgs)
#End Region

#Region " Class Event Arguments "
    ''' <summary>
    ''' Immutable event data: both values are set once by the constructor and exposed only through
    ''' read-only properties.
    ''' </summary>
    Public Class EditIdentityEventArgs
        Inherits EventArgs

        Public ReadOnly Property Identity() As List.ListItem.Identity
            Get
                Return _Identity
            End Get
        End Property
        Private _Identity As List.ListItem.Identity

        Public ReadOnly Property InitialTab() As frmIdentityProperties.PropertyTabs
            Get
                Return _InitialTab
            End Get
        End Property
        Private _InitialTab As frmIdentityProperties.PropertyTabs

        ''' <summary>
        ''' Stores the arguments as given, with no validation, so a Nothing identity passes through
        ''' unchanged to handlers.
        ''' </summary>
        Public Sub New(ByVal identity As List.ListItem.Identity, ByVal initialTab As frmIdentityProperties.PropertyTabs)
            _Identity = identity
            _InitialTab = initialTab
        End Sub
    End Class

#End Region

#Region " Class Events "
    ''' <summary>
    ''' Reveals the address category on demand. It fills every mailing and billing label, shows only
    ''' those with text, and then either collapses the preview link or turns it into a placeholder.
    ''' </summary>
    Private Sub lnkAddressValue_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddressValue.LinkClicked
        ' Holding the current user's object for the whole fill serializes this with any other code
        ' that locks the same object. Leaving through Exit Sub still releases the lock.
        SyncLock Users.CurrentUser
            ' If the key check fails, the handler leaves before any field is read and before the
            ' wait cursor is set, so the panel is unchanged.
            If Not Marshal.Security.CheckKeys(Users.CurrentUser) Then Exit Sub
            If Me.ParentForm IsNot Nothing Then Me.ParentForm.Cursor = Cursors.WaitCursor

            ' One cache serves all twelve reads below for this identity and user, and is disposed
            ' as soon as the labels hold their text.
            Dim cache As New Marshal.Security.RecordKeyIVCache(Identity, Users.CurrentUser)        ' ... Create cache.
            Me.lblAddressMailing1Value.Text = Identity.AddressMailing1(cache)
            Me.lblAddressMailing2Value.Text = Identity.AddressMailing2(cache)
            Me.lblAddressMailingCityValue.Text = Identity.AddressMailingCity(cache)
            Me.lblAddressMailingRegionValue.Text = Identity.AddressMailingState(cache)
            Me.lblAddressMailingPostalValue.Text = Identity.AddressMailingPostal(cache)
            Me.lblAddressMailingCountryValue.Text = Identity.AddressMailingCountry(cache)
            Me.lblAddressBilling1Value.Text = Identity.AddressBilling1(cache)
            Me.lblAddressBilling2Value.Text = Identity.AddressBilling2(cache)
            Me.lblAddressBillingCityValue.Text = Identity.AddressBillingCity(cache)
            Me.lblAddressBillingRegionValue.Text = Identity.AddressBillingState(cache)
            Me.lblAddressBillingPostalValue.Text = Identity.AddressBillingPostal(cache)
            Me.lblAddressBillingCountryValue.Text = Identity.AddressBillingCountry(cache)
            cache.Dispose()         ' ... Dispose cache.

            ' ... Show and hide labels as appropriate.
            If Me.lblAddressMailing1Value.Text.Length > 0 Then Me.lblAddressMailing1Value.Show()
            If Me.lblAddressMailing2Value.Text.Length > 0 Then Me.lblAddressMailing2Value.Show()
            If Me.lblAddressMailingCityValue.Text.Length > 0 Then Me.lblAddressMailingCityValue.Show()
            If Me.lblAddressMailingRegionValue.Text.Length > 0 Then Me.lblAddressMailingRegionValue.Show()
            If Me.lblAddressMailingPostalValue.Text.Length > 0 Then Me.lblAddressMailingPostalValue.Show()
            ' The country alone does not make a mailing address. For example, with only the
            ' country filled in and the other five fields empty, the outer test is false, so the
            ' country label is not shown and no mailing heading appears.
            If Me.lblAddressMailing1Value.Text.Length > 0 OrElse Me.lblAddressMailing2Value.Text.Length > 0 OrElse Me.lblAddressMailingCityValue.Text.Length > 0 OrElse Me.lblAddressMailingRegionValue.Text.Length > 0 OrElse Me.lblAddressMailingPostalValue.Text.Length > 0 Then If Me.lblAddressMailingCountryValue.Text.Length > 0 Then Me.lblAddressMailingCountryValue.Show()

            If Me.lblAddressBilling1Value.Text.Length > 0 Then Me.lblAddressBilling1Value.Show()
            If Me.lblAddressBilling2Value.Text.Length > 0 Then Me.lblAddressBilling2Value.Show()
            If Me.lblAddressBillingCityValue.Text.Length > 0 Then Me.lblAddressBillingCityValue.Show()
            If Me.lblAddressBillingRegionValue.Text.Length > 0 Then Me.lblAddressBillingRegionValue.Show()
            If Me.lblAddressBillingPostalValue.Text.Length > 0 Then Me.lblAddressBillingPostalValue.Show()
            If Me.lblAddressBilling1Value.Text.Length > 0 OrElse Me.lblAddressBilling2Value.Text.Length > 0 OrElse Me.lblAddressBillingCityValue.Text.Length > 0 OrElse Me.lblAddressBillingRegionValue.Text.Length > 0 OrElse Me.lblAddressBillingPostalValue.Text.Length > 0 Then If Me.lblAddressBillingCountryValue.Text.Length > 0 Then Me.lblAddressBillingCountryValue.Show()

            ' A heading is shown only when at least one of its value labels was shown above. The
            ' code only calls Show here and never Hide, so labels that have no text keep whatever
            ' visibility they already had.
            If (Me.lblAddressMailing1Value.Visible OrElse Me.lblAddressMailing2Value.Visible OrElse Me.lblAddressMailingCityValue.Visible OrElse Me.lblAddressMailingRegionValue.Visible OrElse Me.lblAddressMailingPostalValue.Visible OrElse Me.lblAddressMailingCountryValue.Visible) Then Me.lblAddressMailingDescriptor.Show()
            If (Me.lblAddressBilling1Value.Visible OrElse Me.lblAddressBilling2Value.Visible OrElse Me.lblAddressBillingCityValue.Visible OrElse Me.lblAddressBillingRegionValue.Visible OrElse Me.lblAddressBillingPostalValue.Visible OrElse Me.lblAddressBillingCountryValue.Visible) Then Me.lblAddressBillingDescriptor.Show()

            ' ... If the category is to be displayed, hide the preview label and links.
            If Me.lblAddressMailingDescriptor.Visible OrElse Me.lblAddressBillingDescriptor.Visible Then
                ' Once real values are on screen, the summary descriptor and the link that
                ' revealed them are no longer needed.
                Me.lblAddressDescriptor.Hide()
                Me.lnkAddressValue.Hide()
            Else
                ' ... Category doesn't contain any values to display.  Not we expand the block category and leave it there.
                lnkAddressValue.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "DetailPaneCategoryEmptyPlaceholder")
                ' Clearing the link areas leaves the text as plain text, so clicking it again does
                ' not raise LinkClicked.
                lnkAddressValue.Links.Clear()
            End If

            ' Scrolling brings the newly filled address table into view, and Refresh repaints the
            ' panel before the cursor goes back to normal.
            Me.pnlBase.ScrollControlIntoView(Me.tblAddress)
            Me.pnlBase.Refresh()
            If Me.ParentForm IsNot Nothing Then Me.ParentForm.Cursor = Cursors.Default
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reveals up to three cards, following the same steps as the address handler. The numbers and
    ''' CHVs go into Tag rather than Text, so the displayed text can be masked or unmasked
    ''' separately.
    ''' </summary>
    Private Sub lnkCreditCardValue_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCreditCardValue.LinkClicked
        SyncLock Users.CurrentUser
            If Not Marshal.Security.CheckKeys(Users.CurrentUser) Then Exit Sub
            If Me.ParentForm IsNot Nothing Then Me.ParentForm.Cursor = Cursors.WaitCursor

            Dim cache As New Marshal.Security.RecordKeyIVCache(Identity, Users.CurrentUser)        ' ... Create cache.
            Me.lblCreditCard1TypeValue.Text = Identity.CreditCard1Type(cache)
            ' Tag holds the real number. Text is set later by MaskSensitiveFields or
            ' UnmaskSensitiveFields, and the copy handler reads Tag, so a masked card still copies
            ' its full number.
            Me.lblCreditCard1NumberValue.Tag = Identity.CreditCard1Number(cache)
            Me.lblCreditCard1ChvValue.Tag = Identity.CreditCard1Chv(cache)
            ' The slash is always added: month "07" and year "2027" give "07/2027", while an empty
            ' month and year still give "/". Expiry text is therefore never empty, which is why
            ' the tests below check the other three fields before showing it.
            Me.lblCreditCard1ExpiryValue.Text = String.Concat(Identity.CreditCard1ExpiryMonth(cache), "/", Identity.CreditCard1ExpiryYear(cache))

            Me.lblCreditCard2TypeValue.Text = Identity.CreditCard2Type(cache)
            Me.lblCreditCard2NumberValue.Tag = Identity.CreditCard2Number(cache)
            Me.lblCreditCard2ChvValue.Tag = Identity.CreditCard2Chv(cache)
            Me.lblCreditCard2ExpiryValue.Text = String.Concat(Identity.CreditCard2ExpiryMonth(cache), "/", Identity.CreditCard2ExpiryYear(cache))

            Me.lblCreditCard3TypeValue.Text = Identity.CreditCard3Type(cache)
            Me.lblCreditCard3NumberValue.Tag = Identity.CreditCard3Number(cache)
            Me.lblCreditCard3ChvValue.Tag = Identity.CreditCard3Chv(cache)
            Me.lblCreditCard3ExpiryValue.Text = String.Concat(Identity.CreditCard3ExpiryMonth(cache), "/", Identity.CreditCard3ExpiryYear(cache))
            ' All reads through the cache are done here, so it is disposed before the masking and
            ' layout work.
            cache.Dispose()         ' ... Dispose cache.

            ' The current user's setting decides whether number and CHV labels show a display
            ' string or the raw stored value.
            If Users.CurrentUser.MaskSensitiveFields = True Then
                MaskSensitiveFields()
            Else
                UnmaskSensitiveFields()
            End If

            ' ... Show and hide labels as appropriate.
            If Me.lblCreditCard1TypeValue.Text.Length > 0 Then Me.lblCreditCard1TypeValue.Show()
            ' Visibility is judged from Tag, not Text, because masked text is never empty: each
            ' CHV label reads "***" even when no CHV is stored.
            If Me.lblCreditCard1NumberValue.Tag.ToString.Length > 0 Then Me.lblCreditCard1NumberValue.Show()
            If Me.lblCreditCard1ChvValue.Tag.ToString.Length > 0 Then Me.lblCreditCard1ChvValue.Show()
            ' The expiry is shown only when the card has a type, number or CHV, because its text
            ' is at least "/" even when no expiry is stored.
            If Me.lblCreditCard1TypeValue.Text.Length > 0 OrElse Me.lblCreditCard1NumberValue.Tag.ToString.Length > 0 OrElse Me.lblCreditCard1ChvValue.Tag.ToString.Length > 0 Then If Me.lblCreditCard1ExpiryValue.Text.Length > 0 Then Me.lblCreditCard1ExpiryValue.Show()

            If Me.lblCreditCard2TypeValue.Text.Length > 0 Then Me.lblCreditCard2TypeValue.Show()
            If Me.lblCreditCard2NumberValue.Tag.ToString.Length > 0 Then Me.lblCreditCard2NumberValue.Show()
            If Me.lblCreditCard2ChvValue.Tag.ToString.Length > 0 Then Me.lblCreditCard2ChvValue.Show()
            If Me.lblCreditCard2TypeValue.Text.Length > 0 OrElse Me.lblCreditCard2NumberValue.Tag.ToString.Length > 0 OrElse Me.lblCreditCard2ChvValue.Tag.ToString.Length > 0 Then If Me.lblCreditCard2ExpiryValue.Text.Length > 0 Then Me.lblCreditCard2ExpiryValue.Show()

            If Me.lblCreditCard3TypeValue.Text.Length > 0 Then Me.lblCreditCard3TypeValue.Show()
            If Me.lblCreditCard3NumberValue.Tag.ToString.Length > 0 Then Me.lblCreditCard3NumberValue.Show()
            If Me.lblCreditCard3ChvValue.Tag.ToString.Length > 0 Then Me.lblCreditCard3ChvValue.Show()
            If Me.lblCreditCard3TypeValue.Text.Length > 0 OrElse Me.lblCreditCard3NumberValue.Tag.ToString.Length > 0 OrElse Me.lblCreditCard3ChvValue.Tag.ToString.Length > 0 Then If Me.lblCreditCard3ExpiryValue.Text.Length > 0 Then Me.lblCreditCard3ExpiryValue.Show()

            ' Each card's heading appears when any of its four value labels was shown above.
            If (Me.lblCreditCard1TypeValue.Visible OrElse Me.lblCreditCard1NumberValue.Visible OrElse Me.lblCreditCard1ChvValue.Visible OrElse Me.lblCreditCard1ExpiryValue.Visible) Then Me.lblCreditCard1Descriptor.Show()
            If (Me.lblCreditCard2TypeValue.Visible OrElse Me.lblCreditCard2NumberValue.Visible OrElse Me.lblCreditCard2ChvValue.Visible OrElse Me.lblCreditCard2ExpiryValue.Visible) Then Me.lblCreditCard2Descriptor.Show()
            If (Me.lblCreditCard3TypeValue.Visible OrElse Me.lblCreditCard3NumberValue.Visible OrElse Me.lblCreditCard3ChvValue.Visible OrElse Me.lblCreditCard3ExpiryValue.Visible) Then Me.lblCreditCard3Descriptor.Show()

            ' ... If the category is to be displayed, hide the preview label and links.
            If Me.lblCreditCard1Descriptor.Visible OrElse Me.lblCreditCard2Descriptor.Visible OrElse Me.lblCreditCard3Descriptor.Visible Then
                ' At least one card has data, so the summary descriptor and reveal link are hidden
                ' and the per-card rows take their place.
                Me.lblCreditCardDescriptor.Hide()
                Me.lnkCreditCardValue.Hide()
            Else
                ' ... Category doesn't contain any values to display.  Not we expand the block category and leave it there.
                Me.lnkCreditCardValue.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "DetailPaneCategoryEmptyPlaceholder")
                ' With its link areas removed, the placeholder cannot be clicked to run this fill
                ' again.
                Me.lnkCreditCardValue.Links.Clear()
            End If

            Me.pnlBase.ScrollControlIntoView(Me.tblCreditCard)
            Me.pnlBase.Refresh()
            If Me.ParentForm IsNot Nothing Then Me.ParentForm.Cursor = Cursors.Default
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shared by two menu items. The field to copy is the control the context menu was opened on,
    ''' and the copy rule depends on which control that is.
    ''' </summary>
    Private Sub itmCopyField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyField.Click, itmCopyAddressField.Click
        Try
            Dim sourceControl As Control = CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl
            ' Phone numbers keep only letters, digits, '+' and spaces. For example, "(555)
            ' 123-4567 x12" becomes "555 1234567 x12".
            If sourceControl Is Me.lblTelephoneHomeValue OrElse sourceControl Is Me.lblTelephoneWorkValue OrElse sourceControl Is Me.lblTelephoneMobileValue OrElse sourceControl Is Me.lblTelephoneFaxValue OrElse sourceControl Is Me.lblTelephonePagerValue Then
                ' ... Telephone number; filter out punctuation.
                Dim sbCopy As New StringBuilder
                ' A filtered result can be empty when the label holds only punctuation.
                ' Clipboard.SetText throws on an empty string, and the Catch below reports that.
                For Each character As Char In sourceControl.Text.ToArray
                    If Char.IsLetterOrDigit(character) OrElse character = "+"c OrElse character = " "c OrElse character = "x"c Then
                        sbCopy.Append(character)
                    End If
                Next
                ' Every successful copy starts the current user's clipboard-clear timer, so copied
                ' values do not stay on the clipboard indefinitely.
                Clipboard.SetText(sbCopy.ToString)
                Marshal.Clipboard.StartClearClipboardTimer(Users.CurrentUser)
            ElseIf sourceControl Is Me.lblCreditCard1NumberValue OrElse sourceControl Is Me.lblCreditCard1ChvValue OrElse sourceControl Is Me.lblCreditCard2NumberValue OrElse sourceControl Is Me.lblCreditCard2ChvValue OrElse sourceControl Is Me.lblCreditCard3NumberValue OrElse sourceControl Is Me.lblCreditCard3ChvValue Then
                ' Card numbers and CHVs are copied from Tag, the stored value, so masking has no
                ' effect on what is copied. Only letters and digits are kept: "1234 5678-9012
                ' 3456" becomes "1234567890123456".
                Dim sbCopy As New StringBuilder
                For Each character As Char In sourceControl.Tag.ToString.ToArray
                    If Char.IsLetterOrDigit(character) Then
                        sbCopy.Append(character)
                    End If
                Next
                Clipboard.SetText(sbCopy.ToString)
                Marshal.Clipboard.StartClearClipboardTimer(Users.CurrentUser)
            Else
                ' Any other field is copied exactly as displayed.
                Clipboard.SetText(sourceControl.Text)
                Marshal.Clipboard.StartClearClipboardTimer(Users.CurrentUser)
            End If

        Catch ex As Exception
            ' Clipboard failures, and the empty-text exception from SetText, end in a message box
            ' rather than an unhandled exception.
            MsgBox(ex.Message, MsgBoxStyle.Critical, Application.ProductName)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a complete mailing or billing address, chosen by which of its six labels the menu was
    ''' opened on. Any other source control copies nothing.
    ''' </summary>
    Private Sub itmCopyAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmCopyAddress.Click
        Dim sourceControl As Control = CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl
        If sourceControl Is Me.lblAddressMailing1Value OrElse sourceControl Is Me.lblAddressMailing2Value OrElse sourceControl Is Me.lblAddressMailingCityValue OrElse sourceControl Is Me.lblAddressMailingRegionValue OrElse sourceControl Is Me.lblAddressMailingPostalValue OrElse sourceControl Is Me.lblAddressMailingCountryValue Then
            ' ... Mailing address.
            Try
                Dim sbCopy As New StringBuilder
                ' Empty fields are skipped, so the copied address has no blank lines between its
                ' parts.
                If Me.lblAddressMailing1Value.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressMailing1Value.Text)
                If Me.lblAddressMailing2Value.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressMailing2Value.Text)
                If Me.lblAddressMailingCityValue.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressMailingCityValue.Text)
                If Me.lblAddressMailingRegionValue.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressMailingRegionValue.Text)
                If Me.lblAddressMailingPostalValue.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressMailingPostalValue.Text)
                If Me.lblAddressMailingCountryValue.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressMailingCountryValue.Text)
                ' Removes the newline that AppendLine put after the last part. "1 Main St" and
                ' "Springfield" give two lines with no trailing line break. The length test stops
                ' an empty builder from being given a negative start index.
                If sbCopy.Length > 0 Then sbCopy.Remove(sbCopy.Length - Environment.NewLine.Length, Environment.NewLine.Length)
                ' An address with every field empty reaches SetText as an empty string, which
                ' throws and is reported by the Catch.
                Clipboard.SetText(sbCopy.ToString)
                Marshal.Clipboard.StartClearClipboardTimer(Users.CurrentUser)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, Application.ProductName)
            End Try

        ElseIf sourceControl Is Me.lblAddressBilling1Value OrElse sourceControl Is Me.lblAddressBilling2Value OrElse sourceControl Is Me.lblAddressBillingCityValue OrElse sourceControl Is Me.lblAddressBillingRegionValue OrElse sourceControl Is Me.lblAddressBillingPostalValue OrElse sourceControl Is Me.lblAddressBillingCountryValue Then
            ' ... Billing address.
            Try
                ' Builds the billing address in the same order and with the same empty-field
                ' skipping as the mailing branch.
                Dim sbCopy As New StringBuilder
                If Me.lblAddressBilling1Value.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressBilling1Value.Text)
                If Me.lblAddressBilling2Value.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressBilling2Value.Text)
                If Me.lblAddressBillingCityValue.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressBillingCityValue.Text)
                If Me.lblAddressBillingRegionValue.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressBillingRegionValue.Text)
                If Me.lblAddressBillingPostalValue.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressBillingPostalValue.Text)
                If Me.lblAddressBillingCountryValue.Text.Length > 0 Then sbCopy.AppendLine(Me.lblAddressBillingCountryValue.Text)
                ' Drops the trailing newline, and the length guard again protects an empty builder
                ' from a negative index.
                If sbCopy.Length > 0 Then sbCopy.Remove(sbCopy.Length - Environment.NewLine.Length, Environment.NewLine.Length)
                Clipboard.SetText(sbCopy.ToString)
                Marshal.Clipboard.StartClearClipboardTimer(Users.CurrentUser)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, Application.ProductName)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each edit link only names the properties tab to open and leaves the rest to OnEditIdentity.
    ''' </summary>
    Private Sub lnkEditName_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditName.LinkClicked
        OnEditIdentity(frmIdentityProperties.PropertyTabs.Personal)
    End Sub

    Private Sub lnkEditTelephone_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditTelephone.LinkClicked
        ' Telephone and e-mail share the Contacts tab, so both links open the same page.
        OnEditIdentity(frmIdentityProperties.PropertyTabs.Contacts)
    End Sub

    Private Sub lnkEditEmail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditEmail.LinkClicked
        OnEditIdentity(frmIdentityProperties.PropertyTabs.Contacts)
    End Sub

    Private Sub lnkEditAddress_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditAddress.LinkClicked
        OnEditIdentity(frmIdentityProperties.PropertyTabs.Addresses)
    End Sub

    Private Sub lnkEditCreditCard_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditCreditCard.LinkClicked
        OnEditIdentity(frmIdentityProperties.PropertyTabs.CreditCards)
    End Sub

    Private Sub lnkEditCustom_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditCustom.LinkClicked
        ' Custom fields open on the General tab.
        OnEditIdentity(frmIdentityProperties.PropertyTabs.General)
    End Sub

    Private Sub lnkEditSharing_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditSharing.LinkClicked
        ' Sharing opens on the Security tab.
        OnEditIdentity(frmIdentityProperties.PropertyTabs.Security)
    End Sub

    ''' <summary>
    ''' Number text comes from GetCreditCardDisplayString applied to the stored Tag value. The
    ''' stored values themselves are untouched, so switching back to unmasked needs no new read.
    ''' </summary>
    Private Sub MaskSensitiveFields()
        Me.lblCreditCard1NumberValue.Text = AutoComplete.SmartAutoComplete.GetCreditCardDisplayString(String.Empty, CStr(Me.lblCreditCard1NumberValue.Tag), True)
        Me.lblCreditCard2NumberValue.Text = AutoComplete.SmartAutoComplete.GetCreditCardDisplayString(String.Empty, CStr(Me.lblCreditCard2NumberValue.Tag), True)
        Me.lblCreditCard3NumberValue.Text = AutoComplete.SmartAutoComplete.GetCreditCardDisplayString(String.Empty, CStr(Me.lblCreditCard3NumberValue.Tag), True)
        ' The CHV mask is a fixed three asterisks whatever the stored length, even when nothing is
        ' stored, so these labels cannot be used to test for an empty CHV.
        Me.lblCreditCard1ChvValue.Text = "***"
        Me.lblCreditCard2ChvValue.Text = "***"
        Me.lblCreditCard3ChvValue.Text = "***"
    End Sub

    ''' <summary>
    ''' Restores the stored values from Tag into Text. It relies on the credit card handler having
    ''' filled Tag first.
    ''' </summary>
    Private Sub UnmaskSensitiveFields()
        Me.lblCreditCard1NumberValue.Text = CStr(Me.lblCreditCard1NumberValue.Tag)
        Me.lblCreditCard2NumberValue.Text = CStr(Me.lblCreditCard2NumberValue.Tag)
        Me.lblCreditCard3NumberValue.Text = CStr(Me.lblCreditCard3NumberValue.Tag)
        Me.lblCreditCard1ChvValue.Text = CStr(Me.lblCreditCard1ChvValue.Tag)
        Me.lblCreditCard2ChvValue.Text = CStr(Me.lblCreditCard2ChvValue.Tag)
        Me.lblCreditCard3ChvValue.Text = CStr(Me.lblCreditCard3ChvValue.Tag)
    End Sub

    ''' <summary>
    ''' A label's visibility follows its text: empty text hides it and any text shows it. Setting
    ''' Visible here raises VisibleChanged when the state actually changes, and the handler below
    ''' keeps the matching descriptor in step.
    ''' </summary>
    Private Sub FieldValues_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGenderValue.TextChanged, lblCompanyNameValue.TextChanged, lblCustom1Value.TextChanged, lblCustom2Value.TextChanged, lblCustom3Value.TextChanged, lblNotesValue.TextChanged, lblCustom4Value.TextChanged, lblSharingValue.TextChanged
        Dim control As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)
        control.Visible = control.Text.Length > 0
    End Sub

    ''' <summary>
    ''' Mirrors each value label's visibility onto its descriptor, then recomputes whether the
    ''' custom-fields pane is needed at all.
    ''' </summary>
    Private Sub FieldValues_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGenderValue.VisibleChanged, lblCompanyNameValue.VisibleChanged, lblCustom1Value.VisibleChanged, lblCustom2Value.VisibleChanged, lblCustom3Value.VisibleChanged, lblNotesValue.VisibleChanged, lblCustom4Value.VisibleChanged, lblSharingValue.VisibleChanged
        ' Exactly one branch matches, chosen by the sending label, so only that label's descriptor
        ' is updated on each event.
        If sender Is Me.lblGenderValue Then
            Me.lblGenderDescriptor.Visible = Me.lblGenderValue.Visible
        ElseIf sender Is Me.lblCompanyNameValue Then
            Me.lblCompanyNameDescriptor.Visible = Me.lblCompanyNameValue.Visible
        ElseIf sender Is Me.lblCustom1Value Then
            Me.lblCustom1Descriptor.Visible = Me.lblCustom1Value.Visible
        ElseIf sender Is Me.lblCustom2Value Then
            Me.lblCustom2Descriptor.Visible = Me.lblCustom2Value.Visible
        ElseIf sender Is Me.lblCustom3Value Then
            Me.lblCustom3Descriptor.Visible = Me.lblCustom3Value.Visible
        ElseIf sender Is Me.lblCustom4Value Then
            Me.lblCustom4Descriptor.Visible = Me.lblCustom4Value.Visible
        ElseIf sender Is Me.lblNotesValue Then
            Me.lblNotesDescriptor.Visible = Me.lblNotesValue.Visible
        ElseIf sender Is Me.lblSharingValue Then
            Me.lblSharingDescriptor.Visible = Me.lblSharingValue.Visible
            ' The sharing edit link appears and disappears together with the sharing value, unlike
            ' the other edit links.
            Me.lnkEditSharing.Visible = Me.lblSharingValue.Visible
        End If

        ' ... Show or hide the custom fields pane.
        If Me.lblCustom1Descriptor.Visible OrElse Me.lblCustom2Descriptor.Visible OrElse Me.lblCustom3Descriptor.Visible OrElse Me.lblCustom4Descriptor.Visible OrElse Me.lblNotesDescriptor.Visible Then
            ' Only custom fields 1 to 4 and notes count toward the pane. Gender, company and
            ' sharing labels do not affect it, and the spacer and table are shown or hidden
            ' together.
            Me.pnlSpacerCustom.Show()
            Me.tblCustom.Show()
        Else
            ' With none of those five descriptors visible, the pane and its spacer are hidden
            ' together.
            Me.pnlSpacerCustom.Hide()
            Me.tblCustom.Hide()
        End If
    End Sub
#End Region

End Class
