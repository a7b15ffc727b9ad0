' Shows one identity record in a themed, scrollable detail panel. The constructor styles every
' control, then fills the personal, custom and notes fields while holding a lock on the current
' user, reading the stored values through one key/IV cache. The sharing list and the modified date
' are filled after the lock is released. The telephone and email fields are filled only when their
' category links are clicked, using the same lock, key check and cache pattern. Left-dragging a
' value label starts a copy drag of its text, with telephone and card values filtered to a reduced
' character set first.
Imports System.Text

Partial Public Class pnlIdentityDetail
    Inherits TransparentUserControl

    Private dragRectangle As Rectangle = Rectangle.Empty

    ''' <summary>
    ''' Raises EditIdentity for the identity this panel shows, carrying the tab to open; the
    ''' Personal tab is used when the caller passes none.
    ''' </summary>
    Public Sub OnEditIdentity(Optional ByVal initialTab As frmIdentityProperties.PropertyTabs = frmIdentityProperties.PropertyTabs.Personal)
        RaiseEvent EditIdentity(Me, New EditIdentityEventArgs(Identity, initialTab))
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before any statement below, because every control styled or
    ''' filled here is created by it.
    ''' </summary>
    Public Sub New(ByVal identity As List.ListItem.Identity)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Identity = identity

        ' Identity detail panel: Separator panels
        Me.pnlSpacerTelephone.BackColor = UI.Theming.Colors.PaneSeparator
        Me.pnlSpacerEmail.BackColor = UI.Theming.Colors.PaneSeparator
        Me.pnlSpacerAddress.BackColor = UI.Theming.Colors.PaneSeparator
        Me.pnlSpacerCreditCard.BackColor = UI.Theming.Colors.PaneSeparator
        Me.pnlSpacerCustom.BackColor = UI.Theming.Colors.PaneSeparator
        Me.pnlSpacerSecurity.BackColor = UI.Theming.Colors.PaneSeparator

        ' Identity detail panel: Descriptions
        Me.lblDescription.Font = UI.Fonts.HeaderFont
        Me.lblDescription.ForeColor = UI.Theming.Colors.HeaderText

        ' Identity detail panel: Labels
        Me.lblNameDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblNameValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblBirthdateDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblBirthdateValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblGenderDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblGenderValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblCompanyNameDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblCompanyNameValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblTelephoneDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lnkTelephoneValue.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkTelephoneValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblTelephoneHomeDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblTelephoneHomeValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblTelephoneWorkDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblTelephoneWorkValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblTelephoneMobileDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblTelephoneMobileValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblTelephoneFaxDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblTelephoneFaxValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblTelephonePagerDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblTelephonePagerValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblEmailDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lnkEmailValue.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEmailValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblEmail1Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblEmail1Value.ForeColor = UI.Theming.Colors.WindowText

        Me.lblEmail2Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblEmail2Value.ForeColor = UI.Theming.Colors.WindowText

        Me.lblEmail3Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblEmail3Value.ForeColor = UI.Theming.Colors.WindowText

        Me.lblAddressDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lnkAddressValue.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkAddressValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblAddressMailingDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblAddressMailing1Value.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressMailing2Value.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressMailingCityValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressMailingRegionValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressMailingPostalValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressMailingCountryValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblAddressBillingDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblAddressBilling1Value.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressBilling2Value.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressBillingCityValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressBillingRegionValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressBillingPostalValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblAddressBillingCountryValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblCreditCardDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lnkCreditCardValue.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkCreditCardValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblCreditCard1Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblCreditCard1TypeValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard1NumberValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard1ChvValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard1ExpiryValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblCreditCard2Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblCreditCard2TypeValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard2NumberValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard2ChvValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard2ExpiryValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblCreditCard3Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblCreditCard3TypeValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard3NumberValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard3ChvValue.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCreditCard3ExpiryValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblCustom1Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblCustom1Value.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCustom2Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblCustom2Value.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCustom3Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblCustom3Value.ForeColor = UI.Theming.Colors.WindowText
        Me.lblCustom4Descriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblCustom4Value.ForeColor = UI.Theming.Colors.WindowText

        Me.lblNotesDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblNotesValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblSharingDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblSharingValue.ForeColor = UI.Theming.Colors.WindowText

        Me.lblDateModifiedDescriptor.ForeColor = UI.Theming.Colors.WindowGrayText
        Me.lblDateModifiedValue.ForeColor = UI.Theming.Colors.WindowText

        ' Identity detail panel: Links
        Me.lnkEditName.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEditTelephone.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEditEmail.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEditAddress.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEditCreditCard.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEditCustom.SetLinkColor(UI.Theming.Colors.Hyperlink)
        Me.lnkEditSharing.SetLinkColor(UI.Theming.Colors.Hyperlink)

        Me.CopyFieldContextMenu.Renderer = UI.Theming.ToolStripRenderer
        Me.CopyFieldContextMenu.Font = UI.Fonts.WindowFont

        Me.CopyAddressFieldContextMenu.Renderer = UI.Theming.ToolStripRenderer
        Me.CopyAddressFieldContextMenu.Font = UI.Fonts.WindowFont

        ' The field loading below runs only when this call on the identity, given the current
        ' user, returns True; otherwise the panel keeps its themed but unfilled labels and goes
        ' straight to sharing.
        If identity(Users.CurrentUser) Then
            ' Both category link handlers lock the same user object, so field reading here cannot
            ' interleave with theirs on another thread.
            SyncLock Users.CurrentUser
                ' If the key check fails the constructor returns at once; SyncLock still releases
                ' the lock, but the sharing text, modified date and the two event subscriptions at
                ' the end are then never set up for this panel.
                If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then Exit Sub

                Try
                    ' An ImageIndex of -1 means the identity carries its own image; any other
                    ' value indexes the shared master image list, and a failure such as an index
                    ' out of range leaves the icon empty.
                    Me.picIcon.Image = If(identity.ImageIndex = -1, identity.Image, Icons.MasterImageList.Images(identity.ImageIndex))
                Catch
                    Me.picIcon.Image = Nothing
                End Try

                Dim LastError As Exception
                ' Resource lookups below take the field descriptor template from the main form's
                ' string table.
                Dim ResourceManager As New Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly)

                ' One cache is shared by every protected field read that follows and is disposed
                ' once the notes are loaded, before the lock is released.
                Dim KeyIVCache As New Marshal.Security.RecordKeyIVCache(identity, Users.CurrentUser)

                'Load information
                Me.lblDescription.Text = identity.DescriptionCached(Users.CurrentUser)

                'Identity detail panel: Fields
                'PERSONAL
                Me.lblNameValue.Text = Globalization.DisplayName.GetDisplayName(identity.DisplayNameForm, identity.NameTitle(KeyIVCache), identity.NameFirst(KeyIVCache), identity.NameMiddle(KeyIVCache), identity.NameLast(KeyIVCache), identity.NameSuffix(KeyIVCache), False)
                Try
                    ' The stored birthdate is parsed as a tick count, so "0" shows as the short
                    ' form of 1 January 0001, while an empty or non-numeric value makes Long.Parse
                    ' throw and the label is cleared.
                    Me.lblBirthdateValue.Text = New Date(Long.Parse(identity.Birthdate(KeyIVCache))).ToShortDateString
                Catch LastError
                    Me.lblBirthdateValue.Text = String.Empty
                End Try
                Me.lblGenderValue.Text = identity.Gender(KeyIVCache)
                Me.lblCompanyNameValue.Text = identity.CompanyName(KeyIVCache)

                'CUSTOM
                Me.lblCustom1Descriptor.Text = ResourceManager.GetString("FieldDescriptorPresentationTemplate").Replace("{0}", identity.Custom1Descriptor(KeyIVCache))
                Me.lblCustom1Value.Text = identity.Custom1(KeyIVCache)
                Me.lblCustom2Descriptor.Text = ResourceManager.GetString("FieldDescriptorPresentationTemplate").Replace("{0}", identity.Custom2Descriptor(KeyIVCache))
                Me.lblCustom2Value.Text = identity.Custom2(KeyIVCache)
                Me.lblCustom3Descriptor.Text = ResourceManager.GetString("FieldDescriptorPresentationTemplate").Replace("{0}", identity.Custom3Descriptor(KeyIVCache))
                Me.lblCustom3Value.Text = identity.Custom3(KeyIVCache)
                Me.lblCustom4Descriptor.Text = ResourceManager.GetString("FieldDescriptorPresentationTemplate").Replace("{0}", identity.Custom4Descriptor(KeyIVCache))
                Me.lblCustom4Value.Text = identity.Custom4(KeyIVCache)

                'NOTES
                Me.lblNotesValue.Text = identity.Comments(KeyIVCache)

                'Cleanup
                KeyIVCache.Dispose()
            End SyncLock
        End If

        'SHARING
        If identity.AccessControlList.Count > 1 Then
            ' Counts the other users named so far; the current user's own entry, and any entry
            ' with no user, are skipped and do not count.
            Dim additional As Integer = 0
            For Each ACE As Users.AccessControlListEntry In identity.AccessControlList
                If ACE.User IsNot Nothing AndAlso Users.CurrentUser IsNot Nothing AndAlso Not ACE.User.Equals(Users.CurrentUser) Then
                    ' Once eight names are listed, the ninth qualifying entry ends the list with a
                    ' "more" placeholder. For 12 entries that include the current user, eight
                    ' names are shown and the placeholder gets 12 - 8 - 1 = 3, the extra 1 being
                    ' the current user's own entry.
                    If additional = 8 Then
                        Me.lblSharingValue.Text &= ", " & Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "SequentialListMoreItemsPlaceholder").Replace("{0}", (identity.AccessControlList.Count - additional - 1).ToString)
                        Exit For
                    ElseIf additional > 0 Then
                        Me.lblSharingValue.Text &= ", " & ACE.User.Name
                    Else
                        ' The first listed name replaces the label text; later names are appended
                        ' with ", " separators.
                        Me.lblSharingValue.Text = ACE.User.Name
                    End If
                    additional = additional + 1
                End If
            Next
        Else
            ' A list with at most one entry is shown as not shared, with the label blank.
            Me.lblSharingValue.Text = String.Empty
        End If

        'DATE MODIFIED
        With Date.FromFileTime(identity.DateLastModified)
            ' DateLastModified holds a Windows file time, and Date.FromFileTime converts it to
            ' local time before the short date and time are joined with a space.
            Me.lblDateModifiedValue.Text = .ToShortDateString & " " & .ToShortTimeString
        End With

        'HANDLE EVENT HANDLERS
        AddHandler Users.CurrentUser.SensitiveFieldsMasked, AddressOf MaskSensitiveFields
        ' The user object keeps a reference to this panel through these two subscriptions for as
        ' long as they stay attached.
        AddHandler Users.CurrentUser.SensitiveFieldsUnmasked, AddressOf UnmaskSensitiveFields
    End Sub

    ''' <summary>
    ''' Re-applies the header font to the description whenever this control's font changes, so the
    ''' description keeps its header style after the control's font changes.
    ''' </summary>
    Private Sub pnlIdentityDetail_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Me.lblDescription.Font = UI.Fonts.HeaderFont
    End Sub

    ''' <summary>
    ''' In the flow layout each divider must be sized by hand to span the row; with a client width
    ''' of 400 and margins of 3 on each side, a divider becomes 394 pixels wide.
    ''' </summary>
    Private Sub pnlBase_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles pnlBase.Layout
        With CType(sender, FlowLayoutPanel)
            'Column/row dividers
            Me.pnlSpacer.Width = .ClientSize.Width - Me.pnlSpacer.Margin.Horizontal
            Me.pnlSpacerTelephone.Width = .ClientSize.Width - Me.pnlSpacerTelephone.Margin.Horizontal
            Me.pnlSpacerEmail.Width = .ClientSize.Width - Me.pnlSpacerEmail.Margin.Horizontal
            Me.pnlSpacerAddress.Width = .ClientSize.Width - Me.pnlSpacerAddress.Margin.Horizontal
            Me.pnlSpacerCreditCard.Width = .ClientSize.Width - Me.pnlSpacerCreditCard.Margin.Horizontal
            Me.pnlSpacerCustom.Width = .ClientSize.Width - Me.pnlSpacerCustom.Margin.Horizontal
            Me.pnlSpacerSecurity.Width = .ClientSize.Width - Me.pnlSpacerCustom.Margin.Horizontal
        End With
    End Sub

