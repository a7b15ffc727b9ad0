Imports System.Runtime.Serialization
Imports System.IO

Partial Public Class File

#Region "Classes"
    ''' <summary>
    ''' Contains information about a vault.
    ''' </summary>
    Partial Public Class VaultFile

        ''' <summary>
        ''' Counts the number of records of type "type" in all folders of the vault (recursive).
        ''' </summary>
        ''' <param name="type">Type of the records to count.</param>
        ''' <param name="groupParent">The root group.</param>
        ''' <param name="count">The number of records.</param>
        Private Sub CountRecordsAllUsersIterateChildren(ByVal type As List.ListItemType, ByVal groupParent As List.ListItem.Group, ByRef count As Integer)
            ' count is ByRef and accumulates across the recursion, so the caller must start it at
            ' zero. Group items are counted only through their children, never as records.
            For Each listItem As List.ListItem In groupParent.Items
                ' Check the type of the ListItem.
                If type = List.ListItemType.Password AndAlso TypeOf listItem Is List.ListItem.Password Then
                    count += 1
                ElseIf type = List.ListItemType.Identity AndAlso TypeOf listItem Is List.ListItem.Identity Then
                    count += 1
                ElseIf TypeOf listItem Is List.ListItem.Group Then
                    CountRecordsAllUsersIterateChildren(type, DirectCast(listItem, List.ListItem.Group), count)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Gets a password by its GUID.
        ''' </summary>
        ''' <param name="guid">The GUID to search for</param>
        ''' <returns>a null reference if no password with the given GUID was found</returns>
        Public Function GetRecordByGuid(ByVal guid As Guid) As List.ListItem.Record
            Return GetRecordByGuidIterateChildren(Items, guid)
        End Function
        ''' <summary>
        ''' This is a depth-first search in list order. If two records share a GUID, the first one
        ''' reached is returned. A subgroup is searched fully before the next sibling.
        ''' </summary>
        Private Function GetRecordByGuidIterateChildren(ByVal group As List.ListItem.Group, ByVal guid As Guid) As List.ListItem.Record
            For Each listItem As List.ListItem In group.Items
                If TypeOf listItem Is List.ListItem.Record Then
                    If DirectCast(listItem, List.ListItem.Record).Guid.Equals(guid) Then
                        Return DirectCast(listItem, List.ListItem.Record)
                    End If
                ElseIf TypeOf listItem Is List.ListItem.Group Then
                    Dim listItemFound As List.ListItem.Record = GetRecordByGuidIterateChildren(DirectCast(listItem, List.ListItem.Group), guid)
                    If listItemFound IsNot Nothing Then
                        Return listItemFound
                    End If
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Is invoked when the file has been modified by an external application.
        ''' </summary>
        ''' <param name="sender">The object that raised the event.</param>
        ''' <param name="e">The event information.</param>
        Public Sub WatcherEventHandler(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
            ' The flag is set before the notice goes out, so handlers of OnFileModifiedExternal
            ' already see ModifiedExternal as True.
            ModifiedExternal = True
            OnFileModifiedExternal(Me)
        End Sub

        ''' <summary>
        ''' Gets a value indicating if this object represents the same vault file as another object.
        ''' </summary>
        Public Function PathEquals(ByVal file As VaultFile) As Boolean
            ' The comparison is ordinal and ignores case, with no path normalization. Two
            ' spellings of the same file, such as a relative and an absolute path, compare
            ' unequal. Two Nothing paths compare equal. A Nothing argument throws.
            If String.Compare(Path, file.Path, StringComparison.OrdinalIgnoreCase) = 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ' Overload.
        Public Function PathEquals(ByVal path As String) As Boolean
            Return (String.Compare(Me.Path, path, StringComparison.OrdinalIgnoreCase) = 0)
        End Function

        ''' <summary>
        ''' Closes the vault.
        ''' </summary>
        Public Sub Close()
            ' Closed is set first, so it is already True while the stream, watcher and users are
            ' being released.
            Closed = True

            ' Close the file stream to prevent memory leaks.
            If FileStream IsNot Nothing Then
                FileStream.Close()
                FileStream = Nothing
            End If

            ' Dispose the watcher to prevent leaks.
            RemoveHandler Watcher.Changed, AddressOf WatcherEventHandler
            Watcher.Dispose()
            Watcher = Nothing

            ' Clear the Users.UserCollection.
            For Each user As Users.User In Users
                user.Close()
            Next
            Users.Clear()

            ' Close the items for all the users.
            CloseIterateChildren(Items)
        End Sub
        Private Sub CloseIterateChildren(ByRef group As List.ListItem.Group)
            For Each listItem As List.ListItem In group.Items
                If TypeOf listItem Is List.ListItem.Password Then
                    DirectCast(listItem, List.ListItem.Password).Close()
                ElseIf TypeOf listItem Is List.ListItem.Identity Then
                    DirectCast(listItem, List.ListItem.Identity).Close()
                ElseIf TypeOf listItem Is List.ListItem.Group Then
                    CloseIterateChildren(DirectCast(listItem, List.ListItem.Group))
                End If
            Next
        End Sub

    End Class
#End Region

    ''' <summary>
    ''' Provides methods to import information from older (incompatible) vault files.
    ''' </summary>
    Partial Public Class ImportOperations

