' Imports password items into an open vault from three external text formats: character-delimited
' rows, an XML layout of nested group and entry elements, and an XML layout of group and record
' elements. Each Import makes two passes over its source. The first pass only counts rows or
' elements, so the progress callback can report a fraction. After totalling the passwords already
' held by every open vault, the second pass builds items and adds them to the target vault's item
' list. In trial releases each item is checked against a trial maximum, and items past it are
' consumed and counted but not added; the return value says whether that limit was exceeded.
' Nested XML groups are read through subtree readers and recursive ImportGroup calls that share a
' running counter by reference, and errors that are not swallowed locally are rethrown as a new
' Exception that keeps the original message and inner exception.
Imports System.IO
Imports System.Xml

Partial Public Class File
    Partial Public Class ImportOperations

        ''' <summary>
        ''' Represents a character-delimited file.
        ''' </summary>
        Partial Public Class CharacterDelimitedFile
            Implements IImportableTextFile

            ''' <summary>
            ''' Imports the file into the specified password vault file.
            ''' </summary>
            ''' <param name="file">The password vault file.</param>
            ''' <param name="user">The password vault user.</param>
            ''' <param name="progressCallback">The progress callback.</param>
            ''' <returns>An ImportFileResult.</returns>
            Public Function Import(ByVal file As Zalnezo.File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ImportProgressCallback) As ImportFileResult Implements IImportableTextFile.Import

                ' Counts every data row handled in the second pass, whether it was imported,
                ' dropped for the trial limit or came back as Nothing. It is both the progress
                ' numerator and the measure of this file's rows in the trial check.
                Dim cPasswords As Integer = 0 ' Current password count.
                ' A VB Integer local starts at 0, so the loop below sums the open vaults' counts
                ' from zero.
                Dim tPasswords As Integer ' Total number of passwords in all password vault files.
                ' Filled by the first pass with the data-row count, header excluded, so that
                ' progress can be reported as a fraction of the file.
                Dim tPasswordsFile As Integer ' Total number of passwords in the file being imported.

                ' Find out how many rows there are.
                Dim textFieldParser As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
                ' This pass only counts rows. The parser is closed in Finally so the second pass
                ' can reopen the file from the start.
                Try
                    textFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(Path)
                    With textFieldParser
                        ' Fields are split on the configured Delimiter and may be quoted, so a
                        ' quoted "a,b" stays one field when the delimiter is a comma.
                        .TextFieldType = FileIO.FieldType.Delimited
                        .SetDelimiters(Delimiter)
                        .HasFieldsEnclosedInQuotes = True

                        ' If the first row defines the field names, skip it.
                        If Me.ImportFieldNames = True Then .ReadFields() ' Just read one line and discard.

                        ' Read lines until we hit the end of the file.
                        While .EndOfData = False
                            ' ReadFields consumes a whole record, which can span several physical
                            ' lines when a quoted field contains a newline, so this counts
                            ' records, not text lines. In this counting pass a row the parser
                            ' cannot split raises MalformedLineException, which the Catch below
                            ' rethrows and which ends the import.
                            .ReadFields()
                            tPasswordsFile += 1
                        End While
                    End With
                Catch ex As Exception
                    ' Wrapping keeps the message and puts the original exception in
                    ' InnerException, so callers always receive a plain Exception whatever the
                    ' cause.
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Runs on success and failure alike; the same variable is reused below for the
                    ' second parser.
                    If textFieldParser IsNot Nothing Then textFieldParser.Close()
                End Try

                ' Get the number of passwords in all open password vault files.
                Dim openFile As Zalnezo.File.VaultFile
                ' Each open vault's password count across all users is added up, so the trial
                ' limit applies to everything open in the session, not just to this import.
                For Each openFile In Zalnezo.File.Files
                    tPasswords += openFile.CountRecordsAllUsers(List.ListItemType.Password)
                Next

                ' Get the password properties into the password vault file and raise event handlers.
                Try
                    ' The second pass reopens with the same settings, so rows are split exactly as
                    ' they were counted.
                    textFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(Path)
                    With textFieldParser
                        .TextFieldType = FileIO.FieldType.Delimited
                        .SetDelimiters(Delimiter)
                        .HasFieldsEnclosedInQuotes = True

                        ' If the first row defines the field names, skip it.
                        If Me.ImportFieldNames = True AndAlso .EndOfData = False Then .ReadFields() ' Just read one line and discard.

                        ' Read lines until we hit the end of the file.
                        While .EndOfData = False
                            ' Outside trial releases every row is imported. In a trial, a row is
                            ' imported only while rows already handled plus existing passwords
                            ' stay below the limit. For example, with a limit of 50 and 48
                            ' existing passwords, the first two rows are imported and later rows
                            ' are read and dropped.
                            If Version.Release <> Version.ReleaseType.Trial OrElse (cPasswords + tPasswords) < Version.MaxTrialPasswords Then
                                ' ImportPassword consumes exactly one record from this same
                                ' parser, which keeps the loop and the method in step. Nothing
                                ' means the row could not be parsed, so nothing is added.
                                Dim password As List.ListItem.Password = ImportPassword(textFieldParser, file, user)
                                If password IsNot Nothing Then file.Items.Items.Add(password)
                            Else
                                ' Discard this entry.
                                textFieldParser.ReadFields()
                            End If
                            ' Incremented for every row, imported or not, so progress still
                            ' reaches the full row count when rows are dropped.
                            cPasswords += 1
                            ' VB's / on two Integers yields a Double; after the 3rd of 4 rows the
                            ' callback receives 0.75.
                            progressCallback(cPasswords / tPasswordsFile)
                        End While
                    End With
                    ' Set even when no row was added.
                    file.Modified = True
                    ' The limit is reported only when the running total went strictly past it.
                    ' With a limit of 50, 48 existing passwords and 3 rows, the total is 51 and
                    ' SuccessTrialLimited is returned; with exactly 2 rows the total is 50 and
                    ' Success is returned.
                    If Version.Release = Version.ReleaseType.Trial AndAlso (cPasswords + tPasswords) > Version.MaxTrialPasswords Then
                        Return ImportFileResult.SuccessTrialLimited
                    Else
                        Return ImportFileResult.Success
                    End If
                Catch ex As Exception
                    ' Errors rethrown by ImportPassword are wrapped again here, so the original
                    ' exception may sit two InnerException levels down.
                    Throw New Exception(ex.Message, ex)
                Finally
                    If textFieldParser IsNot Nothing Then textFieldParser.Close()
                End Try
            End Function

            ''' <summary>
            ''' Imports a password.
            ''' </summary>
            ''' <param name="tfp">The text field parser.</param>
            ''' <param name="file">The password vault file.</param>
            ''' <param name="user">The password vault user.</param>
            ''' <returns>A password or nothing if a problem occurred importing the password.</returns>
            Private Function ImportPassword(tfp As Microsoft.VisualBasic.FileIO.TextFieldParser, ByVal file As Zalnezo.File.VaultFile, ByVal user As Zalnezo.Users.User) As List.ListItem.Password

                ' Every value defaults to String.Empty, so a column missing from the row or from
                ' Fields still yields an empty string rather than Nothing.
                Dim strDescription As String = String.Empty
                Dim strUsername As String = String.Empty
                Dim strEmail As String = String.Empty
                Dim strPassword As String = String.Empty
                Dim strURL As String = String.Empty
                Dim strCustom1Descriptor As String = String.Empty
                Dim strCustom1 As String = String.Empty
                Dim strCustom2Descriptor As String = String.Empty
                Dim strCustom2 As String = String.Empty
                Dim strCustom3Descriptor As String = String.Empty
                Dim strCustom3 As String = String.Empty
                Dim strCustom4Descriptor As String = String.Empty
                Dim strCustom4 As String = String.Empty
                Dim strComments As String = String.Empty

                ' Only MalformedLineException is turned into a Nothing result; any other error
                ' leaves as a wrapped Exception.
                Try : With tfp
                        ' The caller already checks EndOfData. If it were True here, nothing would
                        ' be read and a Password with all-empty values would still be built below.
                        If .EndOfData = False Then
                            Dim fieldValues() As String = tfp.ReadFields
                            ' Column i of the row is decoded by Fields(i). With Fields =
                            ' {Username, Password} and the row bob,secret,extra, Username becomes
                            ' bob, Password becomes secret, and the third value is ignored because
                            ' it has no mapping. If a field kind appears twice in Fields, the
                            ' later column wins.
                            For i As Integer = 0 To fieldValues.Count - 1
                                If i < Fields.Count Then
                                    ' A Fields entry that matches no Case is passed over, so its
                                    ' column is ignored.
                                    Select Case Fields(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Description
                                            strDescription = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Username
                                            strUsername = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Email
                                            strEmail = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Password
                                            strPassword = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Url
                                            strURL = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom1Descriptor
                                            strCustom1Descriptor = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom1
                                            strCustom1 = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom2Descriptor
                                            strCustom2Descriptor = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom2
                                            strCustom2 = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom3Descriptor
                                            strCustom3Descriptor = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom3
                                            strCustom3 = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom4Descriptor
                                            strCustom4Descriptor = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom4
                                            strCustom4 = fieldValues(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Comments
                                            strComments = fieldValues(i)
                                    End Select
                                End If
                            Next i
                        End If
                    End With

                    ' Arguments are positional. The False and 0 after AutoCompleteMode sit where
                    ' the XML importer passes its expiry flag and expiry value, so delimited rows
                    ' get no expiry date. Generator settings come from Options.DefaultOptions, and
                    ' the IIf calls map a null or empty descriptor to String.Empty.
                    Dim pwd As New List.ListItem.Password(user, strDescription, _
                        strUsername, strEmail, strPassword, strURL, _
                        CType(IIf(String.IsNullOrEmpty(strCustom1Descriptor), String.Empty, strCustom1Descriptor), String), _
                        strCustom1, _
                        CType(IIf(String.IsNullOrEmpty(strCustom2Descriptor), String.Empty, strCustom2Descriptor), String), _
                        strCustom2, _
                        CType(IIf(String.IsNullOrEmpty(strCustom3Descriptor), String.Empty, strCustom3Descriptor), String), _
                        strCustom3, _
                            CType(IIf(String.IsNullOrEmpty(strCustom4Descriptor), String.Empty, strCustom4Descriptor), String), _
                        strCustom4, strComments, _
                            AutoComplete.AutoCompleteMode.Smart, _
                            False, 0, 0, 0, _
                            Options.DefaultOptions.PasswordGeneratorPasswordLength, _
                            Options.DefaultOptions.PasswordGeneratorMinimumUppercaseLetters, _
                            Options.DefaultOptions.PasswordGeneratorMinimumLowercaseLetters, _
                            Options.DefaultOptions.PasswordGeneratorMinimumNumbers, _
                            Options.DefaultOptions.PasswordGeneratorMinimumSpecialCharacters, _
                            Options.DefaultOptions.PasswordGeneratorMinimumCustomCharacters, _
                            Options.DefaultOptions.PasswordGeneratorCustomCharacters, file)
                    Return pwd
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    ' A row the parser cannot split is skipped by returning Nothing; the caller
                    ' adds nothing but still advances its counter.
                    Return Nothing
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            End Function

            ''' <summary>
            ''' Gets the path to the file.
            ''' </summary>
            Public ReadOnly Property Path() As String Implements IImportableTextFile.Path
                Get
                    Return m_Path
                End Get
            End Property

            ''' <summary>
            ''' Creates an instance of the class.
            ''' </summary>
            ''' <param name="path">The path to the file.</param>
            ''' <param name="delimiter">The delimiter.</param>
            ''' <param name="fields">The fields used to decode the file.</param>
            ''' <param name="importFieldNames">True to import field names.</param>
            Public Sub New(ByVal path As String, ByVal delimiter As Char, _
                ByVal fields() As Zalnezo.File.CharacterDelimitedFile.PasswordFields, ByVal importFieldNames As Boolean)
                ' Fields gives each column its meaning by position. importFieldNames means the
                ' first row holds column titles and is skipped rather than imported.
                m_Path = path
                m_Delimiter = delimiter
                m_Fields = fields
                m_ImportFieldNames = importFieldNames
            End Sub

        End Class

        ''' <summary>
        ''' Represents a KeePassX XML file.
        ''' </summary>
        Public Class KeePassXXmlFile
            Implements IImportableTextFile
            ''' <summary>
            ''' Set only by the constructor and read by both passes of Import.
            ''' </summary>
            Private m_Path As String

            ''' <summary>
            ''' Imports the file into the specified password vault file.
            ''' </summary>
            ''' <param name="file">The password vault file.</param>
            ''' <param name="user">The password vault user.</param>
            ''' <param name="progressCallback">The progress callback.</param>
            ''' <returns>An ImportFileResult.</returns>
            Public Function Import(ByVal file As Zalnezo.File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ImportProgressCallback) As ImportFileResult Implements IImportableTextFile.Import
                ' One settings object serves both the counting reader and the import reader.
                Dim xrs As XmlReaderSettings = New XmlReaderSettings
                Dim xr As XmlReader = Nothing
                Dim cPasswords As Integer = 0 ' Stores the current number of passwords being examined.
                ' Counts entry elements anywhere in the document, including those nested in
                ' groups, and is passed down to ImportGroup as the common progress denominator.
                Dim tPasswords As Integer = 0 ' Stores the total number of passwords to be examined.

                ' Open the reader and calculate the number of passwords.
                With xrs
                    ' CloseInput makes closing the reader also close the stream it opened from
                    ' Path. ProhibitDtd False lets a document with a DOCTYPE load, and with
                    ' XmlResolver set to Nothing no external resource named by the document is
                    ' resolved.
                    .CloseInput = True
                    .ProhibitDtd = False
                    .XmlResolver = Nothing
                End With

                Try
                    xr = XmlReader.Create(Path, xrs)
                    While xr.Read
                        ' The name comparison ignores case, matching the ToLowerInvariant dispatch
                        ' in the second pass.
                        If xr.NodeType = XmlNodeType.Element AndAlso String.Compare(xr.Name, "entry", StringComparison.InvariantCultureIgnoreCase) = 0 Then tPasswords += 1
                    End While
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    If xr IsNot Nothing Then xr.Close()
                End Try

                ' Get the number of passwords in all other open password vault files.
                Dim openFile As Zalnezo.File.VaultFile
                ' Passwords already open, kept apart from cPasswords, which counts only this
                ' file's entries.
                Dim nPasswords As Integer ' Stores the number of passwords in all open password vault files.
                For Each openFile In Zalnezo.File.Files
                    nPasswords += openFile.CountRecordsAllUsers(List.ListItemType.Password)
                Next

                ' Add passwords.
                Try
                    ' The second reader walks top-level nodes; each group or entry subtree is
                    ' consumed whole before the next Read.
                    xr = XmlReader.Create(Path, xrs)
                    While xr.Read

                        With xr
                            If .NodeType = XmlNodeType.Element Then ' An XML element has been found.
                                ' Names are lowered so that Group and ENTRY match the same cases.
                                ' Any other element, such as a document root, is passed over, and
                                ' the next Read steps into its children.
                                Select Case .Name.ToLowerInvariant
                                    ' A password group.
                                    Case "group"

                                        ' ReadSubtree returns a reader limited to this group
                                        ' element. Closing it in Finally leaves the outer reader
                                        ' on the group's end tag, so the next xr.Read continues
                                        ' after the whole group instead of inside it.
                                        Dim xrOuter As XmlReader = .ReadSubtree
                                        Dim group As List.ListItem.Group
                                        Dim strDescriptionBase As String
                                        Dim i As Integer

                                        Try
                                            ' Import a group and use its description as a base.
                                            group = ImportGroup(xrOuter, _
                                                file, user, progressCallback, cPasswords, tPasswords, nPasswords)
                                            ' If the file already holds top-level groups named Web
                                            ' and Web (2), the loop tries Web (2) and then Web
                                            ' (3), which is free, so the imported group becomes
                                            ' Web (3). A name not already present keeps i at 1 and
                                            ' leaves the description unchanged.
                                            strDescriptionBase = group.Description
                                            i = 1
                                            ' Remove duplicate descriptions.
                                            While file.Items.Items(List.ListItemType.Group, _
                                                strDescriptionBase, Nothing) IsNot Nothing
                                                i += 1
                                                strDescriptionBase = group.Description & _
                                                    " (" & i.ToString & ")"
                                            End While
                                            If i > 1 Then group.Description = strDescriptionBase
                                            ' Add the password group to the file.
                                            file.Items.Items.Add(group)
                                        Catch ex As Exception
                                            Throw New Exception(ex.Message, ex)
                                        Finally
                                            If xrOuter IsNot Nothing Then xrOuter.Close()
                                        End Try

                                        ' A password.
                                    Case "entry"

                                        ' Same subtree handling as for groups: closing xrOuter
                                        ' moves the outer reader past the entry even when the
                                        ' entry was skipped for the trial limit.
                                        Dim xrOuter As XmlReader = .ReadSubtree

                                        Try
                                            ' Trial gating works as in the delimited importer,
                                            ' except that a skipped entry is never read, only
                                            ' closed.
                                            If Version.Release <> Version.ReleaseType.Trial _
                                                OrElse (cPasswords + nPasswords) < Version.MaxTrialPasswords _
                                                Then
                                                ' ImportPassword either returns a Password or
                                                ' throws, so Nothing is never added here.
                                                file.Items.Items.Add(ImportPassword(xrOuter, file, user))
                                            End If
                                        Catch ex As Exception
                                            Throw New Exception(ex.Message, ex)
                                        Finally
                                            If xrOuter IsNot Nothing Then xrOuter.Close()
                                        End Try
                                        ' Counted whether imported or skipped, keeping progress
                                        ' and the trial total in step with entries seen.
                                        cPasswords += 1
                                        ' tPasswords covers entries in the whole document, and
                                        ' this counter is shared with ImportGroup, so the fraction
                                        ' rises across both top-level and nested entries.
                                        progressCallback(cPasswords / tPasswords)
                                End Select
                            End If
                        End With
                    End While
                    file.Modified = True
                    ' Same strict greater-than test as the delimited importer.
                    If Version.Release = Version.ReleaseType.Trial AndAlso (cPasswords + nPasswords) > Version.MaxTrialPasswords Then
                        Return ImportFileResult.SuccessTrialLimited
                    Else
                        Return ImportFileResult.Success
                    End If
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    If xr IsNot Nothing Then xr.Close()
                End Try
            End Function

            ''' <summary>
            ''' Imports a password group.
            ''' </summary>
            ''' <param name="xr">The XML reader.</param>
            ''' <param name="file">The password vault file.</param>
            ''' <param name="user">The password vault user.</param>
            ''' <param name="progressCallback">The progress callback.</param>
            ''' <returns>The password group.</returns>
            Private Function ImportGroup(ByVal xr As XmlReader, ByVal file As Zalnezo.File.VaultFile, _
                ByVal user As Zalnezo.Users.User, _
                ByVal progressCallback As ImportProgressCallback, _
                ByRef cPasswords As Integer, _
                ByVal totalPasswords As Integer, _
                ByVal openPasswords As Integer) As List.ListItem.Group
                ' Created against the target file but not added to it. The caller attaches it to
                ' the file or to a parent group after resolving duplicate names.
                Dim group As New List.ListItem.Group(file)
                Try
                    With xr

                        ' Skip this element.
                        .Read()

                        ' Set when a read has already moved the reader to the next node.
                        Dim blnAdvanced As Boolean = False
                        ' ReadElementContentAsString leaves the reader on the node after the
                        ' title's end tag, so blnAdvanced suppresses the next Read; without it the
                        ' sibling right after a title would be missed. Closing a group or entry
                        ' subtree leaves the reader on that end tag, so those cases still need the
                        ' Read.
                        While blnAdvanced OrElse .Read()
                            blnAdvanced = False

                            ' Only element nodes are handled; text, whitespace and end tags are
                            ' stepped over by the next Read.
                            If .NodeType = XmlNodeType.Element Then ' An XML element has been found.
                                Select Case .Name.ToLowerInvariant
                                    Case "title"
                                        ' The last title found directly in this group wins. Titles
                                        ' inside entries are never seen here, because entry
                                        ' subtrees are consumed whole by ImportPassword.
                                        group.Description = .ReadElementContentAsString
                                        blnAdvanced = True
                                    Case "group"

                                        ' Each nested group gets its own subtree reader and its
                                        ' own recursive ImportGroup call.
                                        Dim xrOuter As XmlReader = .ReadSubtree
                                        Dim childGroup As List.ListItem.Group
                                        Dim strDescriptionBase As String
                                        Dim i As Integer

                                        Try
                                            ' Import a group and use its description as a base.
                                            childGroup = ImportGroup(xrOuter, _
                                                file, user, progressCallback, cPasswords, totalPasswords, openPasswords)
                                            ' Duplicate names are resolved only among this parent
                                            ' group's items, with the same numbering as at the top
                                            ' level.
                                            strDescriptionBase = childGroup.Description
                                            i = 1
                                            ' Remove duplicate descriptions.
                                            While group.Items(List.ListItemType.Group, _
                                                strDescriptionBase, Nothing) IsNot Nothing
                                                i += 1
                                                strDescriptionBase = childGroup.Description & _
                                                    " (" & i.ToString & ")"
                                            End While
                                            If i > 1 Then childGroup.Description = strDescriptionBase
                                            ' Add the group within the group.
                                            group.Items.Add(childGroup)
                                        Catch ex As Exception
                                            Throw New Exception(ex.Message, ex)
                                        Finally
                                            If xrOuter IsNot Nothing Then xrOuter.Close()
                                        End Try

                                    Case "entry"

                                        Dim xrOuter As XmlReader = .ReadSubtree
                                        Try
                                            ' The trial check adds openPasswords, computed once in
                                            ' Import, to the shared running counter, so nested
                                            ' entries obey the same limit as top-level ones.
                                            If Version.Release <> Version.ReleaseType.Trial _
                                            OrElse (cPasswords + openPasswords) < Version.MaxTrialPasswords _
                                            Then
                                                group.Items.Add(ImportPassword(xrOuter, file, user))
                                            End If
                                        Catch ex As Exception
                                            Throw New Exception(ex.Message, ex)
                                        Finally
                                            If xrOuter IsNot Nothing Then xrOuter.Close()
                                        End Try
                                        ' This is the caller's variable, so when the call returns
                                        ' Import continues from the count reached inside the
                                        ' group.
                                        cPasswords += 1
                                        progressCallback(cPasswords / totalPasswords)
                                End Select
                            End If
                        End While
                    End With
                    Return group
                Catch ex As Exception
                    ' Every recursion level wraps again, so an error deep inside nested groups
                    ' arrives under several InnerException layers.
                    Throw New Exception(ex.Message, ex)
                End Try
            End Function

            ''' <summary>
            ''' Imports a password.
            ''' </summary>
            ''' <param name="xr">The XML reader.</param>
            ''' <param name="file">The password vault file.</param>
            ''' <param name="user">The password vault user.</param>
            ''' <returns>The password.</returns>
            Private Function ImportPassword(ByVal xr As XmlReader, ByVal file As Zalnezo.File.VaultFile, ByVal user As Zalnezo.Users.User) As List.ListItem.Password

                Dim strDescription As String = String.Empty
                ' The three date values stay 0 when their element is missing or fails to parse.
                Dim longDateCreated As Long
                Dim longDateExpires As Long
                Dim longDateLastModified As Long
                Dim strUsername As String = String.Empty
                Dim strPassword As String = String.Empty
                Dim strUrl As String = String.Empty
                Dim strComments As String = String.Empty
                ' Expiry stays off unless an expire element holds something other than Never that
                ' DateTime.Parse accepts.
                Dim blnHasExpiryDate As Boolean = False
                Dim strAttachmentDescription As String = String.Empty
                ' Holds the decoded attachment bytes until the Finally block clears them.
                Dim attachmentData() As Byte = Nothing

                Try
                    With xr

                        ' Skip this entry.
                        .Read()
                        ' The loop ends only when Read returns False at the end of the entry
                        ' subtree. Tags read with ReadElementContent* or ReadInnerXml already move
                        ' the reader forward, so those branches do not call Read.
                        While True

                            If .NodeType = XmlNodeType.Element Then ' An XML element has been found.
                                Dim strTag As String = .Name.ToLowerInvariant
                                If strTag = "title" Then
                                    strDescription = .ReadElementContentAsString
                                ElseIf strTag = "username" Then
                                    strUsername = .ReadElementContentAsString
                                ElseIf strTag = "password" Then
                                    strPassword = .ReadElementContentAsString
                                ElseIf strTag = "url" Then
                                    strUrl = .ReadElementContentAsString
                                ElseIf strTag = "comment" Then
                                    ' ReadInnerXml returns the comment's raw markup with entities
                                    ' still escaped. HtmlDecode turns them back into text, e.g. "a
                                    ' &amp; b" becomes "a & b".
                                    strComments = System.Web.HttpUtility.HtmlDecode(.ReadInnerXml)
                                ElseIf strTag = "creation" Then
                                    Try
                                        ' ReadElementContentAsDateTime expects XML Schema dateTime
                                        ' text. Anything else throws, and the empty Catch leaves
                                        ' the value at 0.
                                        Dim dateCreated As DateTime = .ReadElementContentAsDateTime
                                        ' Stored as a Windows file time, the form later assigned
                                        ' to DateCreated and DatePasswordLastModified.
                                        longDateCreated = dateCreated.ToFileTime
                                    Catch ex As Exception

                                    End Try
                                ElseIf strTag = "lastmod" Then
                                    Try
                                        Dim dateLastModified As DateTime = .ReadElementContentAsDateTime
                                        longDateLastModified = dateLastModified.ToFileTime
                                    Catch ex As Exception

                                    End Try
                                ElseIf strTag = "expire" Then
                                    Try
                                        Dim strDateExpires As String = .ReadElementContentAsString
                                        ' Never, in any letter case, means the entry has no
                                        ' expiry.
                                        If String.Compare(strDateExpires, "Never", StringComparison.InvariantCultureIgnoreCase) = 0 Then
                                            blnHasExpiryDate = False
                                        Else
                                            ' DateTime.Parse follows the current culture, so which
                                            ' formats are accepted depends on the machine. A
                                            ' failure is swallowed and leaves the entry without an
                                            ' expiry date.
                                            Dim dateExpires As DateTime = DateTime.Parse(strDateExpires)
                                            ' Expiry is stored as Ticks, whereas creation and
                                            ' modification use ToFileTime.
                                            longDateExpires = dateExpires.Ticks
                                            blnHasExpiryDate = True
                                        End If
                                    Catch ex As Exception

                                    End Try
                                ElseIf strTag = "bindesc" Then
                                    strAttachmentDescription = .ReadElementContentAsString
                                ElseIf strTag = "bin" Then
                                    ' A bin value that is not valid Base64 throws FormatException.
                                    ' It is not caught locally, so it ends the import as a wrapped
                                    ' Exception.
                                    attachmentData = Convert.FromBase64String(.ReadElementContentAsString)
                                Else

                                    ' An unrecognised element is entered rather than skipped, so
                                    ' known tags nested inside a wrapper element are still picked
                                    ' up.
                                    If .Read() = False Then Exit While
                                End If
                            ' Non-element nodes, such as text, whitespace and end tags, are
                            ' stepped over here.
                            ElseIf .Read() = False Then
                                Exit While
                            End If
                        End While
                    End With

                    ' Email and all custom fields are empty because no tag handled above supplies
                    ' them. The expiry flag and value come from the expire element.
                    Dim pwd As New List.ListItem.Password(user, strDescription, _
                        strUsername, String.Empty, strPassword, strUrl, String.Empty, _
                        String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
                        String.Empty, String.Empty, strComments, AutoComplete.AutoCompleteMode.Smart, blnHasExpiryDate, longDateExpires, 0, 0, _
                            Options.DefaultOptions.PasswordGeneratorPasswordLength, _
                            Options.DefaultOptions.PasswordGeneratorMinimumUppercaseLetters, _
                            Options.DefaultOptions.PasswordGeneratorMinimumLowercaseLetters, _
                            Options.DefaultOptions.PasswordGeneratorMinimumNumbers, _
                            Options.DefaultOptions.PasswordGeneratorMinimumSpecialCharacters, _
                            Options.DefaultOptions.PasswordGeneratorMinimumCustomCharacters, _
                            Options.DefaultOptions.PasswordGeneratorCustomCharacters, file)
                    With pwd
                        ' An attachment is added only when both a nonempty description and decoded
                        ' data were read; either one alone is dropped.
                        If Not String.IsNullOrEmpty(strAttachmentDescription) AndAlso (attachmentData IsNot Nothing) Then .Files.Add(strAttachmentDescription, New Marshal.SecureData(user, CType(pwd, List.ListItem.Record), attachmentData))
                        .DateCreated = longDateCreated
                        .DateLastModified = longDateLastModified
                        ' The password-change date is taken from the creation time.
                        .DatePasswordLastModified = longDateCreated
                    End With
                    Return pwd
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Clear and delete the attachment data.
                    If attachmentData IsNot Nothing Then
                        ' Runs on success and failure, overwriting the decoded bytes with zeros
                        ' and dropping the reference.
                        Array.Clear(attachmentData, 0, attachmentData.Length)
                        attachmentData = Nothing
                    End If
                End Try
            End Function

            ''' <summary>
            ''' Gets the path to the file.
            ''' </summary>
            Public ReadOnly Property Path() As String Implements IImportableTextFile.Path
                Get
                    Return m_Path
                End Get
            End Property

            ''' <summary>
            ''' Creates an instance of the class.
            ''' </summary>
            ''' <param name="path">The path to the file.</param>
            Public Sub New(ByVal path As String)
                m_Path = path
            End Sub

        End Class

        ''' <summary>
        ''' Represents a Password Vault XML file.
        ''' </summary>
        Partial Public Class PasswordVaultXmlFile
            Implements IImportableTextFile

            ''' <summary>
            ''' Imports the file into the specified password vault file.
            ''' </summary>
            ''' <param name="file">The password vault file.</param>
            ''' <param name="user">The password vault user.</param>
            ''' <param name="progressCallback">The progress callback.</param>
            ''' <returns>An ImportFileResult.</returns>
            Public Function Import(ByVal file As Zalnezo.File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ImportProgressCallback) As ImportFileResult Implements IImportableTextFile.Import
                Dim xrs As XmlReaderSettings = New XmlReaderSettings
                Dim xr As XmlReader = Nothing
                Dim cPasswords As Integer = 0 ' Stores the current number of passwords being examined.
                Dim cIdentities As Integer = 0 ' Stores the current number of identities being examined.
                ' Counts record elements of every type, so it is the shared progress denominator
                ' for passwords and identities together.
                Dim tPasswords As Integer = 0 ' Stores the total number of records to be examined.

                ' Open the reader and calculate the number of passwords and identities.
                With xrs
                    .CloseInput = True
                    .ProhibitDtd = False
                    .XmlResolver = Nothing
                End With

                Try
                    xr = XmlReader.Create(Path, xrs)
                    While xr.Read
                        ' Every record element is counted regardless of its type attribute.
                        If xr.NodeType = XmlNodeType.Element AndAlso String.Compare(xr.Name, "record", StringComparison.InvariantCultureIgnoreCase) = 0 Then tPasswords += 1
                    End While
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    If xr IsNot Nothing Then xr.Close()
                End Try

                ' Get the number of passwords in all other open password vault files.
                Dim openFile As Zalnezo.File.VaultFile
                Dim nPasswords As Integer ' Stores the number of passwords in all open password vault files.
                ' Kept apart from nPasswords because identities have their own trial maximum.
                Dim nIdentities As Integer ' Stores the number of identities in all open password vault files.
                For Each openFile In Zalnezo.File.Files
                    nPasswords += openFile.CountRecordsAllUsers(List.ListItemType.Password)
                    nIdentities += openFile.CountRecordsAllUsers(List.ListItemType.Identity)
                Next

                ' Add passwords.
                Try
                    xr = XmlReader.Create(Path, xrs)
                    While xr.Read

                        With xr
                            If .NodeType = XmlNodeType.Element Then ' An XML element has been found.
                                Select Case .Name.ToLowerInvariant
                                    ' A password group.
                                    Case "group"

                                        ' Same subtree handling as in the other XML importer:
                                        ' closing xrOuter leaves the outer reader on the group's
                                        ' end tag.
                                        Dim xrOuter As XmlReader = .ReadSubtree
                                        Dim group As List.ListItem.Group
                                        Dim strDescriptionBase As String
                                        Dim i As Integer

                                        Try
                                            ' Import a group and use its description as a base.
                                            group = ImportGroup(xrOuter, _
                                                file, user, progressCallback, cPasswords, cIdentities, tPasswords, _
                                                nPasswords, nIdentities)
                                            strDescriptionBase = group.Description
                                            i = 1
                                            ' Remove duplicate descriptions.
                                            While file.Items.Items(List.ListItemType.Group, _
                                                strDescriptionBase, Nothing) IsNot Nothing
                                                i += 1
                                                strDescriptionBase = group.Description & _
                                                    " (" & i.ToString & ")"
                                            End While
                                            If i > 1 Then group.Description = strDescriptionBase
                                            ' Add the password group to the file.
                                            file.Items.Items.Add(group)
                                        Catch ex As Exception
                                            Throw New Exception(ex.Message, ex)
                                        Finally
                                            If xrOuter IsNot Nothing Then xrOuter.Close()
                                        End Try

                                        ' A password or identity record.
                                    Case "record"

                                        ' The type attribute, compared without regard to case,
                                        ' picks the item kind. A record of any other type is not
                                        ' imported, neither counter changes, and the outer loop
                                        ' steps into its children.
                                        Select Case .GetAttribute("type").ToLowerInvariant
                                            Case "password"

                                                Dim xrOuter As XmlReader = .ReadSubtree

                                                Try
                                                    ' Passwords are gated only by password counts.
                                                    If Version.Release <> Version.ReleaseType.Trial _
                                                        OrElse (cPasswords + nPasswords) < Version.MaxTrialPasswords _
                                                        Then
                                                        file.Items.Items.Add(ImportPassword(xrOuter, file, user))
                                                    End If
                                                Catch ex As Exception
                                                    Throw New Exception(ex.Message, ex)
                                                Finally
                                                    If xrOuter IsNot Nothing Then xrOuter.Close()
                                                End Try
                                                cPasswords += 1
                                                ' Progress combines both counters over the record
                                                ' total. After 2 passwords and 1 identity out of 6
                                                ' records, the callback receives 0.5.
                                                progressCallback((cPasswords + cIdentities) / tPasswords)
                                            Case "identity"

                                                Dim xrOuter As XmlReader = .ReadSubtree

                                                Try
                                                    ' Identities are gated by their own limit, so in a
                                                    ' trial, identities can still be imported after
                                                    ' passwords have reached their cap.
                                                    If Version.Release <> Version.ReleaseType.Trial _
                                                        OrElse (cIdentities + nIdentities) < Version.MaxTrialIdentities _
                                                        Then
                                                        file.Items.Items.Add(ImportIdentity(xrOuter, file, user))
                                                    End If
                                                Catch ex As Exception
                                                    Throw New Exception(ex.Message, ex)
                                                Finally
                                                    If xrOuter IsNot Nothing Then xrOuter.Close()
                                                End Try
                                                cIdentities += 1
                                                progressCallback((cPasswords + cIdentities) / tPasswords)
                                        End Select
                                End Select
                            End If
                        End With
                    End While
                    file.Modified = True
                    ' SuccessTrialLimited is returned if either kind went strictly past its own
                    ' limit.
                    If Version.Release = Version.ReleaseType.Trial _
                        AndAlso _
                        ((cPasswords + nPasswords > Version.MaxTrialPasswords) _
                        OrElse (cIdentities + nIdentities > Version.MaxTrialIdentities)) _
                        Then
                        Return ImportFileResult.SuccessTrialLimited
                    Else
                        Return ImportFileResult.Success
                    End If
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    If xr IsNot Nothing Then xr.Close()
                End Try
            End Function

        End Class

    End Class
End Class
