' Manages the vault's user accounts: the signed-in user, each user's encrypted key material and
' options, lists of users, and per-record access lists. A User holds a random session pair
' (MarshalKey, MarshalIV) that encrypts its password-derived Key and IV, and that Key and IV in
' turn encrypt its private RSA parts. ChangePasswordCode re-wraps this chain under a new password,
' and ExportXml and ImportXml move it to and from a file without the password-derived key. Setting
' CurrentUser closes the previous user, stores a private clone of the new one, starts that clone's
' one-shot wipe timer and registers its four hot keys; Close undoes the key and hot-key parts.
' ReplaceUser moves record access from one user to another across a vault file and swaps them in
' its user list, after both users pass the key check.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Resources.ResourceManager
Imports System.Reflection.Assembly
Imports System.Threading
Imports System.Xml

''' <summary>
''' Shares a single piece of static state, the signed-in user; the nested types hold per-user data,
''' user lists and per-record access lists.
''' </summary>
Public Class Users

#Region " Private Variables "

    ''' <summary>
    ''' Set only by the CurrentUser setter, and only to a clone or to Nothing. The caller's object
    ''' is therefore never stored here, and code that needs the live state must read CurrentUser.
    ''' </summary>
    Private Shared m_CurrentUser As User

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Assigning Nothing signs out: the old user is closed and nothing new is stored. Assigning a
    ''' different object with the same Guid still closes the stored clone and makes a fresh one,
    ''' because only reference identity short-circuits.
    ''' </summary>
    Public Shared Property CurrentUser() As User
        Get
            Return m_CurrentUser
        End Get
        Set(ByVal value As User)
            ' Without this check, assigning back the object read from this property would close it
            ' first and then clone a user whose keys had just been wiped.
            If Object.ReferenceEquals(value, m_CurrentUser) Then Return

            ' Close wipes the old user's keys and unregisters its hot keys before the reference is
            ' dropped. The lock-status notification is sent only when a user was actually signed
            ' in.
            If Not m_CurrentUser Is Nothing Then
                m_CurrentUser.Close()
                m_CurrentUser = Nothing
                Marshal.WipeKeyIVInterval.OnLockStatusDisabled()
            End If

            ' Signing out stops here, so no timer is started and no hot keys are registered.
            If value Is Nothing Then Return

            ' The clone gets fresh copies of every key buffer. Wiping or closing the stored user
            ' later leaves the caller's object untouched, and the reverse also holds.
            m_CurrentUser = value.Clone
            ' A negative interval turns the automatic wipe off. Otherwise the timer fires once
            ' after that many milliseconds (period -1 disables repeats) and passes the stored
            ' clone to WipeKeyIV; an interval of 0 fires at once.
            If Not m_CurrentUser.WipeKeyIVTimerInterval < 0 Then
                m_CurrentUser.WipeKeyIVTimer = New Threading.Timer(AddressOf Marshal.Security.WipeKeyIV, m_CurrentUser, m_CurrentUser.WipeKeyIVTimerInterval, -1)
                Marshal.WipeKeyIVInterval.OnLockStatusEnabled()
            End If

            ' The clone's four hot keys are registered here, and Close removes the same four. When
            ' a hot key field is added, both lists must change together.
            AutoComplete.HotKey.HotKeys.Add(m_CurrentUser.GlobalPasswordAutoHotKey)
            AutoComplete.HotKey.HotKeys.Add(m_CurrentUser.GlobalPasswordManualHotKey)
            AutoComplete.HotKey.HotKeys.Add(m_CurrentUser.LaunchUrlHotKey)
            AutoComplete.HotKey.HotKeys.Add(m_CurrentUser.CreatePasswordHotKey)
        End Set
    End Property

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Transfers record access from userOld to userNew across the whole file, then swaps userOld
    ''' for userNew in the file's user list. Each user must pass CheckKeys while locked. The locks
    ''' are held userNew first, then userOld, for the whole change.
    ''' </summary>
    Public Shared Sub ReplaceUser(ByVal userNew As User, ByVal userOld As User, ByVal file As File.VaultFile)
        ' Equals compares Guids only, so two objects for the same account count as duplicates and
        ' are refused before any lock is taken.
        If userNew.Equals(userOld) Then
            Throw New InvalidOperationException(Strings.GetString("SynchronizeDuplicateUsersMessage"))
        End If
        SyncLock userNew
            ' userCollection starts as Nothing for this check and is reset before the second
            ' check, so both CheckKeys calls receive it in the same state.
            Dim userCollection As UserCollection = Nothing
            If Not Marshal.Security.CheckKeys(userNew, userCollection, False) Then
                Throw New AccessDeniedException(Strings.GetString("SynchronizeUserAuthenticationRequiredMessage"))
            End If
            SyncLock userOld
                userCollection = Nothing
                If Not Marshal.Security.CheckKeys(userOld, userCollection, False) Then
                    Throw New AccessDeniedException(Strings.GetString("SynchronizeUserAuthenticationRequiredMessage"))
                End If
                ' Records are updated first, so userOld still belongs to the file while its access
                ' is transferred. Only after that is it closed and removed from the user list.
                Try
                    ReplaceUserIterateChildren(file.Items, userNew, userOld)
                    If file.Users.Contains(userOld) Then
                        ' Closing userOld wipes its keys and removes its hot keys from the
                        ' registered set before it leaves the list.
                        userOld.Close()
                        file.Users.Remove(userOld)
                    End If
                    ' Checked first because UserCollection.Add throws InvalidOperationException
                    ' when a user with the same Guid is already present.
                    If Not file.Users.Contains(userNew) Then file.Users.Add(userNew)
                Catch ex As Exception
                    ' Any failure surfaces as a plain Exception that carries only the message.
                    ' Records that were already updated stay updated.
                    Throw New Exception(ex.Message)
                End Try
            End SyncLock
        End SyncLock
    End Sub
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Walks a group depth first. Records are updated in place, subgroups are recursed into, and
    ''' any other item type is skipped. Recursion goes as deep as the groups are nested.
    ''' </summary>
    Private Shared Sub ReplaceUserIterateChildren(ByVal group As List.ListItem.Group, ByVal userNew As Users.User, ByVal userOld As Users.User)
        For Each listItem As List.ListItem In group.Items
            If TypeOf listItem Is List.ListItem.Record Then
                Try
                    With CType(listItem, List.ListItem.Record)
                        ' Only records whose Item test is True for userOld change. When the test
                        ' is also True for userNew, no access is added, but the removal call still
                        ' runs for that record.
                        If .Item(userOld) Then
                            If Not .Item(userNew) Then
                                ' AddUserAccess runs before RemoveUserAccess, so the record
                                ' already holds userNew when the call that takes away userOld's
                                ' access runs.
                                .AddUserAccess(userOld, userNew)
                            End If
                            .RemoveUserAccess(userNew, userOld)
                        End If
                    End With
                Catch ex As Exception
                    ' The rethrow keeps only the message, and ReplaceUser wraps it again in the
                    ' same way, so the original exception type does not reach the caller.
                    Throw New Exception(ex.Message)
                End Try
            ElseIf TypeOf listItem Is List.ListItem.Group Then
                ' Recursion reaches records inside nested groups.
                ReplaceUserIterateChildren(CType(listItem, List.ListItem.Group), userNew, userOld)
            End If
        Next
    End Sub
#End Region