#Region "Version2VaultFile"
        ''' <summary>
        ''' Provides methods and properties to import password and identity items from an version 2 vault file.
        ''' </summary>
        Public Class Version2VaultFile
            Implements IImportableVaultFile

            Public Structure Version2Credentials
                Dim Key1 As String
                Dim Key2 As String
                Dim Key3 As String

                ''' <summary>
                ''' In mode 1 only key1 is used, so key2 and key3 may keep their empty defaults.
                ''' </summary>
                Sub New(ByVal key1 As String, Optional ByVal key2 As String = "", Optional ByVal key3 As String = "")
                    Me.Key1 = key1
                    Me.Key2 = key2
                    Me.Key3 = key3
                End Sub
            End Structure
            ''' <summary>
            ''' Represents an error that occurs during the importing of an version 2 vault file.
            ''' </summary>
            <Serializable()> _
            Public Class IncompleteVersion2VaultFileException
                Inherits Exception

                ''' <summary>
                ''' The default message comes from the "IncompleteVersion2VaultFileExceptionMessage"
                ''' string resource.
                ''' </summary>
                Public Sub New()
                    MyBase.New(New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("IncompleteVersion2VaultFileExceptionMessage"))
                End Sub

                Public Sub New(ByVal message As String)
                    MyBase.New(message)
                End Sub

                Public Sub New(ByVal message As String, ByVal inner As Exception)
                    MyBase.New(message, inner)
                End Sub

                ''' <summary>
                ''' Exceptions marked Serializable need this constructor to be rebuilt from
                ''' serialized data.
                ''' </summary>
                Public Sub New( _
                    ByVal info As SerializationInfo, _
                    ByVal context As StreamingContext)

                    MyBase.New(info, context)
                End Sub
            End Class
            Public Structure Version2Parameters
                ''' <summary>
                ''' Version of the vault file.
                ''' </summary>
                Dim Version As System.Version
                ''' <summary>
                ''' The encryption mode: 1 = a single key, otherwise multiple keys.
                ''' </summary>
                Dim EncryptMode As Integer
                ''' <summary>
                ''' Holds the string that was found on the verification line.
                ''' </summary>
                Dim VerificationString As String
                ''' <summary>
                ''' Hash of the key. Available when <see>CheckKeys</see> returns true.
                ''' </summary>
                Dim Key1Hash, Key2Hash, Key3Hash As String
            End Structure
            ''' <summary>
            ''' Parameters is a field holding a structure, so CheckKeys can assign
            ''' Parameters.Key1Hash and the other members in place. If it were turned into a
            ''' property, each assignment would change only a returned copy.
            ''' </summary>
            Public Parameters As New Version2Parameters
            ''' <summary>
            ''' Incapsulated member for the <see>Path</see> property.
            ''' </summary>
            Private m_Path As String
            ''' <summary>
            ''' Run CheckKeys first and make sure it returned True. Decryption reads
            ''' Parameters.Key1Hash to Key3Hash, which only a successful CheckKeys fills. The header
            ''' lines read here must match the layout the constructor reads.
            ''' </summary>
            Public Function ImportVaultFile(ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ImportProgressCallback) As ImportVaultFileResult Implements IImportableVaultFile.ImportVaultFile
                Dim curProgress As Integer

                ' Report the start of the import.
                progressCallback(0.0)
                ' The same fraction goes to the callback and to the file-open progress event, so
                ' both show identical progress.
                OnFileOpenProgress(0.0)

                Dim res As ImportVaultFileResult

                Dim fileStream As StreamReader = Nothing

                Try
                    Dim decryptedText As New System.Text.StringBuilder

                    fileStream = New StreamReader(Path)

                    ' The first line holds nothing the import needs.
                    fileStream.ReadLine()

                    ' Modification for newer files
                    ' Newer files have the version number of the vault file on this line.
                    Dim line As String = fileStream.ReadLine()
                    ' Only version-tagged files have the extra mode line here. Files without it
                    ' had their mode on this second line, which has now been consumed.
                    If line.IndexOf("Version", StringComparison.InvariantCultureIgnoreCase) > -1 Then
                        ' The 3rd line contains the encryption mode which is already known.
                        fileStream.ReadLine()
                    End If

                    ' Read in the settings that were saved on a newer version vault file.

                    Dim requireAuthenticationAutoComplete As Boolean
                    If Parameters.Version >= New System.Version(2, 1, 0, 0) Then
                        ' The setting is true when the line starts with "1". Files older than 2.1
                        ' have no such line and take the application default.
                        requireAuthenticationAutoComplete = fileStream.ReadLine().StartsWith("1", StringComparison.InvariantCultureIgnoreCase)
                    Else
                        requireAuthenticationAutoComplete = Options.DefaultOptions.RequireAuthenticationAutoComplete
                    End If
                    Dim autoReadReadMeFiles As Boolean = fileStream.ReadLine().StartsWith("1", StringComparison.InvariantCultureIgnoreCase)

                    ' 2 lines to skip.
                    ' The 2nd contains the verification string which is not needed.
                    fileStream.ReadLine()
                    ' This skipped line is the verification string. The constructor reads it into
                    ' Parameters.VerificationString, and CheckKeys uses it, so the line order here
                    ' must match the constructor's.
                    fileStream.ReadLine()

                    Dim curLine As String

                    ' Loop through the file lines.
                    ' The do/while below will terminate on end of file.
                    ' Read in the password entries.
                    Do
                        ' Read a line.
                        curLine = fileStream.ReadLine()

                        ' If we're at EOF, break.
                        If curLine Is Nothing Then Exit Do

                        ' Check if this is [End] meaning the end of the file.
                        If curLine.Equals("[End]", StringComparison.InvariantCultureIgnoreCase) Then
                            Exit Do
                        End If

                        ' Decrypt the line.
                        If Parameters.EncryptMode = 1 Then
                            ' Mode 1 uses only Key1Hash. Before version 2.1, Key1Hash holds the
                            ' trimmed and lengthened key rather than a hash, since CheckKeys
                            ' hashes only for 2.1 and later.
                            decryptedText.Append(PasswordVault2.DES.WordDec(PasswordVault2.DES.Decrypt(curLine, PasswordVault2.DES.Invert(PasswordVault2.DES.Bin(Parameters.Key1Hash)))))
                        Else
                            ' The calls nest inside out. The Key3 hash decrypts the line, the Key2
                            ' hash encrypts that result, then the Key1 hash decrypts again.
                            ' Swapping any step or key gives different output. In encryption mode
                            ' 2, Key3Hash equals Key1Hash because CheckKeys copies key1 into key3.
                            decryptedText.Append(PasswordVault2.DES.WordDec(PasswordVault2.DES.Decrypt(PasswordVault2.DES.Encrypt(PasswordVault2.DES.Decrypt(curLine, PasswordVault2.DES.Invert(PasswordVault2.DES.Bin(Parameters.Key3Hash))), PasswordVault2.DES.Invert(PasswordVault2.DES.Bin(Parameters.Key2Hash))), PasswordVault2.DES.Invert(PasswordVault2.DES.Bin(Parameters.Key1Hash)))))
                        End If
                    Loop

                    ' Decrypted lines are joined with no separator, so a record may span line
                    ' boundaries. Parsing works only on the joined text.
                    Dim decryptedData As String = decryptedText.ToString()

                    Dim maxProgress As Integer = 0
                    Dim recordDelimetersCount As Integer = 0
                    Dim tmpIndex As Integer = 0

                    Do
                        tmpIndex = decryptedData.IndexOf(Chr(166), tmpIndex)
                        If tmpIndex = -1 Then
                            Exit Do
                        Else
                            recordDelimetersCount += 1
                            tmpIndex += 1
                        End If
                    Loop

                    ' Every record uses ten Chr(166) delimiters, one per IndexOf call in the loop
                    ' below, so this is the record count used as the progress total. For example,
                    ' 30 delimiters give 3 records, and progress moves by 1/3 per entry.
                    maxProgress = recordDelimetersCount \ 10

                    Dim description, username, password As String
                    Dim autoCompleteMode As Zalnezo.AutoComplete.AutoCompleteMode
                    Dim delimiterIndex, fieldStart As Integer

                    Dim newPasswordItem As List.ListItem.Password = Nothing

                    ' Loop through the content of the file, locate
                    ' each start of the password entries, and add
                    ' them to the vault.
                    If decryptedData.Substring(0, 1).Equals(Chr(167), StringComparison.Ordinal) = False Then
                        Do
                            Try
                                ' fieldStart starts at 0, so the first record is parsed from the start of
                                ' the decrypted text. After each record, fieldStart points just past its
                                ' last delimiter.
                                delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                If delimiterIndex = -1 Then
                                    ' There must be then name.
                                    Throw New IncompleteVersion2VaultFileException()
                                Else
                                    description = decryptedData.Substring(fieldStart, delimiterIndex - fieldStart)

                                    fieldStart = delimiterIndex + 1
                                    delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                    If delimiterIndex = -1 Then
                                        ' There must be then username.
                                        Throw New IncompleteVersion2VaultFileException()
                                    Else
                                        username = decryptedData.Substring(fieldStart, delimiterIndex - fieldStart)

                                        fieldStart = delimiterIndex + 1
                                        delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                        If delimiterIndex = -1 Then
                                            ' There must be then password.
                                            Throw New IncompleteVersion2VaultFileException()
                                        Else
                                            password = decryptedData.Substring(fieldStart, delimiterIndex - fieldStart)

                                            fieldStart = delimiterIndex + 1
                                            delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                            If delimiterIndex = -1 Then
                                                ' There must be then AutoComplete mode.
                                                Throw New IncompleteVersion2VaultFileException()
                                            Else
                                                Select Case decryptedData.Substring(fieldStart, delimiterIndex - fieldStart)
                                                    Case "2"
                                                        autoCompleteMode = AutoComplete.AutoCompleteMode.Simple
                                                    Case Else
                                                        autoCompleteMode = AutoComplete.AutoCompleteMode.Smart
                                                End Select

                                                fieldStart = delimiterIndex + 1
                                                delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                                If delimiterIndex = -1 Then
                                                    ' There must be then the old AutoComplete delay.
                                                    Throw New IncompleteVersion2VaultFileException()
                                                Else
                                                    ' Every record writes this delay to the same user,
                                                    ' so the value from the last record is the one kept.
                                                    ' CInt throws on a non-numeric field, and the catch
                                                    ' below wraps that as a plain Exception.
                                                    user.AutoCompleteSimpleMenuDelay = CInt(decryptedData.Substring(fieldStart, delimiterIndex - fieldStart))

                                                    fieldStart = delimiterIndex + 1
                                                    ' The sixth field is required to be present, but its
                                                    ' content is not read.
                                                    delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                                    If delimiterIndex = -1 Then
                                                        ' There must be then another field.
                                                        Throw New IncompleteVersion2VaultFileException()
                                                    Else
                                                        ' Create the new password item.
                                                        newPasswordItem = New List.ListItem.Password(user, _
                                                            description, _
                                                            username, _
                                                            String.Empty, _
                                                            password, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            String.Empty, _
                                                            autoCompleteMode, _
                                                            False, _
                                                            0L, _
                                                            0, _
                                                            0, _
                                                            Options.DefaultOptions.PasswordGeneratorPasswordLength, _
                                                            Options.DefaultOptions.PasswordGeneratorMinimumUppercaseLetters, _
                                                            Options.DefaultOptions.PasswordGeneratorMinimumLowercaseLetters, _
                                                            Options.DefaultOptions.PasswordGeneratorMinimumNumbers, _
                                                            Options.DefaultOptions.PasswordGeneratorMinimumSpecialCharacters, _
                                                            Options.DefaultOptions.PasswordGeneratorMinimumCustomCharacters, _
                                                            Options.DefaultOptions.MRUFile, _
                                                            file)

                                                        fieldStart = delimiterIndex + 1
                                                        delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                                        If delimiterIndex = -1 Then
                                                            ' There must be then Username script element.
                                                            Throw New IncompleteVersion2VaultFileException()
                                                        Else
                                                            ' Check if we need to type the username.

                                                            If decryptedData.Substring(fieldStart, 1).Equals("1", StringComparison.InvariantCultureIgnoreCase) Then
                                                                ' Script elements are added in field order:
                                                                ' Username, Tab, Password, Enter. Only the first
                                                                ' character of each flag field is compared with "1".
                                                                newPasswordItem.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Username))
                                                            End If

                                                            fieldStart = delimiterIndex + 1
                                                            delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                                            If delimiterIndex = -1 Then
                                                                ' There must be then Tab script element.
                                                                Throw New IncompleteVersion2VaultFileException()
                                                            Else
                                                                ' Check if we need to press tab.

                                                                If decryptedData.Substring(fieldStart, 1).Equals("1", StringComparison.InvariantCultureIgnoreCase) Then
                                                                    newPasswordItem.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Tab))
                                                                End If

                                                                fieldStart = delimiterIndex + 1
                                                                delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                                                If delimiterIndex = -1 Then
                                                                    ' There must be then Password script element.
                                                                    Throw New IncompleteVersion2VaultFileException()
                                                                Else
                                                                    ' Check if we need to type the password.

                                                                    If decryptedData.Substring(fieldStart, 1).Equals("1", StringComparison.InvariantCultureIgnoreCase) Then
                                                                        newPasswordItem.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Password))
                                                                    End If

                                                                    fieldStart = delimiterIndex + 1
                                                                    delimiterIndex = decryptedData.IndexOf(Chr(166), fieldStart)
                                                                    If delimiterIndex = -1 Then
                                                                        ' There must be then Enter script element.
                                                                        Throw New IncompleteVersion2VaultFileException()
                                                                    Else
                                                                        ' Check if we need to press enter.
                                                                        If decryptedData.Substring(fieldStart, 1).Equals("1", StringComparison.InvariantCultureIgnoreCase) Then
                                                                            newPasswordItem.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Enter))
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Catch ex1 As Version2VaultFile.IncompleteVersion2VaultFileException
                                ' Rethrowing the incomplete-file type keeps it apart from other
                                ' failures. Anything else becomes a plain Exception with the same
                                ' message, and the original is kept as InnerException.
                                Throw New IncompleteVersion2VaultFileException(ex1.Message, ex1)
                            Catch ex2 As Exception
                                Throw New Exception(ex2.Message, ex2)
                            End Try
                            ' Imported entries go into the root group only, never into a subgroup.
                            file.Items.Items.Add(newPasswordItem)

                            curProgress += 1
                            ' Update the progress in the progress dialog.
                            progressCallback(curProgress / maxProgress)
                            OnFileOpenProgress(curProgress / maxProgress)

                            ' If we've read the entire vault inner text, exit the loop.
                            If delimiterIndex = decryptedData.Length - 1 Then Exit Do

                            fieldStart = delimiterIndex + 1

                            ' Chr(167) after a record's last delimiter marks the end of the entry
                            ' list.
                            If decryptedData.Substring(fieldStart, 1).Equals(Chr(167), StringComparison.Ordinal) Then
                                Exit Do
                            End If
                        Loop
                    End If
                    ' This runs only after every entry has been parsed. If a later record fails,
                    ' the entries already added stay in file.Items, but Modified is not set.
                    file.Modified = True
                    res = ImportVaultFileResult.Success
                Catch exIncomplete As Version2VaultFile.IncompleteVersion2VaultFileException
                    ' A truncated record arrives here already wrapped once, so the original
                    ' exception sits two InnerException levels down.
                    Throw New IncompleteVersion2VaultFileException(exIncomplete.Message, exIncomplete)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Dispose the file stream.
                    If fileStream IsNot Nothing Then
                        ' The reader is closed on success and on every thrown path.
                        fileStream.Close()
                    End If
                End Try

                ' res is always Success here, because every failure leaves by an exception.
                Return res
            End Function

            ''' <summary>
            ''' Path to the vault file.
            ''' </summary>
            Public ReadOnly Property Path() As String Implements IImportableVaultFile.Path
                Get
                    Return m_Path
                End Get
            End Property

            ''' <summary>
            ''' Checks if the entered keys match with the ones used to secure the file, and loads a newly created hash in the Parameters object.
            ''' </summary>
            ''' <param name="credentials">A Version2Credentials structure containing the keys.</param>
            ''' <returns>
            ''' True if the keys are correct, False otherwise.
            ''' </returns>
            Public Function CheckKeys(ByVal credentials As Object) As Boolean Implements IImportableVaultFile.CheckKeys
                ' Check the arguments.
                If credentials Is Nothing Then
                    Throw New ArgumentNullException(NameOf(credentials))
                End If
                If Not TypeOf credentials Is Version2Credentials Then
                    Throw New ArgumentException(New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("ImportVersion2VaultFileInvalidCredentialsArgMessage"), NameOf(credentials))
                End If

                ' Extract the keys from the credentials parameter.
                Dim key1 As String = DirectCast(credentials, Version2Credentials).Key1
                Dim key2 As String = DirectCast(credentials, Version2Credentials).Key2
                Dim key3 As String = DirectCast(credentials, Version2Credentials).Key3

                ' For Encryption Mode 2, the first key is also used as the third key.
                If Parameters.EncryptMode = 2 Then
                    ' In encryption mode 2 the user gives two keys, and key1 fills both the first
                    ' and third slots.
                    key3 = key1
                End If


                '
                ' ------ Key length changes for compatibility with PasswordVault v3 ------
                '
                ' The maximum length of each key is 8 characters.
                ' If the length of a key is longer than 8 characters,
                ' trim it to 8 characters.
                If key1.Length > 8 Then
                    ' Keys are cut to at most 8 characters before lengthening. For example,
                    ' "abcdefghij" becomes "abcdefgh", and a key that was longer than 7 is never
                    ' lengthened.
                    key1 = key1.Substring(0, 8)
                End If
                If key2.Length > 8 Then
                    key2 = key2.Substring(0, 8)
                End If
                If key3.Length > 8 Then
                    key3 = key3.Substring(0, 8)
                End If

                ' Keys that are 7 characters long are prolonged
                ' before getting their hash.
                If key1.Length = 7 Then
                    ' Only keys of exactly 7 characters are lengthened. Shorter keys are hashed or
                    ' compared as they are.
                    key1 = PasswordVault2.File.KeyLengthen(key1)
                End If
                If key2.Length = 7 Then
                    key2 = PasswordVault2.File.KeyLengthen(key2)
                End If
                If key3.Length = 7 Then
                    key3 = PasswordVault2.File.KeyLengthen(key3)
                End If

                ' Files older than 2.1 compare the trimmed keys directly, and those unhashed keys
                ' are what ends up in Parameters.
                If Parameters.Version >= New System.Version(2, 1, 0, 0) Then
                    ' PasswordVault 2.1 and later hash the keys.
                    key1 = PasswordVault2.File.KeyHash(key1)
                    key2 = PasswordVault2.File.KeyHash(key2)
                    key3 = PasswordVault2.File.KeyHash(key3)
                End If

                Dim contentVerification As String = Me.Parameters.VerificationString

                ' The Parameters hashes are written only when the check passes, so a failed
                ' attempt leaves earlier values in place.
                If PasswordVault2.File.CheckKeys(key1, key2, key3, Parameters.EncryptMode, contentVerification) Then
                    ' Write the hash to the encryption parameters.
                    Parameters.Key1Hash = key1
                    Parameters.Key2Hash = key2
                    Parameters.Key3Hash = key3

                    ' The key hash is verified so everything is OK.
                    Return True
                Else
                    ' Something went wrong. Either one of the keys is incorrect or the data is corrupt.
                    Return False
                End If
            End Function

            ''' <summary>
            ''' Only the header is read here: version, encryption mode and verification string. Any
            ''' failure is rethrown as a plain Exception with the original as InnerException.
            ''' </summary>
            Public Sub New(ByVal path As String)
                Me.m_Path = path

                Dim fileStream As StreamReader = Nothing

                Try
                    fileStream = New StreamReader(path)

                    ' Get the version. For newer vault files, get the version from
                    ' the vault file. For older vault files, use version 2.0.8.
                    fileStream.ReadLine()
                    Dim tmp As String = fileStream.ReadLine
                    If tmp.IndexOf("Version", StringComparison.InvariantCultureIgnoreCase) > -1 Then
                        ' This drops the first 8 characters, which is the length of "Version "
                        ' including its space. For example, "Version 2.1.3" becomes "2.1.3". New
                        ' Version throws if the rest has fewer than two numeric parts.
                        Parameters.Version = New System.Version(Right(tmp, tmp.Length - 8))
                        ' The mode is the first character of the third line, converted to Integer.
                        ' A non-numeric character throws.
                        Parameters.EncryptMode = Left(fileStream.ReadLine(), 1)
                    Else
                        ' Files without a version line are treated as 2.0.8. Their mode sits on
                        ' the second line, and no settings line for 2.1 follows.
                        Parameters.Version = New System.Version(2, 0, 8, 0)
                        Parameters.EncryptMode = Left(tmp, 1)
                    End If

                    ' Get the file content verification string.
                    ' See the File.CheckKeys function for more information.
                    If Parameters.Version >= New System.Version(2, 1, 0, 0) Then
                        ' Files from 2.1 on carry an extra settings line here; ImportVaultFile
                        ' reads it as requireAuthenticationAutoComplete.
                        fileStream.ReadLine()
                    End If

                    fileStream.ReadLine()
                    fileStream.ReadLine()

                    ' The verification line comes after two lines that are skipped. The second of
                    ' those is the auto-read setting that ImportVaultFile reads.
                    Parameters.VerificationString = fileStream.ReadLine()
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Dispose the FileStream.
                    If fileStream IsNot Nothing Then
                        fileStream.Close()
                    End If
                End Try
            End Sub
        End Class
