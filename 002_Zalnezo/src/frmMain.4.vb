Imports System.Threading
Imports zalnezo.XML
Imports zalnezo.AutoComplete
Imports zalnezo.List
Imports zalnezo.UI.HotKeys
Imports zalnezo.Logging
Imports zalnezo.Settings
Imports zalnezo.Win32
Imports zalnezo.IO
Imports System.Resources


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "  Add records  "

    Private Sub AddIdentity(ByVal groupParent As ListItem.Group)

        Dim resources As New ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly())

        ' Check trial version limitations
        If Version.Release = Version.ReleaseType.Trial Then

            ' The trial count is summed over every open file and all users, not just the target
            ' file. Adding is refused once the total reaches the maximum, so a maximum of 5 allows
            ' exactly 5 identities.
            Dim i As Integer = 0

            Dim f As File.VaultFile
            For Each f In File.Files
                i += f.CountRecordsAllUsers(ListItemType.Identity)
            Next
            ' This exit happens before the cursor is changed or the dialog is created, so there is
            ' nothing to restore or dispose.
            If i >= Version.MaxTrialIdentities Then _
                MsgBox(resources.GetString("TrialIdentityLimitReachedMessage").Replace("{0}", Version.MaxTrialIdentities.ToString), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal, Application.ProductName) : Exit Sub

        End If

        Me.Cursor = Cursors.AppStarting

        Dim frmIdentityProperties As New frmIdentityProperties(Nothing, Nothing)
        ' The identity starts in the file of the passed group. It may be moved to another file
        ' once the dialog closes.
        Dim newIdentity As New ListItem.Identity(Users.CurrentUser, groupParent.File)

        With frmIdentityProperties
            .Identity = newIdentity
            ' If the user leaves this selection alone, index 8 is what DisplayNameForm stores.
            .comDisplayName.SelectedIndex = 8

            ' Set default telephone country codes based on the user's locale
            Try
                ' Any exception while looking up the locale is swallowed. The calling codes and
                ' countries then keep their designer defaults.
                Dim userLocale As Globalization.Country = Globalization.SystemDefaultCountry
                If userLocale IsNot Nothing Then
                    .lblTelephoneHomeCountryCode.Text = userLocale.CallingCode
                    .lblTelephoneWorkCountryCode.Text = userLocale.CallingCode
                    .lblTelephoneMobileCountryCode.Text = userLocale.CallingCode
                    .lblTelephoneFaxCountryCode.Text = userLocale.CallingCode
                    .lblTelephonePagerCountryCode.Text = userLocale.CallingCode

                    ' Set the default country
                    .comAddressMailingCountry.Text = userLocale.GetDisplayName(Globalization.ApplicationDefaultLanguage.ISOLanguageCode)
                    .comAddressBillingCountry.Text = userLocale.GetDisplayName(Globalization.ApplicationDefaultLanguage.ISOLanguageCode)
                End If
            Catch
            End Try

            ' Index 5 is not -1, so unless the user picks a custom image the record stores this
            ' list index and no image.
            .btnIcon.ImageIndex = 5
            .comParentGroup.SelectedItem = groupParent

            ' The access list starts with the current user. The user can still change it in the
            ' dialog, and the list as it stands on OK becomes the record's ACL.
            Dim i As New ListViewItem
            With i
                .Text = Users.CurrentUser.Name
                .ImageIndex = 0
                .Tag = Users.CurrentUser
            End With
            .lvAccessControlList.Items.Add(i)
        End With

        ' Only OK and Cancel leave this loop. When the key check fails, Exit Select falls through
        ' to Loop, so the same dialog opens again with everything the user typed still in it. Any
        ' other dialog result also reopens it.
        Do
            Select Case frmIdentityProperties.ShowDialog
                ' Everything from the key check to marking the file modified runs while holding
                ' the lock on Users.CurrentUser. Other code that locks the same object waits until
                ' the record is fully added.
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

                            ' One key cache serves every field set with (keyIV) below. Plain
                            ' properties such as DisplayNameForm and the default selections are
                            ' set without it.
                            Dim keyIV As New Marshal.Security.RecordKeyIVCache(newIdentity, Users.CurrentUser)
                            newIdentity(keyIV) = CType(.txtDescription, TextBox).Text

                            newIdentity.Comments(keyIV) = .txtNotes.Text

                            newIdentity.Custom1Descriptor(keyIV) = .txtCustom1Descriptor.GetText
                            newIdentity.Custom1(keyIV) = .txtCustom1.GetText
                            newIdentity.Custom2Descriptor(keyIV) = .txtCustom2Descriptor.GetText
                            newIdentity.Custom2(keyIV) = .txtCustom2.GetText
                            newIdentity.Custom3Descriptor(keyIV) = .txtCustom3Descriptor.GetText
                            newIdentity.Custom3(keyIV) = .txtCustom3.GetText
                            newIdentity.Custom4Descriptor(keyIV) = .txtCustom4Descriptor.GetText
                            newIdentity.Custom4(keyIV) = .txtCustom4.GetText

                            ' Set names
                            newIdentity.NameTitle(keyIV) = CStr(.comNameTitle.Text)
                            newIdentity.NameFirst(keyIV) = .txtNameFirst.Text
                            newIdentity.NameMiddle(keyIV) = .txtNameMiddle.Text
                            newIdentity.NameLast(keyIV) = .txtNameLast.Text
                            newIdentity.NameSuffix(keyIV) = CStr(.comNameSuffix.Text)
                            newIdentity.DisplayNameForm = .comDisplayName.SelectedIndex
                            newIdentity.CompanyName(keyIV) = .txtCompanyName.Text
                            newIdentity.TaxId(keyIV) = .txtTaxId.Text


                            ' Set identification
                            newIdentity.Birthdate(keyIV) = .dateBirthdate.Value.Ticks.ToString
                            newIdentity.Gender(keyIV) = CStr(.comGender.Text)

                            ' Set telephone and email
                            newIdentity.TelephoneHomeCallingCode(keyIV) = .lblTelephoneHomeCountryCode.Text
                            newIdentity.TelephoneHome(keyIV) = .txtTelephoneHome.Text
                            newIdentity.TelephoneHomeExt(keyIV) = .txtTelephoneHomeExt.Text
                            newIdentity.TelephoneWorkCallingCode(keyIV) = .lblTelephoneWorkCountryCode.Text
                            newIdentity.TelephoneWork(keyIV) = .txtTelephoneWork.Text
                            newIdentity.TelephoneWorkExt(keyIV) = .txtTelephoneWorkExt.Text
                            newIdentity.TelephoneMobileCallingCode(keyIV) = .lblTelephoneMobileCountryCode.Text
                            newIdentity.TelephoneMobile(keyIV) = .txtTelephoneMobile.Text
                            newIdentity.TelephoneMobileExt(keyIV) = .txtTelephoneMobileExt.Text
                            newIdentity.TelephoneFaxCallingCode(keyIV) = .lblTelephoneFaxCountryCode.Text
                            newIdentity.TelephoneFax(keyIV) = .txtTelephoneFax.Text
                            newIdentity.TelephoneFaxExt(keyIV) = .txtTelephoneFaxExt.Text
                            newIdentity.TelephonePagerCallingCode(keyIV) = .lblTelephonePagerCountryCode.Text
                            newIdentity.TelephonePager(keyIV) = .txtTelephonePager.Text
                            newIdentity.TelephonePagerExt(keyIV) = .txtTelephonePagerExt.Text
                            ' The first checked button wins. If none is checked, the default is
                            ' TelephoneNone, and the email, address and card choices below follow
                            ' the same rule.
                            If .rbTelephoneHome.Checked Then
                                newIdentity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneHome
                            ElseIf .rbTelephoneWork.Checked Then
                                newIdentity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneWork
                            ElseIf .rbTelephoneMobile.Checked Then
                                newIdentity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneMobile
                            ElseIf .rbTelephoneFax.Checked Then
                                newIdentity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneFax
                            ElseIf .rbTelephonePager.Checked Then
                                newIdentity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephonePager
                            Else
                                newIdentity.TelephoneDefault = SmartAutoComplete.TelephoneSelection.TelephoneNone
                            End If

                            newIdentity.Email1(keyIV) = .txtEmail1.Text
                            newIdentity.Email2(keyIV) = .txtEmail2.Text
                            newIdentity.Email3(keyIV) = .txtEmail3.Text
                            If .rbEmail1.Checked Then
                                newIdentity.EmailDefault = AutoComplete.SmartAutoComplete.EmailSelection.Email1
                            ElseIf .rbEmail2.Checked Then
                                newIdentity.EmailDefault = AutoComplete.SmartAutoComplete.EmailSelection.Email2
                            ElseIf .rbEmail3.Checked Then
                                newIdentity.EmailDefault = AutoComplete.SmartAutoComplete.EmailSelection.Email3
                            Else
                                newIdentity.EmailDefault = AutoComplete.SmartAutoComplete.EmailSelection.EmailNone
                            End If

                            ' Set addresses
                            newIdentity.AddressMailing1(keyIV) = .txtAddressMailingAddress1.Text
                            newIdentity.AddressMailing2(keyIV) = .txtAddressMailingAddress2.Text
                            newIdentity.AddressMailingCity(keyIV) = .txtAddressMailingCity.Text
                            newIdentity.AddressMailingState(keyIV) = .comAddressMailingState.Text
                            newIdentity.AddressMailingPostal(keyIV) = .txtAddressMailingPostal.Text
                            newIdentity.AddressMailingCountry(keyIV) = .comAddressMailingCountry.Text
                            newIdentity.AddressMailingLanguage = .AddressMailingLanguage

                            ' Both address sets are saved in full whatever this flag says. Only
                            ' the flag itself records the link between them.
                            newIdentity.SynchronizeAddresses = .chkSynchronizeAddresses.Checked

                            newIdentity.AddressBilling1(keyIV) = .txtAddressBillingAddress1.Text
                            newIdentity.AddressBilling2(keyIV) = .txtAddressBillingAddress2.Text
                            newIdentity.AddressBillingCity(keyIV) = .txtAddressBillingCity.Text
                            newIdentity.AddressBillingState(keyIV) = .comAddressBillingState.Text
                            newIdentity.AddressBillingPostal(keyIV) = .txtAddressBillingPostal.Text
                            newIdentity.AddressBillingCountry(keyIV) = .comAddressBillingCountry.Text
                            newIdentity.AddressBillingLanguage = .AddressBillingLanguage
                            If .rbAddressMailing.Checked Then
                                newIdentity.AddressDefault = AutoComplete.SmartAutoComplete.AddressSelection.AddressMailing
                            ElseIf .rbAddressBilling.Checked Then
                                newIdentity.AddressDefault = AutoComplete.SmartAutoComplete.AddressSelection.AddressBilling
                            Else
                                newIdentity.AddressDefault = AutoComplete.SmartAutoComplete.AddressSelection.AddressNone
                            End If


                            ' Set credit card information
                            newIdentity.CreditCard1Type(keyIV) = CStr(.comCreditCard1Type.Text)
                            newIdentity.CreditCard1Number(keyIV) = .txtCreditCard1Number.Text

                            newIdentity.CreditCard1Chv(keyIV) = .txtCreditCard1Chv.Text
                            ' The decimal value is stored as text, so a month of 7 is saved as
                            ' "7", not "07".
                            newIdentity.CreditCard1ExpiryMonth(keyIV) = .numCreditCard1ExpiryMonth.Value.ToString
                            newIdentity.CreditCard1ExpiryYear(keyIV) = .numCreditCard1ExpiryYear.Value.ToString
                            newIdentity.CreditCard2Type(keyIV) = CStr(.comCreditCard2Type.Text)
                            newIdentity.CreditCard2Number(keyIV) = .txtCreditCard2Number.Text

                            newIdentity.CreditCard2Chv(keyIV) = .txtCreditCard2Chv.Text
                            newIdentity.CreditCard2ExpiryMonth(keyIV) = .numCreditCard2ExpiryMonth.Value.ToString
                            newIdentity.CreditCard2ExpiryYear(keyIV) = .numCreditCard2ExpiryYear.Value.ToString
                            newIdentity.CreditCard3Type(keyIV) = CStr(.comCreditCard3Type.Text)
                            newIdentity.CreditCard3Number(keyIV) = .txtCreditCard3Number.Text

                            newIdentity.CreditCard3Chv(keyIV) = .txtCreditCard3Chv.Text
                            newIdentity.CreditCard3ExpiryMonth(keyIV) = .numCreditCard3ExpiryMonth.Value.ToString
                            newIdentity.CreditCard3ExpiryYear(keyIV) = .numCreditCard3ExpiryYear.Value.ToString
                            If .rbCreditCard1.Checked Then
                                newIdentity.CreditCardDefault = SmartAutoComplete.CreditCardSelection.CreditCard1
                            ElseIf .rbCreditCard2.Checked Then
                                newIdentity.CreditCardDefault = SmartAutoComplete.CreditCardSelection.CreditCard2
                            ElseIf .rbCreditCard3.Checked Then
                                newIdentity.CreditCardDefault = SmartAutoComplete.CreditCardSelection.CreditCard3
                            Else
                                newIdentity.CreditCardDefault = SmartAutoComplete.CreditCardSelection.CreditCardNone
                            End If
                            ' The cache is disposed straight after the last keyed setter. Any
                            ' field that is set with keyIV must be assigned above this line.
                            keyIV.Dispose()

                            ' Get parent group and set
                            ' Don't verify parents; this function can be called
                            ' from many places.
                            If TypeOf .comParentGroup.SelectedItem Is ListItem.Group Then
                                ' The user may have picked a group in another file. The record's
                                ' File is reassigned so that the log entry and the Modified flag
                                ' go to the file that actually holds it.
                                groupParent = CType(.comParentGroup.SelectedItem, ListItem.Group)
                                newIdentity.File = groupParent.File
                            End If

                            ' Set icon
                            If .btnIcon.ImageIndex = -1 Then
                                newIdentity.Image = .btnIcon.Image
                                newIdentity.ImageIndex = -1
                            Else
                                newIdentity.Image = Nothing
                                newIdentity.ImageIndex = .btnIcon.ImageIndex
                            End If

                            ' Set hot key
                            If .hkcAutoComplete.Key <> Keys.None Then
                                ' A hot key is registered only when a key was chosen. It is bound
                                ' to the new identity in application mode.
                                Dim override As Boolean
                                Dim modifier As RegisterHotKeyModifier = GetRegisterHotKeyModifiers(.hkcAutoComplete.HotKeyModifiers, override)
                                HotKey.HotKeys.Add(modifier, .hkcAutoComplete.Key, override, HotKeyMode.DedicatedRecord, newIdentity)
                            End If

                        End With

                        ' Set ACL
                        Dim li As ListViewItem
                        For Each li In frmIdentityProperties.lvAccessControlList.Items
                            ' Each Tag in the list must be a Users.User, because the cast throws
                            ' otherwise. Every grant is made on behalf of the current user.
                            newIdentity.AddUserAccess(Users.CurrentUser, CType(li.Tag, Users.User))
                        Next

                        ' Set date
                        newIdentity.DateCreated = Date.Now.ToFileTime
                        ' Date.Now is read twice, so DateLastModified can be a few ticks later
                        ' than DateCreated. Both values are Windows file times.
                        newIdentity.DateLastModified = Date.Now.ToFileTime

                        ' Add the record to the list
                        groupParent.Items.Add(newIdentity)

                        ' Refresh the list
                        RefreshList(Users.CurrentUser, False, True)

                        ' Select / show the new record
                        Dim n As TreeNode = FindNodeByTag(newIdentity, Nothing)
                        ' FindNodeByTag returns Nothing when no node carries the new record, and
                        ' selection is then skipped.
                        If n IsNot Nothing Then
                            TreeView.SelectedNode = n
                            n.EnsureVisible()
                        End If


                        ' Log the add event
                        newIdentity.File.Logging.Log(LogEntryAction.IdentityCreated, Users.CurrentUser, newIdentity)

                        ' Mark the file as modified
                        newIdentity.File.Modified = True

                    End SyncLock

                    ' The loop is left only after a successful add.
                    Exit Do

                Case DialogResult.Cancel
                    Exit Do
            End Select
        Loop

        ' Reached on every path except the trial-limit exit, so the dialog is always disposed and
        ' the cursor always reset.
        frmIdentityProperties.Dispose()

        Me.Cursor = Cursors.Default

    End Sub

#End Region

    ''' <summary>
    ''' Handles both the menu item and the toolbar button. A selected file uses its root items and a
    ''' selected group is used as is. A selected record uses its parent file or group. With nothing
    ''' selected, the identity goes to the first open file, and with no files open nothing happens.
    ''' </summary>
    Private Sub itmAddIdentity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmAddIdentity.Click, btnAddIdentity.Click

        ' Get the selected file/group/record from the tree view
        Dim t As TreeNode = TreeView.SelectedNode
        If t IsNot Nothing Then
            If TypeOf t.Tag Is File.VaultFile Then
                ' The root items of a file are passed as the target group.
                AddIdentity(CType(t.Tag, File.VaultFile).Items)
            ElseIf TypeOf t.Tag Is ListItem.Group Then
                AddIdentity(CType(t.Tag, ListItem.Group))
            ElseIf TypeOf t.Tag Is ListItem.Record Then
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
