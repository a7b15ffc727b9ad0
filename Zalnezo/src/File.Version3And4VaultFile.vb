Imports System.Reflection
Imports System.IO
Imports System.Drawing
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports Zalnezo.PasswordVault3
Imports Zalnezo.Win32
Imports Zalnezo.Users
Imports Zalnezo.List

Partial Public Class File

#Region "  Import Operations  "
    Partial Public Class ImportOperations

        ''' <summary>
        ''' Reads exactly count bytes, but first checks count against the bytes left in the
        ''' underlying stream, so a corrupt length prefix fails with EndOfStreamException instead of
        ''' producing an oversized buffer or a short read. For example, with a 100-byte stream at
        ''' position 90, a count of 20 throws and a count of 10 returns 10 bytes. A negative count
        ''' also throws. The check uses Length and Position, so the reader's stream must be
        ''' seekable, as the FileStream and MemoryStream readers in this file are.
        ''' </summary>
        Private Shared Function ReadBoundedBytes(ByVal reader As BinaryReader, ByVal count As Long) As Byte()
            Dim stream As Stream = reader.BaseStream
            If count < 0 OrElse count > stream.Length - stream.Position Then Throw New EndOfStreamException()
            Return reader.ReadBytes(CInt(count))
        End Function

#Region "Vault file"
#Region "3.x file format"
        Partial Public Class Version3VaultFile
            Implements ImportOperations.IImportableVaultFile

            ''' <summary>
            ''' Password and optional security code for a 3.x vault. The code defaults to an empty
            ''' string when only a password is given.
            ''' </summary>
            Public Structure Version3Credentials
                Dim Password As String
                Dim SecurityCode As String

                Public Sub New(ByVal password As String, Optional ByVal code As String = "")
                    Me.Password = password
                    Me.SecurityCode = code
                End Sub
            End Structure

            ''' <summary>
            ''' Values taken from a 3.x file's unencrypted header by the constructor. Version gates
            ''' every optional field in ImportVaultFile. Key and IV are passed to UnsecureString for
            ''' each encrypted record field, so they must hold the vault's key material before
            ''' ImportVaultFile runs.
            ''' </summary>
            Public Structure Version3Parameters
                Dim Version As System.Version
                Dim IVType As PasswordVault3.Marshal.IVTypes
                Dim Salt() As Byte
                Dim Verification() As Byte
                Dim Key() As Byte
                Dim IV() As Byte
            End Structure

            ''' <summary>
            ''' Reopens the file, skips the header that the constructor already parsed, and keeps
            ''' the embedded images. It then decrypts the rest of the file into memory and reads the
            ''' user settings and a flat list of groups, each holding password records. Each group
            ''' is appended to file.Items. Progress goes to both the callback and OnFileOpenProgress
            ''' as a fraction from 0 to 1.
            ''' </summary>
            Public Function ImportVaultFile(ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ImportOperations.ImportProgressCallback) As ImportOperations.ImportVaultFileResult Implements ImportOperations.IImportableVaultFile.ImportVaultFile
                progressCallback.Invoke(0)
                OnFileOpenProgress(0)
                ' Used only to look up the localized label given to the Organization value when it
                ' is stored as the record's first custom field.
                Dim rm As New Resources.ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)

                Dim vaultStream As FileStream = Nothing
                Dim br, fileReader As BinaryReader
                br = Nothing
                fileReader = Nothing

                Try
                    vaultStream = New FileStream(Path, FileMode.Open, FileAccess.Read)
                    ' Encoding.Unicode makes ReadString decode its length-prefixed strings as
                    ' UTF-16, matching how the header strings were written.
                    fileReader = New BinaryReader(vaultStream, Encoding.Unicode)

                    ' These reads mirror the constructor's header walk field for field (marker,
                    ' four version parts, an Int32, two strings, IV type), so the stream lands on
                    ' the image table. A change to one walk must be made in the other.
                    fileReader.ReadInt16()
                    fileReader.ReadInt32()
                    fileReader.ReadInt32()
                    fileReader.ReadInt32()
                    fileReader.ReadInt32()
                    fileReader.ReadInt32()
                    fileReader.ReadString()
                    fileReader.ReadString()
                    fileReader.ReadInt32()
                    ' Files older than 3.0.1 carry an extra Boolean here. Parameters.Version comes
                    ' from the constructor, so the same gate applies in both places.
                    If Parameters.Version < New System.Version(3, 0, 1, 0) Then fileReader.ReadBoolean()
                    Dim ms As MemoryStream = Nothing
                    Dim bm As Bitmap = Nothing
                    Dim ImageCollection As New List(Of Image)
                    ' Each embedded image is an Int64 byte count followed by encoded image data.
                    ' Hot pink pixels become transparent, and the list position is what record
                    ' icon indexes refer to below.
                    For imageCounter = 1 To fileReader.ReadInt32()
                        ms = New MemoryStream(ReadBoundedBytes(fileReader, fileReader.ReadInt64()))
                        bm = New Bitmap(ms)

                        bm.MakeTransparent(Color.HotPink)

                        ImageCollection.Add(bm)
                        ms.Close()
                    Next

                    ' Skips the salt and verification blobs. The constructor already stored them
                    ' in Parameters, so only the file position matters here.
                    ReadBoundedBytes(fileReader, fileReader.ReadInt32())
                    ReadBoundedBytes(fileReader, fileReader.ReadInt32())

                    Dim encryptedStream As MemoryStream
                    Dim oCryptoStream As CryptoStream
                    Dim bBuffer() As Byte
                    Dim rijndael As RijndaelManaged
                    Dim decryptor As ICryptoTransform
                    rijndael = New RijndaelManaged
                    decryptor = rijndael.CreateDecryptor(New Byte(31) {}, New Byte(15) {})
                    ' Everything after the header is ciphertext. It is read in one block and
                    ' decrypted into bBuffer, which is then parsed as a separate in-memory stream.
                    encryptedStream = New IO.MemoryStream(fileReader.ReadBytes(fileReader.BaseStream.Length))
                    oCryptoStream = New CryptoStream(encryptedStream, decryptor, CryptoStreamMode.Read)
                    ReDim bBuffer(encryptedStream.Length)
                    oCryptoStream.Read(bBuffer, 0, CType(encryptedStream.Length, Integer))
                    rijndael.Clear()
                    decryptor.Dispose()
                    encryptedStream.Close()
                    oCryptoStream.Clear()

                    br = New BinaryReader(New MemoryStream(bBuffer), Encoding.Unicode)
                    ' A plaintext that does not start with the Int16 marker 1044 is reported as
                    ' UnspecifiedFailure rather than parsed further. The Finally block still
                    ' closes both readers.
                    If br.ReadInt16() <> 1044 Then Return ImportVaultFileResult.UnspecifiedFailure

                    ' The settings block is positional. Each read, including the discarded ones,
                    ' must stay in file order, and the version gates decide which fields exist.
                    user.MaskSensitiveFields = br.ReadBoolean()

                    br.ReadBoolean()

                    br.ReadString()

                    ' Only files of version 3.5 or later store the favicon setting. Older files
                    ' leave the user's current value unchanged.
                    If Parameters.Version >= New System.Version(3, 5, 0, 0) Then user.DownloadFavicons = br.ReadBoolean()

                    user.MinimizeToNotificationArea = br.ReadBoolean()

                    br.ReadInt32()

                    ' The wipe interval is applied only when Files.Count is zero. Otherwise the
                    ' value is read and discarded, which keeps the stream aligned.
                    If Files.Count = 0 Then
                        user.WipeKeyIVTimerInterval = br.ReadInt32()
                    Else
                        br.ReadInt32()
                    End If

                    If Parameters.Version >= New System.Version(3, 0, 1, 0) Then br.ReadBoolean()

                    user.RequireAuthenticationRestore = br.ReadBoolean()

                    user.RequireAuthenticationAutoComplete = br.ReadBoolean()

                    user.RequireAuthenticationUnmaskSensitiveFields = br.ReadBoolean()

                    If Parameters.Version >= New System.Version(3, 0, 1, 0) Then br.ReadString()
                    ' From 3.6 the block ends with a Boolean and an Int32-length blob, both
                    ' skipped.
                    If Parameters.Version >= New System.Version(3, 6, 0, 0) Then
                        br.ReadBoolean()
                        ReadBoundedBytes(br, br.ReadInt32())
                    End If

                    Dim ParentItemCount, LoadCounter, ChildItemCount, LoadCounter2 As Integer
                    Dim group As List.ListItem.Group = Nothing
                    Dim passwordRecord As List.ListItem.Password = Nothing
                    Dim img As Image = Nothing
                    Dim description, username, password, email, url, organization, custom1Descriptor, comments As String
                    Dim customCharacter As Char
                    Dim num5, num6 As Integer
                    Dim imageIndex As Integer
                    Dim useUppercase, useLowercase, useNumbers, useSpecialCharacters As Boolean
                    Dim [type] As PasswordVault3.PasswordGenerator.ConstraintType
                    ParentItemCount = br.ReadInt32()
                    ' The 3.x layout is two levels deep: ParentItemCount groups, each with
                    ' ChildItemCount password records. No nested groups are read.
                    For LoadCounter = 1 To ParentItemCount
                        group = New List.ListItem.Group([file])
                        With group
                            imageIndex = br.ReadInt32()
                            ' Stored indexes below DefaultIconCount name built-in icons and fall
                            ' back to the default group icon. Higher values index the embedded
                            ' images. For example, DefaultIconCount + 2 selects
                            ' ImageCollection(2), with ImageIndex set to -1 to mark a custom
                            ' image. An index past the embedded list also falls back to the
                            ' default.
                            If (imageIndex >= PasswordVault3.Icons.DefaultIconCount) Then
                                imageIndex -= PasswordVault3.Icons.DefaultIconCount
                                If (imageIndex < ImageCollection.Count) Then
                                    ' Cloned so that each group owns its own image and does not
                                    ' share the Bitmap held in ImageCollection.
                                    .Image = CType(ImageCollection(imageIndex).Clone, Image)
                                    .ImageIndex = -1
                                Else
                                    .Image = Nothing
                                    .ImageIndex = Zalnezo.Icons.DefaultGroupImageIndex
                                End If
                            Else
                                .Image = Nothing
                                .ImageIndex = Zalnezo.Icons.DefaultGroupImageIndex
                            End If
                            .Description = br.ReadString()
                            ' The expanded state exists only from 3.7. For older files, Expanded
                            ' keeps whatever value the new Group started with.
                            If (Parameters.Version >= New System.Version(3, 7, 0, 0)) Then .Expanded = br.ReadBoolean
                        End With

                        ChildItemCount = br.ReadInt32()

                        For LoadCounter2 = 1 To ChildItemCount
                            imageIndex = br.ReadInt32()

                            ' Same mapping as for groups, but the fallback is the default password
                            ' icon. The result is held in img and imageIndex until the record
                            ' exists.
                            If (imageIndex >= PasswordVault3.Icons.DefaultIconCount) Then
                                imageIndex -= PasswordVault3.Icons.DefaultIconCount
                                If (imageIndex < ImageCollection.Count) Then
                                    img = CType(ImageCollection(imageIndex).Clone, Image)
                                    imageIndex = -1
                                Else
                                    img = Nothing
                                    imageIndex = Zalnezo.Icons.DefaultPasswordImageIndex
                                End If
                            Else
                                img = Nothing
                                imageIndex = Zalnezo.Icons.DefaultPasswordImageIndex
                            End If

                            description = br.ReadString()
                            ' Sensitive fields are stored as Int32-length encrypted blobs and
                            ' decrypted with Parameters.Key and IV. Description and URL are plain
                            ' ReadString values.
                            username = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)
                            organization = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)
                            password = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)
                            ' E-mail was added in 3.0.1. Older records get an empty e-mail
                            ' address.
                            If (Parameters.Version >= New System.Version(3, 0, 1, 0)) Then
                                email = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)
                            Else
                                email = String.Empty
                            End If
                            url = br.ReadString()
                            comments = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)

                            ' The 3.x Organization value is carried into the first custom field.
                            ' It gets the localized descriptor only when it is non-empty, so empty
                            ' organizations leave both the descriptor and the value blank.
                            If String.IsNullOrEmpty(organization) = False Then
                                custom1Descriptor = rm.GetString("OrganizationFieldDescriptor")
                            Else
                                custom1Descriptor = String.Empty
                            End If

                            ' Generator settings start from Options.DefaultOptions. The constraint
                            ' loop below may replace some of them per record.
                            passwordRecord = New List.ListItem.Password(user, description, username, email, password, url, custom1Descriptor, organization, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
                                String.Empty, comments, AutoComplete.AutoCompleteMode.Smart, False, 0, 0, 0, Options.DefaultOptions.PasswordGeneratorPasswordLength, _
                                Options.DefaultOptions.PasswordGeneratorMinimumUppercaseLetters, Options.DefaultOptions.PasswordGeneratorMinimumLowercaseLetters, _
                                Options.DefaultOptions.PasswordGeneratorMinimumNumbers, Options.DefaultOptions.PasswordGeneratorMinimumSpecialCharacters, _
                                Options.DefaultOptions.PasswordGeneratorMinimumCustomCharacters, Options.DefaultOptions.PasswordGeneratorCustomCharacters, [file])
                            passwordRecord.ImageIndex = imageIndex
                            passwordRecord.Image = img
                            ' Only the 3.x Wait mode maps to Simple. Every other stored value
                            ' becomes Smart.
                            Select Case CType(br.ReadInt32(), PasswordVault3.AutoComplete.AutoCompleteMode)
                                Case Zalnezo.PasswordVault3.AutoComplete.AutoCompleteMode.Wait
                                    passwordRecord.AutoCompleteMode = Zalnezo.AutoComplete.AutoCompleteMode.Simple

                                Case Else
                                    passwordRecord.AutoCompleteMode = Zalnezo.AutoComplete.AutoCompleteMode.Smart

                            End Select

                            ' This is a user-level setting read once per record, so the value
                            ' stored with the last record read is the one that remains.
                            user.AutoCompleteSimpleMenuDelay = br.ReadInt32()
                            ' Rebuilds the simple autocomplete script from Int32 codes: 0
                            ' username, 1 first custom field (Organization), 2 password, 5 e-mail,
                            ' 3 Tab, 4 Enter. Any other code is read but adds no element.
                            For num31 As Integer = 1 To br.ReadInt32()
                                Select Case br.ReadInt32()
                                    Case 0
                                        passwordRecord.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Username))
                                    Case 1
                                        passwordRecord.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Custom1))
                                    Case 2
                                        passwordRecord.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Password))
                                    Case 5
                                        passwordRecord.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Email))
                                    Case 3
                                        passwordRecord.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Tab))
                                    Case 4
                                        passwordRecord.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Enter))
                                End Select
                            Next

                            br.ReadInt32()
                            br.ReadInt32()
                            br.ReadBoolean()
                            passwordRecord.AutoCompletes = br.ReadInt32()
                            passwordRecord.GeneratorPasswordLength = br.ReadInt32()
                            ' Each constraint is six numeric and Boolean fields plus one Char.
                            ' Only entries with num5 = 1 and num6 = -1 are applied, and a later
                            ' applied entry overwrites an earlier one. A minimum of 0 means the
                            ' class is allowed and -1 means it is excluded. For example, uppercase
                            ' True and numbers False give an uppercase minimum of 0 and a numbers
                            ' minimum of -1.
                            For num31 As Integer = 1 To br.ReadInt32()
                                num5 = br.ReadInt32()
                                num6 = br.ReadInt32()
                                [type] = br.ReadInt32()
                                useUppercase = br.ReadBoolean()
                                useLowercase = br.ReadBoolean()
                                useNumbers = br.ReadBoolean()
                                useSpecialCharacters = br.ReadBoolean()
                                customCharacter = br.ReadChar()

                                If num5 = 1 AndAlso num6 = -1 Then
                                    Select Case [type]
                                        Case PasswordVault3.PasswordGenerator.ConstraintType.CharacterSet
                                            passwordRecord.GeneratorMinimumUppercaseLetters = CInt(IIf(useUppercase, 0, -1))
                                            passwordRecord.GeneratorMinimumLowercaseLetters = CInt(IIf(useLowercase, 0, -1))
                                            passwordRecord.GeneratorMinimumNumbers = CInt(IIf(useNumbers, 0, -1))
                                            passwordRecord.GeneratorMinimumSpecialCharacters = CInt(IIf(useSpecialCharacters, 0, -1))
                                            passwordRecord.GeneratorMinimumCustomCharacters = -1

                                        ' A character-specific constraint disables every class and
                                        ' allows only the single stored character, placed in
                                        ' GeneratorCustomCharacters.
                                        Case PasswordVault3.PasswordGenerator.ConstraintType.CharacterSpecific
                                            passwordRecord.GeneratorMinimumUppercaseLetters = -1
                                            passwordRecord.GeneratorMinimumLowercaseLetters = -1
                                            passwordRecord.GeneratorMinimumNumbers = -1
                                            passwordRecord.GeneratorMinimumSpecialCharacters = -1
                                            passwordRecord.GeneratorMinimumCustomCharacters = 0
                                            passwordRecord.GeneratorCustomCharacters = customCharacter.ToString
                                    End Select
                                End If
                            Next

                            If Parameters.Version >= New System.Version(3, 0, 1, 0) Then br.ReadString()
                            ' Date and expiration fields exist only from 3.3.
                            If Parameters.Version >= New System.Version(3, 3, 0, 0) Then
                                Try
                                    ' The Int64 is consumed before the DateTime conversion can
                                    ' fail, so the empty Catch keeps the stream aligned. If the
                                    ' stored ticks are out of range or fall before the file-time
                                    ' epoch, DatePasswordLastModified keeps its constructed value.
                                    passwordRecord.DatePasswordLastModified = New DateTime(br.ReadInt64).ToFileTime
                                Catch

                                End Try
                                passwordRecord.PasswordExpirationEnabled = br.ReadBoolean
                                passwordRecord.PasswordExpirationDate = br.ReadInt64
                                passwordRecord.PasswordExpirationDaysDefault = br.ReadInt32
                                passwordRecord.PasswordExpirationReminder = br.ReadInt32
                            End If

                            group.Items.Add(passwordRecord)
                            ' Completed groups count as whole fractions and the current group is
                            ' split by its children. For example, with 4 groups, group 2 and child
                            ' 6 of 10 give 1/4 + 5/10 × 1/4 = 0.375. A group with no children
                            ' reports nothing.
                            Dim OverallLoadProgress As Double = CDbl(LoadCounter - 1) / CDbl(ParentItemCount) + _
                              CDbl(LoadCounter2 - 1) / CDbl(ChildItemCount) * (1 / ParentItemCount)

                            progressCallback.Invoke(OverallLoadProgress)
                            OnFileOpenProgress(OverallLoadProgress)
                        Next

                        ' The group is attached to the vault's root only after all of its records
                        ' are added.
                        [file].Items.Items.Add(group)
                    Next

                    ' Flags the vault as changed so that the imported content is treated as
                    ' unsaved.
                    [file].Modified = True

                    Return ImportVaultFileResult.Success
                Catch oException As Exception
                    ' Rewraps any failure with the same message and keeps the original as the
                    ' inner exception.
                    Throw New Exception(oException.Message, oException)
                Finally
                    ' Closing fileReader also closes vaultStream, and closing br releases the
                    ' decrypted buffer stream.
                    If br IsNot Nothing Then br.Close()

                    If fileReader IsNot Nothing Then
                        fileReader.Close()
                    End If
                End Try
            End Function

            Public ReadOnly Property Path() As String Implements ImportOperations.IImportableVaultFile.Path
                Get
                    Return m_Path
                End Get
            End Property

            ''' <summary>
            ''' Reads only the unencrypted header: version, IV type, salt and verification. This
            ''' lets the caller check credentials before ImportVaultFile runs. Embedded images are
            ''' skipped here by their Int64 length prefixes and are read again during import.
            ''' </summary>
            Public Sub New(ByVal path As String)
                Me.Parameters = New Version3Parameters()
                m_Path = path

                Dim fs As FileStream = Nothing
                Dim br As BinaryReader
                br = Nothing

                Try
                    fs = New FileStream(path, FileMode.Open, FileAccess.Read)
                    br = New BinaryReader(fs, Encoding.Unicode)

                    'Open vault file
                    br.ReadInt16()

                    ' The four Int32 parts form the version used by every later version gate.
                    Parameters.Version = New System.Version(br.ReadInt32(), br.ReadInt32(), br.ReadInt32(), br.ReadInt32())

                    br.ReadInt32()
                    br.ReadString()
                    br.ReadString()
                    Parameters.IVType = CType(br.ReadInt32(), PasswordVault3.Marshal.IVTypes)

                    If Parameters.Version < New System.Version(3, 0, 1, 0) Then br.ReadBoolean()
                    For i = 1 To br.ReadInt32
                        ReadBoundedBytes(br, br.ReadInt64)
                    Next
                    Parameters.Salt = ReadBoundedBytes(br, br.ReadInt32)
                    Parameters.Verification = ReadBoundedBytes(br, br.ReadInt32)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' Closing br also closes fs, so the file is released whether or not the header
                    ' parsed.
                    If br IsNot Nothing Then br.Close()
                End Try
            End Sub
        End Class
