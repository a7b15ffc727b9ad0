' Defines the supporting types for vault files: an XML backup registry that lists and prunes
' backup copies per source file, a shared store of per-file backup settings, a typed file
' collection, event argument and delegate types, a recent-file list, and definitions for
' character-delimited files. PurgeBackups and GetBackups both load the registry XML from the
' backup directory, read each entry's source, name and time children, and match source against the
' given path ignoring case. BackupParamsList and MfuFiles keep their data in shared lists, so
' every caller in the process sees and changes the same state. SetMfuFile maintains the bounded
' recent-file list that GetMfuFiles returns sorted.
Imports System.IO

Partial Public Class File

#Region "Backup"

    Partial Public Class BackupOperations

        Partial Public Class BackupRegistry

            ''' <summary>
            ''' Values are parsed by name from an entry's description field in GetBackups; Unknown
            ''' is the default value 0, so an entry with no description field reads as Unknown.
            ''' </summary>
            Public Enum BackupDescription
                Unknown
                AutomaticBackup
                ManualBackup
                PreRestoreBackup
            End Enum

            ''' <summary>
            ''' Removes old backup files and their registry entries for one source file, then
            ''' rewrites the registry. The whole body sits in one Try, so a failure to load or parse
            ''' the registry ends the method silently with nothing saved.
            ''' </summary>
            Public Shared Sub PurgeBackups(ByVal sourceFilePath As String, ByVal backupDir As String, ByVal monthsToKeep As Integer)
                Try
                    ' Check if registry needs pruning
                    Dim registryPath As String = System.IO.Path.Combine(backupDir, RegistryFileName)
                    ' Cut-off point: with monthsToKeep 6, a backup whose time is more than six
                    ' calendar months before now counts as too old; zero or a negative value puts
                    ' the cut-off at or after now.
                    Dim maxAge As Date = Date.Now.AddMonths(-1 * monthsToKeep)
                    ' Number of matching entries visited so far; the loop below reads it to keep
                    ' the three matching entries it meets first.
                    Dim deleted As Integer = 0

                    ' Open registry
                    Dim xmlDoc As New System.Xml.XmlDocument
                    ' Load throws if the registry is missing or malformed, which the outer Catch
                    ' absorbs. The loop that follows walks the children from last to first so
                    ' RemoveChild does not shift the position of nodes not yet visited.
                    xmlDoc.Load(registryPath)

                    ' Enumerate backup entries for the file
                    For i As Integer = xmlDoc.DocumentElement.ChildNodes.Count - 1 To 0 Step -1
                        ' Get node
                        Dim xmlEntry As System.Xml.XmlNode = xmlDoc.DocumentElement.ChildNodes(i)

                        ' Get info
                        Dim source As String = String.Empty
                        Dim filename As String = String.Empty
                        ' Defaults to now, so an entry with no time field is not before the
                        ' cut-off for any monthsToKeep of zero or more and is kept.
                        Dim time As Date = Date.Now
                        For Each xmlFieldNode As System.Xml.XmlNode In xmlEntry.ChildNodes
                            Select Case xmlFieldNode.Name.ToLowerInvariant
                                Case "source" : source = xmlFieldNode.InnerText
                                Case "name" : filename = xmlFieldNode.InnerText
                                ' The time field holds a Windows file time as a decimal Int64; a
                                ' value Long.Parse rejects throws out to the outer Catch and
                                ' aborts the whole purge, whereas GetBackups skips only that
                                ' entry.
                                Case "time" : time = Date.FromFileTime(Long.Parse(xmlFieldNode.InnerText))
                            End Select
                        Next

                        ' Check if backup should be deleted
                        If Not String.IsNullOrEmpty(source) AndAlso String.Compare(source, sourceFilePath, System.StringComparison.OrdinalIgnoreCase) = 0 Then
                            ' Removal needs a file name, a time before the cut-off and at least
                            ' three matching entries already counted; e.g. with five matching
                            ' entries all too old, the last three in the registry survive and the
                            ' first two are removed.
                            If Not String.IsNullOrEmpty(filename) AndAlso time <> Nothing AndAlso _
                               maxAge > time AndAlso deleted > 2 Then
                                ' Backup file is too old and should be deleted

                                'Delete backup file
                                Try
                                    Dim backupFilePath As String = System.IO.Path.Combine(backupDir, filename)
                                    ' Read-only is cleared first because File.Delete refuses a
                                    ' read-only file; a missing or locked file is ignored and the
                                    ' registry entry is still removed below.
                                    System.IO.File.SetAttributes(backupFilePath, System.IO.File.GetAttributes(backupFilePath) And Not IO.FileAttributes.ReadOnly)
                                    System.IO.File.Delete(backupFilePath)
                                Catch
                                End Try
                                'Delete registry entry
                                Try
                                    xmlDoc.DocumentElement.RemoveChild(xmlEntry)
                                Catch
                                End Try
                            End If
                            ' Incremented for each matching entry, including ones just removed, so
                            ' it counts entries visited rather than deletions.
                            deleted += 1
                        End If
                    Next

                    ' Save file
                    Try : System.IO.File.SetAttributes(registryPath, System.IO.File.GetAttributes(registryPath) And Not IO.FileAttributes.Hidden) : Catch : End Try
                    ' Hidden is cleared just before and restored just after the save, since
                    ' Windows can refuse to overwrite an existing hidden file by creating it anew.
                    xmlDoc.Save(registryPath)
                    Try : System.IO.File.SetAttributes(registryPath, System.IO.File.GetAttributes(registryPath) Or IO.FileAttributes.Hidden) : Catch : End Try
                Catch
                End Try
            End Sub

            ''' <summary>
            ''' Returns the registry entries for sourceFilePath with full backup paths, newest
            ''' first. A missing or unreadable registry yields an empty array; an entry whose fields
            ''' fail to parse is skipped on its own by the inner Catch.
            ''' </summary>
            Public Shared Function GetBackups(ByVal sourceFilePath As String, ByVal backupDir As String) As BackupRegistryEntry()
                Dim list As New List(Of BackupRegistryEntry)

                Try
                    Dim path As String = System.IO.Path.Combine(backupDir, RegistryFileName)

                    Dim doc As New System.Xml.XmlDocument
                    doc.Load(path)
                    For Each element As System.Xml.XmlNode In doc.DocumentElement.ChildNodes
                        Try
                            ' Get info
                            Dim source As String = String.Empty
                            Dim filename As String = String.Empty
                            ' Left at Date's default (MinValue) when the entry has no time field,
                            ' which puts it last after the descending sort.
                            Dim time As Date = Nothing
                            Dim description As BackupDescription

                            For Each field As System.Xml.XmlNode In element.ChildNodes
                                Select Case field.Name.ToLowerInvariant
                                    Case "source" : source = field.InnerText
                                    Case "name" : filename = field.InnerText
                                    Case "time" : time = Date.FromFileTime(Long.Parse(field.InnerText))
                                    Case "description"
                                        ' Get description field value
                                        Try
                                            ' Enum.Parse accepts names with matching case or
                                            ' numeric strings; a number such as 9 parses but is no
                                            ' defined member, so IsDefined maps it to Unknown,
                                            ' while an unknown or differently cased name throws
                                            ' and is also mapped to Unknown.
                                            description = CType(System.Enum.Parse(GetType(BackupDescription), field.InnerText), BackupDescription)
                                            If Not System.Enum.IsDefined(GetType(BackupDescription), description) Then
                                                description = BackupDescription.Unknown
                                            End If
                                        Catch
                                            description = BackupDescription.Unknown
                                        End Try
                                End Select
                            Next

                            ' Determine if the file is applicable
                            If Not String.IsNullOrEmpty(source) AndAlso String.Compare(source, sourceFilePath, System.StringComparison.OrdinalIgnoreCase) = 0 Then
                                ' Path.Combine with an empty file name returns backupDir itself,
                                ' so an entry missing its name field yields the directory path.
                                list.Add(New BackupRegistryEntry(System.IO.Path.Combine(backupDir, filename), time, description))
                            End If
                        Catch
                        End Try
                    Next
                Catch
                End Try

                ' Latest BackupTime comes first; an exception during sorting is swallowed and the
                ' list is returned unsorted.
                Try : list.Sort(AddressOf BackupRegistryEntry.Compare) : Catch : End Try
                Return list.ToArray
            End Function

            ''' <summary>
            ''' Value type describing one backup as GetBackups reports it; BackupFilePath is already
            ''' combined with the backup directory.
            ''' </summary>
            Public Structure BackupRegistryEntry

                Public BackupFilePath As String
                Public BackupTime As Date
                Public BackupDescription As BackupDescription

                ''' <summary>
                ''' Matches the Comparison(Of T) signature so it can be passed to List.Sort; it
                ''' looks at BackupTime only, and List.Sort is not stable, so entries with equal
                ''' times keep no defined order.
                ''' </summary>
                Public Shared Function Compare(ByVal x As BackupRegistryEntry, ByVal y As BackupRegistryEntry) As Integer
                    ' Sort in reverse chronological order
                    Return y.BackupTime.CompareTo(x.BackupTime)
                End Function

                Public Sub New(ByVal path As String, ByVal time As Date, ByVal description As BackupDescription)
                    BackupFilePath = path
                    BackupTime = time
                    Me.BackupDescription = description
                End Sub

            End Structure

        End Class

        ''' <summary>
        ''' Process-wide store of backup settings held in one shared list, so Add and Clear affect
        ''' every user; lookups are by file path ignoring case.
        ''' </summary>
        Public Class BackupParamsList

            Private Shared List As New List(Of BackupParams)

            Public Shared Function GetBackupParams(ByVal filePath As String) As BackupParams
                For Each bkParams As BackupParams In List
                    ' Returns the first entry whose path matches ignoring case, or Nothing when
                    ' none does.
                    If String.Compare(filePath, bkParams.FilePath, System.StringComparison.OrdinalIgnoreCase) = 0 Then Return bkParams
                Next
                Return Nothing
            End Function

            ''' <summary>
            ''' file must not be Nothing, since its Path is read directly and passed to the string
            ''' overload.
            ''' </summary>
            Public Shared Function GetBackupParams(ByVal file As VaultFile) As BackupParams
                Return GetBackupParams(file.Path)
            End Function

            Public Shared Function GetAllBackupParams() As BackupParams()
                ' Returns a new array, so changing the array does not change the stored list,
                ' though the BackupParams objects in it are the same instances.
                Return List.ToArray
            End Function

            Public Shared Sub Add(ByVal filePath As String, ByVal backupOnSave As Boolean, ByVal backupDir As String, ByVal purgeBackups As Boolean, ByVal monthsToKeep As Integer)
                ' A path already present in any letter case is ignored, so the first settings
                ' stored for a path stay in place.
                If GetBackupParams(filePath) Is Nothing Then
                    List.Add(New BackupParams(filePath, backupOnSave, backupDir, purgeBackups, monthsToKeep))
                End If
            End Sub

            Public Shared Sub Add(ByVal backupParams As BackupParams)
                ' Unlike the other overload, appends without checking for an existing path;
                ' GetBackupParams would still return the earlier entry for that path.
                List.Add(backupParams)
            End Sub

            Public Shared Sub Clear()
                List.Clear()
            End Sub

        End Class

        ''' <summary>
        ''' Backup settings for one file, kept in BackupParamsList. Equals looks at FilePath only,
        ''' ignoring case, so two instances with different settings for the same path compare equal.
        ''' </summary>
        Public Class BackupParams

            ' Properties

            ''' <summary>
            ''' Path to the file to backup
            ''' </summary>
            Public Property FilePath() As String
                Get
                    Return Me._FilePath
                End Get
                Set(ByVal Value As String)
                    Me._FilePath = Value
                End Set
            End Property
            Private _FilePath As String

            ''' <summary>
            ''' Creates backup on save (true) or immediately (false)
            ''' </summary>
            Public Property BackupOnSave() As Boolean
                Get
                    Return Me._BackupOnSave
                End Get
                Set(ByVal Value As Boolean)
                    Me._BackupOnSave = Value
                End Set
            End Property
            Private _BackupOnSave As Boolean

            ''' <summary>
            ''' Directory to save backups to
            ''' </summary>
            Public Property BackupDir() As String
                Get
                    Return Me._BackupDir
                End Get
                Set(ByVal Value As String)
                    Me._BackupDir = Value
                End Set
            End Property
            Private _BackupDir As String

            ''' <summary>
            ''' Purge old backups according to MonthsToKeep
            ''' </summary>
            Public Property PurgeBackups() As Boolean
                Get
                    Return Me._PurgeBackups
                End Get
                Set(ByVal Value As Boolean)
                    Me._PurgeBackups = Value
                End Set
            End Property
            Private _PurgeBackups As Boolean

            ''' <summary>
            ''' Maximum number of months to keep backups
            ''' </summary>
            Public Property MonthsToKeep() As Integer
                Get
                    Return Me._MonthsToKeep
                End Get
                Set(ByVal Value As Integer)
                    Me._MonthsToKeep = Value
                End Set
            End Property
            Private _MonthsToKeep As Integer

            ' Methods

            Public Overrides Function Equals(ByVal obj As Object) As Boolean
                If TypeOf obj Is BackupParams Then
                    Return String.Compare(FilePath, DirectCast(obj, BackupParams).FilePath, System.StringComparison.OrdinalIgnoreCase) = 0
                End If
                Return False
            End Function

            Public Sub New(ByVal filePath As String, ByVal backupOnSave As Boolean, ByVal backupDir As String, ByVal purgeBackups As Boolean, ByVal monthsToKeep As Integer)
                Me.FilePath = filePath
                Me.BackupOnSave = backupOnSave
                Me.BackupDir = backupDir
                Me.PurgeBackups = purgeBackups
                Me.MonthsToKeep = monthsToKeep
            End Sub

        End Class

    End Class

