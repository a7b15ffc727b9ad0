' Writes a vault's groups and records into an XML export document, and makes, records and restores
' timestamped copies of the vault file. Export walks the group tree depth-first in the user's sort
' order. It nests a group element per group and a record element per password or identity record,
' decrypts each field through a per-record key cache, and reports progress after every record
' through a callback. Backup copies the vault into a backup folder under a time-stamped name,
' marks the copy read-only and appends an entry to a hidden BackupRegistry.xml kept in that
' folder. Restore and PurgeBackup later search that registry by source path and file name. Restore
' copies a backup over the vault and then deletes that backup and its registry entry.
Imports System.IO
Imports System.Text
Imports System.Xml

Partial Public Class File

#Region "Export Operations"

  Partial Public Class ExportOperations

    ''' <summary>
    ''' Receives the share of records exported so far as a Double; ExportIterateChildren passes the
    ''' running record count divided by the total after each record it writes.
    ''' </summary>
    Public Delegate Sub ExportProgressCallback(ByVal progress As Double)


    ''' <summary>
    ''' Outcome of IExportableTextFile.Export; only these two values are defined.
    ''' </summary>
    Public Enum ExportFileResult
      Success
      UnspecifiedFailure
    End Enum

    ''' <remarks>
    ''' Implementers of this interface must be careful to correctly set the file's mode,
    ''' access, and share permissions within their constructor.
    ''' </remarks> 
    Public Interface IExportableTextFile

      ''' <summary>
      ''' Target path of the export; PasswordVaultXmlFile returns the value given to its
      ''' constructor.
      ''' </summary>
      ReadOnly Property Path As String

      ''' <summary>
      ''' Writes the vault's contents as seen by the given user, calling progressCallback as records
      ''' are written and reporting the outcome as an ExportFileResult.
      ''' </summary>
      Function Export(ByVal file As VaultFile, ByVal user As Users.User, ByVal progressCallback As ExportProgressCallback) As ExportFileResult

    End Interface

    Partial Public Class PasswordVaultXmlFile
      Implements IExportableTextFile

      ''' <summary>
      ''' Writes every item under groupParent to xw, descending into subgroups so the XML nests the
      ''' same way the groups do. cRecords is ByRef, so the count keeps growing across recursive
      ''' calls and each progress report covers records written anywhere in the tree. Groups
      ''' themselves are not counted. totalRecords is only used as the divisor for progress. Items
      ''' that are neither groups nor password or identity records produce no output.
      ''' </summary>
      Private Sub ExportIterateChildren(ByVal xw As Xml.XmlWriter, ByVal groupParent As List.ListItem.Group, ByVal file As VaultFile, ByVal user As Users.User, ByVal progressCallback As ExportProgressCallback, ByRef cRecords As Integer, ByVal totalRecords As Integer)
        'iterate through groups & their children, possibly recursively
        'then, create nodes for each child

        Try

          'iterate through children
          For Each item As Zalnezo.List.ListItem In groupParent.Items.ItemsSorted(user, user.SortKey)
            'determine type of item
            If TypeOf item Is Zalnezo.List.ListItem.Group Then

              'item is Group
              Dim group As Zalnezo.List.ListItem.Group = DirectCast(item, Zalnezo.List.ListItem.Group)

              ' The group element is opened and its description written, then the recursive call
              ' fills it with the group's children before WriteEndElement closes it; moving the
              ' recursion after the end tag would flatten the hierarchy.
              With xw
                .WriteStartElement("group")
                .WriteElementString("description", group.Description)
                ExportIterateChildren(xw, group, file, user, progressCallback, cRecords, totalRecords)
                .WriteEndElement()
              End With

            Else

              ' Only password and identity records produce output; the inner layout of a record
              ' element differs by type, which the type attribute marks.
              If TypeOf item Is Zalnezo.List.ListItem.Password Then

                'item is Password record
                Dim passwordRecord As Zalnezo.List.ListItem.Password = DirectCast(item, Zalnezo.List.ListItem.Password)

                ' One key cache per record, built from the record and the user, is handed to every
                ' encrypted field accessor below and disposed once the record element is complete.
                Dim keyIVCache As New Marshal.Security.RecordKeyIVCache(passwordRecord, user)

                With xw
                  'write the start tag
                  .WriteStartElement("record")
                  .WriteAttributeString("type", "password")

                  'write all fields
                  .WriteElementString("description", passwordRecord.DescriptionCached(Nothing))
                  ' Each accessor takes the key cache and returns the field as plain text;
                  ' WriteElementString escapes characters that are special in XML.
                  .WriteElementString("username", passwordRecord.Username(keyIVCache))
                  .WriteElementString("email", passwordRecord.Email(keyIVCache))
                  .WriteElementString("password", passwordRecord.Password(keyIVCache))
                  ' All stored URLs are listed inside urls, and the single url element written
                  ' after the list holds the record's Url value on its own.
                  .WriteStartElement("urls")
                  For Each url As String In passwordRecord.Urls.GetAllUrls(keyIVCache)
                    .WriteElementString("url", url)
                  Next
                  .WriteEndElement()
                  .WriteElementString("url", passwordRecord.Url(keyIVCache))
                  .WriteElementString("comments", passwordRecord.Comments(keyIVCache))
                  .WriteStartElement("customfields")
                  ' Custom fields are written in the order GetAllCustomFields returns them, each
                  ' as a name and value pair.
                  For Each cf As List.CustomField In passwordRecord.CustomFields.GetAllCustomFields(keyIVCache)
                    .WriteStartElement("customfield")
                    .WriteElementString("name", cf.Descriptor)
                    .WriteElementString("value", cf.Value)
                    .WriteEndElement()
                  Next
                  'write any missing custom fields (up to 4)
                  For i As Integer = (1) To (4 - passwordRecord.CustomFields.Count())
                    .WriteStartElement("customfield")
                    .WriteElementString("name", String.Empty)
                    .WriteElementString("value", String.Empty)
                    .WriteEndElement()
                  Next
                  .WriteEndElement()
                  .WriteStartElement("attachments")
                  ' Files is enumerated as DictionaryEntry pairs: the key is the attachment name
                  ' and the value a SecureData holding its contents.
                  For Each attachment As DictionaryEntry In passwordRecord.Files
                    .WriteStartElement("attachment")
                    .WriteElementString("name", CStr(attachment.Key))
                    ' The attachment bytes are decrypted with the record's key cache and
                    ' Base64-encoded so binary content can be carried as XML text.
                    .WriteElementString("data", Convert.ToBase64String(DirectCast(attachment.Value, Zalnezo.Marshal.SecureData).UnsecureToByteArray(keyIVCache)))
                    .WriteEndElement()
                  Next
                  .WriteEndElement()
                  ' These timestamps are stored as Windows file times; FromFileTimeUtc turns them
                  ' into UTC dates, so the literal Z at the end of DateFormat matches the value
                  ' written.
                  .WriteElementString("created", Date.FromFileTimeUtc(passwordRecord.DateCreated).ToString(DateFormat))
                  .WriteElementString("modified", Date.FromFileTimeUtc(passwordRecord.DateLastModified).ToString(DateFormat))
                  .WriteElementString("passwordmodified", Date.FromFileTimeUtc(passwordRecord.DatePasswordLastModified).ToString(DateFormat))
                  ' The expiry element is always present: a short date when expiration is enabled,
                  ' otherwise the word Never.
                  .WriteStartElement("expiry")
                  If passwordRecord.PasswordExpirationEnabled Then
                    ' The expiration date is stored as .NET ticks, not a file time. Only the
                    ' date part is kept.
                    .WriteString(New Date(passwordRecord.PasswordExpirationDate).ToString(DateFormatShort))
                  Else
                    .WriteString("Never")
                  End If
                  .WriteEndElement()
                  ' The reminder value is written in its default ToString form.
                  .WriteElementString("expiryreminder", passwordRecord.PasswordExpirationReminder.ToString())

                  'write the end tag
                  .WriteEndElement()
                End With

                ' Dispose comes only after the end tag, since every field above still reads
                ' through the cache.
                keyIVCache.Dispose()

                cRecords += 1
                ' The / operator on two Integers yields a Double, so after 3 of 12 records the
                ' callback gets 0.25; it runs once per record, never per group.
                progressCallback(cRecords / totalRecords)

              ElseIf TypeOf item Is Zalnezo.List.ListItem.Identity Then

                'item is Identity record
                Dim identityRecord As Zalnezo.List.ListItem.Identity = DirectCast(item, Zalnezo.List.ListItem.Identity)

                ' Identity records get their own key cache with the same lifetime as in the
                ' password branch.
                Dim keyIVCache As New Marshal.Security.RecordKeyIVCache(identityRecord, user)

                With xw
                  'write the start tag
                  .WriteStartElement("record")
                  .WriteAttributeString("type", "identity")

                  'write all fields
                  .WriteElementString("description", identityRecord.DescriptionCached(Nothing))
                  ' The five name parts are grouped under one name element.
                  .WriteStartElement("name")
                  .WriteElementString("title", identityRecord.NameTitle(keyIVCache))
                  .WriteElementString("first", identityRecord.NameFirst(keyIVCache))
                  .WriteElementString("middle", identityRecord.NameMiddle(keyIVCache))
                  .WriteElementString("last", identityRecord.NameLast(keyIVCache))
                  .WriteElementString("suffix", identityRecord.NameSuffix(keyIVCache))
                  .WriteEndElement()
                  ' The decrypted birthdate is text holding a tick count; Int64.Parse turns it
                  ' into a Date, and only the date part is written. Text that does not parse as
                  ' Int64 raises an exception, which the Catch below rethrows, ending the export.
                  .WriteElementString("birthdate", New Date(Int64.Parse(identityRecord.Birthdate(keyIVCache))).ToString(DateFormatShort))
                  .WriteElementString("gender", identityRecord.Gender(keyIVCache))
                  .WriteElementString("company", identityRecord.CompanyName(keyIVCache))
                  .WriteElementString("taxid", identityRecord.TaxId(keyIVCache))
                  ' Five telephone elements are written unconditionally, one per type attribute
                  ' (home, work, mobile, fax, pager), each with calling code, number and
                  ' extension.
                  .WriteStartElement("telephones")
                  .WriteStartElement("telephone") : .WriteAttributeString("type", "home")
                  .WriteElementString("code", identityRecord.TelephoneHomeCallingCode(keyIVCache))
                  .WriteElementString("number", identityRecord.TelephoneHome(keyIVCache))
                  .WriteElementString("extension", identityRecord.TelephoneHomeExt(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("telephone") : .WriteAttributeString("type", "work")
                  .WriteElementString("code", identityRecord.TelephoneWorkCallingCode(keyIVCache))
                  .WriteElementString("number", identityRecord.TelephoneWork(keyIVCache))
                  .WriteElementString("extension", identityRecord.TelephoneWorkExt(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("telephone") : .WriteAttributeString("type", "mobile")
                  .WriteElementString("code", identityRecord.TelephoneMobileCallingCode(keyIVCache))
                  .WriteElementString("number", identityRecord.TelephoneMobile(keyIVCache))
                  .WriteElementString("extension", identityRecord.TelephoneMobileExt(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("telephone") : .WriteAttributeString("type", "fax")
                  .WriteElementString("code", identityRecord.TelephoneFaxCallingCode(keyIVCache))
                  .WriteElementString("number", identityRecord.TelephoneFax(keyIVCache))
                  .WriteElementString("extension", identityRecord.TelephoneFaxExt(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("telephone") : .WriteAttributeString("type", "pager")
                  .WriteElementString("code", identityRecord.TelephonePagerCallingCode(keyIVCache))
                  .WriteElementString("number", identityRecord.TelephonePager(keyIVCache))
                  .WriteElementString("extension", identityRecord.TelephonePagerExt(keyIVCache))
                  .WriteEndElement()
                  .WriteEndElement()
                  .WriteElementString("email1", identityRecord.Email1(keyIVCache))
                  .WriteElementString("email2", identityRecord.Email2(keyIVCache))
                  .WriteElementString("email3", identityRecord.Email3(keyIVCache))
                  ' Two address elements, mailing and billing, each hold a language element
                  ' followed by six text fields.
                  .WriteStartElement("addresses")
                  .WriteStartElement("address") : .WriteAttributeString("type", "mailing")
                  ' The language element is left empty when no language object is set and
                  ' otherwise carries its ISO language code; the Nothing check keeps
                  ' ISOLanguageCode from being read on a missing object.
                  .WriteStartElement("language") : If identityRecord.AddressMailingLanguage Is Nothing Then .WriteString(String.Empty) Else .WriteString(identityRecord.AddressMailingLanguage.ISOLanguageCode)
                  .WriteEndElement()
                  .WriteElementString("line1", identityRecord.AddressMailing1(keyIVCache))
                  .WriteElementString("line2", identityRecord.AddressMailing2(keyIVCache))
                  .WriteElementString("city", identityRecord.AddressMailingCity(keyIVCache))
                  .WriteElementString("region", identityRecord.AddressMailingState(keyIVCache))
                  .WriteElementString("postal", identityRecord.AddressMailingPostal(keyIVCache))
                  .WriteElementString("country", identityRecord.AddressMailingCountry(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("address") : .WriteAttributeString("type", "billing")
                  .WriteStartElement("language") : If identityRecord.AddressBillingLanguage Is Nothing Then .WriteString(String.Empty) Else .WriteString(identityRecord.AddressBillingLanguage.ISOLanguageCode)
                  .WriteEndElement()
                  .WriteElementString("line1", identityRecord.AddressBilling1(keyIVCache))
                  .WriteElementString("line2", identityRecord.AddressBilling2(keyIVCache))
                  .WriteElementString("city", identityRecord.AddressBillingCity(keyIVCache))
                  .WriteElementString("region", identityRecord.AddressBillingState(keyIVCache))
                  .WriteElementString("postal", identityRecord.AddressBillingPostal(keyIVCache))
                  .WriteElementString("country", identityRecord.AddressBillingCountry(keyIVCache))
                  .WriteEndElement()
                  .WriteEndElement()
                  ' Three credit card slots are written unconditionally; the slot is named in the
                  ' type attribute, while the inner type element carries the card's type field.
                  .WriteStartElement("creditcards")
                  .WriteStartElement("creditcard") : .WriteAttributeString("type", "creditcard1")
                  .WriteElementString("type", identityRecord.CreditCard1Type(keyIVCache))
                  .WriteElementString("number", identityRecord.CreditCard1Number(keyIVCache))
                  .WriteElementString("chv", identityRecord.CreditCard1Chv(keyIVCache))
                  .WriteElementString("expirymonth", identityRecord.CreditCard1ExpiryMonth(keyIVCache))
                  .WriteElementString("expiryyear", identityRecord.CreditCard1ExpiryYear(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("creditcard") : .WriteAttributeString("type", "creditcard2")
                  .WriteElementString("type", identityRecord.CreditCard2Type(keyIVCache))
                  .WriteElementString("number", identityRecord.CreditCard2Number(keyIVCache))
                  .WriteElementString("chv", identityRecord.CreditCard2Chv(keyIVCache))
                  .WriteElementString("expirymonth", identityRecord.CreditCard2ExpiryMonth(keyIVCache))
                  .WriteElementString("expiryyear", identityRecord.CreditCard2ExpiryYear(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("creditcard") : .WriteAttributeString("type", "creditcard3")
                  .WriteElementString("type", identityRecord.CreditCard3Type(keyIVCache))
                  .WriteElementString("number", identityRecord.CreditCard3Number(keyIVCache))
                  .WriteElementString("chv", identityRecord.CreditCard3Chv(keyIVCache))
                  .WriteElementString("expirymonth", identityRecord.CreditCard3ExpiryMonth(keyIVCache))
                  .WriteElementString("expiryyear", identityRecord.CreditCard3ExpiryYear(keyIVCache))
                  .WriteEndElement()
                  .WriteEndElement()
                  ' Identity records keep exactly four custom fields in fixed properties, so no
                  ' padding loop is needed as it is for password records.
                  .WriteStartElement("customfields")
                  .WriteStartElement("customfield")
                  .WriteElementString("name", identityRecord.Custom1Descriptor(keyIVCache))
                  .WriteElementString("value", identityRecord.Custom1(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("customfield")
                  .WriteElementString("name", identityRecord.Custom2Descriptor(keyIVCache))
                  .WriteElementString("value", identityRecord.Custom2(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("customfield")
                  .WriteElementString("name", identityRecord.Custom3Descriptor(keyIVCache))
                  .WriteElementString("value", identityRecord.Custom3(keyIVCache))
                  .WriteEndElement()
                  .WriteStartElement("customfield")
                  .WriteElementString("name", identityRecord.Custom4Descriptor(keyIVCache))
                  .WriteElementString("value", identityRecord.Custom4(keyIVCache))
                  .WriteEndElement()
                  .WriteEndElement()
                  .WriteElementString("comments", identityRecord.Comments(keyIVCache))
                  ' Only creation and modification times are exported for identities, in the same
                  ' UTC format as password records.
                  .WriteElementString("created", Date.FromFileTimeUtc(identityRecord.DateCreated).ToString(DateFormat))
                  .WriteElementString("modified", Date.FromFileTimeUtc(identityRecord.DateLastModified).ToString(DateFormat))

                  'write the end tag
                  .WriteEndElement()
                End With

                keyIVCache.Dispose()

                ' The count rises only after the record is fully written, so the progress value
                ' never runs ahead of the output.
                cRecords += 1
                progressCallback(cRecords / totalRecords)

              End If

            End If
          Next

        Catch ex As Exception
          ' Any failure is rethrown as a plain Exception with the same message and the original
          ' kept as InnerException; because this method recurses, a failure deep in the tree is
          ' wrapped once more at each level on the way out.
          Throw New Exception(ex.Message, ex)
        End Try

      End Sub


      ''' <summary>
      ''' Backslashes make the dash, T and colon literal, so no culture time separator replaces the
      ''' colon; output has the shape yyyy-MM-ddTHH:mm:ssZ.
      ''' </summary>
      Private ReadOnly DateFormat As String = "yyyy\-MM\-dd\THH\:mm\:ssZ"
      ''' <summary>
      ''' Date-only form yyyy-MM-dd, used for the expiry date and the birthdate.
      ''' </summary>
      Private ReadOnly DateFormatShort As String = "yyyy\-MM\-dd"

      Public ReadOnly Property Path() As String Implements ExportOperations.IExportableTextFile.Path
        Get
          Return m_Path
        End Get
      End Property

      ''' <summary>
      ''' Only stores the path; nothing here opens or creates the file.
      ''' </summary>
      Public Sub New(ByVal path As String)
        m_Path = path
      End Sub

    End Class

  End Class

#End Region

#Region "Backup Operations"

  Partial Public Class BackupOperations

    ''' <summary>
    ''' Backup the Vault file with parameters from the registry.
    ''' No UI.
    ''' </summary>
    Public Shared Function Backup(ByVal file As VaultFile, ByVal description As BackupRegistry.BackupDescription) As Boolean

      Try
        ' Calls the three-argument overload with interactive set to True, so message boxes and the
        ' folder browser can appear from this entry point as well.
        Return Backup(file, description, True)
      Catch ex As Exception
        ' Rewraps any exception as a plain Exception carrying the original as InnerException.
        Throw New Exception(ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' Backup the Vault file with parameters from the registry, possibly with
    ''' UI-related prompts.
    ''' </summary>
    ''' <returns>
    ''' If successful, returns True; otherwise, returns False.
    ''' </returns>
    Public Shared Function Backup(ByVal file As VaultFile, ByVal description As BackupRegistry.BackupDescription, ByVal interactive As Boolean) As Boolean

      ' Filled from BackupParamsList for this vault; its BackupDir may be replaced below by a
      ' chosen or created folder before the copy is made.
      Dim backupParams As BackupParams = Nothing
      Dim backupPath As String
      Dim backupTime As Date

      ' Set when no usable backup directory is known and one has to be chosen (interactive) or
      ' created (non-interactive).
      Dim doCreateDir As Boolean = False

      'get backup parameters
      backupParams = BackupParamsList.GetBackupParams(file)

      ' No stored parameters for this vault means no backup and no message, even when interactive.
      If (backupParams Is Nothing) Then
        Return False
      End If

      'source file existence test first
      If Not System.IO.File.Exists(backupParams.FilePath) Then
        ' The existence check uses backupParams.FilePath, while the copy below reads file.Path.
        If interactive Then
          MessageBox.Show(Strings.GetString("BackupVaultFileSourceFileMissingMessage").Replace("{0}", file.Name), _
                          Application.ProductName, _
                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return False
      End If

      'then, empty directory test
      If String.IsNullOrEmpty(backupParams.BackupDir) Then
        'if no backup directory has been set for the file, produce a user friendly prompt here.
        '   displayed when invoked from View -> Backup Center, Test, or Save
        If interactive Then
          ' Yes leads to choosing a folder and No cancels; with YesNo buttons these are the only
          ' results.
          Select Case MessageBox.Show(Strings.GetString("BackupVaultFileNullBackupDirPrompt").Replace("{0}", file.Name), _
                                      Application.ProductName, _
                                      MessageBoxButtons.YesNo, _
                                      MessageBoxIcon.Question)
            Case DialogResult.Yes
              doCreateDir = True
            Case DialogResult.No
              Return False
          End Select
        Else
          ' Without UI, an unset directory always leads to creating a Backups folder beside the
          ' vault.
          doCreateDir = True
        End If
      End If

      'then, directory existence test
      If Not doCreateDir AndAlso Not System.IO.Directory.Exists(backupParams.BackupDir) Then
        'if a backup directory has been set but it is inaccessible or missing, produce a user friendly prompt here.
        '   displayed when invoked from View -> Backup Center, Test, or Save
        If interactive Then
          ' Only the interactive path offers to pick another folder. Without UI nothing changes
          ' here, so the copy below is attempted into the missing directory, File.Copy throws, and
          ' the Catch returns False.
          Select Case MessageBox.Show(Strings.GetString("BackupVaultFileInvalidBackupDirPrompt").Replace("{0}", backupParams.BackupDir).Replace("{1}", file.Name), _
                             Application.ProductName, _
                             MessageBoxButtons.YesNo, _
                             MessageBoxIcon.Question)
            Case DialogResult.Yes
              doCreateDir = True
            Case DialogResult.No
              Return False
          End Select
        End If
      End If


      ' Both routes end with backupParams.BackupDir replaced by a new folder, or with the method
      ' returning False.
      If (doCreateDir = True) Then 'create the backup dir

        If interactive Then

          Dim folderBrowser As FolderBrowserDialog = New FolderBrowserDialog

          With folderBrowser
            .Description = Strings.GetString("Zalnezo.frmOptions.Strings", GetType(frmOptions).Assembly, "BackupDirBrowserDescription")
            ' The browser opens at the user's configured initial directory and allows creating a
            ' new folder.
            .SelectedPath = Options.UserOptions.InitialDirectory
            .ShowNewFolderButton = True
          End With

          ' The dialog is disposed on both outcomes; cancelling ends the backup before anything is
          ' copied.
          If (folderBrowser.ShowDialog() = DialogResult.OK) Then

            'use the selected directory as the backup directory
            backupParams.BackupDir = folderBrowser.SelectedPath
            folderBrowser.Dispose()

          Else
            'the user clicked cancel. do not save
            folderBrowser.Dispose()
            Return False
          End If

        Else

          'place the backup file in a subdir 
          'try to create a "Backups" subdir
          Try
            ' Uses a Backups folder in the vault's own directory; CreateDirectory does nothing if
            ' the folder already exists, so later backups reuse it.
            Dim backupDir As String = Path.Combine(Path.GetDirectoryName(file.Path), "Backups")
            Directory.CreateDirectory(backupDir)
            backupParams.BackupDir = backupDir
          Catch 'fail silently
            ' Any failure to create the folder ends the backup with False and no message.
            Return False
          End Try

        End If

      End If

      'now ready to backup the file
      backupTime = Date.Now

      ' backupTime, taken just above, is used both for the file name and for the registry entry.
      ' The name joins the vault's base name, the local time to the second and the original
      ' extension: Accounts.dat backed up at 14:05:09 becomes Accounts - yyyy-MM-dd_14-05-09.dat
      ' with that day's date in front.
      Dim backupFileName As New StringBuilder

      Try
        'create the backup filename
        With backupFileName
          .Append(Path.GetFileNameWithoutExtension(file.Path))
          .Append(" - ")
          .Append(backupTime.ToString("yyyy-MM-dd_HH-mm-ss"))
          .Append(Path.GetExtension(file.Path))
        End With

        'and the full backupPath
        backupPath = Path.Combine(backupParams.BackupDir, backupFileName.ToString())
        ' Overwrite is allowed, so two backups of the same vault within the same second share one
        ' name and the later copy replaces the first.
        IO.File.Copy(file.Path, backupPath, True)

        'set backup file attributes, disabling writes
        Try
          ' Adds the read-only flag to the copy's existing attributes; a failure here is ignored
          ' and the backup still counts as made. Restore clears this flag before it deletes the
          ' backup.
          IO.File.SetAttributes(backupPath, IO.File.GetAttributes(backupPath) Or IO.FileAttributes.ReadOnly)
        Catch 'fail silently
        End Try

      Catch ex As Exception
        ' Errors while building the name or copying are shown only when interactive; either way
        ' the method returns False before any registry entry is added.
        If interactive Then
          MessageBox.Show(Strings.GetString("BackupVaultFileErrorMessage").Replace("{0}", ex.Message), _
                          Application.ProductName, _
                          MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return False
      End Try

      'append backup to registry
      BackupRegistry.AppendBackup(file.Path, _
                                  backupPath, _
                                  backupTime, _
                                  description)

      'should we purge old backups?
      If backupParams.PurgeBackups Then
        ' By this point the new backup has been appended to the registry; AppendBackup swallows
        ' its own errors, so that step never stops the method. PurgeBackups is then given the
        ' vault path, the backup folder and MonthsToKeep.
        BackupRegistry.PurgeBackups(file.Path, _
                                    backupParams.BackupDir, _
                                    backupParams.MonthsToKeep)
      End If

      'success.
      Return True

    End Function

    ''' <summary>
    ''' Copies the backup at backupPath over the vault at sourceFilePath, then deletes that backup
    ''' and removes its registry entry, so each backup can be restored once. Returns False on empty
    ''' arguments, a missing backup or any I/O error; the last two cases show a message box.
    ''' </summary>
    Public Shared Function Restore(ByVal sourceFilePath As String, ByVal backupPath As String) As Boolean

      If String.IsNullOrEmpty(sourceFilePath) Then
        Return False
      End If
      If String.IsNullOrEmpty(backupPath) Then
        Return False
      End If

      Dim backupDir As String

      Try
        ' The registry is looked up in the backup's own folder, the same place AppendBackup wrote
        ' it.
        backupDir = Path.GetDirectoryName(backupPath)
        'does the backup exist?
        If Not IO.File.Exists(backupPath) Then
          MessageBox.Show(Strings.GetString("RestoreVaultFileNullBackupMessage"), _
                          Application.ProductName, _
                          MessageBoxButtons.OK, MessageBoxIcon.Error)
          ' A backup that is listed but no longer on disk has its registry entry removed, so the
          ' registry stops listing it.
          BackupRegistry.PurgeBackup(sourceFilePath, backupDir, Path.GetFileName(backupPath))
          Return False
        End If


        'yes, so restore
        IO.File.SetAttributes(backupPath, IO.File.GetAttributes(backupPath) And Not FileAttributes.ReadOnly)
        ' The read-only flag that Backup set has just been cleared, which lets the Delete that
        ' follows succeed; the copy overwrites the vault file in place.
        IO.File.Copy(backupPath, sourceFilePath, True)

        'delete the backup
        IO.File.Delete(backupPath)

        'update the registry
        BackupRegistry.PurgeBackup(sourceFilePath, backupDir, Path.GetFileName(backupPath))

        'success
        Return True
      Catch ex As Exception
        ' Any failure, including one after the vault has already been overwritten, shows the
        ' message and returns False.
        MessageBox.Show(Strings.GetString("RestoreVaultFileErrorMessage").Replace("{0}", ex.Message), _
                        Application.ProductName, _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
      End Try

    End Function

    Partial Public Class BackupRegistry

      ''' <summary>
      ''' One registry per backup folder, stored under this name beside the backup files.
      ''' </summary>
      Private Const RegistryFileName As String = "BackupRegistry.xml"

      ''' <summary>
      ''' Writes a new registry containing a comment and an empty backups root, then hides it.
      ''' Returns at once if the file already exists. Writing errors are rethrown, and errors while
      ''' hiding are ignored.
      ''' </summary>
      Private Shared Sub Create(ByVal backupDir As String)

        Dim registryPath As String = Path.Combine(backupDir, RegistryFileName)

        If IO.File.Exists(registryPath) Then Exit Sub

        Dim xws As New XmlWriterSettings
        Dim xw As XmlWriter = Nothing

        Try

          With xws
            ' CloseOutput makes xw.Close also close the underlying file stream, releasing the file
            ' before its attributes are changed in Finally.
            .CloseOutput = True
            .Encoding = Encoding.UTF8
            .Indent = True
          End With

          xw = Xml.XmlWriter.Create(registryPath, xws)

          With xw
            .WriteStartDocument()

            .WriteComment("Regex Password Vault backup registry. Do not modify this file.")

            ' backups is the root element under which AppendBackup adds one backup element per
            ' copy.
            .WriteStartElement("backups")

            .WriteEndElement() 'backups

            .WriteEndDocument()
          End With

        Catch ex As Exception
          Throw New Exception(ex.Message, ex)
        Finally
          'close the xmlwriter and hide the registry
          If xw IsNot Nothing Then
            ' Closing flushes the document to disk; the file is then hidden whenever it exists,
            ' even if writing stopped part-way.
            xw.Close()
          End If
          Try
            If IO.File.Exists(registryPath) Then
              IO.File.SetAttributes(registryPath, IO.File.GetAttributes(registryPath) Or FileAttributes.Hidden)
            End If
          Catch 'fail silently
          End Try
        End Try

      End Sub

      ''' <summary>
      ''' Appends one backup element holding the source path, backup file name, time and description
      ''' to the registry in the backup's folder, creating the registry first when it is missing.
      ''' Every error is swallowed, so a failed append leaves the backup file without an entry but
      ''' never reaches the caller.
      ''' </summary>
      Public Shared Sub AppendBackup(ByVal sourceFilePath As String, ByVal backupPath As String, ByVal backupTime As Date, ByVal description As BackupDescription)

        Try

          Dim backupDir As String = Path.GetDirectoryName(backupPath)
          Dim backupName As String = Path.GetFileName(backupPath)
          ' ToFileTime converts the local backup time to a UTC-based file time, which is stored as
          ' a decimal string.
          Dim backupTimeFileTime As Long = backupTime.ToFileTime()

          Dim registryPath As String = Path.Combine(backupDir, RegistryFileName)

          If Not IO.File.Exists(registryPath) Then
            'if the registry does not exist, create it
            Create(backupDir)
          End If

          Dim registry As New XmlDocument()
          ' Clearing XmlResolver stops Load from fetching external DTDs or entities the file
          ' refers to.
          registry.XmlResolver = Nothing

          registry.Load(registryPath)

          'create the backup element
          Dim backupParent As XmlElement = registry.CreateElement("backup")

          'add it
          registry.DocumentElement.AppendChild(backupParent)

          ' Children are appended as source, name, time, description; PurgeBackup matches them by
          ' element name, so their order does not affect matching.
          Dim sourceElement As Xml.XmlElement = registry.CreateElement("source") : sourceElement.InnerText = sourceFilePath : backupParent.AppendChild(sourceElement)
          Dim nameElement As Xml.XmlElement = registry.CreateElement("name") : nameElement.InnerText = backupName : backupParent.AppendChild(nameElement)
          Dim timeElement As Xml.XmlElement = registry.CreateElement("time") : timeElement.InnerText = backupTimeFileTime.ToString() : backupParent.AppendChild(timeElement)
          ' The description is stored as the ToString form of the BackupDescription value.
          Dim descriptionElement As Xml.XmlElement = registry.CreateElement("description") : descriptionElement.InnerText = description.ToString() : backupParent.AppendChild(descriptionElement)

          ' Windows will not let an existing hidden file be overwritten by a plain create, so the
          ' Hidden flag is cleared before Save and set again afterwards.
          Try
            'unhide
            IO.File.SetAttributes(registryPath, IO.File.GetAttributes(registryPath) And Not (FileAttributes.Hidden))
          Catch 'fail silently
          End Try

          'save the registry
          registry.Save(registryPath)

          Try
            'hide the registry again
            IO.File.SetAttributes(registryPath, IO.File.GetAttributes(registryPath) Or FileAttributes.Hidden)
          Catch 'fail silently
          End Try

        Catch ex As Exception
          'fail silently
        End Try

      End Sub

      ''' <summary>
      ''' Removes the registry entry whose source and name equal the given values, ignoring case,
      ''' then saves the registry back with the same hide and unhide steps. A missing or unreadable
      ''' registry, or any other error, is ignored.
      ''' </summary>
      Public Shared Sub PurgeBackup(ByVal sourceFilePath As String, ByVal backupDir As String, ByVal backupName As String)

        Try

          Dim registryPath As String = Path.Combine(backupDir, RegistryFileName)

          Dim registry As New XmlDocument()
          registry.XmlResolver = Nothing

          registry.Load(registryPath)

          ' Each child of the root is one backup element; its source and name are gathered from
          ' its own children before being compared.
          For Each backup As XmlNode In registry.DocumentElement.ChildNodes

            Dim currentSourceFilePath As String = String.Empty
            Dim currentBackupName As String = String.Empty

            For Each backupChild As XmlNode In backup.ChildNodes
              Select Case backupChild.Name.ToLowerInvariant
                Case "source"
                  currentSourceFilePath = backupChild.InnerText
                Case "name"
                  currentBackupName = backupChild.InnerText
              End Select

              ' The comparison runs after every child, so it succeeds as soon as both source and
              ' name have been seen, in either order; an empty value never matches.
              If Not String.IsNullOrEmpty(currentSourceFilePath) AndAlso String.Compare(currentSourceFilePath, sourceFilePath, StringComparison.OrdinalIgnoreCase) = 0 Then
                If Not String.IsNullOrEmpty(currentBackupName) AndAlso String.Compare(currentBackupName, backupName, StringComparison.OrdinalIgnoreCase) = 0 Then
                  'we have a match. delete the backup entry
                  Try
                    registry.DocumentElement.RemoveChild(backup)
                    Exit For
                  Catch 'fail silently
                  End Try
                End If
              End If

            Next backupChild

          Next backup

          Try
            'unhide
            IO.File.SetAttributes(registryPath, IO.File.GetAttributes(registryPath) And Not (FileAttributes.Hidden))
          Catch 'fail silently
          End Try

          're-save registry to registryfile
          registry.Save(registryPath)

          Try
            'hide the registry again
            IO.File.SetAttributes(registryPath, IO.File.GetAttributes(registryPath) Or FileAttributes.Hidden)
          Catch 'fail silently
          End Try

        Catch 'fail silently
        End Try

      End Sub

    End Class

  End Class

#End Region

End Class