#End Region
#Region "Version3VaultFile"
        Partial Public Class Version3VaultFile
            Implements IImportableVaultFile

            ''' <summary>
            ''' The parameters for the encryption/decryption routines.
            ''' </summary>
            Public Parameters As Version3Parameters


            ''' <summary>
            ''' Incapsulated member for the <see>Path</see> property.
            ''' </summary>
            Private m_Path As String
            ''' <summary>
            ''' Checks if the entered keys match with the ones used to secure the file, and copies the correct encryption parameters to the "Parameters" field.
            ''' </summary>
            ''' <returns>
            ''' True if the keys are correct, False otherwise.
            ''' </returns>
            Public Function CheckKeys(ByVal credentials As Object) As Boolean Implements IImportableVaultFile.CheckKeys
                If credentials Is Nothing Then
                    Throw New ArgumentNullException(NameOf(credentials))
                End If
                If Not TypeOf credentials Is Version3Credentials Then
                    Throw New ArgumentException(New Resources.ResourceManager("Zalnezo.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("ImportVersion3VaultFileInvalidCredentialsArgMessage"), NameOf(credentials))
                End If

                Dim returnKey() As Byte = Nothing
                Dim returnIV() As Byte = Nothing

                Dim creds As Version3Credentials = DirectCast(credentials, Version3Credentials)

                Dim returnValue As Boolean = PasswordVault3.Marshal.CheckKeys(creds.Password, creds.SecurityCode, Parameters.Salt, Parameters.Verification, returnKey, returnIV)
                If returnValue = True Then
                    ' Clone copies the arrays, so Parameters does not share storage with the
                    ' buffers CheckKeys returned. Key and IV are set only when the check succeeds.
                    Parameters.Key = returnKey.Clone
                    Parameters.IV = returnIV.Clone
                    Return True
                Else
                    Return False
                End If
            End Function

        End Class
#End Region
    End Class

End Class