#End Region

    ''' <summary>
    ''' Strongly typed list of VaultFile built on CollectionBase; every member goes through the base
    ''' List, and Item casts each stored object back to VaultFile.
    ''' </summary>
    Public Class FileCollection
        Inherits System.Collections.CollectionBase

        Default Public ReadOnly Property Item(ByVal index As Integer) As VaultFile
            Get
                Return DirectCast(List(index), VaultFile)
            End Get
        End Property

        Public Function Add(ByVal file As VaultFile) As Integer
            Return List.Add(file)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal file As VaultFile)
            List.Insert(index, file)
        End Sub

        Public Sub Remove(ByVal file As VaultFile)
            List.Remove(file)
        End Sub

        Public Sub RemoveAt(ByVal index As Integer)
            List.RemoveAt(index)
        End Sub

        ''' <summary>
        ''' Matching goes through VaultFile.Equals. The returned index is that of the first item
        ''' List.IndexOf finds for the match.
        ''' </summary>
        Public Function IndexOf(ByVal file As VaultFile) As Integer
            For Each item As VaultFile In List
                If item.Equals(file) Then
                    Return List.IndexOf(item)
                End If
            Next
            Return -1
        End Function

        Public ReadOnly Property SyncRoot() As Object
            Get
                Return List.SyncRoot
            End Get
        End Property

        Public Function ToArray() As VaultFile()
            ' For an empty collection the upper bound is -1, giving a zero-length array and a loop
            ' that does not run.
            Dim fileArray(List.Count - 1) As VaultFile
            For i As Integer = 0 To fileArray.GetUpperBound(0)
                fileArray(i) = CType(List(i), VaultFile)
            Next
            Return fileArray
        End Function

    End Class

    ''' <summary>
    ''' Event data naming the VaultFile involved; the next two classes have the same shape and
    ''' differ only in type name, each paired with its own delegate below.
    ''' </summary>
    Public Class FileModifiedEventArgs
        Inherits EventArgs

        Public File As VaultFile

        Public Sub New(ByVal file As VaultFile)
            Me.File = file
        End Sub

    End Class

    Public Class FileSavedEventArgs
        Inherits EventArgs

        Public File As VaultFile

        Public Sub New(ByVal file As VaultFile)
            Me.File = file
        End Sub

    End Class

    Public Class FileReadOnlyChangedEventArgs
        Inherits EventArgs

        Public File As VaultFile

        Public Sub New(ByVal file As VaultFile)
            Me.File = file
        End Sub

    End Class

