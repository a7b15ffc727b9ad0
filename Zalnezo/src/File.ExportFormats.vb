' Declares the contracts and result codes for importing text and vault files, and implements three
' exporters that write a vault's records out as character-delimited text, KeePassX-style XML and
' the application's own XML format. Each exporter's Export opens a writer on its Path, writes any
' header or root elements, then hands the writer to ExportIterateChildren. In the delimited and
' KeePassX classes, ExportIterateChildren walks file.Items recursively in the user's sort order.
' For each password it opens a per-record key cache, writes the decrypted fields, disposes the
' cache and raises a shared ByRef counter that feeds the progress callback as a fraction of a
' precounted total. Failures are rethrown wrapped at every level, and the writer is closed in a
' Finally block whether or not the export completed.
Imports System.IO
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Zalnezo.List.ListItem
Imports System.Text
Imports System.Windows

Partial Public Class File

#Region "class ImportOperations"
    Partial Public Class ImportOperations

#Region "interface IImportableTextFile"
        ''' <summary>
        ''' Contract for a source that reads a text file from Path into an existing vault file on
        ''' behalf of a user, reporting progress as it goes.
        ''' </summary>
        Public Interface IImportableTextFile
            ' Gets the path to the file being (to be) imported
            ReadOnly Property Path As String

            ''' <summary>
            ''' Receives the target vault file and acting user, and reports the outcome through
            ''' ImportFileResult rather than a Boolean, so a caller can tell a limited success apart
            ''' from a full one.
            ''' </summary>
            Function Import(ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ImportProgressCallback) As ImportFileResult
        End Interface
#End Region

#Region "interface IImportableVaultFile"
        ''' <summary>
        ''' Contract for importing another vault file, where the source's keys must be checked
        ''' against supplied credentials before its records are read.
        ''' </summary>
        Public Interface IImportableVaultFile
            ' Gets the path to the file being (to be) imported
            ReadOnly Property Path As String

            ''' <summary>
            ''' The credentials arrive as Object, so each implementer decides which concrete type it
            ''' accepts; the Boolean result reports whether they match the source file.
            ''' </summary>
            Function CheckKeys(ByVal credentials As Object) As Boolean

            Function ImportVaultFile(ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ImportProgressCallback) As ImportVaultFileResult
        End Interface
#End Region

#Region "types"
        ''' <summary>
        ''' Outcome of IImportableTextFile.Import; SuccessTrialLimited is a success value separate
        ''' from Success, and UnspecifiedFailure is the only failure value.
        ''' </summary>
        Public Enum ImportFileResult
            Success
            SuccessTrialLimited
            UnspecifiedFailure
        End Enum


        ''' <summary>
        ''' Outcome of IImportableVaultFile.ImportVaultFile, with one success and one failure value.
        ''' </summary>
        Public Enum ImportVaultFileResult
            Success
            UnspecifiedFailure
        End Enum


        ''' <summary>
        ''' Callback an importer invokes with its progress as a Double; the scale is left to the
        ''' implementer.
        ''' </summary>
        Public Delegate Sub ImportProgressCallback(ByVal progress As Double)
#End Region