#Region "Field value drag and drop"
    ''' <summary>
    ''' Shared by the plain value labels: a left-button press starts a copy-only drag of exactly the
    ''' text the label shows, with the label as the drag source.
    ''' </summary>
    Private Sub FieldValues_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCustom4Value.MouseDown, lblAddressBilling2Value.MouseDown, lblAddressBilling1Value.MouseDown, lblCreditCard1TypeValue.MouseDown, lblNameValue.MouseDown, lblGenderValue.MouseDown, lblCompanyNameValue.MouseDown, lblNotesValue.MouseDown, lblEmail1Value.MouseDown, lblEmail2Value.MouseDown, lblEmail3Value.MouseDown, lblAddressMailing2Value.MouseDown, lblAddressMailingCityValue.MouseDown, lblAddressMailingRegionValue.MouseDown, lblAddressMailingPostalValue.MouseDown, lblAddressMailingCountryValue.MouseDown, lblAddressBillingCityValue.MouseDown, lblAddressBillingRegionValue.MouseDown, lblAddressBillingPostalValue.MouseDown, lblAddressBillingCountryValue.MouseDown, lblBirthdateValue.MouseDown, lblCustom1Value.MouseDown, lblCustom2Value.MouseDown, lblCustom3Value.MouseDown, lblAddressMailing1Value.MouseDown, lblCreditCard2TypeValue.MouseDown, lblCreditCard3TypeValue.MouseDown, lblCreditCard1ExpiryValue.MouseDown, lblCreditCard2ExpiryValue.MouseDown, lblCreditCard3ExpiryValue.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            UI.DoDragDropDisableMinimize(CType(sender, Label), CType(sender, Label).Text, DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' Telephone labels keep only letters, digits, '+', spaces and 'x' before dragging, so "+1
    ''' (555) 123-4567 x89" is dropped as "+1 555 1234567 x89".
    ''' </summary>
    Private Sub TelephoneFieldValues_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTelephoneHomeValue.MouseDown, lblTelephoneWorkValue.MouseDown, lblTelephoneMobileValue.MouseDown, lblTelephoneFaxValue.MouseDown, lblTelephonePagerValue.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim DragValue As New StringBuilder
            For Each c As Char In CType(sender, Label).Text.ToArray
                If Char.IsLetterOrDigit(c) OrElse c = "+"c OrElse c = " "c OrElse c = "x"c Then DragValue.Append(c)
            Next
            UI.DoDragDropDisableMinimize(CType(sender, Label), DragValue.ToString, DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' Card number and code labels drag the value held in Tag, not the text on screen, and keep
    ''' only letters and digits, so "1234 5678-90" becomes "1234567890". A label whose Tag is
    ''' Nothing would throw at ToString.
    ''' </summary>
    Private Sub CreditCardFieldValues_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCreditCard1NumberValue.MouseDown, lblCreditCard2NumberValue.MouseDown, lblCreditCard3NumberValue.MouseDown, lblCreditCard1ChvValue.MouseDown, lblCreditCard2ChvValue.MouseDown, lblCreditCard3ChvValue.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim DragValue As New StringBuilder
            For Each c As Char In CType(sender, Label).Tag.ToString.ToArray 'Tag contains the actual creditcard (masked) value
                If Char.IsLetterOrDigit(c) Then DragValue.Append(c)
            Next
            UI.DoDragDropDisableMinimize(CType(sender, Label), DragValue.ToString, DragDropEffects.Copy)
        End If
    End Sub
#End Region

    'TELEPHONE
    Private Sub lnkTelephoneValue_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTelephoneValue.LinkClicked
        ' Same lock and key check as the constructor; when the check fails the click does nothing,
        ' and the link stays in place so the user can try again.
        SyncLock Users.CurrentUser
            If Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then
                ' The wait cursor is set on the parent form and only when the panel is hosted in
                ' one, and it is reset at the end of this branch.
                If Me.ParentForm IsNot Nothing Then Me.ParentForm.Cursor = Cursors.WaitCursor

                ' A fresh cache is made for this click only and is disposed before any row
                ' visibility changes.
                Dim KeyIVCache As New Marshal.Security.RecordKeyIVCache(Me.Identity, Users.CurrentUser)
                ' Each row's display string is built from its calling code, number and extension
                ' together, so an empty result means the whole entry is empty.
                Me.lblTelephoneHomeValue.Text = Zalnezo.AutoComplete.SmartAutoComplete.GetTelephoneDisplayString(Me.Identity.TelephoneHomeCallingCode(KeyIVCache), Me.Identity.TelephoneHome(KeyIVCache), Me.Identity.TelephoneHomeExt(KeyIVCache))
                Me.lblTelephoneWorkValue.Text = Zalnezo.AutoComplete.SmartAutoComplete.GetTelephoneDisplayString(Me.Identity.TelephoneWorkCallingCode(KeyIVCache), Me.Identity.TelephoneWork(KeyIVCache), Me.Identity.TelephoneWorkExt(KeyIVCache))
                Me.lblTelephoneMobileValue.Text = Zalnezo.AutoComplete.SmartAutoComplete.GetTelephoneDisplayString(Me.Identity.TelephoneMobileCallingCode(KeyIVCache), Me.Identity.TelephoneMobile(KeyIVCache), Me.Identity.TelephoneMobileExt(KeyIVCache))
                Me.lblTelephoneFaxValue.Text = Zalnezo.AutoComplete.SmartAutoComplete.GetTelephoneDisplayString(Me.Identity.TelephoneFaxCallingCode(KeyIVCache), Me.Identity.TelephoneFax(KeyIVCache), Me.Identity.TelephoneFaxExt(KeyIVCache))
                Me.lblTelephonePagerValue.Text = Zalnezo.AutoComplete.SmartAutoComplete.GetTelephoneDisplayString(Me.Identity.TelephonePagerCallingCode(KeyIVCache), Me.Identity.TelephonePager(KeyIVCache), Me.Identity.TelephonePagerExt(KeyIVCache))
                KeyIVCache.Dispose()

                ' Only rows that come back non-empty are shown; empty rows are never shown by this
                ' handler, so they keep whatever visibility they already had.
                If Me.lblTelephoneHomeValue.Text.Length > 0 Then
                    Me.lblTelephoneHomeDescriptor.Show()
                    Me.lblTelephoneHomeValue.Show()
                End If
                If Me.lblTelephoneWorkValue.Text.Length > 0 Then
                    Me.lblTelephoneWorkDescriptor.Show()
                    Me.lblTelephoneWorkValue.Show()
                End If
                If Me.lblTelephoneMobileValue.Text.Length > 0 Then
                    Me.lblTelephoneMobileDescriptor.Show()
                    Me.lblTelephoneMobileValue.Show()
                End If
                If Me.lblTelephoneFaxValue.Text.Length > 0 Then
                    Me.lblTelephoneFaxDescriptor.Show()
                    Me.lblTelephoneFaxValue.Show()
                End If
                If Me.lblTelephonePagerValue.Text.Length > 0 Then
                    Me.lblTelephonePagerDescriptor.Show()
                    Me.lblTelephonePagerValue.Show()
                End If

                ' Visible, unlike the Show calls above, is True only when the label's parent chain
                ' is also visible. When at least one row reads as visible, the category link and
                ' its descriptor are hidden so the rows replace them.
                If Me.lblTelephoneHomeValue.Visible OrElse Me.lblTelephoneWorkValue.Visible OrElse Me.lblTelephoneMobileValue.Visible OrElse Me.lblTelephoneFaxValue.Visible OrElse Me.lblTelephonePagerValue.Visible Then
                    Me.lblTelephoneDescriptor.Hide()
                    Me.lnkTelephoneValue.Hide()
                Else
                    'Replace the link with placeholder text
                    Me.lnkTelephoneValue.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "DetailPaneCategoryEmptyPlaceholder")
                    ' Clearing the links leaves the placeholder text as plain text, so the
                    ' category can no longer be clicked to load again.
                    Me.lnkTelephoneValue.Links.Clear()
                End If

                ' Brings the telephone table into view and repaints at once, so the newly shown
                ' rows appear before the cursor is restored.
                Me.pnlBase.ScrollControlIntoView(Me.tblTelephone)
                Me.pnlBase.Refresh()

                If Me.ParentForm IsNot Nothing Then Me.ParentForm.Cursor = Cursors.Default
            End If
        End SyncLock
    End Sub

    'EMAIL
    Private Sub lnkEmailValue_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEmailValue.LinkClicked
        ' Same flow as the telephone handler, applied to the three email addresses.
        SyncLock Users.CurrentUser
            If Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then
                If Me.ParentForm IsNot Nothing Then Me.ParentForm.Cursor = Cursors.WaitCursor

                ' The addresses are read as stored, with no display formatting, and the cache is
                ' disposed before the rows are shown.
                Dim KeyIVCache As New Marshal.Security.RecordKeyIVCache(Me.Identity, Users.CurrentUser)
                Me.lblEmail1Value.Text = Me.Identity.Email1(KeyIVCache)
                Me.lblEmail2Value.Text = Me.Identity.Email2(KeyIVCache)
                Me.lblEmail3Value.Text = Me.Identity.Email3(KeyIVCache)
                KeyIVCache.Dispose()

                ' Each address row is shown only when its address is non-empty, so for example
                ' Email2 alone can appear when Email1 is blank.
                If Me.lblEmail1Value.Text.Length > 0 Then
                    Me.lblEmail1Descriptor.Show()
                    Me.lblEmail1Value.Show()
                End If
                If Me.lblEmail2Value.Text.Length > 0 Then
                    Me.lblEmail2Descriptor.Show()
                    Me.lblEmail2Value.Show()
                End If
                If Me.lblEmail3Value.Text.Length > 0 Then
                    Me.lblEmail3Descriptor.Show()
                    Me.lblEmail3Value.Show()
                End If

                ' The email link and its descriptor are hidden only when at least one address row
                ' reads as visible; otherwise the link gives way to the empty placeholder below.
                If Me.lblEmail1Value.Visible OrElse Me.lblEmail2Value.Visible OrElse Me.lblEmail3Value.Visible Then
                    Me.lblEmailDescriptor.Hide()
                    Me.lnkEmailValue.Hide()
                Else
                    'Replace the link with placeholder text
                    Me.lnkEmailValue.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "DetailPaneCategoryEmptyPlaceholder")
                    ' With its links cleared, the placeholder cannot start another load of the
                    ' email fields.
                    Me.lnkEmailValue.Links.Clear()
                End If

                ' Scrolls the email table into view and repaints so the new rows show before the
                ' cursor goes back to default.
                Me.pnlBase.ScrollControlIntoView(Me.tblEmail)
                Me.pnlBase.Refresh()

                If Me.ParentForm IsNot Nothing Then Me.ParentForm.Cursor = Cursors.Default
            End If
        End SyncLock
    End Sub

End Class