#End Region
#Region "4.x file format"
        Partial Public Class Version4VaultFile
            Implements ImportOperations.IImportableVaultFile

            ''' <summary>
            ''' Holds icons rebuilt from a 4.x file during import. Groups whose icon code is
            ''' non-negative index into this list. The ImageList stores entries at 16 × 16 in 32-bit
            ''' color.
            ''' </summary>
            Public Class Version4Parameters
                Public Icons As ImageList

                Public Sub New()
                    Icons = New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(16, 16)}
                End Sub
            End Class

            ''' <summary>
            ''' Returns True for any credentials, so the caller can go straight to ImportVaultFile.
            ''' </summary>
            Public Function CheckKeys(ByVal credentials As Object) As Boolean Implements ImportOperations.IImportableVaultFile.CheckKeys
                Return True
            End Function

            Public Parameters As New Version4Parameters
            Private m_Path As String

            ''' <summary>
            ''' Reads a 4.x file from start to end as plaintext: a header, a raw ARGB icon table,
            ''' the user accounts with their RSA keys, options and hot keys, then the root group and
            ''' its tree of groups, passwords and identities. Users are added to file.Users before
            ''' any items are read, because the record deserializers are given file.Users.
            ''' </summary>
            Public Function ImportVaultFile(ByVal file As File.VaultFile, ByVal _user As Users.User, ByVal progressCallback As ImportOperations.ImportProgressCallback) As ImportOperations.ImportVaultFileResult Implements ImportOperations.IImportableVaultFile.ImportVaultFile
                progressCallback.Invoke(0)
                OnFileOpenProgress(0)

                Dim fs As FileStream = Nothing
                Dim br As BinaryReader = Nothing

                Try
                    fs = New FileStream(Path, FileMode.Open, FileAccess.Read, FileShare.Read)
                    br = New BinaryReader(fs, Encoding.Unicode)

                    ' The Int16 marker 4000 identifies a 4.x file. Any other value throws, and the
                    ' exception is then rewrapped by the Catch below.
                    If br.ReadInt16 <> 4000 Then Throw New InvalidOperationException(Strings.GetString("InvalidVersion4VaultFileMessage"))

                    ' A three-part version. It is used only to pick the public-key layout below.
                    Dim fileVersion As New System.Version(br.ReadInt32, br.ReadInt32, br.ReadInt32)

                    br.ReadInt32()
                    Dim fileReleaseType As Version.ReleaseType = br.ReadInt32()
                    br.ReadBoolean()
                    br.ReadString()

                    Dim count As Integer = br.ReadInt32
                    Dim img As Bitmap
                    For i = 1 To count
                        Dim width As Integer = br.ReadInt32
                        Dim height As Integer = br.ReadInt32
                        ' Each icon is stored as width × height Int32 ARGB values, so 4 bytes per
                        ' pixel must remain in the file. A 16 × 16 icon needs 1024 bytes. CLng
                        ' keeps the product from overflowing Int32.
                        If width <= 0 OrElse height <= 0 OrElse CLng(width) * height * 4 > fs.Length - fs.Position Then Throw New EndOfStreamException()
                        img = New Bitmap(width, height)
                        For y = 0 To img.Height - 1
                            For x = 0 To img.Width - 1
                                ' Pixels are stored row by row, top to bottom.
                                img.SetPixel(x, y, Color.FromArgb(br.ReadInt32))
                            Next
                        Next
                        Parameters.Icons.Images.Add(img)
                    Next

                    Dim userCount As Integer = br.ReadInt32
                    Dim id As Guid
                    Dim user As Users.User

                    For i = 1 To userCount
                        ' Each user starts with a 16-byte Guid and a name, followed by timestamps,
                        ' IV type and the length-prefixed private RSA components, each wrapped in
                        ' a SecureKey.
                        id = New Guid(br.ReadBytes(16))
                        user = New Users.User(id, br.ReadString)

                        user.NameLastModified = br.ReadInt64
                        user.EncryptionFieldsLastModified = br.ReadInt64
                        user.IVType = br.ReadInt32

                        With user.PrivateRSAParameters
                            .D = New Marshal.SecureKey(ReadBoundedBytes(br, br.ReadInt32))
                            .DP = New Marshal.SecureKey(ReadBoundedBytes(br, br.ReadInt32))
                            .DQ = New Marshal.SecureKey(ReadBoundedBytes(br, br.ReadInt32))
                            .InverseQ = New Marshal.SecureKey(ReadBoundedBytes(br, br.ReadInt32))
                            .P = New Marshal.SecureKey(ReadBoundedBytes(br, br.ReadInt32))
                            .Q = New Marshal.SecureKey(ReadBoundedBytes(br, br.ReadInt32))
                        End With

                        With user.PublicRSAParameters
                            ' From 4.0.5 the exponent and modulus carry Int32 length prefixes.
                            ' Older files use fixed sizes of 3 and 128 bytes, which is a 1024-bit
                            ' modulus.
                            If fileVersion.CompareTo(New System.Version(4, 0, 5)) >= 0 Then
                                .Exponent = ReadBoundedBytes(br, br.ReadInt32)
                                .Modulus = ReadBoundedBytes(br, br.ReadInt32)
                            Else
                                .Exponent = br.ReadBytes(3)
                                .Modulus = br.ReadBytes(128)
                            End If
                        End With

                        user.UserOptionsLastModified = br.ReadInt64
                        ' Options with no field in a 4.x file take the current defaults. The
                        ' remaining options are read in strict file order.
                        user.AllowMultipleUrls = Options.DefaultOptions.AllowMultipleUrls
                        user.AllowUnlimitedCustomFields = Options.DefaultOptions.AllowUnlimitedCustomFields
                        user.AutoCompleteFillSelection = Options.DefaultOptions.AutoCompleteFillSelection
                        user.AutoCompleteSmartMenuDelay = br.ReadInt32
                        user.AutoCompleteSimpleMenuDelay = br.ReadInt32
                        user.AutoCompleteSwitchWindows = br.ReadBoolean
                        user.AutoSaveInterval = Options.DefaultOptions.AutoSaveInterval
                        user.ClearClipboardInterval = br.ReadInt32
                        user.DownloadFavicons = br.ReadBoolean
                        user.MaskSensitiveFields = br.ReadBoolean
                        user.MinimizeToNotificationArea = br.ReadBoolean
                        user.RequireAuthenticationAutoComplete = br.ReadBoolean
                        user.RequireAuthenticationRestore = br.ReadBoolean
                        user.RequireAuthenticationUnmaskSensitiveFields = br.ReadBoolean
                        user.SortKey = br.ReadInt32
                        user.WipeKeyIVOnLockWorkstation = br.ReadBoolean
                        user.WipeKeyIVTimerInterval = br.ReadInt32

                        Dim modifiers, key As Integer
                        Dim extendedFlag As Boolean
                        ' Each of the four hot keys is a modifiers Int32, a key Int32 and an
                        ' extended Boolean, in the fixed order auto-select, manual-select, launch
                        ' URL, create password. Modifiers of -1 means none is set. The key and
                        ' flag are still read so that the stream stays aligned.
                        modifiers = br.ReadInt32
                        Select Case modifiers
                            Case -1
                                br.ReadInt32() 'key
                                br.ReadBoolean() 'extended flag

                            Case Else
                                key = br.ReadInt32
                                extendedFlag = br.ReadBoolean

                                user.GlobalPasswordAutoHotKey = New UI.HotKeys.HotKey(modifiers, key, extendedFlag, UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                        End Select
                        modifiers = br.ReadInt32
                        Select Case modifiers
                            Case -1
                                br.ReadInt32() 'key
                                br.ReadBoolean() 'extended flag

                            Case Else
                                key = br.ReadInt32
                                extendedFlag = br.ReadBoolean

                                user.GlobalPasswordManualHotKey = New UI.HotKeys.HotKey(modifiers, key, extendedFlag, UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                        End Select
                        modifiers = br.ReadInt32
                        Select Case modifiers
                            Case -1
                                br.ReadInt32() 'key
                                br.ReadBoolean() 'extended flag

                            Case Else
                                key = br.ReadInt32
                                extendedFlag = br.ReadBoolean

                                user.LaunchUrlHotKey = New UI.HotKeys.HotKey(modifiers, key, extendedFlag, UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                        End Select
                        modifiers = br.ReadInt32
                        Select Case modifiers
                            Case -1
                                br.ReadInt32() 'key
                                br.ReadBoolean() 'extended flag

                            Case Else
                                key = br.ReadInt32
                                extendedFlag = br.ReadBoolean

                                user.CreatePasswordHotKey = New UI.HotKeys.HotKey(modifiers, key, extendedFlag, UI.HotKeys.HotKeyMode.CreatePassword, Nothing)
                        End Select

                        file.Users.Add(user)
                    Next

                    ' Root group record: a skipped Int32, then description, icon code and expanded
                    ' state, the same order that child groups use.
                    br.ReadInt32()
                    file.Items.Description = br.ReadString

                    Dim iconCode As Integer = br.ReadInt32
                    ' In a one-line If, both statements after Else belong to the Else branch. A
                    ' negative code selects built-in icon -code - 7, so -7 gives 0 and -9 gives 2.
                    ' A non-negative code selects Parameters.Icons(code), with ImageIndex set to
                    ' -1.
                    If iconCode < 0 Then file.Items.ImageIndex = -iconCode - 7 Else file.Items.ImageIndex = -1 : file.Items.Image = Parameters.Icons.Images(iconCode)
                    file.Items.Expanded = br.ReadBoolean

                    ' Reads the entire item tree recursively from the current stream position.
                    ImportVaultFileIterateChildren(file, file.Items, br)

                    ' Progress is reported only at 0 and 1 for this format. No intermediate
                    ' fractions are sent.
                    progressCallback.Invoke(1)

                    file.Modified = True

                    Return ImportVaultFileResult.Success
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    If br IsNot Nothing Then br.Close()
                    If fs IsNot Nothing Then fs.Close()
                End Try
            End Function

            ''' <summary>
            ''' Reads a group's children as the root group's fields above are read: the child count, then
            ''' for each child its Int32 kind (0 group, 1 password, 2 identity). A group keeps its icon as the
            ''' root does (negative for a built-in icon, else an index into Parameters.Icons); records have
            ''' the per-user layout that the version 5 reader shares.
            ''' </summary>
            Private Sub ImportVaultFileIterateChildren(ByVal file As File.VaultFile, ByVal group As List.ListItem.Group, ByVal br As BinaryReader)
                ' Each call gathers the hot keys returned by the deserializers for its own direct
                ' children. It registers them in the global AutoComplete.HotKey list after its
                ' loop, so nested groups register theirs first.
                Dim hotKeys As New Generic.List(Of UI.HotKeys.HotKey)
                For i As Integer = 1 To br.ReadInt32
                    ' Child kind codes: 0 is a nested group that recurses immediately, 1 is a
                    ' password record and 2 is an identity. Any other code adds no item.
                    Select Case br.ReadInt32
                        Case 0
                            Dim childGroup As New List.ListItem.Group(file)
                            childGroup.Description = br.ReadString
                            Dim iconCode As Integer = br.ReadInt32
                            ' Uses the same icon-code mapping as the root group: a negative code
                            ' selects built-in icon -code - 7, otherwise an index into
                            ' Parameters.Icons.
                            If iconCode < 0 Then childGroup.ImageIndex = -iconCode - 7 Else childGroup.ImageIndex = -1 : childGroup.Image = Parameters.Icons.Images(iconCode)
                            childGroup.Expanded = br.ReadBoolean
                            group.Items.Add(childGroup)
                            ImportVaultFileIterateChildren(file, childGroup, br)
                        Case 1
                            group.Items.Add(Marshal.Serialization.DeserializePassword(br, file, Nothing, file.Users, hotKeys))
                        Case 2
                            group.Items.Add(Marshal.Serialization.DeserializeIdentity(br, file, Nothing, file.Users, hotKeys))
                    End Select
                Next
                For Each hotKey As UI.HotKeys.HotKey In hotKeys
                    AutoComplete.HotKey.HotKeys.Add(hotKey)
                Next
            End Sub

            Public ReadOnly Property Path() As String Implements ImportOperations.IImportableVaultFile.Path
                Get
                    Return m_Path
                End Get
            End Property

            ''' <summary>
            ''' Only stores the path. Unlike the 3.x reader, the file is not opened until
            ''' ImportVaultFile runs.
            ''' </summary>
            Public Sub New(ByVal path As String)
                m_Path = path
            End Sub
        End Class
#End Region

#End Region
#Region "Text files"
        Partial Public Class CharacterDelimitedFile
            Implements ImportOperations.IImportableTextFile

            Private m_Delimiter As Char
            Private m_Fields As File.CharacterDelimitedFile.PasswordFields()
            Private m_ImportFieldNames As Boolean
            Private m_Path As String

            ''' <summary>
            ''' These properties are read-only, so callers can read the import settings but cannot
            ''' change them through these members.
            ''' </summary>
            Public ReadOnly Property Delimiter() As Char
                Get
                    Return m_Delimiter
                End Get
            End Property

            Public ReadOnly Property Fields() As File.CharacterDelimitedFile.PasswordFields()
                Get
                    Return m_Fields
                End Get
            End Property

            Public ReadOnly Property ImportFieldNames() As Boolean
                Get
                    Return m_ImportFieldNames
                End Get
            End Property


        End Class
#End Region

    End Class
#End Region

End Class
