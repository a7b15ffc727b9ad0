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

        Private Shared Function ReadBoundedBytes(ByVal reader As BinaryReader, ByVal count As Long) As Byte()
            Dim stream As Stream = reader.BaseStream
            If count < 0 OrElse count > stream.Length - stream.Position Then Throw New EndOfStreamException()
            Return reader.ReadBytes(CInt(count))
        End Function

#Region "Vault file"
#Region "3.x file format"
        Partial Public Class Version3VaultFile
            Implements ImportOperations.IImportableVaultFile

            Public Structure Version3Credentials
                Dim Password As String
                Dim SecurityCode As String

                Public Sub New(ByVal password As String, Optional ByVal code As String = "")
                    Me.Password = password
                    Me.SecurityCode = code
                End Sub
            End Structure

            Public Structure Version3Parameters
                Dim Version As System.Version
                Dim IVType As PasswordVault3.Marshal.IVTypes
                Dim Salt() As Byte
                Dim Verification() As Byte
                Dim Key() As Byte
                Dim IV() As Byte
            End Structure

            Public Function ImportVaultFile(ByVal file As File.VaultFile, ByVal user As Users.User, ByVal progressCallback As ImportOperations.ImportProgressCallback) As ImportOperations.ImportVaultFileResult Implements ImportOperations.IImportableVaultFile.ImportVaultFile
                progressCallback.Invoke(0)
                OnFileOpenProgress(0)
                Dim rm As New Resources.ResourceManager("Zalnezo.Strings", Assembly.GetExecutingAssembly)

                Dim Bfs As FileStream = Nothing
                Dim br, br1 As BinaryReader
                br = Nothing
                br1 = Nothing

                Try
                    Bfs = New FileStream(Path, FileMode.Open, FileAccess.Read)
                    br1 = New BinaryReader(Bfs, Encoding.Unicode)

                    br1.ReadInt16()
                    br1.ReadInt32()
                    br1.ReadInt32()
                    br1.ReadInt32()
                    br1.ReadInt32()
                    br1.ReadInt32()
                    br1.ReadString()
                    br1.ReadString()
                    br1.ReadInt32()
                    If Parameters.Version < New System.Version(3, 0, 1, 0) Then br1.ReadBoolean()
                    Dim ms As MemoryStream = Nothing
                    Dim bm As Bitmap = Nothing
                    Dim ImageCollection As New List(Of Image)
                    For imageCounter = 1 To br1.ReadInt32()
                        ms = New MemoryStream(ReadBoundedBytes(br1, br1.ReadInt64()))
                        bm = New Bitmap(ms)

                        bm.MakeTransparent(Color.HotPink)

                        ImageCollection.Add(bm)
                        ms.Close()
                    Next

                    ReadBoundedBytes(br1, br1.ReadInt32())
                    ReadBoundedBytes(br1, br1.ReadInt32())

                    Dim oStream As MemoryStream
                    Dim oCryptoStream As CryptoStream
                    Dim bBuffer() As Byte
                    Dim rijndael As RijndaelManaged
                    Dim Dtor As ICryptoTransform
                    rijndael = New RijndaelManaged
                    Dtor = rijndael.CreateDecryptor(New Byte(31) {}, New Byte(15) {})
                    oStream = New IO.MemoryStream(br1.ReadBytes(br1.BaseStream.Length))
                    oCryptoStream = New CryptoStream(oStream, Dtor, CryptoStreamMode.Read)
                    ReDim bBuffer(oStream.Length)
                    oCryptoStream.Read(bBuffer, 0, CType(oStream.Length, Integer))
                    rijndael.Clear()
                    Dtor.Dispose()
                    oStream.Close()
                    oCryptoStream.Clear()

                    br = New BinaryReader(New MemoryStream(bBuffer), Encoding.Unicode)
                    If br.ReadInt16() <> 1044 Then Return ImportVaultFileResult.UnspecifiedFailure

                    user.MaskSensitiveFields = br.ReadBoolean()

                    br.ReadBoolean()

                    br.ReadString()

                    If Parameters.Version >= New System.Version(3, 5, 0, 0) Then user.DownloadFavicons = br.ReadBoolean()

                    user.MinimizeToNotificationArea = br.ReadBoolean()

                    br.ReadInt32()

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
                    If Parameters.Version >= New System.Version(3, 6, 0, 0) Then
                        br.ReadBoolean()
                        ReadBoundedBytes(br, br.ReadInt32())
                    End If

                    Dim ParentItemCount, LoadCounter, ChildItemCount, LoadCounter2 As Integer
                    Dim gr As List.ListItem.Group = Nothing
                    Dim i As List.ListItem.Password = Nothing
                    Dim img As Image = Nothing
                    Dim gp, g, l1, gd1, uname, buffer, u, buffer2 As String
                    Dim icg As Char
                    Dim num5, num6 As Integer
                    Dim num32 As Integer
                    Dim b, h, ib, ign As Boolean
                    Dim [type] As PasswordVault3.PasswordGenerator.ConstraintType
                    ParentItemCount = br.ReadInt32()
                    For LoadCounter = 1 To ParentItemCount
                        gr = New List.ListItem.Group([file])
                        With gr
                            num32 = br.ReadInt32()
                            If (num32 >= 9) Then
                                num32 -= 9
                                If (num32 < ImageCollection.Count) Then
                                    .Image = CType(ImageCollection(num32).Clone, Image)
                                    .ImageIndex = -1
                                Else
                                    .Image = Nothing
                                    .ImageIndex = 3
                                End If
                            Else
                                .Image = Nothing
                                .ImageIndex = 3
                            End If
                            .Description = br.ReadString()
                            If (Parameters.Version >= New System.Version(3, 7, 0, 0)) Then .Expanded = br.ReadBoolean
                        End With

                        ChildItemCount = br.ReadInt32()

                        For LoadCounter2 = 1 To ChildItemCount
                            num32 = br.ReadInt32()

                            If (num32 >= 9) Then
                                num32 -= 9
                                If (num32 < ImageCollection.Count) Then
                                    img = CType(ImageCollection(num32).Clone, Image)
                                    num32 = -1
                                Else
                                    img = Nothing
                                    num32 = 4
                                End If
                            Else
                                img = Nothing
                                num32 = 4
                            End If

                            gp = br.ReadString()
                            g = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)
                            buffer = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)
                            l1 = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)
                            If (Parameters.Version >= New System.Version(3, 0, 1, 0)) Then
                                gd1 = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)
                            Else
                                gd1 = String.Empty
                            End If
                            uname = br.ReadString()
                            buffer2 = PasswordVault3.Marshal.UnsecureString(ReadBoundedBytes(br, br.ReadInt32()), Parameters.Key, Parameters.IV)

                            If String.IsNullOrEmpty(buffer) = False Then
                                u = rm.GetString("OrganizationFieldDescriptor")
                            Else
                                u = String.Empty
                            End If

                            i = New List.ListItem.Password(user, gp, g, gd1, l1, uname, u, buffer, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, _
                                String.Empty, buffer2, AutoComplete.AutoCompleteMode.Smart, False, 0, 0, 0, Options.DefaultOptions.PasswordGeneratorPasswordLength, _
                                Options.DefaultOptions.PasswordGeneratorMinimumUppercaseLetters, Options.DefaultOptions.PasswordGeneratorMinimumLowercaseLetters, _
                                Options.DefaultOptions.PasswordGeneratorMinimumNumbers, Options.DefaultOptions.PasswordGeneratorMinimumSpecialCharacters, _
                                Options.DefaultOptions.PasswordGeneratorMinimumCustomCharacters, Options.DefaultOptions.PasswordGeneratorCustomCharacters, [file])
                            i.ImageIndex = num32
                            i.Image = img
                            Select Case CType(br.ReadInt32(), PasswordVault3.AutoComplete.AutoCompleteMode)
                                Case Zalnezo.PasswordVault3.AutoComplete.AutoCompleteMode.Wait
                                    i.AutoCompleteMode = Zalnezo.AutoComplete.AutoCompleteMode.Simple

                                Case Else
                                    i.AutoCompleteMode = Zalnezo.AutoComplete.AutoCompleteMode.Smart

                            End Select

                            user.AutoCompleteSimpleMenuDelay = br.ReadInt32()
                            For num31 As Integer = 1 To br.ReadInt32()
                                Select Case br.ReadInt32()
                                    Case 0
                                        i.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Username))
                                    Case 1
                                        i.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Custom1))
                                    Case 2
                                        i.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Password))
                                    Case 5
                                        i.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Email))
                                    Case 3
                                        i.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Tab))
                                    Case 4
                                        i.SimpleAutoCompleteScript.Add(New AutoComplete.SimpleAutoComplete.AutoCompleteScriptElement(AutoComplete.SimpleAutoComplete.AutoCompleteScriptElementTypes.Enter))
                                End Select
                            Next

                            br.ReadInt32()
                            br.ReadInt32()
                            br.ReadBoolean()
                            i.AutoCompletes = br.ReadInt32()
                            i.GeneratorPasswordLength = br.ReadInt32()
                            For num31 As Integer = 1 To br.ReadInt32()
                                num5 = br.ReadInt32()
                                num6 = br.ReadInt32()
                                [type] = br.ReadInt32()
                                b = br.ReadBoolean()
                                h = br.ReadBoolean()
                                ib = br.ReadBoolean()
                                ign = br.ReadBoolean()
                                icg = br.ReadChar()

                                If num5 = 1 AndAlso num6 = -1 Then
                                    Select Case [type]
                                        Case PasswordVault3.PasswordGenerator.ConstraintType.CharacterSet
                                            i.GeneratorMinimumUppercaseLetters = CInt(IIf(b, 0, -1))
                                            i.GeneratorMinimumLowercaseLetters = CInt(IIf(h, 0, -1))
                                            i.GeneratorMinimumNumbers = CInt(IIf(ib, 0, -1))
                                            i.GeneratorMinimumSpecialCharacters = CInt(IIf(ign, 0, -1))
                                            i.GeneratorMinimumCustomCharacters = -1

                                        Case PasswordVault3.PasswordGenerator.ConstraintType.CharacterSpecific
                                            i.GeneratorMinimumUppercaseLetters = -1
                                            i.GeneratorMinimumLowercaseLetters = -1
                                            i.GeneratorMinimumNumbers = -1
                                            i.GeneratorMinimumSpecialCharacters = -1
                                            i.GeneratorMinimumCustomCharacters = 0
                                            i.GeneratorCustomCharacters = icg.ToString
                                    End Select
                                End If
                            Next

                            If Parameters.Version >= New System.Version(3, 0, 1, 0) Then br.ReadString()
                            If Parameters.Version >= New System.Version(3, 3, 0, 0) Then
                                Try
                                    i.DatePasswordLastModified = New DateTime(br.ReadInt64).ToFileTime
                                Catch

                                End Try
                                i.PasswordExpirationEnabled = br.ReadBoolean
                                i.PasswordExpirationDate = br.ReadInt64
                                i.PasswordExpirationDaysDefault = br.ReadInt32
                                i.PasswordExpirationReminder = br.ReadInt32
                            End If

                            gr.Items.Add(i)
                            Dim OverallLoadProgress As Double = CDbl(LoadCounter - 1) / CDbl(ParentItemCount) + _
                              CDbl(LoadCounter2 - 1) / CDbl(ChildItemCount) * (1 / ParentItemCount)

                            progressCallback.Invoke(OverallLoadProgress)
                            OnFileOpenProgress(OverallLoadProgress)
                        Next

                        [file].Items.Items.Add(gr)
                    Next

                    [file].Modified = True

                    Return ImportVaultFileResult.Success
                Catch oException As Exception
                    Throw New Exception(oException.Message, oException)
                Finally
                    If br IsNot Nothing Then br.Close()

                    If br1 IsNot Nothing Then
                        br1.Close()
                    End If
                End Try
            End Function

            Public ReadOnly Property Path() As String Implements ImportOperations.IImportableVaultFile.Path
                Get
                    Return m_Path
                End Get
            End Property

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
                    If br IsNot Nothing Then br.Close()
                End Try
            End Sub
        End Class
