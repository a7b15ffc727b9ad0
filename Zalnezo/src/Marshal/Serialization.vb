' Turns one list item (a group with its whole subtree, a password or an identity) into a
' self-contained byte array together with the users it needs, and later rebuilds and inserts such
' an array. SerializeListItem first gathers the users, writes their count and full records, then
' writes the item behind an Int32 tag (0 group, 1 password, 2 identity), and groups recurse
' through their children. DeserializeListItem reads the same layout back, filling the caller's
' user collection and a hot key list instead of touching the vault. CommitDeserializedListItem
' must come afterwards: it requires the first user read to be the current user, adds missing users
' to the file, inserts the item, registers the hot keys, and gives every password and identity in
' it a fresh Guid with a creation log entry. Each writer and its reader must keep the same field
' order and types, since nothing in the stream names its fields.
Imports System.IO, Zalnezo.List, Zalnezo.Users

Namespace Marshal

    Partial Public Class Serialization

#Region "Shared Functions"
        ''' <summary>
        ''' Produces the bytes that DeserializeListItem reads: an Int32 user count, each user as
        ''' SerializeUser writes it, then the tagged item. The user passed in is always the first
        ''' user written, because it is added before any other and the later additions check
        ''' Contains first. CommitDeserializedListItem later compares that first user with the
        ''' current user. Any exception, including those rewrapped by the helper methods, makes the
        ''' result Nothing.
        ''' </summary>
        Public Shared Function SerializeListItem(ByVal listItem As ListItem, ByVal user As User) As Byte()
            ' Both are declared before the Try so the Finally can see the writer, and skips Close
            ' when construction failed.
            Dim ms As MemoryStream = Nothing
            Dim bw As BinaryWriter = Nothing
            Try
                ms = New MemoryStream
                bw = New BinaryWriter(ms)
                ' The requesting user goes in first; each later addition is guarded by Contains,
                ' so no user is listed twice.
                Dim users As New UserCollection
                users.Add(user)
                ' For a group, users come only from records in the subtree that the requesting
                ' user passes Item for. For a lone record, every file user the record's Item
                ' accepts is added, whether or not the requesting user is among them.
                If TypeOf (listItem) Is ListItem.Group Then
                    GetAllAuthorizedUsersIterateChildren(DirectCast(listItem, ListItem.Group), user, users)
                ElseIf TypeOf (listItem) Is ListItem.Record Then
                    ' Only the record's own Item test decides membership here; the requesting
                    ' user's access is checked later, when the body is written.
                    For Each u As User In listItem.File.Users
                        If DirectCast(listItem, ListItem.Record).Item(u) Then
                            If Not users.Contains(u) Then users.Add(u)
                        End If
                    Next
                End If
                ' The count precedes the user blocks so the reader knows how many to read before
                ' the item tag. Example: the requester plus two other users with access gives 3,
                ' followed by three user blocks.
                bw.Write(users.Count)
                For Each u As User In users
                    SerializeUser(u, bw)
                Next
                ' Each Serialize helper writes its own tag. A top-level password or identity is
                ' written only when Item(user) is True; otherwise nothing follows the user blocks,
                ' and no tag is present for a reader.
                If TypeOf (listItem) Is ListItem.Group Then
                    SerializeGroup(DirectCast(listItem, ListItem.Group), user, bw)
                ElseIf TypeOf (listItem) Is ListItem.Password Then
                    If DirectCast(listItem, ListItem.Password).Item(user) Then
                        SerializePassword(DirectCast(listItem, ListItem.Password), user, bw)
                    End If
                ElseIf TypeOf (listItem) Is ListItem.Identity Then
                    If DirectCast(listItem, ListItem.Identity).Item(user) Then
                        SerializeIdentity(DirectCast(listItem, ListItem.Identity), user, bw)
                    End If
                End If
                ' The return value is taken before the Finally runs, while the stream is still
                ' open.
                Return ms.ToArray
            Catch ex As Exception
                ' All failures become Nothing, so callers must test the result rather than expect
                ' an exception.
                Return Nothing
            Finally
                ' Closing the BinaryWriter also closes the MemoryStream it wraps.
                If bw IsNot Nothing Then bw.Close()
            End Try
        End Function

        ''' <summary>
        ''' Walks the group depth first. For each record that the requesting user passes Item for,
        ''' every file user that also passes is added to users if not already present. Records the
        ''' requester fails contribute nobody, matching SerializeGroup, which leaves those records
        ''' out. Example: records A and B, the requester and users X and Y pass A, user Z passes
        ''' only B, and the requester cannot pass B; users ends holding the requester, X and Y.
        ''' </summary>
        Private Shared Sub GetAllAuthorizedUsersIterateChildren(ByVal parentGroup As ListItem.Group, ByVal user As User, ByRef users As UserCollection)
            For Each child As ListItem In parentGroup.Items
                If TypeOf (child) Is ListItem.Group Then
                    ' Subgroups are descended into before the remaining siblings are examined, so
                    ' users are added in depth-first order.
                    GetAllAuthorizedUsersIterateChildren(DirectCast(child, ListItem.Group), user, users)
                ElseIf TypeOf (child) Is ListItem.Record Then
                    If DirectCast(child, ListItem.Record).Item(user) Then
                        ' The candidate pool is the users of the parent group's file, tested one
                        ' by one against the child record.
                        For Each u As User In parentGroup.File.Users
                            If DirectCast(child, ListItem.Record).Item(u) And Not users.Contains(u) Then
                                users.Add(u)
                            End If
                        Next
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Writes one user in a fixed order that DeserializeUser reads field for field. Inserting,
        ''' removing or retyping a field here without the same change there misaligns every later
        ''' read in the buffer, including the item that follows the users. The Guid is 16 raw bytes
        ''' and Name uses BinaryWriter's length-prefixed string form.
        ''' </summary>
        Private Shared Sub SerializeUser(ByVal user As User, ByRef bw As BinaryWriter)
            Try
                With user
                    bw.Write(.Guid.ToByteArray)
                    bw.Write(.Name)
                    ' Both timestamps are read back with ReadInt64, so they must stay 8-byte
                    ' values here.
                    bw.Write(.NameLastModified)
                    bw.Write(.EncryptionFieldsLastModified)
                    ' The reader takes IVType back with ReadInt32 and a cast, so it must occupy 4
                    ' bytes here.
                    bw.Write(user.IVType)
                    ' Each private parameter array is written as an Int32 length followed by its
                    ' bytes, in the order D, DP, DQ, InverseQ, P, Q; the public Exponent and
                    ' Modulus below use the same length-then-bytes form and are read back as plain
                    ' byte arrays.
                    bw.Write(user.PrivateRSAParameters.D.Data.Length) : bw.Write(user.PrivateRSAParameters.D.Data)
                    bw.Write(user.PrivateRSAParameters.DP.Data.Length) : bw.Write(user.PrivateRSAParameters.DP.Data)
                    bw.Write(user.PrivateRSAParameters.DQ.Data.Length) : bw.Write(user.PrivateRSAParameters.DQ.Data)
                    bw.Write(user.PrivateRSAParameters.InverseQ.Data.Length) : bw.Write(user.PrivateRSAParameters.InverseQ.Data)
                    bw.Write(user.PrivateRSAParameters.P.Data.Length) : bw.Write(user.PrivateRSAParameters.P.Data)
                    bw.Write(user.PrivateRSAParameters.Q.Data.Length) : bw.Write(user.PrivateRSAParameters.Q.Data)
                    bw.Write(user.PublicRSAParameters.Exponent.Length) : bw.Write(user.PublicRSAParameters.Exponent)
                    bw.Write(user.PublicRSAParameters.Modulus.Length) : bw.Write(user.PublicRSAParameters.Modulus)
                    ' The option block that follows must match the reader's types: the timestamp
                    ' as Int64, the flags as one-byte Booleans, and the delays, intervals and
                    ' SortKey as Int32.
                    bw.Write(user.UserOptionsLastModified)
                    bw.Write(user.AllowMultipleUrls)
                    bw.Write(user.AllowUnlimitedCustomFields)
                    bw.Write(user.AutoCompleteFillSelection)
                    bw.Write(user.AutoCompleteSmartMenuDelay)
                    bw.Write(user.AutoCompleteSimpleMenuDelay)
                    bw.Write(user.AutoCompleteSwitchWindows)
                    bw.Write(user.AutoSaveInterval)
                    bw.Write(user.ClearClipboardInterval)
                    bw.Write(user.DownloadFavicons)
                    bw.Write(user.MaskSensitiveFields)
                    bw.Write(user.MinimizeToNotificationArea)
                    bw.Write(user.RequireAuthenticationAutoComplete)
                    bw.Write(user.RequireAuthenticationRestore)
                    bw.Write(user.RequireAuthenticationUnmaskSensitiveFields)
                    bw.Write(user.SortKey)
                    bw.Write(user.WipeKeyIVOnLockWorkstation)
                    bw.Write(user.WipeKeyIVTimerInterval)
                    ' The four global hot keys are written in a fixed slot order: auto, manual,
                    ' launch URL, create password. DeserializeUser decides which property a slot
                    ' fills purely by its position, so this order cannot change on one side alone.
                    Dim hotKey As UI.HotKeys.HotKey
                    For i As Integer = 1 To 4
                        Select Case i
                            Case 1 : hotKey = user.GlobalPasswordAutoHotKey
                            Case 2 : hotKey = user.GlobalPasswordManualHotKey
                            Case 3 : hotKey = user.LaunchUrlHotKey
                            Case 4 : hotKey = user.CreatePasswordHotKey
                            Case Else : hotKey = Nothing
                        End Select
                        ' An absent hot key still takes the same 9 bytes, two Int32 values and a
                        ' Boolean, with -1 in the modifiers slot as the marker the reader tests.
                        If hotKey Is Nothing Then
                            bw.Write(-1)
                            bw.Write(-1)
                            bw.Write(False)
                        Else
                            ' Modifiers and Key are stored as Int32 and cast back to their enum
                            ' types on read.
                            bw.Write(CInt(hotKey.Modifiers))
                            bw.Write(CInt(hotKey.Key))
                            bw.Write(hotKey.ExtendedFlag)
                        End If
                    Next
                End With
            Catch ex As Exception
                ' Rewraps with the same message and the original as inner exception;
                ' SerializeListItem catches it and returns Nothing.
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Writes tag 0, the description, the image, the expanded state, the number of children
        ''' that follow, and each child recursively. Subgroups are always written, but only records
        ''' the user passes Item for, so a copied group keeps its full group structure and only the
        ''' records that user can reach.
        ''' </summary>
        Private Shared Sub SerializeGroup(ByVal group As ListItem.Group, ByVal user As User, ByRef bw As BinaryWriter)
            Try
                ' The tag lets DeserializeListItem and DeserializeGroup choose the matching
                ' reader; each Serialize helper writes its own, so callers must not write one too.
                bw.Write(0)
                With group
                    bw.Write(.Description)
                    bw.Write(.ImageIndex)
                    ' An ImageIndex of -1 means the item carries its own picture, written as
                    ' width, height, then one ARGB Int32 per pixel row by row. Example: a 2 by 3
                    ' image writes 2, 3 and six Int32 values, 32 bytes in all. Image must then be
                    ' a Bitmap or the cast throws.
                    If .ImageIndex = -1 Then
                        With DirectCast(.Image, Bitmap)
                            bw.Write(.Width) : bw.Write(.Height)
                            For y As Integer = 0 To .Height - 1
                                For x As Integer = 0 To .Width - 1
                                    bw.Write(.GetPixel(x, y).ToArgb)
                                Next
                            Next
                        End With
                    End If
                    bw.Write(.Expanded)
                    ' The count must be known before any child is written because DeserializeGroup
                    ' loops exactly that many times, and it has to use the same tests as the
                    ' writing loop below. Example: a subgroup, a readable password and an
                    ' unreadable identity give 2.
                    Dim itemCount As Integer = 0
                    For Each childItem As ListItem In .Items
                        If TypeOf (childItem) Is ListItem.Group Then
                            itemCount += 1
                        ElseIf TypeOf (childItem) Is ListItem.Record Then
                            If DirectCast(childItem, ListItem.Record).Item(user) Then
                                itemCount += 1
                            End If
                        End If
                    Next
                    bw.Write(itemCount)
                    ' Children are dispatched by concrete type; a record whose Item test fails
                    ' writes nothing, matching its absence from itemCount.
                    For Each childItem As ListItem In .Items
                        If TypeOf (childItem) Is ListItem.Group Then
                            SerializeGroup(DirectCast(childItem, ListItem.Group), user, bw)
                        ElseIf TypeOf (childItem) Is ListItem.Password Then
                            If DirectCast(childItem, ListItem.Password).Item(user) Then
                                SerializePassword(DirectCast(childItem, ListItem.Password), user, bw)
                            End If
                        ElseIf TypeOf (childItem) Is ListItem.Identity Then
                            If DirectCast(childItem, ListItem.Identity).Item(user) Then
                                SerializeIdentity(DirectCast(childItem, ListItem.Identity), user, bw)
                            End If
                        End If
                    Next
                End With
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Writes tag 1, the header that DeserializeRecordHeader reads (Guid, access list, image),
        ''' then the password fields in the order DeserializePassword reads them. Every access list
        ''' entry is written, whoever it belongs to.
        ''' </summary>
        Private Shared Sub SerializePassword(ByVal password As ListItem.Password, ByVal user As User, ByRef bw As BinaryWriter)
            Try
                bw.Write(1)
                With password
                    bw.Write(.Guid.ToByteArray)
                    ' Each entry is the user's 16-byte Guid, then the length-prefixed RecordKey
                    ' and RecordIV bytes. The reader resolves each Guid among the users read from
                    ' the same buffer, which is why SerializeListItem writes the users ahead of
                    ' the item.
                    bw.Write(.AccessControlList.Count)
                    For Each item As AccessControlListEntry In .AccessControlList
                        bw.Write(item.User.Guid.ToByteArray)
                        bw.Write(item.RecordKey.Data.Length) : bw.Write(item.RecordKey.Data)
                        bw.Write(item.RecordIV.Data.Length) : bw.Write(item.RecordIV.Data)
                    Next
                    ' The image block uses the same layout as in SerializeGroup and is read back
                    ' by DeserializeImage.
                    bw.Write(.ImageIndex)
                    If .ImageIndex = -1 Then
                        With DirectCast(.Image, Bitmap)
                            bw.Write(.Width) : bw.Write(.Height)
                            For y As Integer = 0 To .Height - 1
                                For x As Integer = 0 To .Width - 1
                                    bw.Write(.GetPixel(x, y).ToArgb)
                                Next
                            Next
                        End With
                    End If
                    ' A missing field writes only a 0 length, which keeps the reader's
                    ' length-then-bytes pattern in step without a separate presence flag.
                    If .m_Description IsNot Nothing Then
                        bw.Write(.m_Description.Data.Length)
                        bw.Write(.m_Description.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Username IsNot Nothing Then
                        bw.Write(.m_Username.Data.Length)
                        bw.Write(.m_Username.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Email IsNot Nothing Then
                        bw.Write(.m_Email.Data.Length)
                        bw.Write(.m_Email.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Password IsNot Nothing Then
                        bw.Write(.m_Password.Data.Length)
                        bw.Write(.m_Password.Data)
                    Else
                        bw.Write(0)
                    End If
                    ' Each URL is written as its length-prefixed bytes followed by its domain hash
                    ' string; the count lets the reader know how many pairs to expect.
                    bw.Write(.Urls.Count)
                    For i As Integer = 0 To .Urls.Count - 1
                        Dim urlSecure As SecureData = .Urls.GetUrlSecure(i)
                        bw.Write(urlSecure.Data.Length)
                        bw.Write(urlSecure.Data)
                        bw.Write(.Urls.UrlDomainHash(i))
                    Next
                    ' Each custom field writes descriptor then value as two length-prefixed
                    ' blocks. Neither has a 0-length fallback like the optional fields above, so
                    ' both must be non-null here.
                    bw.Write(.CustomFields.Count)
                    For i As Integer = 0 To .CustomFields.Count - 1
                        Dim customFieldSecure As CustomFieldSecure = .CustomFields.GetCustomFieldSecure(i)
                        bw.Write(customFieldSecure.Descriptor.Data.Length)
                        bw.Write(customFieldSecure.Descriptor.Data)
                        bw.Write(customFieldSecure.Value.Data.Length)
                        bw.Write(customFieldSecure.Value.Data)
                        customFieldSecure = Nothing
                    Next
                    ' Comments come after the custom fields in the password layout, while the
                    ' identity layout writes them right after the description.
                    If .m_Comments IsNot Nothing Then
                        bw.Write(.m_Comments.Data.Length)
                        bw.Write(.m_Comments.Data)
                    Else
                        bw.Write(0)
                    End If
                    ' Attached files are a count, then for each entry its String key and
                    ' length-prefixed data; the dictionary's enumeration order decides the order
                    ' written.
                    bw.Write(.Files.Count)
                    For Each itemFile As DictionaryEntry In .Files
                        bw.Write(CType(itemFile.Key, String))
                        bw.Write(CType(itemFile.Value, SecureData).Data.Length)
                        bw.Write(CType(itemFile.Value, SecureData).Data)
                    Next
                    ' AutoCompleteMode is read back with ReadInt32 and a cast. For the script only
                    ' each element's Type is stored, so an element is rebuilt from its Type alone.
                    bw.Write(.AutoCompleteMode)
                    bw.Write(.SimpleAutoCompleteScript.Count)
                    For Each element As AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement In .SimpleAutoCompleteScript
                        bw.Write(element.Type)
                    Next
                    bw.Write(.AutoCompletes)
                    ' The record's hot key is looked up in the shared AutoComplete.HotKey.HotKeys
                    ' list rather than read from the password, and is written in the same 9-byte
                    ' slot form as a user hot key.
                    Dim hotKey As UI.HotKeys.HotKey = AutoComplete.HotKey.HotKeys(password, True)
                    If hotKey Is Nothing Then
                        bw.Write(-1)
                        bw.Write(-1)
                        bw.Write(False)
                    Else
                        bw.Write(CInt(hotKey.Modifiers))
                        bw.Write(CInt(hotKey.Key))
                        bw.Write(hotKey.ExtendedFlag)
                    End If
                    ' Expiration and generator settings follow. The reader uses ReadBoolean for
                    ' the flag, ReadInt64 for the date and ReadInt32 for the rest, so their types
                    ' here must match.
                    bw.Write(.PasswordExpirationEnabled)
                    bw.Write(.PasswordExpirationDate)
                    bw.Write(.PasswordExpirationDaysDefault)
                    bw.Write(.PasswordExpirationReminder)
                    bw.Write(.GeneratorPasswordLength)
                    bw.Write(.GeneratorMinimumUppercaseLetters)
                    bw.Write(.GeneratorMinimumLowercaseLetters)
                    bw.Write(.GeneratorMinimumNumbers)
                    bw.Write(.GeneratorMinimumSpecialCharacters)
                    bw.Write(.GeneratorMinimumCustomCharacters)
                    ' BinaryWriter rejects a Nothing string, so a missing custom character set is
                    ' written as an empty string and comes back empty, not Nothing.
                    If .GeneratorCustomCharacters Is Nothing Then bw.Write(String.Empty) Else bw.Write(.GeneratorCustomCharacters)
                    ' The three dates are read back with ReadInt64.
                    bw.Write(.DateCreated)
                    bw.Write(.DateLastModified)
                    bw.Write(.DatePasswordLastModified)
                End With
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Writes tag 2, the same header as a password (Guid, access list, image), then the
        ''' identity fields in the order DeserializeIdentity reads them. Every optional field uses
        ''' the length-or-0 form; the selection values between the groups are plain Int32s, and the
        ''' two languages are strings.
        ''' </summary>
        Private Shared Sub SerializeIdentity(ByVal identity As ListItem.Identity, ByVal user As User, ByRef bw As BinaryWriter)
            Try
                bw.Write(2)
                With identity
                    bw.Write(.Guid.ToByteArray)
                    bw.Write(.AccessControlList.Count)
                    For Each item As AccessControlListEntry In .AccessControlList
                        bw.Write(item.User.Guid.ToByteArray)
                        bw.Write(item.RecordKey.Data.Length) : bw.Write(item.RecordKey.Data)
                        bw.Write(item.RecordIV.Data.Length) : bw.Write(item.RecordIV.Data)
                    Next
                    bw.Write(.ImageIndex)
                    If .ImageIndex = -1 Then
                        With DirectCast(.Image, Bitmap)
                            bw.Write(.Width) : bw.Write(.Height)
                            For y As Integer = 0 To .Height - 1
                                For x As Integer = 0 To .Width - 1
                                    bw.Write(.GetPixel(x, y).ToArgb)
                                Next
                            Next
                        End With
                    End If
                    ' Description and comments come first here, unlike the password layout, where
                    ' comments follow the custom fields.
                    If .m_Description IsNot Nothing Then
                        bw.Write(.m_Description.Data.Length) : bw.Write(.m_Description.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Comments IsNot Nothing Then
                        bw.Write(.m_Comments.Data.Length) : bw.Write(.m_Comments.Data)
                    Else
                        bw.Write(0)
                    End If
                    ' Four custom slots follow, each descriptor written before its value.
                    If .m_Custom1Descriptor IsNot Nothing Then
                        bw.Write(.m_Custom1Descriptor.Data.Length) : bw.Write(.m_Custom1Descriptor.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Custom1 IsNot Nothing Then
                        bw.Write(.m_Custom1.Data.Length) : bw.Write(.m_Custom1.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Custom2Descriptor IsNot Nothing Then
                        bw.Write(.m_Custom2Descriptor.Data.Length) : bw.Write(.m_Custom2Descriptor.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Custom2 IsNot Nothing Then
                        bw.Write(.m_Custom2.Data.Length) : bw.Write(.m_Custom2.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Custom3Descriptor IsNot Nothing Then
                        bw.Write(.m_Custom3Descriptor.Data.Length) : bw.Write(.m_Custom3Descriptor.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Custom3 IsNot Nothing Then
                        bw.Write(.m_Custom3.Data.Length) : bw.Write(.m_Custom3.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Custom4Descriptor IsNot Nothing Then
                        bw.Write(.m_Custom4Descriptor.Data.Length) : bw.Write(.m_Custom4Descriptor.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Custom4 IsNot Nothing Then
                        bw.Write(.m_Custom4.Data.Length) : bw.Write(.m_Custom4.Data)
                    Else
                        bw.Write(0)
                    End If
                    ' Five name parts in the order title, first, middle, last, suffix.
                    If .m_NameTitle IsNot Nothing Then
                        bw.Write(.m_NameTitle.Data.Length) : bw.Write(.m_NameTitle.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_NameFirst IsNot Nothing Then
                        bw.Write(.m_NameFirst.Data.Length) : bw.Write(.m_NameFirst.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_NameMiddle IsNot Nothing Then
                        bw.Write(.m_NameMiddle.Data.Length) : bw.Write(.m_NameMiddle.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_NameLast IsNot Nothing Then
                        bw.Write(.m_NameLast.Data.Length) : bw.Write(.m_NameLast.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_NameSuffix IsNot Nothing Then
                        bw.Write(.m_NameSuffix.Data.Length) : bw.Write(.m_NameSuffix.Data)
                    Else
                        bw.Write(0)
                    End If
                    ' The display name form sits between the name parts and the company name and
                    ' is read back as Int32.
                    bw.Write(.m_DisplayNameForm)
                    If .m_CompanyName IsNot Nothing Then
                        bw.Write(.m_CompanyName.Data.Length) : bw.Write(.m_CompanyName.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TaxId IsNot Nothing Then
                        bw.Write(.m_TaxId.Data.Length) : bw.Write(.m_TaxId.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Birthdate IsNot Nothing Then
                        bw.Write(.m_Birthdate.Data.Length) : bw.Write(.m_Birthdate.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Gender IsNot Nothing Then
                        bw.Write(.m_Gender.Data.Length) : bw.Write(.m_Gender.Data)
                    Else
                        bw.Write(0)
                    End If
                    ' Five telephone kinds in the order home, work, mobile, fax, pager, each as
                    ' calling code, number and extension: 15 fields in all.
                    If .m_TelephoneHomeCallingCode IsNot Nothing Then
                        bw.Write(.m_TelephoneHomeCallingCode.Data.Length) : bw.Write(.m_TelephoneHomeCallingCode.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneHome IsNot Nothing Then
                        bw.Write(.m_TelephoneHome.Data.Length) : bw.Write(.m_TelephoneHome.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneHomeExt IsNot Nothing Then
                        bw.Write(.m_TelephoneHomeExt.Data.Length) : bw.Write(.m_TelephoneHomeExt.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneWorkCallingCode IsNot Nothing Then
                        bw.Write(.m_TelephoneWorkCallingCode.Data.Length) : bw.Write(.m_TelephoneWorkCallingCode.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneWork IsNot Nothing Then
                        bw.Write(.m_TelephoneWork.Data.Length) : bw.Write(.m_TelephoneWork.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneWorkExt IsNot Nothing Then
                        bw.Write(.m_TelephoneWorkExt.Data.Length) : bw.Write(.m_TelephoneWorkExt.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneMobileCallingCode IsNot Nothing Then
                        bw.Write(.m_TelephoneMobileCallingCode.Data.Length) : bw.Write(.m_TelephoneMobileCallingCode.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneMobile IsNot Nothing Then
                        bw.Write(.m_TelephoneMobile.Data.Length) : bw.Write(.m_TelephoneMobile.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneMobileExt IsNot Nothing Then
                        bw.Write(.m_TelephoneMobileExt.Data.Length) : bw.Write(.m_TelephoneMobileExt.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneFaxCallingCode IsNot Nothing Then
                        bw.Write(.m_TelephoneFaxCallingCode.Data.Length) : bw.Write(.m_TelephoneFaxCallingCode.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneFax IsNot Nothing Then
                        bw.Write(.m_TelephoneFax.Data.Length) : bw.Write(.m_TelephoneFax.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephoneFaxExt IsNot Nothing Then
                        bw.Write(.m_TelephoneFaxExt.Data.Length) : bw.Write(.m_TelephoneFaxExt.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephonePagerCallingCode IsNot Nothing Then
                        bw.Write(.m_TelephonePagerCallingCode.Data.Length) : bw.Write(.m_TelephonePagerCallingCode.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephonePager IsNot Nothing Then
                        bw.Write(.m_TelephonePager.Data.Length) : bw.Write(.m_TelephonePager.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_TelephonePagerExt IsNot Nothing Then
                        bw.Write(.m_TelephonePagerExt.Data.Length) : bw.Write(.m_TelephonePagerExt.Data)
                    Else
                        bw.Write(0)
                    End If
                    ' The default telephone choice is read back as Int32 and cast to
                    ' TelephoneSelection.
                    bw.Write(.TelephoneDefault)
                    ' Three email fields, followed by the default email choice as Int32.
                    If .m_Email1 IsNot Nothing Then
                        bw.Write(.m_Email1.Data.Length) : bw.Write(.m_Email1.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Email2 IsNot Nothing Then
                        bw.Write(.m_Email2.Data.Length) : bw.Write(.m_Email2.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_Email3 IsNot Nothing Then
                        bw.Write(.m_Email3.Data.Length) : bw.Write(.m_Email3.Data)
                    Else
                        bw.Write(0)
                    End If
                    bw.Write(.EmailDefault)
                    ' Mailing address: two lines, city, state, postal, country, then the language
                    ' code.
                    If .m_AddressMailing1 IsNot Nothing Then
                        bw.Write(.m_AddressMailing1.Data.Length) : bw.Write(.m_AddressMailing1.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressMailing2 IsNot Nothing Then
                        bw.Write(.m_AddressMailing2.Data.Length) : bw.Write(.m_AddressMailing2.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressMailingCity IsNot Nothing Then
                        bw.Write(.m_AddressMailingCity.Data.Length) : bw.Write(.m_AddressMailingCity.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressMailingState IsNot Nothing Then
                        bw.Write(.m_AddressMailingState.Data.Length) : bw.Write(.m_AddressMailingState.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressMailingPostal IsNot Nothing Then
                        bw.Write(.m_AddressMailingPostal.Data.Length) : bw.Write(.m_AddressMailingPostal.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressMailingCountry IsNot Nothing Then
                        bw.Write(.m_AddressMailingCountry.Data.Length) : bw.Write(.m_AddressMailingCountry.Data)
                    Else
                        bw.Write(0)
                    End If
                    ' A language is stored by its ISO code; Nothing becomes an empty string
                    ' because BinaryWriter would throw on a Nothing string.
                    If .AddressMailingLanguage Is Nothing Then
                        bw.Write(String.Empty)
                    Else
                        bw.Write(.AddressMailingLanguage.ISOLanguageCode)
                    End If
                    ' The synchronize flag is a single Boolean placed between the mailing and
                    ' billing blocks.
                    bw.Write(.m_SynchronizeAddresses)
                    ' Billing address repeats the mailing layout: two lines, city, state, postal,
                    ' country, then the language code.
                    If .m_AddressBilling1 IsNot Nothing Then
                        bw.Write(.m_AddressBilling1.Data.Length) : bw.Write(.m_AddressBilling1.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressBilling2 IsNot Nothing Then
                        bw.Write(.m_AddressBilling2.Data.Length) : bw.Write(.m_AddressBilling2.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressBillingCity IsNot Nothing Then
                        bw.Write(.m_AddressBillingCity.Data.Length) : bw.Write(.m_AddressBillingCity.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressBillingState IsNot Nothing Then
                        bw.Write(.m_AddressBillingState.Data.Length) : bw.Write(.m_AddressBillingState.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressBillingPostal IsNot Nothing Then
                        bw.Write(.m_AddressBillingPostal.Data.Length) : bw.Write(.m_AddressBillingPostal.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_AddressBillingCountry IsNot Nothing Then
                        bw.Write(.m_AddressBillingCountry.Data.Length) : bw.Write(.m_AddressBillingCountry.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .AddressBillingLanguage Is Nothing Then
                        bw.Write(String.Empty)
                    Else
                        bw.Write(.AddressBillingLanguage.ISOLanguageCode)
                    End If
                    ' The default address choice is read back as Int32 and cast to
                    ' AddressSelection.
                    bw.Write(.AddressDefault)
                    ' Three credit cards, each as type, number, Chv, expiry month and expiry year:
                    ' 15 fields, then the default card choice.
                    If .m_CreditCard1Type IsNot Nothing Then
                        bw.Write(.m_CreditCard1Type.Data.Length) : bw.Write(.m_CreditCard1Type.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard1Number IsNot Nothing Then
                        bw.Write(.m_CreditCard1Number.Data.Length) : bw.Write(.m_CreditCard1Number.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard1Chv IsNot Nothing Then
                        bw.Write(.m_CreditCard1Chv.Data.Length) : bw.Write(.m_CreditCard1Chv.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard1ExpiryMonth IsNot Nothing Then
                        bw.Write(.m_CreditCard1ExpiryMonth.Data.Length) : bw.Write(.m_CreditCard1ExpiryMonth.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard1ExpiryYear IsNot Nothing Then
                        bw.Write(.m_CreditCard1ExpiryYear.Data.Length) : bw.Write(.m_CreditCard1ExpiryYear.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard2Type IsNot Nothing Then
                        bw.Write(.m_CreditCard2Type.Data.Length) : bw.Write(.m_CreditCard2Type.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard2Number IsNot Nothing Then
                        bw.Write(.m_CreditCard2Number.Data.Length) : bw.Write(.m_CreditCard2Number.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard2Chv IsNot Nothing Then
                        bw.Write(.m_CreditCard2Chv.Data.Length) : bw.Write(.m_CreditCard2Chv.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard2ExpiryMonth IsNot Nothing Then
                        bw.Write(.m_CreditCard2ExpiryMonth.Data.Length) : bw.Write(.m_CreditCard2ExpiryMonth.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard2ExpiryYear IsNot Nothing Then
                        bw.Write(.m_CreditCard2ExpiryYear.Data.Length) : bw.Write(.m_CreditCard2ExpiryYear.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard3Type IsNot Nothing Then
                        bw.Write(.m_CreditCard3Type.Data.Length) : bw.Write(.m_CreditCard3Type.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard3Number IsNot Nothing Then
                        bw.Write(.m_CreditCard3Number.Data.Length) : bw.Write(.m_CreditCard3Number.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard3Chv IsNot Nothing Then
                        bw.Write(.m_CreditCard3Chv.Data.Length) : bw.Write(.m_CreditCard3Chv.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard3ExpiryMonth IsNot Nothing Then
                        bw.Write(.m_CreditCard3ExpiryMonth.Data.Length) : bw.Write(.m_CreditCard3ExpiryMonth.Data)
                    Else
                        bw.Write(0)
                    End If
                    If .m_CreditCard3ExpiryYear IsNot Nothing Then
                        bw.Write(.m_CreditCard3ExpiryYear.Data.Length) : bw.Write(.m_CreditCard3ExpiryYear.Data)
                    Else
                        bw.Write(0)
                    End If
                    bw.Write(.CreditCardDefault)
                    ' AutoCompletes and the hot key slot mirror the password layout; identities
                    ' carry no script, expiration or generator settings.
                    bw.Write(.AutoCompletes)
                    Dim hotKey As UI.HotKeys.HotKey = AutoComplete.HotKey.HotKeys(identity, True)
                    If hotKey Is Nothing Then
                        bw.Write(-1)
                        bw.Write(-1)
                        bw.Write(False)
                    Else
                        bw.Write(CInt(hotKey.Modifiers))
                        bw.Write(CInt(hotKey.Key))
                        bw.Write(hotKey.ExtendedFlag)
                    End If
                    ' Only two dates are written for an identity; the reader takes both with
                    ' ReadInt64.
                    bw.Write(.DateCreated)
                    bw.Write(.DateLastModified)
                End With
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Reverses SerializeListItem. users and hotKeys must be supplied and are filled in place:
        ''' users receives each user block in written order, so its first entry is the serializing
        ''' user, and hotKeys receives each record's saved hot key. Nothing is added to the vault
        ''' here; that waits for CommitDeserializedListItem. The result is Nothing on any read
        ''' failure or an unknown tag.
        ''' </summary>
        Public Shared Function DeserializeListItem(ByVal buffer As Byte(), ByVal file As File.VaultFile, ByVal user As User, ByRef users As UserCollection, ByRef hotKeys As List(Of UI.HotKeys.HotKey)) As ListItem
            Dim ms As MemoryStream = Nothing
            Dim br As BinaryReader = Nothing
            Try
                ' The stream reads the caller's buffer; a Nothing buffer throws here and the call
                ' returns Nothing.
                ms = New MemoryStream(buffer)
                br = New BinaryReader(ms)
                ' A user count of 0 or less skips the loop and goes straight to the tag.
                Dim _users As Integer = br.ReadInt32
                For i As Integer = 1 To _users
                    users.Add(DeserializeUser(br))
                Next
                ' The tag chooses the reader; each of them expects the stream positioned just
                ' after it.
                Dim listItemType As Integer = br.ReadInt32
                Select Case listItemType
                    Case 0 : Return DeserializeGroup(br, file, user, users, hotKeys)
                    Case 1 : Return DeserializePassword(br, file, user, users, hotKeys)
                    Case 2 : Return DeserializeIdentity(br, file, user, users, hotKeys)
                End Select
            Catch ex As Exception
                ' Nested readers' exceptions arrive rewrapped and all become Nothing; users and
                ' hotKeys may already hold what was read before the failure.
                Return Nothing
            Finally
                ' Closing the BinaryReader also closes the MemoryStream beneath it.
                If br IsNot Nothing Then br.Close()
            End Try
            ' Reached only when the tag is not 0, 1 or 2.
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads one user in SerializeUser's order. The private parameter arrays come back wrapped
        ''' in SecureKey, the public ones as plain byte arrays. Arguments are evaluated left to
        ''' right, so in the User constructor the 16 Guid bytes are read before the name, as
        ''' written.
        ''' </summary>
        Private Shared Function DeserializeUser(ByRef br As BinaryReader) As User
            Try
                Dim u As New User(New Guid(br.ReadBytes(16)), br.ReadString)
                With u
                    ' Three reads on one line in the writer's order: two Int64 timestamps, then
                    ' IVType as Int32.
                    .NameLastModified = br.ReadInt64 : .EncryptionFieldsLastModified = br.ReadInt64 : .IVType = CType(br.ReadInt32, Security.IVType)
                    ' The inner ReadInt32 runs first and gives the length that ReadBytes then
                    ' consumes. If the stream ends early, ReadBytes returns fewer bytes instead of
                    ' throwing; a negative length makes it throw.
                    .PrivateRSAParameters.D = New SecureKey(br.ReadBytes(br.ReadInt32))
                    .PrivateRSAParameters.DP = New SecureKey(br.ReadBytes(br.ReadInt32))
                    .PrivateRSAParameters.DQ = New SecureKey(br.ReadBytes(br.ReadInt32))
                    .PrivateRSAParameters.InverseQ = New SecureKey(br.ReadBytes(br.ReadInt32))
                    .PrivateRSAParameters.P = New SecureKey(br.ReadBytes(br.ReadInt32))
                    .PrivateRSAParameters.Q = New SecureKey(br.ReadBytes(br.ReadInt32))
                    .PublicRSAParameters.Exponent = br.ReadBytes(br.ReadInt32)
                    .PublicRSAParameters.Modulus = br.ReadBytes(br.ReadInt32)
                    .UserOptionsLastModified = br.ReadInt64
                    .AllowMultipleUrls = br.ReadBoolean
                    .AllowUnlimitedCustomFields = br.ReadBoolean
                    .AutoCompleteFillSelection = br.ReadBoolean
                    .AutoCompleteSmartMenuDelay = br.ReadInt32
                    .AutoCompleteSimpleMenuDelay = br.ReadInt32
                    .AutoCompleteSwitchWindows = br.ReadBoolean
                    .AutoSaveInterval = br.ReadInt32
                    .ClearClipboardInterval = br.ReadInt32
                    .DownloadFavicons = br.ReadBoolean
                    .MaskSensitiveFields = br.ReadBoolean
                    .MinimizeToNotificationArea = br.ReadBoolean
                    .RequireAuthenticationAutoComplete = br.ReadBoolean
                    .RequireAuthenticationRestore = br.ReadBoolean
                    .RequireAuthenticationUnmaskSensitiveFields = br.ReadBoolean
                    .SortKey = CType(br.ReadInt32, UI.Sorting.SortKey)
                    .WipeKeyIVOnLockWorkstation = br.ReadBoolean
                    .WipeKeyIVTimerInterval = br.ReadInt32
                    ' Slots are read in the writer's order: auto, manual, launch URL, create
                    ' password. A modifiers value of -1 marks an empty slot; key and extendedFlag
                    ' are still read to step over its remaining 5 bytes, and the property is left
                    ' unset.
                    Dim modifiers As Integer, key As Integer, extendedFlag As Boolean
                    modifiers = br.ReadInt32
                    If modifiers = -1 Then
                        key = br.ReadInt32
                        extendedFlag = br.ReadBoolean
                    Else
                        ' Left-to-right evaluation reads the key Int32 before the flag Boolean.
                        ' The record argument is Nothing here, whereas DeserializeHotKey passes
                        ' the record a hot key belongs to.
                        .GlobalPasswordAutoHotKey = New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(br.ReadInt32, Keys), br.ReadBoolean, UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                    End If
                    modifiers = br.ReadInt32
                    If modifiers = -1 Then
                        key = br.ReadInt32
                        extendedFlag = br.ReadBoolean
                    Else
                        .GlobalPasswordManualHotKey = New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(br.ReadInt32, Keys), br.ReadBoolean, UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                    End If
                    modifiers = br.ReadInt32
                    If modifiers = -1 Then
                        key = br.ReadInt32
                        extendedFlag = br.ReadBoolean
                    Else
                        .LaunchUrlHotKey = New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(br.ReadInt32, Keys), br.ReadBoolean, UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                    End If
                    modifiers = br.ReadInt32
                    If modifiers = -1 Then
                        key = br.ReadInt32
                        extendedFlag = br.ReadBoolean
                    Else
                        .CreatePasswordHotKey = New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(br.ReadInt32, Keys), br.ReadBoolean, UI.HotKeys.HotKeyMode.CreatePassword, Nothing)
                    End If
                End With
                Return u
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Reads what SerializeGroup writes after its tag: description, image, expanded flag, child
        ''' count, then each child's tag and body. The group is built on file but attached to no
        ''' parent; the caller adds it to Items or returns it.
        ''' </summary>
        Private Shared Function DeserializeGroup(ByRef br As BinaryReader, ByVal file As File.VaultFile, ByVal user As User, ByVal users As UserCollection, ByRef hotKeys As List(Of UI.HotKeys.HotKey)) As ListItem.Group
            Try
                Dim g As New ListItem.Group(file)
                With g
                    .Description = br.ReadString
                    DeserializeImage(br, g)
                    .Expanded = br.ReadBoolean
                    ' The loop bound is read once, before the first child, which matches the count
                    ' preceding all child tags in the stream; a count of 0 reads no children.
                    For i As Integer = 1 To br.ReadInt32
                        ' Each child's tag is consumed here and not stored; a tag other than 0, 1
                        ' or 2 adds no item and reads nothing more for that child.
                        Select Case br.ReadInt32
                            Case 0
                                .Items.Add(DeserializeGroup(br, file, user, users, hotKeys))
                            Case 1
                                .Items.Add(DeserializePassword(br, file, user, users, hotKeys))
                            Case 2
                                .Items.Add(DeserializeIdentity(br, file, user, users, hotKeys))
                        End Select
                    Next
                End With
                Return g
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Reads an item's image index and, for index -1, its own image pixel by pixel.
        ''' </summary>
        Private Shared Sub DeserializeImage(ByVal br As BinaryReader, ByVal item As ListItem)
            With item
                .ImageIndex = br.ReadInt32
                If .ImageIndex = -1 Then
                    ' Width is read before height, matching the writer. A zero or negative
                    ' size makes the Bitmap constructor throw. The caller rewraps that
                    ' exception, and DeserializeListItem then returns Nothing.
                    Dim b As New Bitmap(br.ReadInt32, br.ReadInt32)
                    ' Pixels come back in the writer's row-major order, y outer and x inner, one
                    ' ARGB Int32 each.
                    For y As Integer = 0 To b.Height - 1
                        For x As Integer = 0 To b.Width - 1
                            b.SetPixel(x, y, Color.FromArgb(br.ReadInt32))
                        Next
                    Next
                    ' The rebuilt Bitmap becomes the item's own image.
                    .Image = b
                Else
                    ' Any other index leaves the item with no image of its own.
                    .Image = Nothing
                End If
            End With
        End Sub

        ''' <summary>
        ''' Reads what a record's serializer writes first: its Guid, its access list (each entry the
        ''' user Guid, then the length-prefixed key and IV) and its image.
        ''' </summary>
        Private Shared Sub DeserializeRecordHeader(ByVal br As BinaryReader, ByVal record As ListItem.Record, ByVal users As UserCollection)
            With record
                ' The Guid is 16 raw bytes, the size Guid.ToByteArray produces.
                .Guid = New Guid(br.ReadBytes(16))
                ' Arguments are evaluated left to right, so each entry reads user Guid, key, then
                ' IV, as written. The user is found by Guid in the users read from this buffer, so
                ' it must be among them.
                For i As Integer = 1 To br.ReadInt32
                    .AccessControlList.Add(New AccessControlListEntry(users(New Guid(br.ReadBytes(16))), New SecureKey(br.ReadBytes(br.ReadInt32)), New SecureKey(br.ReadBytes(br.ReadInt32))))
                Next
            End With
            ' The image follows the access list, matching the writer.
            DeserializeImage(br, record)
        End Sub

        ''' <summary>
        ''' Reads a record's saved hot key, which goes to hotKeys bound to the record; modifiers of -1
        ''' mean none was saved, and the key and flag that follow are skipped.
        ''' </summary>
        Private Shared Sub DeserializeHotKey(ByVal br As BinaryReader, ByVal record As ListItem.Record, ByVal hotKeys As List(Of UI.HotKeys.HotKey))
            Dim modifiers As Integer = br.ReadInt32
            If modifiers = -1 Then
                br.ReadInt32()
                br.ReadBoolean()
            Else
                ' Arguments read the key Int32 before the flag Boolean; DedicatedRecord sets this
                ' apart from the four global slots read in DeserializeUser.
                hotKeys.Add(New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(br.ReadInt32, Keys), br.ReadBoolean, UI.HotKeys.HotKeyMode.DedicatedRecord, record))
            End If
        End Sub

        ''' <summary>
        ''' Expects the reader positioned just after the 1 tag and reads back, in the same order,
        ''' what SerializePassword wrote. Access-list entries are matched by Guid to the users read
        ''' from the buffer, and the encrypted fields are kept as they are, still under the record
        ''' key. A saved hotkey is added to hotKeys, bound to the new password, for
        ''' CommitDeserializedListItem to register.
        ''' </summary>
        Friend Shared Function DeserializePassword(ByRef br As BinaryReader, ByVal file As File.VaultFile, ByVal user As User, ByVal users As UserCollection, ByRef hotKeys As List(Of UI.HotKeys.HotKey)) As ListItem.Password
            Try
                ' The password is created first because every SecureData below is constructed with
                ' it as the first argument.
                Dim p As New ListItem.Password(file)
                With p
                    DeserializeRecordHeader(br, p, users)
                    ' A bare 0 length reads back as an empty field.
                    .m_Description = New SecureData(p, br.ReadBytes(br.ReadInt32))
                    .m_Username = New SecureData(p, br.ReadBytes(br.ReadInt32))
                    .m_Email = New SecureData(p, br.ReadBytes(br.ReadInt32))
                    .m_Password = New SecureData(p, br.ReadBytes(br.ReadInt32))
                    ' Each URL is its secure data followed by its domain hash.
                    For i As Integer = 1 To br.ReadInt32
                        .Urls.AddSecure(New SecureData(p, br.ReadBytes(br.ReadInt32)), br.ReadString)
                    Next
                    For i As Integer = 1 To br.ReadInt32
                        ' Left-to-right evaluation reads the descriptor's length and bytes before
                        ' the value's, matching the writer; swapping the arguments would swap the
                        ' fields.
                        .CustomFields.AddSecure(New SecureData(p, br.ReadBytes(br.ReadInt32)), New SecureData(p, br.ReadBytes(br.ReadInt32)))
                    Next
                    ' Comments come after the custom fields, as SerializePassword writes them.
                    .m_Comments = New SecureData(p, br.ReadBytes(br.ReadInt32))
                    For i As Integer = 1 To br.ReadInt32
                        ' The key string is read before the data, in the writer's order.
                        .Files.Add(br.ReadString, New SecureData(p, br.ReadBytes(br.ReadInt32)))
                    Next
                    .AutoCompleteMode = CType(br.ReadInt32, AutoComplete.AutoCompleteMode)
                    ' Each script element is rebuilt from its stored Type alone.
                    For i As Integer = 1 To br.ReadInt32
                        .SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(CType(br.ReadInt32, AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes)))
                    Next
                    .AutoCompletes = br.ReadInt32
                    ' The hot key block sits between AutoCompletes and the expiration settings, as
                    ' written.
                    DeserializeHotKey(br, p, hotKeys)
                    .PasswordExpirationEnabled = br.ReadBoolean
                    .PasswordExpirationDate = br.ReadInt64
                    .PasswordExpirationDaysDefault = br.ReadInt32
                    .PasswordExpirationReminder = br.ReadInt32
                    .GeneratorPasswordLength = br.ReadInt32
                    .GeneratorMinimumUppercaseLetters = br.ReadInt32
                    .GeneratorMinimumLowercaseLetters = br.ReadInt32
                    .GeneratorMinimumNumbers = br.ReadInt32
                    .GeneratorMinimumSpecialCharacters = br.ReadInt32
                    .GeneratorMinimumCustomCharacters = br.ReadInt32
                    .GeneratorCustomCharacters = br.ReadString
                    .DateCreated = br.ReadInt64
                    .DateLastModified = br.ReadInt64
                    .DatePasswordLastModified = br.ReadInt64
                End With
                Return p
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Expects the reader positioned just after the 2 tag and reads back, in the same order,
        ''' what SerializeIdentity wrote. The access list, image and hotkey are read as in
        ''' DeserializePassword. A language is looked up by its ISO code, so an empty code gives
        ''' Nothing.
        ''' </summary>
        Friend Shared Function DeserializeIdentity(ByRef br As BinaryReader, ByVal file As File.VaultFile, ByVal user As User, ByVal users As UserCollection, ByRef hotKeys As List(Of UI.HotKeys.HotKey)) As ListItem.Identity
            Try
                ' Here i is the identity, not a loop counter; every SecureData below is built with
                ' it.
                Dim i As New ListItem.Identity(file)
                With i
                    DeserializeRecordHeader(br, i, users)
                    .m_Description = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Comments = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    ' Four custom slots, each descriptor read before its value.
                    .m_Custom1Descriptor = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Custom1 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Custom2Descriptor = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Custom2 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Custom3Descriptor = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Custom3 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Custom4Descriptor = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Custom4 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    ' Name parts in the order title, first, middle, last, suffix, followed by the
                    ' display name form as Int32.
                    .m_NameTitle = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_NameFirst = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_NameMiddle = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_NameLast = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_NameSuffix = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_DisplayNameForm = CType(br.ReadInt32, Globalization.DisplayName.DisplayNames)
                    .m_CompanyName = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TaxId = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Birthdate = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Gender = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    ' Fifteen telephone fields: home, work, mobile, fax, pager, each as calling
                    ' code, number and extension.
                    .m_TelephoneHomeCallingCode = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneHome = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneHomeExt = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneWorkCallingCode = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneWork = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneWorkExt = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneMobileCallingCode = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneMobile = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneMobileExt = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneFaxCallingCode = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneFax = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephoneFaxExt = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephonePagerCallingCode = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephonePager = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_TelephonePagerExt = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .TelephoneDefault = CType(br.ReadInt32, AutoComplete.SmartAutoComplete.TelephoneSelection)
                    ' Three emails, then the default email choice as Int32.
                    .m_Email1 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Email2 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_Email3 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .EmailDefault = CType(br.ReadInt32, AutoComplete.SmartAutoComplete.EmailSelection)
                    ' Mailing address fields, then its language string, then the synchronize flag,
                    ' matching the writer.
                    .m_AddressMailing1 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressMailing2 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressMailingCity = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressMailingState = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressMailingPostal = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressMailingCountry = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .AddressMailingLanguage = Globalization.Languages(br.ReadString)
                    .m_SynchronizeAddresses = br.ReadBoolean
                    ' Billing address fields repeat the mailing order, followed by its language
                    ' string.
                    .m_AddressBilling1 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressBilling2 = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressBillingCity = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressBillingState = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressBillingPostal = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_AddressBillingCountry = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .AddressBillingLanguage = Globalization.Languages(br.ReadString)
                    .AddressDefault = CType(br.ReadInt32, AutoComplete.SmartAutoComplete.AddressSelection)
                    ' Three credit cards, each type, number, Chv, expiry month, expiry year, then
                    ' the default card choice.
                    .m_CreditCard1Type = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard1Number = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard1Chv = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard1ExpiryMonth = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard1ExpiryYear = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard2Type = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard2Number = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard2Chv = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard2ExpiryMonth = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard2ExpiryYear = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard3Type = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard3Number = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard3Chv = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard3ExpiryMonth = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .m_CreditCard3ExpiryYear = New SecureData(i, br.ReadBytes(br.ReadInt32))
                    .CreditCardDefault = CType(br.ReadInt32, AutoComplete.SmartAutoComplete.CreditCardSelection)
                    ' AutoCompletes is followed by the hot key slot, which DeserializeHotKey binds
                    ' to this identity.
                    .AutoCompletes = br.ReadInt32
                    DeserializeHotKey(br, i, hotKeys)
                    ' Identities read two dates; the password layout has a third.
                    .DateCreated = br.ReadInt64
                    .DateLastModified = br.ReadInt64
                End With
                Return i
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Makes a deserialized item live. A signed-in user equal to users(0), the user who
        ''' serialized the bytes, is required; otherwise AccessDeniedException is thrown before
        ''' anything changes. Then users missing from the file are added, the item is inserted, hot
        ''' keys are registered, records get fresh Guids and creation log entries, and the file is
        ''' marked modified.
        ''' </summary>
        Public Shared Sub CommitDeserializedListItem(ByVal listItem As ListItem, ByVal parentGroup As ListItem.Group, ByVal index As Integer, ByVal users As UserCollection, ByVal hotKeys As List(Of UI.HotKeys.HotKey))
            If Zalnezo.Users.CurrentUser Is Nothing OrElse Not users(0).Equals(Zalnezo.Users.CurrentUser) Then
                Throw New AccessDeniedException
            End If
            ' Users the file already contains are skipped, so the file's existing users stay and
            ' only missing ones are added from the buffer.
            For Each u As User In users
                If Not parentGroup.File.Users.Contains(u) Then
                    parentGroup.File.Users.Add(u)
                End If
            Next
            ' An index in range inserts at that position; -1 or anything at or past the end
            ' appends. Example: with 3 items, index 1 inserts as the second item, while index 3 or
            ' 7 appends.
            If index > -1 AndAlso index < parentGroup.Items.Count Then
                parentGroup.Items.Insert(index, listItem)
            Else
                parentGroup.Items.Add(listItem)
            End If
            ' Hot keys gathered during deserialization reach the shared list only now, after the
            ' access check has passed.
            For Each hotKey As UI.HotKeys.HotKey In hotKeys
                AutoComplete.HotKey.HotKeys.Add(hotKey)
            Next
            ' Fresh Guids keep inserted records from sharing a Guid with the records they were
            ' copied from.
            If TypeOf (listItem) Is ListItem.Password Then
                DirectCast(listItem, ListItem.Password).Guid = System.Guid.NewGuid
                ' Logging is skipped when the parent group has no file; the entry names the
                ' current user.
                If parentGroup.File IsNot Nothing Then parentGroup.File.Logging.Log(Logging.LogEntryAction.PasswordCreated, Zalnezo.Users.CurrentUser, DirectCast(listItem, ListItem.Password))
            ElseIf TypeOf (listItem) Is ListItem.Identity Then
                DirectCast(listItem, ListItem.Identity).Guid = System.Guid.NewGuid
                If parentGroup.File IsNot Nothing Then parentGroup.File.Logging.Log(Logging.LogEntryAction.IdentityCreated, Zalnezo.Users.CurrentUser, DirectCast(listItem, ListItem.Identity))
            ElseIf TypeOf (listItem) Is ListItem.Group Then
                ' A group itself gets no new Guid; only its password and identity descendants do,
                ' through the recursive walk.
                CommitDeserializedListItemIterateChildren(DirectCast(listItem, ListItem.Group), parentGroup.File)
            End If
            ' Marking the file modified is the last step, after every change above.
            parentGroup.File.Modified = True
        End Sub

        ''' <summary>
        ''' Appends by passing -1, which the index test treats as out of range. Only
        ''' AccessDeniedException is caught, and it is rethrown as a new one wrapping the original
        ''' with the same message; other exceptions pass through unchanged.
        ''' </summary>
        Public Shared Sub CommitDeserializedListItem(ByVal listItem As ListItem, ByVal parentGroup As ListItem.Group, ByVal users As UserCollection, ByVal hotKeys As List(Of UI.HotKeys.HotKey))
            Try
                CommitDeserializedListItem(listItem, parentGroup, -1, users, hotKeys)
            Catch ex As AccessDeniedException
                Throw New AccessDeniedException(ex.Message, ex)
            End Try
        End Sub

        ''' <summary>
        ''' A depth-first walk that gives every password and identity under the group a new Guid
        ''' and, when file is not Nothing, logs its creation as the current user. Subgroups are only
        ''' descended into.
        ''' </summary>
        Private Shared Sub CommitDeserializedListItemIterateChildren(ByVal group As ListItem.Group, ByVal file As File.VaultFile)
            For Each child As ListItem In group.Items
                If TypeOf (child) Is ListItem.Password Then
                    DirectCast(child, ListItem.Password).Guid = System.Guid.NewGuid
                    If file IsNot Nothing Then file.Logging.Log(Logging.LogEntryAction.PasswordCreated, Users.CurrentUser, DirectCast(child, ListItem.Password))
                ElseIf TypeOf (child) Is ListItem.Identity Then
                    DirectCast(child, ListItem.Identity).Guid = System.Guid.NewGuid
                    If file IsNot Nothing Then file.Logging.Log(Logging.LogEntryAction.IdentityCreated, Users.CurrentUser, DirectCast(child, ListItem.Identity))
                ElseIf TypeOf (child) Is ListItem.Group Then
                    CommitDeserializedListItemIterateChildren(DirectCast(child, ListItem.Group), file)
                End If
            Next
        End Sub
#End Region

    End Class
End Namespace
