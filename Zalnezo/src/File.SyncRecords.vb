' Copies the contents of one vault record onto a matching record in another vault during a sync,
' and declares the small types that the sync and file-opening code report with, plus part of the
' vault file object. Each sync routine returns without any change if the source record is deleted
' or if the user lacks access to either record. Otherwise it builds one key/IV cache per record
' for that user and reads every protected field of the source as plain bytes through the source
' cache. It writes those bytes into the target through the target's cache and zeroes each buffer
' after use. Plain settings, image, auto-complete data, hot key and dates are copied directly, a
' log entry is written to the target's file, both files are flagged as modified, and the two
' caches are disposed last.
Partial Public Class File

    Partial Public Class FileOperations

        Partial Public Class SyncFiles

#Region " Classes, Methods "

            ''' <summary>
            ''' Overwrites passwordOld with the content of passwordNew for the given user.
            ''' passwordNew is only read; its only change is that its file is flagged as modified.
            ''' Every protected value is read through rkIVCacheNew, which is built from the source,
            ''' and written through rkIVCacheOld, which is built from the target. The two caches are
            ''' never swapped, and each is used only with the record it was built from.
            ''' </summary>
            Public Shared Sub SyncPasswords(ByRef passwordOld As List.ListItem.Password, _
                                            ByVal passwordNew As List.ListItem.Password, _
                                            ByVal user As Users.User)


                ' check that the new password isn't deleted

                If passwordNew.Deleted = True Then
                    ' A deleted source is never copied over the target. Returning here leaves both
                    ' records, the log and the modified flags untouched.
                    Exit Sub
                End If


                ' check that the user has access to the passwords

                If passwordOld.Item(user) = False OrElse _
                  passwordNew.Item(user) = False Then
                    ' Item(user) is False when that user cannot use the record, and both records
                    ' must pass. This exit happens before any cache exists, so there is nothing to
                    ' dispose.
                    Exit Sub
                End If

                ' The two caches are built for the same user, one per record, and are disposed
                ' only at the end of the method.
                Dim rkIVCacheOld As New Marshal.Security.RecordKeyIVCache(passwordOld, user)
                Dim rkIVCacheNew As New Marshal.Security.RecordKeyIVCache(passwordNew, user)


                ' p is a shorter alias for passwordNew, so both names refer to the same object.
                ' Setting p to Nothing later does not affect passwordNew.
                Dim p As List.ListItem.Password = passwordNew

                Dim iImgIndex As Integer = passwordNew.ImageIndex
                Dim imgImage As Image
                ' The target gets its own clone of the image instead of sharing the source's
                ' instance. A source without an image leaves the target with Nothing.
                If passwordNew.Image Is Nothing Then
                    imgImage = Nothing
                Else
                    imgImage = CType(passwordNew.Image.Clone, Image)
                End If


                ' The label is read through the source cache now and written to the target only
                ' after all source fields are collected.
                Dim strLabel As String = p.Item(rkIVCacheNew)

                ' Each protected field comes out as a plain byte array through the source cache.
                ' These buffers hold readable data until they are zeroed after the writes below.
                Dim bytUsername() As Byte = p.m_Username.UnsecureToByteArray(rkIVCacheNew)
                Dim bytEmail() As Byte = p.m_Email.UnsecureToByteArray(rkIVCacheNew)
                Dim bytPassword() As Byte = p.m_Password.UnsecureToByteArray(rkIVCacheNew)
                Dim bytComments() As Byte = p.m_Comments.UnsecureToByteArray(rkIVCacheNew)


                ' collect bytes for urls and custom fields

                Dim arrBytUrls(p.Urls.Count - 1)() As Byte
                Dim i As Integer
                ' arrBytUrls was sized with an upper bound of Count - 1. Three URLs give indexes 0
                ' to 2, and an empty URL list gives a zero-length array, so this loop does not
                ' run.
                For i = 0 To p.Urls.Count - 1
                    arrBytUrls(i) = p.Urls.GetUrlSecure(i).UnsecureToByteArray(rkIVCacheNew)
                Next

                ' Each custom field takes one row: column 0 holds the descriptor and column 1 the
                ' value. Three fields make a 3 by 2 array with Length 6, and no fields make a 0 by
                ' 2 array with Length 0.
                Dim arrBytCustomFields(p.CustomFields.Count - 1, 1)() As Byte
                For i = 0 To p.CustomFields.Count - 1
                    arrBytCustomFields(i, 0) = p.CustomFields.GetCustomFieldSecure(i).Descriptor.UnsecureToByteArray(rkIVCacheNew)
                    arrBytCustomFields(i, 1) = p.CustomFields.GetCustomFieldSecure(i).Value.UnsecureToByteArray(rkIVCacheNew)
                Next


                ' update the password with the new data

                passwordOld.ImageIndex = iImgIndex
                ' The image index and image are set from the values captured before any target
                ' write.
                passwordOld.Image = imgImage

                ' From here on only the target is written, and every protected write goes through
                ' rkIVCacheOld.
                passwordOld.Item(rkIVCacheOld) = strLabel

                ' ModifyData receives the whole buffer and its length. The buffers are zeroed only
                ' after all four writes have used them.
                passwordOld.m_Username.ModifyData(rkIVCacheOld, bytUsername, bytUsername.Length)
                passwordOld.m_Email.ModifyData(rkIVCacheOld, bytEmail, bytEmail.Length)
                passwordOld.m_Password.ModifyData(rkIVCacheOld, bytPassword, bytPassword.Length)
                passwordOld.m_Comments.ModifyData(rkIVCacheOld, bytComments, bytComments.Length)

                ' Array.Clear overwrites the plain bytes in place. Setting the variables to
                ' Nothing afterwards only drops the references.
                Array.Clear(bytUsername, 0, bytUsername.Length)
                Array.Clear(bytEmail, 0, bytEmail.Length)
                Array.Clear(bytPassword, 0, bytPassword.Length)
                Array.Clear(bytComments, 0, bytComments.Length)


                bytUsername = Nothing
                bytEmail = Nothing
                bytPassword = Nothing
                bytComments = Nothing


                ' The target's URL list is rebuilt from nothing, so any URL present only in the
                ' target is dropped.
                passwordOld.Urls.Clear()
                Dim i2 As Integer
                For i2 = 0 To arrBytUrls.Length - 1
                    ' Each URL is wrapped in a new SecureData tied to the target and its cache. It
                    ' is paired with the domain hash that the source holds at the same index, so
                    ' arrBytUrls must stay in the order of p.Urls.
                    passwordOld.Urls.AddSecure(New Marshal.SecureData(rkIVCacheOld, passwordOld, arrBytUrls(i2)), p.Urls.UrlDomainHash(i2))
                    ' Each URL buffer is zeroed right after its SecureData has been built from it.
                    Array.Clear(arrBytUrls(i2), 0, arrBytUrls(i2).Length)
                    arrBytUrls(i2) = Nothing
                Next


                ' Custom fields are also rebuilt from nothing, so the target ends with exactly the
                ' source's fields in the source's order.
                passwordOld.CustomFields.Clear()
                Dim i3 As Integer
                ' Length counts both columns, so Length \ 2 is the row count. With 6 elements, 6 \
                ' 2 - 1 = 2 gives rows 0 to 2; an empty array gives 0 \ 2 - 1 = -1 and no pass.
                For i3 = 0 To arrBytCustomFields.Length \ 2 - 1
                    ' The descriptor and value are added together as a pair, each as its own
                    ' SecureData on the target.
                    passwordOld.CustomFields.AddSecure(New Marshal.SecureData(rkIVCacheOld, passwordOld, arrBytCustomFields(i3, 0)), _
                                                       New Marshal.SecureData(rkIVCacheOld, passwordOld, arrBytCustomFields(i3, 1)))
                    Array.Clear(arrBytCustomFields(i3, 0), 0, arrBytCustomFields(i3, 0).Length)
                    Array.Clear(arrBytCustomFields(i3, 1), 0, arrBytCustomFields(i3, 1).Length)
                    arrBytCustomFields(i3, 0) = Nothing
                    arrBytCustomFields(i3, 1) = Nothing
                Next


                Dim de As DictionaryEntry
                ' The target's attached files are enumerated as DictionaryEntry items whose values
                ' are SecureData. Each one is disposed before the collection is emptied.
                For Each de In passwordOld.Files
                    CType(de.Value, Marshal.SecureData).Dispose()
                Next
                passwordOld.Files.Clear()

                Dim strPath As String
                Dim bytFile() As Byte
                ' Each source file, keyed by its path, is read through the source cache and
                ' re-wrapped for the target under the same key. Its buffer is then zeroed, and
                ' bytFile is reused on the next pass.
                For Each strPath In p.Files.Keys
                    bytFile = p.Files(strPath).UnsecureToByteArray(rkIVCacheNew)
                    passwordOld.Files.Add(strPath, New Marshal.SecureData(rkIVCacheOld, passwordOld, bytFile))
                    Array.Clear(bytFile, 0, bytFile.Length)
                    bytFile = Nothing
                Next

                ' The mode is copied as a value. The simple script is rebuilt from clones of each
                ' source element, so the two records do not hold the same element objects.
                passwordOld.AutoCompleteMode = p.AutoCompleteMode
                passwordOld.SimpleAutoCompleteScript.Clear()
                Dim asi As AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement
                For Each asi In p.SimpleAutoCompleteScript
                    passwordOld.SimpleAutoCompleteScript.Add(asi.Clone)
                Next

                ' AutoCompletes is assigned directly, unlike the script elements above, which are
                ' cloned.
                passwordOld.AutoCompletes = p.AutoCompletes

                ' Any dedicated hot key of the target is removed first. The source's hot key, if
                ' the lookup finds one, is then registered again with the same modifiers, key,
                ' flag and mode but bound to the target. A source without one leaves the target
                ' with none.
                AutoComplete.HotKey.HotKeys.RemoveDedicatedHotKeys(passwordOld)

                Dim hk As UI.HotKeys.HotKey = AutoComplete.HotKey.HotKeys.Item(passwordNew, True)
                If hk IsNot Nothing Then _
                    AutoComplete.HotKey.HotKeys.Add(hk.Modifiers, hk.Key, hk.ExtendedFlag, hk.Mode, passwordOld)


                ' The expiration settings are plain values and are copied without the cache.
                passwordOld.PasswordExpirationEnabled = p.PasswordExpirationEnabled
                passwordOld.PasswordExpirationDate = p.PasswordExpirationDate
                passwordOld.PasswordExpirationDaysDefault = p.PasswordExpirationDaysDefault
                passwordOld.PasswordExpirationReminder = p.PasswordExpirationReminder

                ' The generator settings are likewise plain values copied field by field from the
                ' source.
                passwordOld.GeneratorPasswordLength = p.GeneratorPasswordLength
                passwordOld.GeneratorMinimumUppercaseLetters = p.GeneratorMinimumUppercaseLetters
                passwordOld.GeneratorMinimumLowercaseLetters = p.GeneratorMinimumLowercaseLetters
                passwordOld.GeneratorMinimumNumbers = p.GeneratorMinimumNumbers
                passwordOld.GeneratorMinimumSpecialCharacters = p.GeneratorMinimumSpecialCharacters
                passwordOld.GeneratorMinimumCustomCharacters = p.GeneratorMinimumCustomCharacters
                passwordOld.GeneratorCustomCharacters = p.GeneratorCustomCharacters

                ' The dates are taken from the source, not set to the current time, so the target
                ' carries the source's modification times.
                passwordOld.DateLastModified = p.DateLastModified
                passwordOld.DatePasswordLastModified = p.DatePasswordLastModified


                ' Only the alias is cleared here; passwordNew still refers to the source record.
                p = Nothing


                ' log the sync

                passwordOld.File.Logging.Log(Logging.LogEntryAction.PasswordModified, user, passwordOld)


                ' The log entry is written to the target's file log. Both files are then flagged
                ' as modified, the source's file included.
                passwordOld.File.Modified = True
                passwordNew.File.Modified = True


                ' The caches are disposed last because every read and write above depends on them.
                rkIVCacheOld.Dispose()
                rkIVCacheNew.Dispose()

            End Sub


            ''' <summary>
            ''' Overwrites identityOld with the content of identityNew for the given user, with the
            ''' same guards, per-record caches, log entry and modified flags as SyncPasswords. There
            ''' are no URL, custom-field-list or attached-file collections to rebuild here. Unlike
            ''' SyncPasswords, the image is written to the target before any protected field is
            ''' read.
            ''' </summary>
            Public Shared Sub SyncIdentities(ByRef identityOld As List.ListItem.Identity, _
                                             ByVal identityNew As List.ListItem.Identity, _
                                             ByVal user As Users.User)

                ' check that the new identity isn't deleted

                If identityNew.Deleted = True Then
                    ' A deleted source identity is never copied, and nothing is changed, logged or
                    ' flagged.
                    Exit Sub
                End If


                ' check that the user has access to the identities

                If identityOld.Item(user) = False OrElse _
                  identityNew.Item(user) = False Then
                    ' Both identities must grant access to the user. The exit comes before the
                    ' caches are built, so nothing needs disposing.
                    Exit Sub
                End If


                ' One cache per identity for the same user. Reads use the new one and writes use
                ' the old one until both are disposed at the end.
                Dim rkIVCacheOld As New Marshal.Security.RecordKeyIVCache(identityOld, user)
                Dim rkIVCacheNew As New Marshal.Security.RecordKeyIVCache(identityNew, user)


                ' i is an alias for identityNew, not a loop counter, and clearing it later leaves
                ' identityNew as it was.
                Dim i As List.ListItem.Identity = identityNew


                ' The image index and image are written to the target straight away. The target
                ' gets a clone of the image, or Nothing when the source has none.
                identityOld.ImageIndex = identityNew.ImageIndex

                If identityNew.Image Is Nothing Then
                    identityOld.Image = Nothing
                Else
                    identityOld.Image = CType(identityNew.Image.Clone, Image)
                End If


                ' copy the data to be sync'ed

                Dim strLabel As String = i.Item(rkIVCacheNew)
                ' Every source value is read into a local buffer or variable before the first
                ' protected write to the target. The order of the read block matches the write
                ' block below.
                Dim bytComments() As Byte = i.m_Comments.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCustom1Descriptor() As Byte = i.m_Custom1Descriptor.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCustom1() As Byte = i.m_Custom1.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCustom2Descriptor() As Byte = i.m_Custom2Descriptor.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCustom2() As Byte = i.m_Custom2.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCustom3Descriptor() As Byte = i.m_Custom3Descriptor.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCustom3() As Byte = i.m_Custom3.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCustom4Descriptor() As Byte = i.m_Custom4Descriptor.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCustom4() As Byte = i.m_Custom4.UnsecureToByteArray(rkIVCacheNew)
                Dim bytNameTitle() As Byte = i.m_NameTitle.UnsecureToByteArray(rkIVCacheNew)
                Dim bytNameFirst() As Byte = i.m_NameFirst.UnsecureToByteArray(rkIVCacheNew)
                Dim bytNameMiddle() As Byte = i.m_NameMiddle.UnsecureToByteArray(rkIVCacheNew)
                Dim bytNameLast() As Byte = i.m_NameLast.UnsecureToByteArray(rkIVCacheNew)
                Dim bytNameSuffix() As Byte = i.m_NameSuffix.UnsecureToByteArray(rkIVCacheNew)
                ' The display name form is an ordinary property, so it is captured as a value
                ' rather than through the cache.
                Dim displayNameForm As Globalization.DisplayName.DisplayNames = i.DisplayNameForm
                Dim bytCompanyName() As Byte = i.m_CompanyName.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTaxId() As Byte = i.m_TaxId.UnsecureToByteArray(rkIVCacheNew)
                Dim bytBirthdate() As Byte = i.m_Birthdate.UnsecureToByteArray(rkIVCacheNew)
                Dim bytGender() As Byte = i.m_Gender.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneHomeCC() As Byte = i.m_TelephoneHomeCallingCode.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneHome() As Byte = i.m_TelephoneHome.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneHomeExt() As Byte = i.m_TelephoneHomeExt.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneWorkCC() As Byte = i.m_TelephoneWorkCallingCode.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneWork() As Byte = i.m_TelephoneWork.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneWorkExt() As Byte = i.m_TelephoneWorkExt.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneMobileCC() As Byte = i.m_TelephoneMobileCallingCode.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneMobile() As Byte = i.m_TelephoneMobile.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneMobileExt() As Byte = i.m_TelephoneMobileExt.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneFaxCC() As Byte = i.m_TelephoneFaxCallingCode.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneFax() As Byte = i.m_TelephoneFax.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephoneFaxExt() As Byte = i.m_TelephoneFaxExt.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephonePagerCC() As Byte = i.m_TelephonePagerCallingCode.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephonePager() As Byte = i.m_TelephonePager.UnsecureToByteArray(rkIVCacheNew)
                Dim bytTelephonePagerExt() As Byte = i.m_TelephonePagerExt.UnsecureToByteArray(rkIVCacheNew)
                ' The default telephone selection is a plain value. The e-mail, address and
                ' credit-card defaults below are handled the same way.
                Dim abstTelephoneDefault As AutoComplete.SmartAutoComplete.TelephoneSelection = i.TelephoneDefault
                Dim bytEmail1() As Byte = i.m_Email1.UnsecureToByteArray(rkIVCacheNew)
                Dim bytEmail2() As Byte = i.m_Email2.UnsecureToByteArray(rkIVCacheNew)
                Dim bytEmail3() As Byte = i.m_Email3.UnsecureToByteArray(rkIVCacheNew)
                Dim abstEmailDefault As AutoComplete.SmartAutoComplete.EmailSelection = i.EmailDefault
                Dim bytAddressMailing1() As Byte = i.m_AddressMailing1.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressMailing2() As Byte = i.m_AddressMailing2.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressMailingCity() As Byte = i.m_AddressMailingCity.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressMailingState() As Byte = i.m_AddressMailingState.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressMailingPostal() As Byte = i.m_AddressMailingPostal.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressMailingCountry() As Byte = i.m_AddressMailingCountry.UnsecureToByteArray(rkIVCacheNew)
                Dim addressMailingLanguage As Globalization.Language = i.AddressMailingLanguage
                ' SynchronizeAddresses is a plain Boolean and is copied as it is.
                Dim synchronizeAddresses As Boolean = i.SynchronizeAddresses
                Dim bytAddressBilling1() As Byte = i.m_AddressBilling1.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressBilling2() As Byte = i.m_AddressBilling2.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressBillingCity() As Byte = i.m_AddressBillingCity.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressBillingState() As Byte = i.m_AddressBillingState.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressBillingPostal() As Byte = i.m_AddressBillingPostal.UnsecureToByteArray(rkIVCacheNew)
                Dim bytAddressBillingCountry() As Byte = i.m_AddressBillingCountry.UnsecureToByteArray(rkIVCacheNew)
                Dim addressBillingLanguage As Globalization.Language = i.AddressBillingLanguage
                Dim abstAddressDefault As AutoComplete.SmartAutoComplete.AddressSelection = i.AddressDefault
                Dim bytCreditCard1Type() As Byte = i.m_CreditCard1Type.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard1Number() As Byte = i.m_CreditCard1Number.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard1Chv() As Byte = i.m_CreditCard1Chv.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard1ExpiryMonth() As Byte = i.m_CreditCard1ExpiryMonth.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard1ExpiryYear() As Byte = i.m_CreditCard1ExpiryYear.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard2Type() As Byte = i.m_CreditCard2Type.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard2Number() As Byte = i.m_CreditCard2Number.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard2Chv() As Byte = i.m_CreditCard2Chv.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard2ExpiryMonth() As Byte = i.m_CreditCard2ExpiryMonth.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard2ExpiryYear() As Byte = i.m_CreditCard2ExpiryYear.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard3Type() As Byte = i.m_CreditCard3Type.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard3Number() As Byte = i.m_CreditCard3Number.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard3Chv() As Byte = i.m_CreditCard3Chv.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard3ExpiryMonth() As Byte = i.m_CreditCard3ExpiryMonth.UnsecureToByteArray(rkIVCacheNew)
                Dim bytCreditCard3ExpiryYear() As Byte = i.m_CreditCard3ExpiryYear.UnsecureToByteArray(rkIVCacheNew)
                Dim aCCDefault As AutoComplete.SmartAutoComplete.CreditCardSelection = i.CreditCardDefault


                ' update the identity with the new data

                identityOld.Item(rkIVCacheOld) = strLabel

                ' Each protected field is written through rkIVCacheOld with its full buffer
                ' length. The plain settings are set in between, at the same points where they
                ' were captured.
                identityOld.m_Comments.ModifyData(rkIVCacheOld, bytComments, bytComments.Length)
                identityOld.m_Custom1Descriptor.ModifyData(rkIVCacheOld, bytCustom1Descriptor, bytCustom1Descriptor.Length)
                identityOld.m_Custom1.ModifyData(rkIVCacheOld, bytCustom1, bytCustom1.Length)
                identityOld.m_Custom2Descriptor.ModifyData(rkIVCacheOld, bytCustom2Descriptor, bytCustom2Descriptor.Length)
                identityOld.m_Custom2.ModifyData(rkIVCacheOld, bytCustom2, bytCustom2.Length)
                identityOld.m_Custom3Descriptor.ModifyData(rkIVCacheOld, bytCustom3Descriptor, bytCustom3Descriptor.Length)
                identityOld.m_Custom3.ModifyData(rkIVCacheOld, bytCustom3, bytCustom3.Length)
                identityOld.m_Custom4Descriptor.ModifyData(rkIVCacheOld, bytCustom4Descriptor, bytCustom4Descriptor.Length)
                identityOld.m_Custom4.ModifyData(rkIVCacheOld, bytCustom4, bytCustom4.Length)
                identityOld.m_NameTitle.ModifyData(rkIVCacheOld, bytNameTitle, bytNameTitle.Length)
                identityOld.m_NameFirst.ModifyData(rkIVCacheOld, bytNameFirst, bytNameFirst.Length)
                identityOld.m_NameMiddle.ModifyData(rkIVCacheOld, bytNameMiddle, bytNameMiddle.Length)
                identityOld.m_NameLast.ModifyData(rkIVCacheOld, bytNameLast, bytNameLast.Length)
                identityOld.m_NameSuffix.ModifyData(rkIVCacheOld, bytNameSuffix, bytNameSuffix.Length)
                ' Plain properties like this one are assigned directly, with no cache involved.
                identityOld.DisplayNameForm = displayNameForm
                identityOld.m_CompanyName.ModifyData(rkIVCacheOld, bytCompanyName, bytCompanyName.Length)
                identityOld.m_TaxId.ModifyData(rkIVCacheOld, bytTaxId, bytTaxId.Length)
                identityOld.m_Birthdate.ModifyData(rkIVCacheOld, bytBirthdate, bytBirthdate.Length)
                identityOld.m_Gender.ModifyData(rkIVCacheOld, bytGender, bytGender.Length)
                identityOld.m_TelephoneHomeCallingCode.ModifyData(rkIVCacheOld, bytTelephoneHomeCC, bytTelephoneHomeCC.Length)
                identityOld.m_TelephoneHome.ModifyData(rkIVCacheOld, bytTelephoneHome, bytTelephoneHome.Length)
                identityOld.m_TelephoneHomeExt.ModifyData(rkIVCacheOld, bytTelephoneHomeExt, bytTelephoneHomeExt.Length)
                identityOld.m_TelephoneWorkCallingCode.ModifyData(rkIVCacheOld, bytTelephoneWorkCC, bytTelephoneWorkCC.Length)
                identityOld.m_TelephoneWork.ModifyData(rkIVCacheOld, bytTelephoneWork, bytTelephoneWork.Length)
                identityOld.m_TelephoneWorkExt.ModifyData(rkIVCacheOld, bytTelephoneWorkExt, bytTelephoneWorkExt.Length)
                identityOld.m_TelephoneMobileCallingCode.ModifyData(rkIVCacheOld, bytTelephoneMobileCC, bytTelephoneMobileCC.Length)
                identityOld.m_TelephoneMobile.ModifyData(rkIVCacheOld, bytTelephoneMobile, bytTelephoneMobile.Length)
                identityOld.m_TelephoneMobileExt.ModifyData(rkIVCacheOld, bytTelephoneMobileExt, bytTelephoneMobileExt.Length)
                identityOld.m_TelephoneFaxCallingCode.ModifyData(rkIVCacheOld, bytTelephoneFaxCC, bytTelephoneFaxCC.Length)
                identityOld.m_TelephoneFax.ModifyData(rkIVCacheOld, bytTelephoneFax, bytTelephoneFax.Length)
                identityOld.m_TelephoneFaxExt.ModifyData(rkIVCacheOld, bytTelephoneFaxExt, bytTelephoneFaxExt.Length)
                identityOld.m_TelephonePagerCallingCode.ModifyData(rkIVCacheOld, bytTelephonePagerCC, bytTelephonePagerCC.Length)
                identityOld.m_TelephonePager.ModifyData(rkIVCacheOld, bytTelephonePager, bytTelephonePager.Length)
                identityOld.m_TelephonePagerExt.ModifyData(rkIVCacheOld, bytTelephonePagerExt, bytTelephonePagerExt.Length)
                identityOld.TelephoneDefault = abstTelephoneDefault
                identityOld.m_Email1.ModifyData(rkIVCacheOld, bytEmail1, bytEmail1.Length)
                identityOld.m_Email2.ModifyData(rkIVCacheOld, bytEmail2, bytEmail2.Length)
                identityOld.m_Email3.ModifyData(rkIVCacheOld, bytEmail3, bytEmail3.Length)
                identityOld.EmailDefault = abstEmailDefault
                identityOld.m_AddressMailing1.ModifyData(rkIVCacheOld, bytAddressMailing1, bytAddressMailing1.Length)
                identityOld.m_AddressMailing2.ModifyData(rkIVCacheOld, bytAddressMailing2, bytAddressMailing2.Length)
                identityOld.m_AddressMailingCity.ModifyData(rkIVCacheOld, bytAddressMailingCity, bytAddressMailingCity.Length)
                identityOld.m_AddressMailingState.ModifyData(rkIVCacheOld, bytAddressMailingState, bytAddressMailingState.Length)
                identityOld.m_AddressMailingPostal.ModifyData(rkIVCacheOld, bytAddressMailingPostal, bytAddressMailingPostal.Length)
                identityOld.m_AddressMailingCountry.ModifyData(rkIVCacheOld, bytAddressMailingCountry, bytAddressMailingCountry.Length)
                identityOld.AddressMailingLanguage = addressMailingLanguage
                identityOld.SynchronizeAddresses = synchronizeAddresses
                identityOld.m_AddressBilling1.ModifyData(rkIVCacheOld, bytAddressBilling1, bytAddressBilling1.Length)
                identityOld.m_AddressBilling2.ModifyData(rkIVCacheOld, bytAddressBilling2, bytAddressBilling2.Length)
                identityOld.m_AddressBillingCity.ModifyData(rkIVCacheOld, bytAddressBillingCity, bytAddressBillingCity.Length)
                identityOld.m_AddressBillingState.ModifyData(rkIVCacheOld, bytAddressBillingState, bytAddressBillingState.Length)
                identityOld.m_AddressBillingPostal.ModifyData(rkIVCacheOld, bytAddressBillingPostal, bytAddressBillingPostal.Length)
                identityOld.m_AddressBillingCountry.ModifyData(rkIVCacheOld, bytAddressBillingCountry, bytAddressBillingCountry.Length)
                identityOld.AddressBillingLanguage = addressBillingLanguage
                identityOld.AddressDefault = abstAddressDefault
                identityOld.m_CreditCard1Type.ModifyData(rkIVCacheOld, bytCreditCard1Type, bytCreditCard1Type.Length)
                identityOld.m_CreditCard1Number.ModifyData(rkIVCacheOld, bytCreditCard1Number, bytCreditCard1Number.Length)
                identityOld.m_CreditCard1Chv.ModifyData(rkIVCacheOld, bytCreditCard1Chv, bytCreditCard1Chv.Length)
                identityOld.m_CreditCard1ExpiryMonth.ModifyData(rkIVCacheOld, bytCreditCard1ExpiryMonth, bytCreditCard1ExpiryMonth.Length)
                identityOld.m_CreditCard1ExpiryYear.ModifyData(rkIVCacheOld, bytCreditCard1ExpiryYear, bytCreditCard1ExpiryYear.Length)
                identityOld.m_CreditCard2Type.ModifyData(rkIVCacheOld, bytCreditCard2Type, bytCreditCard2Type.Length)
                identityOld.m_CreditCard2Number.ModifyData(rkIVCacheOld, bytCreditCard2Number, bytCreditCard2Number.Length)
                identityOld.m_CreditCard2Chv.ModifyData(rkIVCacheOld, bytCreditCard2Chv, bytCreditCard2Chv.Length)
                identityOld.m_CreditCard2ExpiryMonth.ModifyData(rkIVCacheOld, bytCreditCard2ExpiryMonth, bytCreditCard2ExpiryMonth.Length)
                identityOld.m_CreditCard2ExpiryYear.ModifyData(rkIVCacheOld, bytCreditCard2ExpiryYear, bytCreditCard2ExpiryYear.Length)
                identityOld.m_CreditCard3Type.ModifyData(rkIVCacheOld, bytCreditCard3Type, bytCreditCard3Type.Length)
                identityOld.m_CreditCard3Number.ModifyData(rkIVCacheOld, bytCreditCard3Number, bytCreditCard3Number.Length)
                identityOld.m_CreditCard3Chv.ModifyData(rkIVCacheOld, bytCreditCard3Chv, bytCreditCard3Chv.Length)
                identityOld.m_CreditCard3ExpiryMonth.ModifyData(rkIVCacheOld, bytCreditCard3ExpiryMonth, bytCreditCard3ExpiryMonth.Length)
                identityOld.m_CreditCard3ExpiryYear.ModifyData(rkIVCacheOld, bytCreditCard3ExpiryYear, bytCreditCard3ExpiryYear.Length)
                identityOld.CreditCardDefault = aCCDefault


                ' securely clear the data

                Array.Clear(bytComments, 0, bytComments.Length)
                ' Each buffer read above is zeroed only after all the writes are done. A new field
                ' added to this routine needs a read, a write and a clear to follow the same
                ' pattern.
                Array.Clear(bytCustom1Descriptor, 0, bytCustom1Descriptor.Length)
                Array.Clear(bytCustom1, 0, bytCustom1.Length)
                Array.Clear(bytCustom2Descriptor, 0, bytCustom2Descriptor.Length)
                Array.Clear(bytCustom2, 0, bytCustom2.Length)
                Array.Clear(bytCustom3Descriptor, 0, bytCustom3Descriptor.Length)
                Array.Clear(bytCustom3, 0, bytCustom3.Length)
                Array.Clear(bytCustom4Descriptor, 0, bytCustom4Descriptor.Length)
                Array.Clear(bytCustom4, 0, bytCustom4.Length)
                Array.Clear(bytNameTitle, 0, bytNameTitle.Length)
                Array.Clear(bytNameFirst, 0, bytNameFirst.Length)
                Array.Clear(bytNameMiddle, 0, bytNameMiddle.Length)
                Array.Clear(bytNameLast, 0, bytNameLast.Length)
                Array.Clear(bytNameSuffix, 0, bytNameSuffix.Length)
                Array.Clear(bytCompanyName, 0, bytCompanyName.Length)
                Array.Clear(bytTaxId, 0, bytTaxId.Length)
                Array.Clear(bytBirthdate, 0, bytBirthdate.Length)
                Array.Clear(bytGender, 0, bytGender.Length)
                Array.Clear(bytTelephoneHomeCC, 0, bytTelephoneHomeCC.Length)
                Array.Clear(bytTelephoneHome, 0, bytTelephoneHome.Length)
                Array.Clear(bytTelephoneHomeExt, 0, bytTelephoneHomeExt.Length)
                Array.Clear(bytTelephoneWorkCC, 0, bytTelephoneWorkCC.Length)
                Array.Clear(bytTelephoneWork, 0, bytTelephoneWork.Length)
                Array.Clear(bytTelephoneWorkExt, 0, bytTelephoneWorkExt.Length)
                Array.Clear(bytTelephoneMobileCC, 0, bytTelephoneMobileCC.Length)
                Array.Clear(bytTelephoneMobile, 0, bytTelephoneMobile.Length)
                Array.Clear(bytTelephoneMobileExt, 0, bytTelephoneMobileExt.Length)
                Array.Clear(bytTelephoneFaxCC, 0, bytTelephoneFaxCC.Length)
                Array.Clear(bytTelephoneFax, 0, bytTelephoneFax.Length)
                Array.Clear(bytTelephoneFaxExt, 0, bytTelephoneFaxExt.Length)
                Array.Clear(bytTelephonePagerCC, 0, bytTelephonePagerCC.Length)
                Array.Clear(bytTelephonePager, 0, bytTelephonePager.Length)
                Array.Clear(bytTelephonePagerExt, 0, bytTelephonePagerExt.Length)
                Array.Clear(bytEmail1, 0, bytEmail1.Length)
                Array.Clear(bytEmail2, 0, bytEmail2.Length)
                Array.Clear(bytEmail3, 0, bytEmail3.Length)
                Array.Clear(bytAddressMailing1, 0, bytAddressMailing1.Length)
                Array.Clear(bytAddressMailing2, 0, bytAddressMailing2.Length)
                Array.Clear(bytAddressMailingCity, 0, bytAddressMailingCity.Length)
                Array.Clear(bytAddressMailingState, 0, bytAddressMailingState.Length)
                Array.Clear(bytAddressMailingPostal, 0, bytAddressMailingPostal.Length)
                Array.Clear(bytAddressMailingCountry, 0, bytAddressMailingCountry.Length)
                Array.Clear(bytAddressBilling1, 0, bytAddressBilling1.Length)
                Array.Clear(bytAddressBilling2, 0, bytAddressBilling2.Length)
                Array.Clear(bytAddressBillingCity, 0, bytAddressBillingCity.Length)
                Array.Clear(bytAddressBillingState, 0, bytAddressBillingState.Length)
                Array.Clear(bytAddressBillingPostal, 0, bytAddressBillingPostal.Length)
                Array.Clear(bytAddressBillingCountry, 0, bytAddressBillingCountry.Length)
                Array.Clear(bytCreditCard1Type, 0, bytCreditCard1Type.Length)
                Array.Clear(bytCreditCard1Number, 0, bytCreditCard1Number.Length)
                Array.Clear(bytCreditCard1Chv, 0, bytCreditCard1Chv.Length)
                Array.Clear(bytCreditCard1ExpiryMonth, 0, bytCreditCard1ExpiryMonth.Length)
                Array.Clear(bytCreditCard1ExpiryYear, 0, bytCreditCard1ExpiryYear.Length)
                Array.Clear(bytCreditCard2Type, 0, bytCreditCard2Type.Length)
                Array.Clear(bytCreditCard2Number, 0, bytCreditCard2Number.Length)
                Array.Clear(bytCreditCard2Chv, 0, bytCreditCard2Chv.Length)
                Array.Clear(bytCreditCard2ExpiryMonth, 0, bytCreditCard2ExpiryMonth.Length)
                Array.Clear(bytCreditCard2ExpiryYear, 0, bytCreditCard2ExpiryYear.Length)
                Array.Clear(bytCreditCard3Type, 0, bytCreditCard3Type.Length)
                Array.Clear(bytCreditCard3Number, 0, bytCreditCard3Number.Length)
                Array.Clear(bytCreditCard3Chv, 0, bytCreditCard3Chv.Length)
                Array.Clear(bytCreditCard3ExpiryMonth, 0, bytCreditCard3ExpiryMonth.Length)
                Array.Clear(bytCreditCard3ExpiryYear, 0, bytCreditCard3ExpiryYear.Length)

                ' After zeroing, the references are dropped. The emptied arrays are left for the
                ' garbage collector.
                bytComments = Nothing
                bytCustom1Descriptor = Nothing
                bytCustom1 = Nothing
                bytCustom2Descriptor = Nothing
                bytCustom2 = Nothing
                bytCustom3Descriptor = Nothing
                bytCustom3 = Nothing
                bytCustom4Descriptor = Nothing
                bytCustom4 = Nothing
                bytNameTitle = Nothing
                bytNameFirst = Nothing
                bytNameMiddle = Nothing
                bytNameLast = Nothing
                bytNameSuffix = Nothing
                bytCompanyName = Nothing
                bytTaxId = Nothing
                bytBirthdate = Nothing
                bytGender = Nothing
                bytTelephoneHomeCC = Nothing
                bytTelephoneHome = Nothing
                bytTelephoneHomeExt = Nothing
                bytTelephoneWorkCC = Nothing
                bytTelephoneWork = Nothing
                bytTelephoneWorkExt = Nothing
                bytTelephoneMobileCC = Nothing
                bytTelephoneMobile = Nothing
                bytTelephoneMobileExt = Nothing
                bytTelephoneFaxCC = Nothing
                bytTelephoneFax = Nothing
                bytTelephoneFax = Nothing
                bytTelephonePagerCC = Nothing
                bytTelephonePager = Nothing
                bytTelephonePagerExt = Nothing
                bytEmail1 = Nothing
                bytEmail2 = Nothing
                bytEmail3 = Nothing
                bytAddressMailing1 = Nothing
                bytAddressMailing2 = Nothing
                bytAddressMailingCity = Nothing
                bytAddressMailingState = Nothing
                bytAddressMailingPostal = Nothing
                bytAddressMailingCountry = Nothing
                bytAddressBilling1 = Nothing
                bytAddressBilling2 = Nothing
                bytAddressBillingCity = Nothing
                bytAddressBillingState = Nothing
                bytAddressBillingPostal = Nothing
                bytAddressBillingCountry = Nothing
                bytCreditCard1Type = Nothing
                bytCreditCard1Number = Nothing
                bytCreditCard1Chv = Nothing
                bytCreditCard1ExpiryMonth = Nothing
                bytCreditCard1ExpiryYear = Nothing
                bytCreditCard2Type = Nothing
                bytCreditCard2Number = Nothing
                bytCreditCard2Chv = Nothing
                bytCreditCard2ExpiryMonth = Nothing
                bytCreditCard2ExpiryYear = Nothing
                bytCreditCard3Type = Nothing
                bytCreditCard3Number = Nothing
                bytCreditCard3Chv = Nothing
                bytCreditCard3ExpiryMonth = Nothing
                bytCreditCard3ExpiryYear = Nothing

                ' AutoCompletes is assigned directly from the source.
                identityOld.AutoCompletes = i.AutoCompletes

                ' As with passwords, the target's dedicated hot key is removed. The source's hot
                ' key, if found, is then re-added with the same settings but bound to the target
                ' identity.
                AutoComplete.HotKey.HotKeys.RemoveDedicatedHotKeys(identityOld)
                Dim hk As UI.HotKeys.HotKey = AutoComplete.HotKey.HotKeys.Item(identityNew, True)
                If hk IsNot Nothing Then _
                    AutoComplete.HotKey.HotKeys.Add(hk.Modifiers, hk.Key, hk.ExtendedFlag, hk.Mode, identityOld)


                ' Only DateLastModified is copied for identities; this routine has no
                ' password-change date.
                identityOld.DateLastModified = i.DateLastModified

                ' Only the alias is cleared; identityNew still refers to the source identity.
                i = Nothing


                ' log the sync

                identityOld.File.Logging.Log(Logging.LogEntryAction.IdentityModified, user, identityOld)


                ' The log entry goes to the target's file, and both files are flagged as modified.
                identityOld.File.Modified = True
                identityNew.File.Modified = True


                ' The caches are disposed only after every protected read and write above has
                ' finished.
                rkIVCacheOld.Dispose()
                rkIVCacheNew.Dispose()

            End Sub

