Imports System.IO, System.Xml.Serialization, System.Xml

Public Class Logging

    Public Class LoggingProvider
        ''' <summary>
        ''' The vault file this provider was built for; it is only handed back through File, never
        ''' read here.
        ''' </summary>
        Private ReadOnly _File As File.VaultFile
        Private ReadOnly _InternalLog As Log
        ''' <summary>
        ''' Local setting used only while group policy leaves logging unset; Enabled decides which
        ''' one wins.
        ''' </summary>
        Private _Enabled As Boolean

        Public Sub New(ByVal vaultFile As File.VaultFile)
            _File = vaultFile
            _InternalLog = New Log
            ' Starts from the application's default options, so each new provider begins in the
            ' same state until Enabled is set.
            _Enabled = Options.DefaultOptions.LoggingEnabled
        End Sub
        Public ReadOnly Property File() As File.VaultFile
            Get
                Return _File
            End Get
        End Property
        Public ReadOnly Property InternalLog() As Log
            Get
                Return _InternalLog
            End Get
        End Property
        ''' <summary>
        ''' A group policy value, when set, overrides the local flag on read. Writes are then
        ''' dropped, so setting False under a policy of True leaves logging on.
        ''' </summary>
        Public Property Enabled() As Boolean
            Get
                If Options.GroupPolicy.LoggingEnabledIsSet Then Return Options.GroupPolicy.LoggingEnabledGetValue
                Return _Enabled
            End Get
            Set(ByVal value As Boolean)
                If Not Options.GroupPolicy.LoggingEnabledIsSet Then _Enabled = value
            End Set
        End Property
        Public Sub Log(ByVal action As LogEntryAction, ByVal user As Users.User, ByVal record As List.ListItem.Record)
            Log(action, user, record, String.Empty)
        End Sub
        ''' <summary>
        ''' Does nothing while logging is off, so a Nothing user is only rejected when logging is
        ''' enabled.
        ''' </summary>
        Public Sub Log(ByVal action As LogEntryAction, ByVal user As Users.User, ByVal record As List.ListItem.Record, ByVal extraInfo As String)
            If Not Enabled Then Exit Sub
            If user Is Nothing Then Throw New ArgumentNullException("user")

            ' Stays empty unless a record is given, a current user exists and the record's default
            ' indexer returns True for that user. Only Password and Identity records supply a
            ' description, and other record types log an empty one.
            Dim recordDescription As String = String.Empty
            If Not record Is Nothing AndAlso Not Users.CurrentUser Is Nothing AndAlso record(Users.CurrentUser) Then
                If TypeOf record Is List.ListItem.Password Then
                    recordDescription = DirectCast(record, List.ListItem.Password).DescriptionCached(Users.CurrentUser)
                ElseIf TypeOf record Is List.ListItem.Identity Then
                    recordDescription = DirectCast(record, List.ListItem.Identity).DescriptionCached(Users.CurrentUser)
                End If
            End If

            ' The time is stored as a Windows file time (UTC, in 100-nanosecond ticks), and only
            ' the user's name is kept, not the user object.
            Dim newEntry As New LogEntry(DateTime.Now.ToFileTime, action, user.Name, recordDescription, extraInfo)

            ' An exception raised while adding the entry is discarded, so a logging call never
            ' throws once the entry is built.
            Try
                SyncLock InternalLog.SyncRoot
                    InternalLog.Add(newEntry)
                End SyncLock
            Catch : End Try
        End Sub
        ''' <summary>
        ''' Writes an Int32 count, then for each entry an Int64 timestamp, an Int16 action and three
        ''' length-prefixed strings (User, Record, ExtraInfo), and returns the AES-encrypted bytes.
        ''' ImportSecure reads the same layout, so the two must change together. BinaryWriter throws
        ''' on a Nothing string, so entries must hold non-null text.
        ''' </summary>
        Public Function ExportSecure() As Byte()
            Dim memStream As MemoryStream = Nothing
            Dim binWriter As BinaryWriter = Nothing
            Try
                memStream = New MemoryStream
                binWriter = New BinaryWriter(memStream)

                ' The lock keeps the count and the entries in step; an entry added between them
                ' would make the count wrong for the reader.
                SyncLock InternalLog.SyncRoot
                    binWriter.Write(InternalLog.Count)
                    For Each entry In InternalLog
                        binWriter.Write(entry.Timestamp)
                        binWriter.Write(CShort(entry.Action))
                        binWriter.Write(entry.User)
                        binWriter.Write(entry.Record)
                        binWriter.Write(entry.ExtraInfo)
                    Next entry
                End SyncLock
                ' Flushes before ToArray so that no buffered bytes are missing from the encrypted
                ' output.
                binWriter.Flush()

                Return Marshal.Encryption.EncryptAES(memStream.ToArray, EncryptionKey, EncryptionIV)
            Catch ex As Exception
                ' Rewraps any failure as a plain Exception with the same message, keeping the
                ' original as the inner exception.
                Throw New Exception(ex.Message, ex)
            Finally
                If Not binWriter Is Nothing Then
                    binWriter.Close()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Replaces the whole log with the decrypted entries. The log is cleared first, so a
        ''' failure partway through leaves only the entries read before it.
        ''' </summary>
        Public Sub ImportSecure(ByVal buffer() As Byte)
            Dim memStream As MemoryStream = Nothing
            Dim binReader As BinaryReader = Nothing
            Try
                memStream = New MemoryStream(Marshal.Encryption.DecryptAES(buffer, EncryptionKey, EncryptionIV, -1))
                binReader = New BinaryReader(memStream)

                SyncLock InternalLog.SyncRoot
                    InternalLog.Clear()
                    ' The count is read once as the loop bound, and a count of zero adds nothing.
                    ' The arguments are evaluated left to right, which matches the order
                    ' ExportSecure writes.
                    For i As Integer = 1 To binReader.ReadInt32
                        InternalLog.Add(New LogEntry(binReader.ReadInt64, CType(binReader.ReadInt16, LogEntryAction), binReader.ReadString, binReader.ReadString, binReader.ReadString))
                    Next i
                End SyncLock
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                If Not binReader Is Nothing Then
                    binReader.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Shared by ExportSecure and ImportSecure, so data exported with one key can only be
        ''' imported with the same key.
        ''' </summary>
        Private Shared ReadOnly EncryptionKey() As Byte = {0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0}

        Private Shared ReadOnly EncryptionIV() As Byte = {0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0, _
                                                            0, 0}
    End Class
    ''' <summary>
    ''' The base collection does no locking of its own, so any code that touches the entries should
    ''' lock on SyncRoot as the provider does.
    ''' </summary>
    Public Class Log
        Inherits ObjectModel.Collection(Of LogEntry)
        Private _SyncRoot As New Object

        Public ReadOnly Property SyncRoot() As Object
            Get
                Return _SyncRoot
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Immutable once built: each field is set only by the constructor, which is also the only path
    ''' ImportSecure uses.
    ''' </summary>
    Public Class LogEntry
        Private ReadOnly _Timestamp As Long
        Private ReadOnly _Action As LogEntryAction
        Private ReadOnly _User As String
        Private ReadOnly _Record As String
        Private ReadOnly _ExtraInfo As String

        Public ReadOnly Property Timestamp() As Long
            Get
                Return _Timestamp
            End Get
        End Property
        Public ReadOnly Property Action() As LogEntryAction
            Get
                Return _Action
            End Get
        End Property
        Public ReadOnly Property User() As String
            Get
                Return _User
            End Get
        End Property
        Public ReadOnly Property Record() As String
            Get
                Return _Record
            End Get
        End Property
        Public ReadOnly Property ExtraInfo() As String
            Get
                Return _ExtraInfo
            End Get
        End Property

        Public Sub New(ByVal entryTimestamp As Long, ByVal entryAction As LogEntryAction, ByVal entryUser As String, ByVal entryRecord As String, ByVal entryExtraInfo As String)
            _Timestamp = entryTimestamp
            _Action = entryAction
            _User = entryUser
            _Record = entryRecord
            _ExtraInfo = entryExtraInfo
        End Sub
    End Class
    ''' <summary>
    ''' Values are implicit and numbered from zero, for example PasswordCreated is 1,
    ''' IdentityCreated is 8 and ApplicationOptionsModified is 19. They are stored as Int16 in
    ''' exported logs, so inserting or reordering members changes what older logs decode to.
    ''' </summary>
    Public Enum LogEntryAction As Short
        Unknown

        PasswordCreated
        PasswordModified
        PasswordDeleted
        PasswordPermissionsChanged
        PasswordSyncOverwritten
        PasswordCut
        PasswordCopy

        IdentityCreated
        IdentityModified
        IdentityDeleted
        IdentityPermissionsChanged
        IdentitySyncOverwritten
        IdentityCut
        IdentityCopy

        UserAccountCreated
        UserAccountModified
        UserAccountDeleted

        FileSaved
        ApplicationOptionsModified
    End Enum

End Class
