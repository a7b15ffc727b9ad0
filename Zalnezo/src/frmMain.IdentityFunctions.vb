' Adds and edits identity records (names, telephones, emails, addresses, credit cards and custom
' fields) through the identity properties dialog. itmAddIdentity_Click picks a target group from
' the tree selection and calls AddIdentity, while EditIdentityEventHandler passes panel requests
' to EditIdentity. Both show the dialog in a loop that ends only on OK with the changes stored, or
' on Cancel. On OK each takes a lock on Users.CurrentUser, checks the user's keys and calls
' StoreIdentityFields to encrypt every form field into the record through one key cache. It then
' sets the icon, hot key, access list and dates, refreshes the tree, logs the action and marks the
' owning file modified. EditIdentity fills the dialog by decrypting under the same lock and key
' check, so the text formats StoreIdentityFields writes (tick counts, decimal text) must be the
' ones EditIdentity parses back.
Imports System.Threading
Imports zalnezo.AutoComplete
Imports zalnezo.List
Imports zalnezo.UI.HotKeys
Imports zalnezo.Logging
Imports zalnezo.Win32
Imports System.Resources


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "  Add records  "

    ''' <summary>
    ''' Creates a new identity in groupParent, or in the group the user picks in the dialog, after
    ''' an optional trial limit check; nothing is added unless the dialog ends with OK and the key
    ''' check passes.
    ''' </summary>
    Private Sub AddIdentity(ByVal groupParent As ListItem.Group)

        ' String table used for the trial limit and authentication messages below.
        Dim resources As New ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())

        ' Check trial version limitations
        If Version.Release = Version.ReleaseType.Trial Then

            ' Running total of identity records in every open file, counted for all users, not
            ' just the current one.
            Dim i As Integer = 0

            Dim f As File.VaultFile
            For Each f In File.Files
                ' CountRecordsAllUsers is summed per file, so two files with 3 and 2 identities
                ' give 5.
                i += f.CountRecordsAllUsers(ListItemType.Identity)
            Next
            ' The limit is reached at equality: with a limit of 5 and 5 identities counted, the
            ' add is refused and the method returns before the cursor or dialog is touched.
            If i >= Version.MaxTrialIdentities Then _
                MsgBox(resources.GetString("TrialIdentityLimitReachedMessage").Replace("{0}", Version.MaxTrialIdentities.ToString), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal, Application.ProductName) : Exit Sub

        End If

        ' The cursor is restored to Default only at the end of the method, after the dialog loop.
        Me.Cursor = Cursors.AppStarting

        ' No mailing or billing address language is passed, whereas EditIdentity passes the
        ' record's stored languages.
        Dim frmIdentityProperties As New frmIdentityProperties(Nothing, Nothing)
        Dim newIdentity As New ListItem.Identity(Users.CurrentUser, groupParent.File)

        With frmIdentityProperties
            .Identity = newIdentity
            ' StoreIdentityFields saves this preset SelectedIndex as DisplayNameForm unless the
            ' user picks another entry.
            .comDisplayName.SelectedIndex = 8

            ' Set default telephone country codes based on the user's locale
            Try
                ' Any failure while looking up the system country is swallowed by the empty Catch,
                ' leaving the calling code labels and country boxes empty.
                Dim userLocale As Globalization.Country = Globalization.SystemDefaultCountry
                If userLocale IsNot Nothing Then
                    ' The same calling code goes to all five telephone labels; StoreIdentityFields
                    ' later stores each label's text as that number's calling code.
                    .lblTelephoneHomeCountryCode.Text = userLocale.CallingCode
                    .lblTelephoneWorkCountryCode.Text = userLocale.CallingCode
                    .lblTelephoneMobileCountryCode.Text = userLocale.CallingCode
                    .lblTelephoneFaxCountryCode.Text = userLocale.CallingCode
                    .lblTelephonePagerCountryCode.Text = userLocale.CallingCode

                    ' Set the default country
                    .comAddressMailingCountry.Text = userLocale.GetDisplayName(Globalization.ApplicationDefaultLanguage.ISOLanguageCode)
                    ' Both mailing and billing country boxes get the country name in the
                    ' application's default language, so either can serve as default.
                    .comAddressBillingCountry.Text = userLocale.GetDisplayName(Globalization.ApplicationDefaultLanguage.ISOLanguageCode)
                End If
            Catch
            End Try

            ' DefaultIdentityImageIndex is not -1, so unless the user picks a custom image the
            ' record stores this list index and no image.
            .btnIcon.ImageIndex = Icons.DefaultIdentityImageIndex
            .comParentGroup.SelectedItem = groupParent

            Dim i As New ListViewItem
            With i
                .Text = Users.CurrentUser.Name
                .ImageIndex = 0
                ' The Tag holds the Users.User object that the access loop casts back.
                .Tag = Users.CurrentUser
            End With
            .lvAccessControlList.Items.Add(i)
        End With

        ' Only OK with a passed key check and Cancel leave the loop; a failed key check on OK
        ' leaves just the Select, and the same dialog is shown again with the user's entries still
        ' in it.
        Do
            ' The dialog is not disposed between iterations, which is what keeps its entries for a
            ' retry.
            Select Case frmIdentityProperties.ShowDialog
                Case DialogResult.OK

                    ' Lock the current user object
                    SyncLock Users.CurrentUser

                        ' Check security
                        If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then _
                            MsgBox(resources.GetString("EditIdentityAuthenticationRequiredMessage"), MsgBoxStyle.Critical, Application.ProductName) : Exit Select

                        ' Set cursor (goes too fast otherwise)
                        Me.Cursor = Cursors.WaitCursor

                        ' Get user properties
                        With frmIdentityProperties

                            ' Writes every encrypted field; it relies on the lock taken above and
                            ' the key check just passed.
                            StoreIdentityFields(newIdentity, frmIdentityProperties)

                            ' Get parent group and set
                            ' Don't verify parents; this function can be called
                            ' from many places.
                            If TypeOf .comParentGroup.SelectedItem Is ListItem.Group Then
                                ' groupParent is reassigned so the Items.Add below puts the record
                                ' into the chosen group, not the one passed in.
                                groupParent = CType(.comParentGroup.SelectedItem, ListItem.Group)
                                ' Keeps the record's file in step with its new group, since
                                ' logging and the modified flag below go through newIdentity.File.
                                newIdentity.File = groupParent.File
                            End If

                            ' Set icon
                            If .btnIcon.ImageIndex = -1 Then
                                ' An ImageIndex of -1 means a custom image, so the image itself is
                                ' stored and the index stays -1.
                                newIdentity.Image = .btnIcon.Image
                                newIdentity.ImageIndex = -1
                            Else
                                ' Otherwise only the list index is kept and any image is cleared,
                                ' so one of Image or ImageIndex is in use at a time.
                                newIdentity.Image = Nothing
                                newIdentity.ImageIndex = .btnIcon.ImageIndex
                            End If

                            ' Set hot key
                            If .hkcAutoComplete.Key <> Keys.None Then
                                ' Set through the ByRef argument of GetRegisterHotKeyModifiers and
                                ' passed on with the modifier.
                                Dim extendedFlag As Boolean
                                Dim modifier As RegisterHotKeyModifier = GetRegisterHotKeyModifiers(.hkcAutoComplete.HotKeyModifiers, extendedFlag)
                                ' Registers a hot key dedicated to this record; Keys.None in the
                                ' control means no hot key is added.
                                AutoComplete.HotKey.HotKeys.Add(modifier, .hkcAutoComplete.Key, extendedFlag, HotKeyMode.DedicatedRecord, newIdentity)
                            End If

                        End With

                        ' Set ACL
                        Dim li As ListViewItem
                        ' Every user left in the dialog's list is granted access, with the current
                        ' user as the one granting it.
                        For Each li In frmIdentityProperties.lvAccessControlList.Items
                            newIdentity.AddUserAccess(Users.CurrentUser, CType(li.Tag, Users.User))
                        Next

                        ' Set date
                        newIdentity.DateCreated = Date.Now.ToFileTime
                        ' Each field takes its own Date.Now reading.
                        newIdentity.DateLastModified = Date.Now.ToFileTime

                        ' Add the record to the list
                        groupParent.Items.Add(newIdentity)

                        ' Refresh the list
                        RefreshList(Users.CurrentUser, False, True)

                        ' Select / show the new record
                        Dim n As TreeNode = FindNodeByTag(newIdentity, Nothing)
                        ' The tree is rebuilt by RefreshList before this search, so the new
                        ' record's node can be found; if none is found the selection is left as it
                        ' is.
                        If n IsNot Nothing Then
                            TreeView.SelectedNode = n
                            n.EnsureVisible()
                        End If


                        ' Log the add event
                        newIdentity.File.Logging.Log(LogEntryAction.IdentityCreated, Users.CurrentUser, newIdentity)

                        ' Mark the file as modified
                        newIdentity.File.Modified = True

                    End SyncLock

                    ' Leaves the loop only after the record is added, logged and its file marked
                    ' modified.
                    Exit Do

                Case DialogResult.Cancel
                    ' Cancel discards the new record; it was never added to a group.
                    Exit Do
            End Select
        Loop

        ' Disposed only after the loop, since every retry reuses this dialog.
        frmIdentityProperties.Dispose()

        Me.Cursor = Cursors.Default

    End Sub

#End Region

#Region "  Edit records  "

    ''' <summary>
    ''' Opens the identity's properties on initialTab with every field decrypted for the current
    ''' user, whose keys are checked first. On OK the fields are stored again under the same lock
    ''' and key check as in AddIdentity, and the access list gains the users listed in the dialog
    ''' and loses those removed there. The parent group is shown for information only.
    ''' </summary>
    Private Sub EditIdentity(ByVal identity As ListItem.Identity, _
                             Optional ByVal initialTab As frmIdentityProperties.PropertyTabs = _
                                frmIdentityProperties.PropertyTabs.Personal)

        ' String table for the authentication messages shown below.
        Dim resources As New ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())

        Me.Cursor = Cursors.AppStarting

        ' The stored address languages go to the dialog's constructor, and StoreIdentityFields
        ' reads them back from the form's language properties.
        Dim frm As New frmIdentityProperties(identity.AddressMailingLanguage, identity.AddressBillingLanguage)

        ' Lock the current user object
        SyncLock Users.CurrentUser

            ' The fields can only be shown with the user's keys
            If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then
                MsgBox(resources.GetString("ViewRecordAuthenticationRequiredMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                ' This early return skips the normal end of the method, so the form is disposed
                ' and the cursor reset here.
                frm.Dispose()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            With frm
                .Identity = identity

                ' One key cache serves every field read below.
                Dim keyIV As New Marshal.Security.RecordKeyIVCache(identity, Users.CurrentUser)
                ' The identity's default indexed property holds the description, the same one
                ' StoreIdentityFields writes first.
                .txtDescription.SetText(identity(keyIV))

                .txtNotes.Text = identity.Comments(keyIV)

                .txtCustom1Descriptor.SetText(identity.Custom1Descriptor(keyIV))
                .txtCustom1.SetText(identity.Custom1(keyIV))
                .txtCustom2Descriptor.SetText(identity.Custom2Descriptor(keyIV))
                .txtCustom2.SetText(identity.Custom2(keyIV))
                .txtCustom3Descriptor.SetText(identity.Custom3Descriptor(keyIV))
                .txtCustom3.SetText(identity.Custom3(keyIV))
                .txtCustom4Descriptor.SetText(identity.Custom4Descriptor(keyIV))
                .txtCustom4.SetText(identity.Custom4(keyIV))

                ' Get names
                .comNameTitle.Text = identity.NameTitle(keyIV)
                .txtNameFirst.Text = identity.NameFirst(keyIV)
                .txtNameMiddle.Text = identity.NameMiddle(keyIV)
                .txtNameLast.Text = identity.NameLast(keyIV)
                .comNameSuffix.Text = identity.NameSuffix(keyIV)
                ' DisplayNameForm is an index into the display name box, written back from
                ' SelectedIndex in StoreIdentityFields.
                .comDisplayName.SelectedIndex = identity.DisplayNameForm
                .txtCompanyName.Text = identity.CompanyName(keyIV)
                .txtTaxId.Text = identity.TaxId(keyIV)

                ' Get identification. The birth date is stored as a tick count in text; text that
                ' cannot be read leaves the picker at its default date.
                Try
                    ' Round-trips the Ticks.ToString written in StoreIdentityFields: the stored
                    ' digits are parsed into a Long and turned back into the same date.
                    .dateBirthdate.Value = New Date(Long.Parse(identity.Birthdate(keyIV)))
                Catch
                End Try
                .comGender.Text = identity.Gender(keyIV)

                ' Get telephone and email
                .lblTelephoneHomeCountryCode.Text = identity.TelephoneHomeCallingCode(keyIV)
                .txtTelephoneHome.Text = identity.TelephoneHome(keyIV)
                .txtTelephoneHomeExt.Text = identity.TelephoneHomeExt(keyIV)
                .lblTelephoneWorkCountryCode.Text = identity.TelephoneWorkCallingCode(keyIV)
                .txtTelephoneWork.Text = identity.TelephoneWork(keyIV)
                .txtTelephoneWorkExt.Text = identity.TelephoneWorkExt(keyIV)
                .lblTelephoneMobileCountryCode.Text = identity.TelephoneMobileCallingCode(keyIV)
                .txtTelephoneMobile.Text = identity.TelephoneMobile(keyIV)
                .txtTelephoneMobileExt.Text = identity.TelephoneMobileExt(keyIV)
                .lblTelephoneFaxCountryCode.Text = identity.TelephoneFaxCallingCode(keyIV)
                .txtTelephoneFax.Text = identity.TelephoneFax(keyIV)
                .txtTelephoneFaxExt.Text = identity.TelephoneFaxExt(keyIV)
                .lblTelephonePagerCountryCode.Text = identity.TelephonePagerCallingCode(keyIV)
                .txtTelephonePager.Text = identity.TelephonePager(keyIV)
                .txtTelephonePagerExt.Text = identity.TelephonePagerExt(keyIV)
                ' A stored value that matches no case, such as TelephoneNone, leaves the radio
                ' buttons as the form set them.
                Select Case identity.TelephoneDefault
                    Case SmartAutoComplete.TelephoneSelection.TelephoneHome
                        .rbTelephoneHome.Checked = True
                    Case SmartAutoComplete.TelephoneSelection.TelephoneWork
                        .rbTelephoneWork.Checked = True
                    Case SmartAutoComplete.TelephoneSelection.TelephoneMobile
                        .rbTelephoneMobile.Checked = True
                    Case SmartAutoComplete.TelephoneSelection.TelephoneFax
                        .rbTelephoneFax.Checked = True
                    Case SmartAutoComplete.TelephoneSelection.TelephonePager
                        .rbTelephonePager.Checked = True
                End Select

                .txtEmail1.Text = identity.Email1(keyIV)
                .txtEmail2.Text = identity.Email2(keyIV)
                .txtEmail3.Text = identity.Email3(keyIV)
                ' As with telephones, EmailNone matches no case and checks no button here.
                Select Case identity.EmailDefault
                    Case AutoComplete.SmartAutoComplete.EmailSelection.Email1
                        .rbEmail1.Checked = True
                    Case AutoComplete.SmartAutoComplete.EmailSelection.Email2
                        .rbEmail2.Checked = True
                    Case AutoComplete.SmartAutoComplete.EmailSelection.Email3
                        .rbEmail3.Checked = True
                End Select

                ' Get addresses. The billing fields are filled before the box that ties them to
                ' the mailing fields, which would otherwise overwrite them.
                .txtAddressMailingAddress1.Text = identity.AddressMailing1(keyIV)
                .txtAddressMailingAddress2.Text = identity.AddressMailing2(keyIV)
                .txtAddressMailingCity.Text = identity.AddressMailingCity(keyIV)
                .comAddressMailingState.Text = identity.AddressMailingState(keyIV)
                .txtAddressMailingPostal.Text = identity.AddressMailingPostal(keyIV)
                .comAddressMailingCountry.Text = identity.AddressMailingCountry(keyIV)

                .txtAddressBillingAddress1.Text = identity.AddressBilling1(keyIV)
                .txtAddressBillingAddress2.Text = identity.AddressBilling2(keyIV)
                .txtAddressBillingCity.Text = identity.AddressBillingCity(keyIV)
                .comAddressBillingState.Text = identity.AddressBillingState(keyIV)
                .txtAddressBillingPostal.Text = identity.AddressBillingPostal(keyIV)
                .comAddressBillingCountry.Text = identity.AddressBillingCountry(keyIV)

                ' Set after both address blocks are filled, for the reason given above the mailing
                ' fields.
                .chkSynchronizeAddresses.Checked = identity.SynchronizeAddresses
                ' AddressNone matches no case and checks no button here.
                Select Case identity.AddressDefault
                    Case AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                        .rbAddressMailing.Checked = True
                    Case AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                        .rbAddressBilling.Checked = True
                End Select

                ' Get credit card information. The expiry values are stored as decimal text; text
                ' that cannot be read or lies outside the control's range keeps its default.
                .comCreditCard1Type.Text = identity.CreditCard1Type(keyIV)
                .txtCreditCard1Number.Text = identity.CreditCard1Number(keyIV)
                .txtCreditCard1Chv.Text = identity.CreditCard1Chv(keyIV)
                Try
                    ' Month and year share one Try, so if the month text fails to parse or set,
                    ' the year line is skipped and both keep their defaults.
                    .numCreditCard1ExpiryMonth.Value = Decimal.Parse(identity.CreditCard1ExpiryMonth(keyIV))
                    .numCreditCard1ExpiryYear.Value = Decimal.Parse(identity.CreditCard1ExpiryYear(keyIV))
                Catch
                End Try
                .comCreditCard2Type.Text = identity.CreditCard2Type(keyIV)
                .txtCreditCard2Number.Text = identity.CreditCard2Number(keyIV)
                .txtCreditCard2Chv.Text = identity.CreditCard2Chv(keyIV)
                Try
                    ' The same shared Try applies to the second card: a failure on the month
                    ' leaves the year unset too.
                    .numCreditCard2ExpiryMonth.Value = Decimal.Parse(identity.CreditCard2ExpiryMonth(keyIV))
                    .numCreditCard2ExpiryYear.Value = Decimal.Parse(identity.CreditCard2ExpiryYear(keyIV))
                Catch
                End Try
                .comCreditCard3Type.Text = identity.CreditCard3Type(keyIV)
                .txtCreditCard3Number.Text = identity.CreditCard3Number(keyIV)
                .txtCreditCard3Chv.Text = identity.CreditCard3Chv(keyIV)
                Try
                    ' And to the third card.
                    .numCreditCard3ExpiryMonth.Value = Decimal.Parse(identity.CreditCard3ExpiryMonth(keyIV))
                    .numCreditCard3ExpiryYear.Value = Decimal.Parse(identity.CreditCard3ExpiryYear(keyIV))
                Catch
                End Try
                ' CreditCardNone matches no case and checks no button here.
                Select Case identity.CreditCardDefault
                    Case SmartAutoComplete.CreditCardSelection.CreditCard1
                        .rbCreditCard1.Checked = True
                    Case SmartAutoComplete.CreditCardSelection.CreditCard2
                        .rbCreditCard2.Checked = True
                    Case SmartAutoComplete.CreditCardSelection.CreditCard3
                        .rbCreditCard3.Checked = True
                End Select
                ' The key cache is disposed inside the lock once the last encrypted field has been
                ' read; everything after this reads plain properties and runs without the lock.
                keyIV.Dispose()
            End With

        End SyncLock

        ' Icon, parent, hot key, access list and dates are read without keys, outside the lock.
        With frm
            ' Get icon
            If identity.ImageIndex = -1 Then
                ' Clearing the ImageList lets btnIcon show the identity's own image.
                .btnIcon.ImageList = Nothing
                .btnIcon.ImageIndex = -1
                .btnIcon.Image = identity.Image
            Else
                ' An index other than -1 selects an image from the button's list, matching how the
                ' icon is stored on OK.
                .btnIcon.ImageIndex = identity.ImageIndex
            End If

            ' The parent is shown for information only; an identity is moved by dragging.
            .comParentGroup.SelectedItem = identity.Parent
            .comParentGroup.Enabled = False

            ' Get hot key
            Dim hotKey As UI.HotKeys.HotKey = AutoComplete.HotKey.HotKeys(identity, True)
            If hotKey IsNot Nothing Then
                ' Converts the stored modifiers and extended flag back into the control's form,
                ' the reverse of the GetRegisterHotKeyModifiers call made when saving.
                .hkcAutoComplete.HotKeyModifiers = Win32.GetGetHotKeyModifiers(hotKey.Modifiers, hotKey.ExtendedFlag)
                .hkcAutoComplete.Key = hotKey.Key
            End If

            ' Get ACL
            For Each entry As Users.AccessControlListEntry In identity.AccessControlList
                Dim i As New ListViewItem
                With i
                    .Text = entry.User.Name
                    .ImageIndex = 0
                    .Tag = entry.User
                End With
                .lvAccessControlList.Items.Add(i)
            Next

            ' Get dates
            .lblDateCreated.Text = Date.FromFileTime(identity.DateCreated).ToString
            .lblDateModified.Text = Date.FromFileTime(identity.DateLastModified).ToString

            ' The PropertyTabs value is used as the tab index, so the enum's order must follow the
            ' tab order.
            .TabControl.SelectedIndex = initialTab
        End With

        ' As in AddIdentity, a failed key check opens the same dialog again with the changes still
        ' in it, and only OK and Cancel leave the loop.
        Do
            ' The same dialog instance is shown again on each pass of the loop.
            Select Case frm.ShowDialog
                Case DialogResult.OK

                    ' Lock the current user object
                    SyncLock Users.CurrentUser

                        ' Check security
                        If Not Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then _
                            MsgBox(resources.GetString("EditIdentityAuthenticationRequiredMessage"), MsgBoxStyle.Critical, Application.ProductName) : Exit Select

                        ' Set cursor (goes too fast otherwise)
                        Me.Cursor = Cursors.WaitCursor

                        ' Set identity properties
                        With frm
                            ' Re-encrypts every field from the dialog under the lock and key check
                            ' above, overwriting the stored values.
                            StoreIdentityFields(identity, frm)

                            ' Set icon
                            If .btnIcon.ImageIndex = -1 Then
                                ' Same rule as in AddIdentity: -1 stores the custom image; any
                                ' other index stores the index and clears the image.
                                identity.Image = .btnIcon.Image
                                identity.ImageIndex = -1
                            Else
                                identity.Image = Nothing
                                identity.ImageIndex = .btnIcon.ImageIndex
                            End If

                            ' Set hot key; the identity's own hot key is replaced by the one
                            ' chosen, if any.
                            AutoComplete.HotKey.HotKeys.RemoveDedicatedHotKeys(identity)
                            ' If the control's key is None, the record is left with no dedicated
                            ' hot key, since the old one was removed just above.
                            If .hkcAutoComplete.Key <> Keys.None Then
                                Dim extendedFlag As Boolean
                                Dim modifier As RegisterHotKeyModifier = GetRegisterHotKeyModifiers(.hkcAutoComplete.HotKeyModifiers, extendedFlag)
                                AutoComplete.HotKey.HotKeys.Add(modifier, .hkcAutoComplete.Key, extendedFlag, HotKeyMode.DedicatedRecord, identity)
                            End If

                            ' Set ACL: every listed user is granted access, then the removals
                            ' queued in the dialog are made.
                            For Each li As ListViewItem In .lvAccessControlList.Items
                                ' Users already in the access list are passed to AddUserAccess
                                ' again alongside any newly listed ones.
                                identity.AddUserAccess(Users.CurrentUser, CType(li.Tag, Users.User))
                            Next
                            ' Removals queued in the dialog run after the grants, each with its
                            ' own RemoveFromFile setting.
                            For Each removeUser As frmIdentityProperties.RemoveUserAccessObject In .RemoveUserAccessObjects
                                identity.RemoveUserAccess(Users.CurrentUser, removeUser.User, removeUser.RemoveFromFile)
                            Next

                        End With

                        ' Set date
                        identity.DateLastModified = Date.Now.ToFileTime

                        ' Refresh the list; the description may have changed
                        RefreshListRetainSelection(Users.CurrentUser, False, True)

                        ' Log the edit event
                        identity.File.Logging.Log(LogEntryAction.IdentityModified, Users.CurrentUser, identity)

                        ' Mark the file as modified
                        identity.File.Modified = True

                    End SyncLock

                    ' The loop is left only after the changes are stored.
                    Exit Do

                ' Cancel leaves the record as it was; nothing from the dialog is stored.
                Case DialogResult.Cancel
                    Exit Do
            End Select
        Loop

        ' Disposed only after the loop, since every retry reuses this dialog.
        frm.Dispose()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Stores the fields of the identity properties form in the identity, encrypted for the current
    ''' user; the caller holds the lock on the user and has checked the keys.
    ''' </summary>
    Private Shared Sub StoreIdentityFields(ByVal identity As ListItem.Identity, ByVal form As frmIdentityProperties)
        ' Used by both AddIdentity and EditIdentity, so the add and edit paths write fields in
        ' exactly the same way.
        With form
            ' One key cache serves all the encrypted writes below and is disposed once the last
            ' one is done.
            Dim keyIV As New Marshal.Security.RecordKeyIVCache(identity, Users.CurrentUser)
            identity(keyIV) = .txtDescription.Text

            identity.Comments(keyIV) = .txtNotes.Text

            identity.Custom1Descriptor(keyIV) = .txtCustom1Descriptor.GetText
            identity.Custom1(keyIV) = .txtCustom1.GetText
            identity.Custom2Descriptor(keyIV) = .txtCustom2Descriptor.GetText
            identity.Custom2(keyIV) = .txtCustom2.GetText
            identity.Custom3Descriptor(keyIV) = .txtCustom3Descriptor.GetText
            identity.Custom3(keyIV) = .txtCustom3.GetText
            identity.Custom4Descriptor(keyIV) = .txtCustom4Descriptor.GetText
            identity.Custom4(keyIV) = .txtCustom4.GetText

            ' Set names
            identity.NameTitle(keyIV) = .comNameTitle.Text
            identity.NameFirst(keyIV) = .txtNameFirst.Text
            identity.NameMiddle(keyIV) = .txtNameMiddle.Text
            identity.NameLast(keyIV) = .txtNameLast.Text
            identity.NameSuffix(keyIV) = .comNameSuffix.Text
            ' SelectedIndex is stored as it is, so nothing selected stores -1.
            identity.DisplayNameForm = .comDisplayName.SelectedIndex
            identity.CompanyName(keyIV) = .txtCompanyName.Text
            identity.TaxId(keyIV) = .txtTaxId.Text


            ' Set identification
            identity.Birthdate(keyIV) = .dateBirthdate.Value.Ticks.ToString
            identity.Gender(keyIV) = .comGender.Text

            ' Set telephone and email
            identity.TelephoneHomeCallingCode(keyIV) = .lblTelephoneHomeCountryCode.Text
            identity.TelephoneHome(keyIV) = .txtTelephoneHome.Text
            identity.TelephoneHomeExt(keyIV) = .txtTelephoneHomeExt.Text
            identity.TelephoneWorkCallingCode(keyIV) = .lblTelephoneWorkCountryCode.Text
            identity.TelephoneWork(keyIV) = .txtTelephoneWork.Text
            identity.TelephoneWorkExt(keyIV) = .txtTelephoneWorkExt.Text
            identity.TelephoneMobileCallingCode(keyIV) = .lblTelephoneMobileCountryCode.Text
            identity.TelephoneMobile(keyIV) = .txtTelephoneMobile.Text
            identity.TelephoneMobileExt(keyIV) = .txtTelephoneMobileExt.Text
            identity.TelephoneFaxCallingCode(keyIV) = .lblTelephoneFaxCountryCode.Text
            identity.TelephoneFax(keyIV) = .txtTelephoneFax.Text
            identity.TelephoneFaxExt(keyIV) = .txtTelephoneFaxExt.Text
            identity.TelephonePagerCallingCode(keyIV) = .lblTelephonePagerCountryCode.Text
            identity.TelephonePager(keyIV) = .txtTelephonePager.Text
            identity.TelephonePagerExt(keyIV) = .txtTelephonePagerExt.Text
            ' The first checked button in this order wins; with none checked the default becomes
            ' TelephoneNone.
            If .rbTelephoneHome.Checked Then
                identity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneHome
            ElseIf .rbTelephoneWork.Checked Then
                identity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneWork
            ElseIf .rbTelephoneMobile.Checked Then
                identity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneMobile
            ElseIf .rbTelephoneFax.Checked Then
                identity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneFax
            ElseIf .rbTelephonePager.Checked Then
                identity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephonePager
            Else
                identity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneNone
            End If

            identity.Email1(keyIV) = .txtEmail1.Text
            identity.Email2(keyIV) = .txtEmail2.Text
            identity.Email3(keyIV) = .txtEmail3.Text
            ' Same order rule for email: Email1 before Email2 before Email3, and EmailNone when
            ' none is checked.
            If .rbEmail1.Checked Then
                identity.EmailDefault = AutoComplete.SmartAutoComplete.EmailSelection.Email1
            ElseIf .rbEmail2.Checked Then
                identity.EmailDefault = AutoComplete.SmartAutoComplete.EmailSelection.Email2
            ElseIf .rbEmail3.Checked Then
                identity.EmailDefault = AutoComplete.SmartAutoComplete.EmailSelection.Email3
            Else
                identity.EmailDefault = AutoComplete.SmartAutoComplete.EmailSelection.EmailNone
            End If

            ' Set addresses
            identity.AddressMailing1(keyIV) = .txtAddressMailingAddress1.Text
            identity.AddressMailing2(keyIV) = .txtAddressMailingAddress2.Text
            identity.AddressMailingCity(keyIV) = .txtAddressMailingCity.Text
            identity.AddressMailingState(keyIV) = .comAddressMailingState.Text
            identity.AddressMailingPostal(keyIV) = .txtAddressMailingPostal.Text
            identity.AddressMailingCountry(keyIV) = .comAddressMailingCountry.Text
            ' The language is taken from a form property and set without the key cache.
            identity.AddressMailingLanguage = .AddressMailingLanguage

            identity.SynchronizeAddresses = .chkSynchronizeAddresses.Checked

            identity.AddressBilling1(keyIV) = .txtAddressBillingAddress1.Text
            identity.AddressBilling2(keyIV) = .txtAddressBillingAddress2.Text
            identity.AddressBillingCity(keyIV) = .txtAddressBillingCity.Text
            identity.AddressBillingState(keyIV) = .comAddressBillingState.Text
            identity.AddressBillingPostal(keyIV) = .txtAddressBillingPostal.Text
            identity.AddressBillingCountry(keyIV) = .comAddressBillingCountry.Text
            identity.AddressBillingLanguage = .AddressBillingLanguage
            ' Mailing is tested before billing; AddressNone is stored when neither button is
            ' checked.
            If .rbAddressMailing.Checked Then
                identity.AddressDefault = AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
            ElseIf .rbAddressBilling.Checked Then
                identity.AddressDefault = AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
            Else
                identity.AddressDefault = AutoComplete.SmartAutoComplete.AddressSelection.AddressNone
            End If


            ' Set credit card information
            identity.CreditCard1Type(keyIV) = .comCreditCard1Type.Text
            identity.CreditCard1Number(keyIV) = .txtCreditCard1Number.Text

            identity.CreditCard1Chv(keyIV) = .txtCreditCard1Chv.Text
            ' Decimal text of the control's value, for example a value of 7 is stored as "7",
            ' which EditIdentity turns back with Decimal.Parse.
            identity.CreditCard1ExpiryMonth(keyIV) = .numCreditCard1ExpiryMonth.Value.ToString
            identity.CreditCard1ExpiryYear(keyIV) = .numCreditCard1ExpiryYear.Value.ToString
            identity.CreditCard2Type(keyIV) = .comCreditCard2Type.Text
            identity.CreditCard2Number(keyIV) = .txtCreditCard2Number.Text

            identity.CreditCard2Chv(keyIV) = .txtCreditCard2Chv.Text
            ' Same decimal text format for the second card's expiry.
            identity.CreditCard2ExpiryMonth(keyIV) = .numCreditCard2ExpiryMonth.Value.ToString
            identity.CreditCard2ExpiryYear(keyIV) = .numCreditCard2ExpiryYear.Value.ToString
            identity.CreditCard3Type(keyIV) = .comCreditCard3Type.Text
            identity.CreditCard3Number(keyIV) = .txtCreditCard3Number.Text

            identity.CreditCard3Chv(keyIV) = .txtCreditCard3Chv.Text
            ' Same decimal text format for the third card's expiry.
            identity.CreditCard3ExpiryMonth(keyIV) = .numCreditCard3ExpiryMonth.Value.ToString
            identity.CreditCard3ExpiryYear(keyIV) = .numCreditCard3ExpiryYear.Value.ToString
            ' The first checked card button wins; CreditCardNone is stored when none is checked.
            If .rbCreditCard1.Checked Then
                identity.CreditCardDefault = SmartAutoComplete.CreditCardSelection.CreditCard1
            ElseIf .rbCreditCard2.Checked Then
                identity.CreditCardDefault = SmartAutoComplete.CreditCardSelection.CreditCard2
            ElseIf .rbCreditCard3.Checked Then
                identity.CreditCardDefault = SmartAutoComplete.CreditCardSelection.CreditCard3
            Else
                identity.CreditCardDefault = SmartAutoComplete.CreditCardSelection.CreditCardNone
            End If
            ' Disposed here, at the end of the writes.
            keyIV.Dispose()
        End With
    End Sub

    Private Sub EditIdentityEventHandler(ByVal sender As Object, ByVal e As pnlIdentityDetail.EditIdentityEventArgs)
        ' Passes the panel's requested identity and starting tab straight to EditIdentity.
        EditIdentity(e.Identity, e.InitialTab)
    End Sub

#End Region

    ''' <summary>
    ''' Chooses the group for the new identity from the tree selection: a file node gives that
    ''' file's top-level Items, a group gives itself, and a record gives its parent node's file or
    ''' group.
    ''' </summary>
    Private Sub itmAddIdentity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmAddIdentity.Click, btnAddIdentity.Click

        ' Get the selected file/group/record from the tree view
        Dim t As TreeNode = TreeView.SelectedNode
        If t IsNot Nothing Then
            If TypeOf t.Tag Is File.VaultFile Then
                AddIdentity(CType(t.Tag, File.VaultFile).Items)
            ElseIf TypeOf t.Tag Is ListItem.Group Then
                AddIdentity(CType(t.Tag, ListItem.Group))
            ElseIf TypeOf t.Tag Is ListItem.Record Then
                ' A record whose parent node holds neither a file nor a group adds nothing.
                If TypeOf t.Parent.Tag Is File.VaultFile Then
                    AddIdentity(CType(t.Parent.Tag, File.VaultFile).Items)
                ElseIf TypeOf t.Parent.Tag Is ListItem.Group Then
                    AddIdentity(CType(t.Parent.Tag, ListItem.Group))
                End If
            End If
        ElseIf File.Files.Count > 0 Then
            ' Add identity to the first file
            AddIdentity(File.Files(0).Items)
        End If

    End Sub

End Class
