' Reads an XML export of a password vault, with nested groups and records, into a tree of vault
' list items. ImportGroup walks one group element, recursing for each child group and handing each
' record element to ImportPassword or ImportIdentity according to its type attribute.
' ImportPassword gathers a record's child elements into locals and only then builds the Password
' item and attaches its urls, custom fields and attachments. The running counts cPasswords and
' cIdentities are passed by reference through every level, so progress reports and trial limits
' reflect the whole import. Each level catches exceptions and rethrows a new one with the same
' message and the original as inner exception.
Imports System.Xml
Imports Zalnezo.Marshal.Security
Imports Zalnezo.List.ListItem
Imports Zalnezo.List
Imports Zalnezo.Users
Imports Zalnezo.Options

Partial Public Class File

    Partial Public Class ImportOperations
        Partial Public Class PasswordVaultXmlFile
            Implements IImportableTextFile
            ''' <summary>
            ''' Builds one Group from the subtree in xr, whose first node is the group element
            ''' itself. Children are matched by lower-cased name. Elements matching no case are
            ''' stepped into rather than skipped, so description, group or record elements nested
            ''' inside them are still picked up. The by-reference counters are updated here and in
            ''' every recursive call.
            ''' </summary>
            Private Function ImportGroup(ByVal xr As XmlReader, ByVal vaultFile As File.VaultFile, ByVal user As User, _
                                         ByVal progressCallback As File.ImportOperations.ImportProgressCallback, _
                                         ByRef cPasswords As Integer, ByRef cIdentities As Integer, _
                                         ByVal totalRecords As Integer, ByVal openPasswords As Integer, ByVal openIdentities As Integer) As List.ListItem.Group
                ' The group is created empty and filled as child elements arrive, so its item
                ' order follows the document order.
                Dim group As New List.ListItem.Group(vaultFile)
                Try
                    With xr
                        ' This first Read lands on the group's own element; the While's Read then
                        ' moves past it, so the group element is never dispatched to the Select
                        ' below.
                        .Read()
                        While .Read()
                            If .NodeType = XmlNodeType.Element Then
                                Select Case .Name.ToLowerInvariant()
                                    Case "description"
                                        ' Reading through a subtree confines
                                        ' ReadElementContentAsString to this element; disposing it
                                        ' leaves the outer reader on the description's end tag,
                                        ' which the next While Read steps over.
                                        Using descTree As XmlReader = .ReadSubtree()
                                            descTree.Read()
                                            group.Description = descTree.ReadElementContentAsString()
                                        End Using
                                    Case "group"
                                        Using subTree As XmlReader = .ReadSubtree()
                                            Try
                                                ' The recursive call receives the same ByRef
                                                ' counters, so records in nested groups add to the
                                                ' totals used for progress and trial checks here.
                                                Dim groupImport As List.ListItem.Group = ImportGroup(subTree, vaultFile, user, progressCallback, _
                                                                                                     cPasswords, cIdentities, totalRecords, _
                                                                                                     openPasswords, openIdentities)
                                                Dim descr As String = groupImport.Description
                                                Dim index As Integer = 1
                                                ' A non-Nothing lookup means the parent already
                                                ' holds a group with this description. The loop
                                                ' tries numbered suffixes until one is free: with
                                                ' "Mail" and "Mail (2)" present, index 2 gives "Mail
                                                ' (2)", which clashes, then index 3 gives "Mail
                                                ' (3)", which is used.
                                                While group.Items(List.ListItemType.Group, descr, Nothing) IsNot Nothing
                                                    index += 1
                                                    descr = groupImport.Description & " (" & index.ToString() & ")"
                                                End While
                                                ' The description is rewritten only when a clash
                                                ' forced at least one suffix; otherwise the imported
                                                ' text is kept unchanged.
                                                If index > 1 Then
                                                    groupImport.Description = descr
                                                End If
                                                group.Items.Add(groupImport)
                                            Catch ex As Exception
                                                Throw New Exception(ex.Message, ex)
                                            End Try
                                        End Using
                                    Case "record"
                                        ' GetAttribute returns Nothing when the attribute is
                                        ' absent, so ToLowerInvariant then throws and the whole
                                        ' import fails through the outer handler; records with any
                                        ' other type value are ignored.
                                        Select Case .GetAttribute("type").ToLowerInvariant()
                                            Case "password"
                                                Using subTree As XmlReader = .ReadSubtree()
                                                    Try
                                                        ' In a trial release, a password is added only while
                                                        ' already-open passwords plus those counted so far
                                                        ' stay below the limit. With 3 open and a limit of
                                                        ' 5, the first two imported records are added (3+0
                                                        ' and 3+1), and the third is read but dropped (3+2
                                                        ' is not below 5).
                                                        If Version.Release <> Version.ReleaseType.Trial _
                                                            OrElse (cPasswords + openPasswords) < Version.MaxTrialPasswords Then
                                                            group.Items.Add(ImportPassword(subTree, vaultFile, user))
                                                        End If
                                                    Catch ex As Exception
                                                        Throw New Exception(ex.Message, ex)
                                                    End Try
                                                End Using
                                                ' The counter rises for every password record seen,
                                                ' including those dropped by the trial limit, so
                                                ' progress still reaches the end.
                                                cPasswords += 1
                                                ' VB's / on two Integers yields a Double, so 3
                                                ' records out of 12 reports 0.25. A totalRecords of
                                                ' zero gives Infinity or NaN, not an exception.
                                                progressCallback.Invoke((cPasswords + cIdentities) / totalRecords)
                                            Case "identity"
                                                Using subTree As XmlReader = .ReadSubtree()
                                                    Try
                                                        ' Same trial rule as for passwords, using the
                                                        ' identity counters and MaxTrialIdentities.
                                                        If Version.Release <> Version.ReleaseType.Trial _
                                                            OrElse (cIdentities + openIdentities) < Version.MaxTrialIdentities Then
                                                            group.Items.Add(ImportIdentity(subTree, vaultFile, user))
                                                        End If
                                                    Catch ex As Exception
                                                        Throw New Exception(ex.Message, ex)
                                                    End Try
                                                End Using
                                                ' Counted whether or not the identity was added,
                                                ' matching the password branch.
                                                cIdentities += 1
                                                progressCallback.Invoke((cPasswords + cIdentities) / totalRecords)
                                        End Select
                                End Select
                            End If
                        End While
                    End With
                    Return group
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            End Function
            ''' <summary>
            ''' Turns one record subtree into a Password item. The loop has no condition of its own.
            ''' Cases using ReadElementContent* already leave the reader on the following node, so
            ''' they skip an extra Read; every other path calls Read itself and leaves the loop once
            ''' Read returns False.
            ''' </summary>
            Private Function ImportPassword(ByVal xr As XmlReader, ByVal vaultFile As File.VaultFile, ByVal user As User) As List.ListItem.Password
                Dim description As String = String.Empty
                Dim username As String = String.Empty
                Dim email As String = String.Empty
                Dim password As String = String.Empty
                Dim urls As New List(Of String)
                Dim comments As String = String.Empty
                Dim customFields As New List(Of CustomField)
                ' Attachments are keyed by name. A second attachment with the same name makes
                ' Dictionary.Add throw, failing the whole record.
                Dim files As New Dictionary(Of String, Byte())
                Dim expiryEnabled As Boolean = False
                ' Timestamps, expiry and reminder stay zero when their elements are missing or
                ' fail to parse.
                Dim expiryTime As Long
                Dim expiryReminder As Integer
                Dim creationTime, lastModifiedTime As Long
                Dim passwordLastModifiedTime As Long
                Try
                    With xr
                        ' Moves onto the record element itself. It matches no case, so the Case
                        ' Else branch steps into its children.
                        .Read()
                        Do
                            If .NodeType = XmlNodeType.Element Then
                                Select Case .Name.ToLowerInvariant()
                                    Case "description"
                                        ' ReadElementContentAsString throws if the element holds
                                        ' child elements rather than plain text, which surfaces as
                                        ' a failure of this record.
                                        description = .ReadElementContentAsString()
                                    Case "username" : username = .ReadElementContentAsString()
                                    Case "email" : email = .ReadElementContentAsString()
                                    Case "password" : password = .ReadElementContentAsString()
                                    Case "urls"
                                        ' An empty element has no content to walk, so the reader
                                        ' moves past it. Continue Do re-dispatches whatever node
                                        ' follows without another Read.
                                        If .IsEmptyElement Then
                                            If Not .Read() Then Exit Do Else Continue Do
                                        End If
                                        ' After the subtree is disposed the outer reader sits on
                                        ' the closing urls tag. That is not an element, so the
                                        ' Else branch reads past it.
                                        Using subTree As XmlReader = .ReadSubtree()
                                            Try
                                                subTree.Read()
                                                While True
                                                    ' Reading a url's content advances to the next node,
                                                    ' so the loop re-tests without calling Read. Only a
                                                    ' failed Read on a non-url node ends the walk.
                                                    If subTree.NodeType = XmlNodeType.Element AndAlso subTree.Name.Equals("url", StringComparison.InvariantCultureIgnoreCase) Then
                                                        urls.Add(subTree.ReadElementContentAsString())
                                                    ElseIf Not subTree.Read() Then
                                                        Exit While
                                                    End If
                                                End While
                                            Catch ex As Exception : Throw New Exception(ex.Message, ex)
                                            End Try
                                        End Using
                                    ' A bare url element outside urls is used only if no url has
                                    ' been collected yet. Later ones are stepped into and their
                                    ' text is passed over.
                                    Case "url"
                                        If urls.Count = 0 Then
                                            urls.Add(.ReadElementContentAsString())
                                        ElseIf Not .Read() Then
                                            Exit Do
                                        End If
                                    Case "comments"
                                        comments = .ReadElementContentAsString()
                                    Case "customfields"
                                        If .IsEmptyElement Then
                                            If Not .Read() Then Exit Do Else Continue Do
                                        End If
                                        Using subTree As XmlReader = .ReadSubtree()
                                            Try
                                                subTree.Read()
                                                While True
                                                    ' Each customfield is walked through its own nested
                                                    ' subtree, so its name and value children cannot be
                                                    ' confused with siblings of other fields.
                                                    If subTree.NodeType = XmlNodeType.Element AndAlso [String].Compare(subTree.Name, "customfield", StringComparison.InvariantCultureIgnoreCase) = 0 Then
                                                        Dim tmpName As String = String.Empty
                                                        Dim tmpValue As String = String.Empty
                                                        Using nestedTree As XmlReader = subTree.ReadSubtree()
                                                            Try
                                                                nestedTree.Read()
                                                                While True
                                                                    If nestedTree.NodeType = XmlNodeType.Element Then
                                                                        Select Case nestedTree.Name.ToLowerInvariant()
                                                                            ' A missing name or value stays an empty string. A
                                                                            ' customfield with neither still adds a field with
                                                                            ' empty name and value.
                                                                            Case "name" : tmpName = nestedTree.ReadElementContentAsString()
                                                                            Case "value" : tmpValue = nestedTree.ReadElementContentAsString()
                                                                            Case Else
                                                                                If Not nestedTree.Read() Then Exit While
                                                                        End Select
                                                                    ElseIf Not nestedTree.Read() Then
                                                                        Exit While
                                                                    End If
                                                                End While
                                                            Catch ex As Exception
                                                                Throw New Exception(ex.Message, ex)
                                                            End Try
                                                        End Using
                                                        customFields.Add(New CustomField(tmpName, tmpValue))
                                                    ElseIf Not subTree.Read() Then
                                                        Exit While
                                                    End If
                                                End While
                                            Catch ex As Exception
                                                Throw New Exception(ex.Message, ex)
                                            End Try
                                        End Using
                                    Case "attachments"
                                        If .IsEmptyElement Then
                                            If Not .Read() Then Exit Do Else Continue Do
                                        End If
                                        Using subTree As XmlReader = .ReadSubtree()
                                            Try
                                                With subTree
                                                    .Read()
                                                    While True
                                                        If .NodeType = XmlNodeType.Element _
                                                            AndAlso [String].Compare(.Name, "attachment", _
                                                                                     StringComparison.InvariantCultureIgnoreCase) = 0 Then
                                                            Dim name As String = String.Empty
                                                            Dim data As Byte() = Nothing
                                                            Using nestedTree As XmlReader = .ReadSubtree()
                                                                Try
                                                                    With nestedTree
                                                                        .Read()
                                                                        While True
                                                                            If .NodeType = XmlNodeType.Element Then
                                                                                Select Case .Name.ToLowerInvariant()
                                                                                    Case "name" : name = .ReadElementContentAsString()
                                                                                    ' The data text is Base64-decoded. Malformed Base64
                                                                                    ' throws FormatException, which is rewrapped and
                                                                                    ' fails the record.
                                                                                    Case "data" : data = Convert.FromBase64String(.ReadElementContentAsString())
                                                                                    Case Else
                                                                                        If Not .Read() Then Exit While
                                                                                End Select
                                                                            ElseIf Not .Read() Then
                                                                                Exit While
                                                                            End If
                                                                        End While
                                                                    End With
                                                                    ' Attachments lacking a name or data are dropped
                                                                    ' without error.
                                                                    If Not [String].IsNullOrEmpty(name) AndAlso data IsNot Nothing Then
                                                                        files.Add(name, data)
                                                                    End If
                                                                Catch ex As Exception
                                                                    Throw New Exception(ex.Message, ex)
                                                                End Try
                                                            End Using
                                                        ElseIf Not .Read() Then
                                                            Exit While
                                                        End If
                                                    End While
                                                End With
                                            Catch ex As Exception
                                                Throw New Exception(ex.Message, ex)
                                            End Try
                                        End Using
                                    Case "created"
                                        Try
                                            ' Parsed with XML Schema dateTime rules. ToFileTime
                                            ' stores it as a UTC Windows file time. Any parse or
                                            ' conversion failure is swallowed and leaves
                                            ' creationTime at zero.
                                            Dim tmp As DateTime = .ReadElementContentAsDateTime()
                                            creationTime = tmp.ToFileTime()
                                        Catch
                                        End Try
                                    Case "modified"
                                        Try
                                            Dim tmp As DateTime = .ReadElementContentAsDateTime()
                                            ' Same conversion and silent fallback as the creation
                                            ' date.
                                            lastModifiedTime = tmp.ToFileTime()
                                        Catch
                                        End Try
                                    Case "passwordmodified"
                                        Try
                                            Dim tmp As DateTime = .ReadElementContentAsDateTime()
                                            ' Same conversion and silent fallback as the creation
                                            ' date.
                                            passwordLastModifiedTime = tmp.ToFileTime()
                                        Catch
                                        End Try
                                    Case "expiry"
                                        Try
                                            ' The content is read first, so the reader has already
                                            ' left the element before either branch runs.
                                            Dim tmp As String = .ReadElementContentAsString()
                                            If String.Compare(tmp, "Never", StringComparison.InvariantCultureIgnoreCase) = 0 Then
                                                expiryEnabled = False
                                                ' No point in attempting to parse, we already know it's never
                                                Continue Do
                                            Else
                                                ' Retrieve in Local time
                                                Dim expiryDate As DateTime = DateTime.Parse(tmp)
                                                ' Unlike the other timestamps, expiry is kept as raw
                                                ' Ticks of a culture-dependent local parse, not as a
                                                ' file time. An unparsable value leaves expiry
                                                ' disabled and zero.
                                                expiryTime = expiryDate.Ticks
                                                expiryEnabled = True
                                            End If
                                        Catch
                                        End Try
                                    Case "expiryreminder"
                                        Try
                                            ' A non-integer reminder is swallowed and leaves the
                                            ' reminder at zero.
                                            expiryReminder = .ReadElementContentAsInt()
                                        Catch
                                        End Try
                                    Case Else
                                        ' Unknown elements are entered rather than skipped, so
                                        ' recognised names nested inside them are still read.
                                        If Not .Read() Then Exit Do
                                        Continue Do
                                End Select
                            Else
                                If Not .Read() Then Exit Do
                            End If
                        Loop
                    End With
                    ' Fields with no XML source are passed as empty strings. Password-generator
                    ' settings come from the default options, not from the file. Urls, custom
                    ' fields and attachments are attached only after construction.
                    Dim result As New List.ListItem.Password(user, description, username, email, password, [String].Empty, _
                                                             [String].Empty, [String].Empty, [String].Empty, [String].Empty, [String].Empty, [String].Empty, _
                                                             [String].Empty, [String].Empty, comments, AutoComplete.AutoCompleteMode.Smart, expiryEnabled, _
                                                             expiryTime, 0, expiryReminder, Options.DefaultOptions.PasswordGeneratorPasswordLength, _
                                                             Options.DefaultOptions.PasswordGeneratorMinimumUppercaseLetters, Options.DefaultOptions.PasswordGeneratorMinimumLowercaseLetters, _
                                                             Options.DefaultOptions.PasswordGeneratorMinimumNumbers, Options.DefaultOptions.PasswordGeneratorMinimumSpecialCharacters, _
                                                             Options.DefaultOptions.PasswordGeneratorMinimumCustomCharacters, Options.DefaultOptions.PasswordGeneratorCustomCharacters, vaultFile)
                    ' The cache is built from the finished result and shared by the url, custom
                    ' field and file additions below, then disposed once they are done.
                    With result
                        ' Populate any urls/custom fields/attachments
                        Dim km As New RecordKeyIVCache(result, user)
                        ' Clearing first leaves exactly the imported urls, whatever the
                        ' constructor put there; custom fields follow the same pattern.
                        .Urls.Clear()
                        .Urls.AddRange(urls.ToArray(), km, result)
                        .CustomFields.Clear()
                        .CustomFields.AddRange(customFields.ToArray(), km, result)
                        For Each attachment As KeyValuePair(Of String, Byte()) In files
                            ' Each decoded attachment is wrapped in SecureData using the shared
                            ' cache and this record.
                            .Files.Add(attachment.Key, New Marshal.SecureData(km, result, attachment.Value))
                        Next
                        km.Dispose()
                        ' The imported timestamps are assigned last, after all the additions
                        ' above.
                        .DateCreated = creationTime
                        .DateLastModified = lastModifiedTime
                        .DatePasswordLastModified = passwordLastModifiedTime
                    End With
                    Return result
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Clear attachments data
                    For Each attachment As KeyValuePair(Of String, Byte()) In files
                        ' Runs on success and on failure alike, zeroing every decoded attachment
                        ' byte array held in the dictionary.
                        Array.Clear(attachment.Value, 0, attachment.Value.Length)
                    Next
                End Try
            End Function
        End Class
    End Class
End Class