#Region "class PasswordVaultXmlFile"
        Partial Public Class PasswordVaultXmlFile
            Implements IImportableTextFile

            ''' <summary>
            ''' Set once by the constructor and never changed, so Path always reports the location
            ''' given at construction.
            ''' </summary>
            Private m_Path As String

            Public ReadOnly Property Path As String Implements IImportableTextFile.Path
                Get
                    Return m_Path
                End Get
            End Property

            ''' <summary>
            ''' The import-side PasswordVaultXmlFile only stores the path; it is a different nested
            ''' class from the export-side PasswordVaultXmlFile further down, even though both share
            ''' a name.
            ''' </summary>
            Public Sub New(ByVal path As String)
                m_Path = path
            End Sub
        End Class
#End Region

    End Class
#End Region

#Region "class ExportOperations"
    Partial Public Class ExportOperations

#Region "class CharacterDelimitedFile"
        Partial Public Class CharacterDelimitedFile
            Implements IExportableTextFile
            ''' <summary>
            ''' Character written between columns, both in the header line and in every record row.
            ''' </summary>
            Private m_Delimiter As Char
            ''' <summary>
            ''' When True, Export writes a quoted header line of localized field names before any
            ''' records.
            ''' </summary>
            Private m_ExportFieldNames As Boolean
            ''' <summary>
            ''' Ordered list of columns; the position of each entry here is its column position in
            ''' the output, and the same field may appear more than once.
            ''' </summary>
            Private m_Fields() As File.CharacterDelimitedFile.PasswordFields
            Private m_Path As String

            Public ReadOnly Property Delimiter As Char
                Get
                    Return m_Delimiter
                End Get
            End Property

            Public ReadOnly Property ExportFieldNames As Boolean
                Get
                    Return m_ExportFieldNames
                End Get
            End Property

            ''' <summary>
            ''' Hands back the stored array itself, so a caller that changes its elements changes
            ''' the columns of any later export.
            ''' </summary>
            Public ReadOnly Property Fields As File.CharacterDelimitedFile.PasswordFields()
                Get
                    Return m_Fields
                End Get
            End Property

            ''' <summary>
            ''' Writes an optional header line and then one row per password the walker reaches.
            ''' Groups add no row, so the folder structure is flattened. StreamWriter is opened with
            ''' append set to False, so an existing file at Path is truncated. If the export fails
            ''' partway, the rows already written stay on disk.
            ''' </summary>
            Public Function Export(ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ExportProgressCallback) As ExportFileResult Implements IExportableTextFile.Export
                Dim sw As StreamWriter = Nothing
                Dim cPasswords As Integer = 0 '(used to keep track of how many passwords have been processed, so we can report progress back to the form)
                ' Denominator for progress reporting; the walker divides its running count by this
                ' value after each password row.
                Dim totalPasswords As Integer = file.CountUserRecordAccess(user, List.ListItemType.Password)

                Try
                    'open the file and get a stream writer to it, with utf-8 encoding, overwriting any existing file
                    sw = New StreamWriter(Me.Path, False, System.Text.Encoding.UTF8)

                    'If specified (which means the user asked to), write the field names out as the first line
                    If Me.ExportFieldNames Then
                        ' Header text is looked up in the import/export wizard's string resources,
                        ' so column titles follow the UI culture that ResourceManager resolves at
                        ' run time.
                        Dim resMan As New System.Resources.ResourceManager("Zalnezo.frmImportExportWizard.Strings", GetType(frmImportExportWizard).Assembly)
                        ' If Fields is empty the loop never runs, so no header line and not even a
                        ' line break is written; the same holds for every record row.
                        For i As Integer = 0 To Me.Fields.Count - 1
                            ' Each header cell is the localized name wrapped in double quotes. A
                            ' Fields value with no matching Case writes nothing, yet the delimiter
                            ' logic below still runs, giving an empty column.
                            Select Case Me.Fields(i)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Description
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldDescriptionDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Username
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldUsernameDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Email
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldEmailDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Password
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldPasswordDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Url
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldUrlDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom1Descriptor
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCustom1DescriptorDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom1
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCustom1DisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom2Descriptor
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCustom2DescriptorDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom2
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCustom2DisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom3Descriptor
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCustom3DescriptorDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom3
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCustom3DisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom4Descriptor
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCustom4DescriptorDisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom4
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCustom4DisplayText"))
                                    sw.Write(""""c)
                                Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Comments
                                    sw.Write(""""c)
                                    sw.Write(resMan.GetString("FieldCommentsDisplayText"))
                                    sw.Write(""""c)
                            End Select
                            ' Puts the delimiter after every column but the last and ends the line
                            ' after the last. For example, with three fields and a comma you get
                            ' "A","B","C" followed by a line break, with no trailing comma.
                            If i < Me.Fields.Count - 1 Then
                                sw.Write(Me.Delimiter)
                            Else
                                sw.WriteLine()
                            End If
                        Next
                    End If

                    'export our root items
                    ExportIterateChildren(sw, file.Items, file, user, progressCallback, cPasswords, totalPasswords)

                    sw.Flush()
                Catch ex As Exception
                    ' Rethrows with the same message and the original exception as InnerException;
                    ' because each recursive level of ExportIterateChildren also wraps, an error
                    ' in a nested group arrives here already wrapped once per level.
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Runs on success and on failure, so the file handle is released even when a
                    ' record could not be written.
                    If Not sw Is Nothing Then sw.Close()
                End Try
            End Function

            ''' <summary>
            ''' cPasswords is ByRef so the count keeps growing across recursive calls into
            ''' subgroups; passed ByVal, each group would restart from its caller's value and
            ''' reported progress would jump backwards.
            ''' </summary>
            Private Sub ExportIterateChildren(ByVal sw As StreamWriter, ByVal groupParent As List.ListItem.Group, ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ExportProgressCallback, ByRef cPasswords As Integer, ByVal totalPasswords As Integer)
                Try
                    ' Children are sorted with the user's SortKey before writing, so rows appear
                    ' in the same order the user sees, with a subgroup's rows inserted where that
                    ' subgroup sorts among its siblings.
                    Dim items() As List.ListItem = groupParent.Items.ItemsSorted(user, user.SortKey)
                    For Each item As List.ListItem In items
                        If TypeOf item Is List.ListItem.Group Then
                            ' Recursion is depth-first and writes nothing for the group itself;
                            ' only its password descendants produce rows.
                            ExportIterateChildren(sw, CType(item, List.ListItem.Group), file, user, progressCallback, cPasswords, totalPasswords)
                        ElseIf TypeOf item Is List.ListItem.Password Then
                            'exporting a password in .cs form
                            Dim pwd As List.ListItem.Password = CType(item, List.ListItem.Password)
                            'as well as decrypting the explicit information, let's decrypt all the "hidden" stuff so we can put it out all in one sweep
                            'I think this actually makes sense from a security standpoint - you have one decryption key and you burn through it once per record, and then you're done
                            Dim keyCache As New Marshal.Security.RecordKeyIVCache(pwd, user)
                            ' Field order and the delimiter/line-break rule mirror the header loop
                            ' exactly, so every row lines up with the header columns.
                            With sw
                                For i As Integer = 0 To Me.Fields.Count - 1
                                    Select Case Me.Fields(i)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Description
                                            .Write(""""c)
                                            ' Every value is quoted and each embedded double quote
                                            ' is doubled, so a value a"b is written as "a""b".
                                            ' Delimiters and line breaks inside values stay safely
                                            ' within the quotes. The description comes from
                                            ' DescriptionCached(user) rather than the key cache.
                                            .Write(pwd.DescriptionCached(user).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Username
                                            .Write(""""c)
                                            .Write(pwd.Username(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Email
                                            .Write(""""c)
                                            .Write(pwd.Email(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Password
                                            .Write(""""c)
                                            .Write(pwd.Password(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Url
                                            .Write(""""c)
                                            .Write(pwd.Url(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom1Descriptor
                                            .Write(""""c)
                                            .Write(pwd.Custom1Descriptor(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom1
                                            .Write(""""c)
                                            .Write(pwd.Custom1(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom2Descriptor
                                            .Write(""""c)
                                            .Write(pwd.Custom2Descriptor(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom2
                                            .Write(""""c)
                                            .Write(pwd.Custom2(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom3Descriptor
                                            .Write(""""c)
                                            .Write(pwd.Custom3Descriptor(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom3
                                            .Write(""""c)
                                            .Write(pwd.Custom3(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom4Descriptor
                                            .Write(""""c)
                                            .Write(pwd.Custom4Descriptor(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Custom4
                                            .Write(""""c)
                                            .Write(pwd.Custom4(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                        Case Zalnezo.File.CharacterDelimitedFile.PasswordFields.Comments
                                            .Write(""""c)
                                            .Write(pwd.Comments(keyCache).Replace("""", """"""))
                                            .Write(""""c)
                                    End Select
                                    If (i < Me.Fields.Count - 1) Then
                                        .Write(Me.Delimiter)
                                    Else
                                        .WriteLine()
                                    End If
                                Next
                            End With
                            ' Disposed once the whole row is written, so every field of the record
                            ' is decrypted through the same cache before it is released.
                            keyCache.Dispose()

                            'increment our passwords exported and update the status window
                            cPasswords += 1
                            ' Reports the fraction done, for example 3 rows out of 4 counted
                            ' passwords gives 0.75. The callback must not be Nothing, or Invoke
                            ' throws and the export stops.
                            progressCallback.Invoke(CDbl(cPasswords) / totalPasswords)
                        Else
                            'don't do anything if we're a separator or unknown item type
                        End If
                    Next
                Catch ex As Exception
                    ' Same wrapping as in Export: the message is kept and the original exception
                    ' becomes InnerException.
                    Throw New Exception(ex.Message, ex)
                End Try
            End Sub

            Public ReadOnly Property Path As String Implements IExportableTextFile.Path
                Get
                    Return m_Path
                End Get
            End Property

            ''' <summary>
            ''' Stores the arguments as given, including the fields array reference, so the array is
            ''' not copied.
            ''' </summary>
            Public Sub New(ByVal path As String, ByVal delimiter As Char, ByVal fields() As File.CharacterDelimitedFile.PasswordFields, ByVal exportFieldNames As Boolean)
                m_Path = path
                m_Delimiter = delimiter
                m_Fields = fields
                m_ExportFieldNames = exportFieldNames
            End Sub

        End Class
#End Region

#Region "class KeePassXXmlFile"
        Partial Public Class KeePassXXmlFile
            Implements IExportableTextFile

            ''' <summary>
            ''' Custom date pattern with escaped literal separators: four-digit year, month and day
            ''' joined by hyphens, a literal T, then 24-hour hours, minutes and seconds joined by
            ''' colons. It carries no time zone suffix.
            ''' </summary>
            Private ReadOnly DateFormat As String = "yyyy\-MM\-dd\THH\:mm\:ss"   '(an ISO 8601 format string)
            Private m_Path As String

            ''' <summary>
            ''' Builds one root group titled with the vault's name and nests everything inside it.
            ''' Groups become nested group elements and passwords become entry elements.
            ''' </summary>
            Public Function Export(ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ExportProgressCallback) As ExportFileResult Implements IExportableTextFile.Export
                Dim xw As XmlWriter = Nothing
                Dim xws As New XmlWriterSettings()
                Dim cPasswords As Integer = 0 '(used to keep track of how many passwords have been processed, so we can report progress back to the form)
                Dim totalPasswords As Integer = file.CountUserRecordAccess(user, List.ListItemType.Password)

                Try
                    With xws
                        ' The output is UTF-8 and indented, one element per line.
                        .CloseOutput = True
                        .Encoding = System.Text.Encoding.UTF8
                        .Indent = True
                    End With
                    ' Creating the writer from a path creates the file at Path, replacing any
                    ' existing file.
                    xw = XmlWriter.Create(Me.Path, xws)
                    With xw
                        ' The doctype name is written with no public or system identifier.
                        .WriteDocType("KEEPASS_DATABASE", Nothing, Nothing, Nothing)
                        .WriteStartElement("database")             '<database>
                        .WriteStartElement("group")               '<group>
                        .WriteElementString("title", file.Name)      '<title>file.name</title>
                        ' The same fixed icon value is written for the root group here and for
                        ' every nested group below.
                        .WriteElementString("icon", "13")           '<icon>...</icon>
                        ' All top-level vault items become children of this single root group.
                        ExportIterateChildren(xw, file.Items, file, user, progressCallback, cPasswords, totalPasswords)
                        .WriteEndElement()                         '</group>
                        .WriteEndElement()                         '</database>
                        .WriteEndDocument()
                    End With
                Catch ex As Exception
                    ' The message is kept and the original exception is wrapped as InnerException.
                    Throw New Exception(ex.Message, ex)
                Finally
                    If Not xw Is Nothing Then
                        ' Flush and Close run even after a failure, so the handle is released.
                        xw.Flush()
                        xw.Close()
                    End If
                End Try
            End Function


            ''' <summary>
            ''' Same depth-first walk as the delimited exporter, but here groups are kept as nested
            ''' XML, so the output preserves the folder hierarchy.
            ''' </summary>
            Private Sub ExportIterateChildren(ByVal xw As XmlWriter, ByVal groupParent As List.ListItem.Group, ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ExportProgressCallback, ByRef cPasswords As Integer, ByVal totalPasswords As Integer)
                Try
                    ' Siblings are written in the user's sort order.
                    Dim items() As List.ListItem = groupParent.Items.ItemsSorted(user, user.SortKey)
                    For Each item As List.ListItem In items
                        If TypeOf item Is List.ListItem.Group Then
                            'item is (probably) a group; recurse through its children
                            Dim group As List.ListItem.Group = CType(item, List.ListItem.Group)
                            With xw
                                .WriteStartElement("group")             '<group>
                                ' The group's Description becomes its title, and its children are
                                ' written inside it before the group element is closed.
                                .WriteElementString("title", group.Description)   '<title>description</title>
                                .WriteElementString("icon", "13")         '<icon>...</icon>
                                ExportIterateChildren(xw, group, file, user, progressCallback, cPasswords, totalPasswords)
                                .WriteEndElement()                       '</group>
                            End With
                        ElseIf TypeOf item Is List.ListItem.Password Then
                            ' Each password becomes one entry element whose child order is title,
                            ' username, password, url, comment, the optional attachment, icon, the
                            ' three dates and expire.
                            Dim pwd As List.ListItem.Password = CType(item, List.ListItem.Password)
                            'as well as decrypting the explicit information, let's decrypt all the "hidden" stuff so we can put it out all in one sweep
                            'I think this actually makes sense from a security standpoint - you have one decryption key and you burn through it once per record, and then you're done
                            Dim keyCache As New Marshal.Security.RecordKeyIVCache(pwd, user)
                            With xw
                                .WriteStartElement("entry")
                                ' Only title uses DescriptionCached; the other fields are
                                ' decrypted through keyCache.
                                .WriteElementString("title", pwd.DescriptionCached(user))
                                .WriteElementString("username", pwd.Username(keyCache))
                                .WriteElementString("password", pwd.Password(keyCache))
                                .WriteElementString("url", pwd.Url(keyCache))
                                .WriteElementString("comment", pwd.Comments(keyCache))
                                'export the attached files data (keepass 2.x can only import one attachment per entry)
                                If pwd.Files.Count > 0 Then
                                    ' Takes the first key of the Files collection in that
                                    ' collection's enumeration order; any further attachments are
                                    ' left out of the entry.
                                    Dim filename As String = CStr(pwd.Files.Keys.Cast(Of Object).ElementAtOrDefault(0))
                                    .WriteElementString("bindesc", filename)
                                    ' The attachment bytes are decrypted with the same key cache
                                    ' as the text fields and then Base64 encoded, so binary data
                                    ' can sit inside an XML text element.
                                    Dim data As Byte() = pwd.Files(filename).UnsecureToByteArray(keyCache)
                                    Dim base64data As String = Convert.ToBase64String(data)
                                    .WriteElementString("bin", base64data)
                                End If
                                'export *FILE ICON* gah
                                .WriteElementString("icon", "0")
                                'export the dates
                                .WriteElementString("creation", DateTime.FromFileTime(pwd.DateCreated).ToString(DateFormat))    'creation date
                                ' lastaccess is stamped with the moment of export, not with a
                                ' value stored on the record.
                                .WriteElementString("lastaccess", Date.Now.ToString(DateFormat))                       'last access date
                                ' Creation and modification values are read as Windows file times
                                ' through FromFileTime, which also converts them to local time
                                ' before formatting.
                                .WriteElementString("lastmod", DateTime.FromFileTime(pwd.DateLastModified).ToString(DateFormat)) 'last mod date
                                'and the expiration
                                .WriteStartElement("expire")
                                ' When expiration is off, the element holds the literal text Never
                                ' instead of a date.
                                If pwd.PasswordExpirationEnabled Then
                                    ' The expiration value is passed to the DateTime(ticks)
                                    ' constructor, not FromFileTime, and is formatted with the
                                    ' same pattern as the other dates.
                                    .WriteString(New DateTime(pwd.PasswordExpirationDate).ToString(DateFormat))
                                Else
                                    .WriteString("Never")
                                End If
                                ' Closes expire.
                                .WriteEndElement()
                                ' Closes entry; both must close before the next sibling or the
                                ' parent group closes.
                                .WriteEndElement()
                            End With
                            ' Released only after the attachment has been decrypted, since that
                            ' read also uses the cache.
                            keyCache.Dispose()

                            'increment our passwords exported and update the status window
                            cPasswords += 1
                            ' Same running fraction as the delimited exporter; the total was
                            ' counted before the walk began.
                            progressCallback.Invoke(CDbl(cPasswords) / totalPasswords)
                        Else
                            'don't do anything if we're a separator or unknown item type
                        End If
                    Next
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            End Sub


            Public ReadOnly Property Path As String Implements IExportableTextFile.Path
                Get
                    Return m_Path
                End Get
            End Property

            ''' <summary>
            ''' Stores the path only; the file is not touched until Export runs.
            ''' </summary>
            Public Sub New(ByVal path As String)
                m_Path = path
            End Sub

        End Class
#End Region

#Region "class PasswordVaultXmlFile"
        Partial Public Class PasswordVaultXmlFile
            Implements IExportableTextFile

            Private m_Path As String

            ''' <summary>
            ''' Writes the application's own XML format under a single file root element, then
            ''' returns Success once the document has been ended.
            ''' </summary>
            Public Function Export(ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ExportProgressCallback) As ExportFileResult Implements IExportableTextFile.Export
                Dim xw As XmlWriter = Nothing
                Dim xws As New XmlWriterSettings()
                Dim cPasswords As Integer = 0 '(used to keep track of how many passwords have been processed, so we can report progress back to the form)
                ' The progress denominator counts Identity records as well as Password records, so
                ' the walker is expected to advance cPasswords for both kinds.
                Dim totalPasswords As Integer = file.CountUserRecordAccess(user, List.ListItemType.Password) + file.CountUserRecordAccess(user, List.ListItemType.Identity)
                Try
                    With xws
                        .CloseOutput = True
                        .Encoding = System.Text.Encoding.UTF8
                        .Indent = True
                    End With
                    xw = XmlWriter.Create(Me.Path, xws)
                    With xw
                        ' Unlike the KeePassX export, this one begins with an explicit XML
                        ' declaration ahead of the doctype.
                        .WriteStartDocument()
                        .WriteDocType("PASSWORDVAULT_XML", Nothing, Nothing, Nothing)
                        .WriteStartElement("file")    'open root element
                        ' The root carries the current application version as an attribute,
                        ' recording which version wrote the file.
                        .WriteAttributeString("version", Version.CurrentVersion.ToString())
                        ' The counter and total are passed into this class's own
                        ' ExportIterateChildren, which must write each record between the root's
                        ' start and end tags.
                        ExportIterateChildren(xw, file.Items, file, user, progressCallback, cPasswords, totalPasswords)
                        .WriteEndElement()           'close root element
                        .WriteEndDocument()
                    End With
                    ' The Return is inside Try, so the Finally block below still flushes and
                    ' closes the writer before the result reaches the caller.
                    Return ExportFileResult.Success
                Catch ex As Exception
                    ' The original exception is kept as InnerException with its message copied.
                    Throw New Exception(ex.Message, ex)
                Finally
                    If Not xw Is Nothing Then
                        ' Runs on every path out of the Try, success or failure.
                        xw.Flush()
                        xw.Close()
                    End If
                End Try
            End Function

        End Class
#End Region

    End Class
#End Region

End Class