#End Region
#Region "4.x file format"
        Partial Public Class Version4VaultFile
            Implements ImportOperations.IImportableVaultFile

            Public Class Version4Parameters
                Public Icons As ImageList

                Public Sub New()
                    Icons = New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(16, 16)}
                End Sub
            End Class

            Public Function CheckKeys(ByVal credentials As Object) As Boolean Implements ImportOperations.IImportableVaultFile.CheckKeys
                Return True
            End Function

            Public Parameters As New Version4Parameters
            Private m_Path As String

            Public Function ImportVaultFile(ByVal file As File.VaultFile, ByVal _user As Users.User, ByVal progressCallback As ImportOperations.ImportProgressCallback) As ImportOperations.ImportVaultFileResult Implements ImportOperations.IImportableVaultFile.ImportVaultFile
                progressCallback.Invoke(0)
                OnFileOpenProgress(0)

                Dim fs As FileStream = Nothing
                Dim br As BinaryReader = Nothing

                Try
                    fs = New FileStream(Path, FileMode.Open, FileAccess.Read, FileShare.Read)
                    br = New BinaryReader(fs, Encoding.Unicode)

                    If br.ReadInt16 <> 4000 Then Throw New InvalidOperationException(Strings.GetString("InvalidVersion4VaultFileMessage"))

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
                        If width <= 0 OrElse height <= 0 OrElse CLng(width) * height * 4 > fs.Length - fs.Position Then Throw New EndOfStreamException()
                        img = New Bitmap(width, height)
                        For y = 0 To img.Height - 1
                            For x = 0 To img.Width - 1
                                img.SetPixel(x, y, Color.FromArgb(br.ReadInt32))
                            Next
                        Next
                        Parameters.Icons.Images.Add(img)
                    Next

                    Dim userCount As Integer = br.ReadInt32
                    Dim id As Guid
                    Dim user As Users.User

                    For i = 1 To userCount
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
                            If fileVersion.CompareTo(New System.Version(4, 0, 5)) >= 0 Then
                                .Exponent = ReadBoundedBytes(br, br.ReadInt32)
                                .Modulus = ReadBoundedBytes(br, br.ReadInt32)
                            Else
                                .Exponent = br.ReadBytes(3)
                                .Modulus = br.ReadBytes(128)
                            End If
                        End With

                        user.UserOptionsLastModified = br.ReadInt64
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

                        Dim m, k As Integer
                        Dim isKeyDown As Boolean
                        m = br.ReadInt32
                        Select Case m
                            Case -1
                                br.ReadInt32() 'key
                                br.ReadBoolean() 'is key down

                            Case Else
                                k = br.ReadInt32
                                isKeyDown = br.ReadBoolean

                                user.GlobalPasswordAutoHotKey = New UI.HotKeys.HotKey(m, k, isKeyDown, UI.HotKeys.HotKeyMode.GlobalPasswordAutoSelect, Nothing)
                        End Select
                        m = br.ReadInt32
                        Select Case m
                            Case -1
                                br.ReadInt32() 'key
                                br.ReadBoolean() 'is key down

                            Case Else
                                k = br.ReadInt32
                                isKeyDown = br.ReadBoolean

                                user.GlobalPasswordManualHotKey = New UI.HotKeys.HotKey(m, k, isKeyDown, UI.HotKeys.HotKeyMode.GlobalPasswordManualSelect, Nothing)
                        End Select
                        m = br.ReadInt32
                        Select Case m
                            Case -1
                                br.ReadInt32() 'key
                                br.ReadBoolean() 'is key down

                            Case Else
                                k = br.ReadInt32
                                isKeyDown = br.ReadBoolean

                                user.LaunchUrlHotKey = New UI.HotKeys.HotKey(m, k, isKeyDown, UI.HotKeys.HotKeyMode.LaunchUrl, Nothing)
                        End Select
                        m = br.ReadInt32
                        Select Case m
                            Case -1
                                br.ReadInt32() 'key
                                br.ReadBoolean() 'is key down

                            Case Else
                                k = br.ReadInt32
                                isKeyDown = br.ReadBoolean

                                user.CreatePasswordHotKey = New UI.HotKeys.HotKey(m, k, isKeyDown, UI.HotKeys.HotKeyMode.CreatePassword, Nothing)
                        End Select

                        file.Users.Add(user)
                    Next

                    br.ReadInt32()
                    file.Items.Description = br.ReadString

                    Dim iicg As Integer = br.ReadInt32
                    If iicg < 0 Then file.Items.ImageIndex = -iicg - 7 Else file.Items.ImageIndex = -1 : file.Items.Image = Parameters.Icons.Images(iicg)
                    file.Items.Expanded = br.ReadBoolean

                    ImportVaultFileIterateChildren(file, file.Items, br)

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
                Dim hotKeys As New Generic.List(Of UI.HotKeys.HotKey)
                For i As Integer = 1 To br.ReadInt32
                    Select Case br.ReadInt32
                        Case 0
                            Dim childGroup As New List.ListItem.Group(file)
                            childGroup.Description = br.ReadString
                            Dim iicg As Integer = br.ReadInt32
                            If iicg < 0 Then childGroup.ImageIndex = -iicg - 7 Else childGroup.ImageIndex = -1 : childGroup.Image = Parameters.Icons.Images(iicg)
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
