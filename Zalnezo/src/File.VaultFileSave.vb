' Writes a vault's item tree to a binary stream and provides save-as and per-user record counting
' over the same tree. SaveIterateChildren walks a group depth-first. For each item it writes a
' type tag followed by that type's fields. A group's child count is written before its children,
' so a reader can rebuild the nesting without end markers. SaveAs moves the vault onto a new path
' by saving through Save, then rolls back path, stream and read-only state if the save fails. The
' counting functions recurse over the same Items tree and add into a shared ByRef counter.
Imports System.IO
Imports Zalnezo.Marshal
Imports Zalnezo.AutoComplete

Partial Public Class File

    Partial Public Class VaultFile

        ''' <summary>
        ''' Writes only the contents of group, not the group's own header, so callers write a
        ''' group's fields and count first and then call this. Only Group, Password and Identity
        ''' items produce output; each starts with an Int32 tag (0, 1 or 2) that tells a reader
        ''' which field layout follows. The byte order of every Write below is the file format:
        ''' reordering, adding or dropping a write changes what a reader of the same file must
        ''' expect.
        ''' </summary>
        Private Sub SaveIterateChildren(ByRef group As List.ListItem.Group, ByRef bw As BinaryWriter)
            ' Shared by all three branches; holds the item's custom image only while its pixels
            ' are being written.
            Dim Bitmap As System.Drawing.Bitmap
            Dim x As Integer, y As Integer

            Try
                ' Items are written in collection order, and a group's children follow directly
                ' after its header. For a root holding group G (with one password) and then an
                ' identity, the output is: tag 0 for G, G's header ending in count 1, tag 1 with
                ' the password, and then tag 2 with the identity.
                For Each o As List.ListItem In group.Items
                    If TypeOf o Is List.ListItem.Group Then 'Group
                        ' Tag 0 marks a group; the Int32 conversion makes the tag a 4-byte value
                        ' like the tags of the other two branches.
                        bw.Write(Convert.ToInt32(0))
                        ' BinaryWriter.Write(String) stores a length prefix before the characters,
                        ' so the description needs no separate length field.
                        bw.Write(DirectCast(o, List.ListItem.Group).Description)

                        ' ImageIndex is always written. The pixel block below is added only for
                        ' -1, so a reader must check this value before deciding whether to read
                        ' image data.
                        bw.Write(o.ImageIndex)
                        ' With ImageIndex -1 the image is stored inline as width, height and one
                        ' ARGB Int32 per pixel, row by row. A 16x16 image therefore takes 4 + 4 +
                        ' 256 x 4 = 1032 bytes after the index. The Image must be a Bitmap here,
                        ' or the CType conversion fails.
                        If o.ImageIndex = -1 Then
                            Bitmap = CType(o.Image, System.Drawing.Bitmap)
                            bw.Write(Bitmap.Width)
                            bw.Write(Bitmap.Height)
                            ' Rows form the outer loop and columns the inner loop, so pixel (x, y)
                            ' sits at position y * Width + x in the written sequence. A reader has
                            ' to fill pixels in the same order.
                            For y = 0 To Bitmap.Height - 1
                                For x = 0 To Bitmap.Width - 1
                                    bw.Write(Bitmap.GetPixel(x, y).ToArgb)
                                Next
                            Next
                            Bitmap = Nothing
                        End If

                        ' Expanded is a Boolean, so BinaryWriter stores it as one byte.
                        bw.Write(DirectCast(o, List.ListItem.Group).Expanded)

                        ' The child count comes before the recursive call writes the children. A
                        ' reader takes this number as the count of tagged entries that belong to
                        ' this group before returning to the parent level.
                        bw.Write(DirectCast(o, List.ListItem.Group).Items.Count)

                        ' Children
                        SaveIterateChildren(DirectCast(o, List.ListItem.Group), bw)
                    ElseIf TypeOf o Is List.ListItem.Password Then 'Password
                        ' Casts once so the many field reads below avoid repeated DirectCasts.
                        Dim p As List.ListItem.Password = DirectCast(o, List.ListItem.Password)

                        ' Tag 1 selects the password layout, which runs from the GUID through the
                        ' three dates at the end of this branch.
                        bw.Write(Convert.ToInt32(1)) ' Password Flag
                        ' Guid.ToByteArray always yields 16 bytes, so the record identifier is
                        ' fixed-width and carries no length prefix.
                        bw.Write(p.Guid.ToByteArray) ' Record GUID

                        ' Access control list
                        bw.Write(p.AccessControlList.Count) ' Record ACL Count
                        ' Each ACL entry is the user's 16-byte GUID followed by two
                        ' length-prefixed byte blocks, the record key and then the IV. If the key
                        ' held 32 bytes and the IV 16, one entry would take 16 + 4 + 32 + 4 + 16 =
                        ' 72 bytes.
                        For Each acle As Users.AccessControlListEntry In p.AccessControlList
                            bw.Write(acle.User.Guid.ToByteArray) ' User
                            ' Key and IV lengths are written from the data itself, so entries need
                            ' not share a size.
                            bw.Write(acle.RecordKey.Data.Length) ' Record Key
                            bw.Write(acle.RecordKey.Data) ' Record Key
                            bw.Write(acle.RecordIV.Data.Length) ' Record IV
                            bw.Write(acle.RecordIV.Data) ' Record IV
                        Next

                        ' Same image encoding as for groups: the index, then the pixel block only
                        ' when the index is -1.
                        bw.Write(p.ImageIndex)
                        If p.ImageIndex = -1 Then
                            Bitmap = CType(o.Image, System.Drawing.Bitmap)
                            bw.Write(Bitmap.Width)
                            bw.Write(Bitmap.Height)
                            For y = 0 To Bitmap.Height - 1
                                For x = 0 To Bitmap.Width - 1
                                    bw.Write(Bitmap.GetPixel(x, y).ToArgb)
                                Next
                            Next
                            Bitmap = Nothing
                        End If

                        ' Each optional secure field is an Int32 byte count followed by that many
                        ' raw bytes. A field that is Nothing is written as count 0 with no bytes,
                        ' which is the same as a field whose data is empty, so both read back as
                        ' zero-length. A 20-byte description takes 24 bytes and a missing one
                        ' takes 4.
                        If p.m_Description Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(p.m_Description.Data.Length)
                            bw.Write(p.m_Description.Data)
                        End If
                        If p.m_Username Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(p.m_Username.Data.Length)
                            bw.Write(p.m_Username.Data)
                        End If
                        If p.m_Email Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(p.m_Email.Data.Length)
                            bw.Write(p.m_Email.Data)
                        End If
                        If p.m_Password Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(p.m_Password.Data.Length)
                            bw.Write(p.m_Password.Data)
                        End If

                        Dim u As Integer
                        ' URL count first, then for each URL its length-prefixed secure data
                        ' followed by its domain hash. The hash is written with the BinaryWriter
                        ' overload that matches its type, so its width comes from that type.
                        bw.Write(p.Urls.Count)
                        For u = 0 To p.Urls.Count - 1
                            Dim us As SecureData = p.Urls.GetUrlSecure(u)
                            bw.Write(us.Data.Length)
                            bw.Write(us.Data)
                            ' The hash follows its own URL directly, keeping each URL and its hash
                            ' together at the same index.
                            bw.Write(p.Urls.UrlDomainHash(u))
                        Next

                        ' Custom fields are written as a count, then descriptor and value pairs,
                        ' each length-prefixed. Unlike the single fields above, there is no
                        ' Nothing check here, so every descriptor and value must have data or the
                        ' .Data access throws.
                        bw.Write(p.CustomFields.Count)
                        Dim cf As Integer
                        For cf = 0 To p.CustomFields.Count - 1
                            Dim cfs As List.CustomFieldSecure = p.CustomFields.GetCustomFieldSecure(cf)
                            bw.Write(cfs.Descriptor.Data.Length)
                            bw.Write(cfs.Descriptor.Data)
                            bw.Write(cfs.Value.Data.Length)
                            bw.Write(cfs.Value.Data)
                            ' Drops the local reference after each field; the stored field stays
                            ' in CustomFields.
                            cfs = Nothing
                        Next

                        If p.m_Comments Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(p.m_Comments.Data.Length)
                            bw.Write(p.m_Comments.Data)
                        End If

                        ' Attached files are a count followed by entries of a string key and then
                        ' the length-prefixed bytes of a SecureData value.
                        bw.Write(p.Files.Count)
                        ' The dictionary enumerator sets the order in which entries are written. A
                        ' reader that matches files by key does not depend on this order.
                        Dim p_f_Enumerator As IDictionaryEnumerator = p.Files.GetEnumerator
                        While p_f_Enumerator.MoveNext
                            Dim Entry As DictionaryEntry = p_f_Enumerator.Current
                            ' Keys are converted with CStr and written as length-prefixed strings;
                            ' each Value must be a SecureData or the DirectCast throws.
                            bw.Write(CStr(Entry.Key))
                            bw.Write(DirectCast(Entry.Value, SecureData).Data.Length)
                            bw.Write(DirectCast(Entry.Value, SecureData).Data)
                        End While

                        ' Auto-complete
                        bw.Write(CInt(p.AutoCompleteMode))
                        ' Simple auto-complete script
                        bw.Write(p.SimpleAutoCompleteScript.Count)
                        ' Only each script element's Type is written, as an Int32, after the
                        ' element count; no other part of an element is saved.
                        For Each acse As SimpleAutoComplete.AutoCompleteScriptElement In p.SimpleAutoCompleteScript
                            bw.Write(CInt(acse.Type))
                        Next
                        ' Written with whatever BinaryWriter overload matches the type of
                        ' AutoCompletes.
                        bw.Write(p.AutoCompletes)
                        ' Hotkeys
                        Dim hk As UI.HotKeys.HotKey = HotKey.HotKeys(DirectCast(o, List.ListItem.Record), True)
                        ' The hotkey slot always has the same shape, an Int32 modifiers value, an
                        ' Int32 key and a Boolean flag (9 bytes), whether or not a hotkey exists.
                        ' A reader can then always read three values, and treats -1 in both Int32
                        ' slots as no hotkey.
                        If hk Is Nothing Then
                            bw.Write(Convert.ToInt32(-1)) ' Think 0xFFFFFFFF.
                            bw.Write(Convert.ToInt32(-1))
                            bw.Write(Convert.ToBoolean(False)) ' Required. For proper serialization.
                        Else
                            ' Modifiers and Key are enum values converted to Int32 so they match
                            ' the width of the -1 placeholders.
                            bw.Write(CInt(hk.Modifiers))
                            bw.Write(CInt(hk.Key))
                            bw.Write(hk.ExtendedFlag)
                        End If

                        ' Password expriation
                        bw.Write(p.PasswordExpirationEnabled)
                        ' The expiration values are written in this fixed order, each with the
                        ' overload of its own type.
                        bw.Write(p.PasswordExpirationDate)
                        bw.Write(p.PasswordExpirationDaysDefault)
                        bw.Write(p.PasswordExpirationReminder)

                        ' Password generator options
                        bw.Write(p.GeneratorPasswordLength)
                        bw.Write(p.GeneratorMinimumUppercaseLetters)
                        bw.Write(p.GeneratorMinimumLowercaseLetters)
                        bw.Write(p.GeneratorMinimumNumbers)
                        bw.Write(p.GeneratorMinimumSpecialCharacters)
                        bw.Write(p.GeneratorMinimumCustomCharacters)
                        ' A missing custom set is written as an empty string so a string is always
                        ' present in the stream; it loads back as empty rather than Nothing.
                        If p.GeneratorCustomCharacters Is Nothing Then
                            bw.Write(String.Empty)
                        Else
                            bw.Write(p.GeneratorCustomCharacters)
                        End If

                        ' Date modified/accessed
                        bw.Write(p.DateCreated)
                        ' Passwords end with three dates: created, last modified and password last
                        ' modified. Identities have only the first two.
                        bw.Write(p.DateLastModified)
                        bw.Write(p.DatePasswordLastModified)
                        ' Clears only the local variable; the item in group.Items is unaffected.
                        p = Nothing
                    ElseIf TypeOf o Is List.ListItem.Identity Then 'Identity
                        ' Identities share the password prefix (tag, GUID, ACL, image) and then
                        ' use their own field list.
                        Dim i As List.ListItem.Identity = DirectCast(o, List.ListItem.Identity)

                        ' Tag 2 selects the identity layout, which a reader must tell apart from
                        ' tag 1 before reading past the image block.
                        bw.Write(Convert.ToInt32(2)) ' Identity Flag
                        bw.Write(i.Guid.ToByteArray) ' Record GUID

                        ' Access control list
                        bw.Write(i.AccessControlList.Count) ' Record ACL Count
                        ' Same ACL encoding as for passwords: user GUID, then length-prefixed key
                        ' and IV for each entry.
                        For Each acle As Users.AccessControlListEntry In i.AccessControlList
                            bw.Write(acle.User.Guid.ToByteArray) ' User
                            bw.Write(acle.RecordKey.Data.Length) ' Record Key
                            bw.Write(acle.RecordKey.Data) ' Record Key
                            bw.Write(acle.RecordIV.Data.Length) ' Record IV
                            bw.Write(acle.RecordIV.Data) ' Record IV
                        Next

                        ' Same image encoding as for groups and passwords.
                        bw.Write(i.ImageIndex)
                        If i.ImageIndex = -1 Then
                            Bitmap = CType(o.Image, System.Drawing.Bitmap)
                            bw.Write(Bitmap.Width)
                            bw.Write(Bitmap.Height)
                            For y = 0 To Bitmap.Height - 1
                                For x = 0 To Bitmap.Width - 1
                                    bw.Write(Bitmap.GetPixel(x, y).ToArgb)
                                Next
                            Next
                            Bitmap = Nothing
                        End If

                        ' <Crypto>
                        If i.m_Description Is Nothing Then
                            ' From here every secure identity field uses the length-then-bytes
                            ' form, with 0 standing for Nothing. Their order is the only thing
                            ' that identifies them in the stream, because no field names or tags
                            ' are written.
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Description.Data.Length)
                            bw.Write(i.m_Description.Data)
                        End If
                        If i.m_Comments Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Comments.Data.Length)
                            bw.Write(i.m_Comments.Data)
                        End If
                        ' The four custom slots are written as descriptor and value pairs in slot
                        ' order 1 to 4. A descriptor and its value are stored separately, so
                        ' either may be missing on its own.
                        If i.m_Custom1Descriptor Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Custom1Descriptor.Data.Length)
                            bw.Write(i.m_Custom1Descriptor.Data)
                        End If
                        If i.m_Custom1 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Custom1.Data.Length)
                            bw.Write(i.m_Custom1.Data)
                        End If
                        If i.m_Custom2Descriptor Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Custom2Descriptor.Data.Length)
                            bw.Write(i.m_Custom2Descriptor.Data)
                        End If
                        If i.m_Custom2 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Custom2.Data.Length)
                            bw.Write(i.m_Custom2.Data)
                        End If
                        If i.m_Custom3Descriptor Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Custom3Descriptor.Data.Length)
                            bw.Write(i.m_Custom3Descriptor.Data)
                        End If
                        If i.m_Custom3 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Custom3.Data.Length)
                            bw.Write(i.m_Custom3.Data)
                        End If
                        If i.m_Custom4Descriptor Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Custom4Descriptor.Data.Length)
                            bw.Write(i.m_Custom4Descriptor.Data)
                        End If
                        If i.m_Custom4 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Custom4.Data.Length)
                            bw.Write(i.m_Custom4.Data)
                        End If
                        ' Name parts are written in the order title, first, middle, last and
                        ' suffix.
                        If i.m_NameTitle Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_NameTitle.Data.Length)
                            bw.Write(i.m_NameTitle.Data)
                        End If
                        If i.m_NameFirst Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_NameFirst.Data.Length)
                            bw.Write(i.m_NameFirst.Data)
                        End If
                        If i.m_NameMiddle Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_NameMiddle.Data.Length)
                            bw.Write(i.m_NameMiddle.Data)
                        End If
                        If i.m_NameLast Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_NameLast.Data.Length)
                            bw.Write(i.m_NameLast.Data)
                        End If
                        If i.m_NameSuffix Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_NameSuffix.Data.Length)
                            bw.Write(i.m_NameSuffix.Data)
                        End If
                        ' The display name form is an enum written as an Int32 between the name
                        ' parts and the company fields; it has no length prefix.
                        bw.Write(CInt(i.m_DisplayNameForm))
                        If i.m_CompanyName Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CompanyName.Data.Length)
                            bw.Write(i.m_CompanyName.Data)
                        End If
                        If i.m_TaxId Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TaxId.Data.Length)
                            bw.Write(i.m_TaxId.Data)
                        End If
                        If i.m_Birthdate Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Birthdate.Data.Length)
                            bw.Write(i.m_Birthdate.Data)
                        End If
                        If i.m_Gender Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Gender.Data.Length)
                            bw.Write(i.m_Gender.Data)
                        End If
                        ' Each telephone kind (home, work, mobile, fax, pager) is written as
                        ' calling code, number and extension, always in that order. That gives
                        ' fifteen length-prefixed fields before the default selector.
                        If i.m_TelephoneHomeCallingCode Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneHomeCallingCode.Data.Length)
                            bw.Write(i.m_TelephoneHomeCallingCode.Data)
                        End If
                        If i.m_TelephoneHome Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneHome.Data.Length)
                            bw.Write(i.m_TelephoneHome.Data)
                        End If
                        If i.m_TelephoneHomeExt Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneHomeExt.Data.Length)
                            bw.Write(i.m_TelephoneHomeExt.Data)
                        End If
                        If i.m_TelephoneWorkCallingCode Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneWorkCallingCode.Data.Length)
                            bw.Write(i.m_TelephoneWorkCallingCode.Data)
                        End If
                        If i.m_TelephoneWork Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneWork.Data.Length)
                            bw.Write(i.m_TelephoneWork.Data)
                        End If
                        If i.m_TelephoneWorkExt Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneWorkExt.Data.Length)
                            bw.Write(i.m_TelephoneWorkExt.Data)
                        End If
                        If i.m_TelephoneMobileCallingCode Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneMobileCallingCode.Data.Length)
                            bw.Write(i.m_TelephoneMobileCallingCode.Data)
                        End If
                        If i.m_TelephoneMobile Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneMobile.Data.Length)
                            bw.Write(i.m_TelephoneMobile.Data)
                        End If
                        If i.m_TelephoneMobileExt Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneMobileExt.Data.Length)
                            bw.Write(i.m_TelephoneMobileExt.Data)
                        End If
                        If i.m_TelephoneFaxCallingCode Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneFaxCallingCode.Data.Length)
                            bw.Write(i.m_TelephoneFaxCallingCode.Data)
                        End If
                        If i.m_TelephoneFax Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneFax.Data.Length)
                            bw.Write(i.m_TelephoneFax.Data)
                        End If
                        If i.m_TelephoneFaxExt Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephoneFaxExt.Data.Length)
                            bw.Write(i.m_TelephoneFaxExt.Data)
                        End If
                        If i.m_TelephonePagerCallingCode Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephonePagerCallingCode.Data.Length)
                            bw.Write(i.m_TelephonePagerCallingCode.Data)
                        End If
                        If i.m_TelephonePager Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephonePager.Data.Length)
                            bw.Write(i.m_TelephonePager.Data)
                        End If
                        If i.m_TelephonePagerExt Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_TelephonePagerExt.Data.Length)
                            bw.Write(i.m_TelephonePagerExt.Data)
                        End If
                        ' The preferred telephone is an Int32 enum written after all five
                        ' telephone triples.
                        bw.Write(CInt(i.TelephoneDefault))
                        ' Three e-mail slots follow, then the default e-mail selector as an Int32.
                        If i.m_Email1 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Email1.Data.Length)
                            bw.Write(i.m_Email1.Data)
                        End If
                        If i.m_Email2 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Email2.Data.Length)
                            bw.Write(i.m_Email2.Data)
                        End If
                        If i.m_Email3 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_Email3.Data.Length)
                            bw.Write(i.m_Email3.Data)
                        End If
                        ' The e-mail default is written after all three addresses, the same
                        ' pattern as the telephone default.
                        bw.Write(CInt(i.EmailDefault))
                        ' The mailing address is two lines, then city, state, postal code and
                        ' country, each length-prefixed.
                        If i.m_AddressMailing1 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressMailing1.Data.Length)
                            bw.Write(i.m_AddressMailing1.Data)
                        End If
                        If i.m_AddressMailing2 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressMailing2.Data.Length)
                            bw.Write(i.m_AddressMailing2.Data)
                        End If
                        If i.m_AddressMailingCity Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressMailingCity.Data.Length)
                            bw.Write(i.m_AddressMailingCity.Data)
                        End If
                        If i.m_AddressMailingState Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressMailingState.Data.Length)
                            bw.Write(i.m_AddressMailingState.Data)
                        End If
                        If i.m_AddressMailingPostal Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressMailingPostal.Data.Length)
                            bw.Write(i.m_AddressMailingPostal.Data)
                        End If
                        If i.m_AddressMailingCountry Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressMailingCountry.Data.Length)
                            bw.Write(i.m_AddressMailingCountry.Data)
                        End If
                        ' The address language is stored as its ISO code string, or as an empty
                        ' string when none is set, so a string is always present. On reading, an
                        ' empty code stands for no language.
                        If i.AddressMailingLanguage Is Nothing Then
                            bw.Write(String.Empty)
                        Else
                            bw.Write(i.AddressMailingLanguage.ISOLanguageCode)
                        End If
                        ' This Boolean sits between the mailing and billing blocks, so a reader
                        ' must read it before the billing fields.
                        bw.Write(i.m_SynchronizeAddresses)
                        ' The billing address uses the same six-field and language layout as the
                        ' mailing address.
                        If i.m_AddressBilling1 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressBilling1.Data.Length)
                            bw.Write(i.m_AddressBilling1.Data)
                        End If
                        If i.m_AddressBilling2 Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressBilling2.Data.Length)
                            bw.Write(i.m_AddressBilling2.Data)
                        End If
                        If i.m_AddressBillingCity Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressBillingCity.Data.Length)
                            bw.Write(i.m_AddressBillingCity.Data)
                        End If
                        If i.m_AddressBillingState Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressBillingState.Data.Length)
                            bw.Write(i.m_AddressBillingState.Data)
                        End If
                        If i.m_AddressBillingPostal Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressBillingPostal.Data.Length)
                            bw.Write(i.m_AddressBillingPostal.Data)
                        End If
                        If i.m_AddressBillingCountry Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_AddressBillingCountry.Data.Length)
                            bw.Write(i.m_AddressBillingCountry.Data)
                        End If
                        If i.AddressBillingLanguage Is Nothing Then
                            bw.Write(String.Empty)
                        Else
                            bw.Write(i.AddressBillingLanguage.ISOLanguageCode)
                        End If
                        ' The address default comes after both address blocks and their language
                        ' codes.
                        bw.Write(CInt(i.AddressDefault))
                        ' Three credit card slots follow in order. Each has type, number, CHV,
                        ' expiry month and expiry year, and each part is length-prefixed with 0
                        ' for a missing part.
                        If i.m_CreditCard1Type Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard1Type.Data.Length)
                            bw.Write(i.m_CreditCard1Type.Data)
                        End If
                        If i.m_CreditCard1Number Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard1Number.Data.Length)
                            bw.Write(i.m_CreditCard1Number.Data)
                        End If
                        If i.m_CreditCard1Chv Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard1Chv.Data.Length)
                            bw.Write(i.m_CreditCard1Chv.Data)
                        End If
                        If i.m_CreditCard1ExpiryMonth Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard1ExpiryMonth.Data.Length)
                            bw.Write(i.m_CreditCard1ExpiryMonth.Data)
                        End If
                        If i.m_CreditCard1ExpiryYear Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard1ExpiryYear.Data.Length)
                            bw.Write(i.m_CreditCard1ExpiryYear.Data)
                        End If
                        If i.m_CreditCard2Type Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard2Type.Data.Length)
                            bw.Write(i.m_CreditCard2Type.Data)
                        End If
                        If i.m_CreditCard2Number Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard2Number.Data.Length)
                            bw.Write(i.m_CreditCard2Number.Data)
                        End If
                        If i.m_CreditCard2Chv Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard2Chv.Data.Length)
                            bw.Write(i.m_CreditCard2Chv.Data)
                        End If
                        If i.m_CreditCard2ExpiryMonth Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard2ExpiryMonth.Data.Length)
                            bw.Write(i.m_CreditCard2ExpiryMonth.Data)
                        End If
                        If i.m_CreditCard2ExpiryYear Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard2ExpiryYear.Data.Length)
                            bw.Write(i.m_CreditCard2ExpiryYear.Data)
                        End If
                        If i.m_CreditCard3Type Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard3Type.Data.Length)
                            bw.Write(i.m_CreditCard3Type.Data)
                        End If
                        If i.m_CreditCard3Number Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard3Number.Data.Length)
                            bw.Write(i.m_CreditCard3Number.Data)
                        End If
                        If i.m_CreditCard3Chv Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard3Chv.Data.Length)
                            bw.Write(i.m_CreditCard3Chv.Data)
                        End If
                        If i.m_CreditCard3ExpiryMonth Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard3ExpiryMonth.Data.Length)
                            bw.Write(i.m_CreditCard3ExpiryMonth.Data)
                        End If
                        If i.m_CreditCard3ExpiryYear Is Nothing Then
                            bw.Write(Convert.ToInt32(0))
                        Else
                            bw.Write(i.m_CreditCard3ExpiryYear.Data.Length)
                            bw.Write(i.m_CreditCard3ExpiryYear.Data)
                        End If
                        ' The default card selector ends the secure identity section.
                        bw.Write(CInt(i.CreditCardDefault))
                        ' </Crypto>

                        ' Auto-complete
                        bw.Write(i.AutoCompletes)
                        ' Hotkeys
                        Dim hk As UI.HotKeys.HotKey = HotKey.HotKeys(DirectCast(o, List.ListItem.Record), True)
                        ' Same fixed three-value hotkey slot as for passwords, with -1, -1 and
                        ' False when no hotkey is assigned.
                        If hk Is Nothing Then
                            bw.Write(Convert.ToInt32(-1)) ' Think 0xFFFFFFFF.
                            bw.Write(Convert.ToInt32(-1))
                            bw.Write(Convert.ToBoolean(False)) ' Required. For proper serialization.
                        Else
                            bw.Write(CInt(hk.Modifiers))
                            bw.Write(CInt(hk.Key))
                            bw.Write(hk.ExtendedFlag)
                        End If

                        ' Date modified/accessed
                        bw.Write(i.DateCreated)
                        ' The identity layout ends after the last-modified date; the next bytes
                        ' belong to the following sibling, or to the parent level once this
                        ' group's count is used up.
                        bw.Write(i.DateLastModified)
                        i = Nothing
                    End If
                Next
            Catch ex As Exception
                ' Any failure is rethrown as a plain Exception with the original kept as
                ' InnerException. Callers that need the specific exception type must inspect
                ' InnerException. Bytes already written before the failure stay in the stream.
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Returns False for an empty path or a failed save, and True when the vault now lives at
        ''' newPath. On a False result or an exception, the path, stream and read-only flag are set
        ''' back to what they were before the call.
        ''' </summary>
        Public Function SaveAs(ByVal newPath As String) As Boolean
            ' Returns before any state is touched, so a Nothing or empty path leaves the vault
            ' exactly as it was.
            If (String.IsNullOrEmpty(newPath)) Then
                Return False
            End If
            ' Saving to the current path needs none of the stream swapping below, so it goes
            ' straight to Save.
            If (Me.PathEquals(newPath)) Then
                Return Me.Save()
            End If

            Dim stream As System.IO.FileStream
            Dim wasReadOnly As Boolean

            ' The original path, stream and read-only flag are captured first so that either
            ' failure route can restore them as they were.
            Dim originalPath As String = Me.Path
            stream = Me.FileStream
            ' The current stream is detached rather than closed, so it can be handed back if the
            ' save fails. It is closed only after a successful save.
            Me.FileStream = Nothing
            wasReadOnly = Me.IsReadOnly
            ' The read-only flag is cleared through the backing field before saving to the new
            ' path; wasReadOnly restores it on failure.
            Me._IsReadOnly = False

            ' Path must change before Save runs, since Save is called with no arguments and works
            ' from the vault's own state.
            Me.Path = newPath
            ' Registers backup settings for the new path from the default options before the first
            ' save there.
            File.BackupOperations.BackupParamsList.Add(newPath, Options.DefaultOptions.BackupOnSave, Options.DefaultOptions.BackupDir, Options.DefaultOptions.BackupPurgeBackups, Options.DefaultOptions.BackupMonthsToKeep)
            Try
                ' Save's Boolean result decides between committing the move and rolling it back.
                If (Me.Save()) Then
                    ' After a successful move, the root group's description is set from Name.
                    Me.Items.Description = Me.Name
                    ' The watcher is moved to the new file: the filter gets the file name and the
                    ' path gets its directory. For a new path of C:\Data\Work.vlt, the filter
                    ' becomes Work.vlt and the path becomes C:\Data.
                    Me.Watcher.Filter = System.IO.Path.GetFileName(newPath)
                    Me.Watcher.Path = System.IO.Path.GetDirectoryName(newPath)

                    ' The old stream may be Nothing if the vault had none open, so it is closed
                    ' only when present.
                    If (Not stream Is Nothing) Then
                        stream.Close()
                    End If
                    Return True
                Else
                    ' A failed save restores the captured values so the vault keeps pointing at
                    ' its original file and stream.
                    Me.Path = originalPath
                    Me.FileStream = stream
                    Me._IsReadOnly = wasReadOnly
                    Return False
                End If
            Catch ex As Exception
                ' Same rollback as a failed save, then the error is rethrown wrapped, with the
                ' original as InnerException.
                Me.Path = originalPath
                Me.FileStream = stream
                Me._IsReadOnly = wasReadOnly
                Throw New System.Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Starts the recursive walk at the root Items group with a zero counter and returns the
        ''' total, which may be 0.
        ''' </summary>
        Public Function CountUserRecordAccess(ByVal user As Users.User) As Integer
            Dim count As Integer = 0
            Me.CountUserRecordAccessIterateChildren(user, Me.Items, count)
            Return count
        End Function
        ''' <summary>
        ''' Recurses into subgroups and counts each Record whose default property, indexed by user,
        ''' is True. Groups themselves are never counted. The ByRef counter collects results across
        ''' all levels; for example, two matching records at the root plus one in a subgroup give 3.
        ''' </summary>
        Private Sub CountUserRecordAccessIterateChildren(ByVal user As Users.User, ByVal groupParent As List.ListItem.Group, ByRef count As Integer)
            Dim innerGroup As List.ListItem.Group
            ' An empty group adds nothing and ends its branch of the recursion.
            For Each i As List.ListItem In groupParent.Items
                If (TypeOf i Is List.ListItem.Group) Then
                    innerGroup = DirectCast(i, List.ListItem.Group)
                    CountUserRecordAccessIterateChildren(user, innerGroup, count)
                ElseIf (TypeOf i Is List.ListItem.Record) Then
                    Dim rec As List.ListItem.Record = DirectCast(i, List.ListItem.Record)
                    ' Uses the record's default indexed property with the user as argument; only a
                    ' True result adds to the count.
                    If (rec(user)) Then
                        count += 1
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Like the overload above, but counts only records of the given list item type.
        ''' </summary>
        Public Function CountUserRecordAccess(ByVal user As Users.User, ByVal type As List.ListItemType) As Integer
            Dim count As Integer = 0
            Me.CountUserRecordAccessIterateChildren(user, Me.Items, type, count)
            Return count
        End Function
        ''' <summary>
        ''' Only Password and Identity items can be counted. An item counts only when the type
        ''' argument names its own kind and its default property for user is True. Any other type
        ''' value counts nothing, though subgroups are still walked.
        ''' </summary>
        Private Sub CountUserRecordAccessIterateChildren(ByVal user As Users.User, ByVal groupParent As List.ListItem.Group, ByVal type As List.ListItemType, ByRef count As Integer)
            Dim innerGroup As List.ListItem.Group
            For Each i As List.ListItem In groupParent.Items
                If (TypeOf i Is List.ListItem.Group) Then
                    innerGroup = DirectCast(i, List.ListItem.Group)
                    CountUserRecordAccessIterateChildren(user, innerGroup, type, count)
                ElseIf (TypeOf i Is List.ListItem.Password) Then
                    ' The type filter is checked inside each subtype branch, so records of the
                    ' other subtype are skipped but still matched, which stops them falling
                    ' through to later branches.
                    If (type = List.ListItemType.Password) Then
                        Dim rec As List.ListItem.Password = DirectCast(i, List.ListItem.Password)
                        If (rec(user)) Then
                            count += 1
                        End If
                    End If
                ElseIf (TypeOf i Is List.ListItem.Identity) Then
                    ' The same test as the password branch, for identities.
                    If (type = List.ListItemType.Identity) Then
                        Dim rec As List.ListItem.Identity = DirectCast(i, List.ListItem.Identity)
                        If (rec(user)) Then
                            count += 1
                        End If
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Counts records of the given type across the whole tree by passing the type, the root
        ''' Items group and a ByRef counter to CountRecordsAllUsersIterateChildren, then returning
        ''' the counter.
        ''' </summary>
        Public Function CountRecordsAllUsers(ByVal type As List.ListItemType) As Integer
            Dim count As Integer = 0
            Me.CountRecordsAllUsersIterateChildren(type, Me.Items, count)
            Return count
        End Function
    End Class

End Class
