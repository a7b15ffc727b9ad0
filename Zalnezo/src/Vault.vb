' Persists a vault to disk as a sequential binary record and sets up the in-memory vault object
' that gets saved. The constructors create the user collection, the root item group, backup
' parameters keyed by the file path, a logging provider and a file-change watcher. Save writes the
' header, the users with their keys and settings, the item tree and the secure log export in one
' fixed order that a reader must follow. It runs under a lock on the instance and keeps a .bak
' copy until the write succeeds. After that it may run an automatic backup and register a new file
' as most frequently used.
Option Explicit On 

Imports System
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography


Partial Public Class File

    Partial Public Class VaultFile

        ''' <summary>
        ''' Shows the file name (for example "home.vault" from "C:\data\home.vault") as the root
        ''' group's description, where the other constructor shows a caller-given vault name.
        ''' </summary>
        Public Sub New(ByVal filePath As String)
            Me.Path = filePath

            Me.Users = New Users.UserCollection

            ' The root group receives this vault instance, so items created under it can reach
            ' their owning vault.
            Items = New List.ListItem.Group(Me)

            Me.Items.Description = IO.Path.GetFileName(filePath)
            Me.Items.ImageIndex = Global.Zalnezo.Icons.DefaultFileImageIndex
            Me.Items.Image = Nothing

            'options
            Me.OpenExclusive = Options.DefaultOptions.OpenVaultFileExclusive

            'backups
            BackupOperations.BackupParamsList.Add(filePath, Options.DefaultOptions.BackupOnSave, Options.DefaultOptions.BackupDir, _
                Options.DefaultOptions.BackupPurgeBackups, Options.DefaultOptions.BackupMonthsToKeep)

            'logging
            Me.Logging = New Logging.LoggingProvider(Me)

            'external changes watcher
            Watcher = New System.IO.FileSystemWatcher
            ' Only last-write changes to this exact file raise events, not changes to other files
            ' in the same directory. EnableRaisingEvents is not set here, so under the
            ' FileSystemWatcher default no events arrive until Save turns them on.
            With Watcher
                AddHandler .Changed, AddressOf WatcherEventHandler
                .Path = IO.Path.GetDirectoryName(filePath)
                .Filter = IO.Path.GetFileName(filePath)
                .IncludeSubdirectories = False
                .NotifyFilter = NotifyFilters.LastWrite
            End With

        End Sub

        ''' <summary>
        ''' Matches the single-argument constructor step for step, except that the displayed
        ''' description is vaultName rather than the file name.
        ''' </summary>
        Public Sub New(ByVal vaultName As String, ByVal filePath As String)
            Me.Path = filePath

            Me.Users = New Users.UserCollection

            Items = New List.ListItem.Group(Me)

            Me.Items.Description = vaultName
            Me.Items.ImageIndex = Global.Zalnezo.Icons.DefaultFileImageIndex
            Me.Items.Image = Nothing

            'options
            Me.OpenExclusive = Options.DefaultOptions.OpenVaultFileExclusive

            'backups
            BackupOperations.BackupParamsList.Add(filePath, Options.DefaultOptions.BackupOnSave, Options.DefaultOptions.BackupDir, _
                Options.DefaultOptions.BackupPurgeBackups, Options.DefaultOptions.BackupMonthsToKeep)

            'logging
            Me.Logging = New Logging.LoggingProvider(Me)

            'external changes watcher
            Watcher = New System.IO.FileSystemWatcher
            With Watcher
                AddHandler .Changed, AddressOf WatcherEventHandler
                .Path = IO.Path.GetDirectoryName(filePath)
                .Filter = IO.Path.GetFileName(filePath)
                .IncludeSubdirectories = False
                .NotifyFilter = NotifyFilters.LastWrite
            End With

        End Sub

        ''' <summary>
        ''' The non-interactive-flag overload always passes interactive = True to the automatic
        ''' backup. Access failures stay UnauthorizedAccessException so callers can still catch them
        ''' by type, and any other failure is wrapped in a general Exception.
        ''' </summary>
        Public Function Save() As Boolean
            Try
                Return Save(True)
            Catch ex As UnauthorizedAccessException
                Throw New UnauthorizedAccessException(ex.Message, ex)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function

        Public Function Save(ByVal interactive As Boolean) As Boolean
            Dim createdVaultFile As Boolean

            ' Checked before the lock and before any file work, so a read-only vault leaves both
            ' the disk and the Modified flags untouched.
            If IsReadOnly Then
                Throw New UnauthorizedAccessException(Strings.GetString("SaveVaultFileReadOnlyFileMessage").Replace("{0}", Name))
            End If

            ' Taken before any writing, because after FileMode.Create the file always exists; it
            ' decides the MFU registration at the end.
            createdVaultFile = (Not IO.File.Exists(Path))

            SyncLock (Me)
                ' Turned off so that this method's own writes do not appear to the watcher as
                ' changes made by someone else.
                Watcher.EnableRaisingEvents = False

                Dim fs As FileStream = Nothing
                Dim bw As BinaryWriter = Nothing

                Try
                    ' For example "C:\data\home.vault" gives "C:\data\home.bak". The copy
                    ' overwrites any earlier .bak and stays on disk if the save fails partway.
                    Dim backupvaultfile As String = System.IO.Path.ChangeExtension(Path, ".bak")

                    'backup the existing vault
                    If IO.File.Exists(Path) Then
                        IO.File.Copy(Path, backupvaultfile, True)
                    End If

                    ' An exclusive vault, or one that already holds an open stream, reuses a
                    ' long-lived stream stored in FileStream, which other processes can read but
                    ' not write. Otherwise a fresh stream is opened for this save only.
                    If OpenExclusive OrElse FileStream IsNot Nothing Then
                        If FileStream Is Nothing Then
                            fs = New FileStream(Path, FileMode.Create, FileAccess.ReadWrite, FileShare.Read) 'always make sure we can write to the the file
                            FileStream = fs
                        Else
                            Try
                                fs = FileStream
                                ' Rewinding and truncating to zero bytes lets a shorter new image
                                ' replace the old one without leftover bytes at the end.
                                fs.Position = 0
                                fs.SetLength(0)
                            Catch ex As IO.IOException
                                ' Only this one HRESULT triggers reopening the stream; any other
                                ' IOException is rethrown wrapped, and the .bak copy is left
                                ' behind.
                                If GetHRForException(ex) = &H80070006 Then
                                    'the stream handle is no longer valid, close it and open a new stream
                                    fs.Close()
                                    fs = New FileStream(Path, FileMode.Create, FileAccess.ReadWrite, FileShare.Read)
                                    FileStream = fs
                                Else
                                    'rethrow the exception
                                    Throw New IO.IOException(ex.Message, ex)
                                End If
                            End Try
                        End If
                    Else
                        fs = New FileStream(Path, FileMode.Create)
                    End If
                    ' Unicode encoding makes every string below a length-prefixed UTF-16 string,
                    ' which a reader must decode with the same encoding.
                    bw = New BinaryWriter(fs, Encoding.Unicode)

                    'data format version
                    bw.Write(CShort(5000))

                    'Open exclusive true/false
                    bw.Write(OpenExclusive)

                    'write the version
                    bw.Write(Version.CurrentVersion.Major)
                    ' Major, Minor, Build and Revision each go out as separate integers, followed
                    ' by the release value as an Int32.
                    bw.Write(Version.CurrentVersion.Minor)
                    bw.Write(Version.CurrentVersion.Build)
                    bw.Write(Version.CurrentVersion.Revision)
                    bw.Write(CInt(Version.Release))

                    'write the userscount
                    bw.Write(Users.Count)
                    Dim user As Users.User
                    For Each user In Users
                        ' The collection entry can be a distinct object that merely equals the
                        ' current user, so the live object is used and its latest keys and
                        ' settings are written.
                        If user.Equals(Zalnezo.Users.CurrentUser) Then
                            'make sure the user points to the live object
                            user = Zalnezo.Users.CurrentUser
                        End If

                        'write guid
                        bw.Write(user.Guid.ToByteArray)

                        'name
                        bw.Write(user.Name)
                        bw.Write(user.NameLastModified)

                        'encrypted secrets last modified                    
                        bw.Write(user.EncryptionFieldsLastModified)

                        ' The GUID before it is always 16 bytes, so it needs no length prefix,
                        ' while the names are length-prefixed strings.
                        bw.Write(CInt(user.IVType))

                        With user
                            With .PrivateRSAParameters
                                ' BinaryWriter.Write on a byte array writes the raw bytes with no
                                ' length. Each RSA component is therefore preceded by its Int32
                                ' length, so a reader can size its buffer before reading.
                                bw.Write(.D.Data.Length)
                                bw.Write(.D.Data)
                                bw.Write(.DP.Data.Length)
                                bw.Write(.DP.Data)
                                bw.Write(.DQ.Data.Length)
                                bw.Write(.DQ.Data)
                                bw.Write(.InverseQ.Data.Length)
                                bw.Write(.InverseQ.Data)
                                bw.Write(.P.Data.Length)
                                bw.Write(.P.Data)
                                bw.Write(.Q.Data.Length)
                                bw.Write(.Q.Data)
                            End With

                            With .PublicRSAParameters
                                bw.Write(.Exponent.Length)
                                bw.Write(.Exponent)
                                bw.Write(.Modulus.Length)
                                bw.Write(.Modulus)
                            End With

                            ' These user settings have no delimiters or tags, so the reader
                            ' depends entirely on this order and on each property's type.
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
                            bw.Write(CInt(user.SortKey))
                            bw.Write(user.WipeKeyIVOnLockWorkstation)
                            bw.Write(user.WipeKeyIVTimerInterval)

                            'hotkeys
                            For i As Integer = 1 To 4
                                Dim hk As UI.HotKeys.HotKey

                                ' Four fixed slots are written in the order auto password, manual
                                ' password, launch URL, create password. Each slot takes the same
                                ' size whether or not a hotkey is assigned.
                                Select Case i
                                    Case 1
                                        hk = user.GlobalPasswordAutoHotKey
                                    Case 2
                                        hk = user.GlobalPasswordManualHotKey
                                    Case 3
                                        hk = user.LaunchUrlHotKey
                                    Case 4
                                        hk = user.CreatePasswordHotKey
                                    Case Else
                                        hk = Nothing
                                End Select

                                If hk Is Nothing Then
                                    ' An unassigned hotkey is stored as modifiers -1, key -1 and
                                    ' extended flag False, which keeps the record layout fixed.
                                    bw.Write(-1)
                                    bw.Write(-1)
                                    bw.Write(False)
                                Else
                                    bw.Write(CInt(hk.Modifiers))
                                    bw.Write(CInt(hk.Key))
                                    bw.Write(hk.ExtendedFlag)
                                End If

                            Next
                        End With
                    Next

                    'number of passwords
                    bw.Write(CountRecordsAllUsers(List.ListItemType.Password) + CountRecordsAllUsers(List.ListItemType.Identity))

                    'write the items
                    bw.Write(Items.Description)
                    ' The root group's description, image index and expanded state form a header
                    ' for the item tree. The child count and the recursive child records follow
                    ' it.
                    bw.Write(Items.ImageIndex)
                    bw.Write(Items.Expanded)

                    bw.Write(Items.Items.Count)
                    ' SaveIterateChildren is expected to write each child, descending into groups,
                    ' in the order that matches the count written just before.
                    SaveIterateChildren(Items, bw)

                    'force flush the logging buffers
                    Me.Logging.Log(Zalnezo.Logging.LogEntryAction.FileSaved, Zalnezo.Users.CurrentUser, Nothing, Path)

                    'write the number of log records
                    bw.Write(Me.Logging.Enabled)
                    ' Logging the FileSaved entry before exporting puts that entry inside the
                    ' exported block. A disabled log writes only the False flag and no block.
                    If Me.Logging.Enabled Then
                        Dim exportBytes As Byte() = Me.Logging.ExportSecure()
                        bw.Write(exportBytes.Length)
                        bw.Write(exportBytes)
                    End If


                    ' Both writer and stream are flushed because an exclusive stream is not closed
                    ' here and its data must reach disk now.
                    bw.Flush()
                    fs.Flush()

                    ' Deleted only after every write and flush has succeeded, so an exception
                    ' anywhere above leaves the previous vault image in the .bak file.
                    IO.File.Delete(backupvaultfile)

                    ' ModifiedExternal is cleared too, because the file on disk now matches
                    ' memory.
                    Modified = False
                    ModifiedExternal = False

                    OnFileSaved(Me)

                Catch ex As UnauthorizedAccessException
                    Throw New UnauthorizedAccessException(ex.Message, ex)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Closing the writer also closes the per-save stream. An exclusive vault keeps
                    ' its stream open and its watcher off, since no one else can write the file.
                    If Not OpenExclusive Then
                        If bw IsNot Nothing Then
                            bw.Close()
                        End If
                        FileStream = Nothing
                    End If

                    If Not OpenExclusive Then
                        Watcher.EnableRaisingEvents = True
                    End If

                End Try

                'create a backup
                Try
                    ' The backup runs after the try block, so it happens only when the write did
                    ' not throw, and it uses the per-file parameters registered by the
                    ' constructor.
                    Dim params As File.BackupOperations.BackupParams = _
                        File.BackupOperations.BackupParamsList.GetBackupParams(Me)

                    If (params IsNot Nothing) AndAlso (params.BackupOnSave) Then
                        File.BackupOperations.Backup(Me, File.BackupOperations.BackupRegistry.BackupDescription.AutomaticBackup, interactive)
                    End If
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try

                ' Only a vault file that did not exist before this save becomes the most
                ' frequently used file.
                If createdVaultFile Then
                    'set as the mfu
                    MfuFiles.SetMfuFile(Me)
                End If

            End SyncLock

            ' Every failure path throws, so a returned value is always True.
            Return True

        End Function

    End Class

End Class
