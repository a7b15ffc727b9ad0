' Reads a version-5 vault file into a VaultFile and reconciles the file's stored users with the
' signed-in CurrentUser. OpenVersion5 decodes the stream in its written order: a header, the user
' list with keys, options and hotkeys, the root group, then the item tree through
' OpenVersion5IterateChildren, and finally an optional audit log block. CacheRecordDescriptions
' walks the same tree for one user and reports progress through OnFileOpenProgress.
' AuthenticateAndSyncUser compares timestamps on keys, name and options so that the newer side
' wins, then copies the winner across. The shared state is CurrentUser, the open Files list and
' the AutoComplete hotkey registry.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports Zalnezo.List.ListItem
Imports Zalnezo.UI.Sorting
Imports Zalnezo.Users

Partial Public Class File
    Partial Public Class FileOperations

#Region "Open File"
        ''' <summary>
        ''' Returns False for a null file, when the user picks the second link in the locked-file
        ''' dialog, or when the dialog is cancelled, and True once the whole stream has been read.
        ''' Read errors surface as a plain Exception that keeps the original message and holds the
        ''' original exception as InnerException.
        ''' </summary>
        Private Shared Function OpenVersion5(ByRef file As VaultFile, ByVal openExclusive As Boolean) As Boolean
            If file Is Nothing Then Return False

            ' In exclusive writable mode this stream is stored in file.FileStream and left open
            ' when the method returns, so the file keeps its lock. In every other mode the Finally
            ' block closes it.
            Dim fileStream As FileStream = Nothing
            Dim binaryReader As BinaryReader = Nothing
            Dim index As Integer
            Dim hotKeyModifiers As Integer

            Try
                Try
                    If openExclusive Then
                        Try
                            ' A stream already held by the file is reused and rewound to position
                            ' 0, so opening the same file a second time rereads it from the
                            ' header.
                            If file.FileStream Is Nothing Then
                                fileStream = New FileStream(file.Path, FileMode.Open, FileAccess.ReadWrite, FileShare.Read)
                                file.FileStream = fileStream
                            Else
                                fileStream = file.FileStream
                                fileStream.Position = 0
                            End If
                        Catch ioEx As IOException
                            ' Only an IOException whose HRESULT equals this exact value offers the
                            ' locked-file choice. Any other IOException is rethrown wrapped.
                            If System.Runtime.InteropServices.Marshal.GetHRForException(ioEx) = -2147024864 Then
                                Dim resourceManager = New ResourceManager("Zalnezo.CommandLinkDialog.Strings", Assembly.GetExecutingAssembly)

                                Dim task = resourceManager.GetString("VaultFileLockedTitle")
                                Dim mainInstruction = resourceManager.GetString("VaultFileLockedMainInstruction").Replace("{0}", file.Name)
                                Dim additionalText = String.Empty
                                Dim linkParams = {New UI.CommandLinkParams(resourceManager.GetString("VaultFileLockedOption1MainInstruction"), String.Empty), New UI.CommandLinkParams(resourceManager.GetString("VaultFileLockedOption2MainInstruction"), String.Empty)}
                                Using dialog As New frmCommandLinkDialog(task, mainInstruction, additionalText, linkParams)
                                    ' Link 0 falls back to a shared read-only stream and marks the
                                    ' file read-only. Link 1 or Cancel returns False before any
                                    ' byte is read.
                                    Select Case dialog.ShowDialog
                                        Case DialogResult.OK
                                            Select Case dialog.SelectedLink
                                                Case 0
                                                    Try
                                                        ' This stream is not stored in file.FileStream, and
                                                        ' file.IsReadOnly is now set, so the Finally block
                                                        ' closes it after reading.
                                                        fileStream = New FileStream(file.Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                                                        file.MakeReadOnly()
                                                    Catch exception As Exception
                                                        Throw New Exception(exception.Message, exception)
                                                    End Try
                                                Case 1
                                                    Return False
                                            End Select

                                        Case DialogResult.Cancel
                                            Return False
                                    End Select
                                End Using
                            Else
                                Throw New IOException(ioEx.Message, ioEx)
                            End If
                        Catch unauthAccessEx As UnauthorizedAccessException
                            ' Access is denied with this specific HRESULT, so the file is opened
                            ' for reading only, with write sharing, and is marked read-only. The
                            ' rest of the load then continues as usual.
                            If System.Runtime.InteropServices.Marshal.GetHRForException(unauthAccessEx) = -2147024891 Then
                                fileStream = New FileStream(file.Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                                file.MakeReadOnly()
                            End If
                        Catch exception As Exception
                            Throw New Exception(exception.Message, exception)
                        End Try
                    Else
                        ' A non-exclusive open takes a read-only stream that the Finally block
                        ' always closes, because openExclusive is False.
                        fileStream = New FileStream(file.Path, FileMode.Open, FileAccess.Read, FileShare.Read)
                    End If
                    ' Encoding.Unicode means every ReadString below decodes a length-prefixed
                    ' UTF-16 string, so the writer must use the same encoding.
                    binaryReader = New BinaryReader(fileStream, Encoding.Unicode)
                    ' The first Int16 must be 5000. Any other value stops the load before any user
                    ' or item is read.
                    If binaryReader.ReadInt16() <> 5000 Then
                        Dim resourceManager = New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)
                        Throw New InvalidOperationException(resourceManager.GetString("InvalidVersion5VaultFileMessage"))
                    End If
                    file.OpenExclusive = binaryReader.ReadBoolean
                    ' The format version is read as three Int32 values in major, minor, build
                    ' order. The Int32 that follows is read and discarded, so that the release
                    ' type lines up.
                    Dim fileFormatVersion = New System.Version(binaryReader.ReadInt32(), binaryReader.ReadInt32(), binaryReader.ReadInt32)
                    binaryReader.ReadInt32()
                    Dim releaseType = CType(binaryReader.ReadInt32(), Version.ReleaseType)
                    ' A file written by a newer format only raises a warning box. Reading
                    ' continues with this version's layout.
                    If fileFormatVersion.CompareTo(Version.CurrentVersion) > 0 Then
                        Dim resourceManager = New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)
                        MsgBox(resourceManager.GetString("OpenVaultFileForwardVersionMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                    End If
                    ' The user count is read once, when the loop starts. A count of 0 runs no
                    ' iterations, and the reader moves straight on to the root group.
                    For index = 1 To binaryReader.ReadInt32
                        ' Each user begins with a 16-byte Guid followed by the user's name string,
                        ' which together are passed to the User constructor.
                        Dim guid = New Guid(binaryReader.ReadBytes(16))
                        Dim user As New Users.User(guid, binaryReader.ReadString)
                        user.NameLastModified = binaryReader.ReadInt64
                        user.EncryptionFieldsLastModified = binaryReader.ReadInt64
                        user.IVType = CType(binaryReader.ReadInt32, Marshal.Security.IVType)

                        With user.PrivateRSAParameters
                            ' Each private RSA component is length-prefixed: an Int32 byte count
                            ' followed by that many bytes, wrapped in a SecureKey.
                            .D = New Marshal.SecureKey(binaryReader.ReadBytes(binaryReader.ReadInt32()))
                            .DP = New Marshal.SecureKey(binaryReader.ReadBytes(binaryReader.ReadInt32()))
                            .DQ = New Marshal.SecureKey(binaryReader.ReadBytes(binaryReader.ReadInt32()))
                            .InverseQ = New Marshal.SecureKey(binaryReader.ReadBytes(binaryReader.ReadInt32()))
                            .P = New Marshal.SecureKey(binaryReader.ReadBytes(binaryReader.ReadInt32()))
                            .Q = New Marshal.SecureKey(binaryReader.ReadBytes(binaryReader.ReadInt32()))
                        End With
                        With user
                            ' Public key parts are length-prefixed only from format 4.0.5 on. For
                            ' example, a file at 4.0.4 compares below 4.0.5, so exactly 3 exponent
                            ' bytes and 128 modulus bytes are read.
                            If fileFormatVersion.CompareTo(New System.Version(4, 0, 5)) >= 0 Then
                                .PublicRSAParameters.Exponent = binaryReader.ReadBytes(binaryReader.ReadInt32)
                                .PublicRSAParameters.Modulus = binaryReader.ReadBytes(binaryReader.ReadInt32)
                            Else
                                'In prior versions, the public key sizes were fixed (3 bytes and 1024 bits)
                                .PublicRSAParameters.Exponent = binaryReader.ReadBytes(3)
                                .PublicRSAParameters.Modulus = binaryReader.ReadBytes(128)
                            End If
                        End With
                        user.UserOptionsLastModified = binaryReader.ReadInt64
                        user.AllowMultipleUrls = binaryReader.ReadBoolean
                        user.AllowUnlimitedCustomFields = binaryReader.ReadBoolean
                        user.AutoCompleteFillSelection = binaryReader.ReadBoolean
                        user.AutoCompleteSmartMenuDelay = binaryReader.ReadInt32
                        user.AutoCompleteSimpleMenuDelay = binaryReader.ReadInt32
                        user.AutoCompleteSwitchWindows = binaryReader.ReadBoolean
                        user.AutoSaveInterval = binaryReader.ReadInt32
                        user.ClearClipboardInterval = binaryReader.ReadInt32
                        user.DownloadFavicons = binaryReader.ReadBoolean
                        user.MaskSensitiveFields = binaryReader.ReadBoolean
                        user.MinimizeToNotificationArea = binaryReader.ReadBoolean
                        user.RequireAuthenticationAutoComplete = binaryReader.ReadBoolean
                        user.RequireAuthenticationRestore = binaryReader.ReadBoolean
                        user.RequireAuthenticationUnmaskSensitiveFields = binaryReader.ReadBoolean
                        user.SortKey = CType(binaryReader.ReadInt32, UI.Sorting.SortKey)
                        user.WipeKeyIVOnLockWorkstation = binaryReader.ReadBoolean
                        user.WipeKeyIVTimerInterval = binaryReader.ReadInt32
                        ' Every hotkey slot is written as Int32 modifiers, Int32 key and a
                        ' Boolean. Modifiers of -1 mean the slot is empty, but its key and flag
                        ' are still consumed to keep the reader aligned. The same pattern repeats
                        ' for all four slots.
                        hotKeyModifiers = binaryReader.ReadInt32()
                        Select Case hotKeyModifiers
                            Case -1
                                binaryReader.ReadInt32()
                                binaryReader.ReadBoolean()
                            Case Else
                                user.GlobalPasswordAutoHotKey = New UI.HotKeys.HotKey(hotKeyModifiers, binaryReader.ReadInt32(), binaryReader.ReadBoolean(), UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                        End Select
                        hotKeyModifiers = binaryReader.ReadInt32()
                        Select Case hotKeyModifiers
                            Case -1
                                binaryReader.ReadInt32()
                                binaryReader.ReadBoolean()
                            Case Else
                                user.GlobalPasswordManualHotKey = New UI.HotKeys.HotKey(hotKeyModifiers, binaryReader.ReadInt32(), binaryReader.ReadBoolean(), UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                        End Select
                        hotKeyModifiers = binaryReader.ReadInt32()
                        Select Case hotKeyModifiers
                            Case -1
                                binaryReader.ReadInt32()
                                binaryReader.ReadBoolean()
                            Case Else
                                user.LaunchUrlHotKey = New UI.HotKeys.HotKey(hotKeyModifiers, binaryReader.ReadInt32(), binaryReader.ReadBoolean(), UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                        End Select
                        hotKeyModifiers = binaryReader.ReadInt32()
                        Select Case hotKeyModifiers
                            Case -1
                                binaryReader.ReadInt32()
                                binaryReader.ReadBoolean()
                            Case Else
                                user.CreatePasswordHotKey = New UI.HotKeys.HotKey(hotKeyModifiers, binaryReader.ReadInt32(), binaryReader.ReadBoolean(), UI.HotKeys.HotKeyMode.CreatePassword, Nothing)
                        End Select
                        file.Users.Add(user)
                    Next
                    ' An Int32 that is read and discarded comes before the root group's
                    ' description, image index and expanded flag. The root's children are then
                    ' read recursively.
                    binaryReader.ReadInt32()
                    file.Items.Description = binaryReader.ReadString
                    file.Items.ImageIndex = binaryReader.ReadInt32
                    file.Items.Expanded = binaryReader.ReadBoolean
                    OpenVersion5IterateChildren(file, file.Items, binaryReader)
                    ' The audit log block exists only from format 5.1.0 on. Its bytes are present
                    ' only when the saved flag is set, whatever a logging policy says now.
                    If fileFormatVersion.CompareTo(New System.Version(5, 1, 0)) >= 0 Then
                        Dim logSaved As Boolean = binaryReader.ReadBoolean
                        file.Logging.Enabled = logSaved
                        If logSaved Then
                            ' The log data is an Int32 byte count followed by that many bytes,
                            ' passed whole to Logging.ImportSecure.
                            file.Logging.ImportSecure(binaryReader.ReadBytes(binaryReader.ReadInt32))
                        End If
                    End If
                Catch exception As Exception
                    Throw New Exception(exception.Message, exception)
                End Try
            Finally
                ' Streams are closed unless the open is both exclusive and writable. In that case
                ' the stream stays open through file.FileStream, and the reader is left unclosed
                ' because closing it would also close that stream.
                If Not openExclusive OrElse file.IsReadOnly Then
                    If Not binaryReader Is Nothing Then
                        binaryReader.Close()
                    End If
                    If Not fileStream Is Nothing Then
                        fileStream.Close()
                    End If
                End If
            End Try
            ' Reaching this point means every block was read without an exception.
            Return True
        End Function

        ''' <summary>
        ''' Reads back what VaultFile.SaveIterateChildren writes for group: the child count, then for
        ''' each child its Int32 kind flag (0 group, 1 password, 2 identity) and its fields in the
        ''' written order. A group's children follow its own fields, so they are read recursively.
        ''' </summary>
        Private Shared Sub OpenVersion5IterateChildren(ByVal file As VaultFile, ByVal group As Group, ByVal binaryReader As BinaryReader)
            ' Hotkeys built by the password and identity deserializers collect here. They are
            ' added to the global registry only after every child at this level has been read.
            Dim hotKeys As New List(Of UI.HotKeys.HotKey)
            For index As Integer = 1 To binaryReader.ReadInt32
                Select Case binaryReader.ReadInt32
                    Case 0
                        Dim childGroup As New Group(file)
                        childGroup.Description = binaryReader.ReadString
                        childGroup.ImageIndex = binaryReader.ReadInt32
                        If childGroup.ImageIndex = -1 Then
                            ' A custom image follows an ImageIndex of -1 as Int32 width, Int32
                            ' height, then one ARGB Int32 per pixel, row by row. A 16x16 image is
                            ' therefore 256 Int32 values, or 1024 bytes.
                            Dim bitmap As New Bitmap(binaryReader.ReadInt32, binaryReader.ReadInt32)
                            For y As Integer = 0 To bitmap.Height - 1
                                For x As Integer = 0 To bitmap.Width - 1
                                    bitmap.SetPixel(x, y, Color.FromArgb(binaryReader.ReadInt32))
                                Next
                            Next
                            childGroup.Image = bitmap
                        End If
                        childGroup.Expanded = binaryReader.ReadBoolean
                        group.Items.Add(childGroup)
                        ' The recursion runs right after the group is added, so the group's
                        ' descendants are read before its next sibling, matching the depth-first
                        ' written order.
                        OpenVersion5IterateChildren(file, childGroup, binaryReader)
                    Case 1
                        group.Items.Add(Marshal.Serialization.DeserializePassword(binaryReader, file, Nothing, file.Users, hotKeys))
                    Case 2
                        group.Items.Add(Marshal.Serialization.DeserializeIdentity(binaryReader, file, Nothing, file.Users, hotKeys))
                End Select
            Next
            ' Each recursion level has its own list, so a nested group registers its hotkeys when
            ' its own call finishes, before its parent's.
            For Each hotKey As UI.HotKeys.HotKey In hotKeys
                AutoComplete.HotKey.HotKeys.Add(hotKey)
            Next
        End Sub

#End Region

#Region "Synchronize Record Descriptions"
        ''' <summary>
        ''' Progress is reset to 0 first. The total is the number of records the user can access,
        ''' and it becomes the denominator for each later progress report.
        ''' </summary>
        Private Shared Sub CacheRecordDescriptions(ByVal file As VaultFile, ByVal user As Users.User)
            OnFileOpenProgress(0)
            Dim recordCount = file.CountUserRecordAccess(user)
            Dim recordsProcessed As Integer = 0
            CacheRecordDescriptionsIterateChildren(file.Items, user, recordsProcessed, recordCount)
        End Sub

        ''' <summary>
        ''' recordsProcessed is passed ByRef so the count carries through nested groups. Progress
        ''' therefore keeps rising across the whole tree instead of restarting in each group.
        ''' </summary>
        Private Shared Sub CacheRecordDescriptionsIterateChildren(ByVal groupParent As Group, ByVal user As Users.User, ByRef recordsProcessed As Integer, ByVal recordCount As Integer)
            For Each listItem As List.ListItem In groupParent.Items
                If TypeOf listItem Is Password Then
                    Dim password = DirectCast(listItem, Password)
                    ' Locking the record serializes this access with any other code that locks the
                    ' same object. Only records for which indexing by user returns True are
                    ' counted.
                    SyncLock password
                        If password(user) Then
                            Dim description = password.DescriptionCached(user)
                            recordsProcessed += 1
                            ' The division is floating-point in Visual Basic, so 3 processed of 12
                            ' reports 0.25, and the last accessible record reports 1.
                            OnFileOpenProgress(recordsProcessed / recordCount)
                        End If
                    End SyncLock
                ElseIf TypeOf listItem Is Identity Then
                    Dim identity = DirectCast(listItem, Identity)
                    SyncLock identity
                        If identity(user) Then
                            Dim name = identity.DescriptionCached(user)
                            recordsProcessed += 1
                            OnFileOpenProgress(recordsProcessed / recordCount)
                        End If
                    End SyncLock
                ElseIf TypeOf listItem Is Group Then
                    CacheRecordDescriptionsIterateChildren(DirectCast(listItem, Group), user, recordsProcessed, recordCount)
                End If
            Next
        End Sub
#End Region

#Region "Authenticate User"
        ''' <summary>
        ''' Returns False when there is no CurrentUser, when any private key part is missing on
        ''' either side, or when a key check fails. Otherwise it merges keys, name and options by
        ''' last-modified timestamps and returns True.
        ''' </summary>
        Private Shared Function AuthenticateAndSyncUser(ByVal file As VaultFile, ByVal user As Users.User) As Boolean
            If CurrentUser Is Nothing Then Return False

            'Private Key
            If user.PrivateRSAParameters.D Is Nothing OrElse _
            user.PrivateRSAParameters.DP Is Nothing OrElse _
            user.PrivateRSAParameters.DQ Is Nothing OrElse _
            user.PrivateRSAParameters.InverseQ Is Nothing OrElse _
            user.PrivateRSAParameters.P Is Nothing OrElse _
            user.PrivateRSAParameters.Q Is Nothing OrElse _
            CurrentUser.PrivateRSAParameters.D Is Nothing OrElse _
            CurrentUser.PrivateRSAParameters.DP Is Nothing OrElse _
            CurrentUser.PrivateRSAParameters.DQ Is Nothing OrElse _
            CurrentUser.PrivateRSAParameters.InverseQ Is Nothing OrElse _
            CurrentUser.PrivateRSAParameters.P Is Nothing OrElse _
            CurrentUser.PrivateRSAParameters.Q Is Nothing Then
                ' All six private RSA components must be present on both the file's user and
                ' CurrentUser before any comparison is made.
                Return False
            ElseIf Not (user.PrivateRSAParameters.D.Data.SequenceEqual(CurrentUser.PrivateRSAParameters.D.Data) _
            And user.PrivateRSAParameters.DP.Data.SequenceEqual(CurrentUser.PrivateRSAParameters.DP.Data) _
            And user.PrivateRSAParameters.DQ.Data.SequenceEqual(CurrentUser.PrivateRSAParameters.DQ.Data) _
            And user.PrivateRSAParameters.InverseQ.Data.SequenceEqual(CurrentUser.PrivateRSAParameters.InverseQ.Data) _
            And user.PrivateRSAParameters.P.Data.SequenceEqual(CurrentUser.PrivateRSAParameters.P.Data) _
            And user.PrivateRSAParameters.Q.Data.SequenceEqual(CurrentUser.PrivateRSAParameters.Q.Data)) Then
                ' The private keys differ, so the file's user must first pass
                ' Marshal.Security.CheckKeys. The encryption timestamps then decide which
                ' credentials win.
                If Not Marshal.Security.CheckKeys(user, Nothing, False) Then Return False
                ' On a tie or when CurrentUser is newer, the session keys are kept. Only the
                ' file's user timestamp is stamped, and the file is marked modified so it gets
                ' saved.
                If CurrentUser.EncryptionFieldsLastModified >= user.EncryptionFieldsLastModified Then
                    Dim resourceManager = New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)
                    MsgBox(resourceManager.GetString("OpenVaultFileOldCredentialsMessage").Replace("{0}", file.Name), MsgBoxStyle.Information, Application.ProductName)
                    user.EncryptionFieldsLastModified = CurrentUser.EncryptionFieldsLastModified
                    file.Modified = True
                Else
                    Dim resourceManager = New ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)
                    MsgBox(resourceManager.GetString("OpenVaultFileNewCredentialsMessage").Replace("{0}", file.Name), MsgBoxStyle.Information, Application.ProductName)
                    ' The session's key/IV is wiped and its private parts are disposed before they
                    ' are replaced by copies of the file user's newer credentials.
                    Marshal.Security.WipeKeyIV(CurrentUser)
                    With CurrentUser
                        If .PrivateRSAParameters.D IsNot Nothing Then
                            .PrivateRSAParameters.D.Dispose()
                        End If
                        If .PrivateRSAParameters.DP IsNot Nothing Then
                            .PrivateRSAParameters.DP.Dispose()
                        End If
                        If .PrivateRSAParameters.DQ IsNot Nothing Then
                            .PrivateRSAParameters.DQ.Dispose()
                        End If
                        If .PrivateRSAParameters.InverseQ IsNot Nothing Then
                            .PrivateRSAParameters.InverseQ.Dispose()
                        End If
                        If .PrivateRSAParameters.P IsNot Nothing Then
                            .PrivateRSAParameters.P.Dispose()
                        End If
                        If .PrivateRSAParameters.Q IsNot Nothing Then
                            .PrivateRSAParameters.Q.Dispose()
                        End If
                    End With
                    If user.MarshalKey IsNot Nothing Then
                        ' A Visual Basic array declared with an upper bound has one more element
                        ' than that bound. A 128-byte source has upper bound 127, so the copy is
                        ' also 128 bytes, held in a fresh array rather than the file user's
                        ' buffer.
                        Dim marshalKeyData(user.MarshalKey.Data.GetUpperBound(0)) As Byte
                        user.MarshalKey.Data.CopyTo(marshalKeyData, 0)
                        CurrentUser.MarshalKey = New Marshal.SecureKey(marshalKeyData)
                    End If
                    If user.MarshalIV IsNot Nothing Then
                        Dim marshalIVData(user.MarshalIV.Data.GetUpperBound(0)) As Byte
                        user.MarshalIV.Data.CopyTo(marshalIVData, 0)
                        CurrentUser.MarshalIV = New Marshal.SecureKey(marshalIVData)
                    End If
                    If user.Key IsNot Nothing Then
                        Dim keyData(user.Key.Data.GetUpperBound(0)) As Byte
                        user.Key.Data.CopyTo(keyData, 0)
                        CurrentUser.Key = New Marshal.SecureKey(keyData)
                    End If
                    If user.IV IsNot Nothing Then
                        Dim ivData(user.IV.Data.GetUpperBound(0)) As Byte
                        user.IV.Data.CopyTo(ivData, 0)
                        CurrentUser.IV = New Marshal.SecureKey(ivData)
                    End If
                    If user.PrivateRSAParameters.D IsNot Nothing Then
                        Dim dData(user.PrivateRSAParameters.D.Data.GetUpperBound(0)) As Byte
                        user.PrivateRSAParameters.D.Data.CopyTo(dData, 0)
                        CurrentUser.PrivateRSAParameters.D = New Marshal.SecureKey(dData)
                    End If
                    If user.PrivateRSAParameters.DP IsNot Nothing Then
                        Dim dpData(user.PrivateRSAParameters.DP.Data.GetUpperBound(0)) As Byte
                        user.PrivateRSAParameters.DP.Data.CopyTo(dpData, 0)
                        CurrentUser.PrivateRSAParameters.DP = New Marshal.SecureKey(dpData)
                    End If
                    If user.PrivateRSAParameters.DQ IsNot Nothing Then
                        Dim dqData(user.PrivateRSAParameters.DQ.Data.GetUpperBound(0)) As Byte
                        user.PrivateRSAParameters.DQ.Data.CopyTo(dqData, 0)
                        CurrentUser.PrivateRSAParameters.DQ = New Marshal.SecureKey(dqData)
                    End If
                    If user.PrivateRSAParameters.InverseQ IsNot Nothing Then
                        Dim inverseQ(user.PrivateRSAParameters.InverseQ.Data.GetUpperBound(0)) As Byte
                        user.PrivateRSAParameters.InverseQ.Data.CopyTo(inverseQ, 0)
                        CurrentUser.PrivateRSAParameters.InverseQ = New Marshal.SecureKey(inverseQ)
                    End If
                    If user.PrivateRSAParameters.P IsNot Nothing Then
                        Dim pData(user.PrivateRSAParameters.P.Data.GetUpperBound(0)) As Byte
                        user.PrivateRSAParameters.P.Data.CopyTo(pData, 0)
                        CurrentUser.PrivateRSAParameters.P = New Marshal.SecureKey(pData)
                    End If
                    If user.PrivateRSAParameters.Q IsNot Nothing Then
                        Dim qData(user.PrivateRSAParameters.Q.Data.GetUpperBound(0)) As Byte
                        user.PrivateRSAParameters.Q.Data.CopyTo(qData, 0)
                        CurrentUser.PrivateRSAParameters.Q = New Marshal.SecureKey(qData)
                    End If
                    CurrentUser.IVType = user.IVType
                    CurrentUser.EncryptionFieldsLastModified = user.EncryptionFieldsLastModified
                    ' The old wipe timer is disposed and, when the interval is positive, a new
                    ' one-shot timer is created. A period of -1 stops it from repeating.
                    If CurrentUser.WipeKeyIVTimer IsNot Nothing Then
                        CurrentUser.WipeKeyIVTimer.Dispose()
                    End If
                    If CurrentUser.WipeKeyIVTimerInterval > 0 Then
                        CurrentUser.WipeKeyIVTimer = New System.Threading.Timer(New TimerCallback(AddressOf Marshal.Security.WipeKeyIV), CurrentUser, CurrentUser.WipeKeyIVTimerInterval, -1)
                    End If
                    Marshal.WipeKeyIVInterval.OnApplicationUnlocked()
                    ' Every open file is marked modified so each one is saved again with the
                    ' adopted credentials.
                    For Each fileElement As VaultFile In Files
                        fileElement.Modified = True
                    Next
                End If
                ' The file's user copy has its key/IV wiped in both outcomes once the two sides
                ' have been reconciled.
                Marshal.Security.WipeKeyIV(user)
            ElseIf Not Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then
                Return False
            End If

            'Name
            If user.NameLastModified >= CurrentUser.NameLastModified Then
                If String.Compare(user.Name, CurrentUser.Name, StringComparison.Ordinal) <> 0 Then
                    CurrentUser.Name = user.Name
                    CurrentUser.NameLastModified = user.NameLastModified
                    For Each fileElement As VaultFile In Files
                        Dim userElement = fileElement.Users(user.Guid)
                        If userElement IsNot Nothing Then userElement.Name = user.Name
                        fileElement.Modified = True
                    Next
                End If
            ElseIf String.Compare(user.Name, CurrentUser.Name, StringComparison.Ordinal) <> 0 Then
                ' CurrentUser's name is newer, so it is written back into this file only, along
                ' with its timestamp.
                user.Name = CurrentUser.Name
                user.NameLastModified = CurrentUser.NameLastModified
                file.Modified = True
            End If

            'UserOptions
            If user.UserOptionsLastModified > CurrentUser.UserOptionsLastModified Then
                ' The session's four hotkeys are removed from the registry first, so the old
                ' bindings do not stay active after they are replaced.
                AutoComplete.HotKey.HotKeys.RemoveAndDequeue(CurrentUser.GlobalPasswordAutoHotKey)
                AutoComplete.HotKey.HotKeys.RemoveAndDequeue(CurrentUser.GlobalPasswordManualHotKey)
                AutoComplete.HotKey.HotKeys.RemoveAndDequeue(CurrentUser.LaunchUrlHotKey)
                AutoComplete.HotKey.HotKeys.RemoveAndDequeue(CurrentUser.CreatePasswordHotKey)
                CurrentUser.AllowMultipleUrls = user.AllowMultipleUrls
                CurrentUser.AllowUnlimitedCustomFields = user.AllowUnlimitedCustomFields
                CurrentUser.AutoCompleteFillSelection = user.AutoCompleteFillSelection
                CurrentUser.AutoCompleteSimpleMenuDelay = user.AutoCompleteSimpleMenuDelay
                CurrentUser.AutoCompleteSmartMenuDelay = user.AutoCompleteSmartMenuDelay
                CurrentUser.AutoCompleteSwitchWindows = user.AutoCompleteSwitchWindows
                CurrentUser.AutoSaveInterval = user.AutoSaveInterval
                CurrentUser.ClearClipboardInterval = user.ClearClipboardInterval
                CurrentUser.DownloadFavicons = user.DownloadFavicons
                CurrentUser.MaskSensitiveFields = user.MaskSensitiveFields
                CurrentUser.MinimizeToNotificationArea = user.MinimizeToNotificationArea
                CurrentUser.RequireAuthenticationAutoComplete = user.RequireAuthenticationAutoComplete
                CurrentUser.RequireAuthenticationRestore = user.RequireAuthenticationRestore
                CurrentUser.RequireAuthenticationUnmaskSensitiveFields = user.RequireAuthenticationUnmaskSensitiveFields
                CurrentUser.SortKey = user.SortKey
                CurrentUser.WipeKeyIVOnLockWorkstation = user.WipeKeyIVOnLockWorkstation
                CurrentUser.WipeKeyIVTimerInterval = user.WipeKeyIVTimerInterval
                ' New HotKey objects are built from the file user's modifiers, key and extended
                ' flag, each with its slot's fixed mode, and are then registered.
                CurrentUser.GlobalPasswordAutoHotKey = New UI.HotKeys.HotKey(user.GlobalPasswordAutoHotKey.Modifiers, user.GlobalPasswordAutoHotKey.Key, user.GlobalPasswordAutoHotKey.ExtendedFlag, UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                CurrentUser.GlobalPasswordManualHotKey = New UI.HotKeys.HotKey(user.GlobalPasswordManualHotKey.Modifiers, user.GlobalPasswordManualHotKey.Key, user.GlobalPasswordManualHotKey.ExtendedFlag, UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                CurrentUser.LaunchUrlHotKey = New UI.HotKeys.HotKey(user.LaunchUrlHotKey.Modifiers, user.LaunchUrlHotKey.Key, user.LaunchUrlHotKey.ExtendedFlag, UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                CurrentUser.CreatePasswordHotKey = New UI.HotKeys.HotKey(user.CreatePasswordHotKey.Modifiers, user.CreatePasswordHotKey.Key, user.CreatePasswordHotKey.ExtendedFlag, UI.HotKeys.HotKeyMode.CreatePassword, Nothing)
                AutoComplete.HotKey.HotKeys.Add(CurrentUser.GlobalPasswordAutoHotKey)
                AutoComplete.HotKey.HotKeys.Add(CurrentUser.GlobalPasswordManualHotKey)
                AutoComplete.HotKey.HotKeys.Add(CurrentUser.LaunchUrlHotKey)
                AutoComplete.HotKey.HotKeys.Add(CurrentUser.CreatePasswordHotKey)
                ' The options timestamp is copied last, after all the values it covers, and every
                ' open file is then marked modified.
                CurrentUser.UserOptionsLastModified = user.UserOptionsLastModified
                For Each fileElement As VaultFile In Files
                    fileElement.Modified = True
                Next
            End If

            ' Reaching here means the keys were valid and the name and options are now in sync.
            Return True
        End Function
#End Region

    End Class
End Class
