' Tracks the open vault files in shared state: the Files collection, whose first entry is the
' current file, plus shared events that tell listeners about opening, saving, closing and other
' changes. FileOperations creates, opens and closes files and raises those events through the
' private On* wrappers. Open reads a short header to choose either a direct load or an upgrade
' wizard, then replaces every open file with the result. AutoSave runs a repeating timer that adds
' elapsed seconds to the current file on each tick and saves it once the current user's interval
' is reached. Open and CloseAll both clear Files, so a VaultFile held elsewhere may drop out of
' the collection.
Imports System.IO
Imports System.Reflection

Partial Public Class File

    ''' <summary>
    ''' Shared by all callers; CurrentFile reads index 0, and the open paths rely on CloseAll
    ''' followed by Add to put a newly opened file at that index.
    ''' </summary>
    Public Shared ReadOnly Files As New FileCollection()

#Region " Events "

    ''' <summary>
    ''' The events are Shared, so a subscriber attaches once and hears about every file rather than
    ''' about one instance.
    ''' </summary>
    Public Shared Event FileAutoSaveStarting As FileAutoSaveStartingEventHandler
    Public Shared Event FileModifiedExternal As FileModifiedExternalEventHandler
    Public Shared Event FileOpening As FileOpeningEventHandler
    Public Shared Event FileOpened As FileOpenedEventHandler
    Public Shared Event FileOpenCancelled As FileOpenCancelledEventHandler
    Public Shared Event FileOpenProgress As FileOpenProgressEventHandler
    Public Shared Event FileSaved As FileSavedEventHandler
    Public Shared Event FileClosed As FileClosedEventHandler
    Public Shared Event FileReadOnlyChanged As FileReadOnlyChangedEventHandler

#End Region