#Region "Delegates"

    ''' <summary>
    ''' Delegates that take a sender receive an EventArgs-derived object; the others pass nothing or
    ''' a single value such as the opening path or a progress percentage.
    ''' </summary>
    Public Delegate Sub FileAutoSaveStartingEventHandler(ByVal sender As Object, ByVal e As AutoSave.AutoSaveEventArgs)
    Public Delegate Sub FileClosedEventHandler()
    Public Delegate Sub FileModifiedExternalEventHandler(ByVal sender As Object, ByVal e As FileModifiedEventArgs)
    Public Delegate Sub FileOpenCancelledEventHandler()
    Public Delegate Sub FileOpenProgressEventHandler(ByVal percentage As Double)
    Public Delegate Sub FileOpenedEventHandler()
    Public Delegate Sub FileOpeningEventHandler(ByVal path As String)
    Public Delegate Sub FileReadOnlyChangedEventHandler(ByVal sender As Object, ByVal e As FileReadOnlyChangedEventArgs)
    Public Delegate Sub FileSavedEventHandler(ByVal sender As Object, ByVal e As FileSavedEventArgs)

#End Region

    ''' <summary>
    ''' Shared, process-wide list of recently used file paths; SetMfuFile caps it at MaxFiles and
    ''' never replaces a pinned entry, while ImportMfuFile adds entries without that cap.
    ''' </summary>
    Public Class MfuFiles

        ''' <summary>
        ''' SetMfuFile will not grow the list past this count; ImportMfuFile does not check it.
        ''' </summary>
        Public Const MaxFiles As Integer = 4

        Friend Shared ReadOnly FilesInternal As New List(Of MfuFile)

        Public Shared Function GetMfuFiles() As MfuFile()
            ' The shared list itself is sorted in place before copying, so the stored order
            ' changes as a side effect, latest LastAccess first.
            FilesInternal.Sort(AddressOf MfuFile.Compare)
            Return FilesInternal.ToArray
        End Function

        ''' <summary>
        ''' Imports an MFU file to the list (for internal use only)
        ''' </summary>
        ''' <param name="path">Path of MFU file</param>
        ''' <param name="accessCount">Number of times the file path has been accessed</param>
        ''' <param name="lastAccess">Last time file was accessed</param>
        ''' <remarks>This is a sub-routine used in combination with the application settings in order to retain the list of Most Frequently Used files</remarks>
        Public Shared Sub ImportMfuFile(ByVal path As String, ByVal accessCount As Integer, ByVal lastAccess As Long, ByVal pinned As Boolean)
            Dim mfuFile As New MfuFile(path)
            With mfuFile
                .AccessCount = accessCount
                .LastAccess = lastAccess
                .Pinned = pinned
            End With
            ' Contains goes through MfuFile.Equals, so a path already listed in any letter case is
            ' ignored and its stored counts kept.
            If Not FilesInternal.Contains(mfuFile) Then
                FilesInternal.Add(mfuFile)
            End If
        End Sub

        Public Shared Sub RemoveMfuFile(ByVal mfuFile As MfuFile)
            FilesInternal.Remove(mfuFile)
        End Sub

        ''' <summary>
        ''' Set the file path of the last accessed file
        ''' </summary>
        ''' <param name="path">Fully-qualified path of file</param>
        ''' <remarks>Increments access count if file already exists in the internal collection. If the collection is already full and does not contain the current file, the least-recently used file will be replaced.</remarks>
        Public Shared Sub SetMfuFile(ByVal path As String)
            ' Null or empty paths are ignored and nothing is recorded.
            If String.IsNullOrEmpty(path) Then Return

            ' A fresh entry starts at AccessCount 0, so it carries a count of 1 and the current
            ' time; it is used only if the path is not listed yet.
            Dim newMfuFile As New MfuFile(path)
            If newMfuFile.AccessCount < Integer.MaxValue - 1 Then
                newMfuFile.AccessCount += 1
            End If
            newMfuFile.LastAccess = Date.Now.ToFileTime

            Dim index As Integer
            If FilesInternal.Contains(newMfuFile) Then
                index = FilesInternal.IndexOf(newMfuFile)
                ' The check keeps a count from ever passing Integer.MaxValue - 1, so the increment
                ' cannot overflow.
                If FilesInternal(index).AccessCount < Integer.MaxValue - 1 Then
                    FilesInternal(index).AccessCount += 1
                End If
                FilesInternal(index).LastAccess = Date.Now.ToFileTime
            Else
                ' While fewer than MaxFiles entries exist, a new path is simply appended.
                If FilesInternal.Count < MaxFiles Then
                    FilesInternal.Add(newMfuFile)
                Else
                    ' Locate least recently used file
                    Dim lruFile As MfuFile = Nothing
                    ' Picks the unpinned entry with the smallest LastAccess; on a tie the earliest
                    ' in list order wins. If every entry is pinned, none is chosen and the new
                    ' path is not recorded.
                    For Each mfuFile As MfuFile In FilesInternal
                        If Not mfuFile.Pinned Then
                            If lruFile Is Nothing Then
                                lruFile = mfuFile
                            ElseIf mfuFile.LastAccess < lruFile.LastAccess Then
                                lruFile = mfuFile
                            End If
                        End If
                    Next

                    ' Replace the least recently used file with the current file
                    If lruFile IsNot Nothing AndAlso newMfuFile.LastAccess >= lruFile.LastAccess Then
                        ' Replacement also requires the new time to be no earlier than the chosen
                        ' entry's, so an entry whose stored LastAccess lies in the future stays;
                        ' the new entry takes the old one's position in the list.
                        FilesInternal(FilesInternal.IndexOf(lruFile)) = newMfuFile
                    End If
                End If
            End If
        End Sub

        Public Shared Sub SetMfuFile(ByVal file As VaultFile)
            SetMfuFile(file.Path)
        End Sub

        ''' <summary>
        ''' Records paths one at a time, so with more new paths than free slots, earlier paths from
        ''' the same call can be replaced by later ones.
        ''' </summary>
        Public Shared Sub SetMfuFileRange(ByVal ParamArray paths() As String)
            For Each path As String In paths
                SetMfuFile(path)
            Next
        End Sub

        Public Shared Sub SetMfuFileRange(ByVal ParamArray files() As VaultFile)
            For Each file As VaultFile In files
                SetMfuFile(file)
            Next
        End Sub

        ''' <summary>
        ''' One remembered path with its access count, last access as a Windows file time, and pin
        ''' flag. Equals compares paths ignoring case, which Contains, IndexOf and Remove in
        ''' MfuFiles rely on.
        ''' </summary>
        Public Class MfuFile

            Private m_AccessCount As Integer

            Public Property AccessCount() As Integer
                Get
                    Return m_AccessCount
                End Get
                Set(ByVal value As Integer)
                    m_AccessCount = value
                End Set
            End Property

            Public ReadOnly Property Frequency() As Double
                Get
                    Try
                        Dim days As Integer = Date.Now.Subtract(Date.FromFileTime(LastAccess)).Days
                        ' Access count divided by one more than half the whole days since last
                        ' access; e.g. 6 accesses last seen 5 days ago give 6 / (5 \ 2 + 1) = 6 /
                        ' 3 = 2. A LastAccess that FromFileTime rejects, such as a negative value,
                        ' yields 0.
                        Return AccessCount / (days \ 2 + 1)
                    Catch
                        Return 0
                    End Try
                End Get
            End Property

            Private m_LastAccess As Long

            Public Property LastAccess() As Long
                Get
                    Return m_LastAccess
                End Get
                Set(ByVal value As Long)
                    m_LastAccess = value
                End Set
            End Property

            Private m_Path As String

            Public ReadOnly Property Path() As String
                Get
                    Return m_Path
                End Get
            End Property

            Private m_Pinned As Boolean

            Public Property Pinned() As Boolean
                Get
                    Return m_Pinned
                End Get
                Set(ByVal value As Boolean)
                    m_Pinned = value
                End Set
            End Property

            ''' <summary>
            ''' Ordering used by GetMfuFiles: latest LastAccess first, then file name ignoring case,
            ''' then the full path compared case-sensitively under the current culture; Nothing
            ''' entries sort after all others.
            ''' </summary>
            Public Shared Function Compare(ByVal x As MfuFile, ByVal y As MfuFile) As Integer
                ' If the two files are the same, return 0
                If x Is Nothing And y Is Nothing Then Return 0
                If x Is Nothing Then Return 1
                If y Is Nothing Then Return -1

                ' Compare LastAccess
                Dim value As Integer = y.LastAccess.CompareTo(x.LastAccess)
                If value <> 0 Then
                    Return value
                End If

                ' Compare filename
                value = String.Compare(IO.Path.GetFileName(x.Path), IO.Path.GetFileName(y.Path), True)
                If value <> 0 Then
                    Return value
                End If

                ' Compare path
                Return String.Compare(x.Path, y.Path)
            End Function

            Public Overrides Function Equals(ByVal obj As Object) As Boolean
                If TypeOf obj Is MfuFile Then
                    Return String.Compare(Me.Path, DirectCast(obj, MfuFile).Path, System.StringComparison.OrdinalIgnoreCase) = 0
                End If
                Return False
            End Function

            Public Sub New(ByVal path As String)
                m_Path = path
            End Sub

        End Class

    End Class

    ''' <summary>
    ''' Groups definitions for files whose fields are separated by a single character: the
    ''' selectable delimiters and the fields of a password record.
    ''' </summary>
    Public Class CharacterDelimitedFile

#Region "Delimiter"

        ''' <summary>
        ''' Pairs a label with the separator character; ToString returns the label, so the object
        ''' shows that text wherever it is turned into a string.
        ''' </summary>
        Public Class Delimiter

            Private m_DisplayName As String

            Public ReadOnly Property DisplayName() As String
                Get
                    Return m_DisplayName
                End Get
            End Property

            Private m_DelimiterChar As Char

            Public ReadOnly Property DelimiterChar() As Char
                Get
                    Return m_DelimiterChar
                End Get
            End Property

            Public Overrides Function ToString() As String
                Return DisplayName
            End Function

            Public Sub New(ByVal displayName As String, ByVal delimiterChar As Char)
                m_DisplayName = displayName
                m_DelimiterChar = delimiterChar
            End Sub

        End Class

#End Region

        ''' <summary>
        ''' Members take the values 0 to 14 in declaration order, so ExtraData is 0 and each CustomN
        ''' descriptor comes directly before its CustomN value.
        ''' </summary>
        Public Enum PasswordFields
            ExtraData
            Description
            Username
            Email
            Password
            Url
            Comments
            Custom1Descriptor
            Custom1
            Custom2Descriptor
            Custom2
            Custom3Descriptor
            Custom3
            Custom4Descriptor
            Custom4
        End Enum

    End Class

End Class