#Region " Public Classes "

    ''' <summary>
    ''' One account: identity, encryption material and per-user options. Other code reads and writes
    ''' the public fields directly. Only MaskSensitiveFields goes through a property, so that
    ''' listeners are told when masking changes.
    ''' </summary>
    Public Class User

#Region " Sensitive Fields Visibility "

        ''' <summary>
        ''' These events are raised on every assignment to MaskSensitiveFields, even when the value
        ''' does not change. Clone writes the backing field directly and raises neither.
        ''' </summary>
        Public Event SensitiveFieldsMasked()
        Public Event SensitiveFieldsUnmasked()

        Protected Sub OnSensitiveFieldsMasked()
            RaiseEvent SensitiveFieldsMasked()
        End Sub

        Protected Sub OnSensitiveFieldsUnmasked()
            RaiseEvent SensitiveFieldsUnmasked()
        End Sub

#End Region

#Region " Public Variables "
        ''' <summary>
        ''' The account's identity. Equals, UserCollection and AccessControlList all match users by
        ''' this value alone.
        ''' </summary>
        Public Guid As System.Guid
        Public Name As String
        ''' <summary>
        ''' Each last-modified stamp is a DateTime.ToFileTime value, a count of 100-nanosecond
        ''' intervals since 1601 UTC. There is one stamp each for the name, the encryption fields
        ''' and the options.
        ''' </summary>
        Public NameLastModified As Long
        Public EncryptionFieldsLastModified As Long
        ''' <summary>
        ''' Random session key and IV, made fresh by the constructor and by ChangePasswordCode. They
        ''' encrypt Key and IV, and ExportXml does not write them.
        ''' </summary>
        Public MarshalKey As Marshal.SecureKey
        Public MarshalIV As Marshal.SecureKey
        ''' <summary>
        ''' The password-derived key and IV, held only in encrypted form under MarshalKey and
        ''' MarshalIV. ChangePasswordCode unwraps them to 32 and 16 bytes.
        ''' </summary>
        Public Key As Marshal.SecureKey
        Public IV As Marshal.SecureKey
        ''' <summary>
        ''' Records whether IV came from a code (UserIV) or from the shared DefaultIV because no
        ''' code was given.
        ''' </summary>
        Public IVType As Marshal.Security.IVType
        ''' <summary>
        ''' The public exponent and modulus are plain byte arrays taken straight from the generated
        ''' key pair.
        ''' </summary>
        Public PublicRSAParameters As Marshal.PublicRSAParameters
        ''' <summary>
        ''' Each private RSA part is a SecureKey that holds the part encrypted under the plaintext
        ''' Key and IV, not under MarshalKey.
        ''' </summary>
        Public PrivateRSAParameters As Marshal.PrivateRSAParameters

        ''' <summary>
        ''' Set only by the CurrentUser setter on the stored clone. Clone does not copy it, so every
        ''' other User object has none.
        ''' </summary>
        Public WipeKeyIVTimer As Threading.Timer
        Public UserOptionsLastModified As Long
        Public AllowMultipleUrls As Boolean
        Public AllowUnlimitedCustomFields As Boolean
        Public AutoCompleteFillSelection As Boolean
        Public AutoCompleteSimpleMenuDelay As Integer
        Public AutoCompleteSmartMenuDelay As Integer
        Public AutoCompleteSwitchWindows As Boolean
        Public AutoSaveInterval As Integer
        Public ClearClipboardInterval As Integer
        Public DownloadFavicons As Boolean
        Public MinimizeToNotificationArea As Boolean
        Public RequireAuthenticationAutoComplete As Boolean
        Public RequireAuthenticationRestore As Boolean
        Public RequireAuthenticationUnmaskSensitiveFields As Boolean
        Public SortKey As UI.Sorting.SortKey
        Public WipeKeyIVOnLockWorkstation As Boolean
        ''' <summary>
        ''' Milliseconds before the one-shot wipe timer fires. A negative value means no timer is
        ''' created.
        ''' </summary>
        Public WipeKeyIVTimerInterval As Integer
        ''' <summary>
        ''' The four hot keys registered while this user is CurrentUser. Any of them may be Nothing;
        ''' ExportXml writes a missing one as -1 values.
        ''' </summary>
        Public GlobalPasswordAutoHotKey As UI.HotKeys.HotKey
        Public GlobalPasswordManualHotKey As UI.HotKeys.HotKey
        Public LaunchUrlHotKey As UI.HotKeys.HotKey
        Public CreatePasswordHotKey As UI.HotKeys.HotKey
#End Region

#Region " Private Variables "
        ''' <summary>
        ''' Backing field for MaskSensitiveFields. Clone assigns it directly, so copying raises no
        ''' masking event.
        ''' </summary>
        Private m_MaskSensitiveFields As Boolean

#End Region

#Region " Public Properties "
        Public Property MaskSensitiveFields() As Boolean
            Get
                Return m_MaskSensitiveFields
            End Get
            Set(ByVal value As Boolean)
                ' The value is stored before the event is raised, so handlers read the new state.
                m_MaskSensitiveFields = value
                If value Then
                    OnSensitiveFieldsMasked()
                Else
                    OnSensitiveFieldsUnmasked()
                End If
            End Set
        End Property
#End Region