#Region " RaiseEvent Delegates "

    ''' <summary>
    ''' Each On* wrapper raises the matching event; the ones that take a file build a fresh
    ''' EventArgs around it, and the others pass only a path, a percentage or nothing.
    ''' </summary>
    Private Shared Sub OnFileAutoSaveStarting(ByVal file As VaultFile)
        RaiseEvent FileAutoSaveStarting(file, New AutoSave.AutoSaveEventArgs(file))
    End Sub

    Private Shared Sub OnFileModifiedExternal(ByVal file As VaultFile)
        RaiseEvent FileModifiedExternal(file, New FileModifiedEventArgs(file))
    End Sub

    Private Shared Sub OnFileOpening(ByVal path As String)
        RaiseEvent FileOpening(path)
    End Sub

    Private Shared Sub OnFileOpened()
        RaiseEvent FileOpened()
    End Sub

    Private Shared Sub OnFileOpenCancelled()
        RaiseEvent FileOpenCancelled()
    End Sub

    Private Shared Sub OnFileOpenProgress(ByVal percentage As Double)
        RaiseEvent FileOpenProgress(percentage)
    End Sub

    Private Shared Sub OnFileSaved(ByVal file As VaultFile)
        RaiseEvent FileSaved(file, New FileSavedEventArgs(file))
    End Sub

    Private Shared Sub OnFileClosed()
        RaiseEvent FileClosed()
    End Sub

    Private Shared Sub OnFileReadOnlyChanged(ByVal file As VaultFile)
        RaiseEvent FileReadOnlyChanged(file, New FileReadOnlyChangedEventArgs(file))
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Returns Nothing when no file is open. When NewVaultFile adds to a non-empty workspace, the
    ''' new file is appended, so the earlier first file stays current.
    ''' </summary>
    Public Shared ReadOnly Property CurrentFile() As VaultFile
        Get
            Return If(Files.Count > 0, Files(0), Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Builds a path under the user's Personal folder, two nested folders deep, ending in a fixed
    ''' file name. Nothing here creates the folders or checks that the file exists.
    ''' </summary>
    Public Shared ReadOnly Property DefaultFilePath() As String
        Get
            Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            path = IO.Path.Combine(path, "Regex Password Vault Files")
            path = IO.Path.Combine(path, "Regex Password Vault 5")
            path = IO.Path.Combine(path, "Passwords.pvf")
            Return path
        End Get
    End Property

#End Region

    Public Class AutoSave

        ''' <summary>
        ''' There is one timer per process; it is Nothing whenever auto-save is stopped, and the
        ''' Elapsed handler checks for that before using it.
        ''' </summary>
        Private Shared Timer As System.Timers.Timer = Nothing

#Region " Properties "

        ''' <summary>
        ''' Carries the file that is about to be auto-saved, so FileAutoSaveStarting handlers can
        ''' see which file the save targets.
        ''' </summary>
        Public Class AutoSaveEventArgs
            Inherits EventArgs

            Private m_File As VaultFile
            Public ReadOnly Property File() As VaultFile
                Get
                    Return m_File
                End Get
            End Property

            Public Sub New(ByVal file As VaultFile)
                m_File = file
            End Sub

        End Class

#End Region

#Region " Methods "

        ''' <summary>
        ''' Calling this again throws away the old timer first, so repeated starts never leave two
        ''' timers raising Elapsed.
        ''' </summary>
        Public Shared Sub StartTimer()
            If Not Timer Is Nothing Then StopTimer()

            Dim tmr As New System.Timers.Timer
            tmr.AutoReset = True
            ' The interval is in milliseconds, so a tick comes every 15 seconds. TimerElapsed
            ' converts the same value into the seconds it adds to the file's counter.
            tmr.Interval = 15000
            ' With a SynchronizingObject set, Elapsed is marshalled through that object's
            ' ISynchronizeInvoke, so the save runs on that object's thread instead of a
            ' thread-pool thread.
            tmr.SynchronizingObject = CType(Win32.MessageListener, System.ComponentModel.ISynchronizeInvoke)
            Timer = tmr

            AddHandler Timer.Elapsed, AddressOf TimerElapsed

            Timer.Start()

        End Sub

        Public Shared Sub StopTimer()
            If Not Timer Is Nothing Then
                ' The handler is detached before Dispose so that a disposed timer cannot still
                ' call TimerElapsed.
                RemoveHandler Timer.Elapsed, AddressOf TimerElapsed
                Timer.Stop()
                Timer.Dispose()
                Timer = Nothing
            End If
        End Sub

        Private Shared Sub TimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
            ' The timer is paused while a tick runs, so a slow save cannot overlap the next tick.
            ' The Finally block restarts it whether or not the save succeeded, unless StopTimer
            ' cleared it in the meantime.
            If Not Timer Is Nothing Then Timer.Stop()

            Try
                ' Time is counted only while there is a user, an open current file and a positive
                ' interval; an interval of zero or less turns auto-save off.
                If Not Users.CurrentUser Is Nothing AndAlso Not File.CurrentFile Is Nothing AndAlso Not File.CurrentFile.Closed AndAlso Users.CurrentUser.AutoSaveInterval > 0 Then
                    ' Each tick adds 15000 \ 1000 = 15 seconds. With an AutoSaveInterval of 5
                    ' minutes, the threshold is 300 seconds, reached on the 20th tick.
                    File.CurrentFile.SecondsSinceLastAutoSave += CInt(Timer.Interval) \ 1000
                    ' Reaching the threshold alone is not enough; the file must also have unsaved
                    ' changes, must not have been changed on disk by someone else, and must be
                    ' writable. If any of these fails, the counter keeps growing and the save
                    ' happens on the first later tick where all of them hold.
                    If File.CurrentFile.SecondsSinceLastAutoSave >= Users.CurrentUser.AutoSaveInterval * 60 AndAlso File.CurrentFile.Modified AndAlso Not File.CurrentFile.ModifiedExternal AndAlso Not File.CurrentFile.IsReadOnly Then
                        ' The counter is reset before the event and the save, so a failed save
                        ' still waits a full interval before the next try.
                        File.CurrentFile.SecondsSinceLastAutoSave = 0
                        OnFileAutoSaveStarting(File.CurrentFile)
                        File.CurrentFile.Save(False)
                    End If
                End If
            Catch

            Finally
                If Not Timer Is Nothing Then Timer.Start()
            End Try
        End Sub

#End Region

    End Class

    Partial Public Class FileOperations

        ''' <summary>
        ''' Closes the file before removing it from Files, then raises FileClosed with no arguments,
        ''' so listeners must look at Files or CurrentFile to see what remains.
        ''' </summary>
        Public Shared Sub Close(ByVal file As VaultFile)
            file.Close()
            Files.Remove(file)
            OnFileClosed()
        End Sub

        ''' <summary>
        ''' FileClosed is raised once no matter how many files were closed, including when none were
        ''' open.
        ''' </summary>
        Public Shared Sub CloseAll()
            For Each openFile As VaultFile In Files
                openFile.Close()
            Next
            Files.Clear()
            OnFileClosed()
        End Sub

        ''' <summary>
        ''' Returns False only for a duplicate path, and that check runs only when adding to the
        ''' workspace. When not adding, every open file is closed first. The user passed in becomes
        ''' the current user when the workspace is replaced or when no user is set yet.
        ''' </summary>
        Public Shared Function NewVaultFile(ByVal path As String, ByRef user As Users.User, ByVal AddToWorkspace As Boolean) As Boolean
            If AddToWorkspace Then
                For Each f As VaultFile In Files
                    If f.Path = path Then
                        Dim resman As New System.Resources.ResourceManager("Zalnezo.Strings", [Assembly].GetExecutingAssembly())
                        MsgBox(resman.GetString("SaveVaultFileAsDuplicateFileMessage").Replace("{0}", path), MsgBoxStyle.Critical, Application.ProductName)
                        Return False
                    End If
                Next
            End If
            If Not AddToWorkspace Then CloseAll()
            If (Not AddToWorkspace) Or (Users.CurrentUser Is Nothing) Then
                Users.CurrentUser = user
                Marshal.Security.WipeKeyIV(user)
            End If

            Dim newFile As New VaultFile(path)
            newFile.Users.Add(user)
            Files.Add(newFile)
            ' The new file is marked modified so that it counts as having unsaved changes; the
            ' auto-save check needs Modified to be set.
            newFile.Modified = True

            Return True
        End Function

        ''' <summary>
        ''' For vault files, AddToWorkspace is passed only to the workspace branch; a successful
        ''' open of a vault file always closes every other file. Every failure path raises
        ''' FileOpenCancelled before it returns or throws.
        ''' </summary>
        Public Shared Function Open(ByVal path As String, ByVal AddToWorkspace As Boolean, Optional ByVal setMfuFile As Boolean = True) As OpenResult
            Try
                ' Relative paths are resolved against the current directory. A failure there is
                ' rethrown with the same message and the original kept as the inner exception.
                If Not IO.Path.IsPathRooted(path) Then path = IO.Path.GetFullPath(path)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

            ' The extension test ignores case, so ".PVW" also counts as a workspace file.
            If String.Compare(IO.Path.GetExtension(path), ".pvw", StringComparison.InvariantCultureIgnoreCase) = 0 Then
                ' Only Success and Cancelled return here; any other result falls through to the
                ' vault-file path below.
                Select Case OpenWorkspaceFile(path, AddToWorkspace)
                    Case OpenResult.Success
                        If setMfuFile Then MfuFiles.SetMfuFile(path)
                        Return OpenResult.Success
                    Case OpenResult.Cancelled
                        Return OpenResult.Cancelled
                End Select
            End If

            OnFileOpening(path)

            Dim newFile As VaultFile = Nothing
            Dim previousFileLoadedInMemory As Boolean = False
            ' If the path is the current file being reopened, the new VaultFile borrows the
            ' current file's FileStream. Every failure branch detaches the borrowed stream before
            ' closing newFile, so the stream stays with the current file.
            If Not File.CurrentFile Is Nothing AndAlso File.CurrentFile.PathEquals(path) Then previousFileLoadedInMemory = True
            Dim fileVersion As Int16
            Dim fs As FileStream = Nothing
            Dim br As BinaryReader = Nothing
            Dim ProtectedMemoryOn As Boolean = False
            Try
                ' FileShare.ReadWrite lets the header be read even while another handle has the
                ' file open for writing. Only the header is read here, and both readers are closed
                ' in Finally before the version is acted on.
                fs = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                br = New BinaryReader(fs)
                fileVersion = br.ReadInt16()
                ' The Boolean follows the Int16 only in the 5000 layout; for any other value just
                ' two bytes are read.
                If fileVersion = 5000 Then ProtectedMemoryOn = br.ReadBoolean()
            Catch ex As Exception
                OnFileOpenCancelled()
                Throw New Exception(ex.Message, ex)
            Finally
                If br IsNot Nothing Then br.Close()
                If fs IsNot Nothing Then fs.Close()
            End Try

            Try
                ' Only 5000 is loaded directly. 4000, 3000 and every other value, including
                ' unrecognised ones, go through frmUpgradeWizard with a matching importer.
                Select Case fileVersion
                    Case 5000
                        newFile = New VaultFile(path)
                        If previousFileLoadedInMemory Then newFile.FileStream = File.CurrentFile.FileStream
                        If OpenVersion5(newFile, ProtectedMemoryOn) Then
                            If Version.Release = Version.ReleaseType.Trial Then
                                ' A trial build refuses the file if passwords or identities,
                                ' counted across all users, exceed their limits. The message fills
                                ' {0} and {1} with the two limits.
                                If newFile.CountRecordsAllUsers(List.ListItemType.Password) > Version.MaxTrialPasswords OrElse newFile.CountRecordsAllUsers(List.ListItemType.Identity) > Version.MaxTrialIdentities Then
                                    Dim resman As New System.Resources.ResourceManager("Zalnezo.Strings", [Assembly].GetExecutingAssembly())
                                    MsgBox(resman.GetString("OpenVaultFileTrialRecordLimitReachedMessage").Replace("{0}", Version.MaxTrialPasswords.ToString()).Replace("{1}", Version.MaxTrialIdentities.ToString()), MsgBoxStyle.Exclamation, Application.ProductName)
                                    If previousFileLoadedInMemory Then newFile.FileStream = Nothing
                                    newFile.Close()
                                    OnFileOpenCancelled()
                                    Return OpenResult.TrialLimitedFile
                                End If
                            End If
                            Dim user As New Users.User
                            ' CheckKeys fills in the new User against the file's user list. Only
                            ' on success does that user become the current user; otherwise the
                            ' open is treated as a cancellation.
                            If Marshal.Security.CheckKeys(user, newFile.Users, False) Then
                                Users.CurrentUser = user
                                Marshal.Security.WipeKeyIV(user)
                            Else
                                If previousFileLoadedInMemory Then newFile.FileStream = Nothing
                                newFile.Close()
                                OnFileOpenCancelled()
                                Return OpenResult.Cancelled
                            End If
                            ' Record descriptions are cached only after the current user is set,
                            ' because they are cached for that user.
                            CacheRecordDescriptions(newFile, Users.CurrentUser)
                            If setMfuFile Then MfuFiles.SetMfuFile(path)
                        Else
                            If previousFileLoadedInMemory Then newFile.FileStream = Nothing
                            newFile.Close()
                            OnFileOpenCancelled()
                            Return OpenResult.Cancelled
                        End If

                    Case 4000
                        Dim vf4 As New ImportOperations.Version4VaultFile(path)
                        Using f As New frmUpgradeWizard(vf4)
                            Try
                                Select Case f.ShowDialog()
                                    Case DialogResult.OK
                                        newFile = f.NewFile
                                        If Version.Release = Version.ReleaseType.Trial Then
                                            If newFile.CountRecordsAllUsers(List.ListItemType.Password) > Version.MaxTrialPasswords OrElse newFile.CountRecordsAllUsers(List.ListItemType.Identity) > Version.MaxTrialIdentities Then
                                                Dim resman As New System.Resources.ResourceManager("Zalnezo.Strings", [Assembly].GetExecutingAssembly())
                                                MsgBox(resman.GetString("OpenVaultFileTrialRecordLimitReachedMessage").Replace("{0}", Version.MaxTrialPasswords.ToString()).Replace("{1}", Version.MaxTrialIdentities.ToString()), MsgBoxStyle.Exclamation, Application.ProductName)
                                                newFile.Close()
                                                OnFileOpenCancelled()
                                                Return OpenResult.TrialLimitedFile
                                            End If
                                        End If
                                        ' Unlike the 5000 branch, the user starts as Nothing and
                                        ' is filled in by CheckKeys from the upgraded file.
                                        Dim user As Users.User = Nothing
                                        If Marshal.Security.CheckKeys(user, newFile.Users, False) Then
                                            Users.CurrentUser = user
                                            Marshal.Security.WipeKeyIV(user)
                                        Else
                                            newFile.Close()
                                            OnFileOpenCancelled()
                                            Return OpenResult.Cancelled
                                        End If
                                        CacheRecordDescriptions(newFile, Users.CurrentUser)
                                    Case DialogResult.Cancel
                                        OnFileOpenCancelled()
                                        Return OpenResult.Cancelled
                                End Select
                            Catch ex As Exception
                                Throw New Exception(ex.Message, ex)
                            End Try
                        End Using

                    Case 3000
                        Dim vf3 As New ImportOperations.Version3VaultFile(path)
                        Using f As New frmUpgradeWizard(vf3)
                            Try
                                Select Case f.ShowDialog()
                                    Case DialogResult.OK
                                        newFile = f.NewFile
                                        If Version.Release = Version.ReleaseType.Trial Then
                                            If newFile.CountRecordsAllUsers(List.ListItemType.Password) > Version.MaxTrialPasswords OrElse newFile.CountRecordsAllUsers(List.ListItemType.Identity) > Version.MaxTrialIdentities Then
                                                Dim resman As New System.Resources.ResourceManager("Zalnezo.Strings", [Assembly].GetExecutingAssembly())
                                                MsgBox(resman.GetString("OpenVaultFileTrialRecordLimitReachedMessage").Replace("{0}", Version.MaxTrialPasswords.ToString()).Replace("{1}", Version.MaxTrialIdentities.ToString()), MsgBoxStyle.Exclamation, Application.ProductName)
                                                newFile.Close()
                                                OnFileOpenCancelled()
                                                Return OpenResult.TrialLimitedFile
                                            End If
                                        End If
                                        ' For upgrades from 3000, no key check is made; the first
                                        ' user of the upgraded file becomes current and no
                                        ' descriptions are cached here.
                                        Users.CurrentUser = f.NewFile.Users(0)
                                    Case DialogResult.Cancel
                                        OnFileOpenCancelled()
                                        Return OpenResult.Cancelled
                                End Select
                            Catch ex As Exception
                                Throw New Exception(ex.Message, ex)
                            End Try
                        End Using

                    Case Else
                        Dim vf2 As New ImportOperations.Version2VaultFile(path)
                        Using f As New frmUpgradeWizard(vf2)
                            Try
                                Select Case f.ShowDialog()
                                    Case DialogResult.OK
                                        newFile = f.NewFile
                                        If Version.Release = Version.ReleaseType.Trial Then
                                            If newFile.CountRecordsAllUsers(List.ListItemType.Password) > Version.MaxTrialPasswords OrElse newFile.CountRecordsAllUsers(List.ListItemType.Identity) > Version.MaxTrialIdentities Then
                                                Dim resman As New System.Resources.ResourceManager("Zalnezo.Strings", [Assembly].GetExecutingAssembly())
                                                MsgBox(resman.GetString("OpenVaultFileTrialRecordLimitReachedMessage").Replace("{0}", Version.MaxTrialPasswords.ToString()).Replace("{1}", Version.MaxTrialIdentities.ToString()), MsgBoxStyle.Exclamation, Application.ProductName)
                                                newFile.Close()
                                                OnFileOpenCancelled()
                                                Return OpenResult.TrialLimitedFile
                                            End If
                                        End If
                                        Users.CurrentUser = f.NewFile.Users(0)
                                    Case DialogResult.Cancel
                                        OnFileOpenCancelled()
                                        Return OpenResult.Cancelled
                                End Select
                            Catch ex As Exception
                                Throw New Exception(ex.Message, ex)
                            End Try
                        End Using
                End Select
                ' The borrowed stream is detached from the old current file before CloseAll, so
                ' closing that file does not act on the stream the new file now uses.
                If previousFileLoadedInMemory AndAlso Not File.CurrentFile Is Nothing Then File.CurrentFile.FileStream = Nothing
                ' The watcher that raises events on disk changes is turned on only when the file
                ' was not opened exclusively.
                If Not newFile.OpenExclusive Then newFile.Watcher.EnableRaisingEvents = True
                ' Clearing and then adding makes the new file the only entry, and therefore
                ' CurrentFile, before FileOpened is raised.
                CloseAll()
                Files.Add(newFile)
                OnFileOpened()
                Return OpenResult.Success
            Catch ex As Exception
                If Not newFile Is Nothing Then
                    If previousFileLoadedInMemory Then newFile.FileStream = Nothing
                    newFile.Close()
                End If
                OnFileOpenCancelled()
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

    End Class

End Class