#End Region

#Region " Structures, Classes, Enums "

            ''' <summary>
            ''' Holds two vault files as a value pair. The constructor only stores the references,
            ''' and a default FilePair has both fields set to Nothing.
            ''' </summary>
            Public Structure FilePair
                Public File1 As VaultFile
                Public File2 As VaultFile

                Public Sub New(ByVal firstFile As VaultFile, ByVal secondFile As VaultFile)
                    Me.File1 = firstFile
                    Me.File2 = secondFile
                End Sub
            End Structure

            ''' <summary>
            ''' Ties one record to a conflict type. The record is fixed at construction, while the
            ''' type can be changed afterwards.
            ''' </summary>
            Public Class SyncConflict

                Private m_Record As List.ListItem.Record
                Public ReadOnly Property Record() As List.ListItem.Record
                    Get
                        Return m_Record
                    End Get
                End Property

                Private m_ConflictType As ConflictTypes
                Public ReadOnly Property ConflictType() As ConflictTypes
                    Get
                        Return m_ConflictType
                    End Get
                End Property

                ''' <summary>
                ''' This is the only way to change the type after construction; the record stays the
                ''' same.
                ''' </summary>
                Public Sub ChangeConflictType(ByVal newType As ConflictTypes)
                    m_ConflictType = newType
                End Sub

                Public Sub New(ByVal conflictRecord As List.ListItem.Record, ByVal type As ConflictTypes)
                    m_Record = conflictRecord
                    m_ConflictType = type
                End Sub

                ''' <summary>
                ''' These are plain values, not flags: Duplicate is 0, Unmatched is 1 and
                ''' DuplicateAndUnmatched is 2. Duplicate Or Unmatched gives 1, not 2, so code that
                ''' looks for duplicates must test both Duplicate and DuplicateAndUnmatched.
                ''' </summary>
                Public Enum ConflictTypes
                    Duplicate
                    Unmatched
                    DuplicateAndUnmatched
                End Enum

            End Class

            ''' <summary>
            ''' Outcome codes of a file sync. Success is 0 and is therefore the value of a new,
            ''' unassigned variable of this type.
            ''' </summary>
            Public Enum SyncFilesResult
                Success
                Cancelled
                UnknownError
                AccessDenied
                UnsupportedVaultFile
                FileError
                TrialLimitedFile
            End Enum

#End Region

        End Class


#Region " Enums "

        ''' <summary>
        ''' Outcome codes for opening a file, where Success is 0. DuplicateFile exists only here,
        ''' and UnspecifiedError takes the place of SyncFilesResult's UnknownError and FileError.
        ''' </summary>
        Public Enum OpenResult
            Success
            Cancelled
            UnspecifiedError
            AccessDenied
            DuplicateFile
            TrialLimitedFile
        End Enum

#End Region

    End Class

#Region " Classes, Methods "

    Partial Public Class VaultFile

        ''' <summary>
        ''' The full path of the vault file; Name and ToString are derived from it.
        ''' </summary>
        Public Path As String
        Public Closed As Boolean
        ''' <summary>
        ''' Both sync routines above set this to True on the source and target files.
        ''' </summary>
        Public Modified As Boolean
        Public ModifiedExternal As Boolean
        Friend Watcher As System.IO.FileSystemWatcher
        ''' <summary>
        ''' As a ReadOnly field it can only be assigned in a constructor or an initializer. The sync
        ''' routines write their log entries through it.
        ''' </summary>
        Public ReadOnly Logging As Logging.LoggingProvider
        Public SecondsSinceLastAutoSave As Integer
        Public Users As Users.UserCollection
        Public Items As List.ListItem.Group
        Public Icons As ImageList
        Public OpenExclusive As Boolean
        Public FileStream As System.IO.FileStream

        ''' <summary>
        ''' Backing flag for IsReadOnly, set by MakeReadOnly.
        ''' </summary>
        Private _IsReadOnly As Boolean
        Public ReadOnly Property IsReadOnly() As Boolean
            Get
                Return _IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Sets the flag, then passes this vault to File.OnFileReadOnlyChanged. The notification is
        ''' sent even when the flag was already True.
        ''' </summary>
        Public Sub MakeReadOnly()
            Me._IsReadOnly = True
            Global.Zalnezo.File.OnFileReadOnlyChanged(Me)
        End Sub

        ''' <summary>
        ''' The params are looked up in the backup params list, keyed by this vault, on every read;
        ''' the vault stores nothing itself.
        ''' </summary>
        Public ReadOnly Property BackupParams() As BackupOperations.BackupParams
            Get
                Return BackupOperations.BackupParamsList.GetBackupParams(Me)
            End Get
        End Property

        ''' <summary>
        ''' The file name part of Path: a path ending in \Work\keys.vault gives keys.vault. If
        ''' GetFileName throws, an empty string is returned instead.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Dim strName As String
                Try
                    strName = System.IO.Path.GetFileName(Path)
                Catch ex As Exception
                    strName = String.Empty
                End Try
                Return strName
            End Get
        End Property

        ''' <summary>
        ''' Displays the vault by its file name, so lists and string formatting show Name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

#End Region

End Class