#Region " Public Methods "
        ''' <summary>
        ''' Zeroes or disposes the key material held in memory and unregisters the four hot keys.
        ''' Afterwards the public key arrays are Nothing, so ExportXml and Clone would throw on this
        ''' object.
        ''' </summary>
        Public Sub Close()
            'deconstructor doesn't get called on return
            Marshal.Security.WipeKeyIV(Me)
            ' The public parts are zeroed in place before the references are dropped. The null
            ' checks let Close run on users that never had a key pair, such as ones built by the
            ' short constructors.
            If Not PublicRSAParameters.Exponent Is Nothing Then
                Array.Clear(PublicRSAParameters.Exponent, 0, PublicRSAParameters.Exponent.Length)
                PublicRSAParameters.Exponent = Nothing
            End If
            If Not PublicRSAParameters.Modulus Is Nothing Then
                Array.Clear(PublicRSAParameters.Modulus, 0, PublicRSAParameters.Modulus.Length)
                PublicRSAParameters.Modulus = Nothing
            End If

            ' The private parts are disposed, but unlike the public parts their references are
            ' kept.
            If Not PrivateRSAParameters.D Is Nothing Then
                PrivateRSAParameters.D.Dispose()
            End If
            If Not PrivateRSAParameters.DP Is Nothing Then
                PrivateRSAParameters.DP.Dispose()
            End If
            If Not PrivateRSAParameters.DQ Is Nothing Then
                PrivateRSAParameters.DQ.Dispose()
            End If
            If Not PrivateRSAParameters.InverseQ Is Nothing Then
                PrivateRSAParameters.InverseQ.Dispose()
            End If
            If Not PrivateRSAParameters.P Is Nothing Then
                PrivateRSAParameters.P.Dispose()
            End If
            If Not PrivateRSAParameters.Q Is Nothing Then
                PrivateRSAParameters.Q.Dispose()
            End If
            ' RemoveAndDequeue receives the same four hot keys that the CurrentUser setter added.
            AutoComplete.HotKey.HotKeys.RemoveAndDequeue(GlobalPasswordAutoHotKey)
            AutoComplete.HotKey.HotKeys.RemoveAndDequeue(GlobalPasswordManualHotKey)
            AutoComplete.HotKey.HotKeys.RemoveAndDequeue(LaunchUrlHotKey)
            AutoComplete.HotKey.HotKeys.RemoveAndDequeue(CreatePasswordHotKey)
        End Sub

#End Region

#Region " Public Constructor "

        ''' <summary>
        ''' Creates a new account with a fresh Guid, a random session pair, a password-derived key,
        ''' an IV derived from the code or taken from DefaultIV, a new RSA key pair and the default
        ''' options. password and code are ByRef but are not assigned here.
        ''' </summary>
        Public Sub New(ByVal name As String, ByRef password As String, Optional ByRef code As String = "")
            ' Placeholder buffers that the generators below replace. The Finally block zeroes
            ' whatever the buffers hold when the constructor ends.
            Dim userKey As Byte() = New Byte(31) {}
            Dim userIV As Byte() = New Byte(15) {}
            Dim rsaParameters As New Security.Cryptography.RSAParameters
            Try
                Guid = System.Guid.NewGuid
                Me.Name = name
                ' Each stamp comes from its own DateTime.Now read, so the three stamps may differ
                ' by a few ticks.
                NameLastModified = DateTime.Now.ToFileTime
                EncryptionFieldsLastModified = DateTime.Now.ToFileTime
                MarshalKey = New Marshal.SecureKey(Marshal.KeyGeneration.GenerateRandomKey)
                MarshalIV = New Marshal.SecureKey(Marshal.KeyGeneration.GenerateRandomIV)
                userKey = Marshal.KeyGeneration.GenerateKey(password)
                ' An empty code selects the shared DefaultIV. It is cloned so that the Finally
                ' block zeroes this copy and not the shared array.
                If code = String.Empty Then
                    userIV = CType(Marshal.Security.DefaultIV.Clone, Byte())
                    IVType = Marshal.Security.IVType.DefaultIV
                Else
                    userIV = Marshal.KeyGeneration.GenerateIV(code)
                    IVType = Marshal.Security.IVType.UserIV
                End If

                ' Only the session-wrapped forms are stored. The plaintext userKey and userIV
                ' exist only for the duration of this call.
                Me.Key = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(userKey, MarshalKey.Data, MarshalIV.Data))
                Me.IV = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(userIV, MarshalKey.Data, MarshalIV.Data))

                ' The private parts are encrypted with the plaintext key and IV while those are
                ' still intact, before the Finally block wipes them.
                rsaParameters = Marshal.KeyGeneration.GenerateRSAParameters
                ' Exponent and Modulus share their arrays with rsaParameters. The Finally block
                ' clears only the private arrays, which keeps the public key intact.
                PublicRSAParameters.Exponent = rsaParameters.Exponent
                PublicRSAParameters.Modulus = rsaParameters.Modulus
                PrivateRSAParameters.D = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaParameters.D, userKey, userIV))
                PrivateRSAParameters.DP = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaParameters.DP, userKey, userIV))
                PrivateRSAParameters.DQ = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaParameters.DQ, userKey, userIV))
                PrivateRSAParameters.InverseQ = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaParameters.InverseQ, userKey, userIV))
                PrivateRSAParameters.P = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaParameters.P, userKey, userIV))
                PrivateRSAParameters.Q = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaParameters.Q, userKey, userIV))

                UserOptionsLastModified = DateTime.Now.ToFileTime
                AllowMultipleUrls = Options.DefaultOptions.AllowMultipleUrls
                AllowUnlimitedCustomFields = Options.DefaultOptions.AllowUnlimitedCustomFields
                AutoCompleteFillSelection = Options.DefaultOptions.AutoCompleteFillSelection
                AutoCompleteSimpleMenuDelay = Options.DefaultOptions.AutoCompleteSimpleMenuDelay
                AutoCompleteSmartMenuDelay = Options.DefaultOptions.AutoCompleteSmartMenuDelay
                AutoCompleteSwitchWindows = Options.DefaultOptions.AutoCompleteSwitchWindows
                AutoSaveInterval = Options.DefaultOptions.AutoSaveInterval
                ClearClipboardInterval = Options.DefaultOptions.ClearClipboardInterval
                DownloadFavicons = Options.DefaultOptions.DownloadFavicons
                ' Assigned through the property, so one of the two masking events is raised during
                ' construction.
                MaskSensitiveFields = Options.DefaultOptions.MaskSensitiveFields
                MinimizeToNotificationArea = Options.DefaultOptions.MinimizeToNotificationArea
                RequireAuthenticationAutoComplete = Options.DefaultOptions.RequireAuthenticationAutoComplete
                RequireAuthenticationRestore = Options.DefaultOptions.RequireAuthenticationRestore
                RequireAuthenticationUnmaskSensitiveFields = Options.DefaultOptions.RequireAuthenticationUnmaskSensitiveFields
                SortKey = Options.DefaultOptions.SortKey
                WipeKeyIVOnLockWorkstation = Options.DefaultOptions.WipeKeyIVOnLockWorkstation
                WipeKeyIVTimerInterval = Options.DefaultOptions.WipeKeyIVTimerInterval
                ' Default hot keys are built with the extended flag False and Nothing as the last
                ' argument, the same shape that Clone and ImportXml use.
                GlobalPasswordAutoHotKey = New UI.HotKeys.HotKey(Options.DefaultOptions.GlobalPasswordAutoHotKeyModifiers, Options.DefaultOptions.GlobalPasswordAutoHotKeyCode, False, UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                GlobalPasswordManualHotKey = New UI.HotKeys.HotKey(Options.DefaultOptions.GlobalPasswordManualHotKeyModifiers, Options.DefaultOptions.GlobalPasswordManualHotKeyCode, False, UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                LaunchUrlHotKey = New UI.HotKeys.HotKey(Options.DefaultOptions.LaunchUrlHotKeyModifiers, Options.DefaultOptions.LaunchUrlHotKeyCode, False, UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                CreatePasswordHotKey = New UI.HotKeys.HotKey(Options.DefaultOptions.CreatePasswordHotKeyModifiers, Options.DefaultOptions.CreatePasswordHotKeyCode, False, UI.HotKeys.HotKeyMode.CreatePassword, Nothing)

            Catch ex As Security.Cryptography.CryptographicException
                ' A cryptographic failure is rethrown as a new CryptographicException with the
                ' original as the inner exception. Any other exception is rethrown unchanged by
                ' the bare Throw.
                Throw New Security.Cryptography.CryptographicException(ex.Message, ex)
            Catch
                Throw
            Finally
                ' Runs on both success and failure, so no plaintext key, IV or private RSA part
                ' outlives the constructor in these local buffers.
                Array.Clear(userKey, 0, userKey.Length)
                Array.Clear(userIV, 0, userIV.Length)
                userKey = Nothing
                userIV = Nothing
                If Not IsNothing(rsaParameters) Then
                    ' The null checks cover a failure before GenerateRSAParameters returned, when
                    ' the default structure holds no arrays.
                    If Not rsaParameters.D Is Nothing Then Array.Clear(rsaParameters.D, 0, rsaParameters.D.Length)
                    If Not rsaParameters.DP Is Nothing Then Array.Clear(rsaParameters.DP, 0, rsaParameters.DP.Length)
                    If Not rsaParameters.DQ Is Nothing Then Array.Clear(rsaParameters.DQ, 0, rsaParameters.DQ.Length)
                    If Not rsaParameters.InverseQ Is Nothing Then Array.Clear(rsaParameters.InverseQ, 0, rsaParameters.InverseQ.Length)
                    If Not rsaParameters.P Is Nothing Then Array.Clear(rsaParameters.P, 0, rsaParameters.P.Length)
                    If Not rsaParameters.Q Is Nothing Then Array.Clear(rsaParameters.Q, 0, rsaParameters.Q.Length)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Builds an identity-only user. Every key field is Nothing and every option has its type's
        ''' default, so this user can be compared and listed, but ExportXml and Clone would throw on
        ''' its missing public key.
        ''' </summary>
        Public Sub New(ByVal guid As System.Guid, ByVal name As String)
            Me.Guid = guid
            Me.Name = name
        End Sub

        ''' <summary>
        ''' An empty instance that Clone and ImportXml fill in field by field.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

#Region " Public Function "
        ''' <summary>
        ''' Re-wraps the account under a new password and code. Returns False with nothing changed
        ''' when CheckKeys fails; otherwise it decrypts the private parts with the old key, replaces
        ''' the session pair, derives the new key and IV, re-encrypts everything and returns True.
        ''' It holds the same per-user lock that ReplaceUser takes.
        ''' </summary>
        Public Function ChangePasswordCode(ByVal newPassword As String, ByVal newCode As String) As Boolean
            SyncLock Me
                ' The sizes matter, because each DecryptAES call below takes the buffer's Length
                ' as the expected output size: 32 for the key, 16 for the IV, 128 for D and 64 for
                ' each of the other five parts.
                Dim oldKey As Byte() = New Byte(31) {}
                Dim oldIV As Byte() = New Byte(15) {}
                Dim rsaDParameterData As Byte() = New Byte(127) {}
                Dim rsaDPParameterData As Byte() = New Byte(63) {}
                Dim rsaDQParameterData As Byte() = New Byte(63) {}
                Dim rsaInverseQParameterData As Byte() = New Byte(63) {}
                Dim rsaPParameterData As Byte() = New Byte(63) {}
                Dim rsaQParameterData As Byte() = New Byte(63) {}
                Dim newKey As Byte() = New Byte(31) {}
                Dim newIV As Byte() = New Byte(15) {}

                Try
                    Dim userCollection As UserCollection = Nothing
                    If Not Marshal.Security.CheckKeys(Me, userCollection, False) Then
                        Return False
                    End If
                    ' Key and IV are unwrapped with the current session pair, and the private
                    ' parts are then unwrapped with the plain old key and IV. All six parts
                    ' decrypt before anything stored is changed.
                    oldKey = Marshal.Encryption.DecryptAES(Key.Data, MarshalKey.Data, MarshalIV.Data, oldKey.Length)
                    oldIV = Marshal.Encryption.DecryptAES(IV.Data, MarshalKey.Data, MarshalIV.Data, oldIV.Length)
                    rsaDParameterData = Marshal.Encryption.DecryptAES(PrivateRSAParameters.D.Data, oldKey, oldIV, rsaDParameterData.Length)
                    rsaDPParameterData = Marshal.Encryption.DecryptAES(PrivateRSAParameters.DP.Data, oldKey, oldIV, rsaDPParameterData.Length)
                    rsaDQParameterData = Marshal.Encryption.DecryptAES(PrivateRSAParameters.DQ.Data, oldKey, oldIV, rsaDQParameterData.Length)
                    rsaInverseQParameterData = Marshal.Encryption.DecryptAES(PrivateRSAParameters.InverseQ.Data, oldKey, oldIV, rsaInverseQParameterData.Length)
                    rsaPParameterData = Marshal.Encryption.DecryptAES(PrivateRSAParameters.P.Data, oldKey, oldIV, rsaPParameterData.Length)
                    rsaQParameterData = Marshal.Encryption.DecryptAES(PrivateRSAParameters.Q.Data, oldKey, oldIV, rsaQParameterData.Length)

                    ' From here the old material is discarded: Key and IV are wiped and the old
                    ' private SecureKeys disposed. The plaintext copies in the local buffers carry
                    ' the data across.
                    Marshal.Security.WipeKeyIV(Me)
                    If Not PrivateRSAParameters.D Is Nothing Then PrivateRSAParameters.D.Dispose()
                    If Not PrivateRSAParameters.DP Is Nothing Then PrivateRSAParameters.DP.Dispose()
                    If Not PrivateRSAParameters.DQ Is Nothing Then PrivateRSAParameters.DQ.Dispose()
                    If Not PrivateRSAParameters.InverseQ Is Nothing Then PrivateRSAParameters.InverseQ.Dispose()
                    If Not PrivateRSAParameters.P Is Nothing Then PrivateRSAParameters.P.Dispose()
                    If Not PrivateRSAParameters.Q Is Nothing Then PrivateRSAParameters.Q.Dispose()

                    ' A new session pair is generated, and the new Key and IV are wrapped under it
                    ' rather than under the old pair.
                    MarshalKey = New Marshal.SecureKey(Marshal.KeyGeneration.GenerateRandomKey)
                    MarshalIV = New Marshal.SecureKey(Marshal.KeyGeneration.GenerateRandomIV)

                    newKey = Marshal.KeyGeneration.GenerateKey(newPassword)
                    ' Same rule as the constructor: an empty code gives a clone of DefaultIV and
                    ' IVType DefaultIV, and any other code gives a derived IV and IVType UserIV.
                    If newCode = String.Empty Then
                        newIV = CType(Marshal.Security.DefaultIV.Clone, Byte())
                        Me.IVType = Marshal.Security.IVType.DefaultIV
                    Else
                        newIV = Marshal.KeyGeneration.GenerateIV(newCode)
                        Me.IVType = Marshal.Security.IVType.UserIV
                    End If

                    ' The private parts are re-encrypted with the plaintext new key and IV, before
                    ' Finally zeroes them.
                    Me.Key = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(newKey, MarshalKey.Data, MarshalIV.Data))
                    Me.IV = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(newIV, MarshalKey.Data, MarshalIV.Data))

                    PrivateRSAParameters.D = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaDParameterData, newKey, newIV))
                    PrivateRSAParameters.DP = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaDPParameterData, newKey, newIV))
                    PrivateRSAParameters.DQ = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaDQParameterData, newKey, newIV))
                    PrivateRSAParameters.InverseQ = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaInverseQParameterData, newKey, newIV))
                    PrivateRSAParameters.P = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaPParameterData, newKey, newIV))
                    PrivateRSAParameters.Q = New Marshal.SecureKey(Marshal.Encryption.EncryptAES(rsaQParameterData, newKey, newIV))

                    ' Only the encryption stamp moves; the name and options stamps stay as they
                    ' were.
                    EncryptionFieldsLastModified = DateTime.Now.ToFileTime
                    Marshal.WipeKeyIVInterval.OnApplicationUnlocked()
                Catch ex As Exception
                    ' Wrapped with the original as the inner exception, and the Finally block
                    ' still runs afterwards.
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Also runs on the early Return False after a failed CheckKeys, because
                    ' Finally executes on a Return from inside Try. The still-empty buffers are
                    ' zeroed then too.
                    Array.Clear(oldKey, 0, oldKey.Length)
                    Array.Clear(oldIV, 0, oldIV.Length)
                    oldKey = Nothing
                    oldIV = Nothing
                    Array.Clear(rsaDParameterData, 0, rsaDParameterData.Length)
                    Array.Clear(rsaDPParameterData, 0, rsaDPParameterData.Length)
                    Array.Clear(rsaDQParameterData, 0, rsaDQParameterData.Length)
                    Array.Clear(rsaInverseQParameterData, 0, rsaInverseQParameterData.Length)
                    Array.Clear(rsaPParameterData, 0, rsaPParameterData.Length)
                    Array.Clear(rsaQParameterData, 0, rsaQParameterData.Length)
                    rsaDParameterData = Nothing
                    rsaDPParameterData = Nothing
                    rsaDQParameterData = Nothing
                    rsaInverseQParameterData = Nothing
                    rsaPParameterData = Nothing
                    rsaQParameterData = Nothing
                    Array.Clear(newKey, 0, newKey.Length)
                    Array.Clear(newIV, 0, newIV.Length)
                    newKey = Nothing
                    newIV = Nothing
                End Try
                Return True
            End SyncLock
        End Function

        ''' <summary>
        ''' Makes a deep copy. Every SecureKey gets a new array copied from the source's Data, the
        ''' public arrays are cloned and the hot keys are rebuilt, so the copy shares no buffers
        ''' with the original. Event handlers and the wipe timer are not carried over.
        ''' </summary>
        Public Function Clone() As User
            Dim clonedUser As New User
            With clonedUser
                .Guid = Me.Guid
                .Name = Me.Name
                .NameLastModified = Me.NameLastModified

                ' These locals only stage the copies. Each new array becomes the clone's own
                ' SecureKey data and is not zeroed here.
                Dim marshalKeyData As Byte() = Nothing
                Dim marshalIVData As Byte() = Nothing
                Dim keyData As Byte() = Nothing
                Dim ivData As Byte() = Nothing
                Dim rsaDParameterData As Byte() = Nothing
                Dim rsaDPParameterData As Byte() = Nothing
                Dim rsaDQParameterData As Byte() = Nothing
                Dim rsaInverseQParameterData As Byte() = Nothing
                Dim rsaPParameterData As Byte() = Nothing
                Dim rsaQParameterData As Byte() = Nothing

                ' ReDim to the source's upper bound gives an array of the same length: a 32-byte
                ' Data has upper bound 31, and ReDim (31) makes 32 elements. The null checks let a
                ' partly built user be cloned.
                If Not Me.MarshalKey Is Nothing Then
                    ReDim marshalKeyData(Me.MarshalKey.Data.GetUpperBound(0))
                    Me.MarshalKey.Data.CopyTo(marshalKeyData, 0)
                    .MarshalKey = New Marshal.SecureKey(marshalKeyData)
                End If

                If Not Me.MarshalIV Is Nothing Then
                    ReDim marshalIVData(Me.MarshalIV.Data.GetUpperBound(0))
                    Me.MarshalIV.Data.CopyTo(marshalIVData, 0)
                    .MarshalIV = New Marshal.SecureKey(marshalIVData)
                End If

                If Not Me.Key Is Nothing Then
                    ReDim keyData(Me.Key.Data.GetUpperBound(0))
                    Me.Key.Data.CopyTo(keyData, 0)
                    .Key = New Marshal.SecureKey(keyData)
                End If

                If Not Me.IV Is Nothing Then
                    ReDim ivData(Me.IV.Data.GetUpperBound(0))
                    Me.IV.Data.CopyTo(ivData, 0)
                    .IV = New Marshal.SecureKey(ivData)
                End If

                If Not Me.PrivateRSAParameters.D Is Nothing Then
                    ReDim rsaDParameterData(Me.PrivateRSAParameters.D.Data.GetUpperBound(0))
                    Me.PrivateRSAParameters.D.Data.CopyTo(rsaDParameterData, 0)
                    .PrivateRSAParameters.D = New Marshal.SecureKey(rsaDParameterData)
                End If

                If Not Me.PrivateRSAParameters.DP Is Nothing Then
                    ReDim rsaDPParameterData(Me.PrivateRSAParameters.DP.Data.GetUpperBound(0))
                    Me.PrivateRSAParameters.DP.Data.CopyTo(rsaDPParameterData, 0)
                    .PrivateRSAParameters.DP = New Marshal.SecureKey(rsaDPParameterData)
                End If

                If Not Me.PrivateRSAParameters.DQ Is Nothing Then
                    ReDim rsaDQParameterData(Me.PrivateRSAParameters.DQ.Data.GetUpperBound(0))
                    Me.PrivateRSAParameters.DQ.Data.CopyTo(rsaDQParameterData, 0)
                    .PrivateRSAParameters.DQ = New Marshal.SecureKey(rsaDQParameterData)
                End If

                If Not Me.PrivateRSAParameters.InverseQ Is Nothing Then
                    ReDim rsaInverseQParameterData(Me.PrivateRSAParameters.InverseQ.Data.GetUpperBound(0))
                    Me.PrivateRSAParameters.InverseQ.Data.CopyTo(rsaInverseQParameterData, 0)
                    .PrivateRSAParameters.InverseQ = New Marshal.SecureKey(rsaInverseQParameterData)
                End If

                If Not Me.PrivateRSAParameters.P Is Nothing Then
                    ReDim rsaPParameterData(Me.PrivateRSAParameters.P.Data.GetUpperBound(0))
                    Me.PrivateRSAParameters.P.Data.CopyTo(rsaPParameterData, 0)
                    .PrivateRSAParameters.P = New Marshal.SecureKey(rsaPParameterData)
                End If

                If Not Me.PrivateRSAParameters.Q Is Nothing Then
                    ReDim rsaQParameterData(Me.PrivateRSAParameters.Q.Data.GetUpperBound(0))
                    Me.PrivateRSAParameters.Q.Data.CopyTo(rsaQParameterData, 0)
                    .PrivateRSAParameters.Q = New Marshal.SecureKey(rsaQParameterData)
                End If

                .IVType = Me.IVType
                .EncryptionFieldsLastModified = Me.EncryptionFieldsLastModified
                ' Unlike the key fields, these lines have no null check, so the source must have a
                ' public key.
                .PublicRSAParameters.Exponent = CType(Me.PublicRSAParameters.Exponent.Clone, Byte())
                .PublicRSAParameters.Modulus = CType(Me.PublicRSAParameters.Modulus.Clone, Byte())

                .UserOptionsLastModified = Me.UserOptionsLastModified
                .AllowMultipleUrls = Me.AllowMultipleUrls
                .AllowUnlimitedCustomFields = Me.AllowUnlimitedCustomFields
                .AutoCompleteFillSelection = Me.AutoCompleteFillSelection
                .AutoCompleteSimpleMenuDelay = Me.AutoCompleteSimpleMenuDelay
                .AutoCompleteSmartMenuDelay = Me.AutoCompleteSmartMenuDelay
                .AutoCompleteSwitchWindows = Me.AutoCompleteSwitchWindows
                .AutoSaveInterval = Me.AutoSaveInterval
                .ClearClipboardInterval = Me.ClearClipboardInterval
                .DownloadFavicons = Me.DownloadFavicons
                ' The backing field is written instead of the property, so cloning raises no
                ' masking event.
                .m_MaskSensitiveFields = Me.MaskSensitiveFields
                .MinimizeToNotificationArea = Me.MinimizeToNotificationArea
                .RequireAuthenticationAutoComplete = Me.RequireAuthenticationAutoComplete
                .RequireAuthenticationRestore = Me.RequireAuthenticationRestore
                .RequireAuthenticationUnmaskSensitiveFields = Me.RequireAuthenticationUnmaskSensitiveFields
                .SortKey = Me.SortKey
                .WipeKeyIVOnLockWorkstation = Me.WipeKeyIVOnLockWorkstation
                .WipeKeyIVTimerInterval = Me.WipeKeyIVTimerInterval
                ' Each hot key is rebuilt from its modifiers, key, extended flag and mode, with
                ' Nothing as the last argument, as in the constructor.
                If Not Me.GlobalPasswordAutoHotKey Is Nothing Then
                    .GlobalPasswordAutoHotKey = New UI.HotKeys.HotKey(Me.GlobalPasswordAutoHotKey.Modifiers, Me.GlobalPasswordAutoHotKey.Key, Me.GlobalPasswordAutoHotKey.ExtendedFlag, Me.GlobalPasswordAutoHotKey.Mode, Nothing)
                End If
                If Not Me.GlobalPasswordManualHotKey Is Nothing Then
                    .GlobalPasswordManualHotKey = New UI.HotKeys.HotKey(Me.GlobalPasswordManualHotKey.Modifiers, Me.GlobalPasswordManualHotKey.Key, Me.GlobalPasswordManualHotKey.ExtendedFlag, Me.GlobalPasswordManualHotKey.Mode, Nothing)
                End If
                If Not Me.LaunchUrlHotKey Is Nothing Then
                    .LaunchUrlHotKey = New UI.HotKeys.HotKey(Me.LaunchUrlHotKey.Modifiers, Me.LaunchUrlHotKey.Key, Me.LaunchUrlHotKey.ExtendedFlag, Me.LaunchUrlHotKey.Mode, Nothing)
                End If
                If Not Me.CreatePasswordHotKey Is Nothing Then
                    .CreatePasswordHotKey = New UI.HotKeys.HotKey(Me.CreatePasswordHotKey.Modifiers, Me.CreatePasswordHotKey.Key, Me.CreatePasswordHotKey.ExtendedFlag, Me.CreatePasswordHotKey.Mode, Nothing)
                End If
            End With
            Return clonedUser
        End Function

        ''' <summary>
        ''' Writes the user as an indented XML file in the layout ImportXml reads. Key, IV and the
        ''' session pair are not written. The private parts are written in their stored, encrypted
        ''' form, each with a length attribute giving the byte count. Returns True on success; any
        ''' failure throws instead of returning False.
        ''' </summary>
        Public Function ExportXml(ByVal fileName As String) As Boolean
            Dim writer As XmlWriter = Nothing
            Dim settings As New XmlWriterSettings
            ' When this user has the same Guid as CurrentUser, the stored clone is exported
            ' instead of Me, because changes made while signed in land on that clone and not on
            ' the object the setter was given.
            Dim exportUser As User = If(Equals(CurrentUser), CurrentUser, Me)
            Try
                With settings
                    ' CloseOutput makes writer.Close in Finally close the file as well.
                    .CloseOutput = True
                    .Indent = True
                End With
                writer = XmlWriter.Create(fileName, settings)
                With writer
                    .WriteStartDocument()
                    .WriteComment("Regex Password Vault user file")
                    .WriteComment("Do not modify.")
                    .WriteStartElement("user")
                    ' The version attribute is written, but ImportXml never reads it back.
                    .WriteAttributeString("version", Version.CurrentVersion.ToString)
                    .WriteAttributeString("guid", exportUser.Guid.ToString)
                    .WriteStartElement("name")
                    .WriteStartAttribute("lastModified")
                    .WriteValue(exportUser.NameLastModified)
                    .WriteEndAttribute()
                    .WriteValue(exportUser.Name)
                    .WriteEndElement()

                    .WriteStartElement("encryption")
                    .WriteStartAttribute("lastModified")
                    .WriteValue(exportUser.EncryptionFieldsLastModified)
                    .WriteEndAttribute()
                    ' IVType, and SortKey further down, are written by enum member name and parsed
                    ' back by name, so renaming an enum member makes older files fail to import.
                    .WriteElementString("ivType", exportUser.IVType.ToString)
                    .WriteStartElement("publicKey")
                    .WriteStartElement("Exponent")
                    .WriteStartAttribute("length")
                    ' The length attribute is for information only; ImportXml decodes the base64
                    ' text and ignores this attribute.
                    .WriteValue(exportUser.PublicRSAParameters.Exponent.Length)
                    .WriteEndAttribute()
                    .WriteBase64(exportUser.PublicRSAParameters.Exponent, 0, exportUser.PublicRSAParameters.Exponent.Length)
                    .WriteEndElement()

                    .WriteStartElement("Modulus")
                    .WriteStartAttribute("length")
                    .WriteValue(exportUser.PublicRSAParameters.Modulus.Length)
                    .WriteEndAttribute()
                    .WriteBase64(exportUser.PublicRSAParameters.Modulus, 0, exportUser.PublicRSAParameters.Modulus.Length)
                    .WriteEndElement()
                    .WriteEndElement()

                    ' The private parts are written as SecureKey Data, still encrypted under the
                    ' password-derived key, because that key is not in the file.
                    .WriteStartElement("privateKey")
                    .WriteStartElement("D")
                    .WriteStartAttribute("length")
                    .WriteValue(exportUser.PrivateRSAParameters.D.Data.Length)
                    .WriteEndAttribute()
                    .WriteBase64(exportUser.PrivateRSAParameters.D.Data, 0, exportUser.PrivateRSAParameters.D.Data.Length)
                    .WriteEndElement()

                    .WriteStartElement("DP")
                    .WriteStartAttribute("length")
                    .WriteValue(exportUser.PrivateRSAParameters.DP.Data.Length)
                    .WriteEndAttribute()
                    .WriteBase64(exportUser.PrivateRSAParameters.DP.Data, 0, exportUser.PrivateRSAParameters.DP.Data.Length)
                    .WriteEndElement()

                    .WriteStartElement("DQ")
                    .WriteStartAttribute("length")
                    .WriteValue(exportUser.PrivateRSAParameters.DQ.Data.Length)
                    .WriteEndAttribute()
                    .WriteBase64(exportUser.PrivateRSAParameters.DQ.Data, 0, exportUser.PrivateRSAParameters.DQ.Data.Length)
                    .WriteEndElement()

                    .WriteStartElement("InverseQ")
                    .WriteStartAttribute("length")
                    .WriteValue(exportUser.PrivateRSAParameters.InverseQ.Data.Length)
                    .WriteEndAttribute()
                    .WriteBase64(exportUser.PrivateRSAParameters.InverseQ.Data, 0, exportUser.PrivateRSAParameters.InverseQ.Data.Length)
                    .WriteEndElement()

                    .WriteStartElement("P")
                    .WriteStartAttribute("length")
                    .WriteValue(exportUser.PrivateRSAParameters.P.Data.Length)
                    .WriteEndAttribute()
                    .WriteBase64(exportUser.PrivateRSAParameters.P.Data, 0, exportUser.PrivateRSAParameters.P.Data.Length)
                    .WriteEndElement()

                    .WriteStartElement("Q")
                    .WriteStartAttribute("length")
                    .WriteValue(exportUser.PrivateRSAParameters.Q.Data.Length)
                    .WriteEndAttribute()
                    .WriteBase64(exportUser.PrivateRSAParameters.Q.Data, 0, exportUser.PrivateRSAParameters.Q.Data.Length)
                    .WriteEndElement()
                    .WriteEndElement() 'end asymetric key
                    .WriteEndElement() 'end encryption

                    .WriteStartElement("options")
                    .WriteStartAttribute("lastModified")
                    .WriteValue(exportUser.UserOptionsLastModified)
                    .WriteEndAttribute()

                    .WriteStartElement("allowMultipleUrls")
                    .WriteValue(exportUser.AllowMultipleUrls)
                    .WriteEndElement()

                    .WriteStartElement("allowUnlimitedCustomFields")
                    .WriteValue(exportUser.AllowUnlimitedCustomFields)
                    .WriteEndElement()

                    .WriteStartElement("autoCompleteFillSelection")
                    .WriteValue(exportUser.AutoCompleteFillSelection)
                    .WriteEndElement()

                    .WriteStartElement("autoCompleteSimpleMenuDelay")
                    .WriteValue(exportUser.AutoCompleteSimpleMenuDelay)
                    .WriteEndElement()

                    .WriteStartElement("autoCompleteSmartMenuDelay")
                    .WriteValue(exportUser.AutoCompleteSmartMenuDelay)
                    .WriteEndElement()

                    .WriteStartElement("autoCompleteSwitchWindows")
                    .WriteValue(exportUser.AutoCompleteSwitchWindows)
                    .WriteEndElement()

                    .WriteStartElement("autoSaveInterval")
                    .WriteValue(exportUser.AutoSaveInterval)
                    .WriteEndElement()

                    .WriteStartElement("clearClipboardInterval")
                    .WriteValue(exportUser.ClearClipboardInterval)
                    .WriteEndElement()

                    .WriteStartElement("downloadFavicons")
                    .WriteValue(exportUser.DownloadFavicons)
                    .WriteEndElement()

                    ' The element names maskPassword and requireAuthenticationUnmaskPassword
                    ' differ from the field names. ImportXml matches these exact strings, so the
                    ' two methods must change together.
                    .WriteStartElement("maskPassword")
                    .WriteValue(exportUser.MaskSensitiveFields)
                    .WriteEndElement()

                    .WriteStartElement("minimizeToNotificationArea")
                    .WriteValue(exportUser.MinimizeToNotificationArea)
                    .WriteEndElement()

                    .WriteStartElement("requireAuthenticationAutoComplete")
                    .WriteValue(exportUser.RequireAuthenticationAutoComplete)
                    .WriteEndElement()

                    .WriteStartElement("requireAuthenticationRestore")
                    .WriteValue(exportUser.RequireAuthenticationRestore)
                    .WriteEndElement()

                    .WriteStartElement("requireAuthenticationUnmaskPassword")
                    .WriteValue(exportUser.RequireAuthenticationUnmaskSensitiveFields)
                    .WriteEndElement()

                    .WriteStartElement("sortKey")
                    .WriteValue(exportUser.SortKey.ToString)
                    .WriteEndElement()

                    .WriteStartElement("wipeKeyIVOnLockWorkstation")
                    .WriteValue(exportUser.WipeKeyIVOnLockWorkstation)
                    .WriteEndElement()

                    .WriteStartElement("wipeKeyIVInterval")
                    .WriteValue(exportUser.WipeKeyIVTimerInterval)
                    .WriteEndElement()

                    ' Each hot key is a hotKey element identified by its function attribute. A
                    ' missing hot key is written as modifiers -1, key -1 and extendedFlag False,
                    ' which ImportXml treats as not set.
                    .WriteStartElement("hotKey")
                    .WriteAttributeString("function", "autoCompletePasswordAuto")
                    .WriteStartElement("modifiers")
                    If exportUser.GlobalPasswordAutoHotKey Is Nothing Then
                        .WriteValue(-1)
                    Else
                        .WriteValue(exportUser.GlobalPasswordAutoHotKey.Modifiers)
                    End If
                    .WriteEndElement()

                    .WriteStartElement("key")
                    If exportUser.GlobalPasswordAutoHotKey Is Nothing Then
                        .WriteValue(-1)
                    Else
                        .WriteValue(exportUser.GlobalPasswordAutoHotKey.Key)
                    End If
                    .WriteEndElement()

                    .WriteStartElement("extendedFlag")
                    If exportUser.GlobalPasswordAutoHotKey Is Nothing Then
                        .WriteValue(False)
                    Else
                        .WriteValue(exportUser.GlobalPasswordAutoHotKey.ExtendedFlag)
                    End If
                    .WriteEndElement()
                    .WriteEndElement()

                    .WriteStartElement("hotKey")
                    .WriteAttributeString("function", "autoCompletePasswordManual")
                    .WriteStartElement("modifiers")
                    If exportUser.GlobalPasswordManualHotKey Is Nothing Then
                        .WriteValue(-1)
                    Else
                        .WriteValue(exportUser.GlobalPasswordManualHotKey.Modifiers)
                    End If
                    .WriteEndElement()

                    .WriteStartElement("key")
                    If exportUser.GlobalPasswordManualHotKey Is Nothing Then
                        .WriteValue(-1)
                    Else
                        .WriteValue(exportUser.GlobalPasswordManualHotKey.Key)
                    End If
                    .WriteEndElement()

                    .WriteStartElement("extendedFlag")
                    If exportUser.GlobalPasswordManualHotKey Is Nothing Then
                        .WriteValue(False)
                    Else
                        .WriteValue(exportUser.GlobalPasswordManualHotKey.ExtendedFlag)
                    End If
                    .WriteEndElement()
                    .WriteEndElement()

                    .WriteStartElement("hotKey")
                    .WriteAttributeString("function", "launchUrl")
                    .WriteStartElement("modifiers")
                    If exportUser.LaunchUrlHotKey Is Nothing Then
                        .WriteValue(-1)
                    Else
                        .WriteValue(exportUser.LaunchUrlHotKey.Modifiers)
                    End If
                    .WriteEndElement()

                    .WriteStartElement("key")
                    If exportUser.LaunchUrlHotKey Is Nothing Then
                        .WriteValue(-1)
                    Else
                        .WriteValue(exportUser.LaunchUrlHotKey.Key)
                    End If
                    .WriteEndElement()

                    .WriteStartElement("extendedFlag")
                    If exportUser.LaunchUrlHotKey Is Nothing Then
                        .WriteValue(False)
                    Else
                        .WriteValue(exportUser.LaunchUrlHotKey.ExtendedFlag)
                    End If
                    .WriteEndElement()
                    .WriteEndElement()

                    .WriteStartElement("hotKey")
                    .WriteAttributeString("function", "createPassword")
                    .WriteStartElement("modifiers")
                    If exportUser.CreatePasswordHotKey Is Nothing Then
                        .WriteValue(-1)
                    Else
                        .WriteValue(exportUser.CreatePasswordHotKey.Modifiers)
                    End If
                    .WriteEndElement()

                    .WriteStartElement("key")
                    If exportUser.CreatePasswordHotKey Is Nothing Then
                        .WriteValue(-1)
                    Else
                        .WriteValue(exportUser.CreatePasswordHotKey.Key)
                    End If
                    .WriteEndElement()

                    .WriteStartElement("extendedFlag")
                    If exportUser.CreatePasswordHotKey Is Nothing Then
                        .WriteValue(False)
                    Else
                        .WriteValue(exportUser.CreatePasswordHotKey.ExtendedFlag)
                    End If
                    .WriteEndElement()
                    .WriteEndElement()
                    ' This closes options; the next end tag closes the root user element opened at
                    ' the start.
                    .WriteEndElement() 'end options

                    .WriteEndElement() 'end element user
                    .WriteEndDocument()
                End With
                Return True
            Catch ex As InvalidOperationException
                Throw New InvalidOperationException(ex.Message, ex)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                ' Because CloseOutput is True, this also closes the file. When XmlWriter.Create
                ' itself failed, writer is still Nothing and nothing is closed.
                If Not writer Is Nothing Then writer.Close()
            End Try
        End Function

        ''' <summary>
        ''' Reads a user file written by ExportXml. The private RSA parts stay encrypted under the
        ''' user's password-derived key, as they were written. Key, IV, MarshalKey and MarshalIV are
        ''' not in the file, so the user is locked until CheckKeys unlocks it. A hot key written
        ''' with -1 for modifiers and key is not set. Every failure throws, like ExportXml.
        ''' </summary>
        Public Shared Function ImportXml(ByVal fileName As String) As User
            ' The import starts from an empty User, so any element missing from the file leaves
            ' its field at the default: 0, False, Nothing or an empty Guid.
            Dim reader As XmlReader = Nothing
            Dim settings As New XmlReaderSettings
            Dim importUser As New User
            Try
                settings.CloseInput = True
                reader = XmlReader.Create(fileName, settings)
                With reader
                    ' ExportXml indents the file, so a whitespace node follows every end tag and a
                    ' ReadElementContentAs... call never leaves the reader on the next element.
                    Do While .Read
                        If .NodeType = XmlNodeType.Element Then
                            Select Case .Name
                                Case "user"
                                    ' A missing guid attribute makes GetAttribute return Nothing,
                                    ' and the Guid constructor then throws, which aborts the
                                    ' import.
                                    importUser.Guid = New System.Guid(.GetAttribute("guid"))
                                Case "name"
                                    ' The attribute is read before the content because
                                    ' ReadElementContentAsString moves the reader past the
                                    ' element.
                                    importUser.NameLastModified = XmlConvert.ToInt64(.GetAttribute("lastModified"))
                                    importUser.Name = .ReadElementContentAsString
                                Case "encryption"
                                    importUser.EncryptionFieldsLastModified = XmlConvert.ToInt64(.GetAttribute("lastModified"))
                                Case "ivType"
                                    ' Enum.Parse is case-sensitive here and throws for a name that
                                    ' is not a member of IVType.
                                    importUser.IVType = CType([Enum].Parse(GetType(Marshal.Security.IVType), .ReadElementContentAsString), Marshal.Security.IVType)
                                Case "Exponent"
                                    ' The public parts become plain arrays, while the private
                                    ' parts are wrapped in SecureKey exactly as ExportXml wrote
                                    ' them.
                                    importUser.PublicRSAParameters.Exponent = Convert.FromBase64String(.ReadElementContentAsString)
                                Case "Modulus"
                                    importUser.PublicRSAParameters.Modulus = Convert.FromBase64String(.ReadElementContentAsString)
                                Case "D"
                                    importUser.PrivateRSAParameters.D = New Marshal.SecureKey(Convert.FromBase64String(.ReadElementContentAsString))
                                Case "DP"
                                    importUser.PrivateRSAParameters.DP = New Marshal.SecureKey(Convert.FromBase64String(.ReadElementContentAsString))
                                Case "DQ"
                                    importUser.PrivateRSAParameters.DQ = New Marshal.SecureKey(Convert.FromBase64String(.ReadElementContentAsString))
                                Case "InverseQ"
                                    importUser.PrivateRSAParameters.InverseQ = New Marshal.SecureKey(Convert.FromBase64String(.ReadElementContentAsString))
                                Case "P"
                                    importUser.PrivateRSAParameters.P = New Marshal.SecureKey(Convert.FromBase64String(.ReadElementContentAsString))
                                Case "Q"
                                    importUser.PrivateRSAParameters.Q = New Marshal.SecureKey(Convert.FromBase64String(.ReadElementContentAsString))
                                Case "options"
                                    importUser.UserOptionsLastModified = XmlConvert.ToInt64(.GetAttribute("lastModified"))
                                Case "allowMultipleUrls"
                                    importUser.AllowMultipleUrls = .ReadElementContentAsBoolean
                                Case "allowUnlimitedCustomFields"
                                    importUser.AllowUnlimitedCustomFields = .ReadElementContentAsBoolean
                                Case "autoCompleteFillSelection"
                                    importUser.AutoCompleteFillSelection = .ReadElementContentAsBoolean
                                Case "autoCompleteSimpleMenuDelay"
                                    importUser.AutoCompleteSimpleMenuDelay = .ReadElementContentAsInt
                                Case "autoCompleteSmartMenuDelay"
                                    importUser.AutoCompleteSmartMenuDelay = .ReadElementContentAsInt
                                Case "autoCompleteSwitchWindows"
                                    importUser.AutoCompleteSwitchWindows = .ReadElementContentAsBoolean
                                Case "autoSaveInterval"
                                    importUser.AutoSaveInterval = .ReadElementContentAsInt
                                Case "clearClipboardInterval"
                                    importUser.ClearClipboardInterval = .ReadElementContentAsInt
                                Case "downloadFavicons"
                                    importUser.DownloadFavicons = .ReadElementContentAsBoolean
                                Case "maskPassword"
                                    ' Assigned through the property, so a masking event is raised
                                    ' on the imported user.
                                    importUser.MaskSensitiveFields = .ReadElementContentAsBoolean
                                Case "minimizeToNotificationArea"
                                    importUser.MinimizeToNotificationArea = .ReadElementContentAsBoolean
                                Case "requireAuthenticationAutoComplete"
                                    importUser.RequireAuthenticationAutoComplete = .ReadElementContentAsBoolean
                                Case "requireAuthenticationRestore"
                                    importUser.RequireAuthenticationRestore = .ReadElementContentAsBoolean
                                Case "requireAuthenticationUnmaskPassword"
                                    importUser.RequireAuthenticationUnmaskSensitiveFields = .ReadElementContentAsBoolean
                                Case "sortKey"
                                    importUser.SortKey = CType([Enum].Parse(GetType(UI.Sorting.SortKey), .ReadElementContentAsString), UI.Sorting.SortKey)
                                Case "wipeKeyIVOnLockWorkstation"
                                    importUser.WipeKeyIVOnLockWorkstation = .ReadElementContentAsBoolean
                                Case "wipeKeyIVInterval"
                                    importUser.WipeKeyIVTimerInterval = .ReadElementContentAsInt
                                Case "hotKey"
                                    ' The function attribute is read while the main reader still
                                    ' sits on the hotKey element.
                                    Dim hotKeyFunction As String = .GetAttribute("function")
                                    ' With these -1 defaults, a hotKey element that lacks its
                                    ' modifiers or key child is skipped, the same as one written
                                    ' as not set.
                                    Dim modifiers As Integer = -1
                                    Dim key As Integer = -1
                                    Dim extendedFlag As Boolean = False
                                    ' ReadSubtree confines the inner loop to this hotKey's
                                    ' children. Closing the subtree reader leaves the main reader
                                    ' on the hotKey end tag, so the outer loop goes on to the next
                                    ' sibling.
                                    Dim hotKeyReader As XmlReader = .ReadSubtree
                                    Try
                                        Do While hotKeyReader.Read
                                            If hotKeyReader.NodeType = XmlNodeType.Element Then
                                                Select Case hotKeyReader.Name
                                                    Case "modifiers"
                                                        modifiers = hotKeyReader.ReadElementContentAsInt
                                                    Case "key"
                                                        key = hotKeyReader.ReadElementContentAsInt
                                                    Case "extendedFlag"
                                                        extendedFlag = hotKeyReader.ReadElementContentAsBoolean
                                                End Select
                                            End If
                                        Loop
                                    Finally
                                        hotKeyReader.Close()
                                    End Try

                                    ' Both values must be present. A hot key exported as missing
                                    ' (-1, -1) leaves its field Nothing, and an unknown function
                                    ' value is ignored.
                                    If modifiers <> -1 AndAlso key <> -1 Then
                                        Select Case hotKeyFunction
                                            Case "autoCompletePasswordAuto"
                                                ' The integers are cast straight to the modifier and
                                                ' key enums without any range check.
                                                importUser.GlobalPasswordAutoHotKey = New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(key, Keys), extendedFlag, UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                                            Case "autoCompletePasswordManual"
                                                importUser.GlobalPasswordManualHotKey = New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(key, Keys), extendedFlag, UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                                            Case "launchUrl"
                                                importUser.LaunchUrlHotKey = New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(key, Keys), extendedFlag, UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                                            Case "createPassword"
                                                importUser.CreatePasswordHotKey = New UI.HotKeys.HotKey(CType(modifiers, Win32.RegisterHotKeyModifier), CType(key, Keys), extendedFlag, UI.HotKeys.HotKeyMode.CreatePassword, Nothing)
                                        End Select
                                    End If
                            End Select
                        End If
                    Loop
                End With
                Return importUser
            Catch ex As InvalidOperationException
                Throw New InvalidOperationException(ex.Message, ex)
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                If Not reader Is Nothing Then reader.Close()
            End Try
        End Function

#Region " Overrides "

        ''' <summary>
        ''' Any non-User, including Nothing, is unequal. A User is compared by Guid through the
        ''' typed overload.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            ElseIf TypeOf obj Is User Then
                Return Equals(CType(obj, User))
            End If
            Return False
        End Function

        ''' <summary>
        ''' Only the Guid counts, so a clone and its source stay equal even after either one changes
        ''' its name or keys.
        ''' </summary>
        Public Overloads Function Equals(ByRef user As User) As Boolean
            If user Is Nothing Then Return False
            Return Guid.Equals(user.Guid)
        End Function

        ''' <summary>
        ''' Returns Name, which is Nothing for a user built by the empty constructor until a name is
        ''' assigned.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            Return Name
        End Function

#End Region


#End Region

    End Class

    ''' <summary>
    ''' A list of users matched by Guid. Add refuses a user whose Guid is already present, and
    ''' Contains and Remove match through User.Equals.
    ''' </summary>
    Public Class UserCollection
        Inherits CollectionBase

#Region " Public Property "
        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As User
            Get
                Return CType(List.Item(index), User)
            End Get
        End Property

        ''' <summary>
        ''' Exact, case-sensitive comparison on Name. Returns the first match or Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As User
            Get
                For Each existingUser As User In List
                    If existingUser.Name.Equals(name) Then Return existingUser
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first user with this Guid, or Nothing when none matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal guid As System.Guid) As User
            Get
                For Each existingUser As User In List
                    If existingUser.Guid.Equals(guid) Then Return existingUser
                Next
                Return Nothing
            End Get
        End Property

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Nothing is never contained, because the typed User.Equals returns False for Nothing.
        ''' </summary>
        Public Overloads Function Contains(ByRef user As User) As Boolean
            For Each existingUser As User In List
                If existingUser.Equals(user) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Throws InvalidOperationException, with its message taken from the Zalnezo.Strings
        ''' resources, when a user with the same Guid is present. Otherwise it returns the index of
        ''' the new item.
        ''' </summary>
        Public Overloads Function Add(ByRef user As User) As Integer
            For Each existingUser As User In List
                If existingUser.Equals(user) Then
                    Dim resources As New System.Resources.ResourceManager("Zalnezo.Strings", GetExecutingAssembly)
                    Throw New InvalidOperationException(resources.GetString("DuplicateUserInCollectionMessage"))
                End If
            Next
            Return List.Add(user)
        End Function

        ''' <summary>
        ''' CollectionBase finds the item through Equals, so any User object with the same Guid
        ''' removes the stored one.
        ''' </summary>
        Public Overloads Sub Remove(ByRef user As User)
            List.Remove(user)
        End Sub

        Public Overloads Sub RemoveAt(ByVal index As Integer)
            List.RemoveAt(index)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' The access list for one record. Each entry pairs a user with that record's key and IV, and
    ''' lookups match on the entry's user.
    ''' </summary>
    Public Class AccessControlList
        Inherits CollectionBase

        Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As AccessControlListEntry
            Get
                Return CType(List.Item(index), AccessControlListEntry)
            End Get
        End Property

        ''' <summary>
        ''' Returns the first entry whose user's Guid matches, or Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal guid As System.Guid) As AccessControlListEntry
            Get
                Dim enumerator As System.Collections.IEnumerator = List.GetEnumerator
                While enumerator.MoveNext
                    If (CType(enumerator.Current, AccessControlListEntry).User.Guid.Equals(guid)) Then
                        Return CType(enumerator.Current, AccessControlListEntry)
                    End If
                End While
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Matches through User.Equals, so the comparison is by Guid here as well, not by object
        ''' identity.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal user As User) As AccessControlListEntry
            Get
                Dim enumerator As System.Collections.IEnumerator = List.GetEnumerator
                While enumerator.MoveNext
                    If (CType(enumerator.Current, AccessControlListEntry).User.Equals(user)) Then
                        Return CType(enumerator.Current, AccessControlListEntry)
                    End If
                End While
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Entries are appended without a duplicate check, and lookups return the first match.
        ''' </summary>
        Public Overloads Function Add(ByVal accessControlListEntry As AccessControlListEntry) As Integer
            Return List.Add(accessControlListEntry)
        End Function

        ''' <summary>
        ''' Revokes an entry on behalf of currentUser. currentUser must have its own entry in this
        ''' list, or AccessDeniedException is thrown, and removing one's own entry is refused. So
        ''' through this method a record keeps the user doing the removing.
        ''' </summary>
        Public Overloads Sub Remove(ByRef currentUser As Users.User, ByVal accessControlListEntry As AccessControlListEntry)
            Dim enumerator As System.Collections.IEnumerator = List.GetEnumerator
            Dim permitted As Boolean = False
            'verify authentication
            While enumerator.MoveNext
                If (CType(enumerator.Current, AccessControlListEntry).User.Equals(currentUser)) Then
                    permitted = True
                    Exit While
                End If
            End While
            If Not permitted Then
                Throw New Marshal.AccessDeniedException()
            End If
            ' Compared by Guid, so passing a different object for the same account is also
            ' refused.
            If accessControlListEntry.User.Equals(currentUser) Then
                Dim resources As New System.Resources.ResourceManager("Zalnezo.Strings", GetExecutingAssembly)
                Throw New InvalidOperationException(resources.GetString("UserRevokeSelfAccessMessage"))
            End If
            'revoke access
            accessControlListEntry.RecordKey.Dispose()
            ' Both secure keys are disposed before the entry leaves the list, and the caller's
            ' entry object keeps holding the disposed keys.
            accessControlListEntry.RecordIV.Dispose()
            List.Remove(accessControlListEntry)
        End Sub

        Public Overloads Sub RemoveAt(ByVal index As Integer)
        End Sub

    End Class

    ''' <summary>
    ''' Links one user to the key and IV of one record. The constructor stores the references it is
    ''' given; its ByRef parameters are not reassigned.
    ''' </summary>
    Public Class AccessControlListEntry
        Public User As User
        Public RecordKey As Marshal.SecureKey
        Public RecordIV As Marshal.SecureKey

        Public Sub New(ByRef user As User, ByRef recordKey As Marshal.SecureKey, ByRef recordIV As Marshal.SecureKey)
            Me.User = user
            Me.RecordKey = recordKey
            Me.RecordIV = recordIV
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by ReplaceUser when either user fails CheckKeys; it follows the usual four exception
    ''' constructors.
    ''' </summary>
    Public Class AccessDeniedException
        Inherits Exception

        ''' <summary>
        ''' Used when no message is given; the other constructors pass their message straight
        ''' through.
        ''' </summary>
        Public Sub New()
            MyBase.New("You do not have permission to edit this item.")
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)

        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)

        End Sub

        ''' <summary>
        ''' The serialization constructor, used when this exception is deserialized.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub

    End Class

#End Region


End Class
