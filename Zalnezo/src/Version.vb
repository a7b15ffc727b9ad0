' Tracks the build's version and release type, checks a signed online feed for newer builds,
' downloads and hash-checks an installer, and validates encrypted product keys. CheckUpdates reads
' the feed, verifies an RSA signature over its inner XML, and only then parses the entries newer
' than CurrentVersion. DownloadUpdate takes one entry, streams it to disk, compares its SHA-1 with
' the feed's Base64 hash and records the installer path in an XML file. BackgroundUpdate and the
' two Async classes run these steps on other threads and report through Shared events. Key
' handling decrypts one 16-byte AES block into major version, release type, flags and expiry, and
' StartupValidateProductKey may lower the Shared Release to Trial, so code that reads Release or
' TrialMode sees the final values only after it has run.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Xml
Imports System.IO
Imports Zalnezo.Win32
Imports System.Text

''' <summary>
''' Every member here is Shared, so Release and TrialMode are process-wide, and the nested classes
''' read Release directly.
''' </summary>
Public Class Version
    ''' <summary>
    ''' The running build's release type. In this class only StartupValidateProductKey writes it,
    ''' lowering it to Trial. IsPreRelease, TrialMode, FreeUpdate and key validation all read it.
    ''' </summary>
    Public Shared Release As ReleaseType
    ''' <summary>
    ''' Backing field for TrialMode; only the setter below writes it.
    ''' </summary>
    Private Shared m_TrialMode As Boolean = False

    Public Shared ReadOnly Property CurrentVersion As System.Version
        Get
            Return New System.Version(Application.ProductVersion)
        End Get
    End Property

    Public Shared ReadOnly Property IsPreRelease As Boolean
        Get
            ' Alpha through Epsilon count as pre-release, while Trial and RTM do not. The startup
            ' key check uses this to decide whether a missing or expired key blocks startup.
            Select Case Release
                Case ReleaseType.Alpha, ReleaseType.Beta, ReleaseType.Gamma, ReleaseType.Delta, ReleaseType.Epsilon
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public Shared Property TrialMode As Boolean
        Get
            Return m_TrialMode
        End Get
        Set(value As Boolean)
            If value Then
                ' True is kept only for Trial or RTM builds. Asking for trial mode in any
                ' pre-release build stores False instead.
                If Release = ReleaseType.Trial OrElse Release = ReleaseType.RTM Then
                    m_TrialMode = True
                Else
                    m_TrialMode = False
                End If
            Else
                m_TrialMode = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Trial limits exposed as read-only values; nothing in this class reads them.
    ''' </summary>
    Public Shared ReadOnly MaxTrialPasswords As Integer = 15
    Public Shared ReadOnly MaxTrialIdentities As Integer = 1

    Public Class OperatingSystem
        Public Shared ReadOnly Property Version As System.Version
            Get
                ' The raw OS version from the runtime, not mapped to a name.
                Return System.Environment.OSVersion.Version
            End Get
        End Property

        ''' <summary>
        ''' Maps the NT major.minor pair to a name: 5.1 is XP, 5.2 is Server 2003, 6.0 is Vista, 6.1
        ''' is Windows 7 and 6.2 is Windows 8. Any other pair, such as 6.3 or a major above 6, falls
        ''' through to Unknown, as does any non-NT platform.
        ''' </summary>
        Public Shared ReadOnly Property WindowsVersion As WindowsVersionName
            Get
                Dim wOS = Environment.OSVersion
                ' Guards against a missing OS object before Platform is read.
                If wOS Is Nothing Then Return WindowsVersionName.Unknown
                Select Case wOS.Platform
                    Case PlatformID.Win32NT
                        Select Case wOS.Version.Major
                            Case 5
                                Select Case wOS.Version.Minor
                                    Case 1
                                        Return WindowsVersionName.WindowsXP
                                    Case 2
                                        Return WindowsVersionName.WindowsServer2003
                                    Case Else
                                        Return WindowsVersionName.Unknown
                                End Select
                            Case 6
                                Select Case wOS.Version.Minor
                                    Case 0
                                        Return WindowsVersionName.WindowsVista
                                    Case 1
                                        Return WindowsVersionName.Windows7
                                    Case 2
                                        Return WindowsVersionName.Windows8
                                End Select
                        End Select
                    Case Else
                End Select
                Return WindowsVersionName.Unknown
            End Get
        End Property

        Public Shared ReadOnly Property IsWindowsVistaOrGreater As Boolean
            Get
                Dim wOS = Environment.OSVersion
                If wOS Is Nothing Then Return False
                ' Any NT major of 6 or more passes, so later versions also return True even though
                ' WindowsVersion reports them as Unknown.
                If wOS.Platform = PlatformID.Win32NT Then
                    If wOS.Version.Major >= 6 Then Return True
                    Return False
                Else
                    Return False
                End If
            End Get
        End Property

        Public Shared ReadOnly Property IsWindows7OrGreater As Boolean
            Get
                Dim wOS = Environment.OSVersion
                If wOS Is Nothing Then Return False
                If wOS.Platform = PlatformID.Win32NT Then
                    ' Major 6 needs minor 1 or more, so 6.0 fails and 6.1 passes; any major above
                    ' 6 passes outright.
                    If wOS.Version.Major = 6 Then
                        If wOS.Version.Minor >= 1 Then Return True
                        Return False
                    ElseIf wOS.Version.Major > 6 Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End Get
        End Property

        Public Shared ReadOnly Property Is64BitWindows As Boolean
            Get
                ' IntPtr is 8 bytes only in a 64-bit process, so a 32-bit process running on
                ' 64-bit Windows gets False.
                Return IntPtr.Size = 8
            End Get
        End Property

        Public Enum WindowsVersionName
            Unknown = 0
            WindowsXP = 1
            WindowsServer2003 = 2
            WindowsVista = 3
            WindowsServer2008 = 4
            Windows7 = 5
            WindowsServer2008R2 = 6
            Windows8 = 7
        End Enum
    End Class

    ''' <summary>
    ''' Update checking and downloading share the Shared events and fields below, so every thread
    ''' sees the same state and the same subscribers.
    ''' </summary>
    Public Class Update

#Region "Check For Updates"

        ''' <summary>
        ''' BackgroundUpdate.RunUpdate sets this while a timed check runs, so that overlapping timer
        ''' callbacks skip their turn.
        ''' </summary>
        Public Shared UpdateInProgress As Boolean
        Private Shared BackgroundUpdateCheckTimer As Threading.Timer

        ''' <summary>
        ''' Raised by the background check when it finds an update but automatic download is off.
        ''' </summary>
        Public Shared Event UpdateAvailableBackground()
        Protected Shared Sub OnUpdateAvailableBackground()
            RaiseEvent UpdateAvailableBackground()
        End Sub

        ''' <summary>
        ''' CheckUpdatesAsync raises UpdatesAvailable with the newer builds. CheckUpdatesError is
        ''' raised from inside CheckUpdates for any failure other than a thread abort.
        ''' </summary>
        Public Shared Event UpdatesAvailable(ByVal updates As List(Of UpdateInfo))
        Public Shared Event CheckUpdatesError(ByVal ex As Exception)

        Protected Shared Sub OnUpdatesAvailable(ByVal updates As List(Of UpdateInfo))
            RaiseEvent UpdatesAvailable(updates)
        End Sub

        Protected Shared Sub OnCheckUpdatesError(ByVal ex As Exception)
            RaiseEvent CheckUpdatesError(ex)
        End Sub

        ''' <summary>
        ''' Runs three stages in order: split the feed into signed text and signature, verify the
        ''' signature, then parse the verified text. Each stage wraps its own errors. The outer
        ''' handler turns any of them into a CheckUpdatesError event and a Nothing result, so
        ''' Nothing means failure or abort, while an empty list means the feed lists nothing newer.
        ''' </summary>
        Public Shared Function CheckUpdates() As List(Of UpdateInfo)
            Dim xr As XmlReader = Nothing
            Dim xrSettings As New XmlReaderSettings
            Dim xmlSigned As String = String.Empty, xmlSignature As Byte() = Nothing

            Try
                Try
                    xrSettings.CloseInput = True
                    xrSettings.IgnoreWhitespace = False
                    ' The XmlReader fetches the configured update-site URI itself.
                    xr = XmlReader.Create(Options.DefaultOptions.UpdateSite)
                    With xr
                        ' The feed must contain an updates element, and everything inside that
                        ' element is the signed text.
                        If .ReadToFollowing("updates") Then
                            ' ReadInnerXml returns the reader's rendering of the children and
                            ' leaves the reader on the node right after the closing updates tag.
                            ' The signature element must therefore come directly next; any node in
                            ' between, whitespace included, takes the malformed branch.
                            xmlSigned = .ReadInnerXml()
                            If .NodeType = XmlNodeType.Element AndAlso .Name = "signature" Then
                                ' The signature is Base64 text. Invalid Base64 throws
                                ' FormatException, which the general handler below rewraps.
                                xmlSignature = Convert.FromBase64String(.ReadElementContentAsString)
                            Else
                                Throw New MalformedXmlException
                            End If
                        Else
                            Throw New MalformedXmlException
                        End If
                    End With
                Catch ex As MalformedXmlException
                    ' Rethrown without the inner exception, so only the resource message is
                    ' reported.
                    Throw New MalformedXmlException
                Catch ex As ThreadAbortException
                    ' no error message
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                Finally
                    ' The reader is closed whether or not parsing succeeded; the ReadState test
                    ' avoids closing it twice.
                    If (Not xr Is Nothing) AndAlso (xr.ReadState <> ReadState.Closed) Then xr.Close()
                End Try

                Try
                    ' The RSA public key is built into the program, so only a signature from the
                    ' matching private key passes the check below.
                    Dim RSA11PublicKeyParameters As New RSAParameters
                    With RSA11PublicKeyParameters
                        .Exponent = New Byte() {1, 0, 1}
                        .Modulus = New Byte() {187, 185, 221, 74, 203, 187, 229, 1, 106, 249, 84, 159, 39, 226, 195, 68, 36, _
                                               148, 146, 140, 242, 76, 154, 54, 147, 187, 226, 188, 69, 205, 101, 28, 49, 218, _
                                               120, 133, 100, 235, 37, 201, 149, 38, 190, 200, 84, 16, 185, 44, 179, 133, 123, _
                                               95, 201, 244, 74, 51, 111, 9, 137, 124, 123, 177, 26, 231, 20, 209, 62, 171, 160, _
                                               27, 184, 242, 64, 180, 30, 155, 153, 26, 120, 250, 44, 195, 227, 128, 77, 248, _
                                               221, 131, 3, 95, 81, 171, 108, 127, 81, 98, 4, 123, 205, 194, 231, 18, 132, 167, _
                                               155, 21, 69, 38, 185, 37, 91, 112, 162, 198, 48, 149, 26, 165, 143, 143, 90, 6, _
                                               31, 166, 117, 29, 145, 183}
                    End With

                    ' Verification runs over the UTF-8 bytes of the exact string that ReadInnerXml
                    ' produced, with SHA-1 as the digest, so the signature must cover that
                    ' rendering of the content.
                    If Not Marshal.Hashing.VerifySignature(Encoding.UTF8.GetBytes(xmlSigned), _
                                                           xmlSignature, RSA11PublicKeyParameters, CryptographicProviderAlgorithm.SHA1) _
                    Then
                        ' A False result stops before any entry is parsed, so a feed that fails
                        ' verification never yields updates.
                        Throw New InvalidDigitalSignatureException
                    End If
                Catch ex As InvalidDigitalSignatureException
                    Throw New InvalidDigitalSignatureException
                Catch ex As ThreadAbortException
                    ' no error message
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try

                Dim feedText As StringReader = Nothing
                Dim feedReader As XmlReader = Nothing
                Dim updateReader As XmlReader = Nothing
                ' Fields for one entry. They are filled as child elements appear and are used when
                ' the entry's subtree ends.
                Dim name As String = String.Empty, description As String = String.Empty, version As System.Version = Nothing, location As String = String.Empty, hash As String = String.Empty, size As Integer
                Dim updates As New List(Of UpdateInfo)

                Try
                    ' The verified string is parsed again, so only the signed text reaches the
                    ' update list.
                    feedText = New StringReader(xmlSigned)
                    feedReader = XmlReader.Create(feedText)
                    With feedReader
                        Do While .Read()
                            ' Names are compared in lower case, so Update or UPDATE also match.
                            If .NodeType = XmlNodeType.Element AndAlso .Name.ToLowerInvariant = "update" Then
                                ' ReadSubtree limits the inner loop to this one entry; afterwards
                                ' the outer reader continues past it.
                                updateReader = .ReadSubtree()
                                Do While updateReader.Read()
                                    If updateReader.NodeType = XmlNodeType.Element Then
                                        Select Case updateReader.Name.ToLowerInvariant
                                            Case "name"
                                                ' Moves onto the element's text child, whose Value
                                                ' holds the content.
                                                updateReader.Read()
                                                name = updateReader.Value
                                            Case "description"
                                                updateReader.Read()
                                                description = updateReader.Value
                                            Case "version"
                                                updateReader.Read()
                                                ' Unparseable version text throws here, and the
                                                ' handler below reports it as malformed XML.
                                                version = New System.Version(updateReader.Value)
                                            Case "location"
                                                updateReader.Read()
                                                location = updateReader.Value
                                            Case "size"
                                                updateReader.Read()
                                                ' A non-numeric size also throws and ends as
                                                ' malformed XML.
                                                size = Integer.Parse(updateReader.Value)
                                            Case "hash"
                                                updateReader.Read()
                                                hash = updateReader.Value
                                        End Select
                                    End If
                                Loop

                                If version.CompareTo(CurrentVersion) > 0 Then updates.Add(New UpdateInfo(name, description, version, location, size, hash))
                            End If
                        Loop
                    End With
                Catch ex As ThreadAbortException
                    ' no error message
                Catch ex As Exception
                    ' Any failure while parsing the verified content is reported as one
                    ' MalformedXmlException.
                    Throw New MalformedXmlException
                Finally
                    ' Closes the XML reader first and then the StringReader beneath it.
                    If (Not feedReader Is Nothing) AndAlso (feedReader.ReadState <> ReadState.Closed) Then feedReader.Close()
                    If (Not feedText Is Nothing) Then
                        feedText.Close()
                        feedText.Dispose()
                    End If
                End Try

                Return updates
            Catch ex As ThreadAbortException
                ' Cancel on CheckUpdatesAsync ends up here. The runtime re-raises
                ' ThreadAbortException at the end of each catch block, so the inner handlers
                ' cannot swallow it, and no error event fires for an abort.
                Return Nothing
            Catch ex As Exception
                ' Errors leave through the event rather than as an exception, so a caller must
                ' subscribe to CheckUpdatesError to learn why Nothing came back.
                OnCheckUpdatesError(ex)
                Return Nothing
            End Try
        End Function

#End Region

#Region "Download Updates"

        ''' <summary>
        ''' Progress is sent as a fraction of InstallerSize, from 0 to 1 when that size is right,
        ''' not as a 0-100 percentage.
        ''' </summary>
        Public Shared Event DownloadUpdateProgress(ByVal percent As Double)
        Public Shared Event DownloadUpdateComplete()
        Public Shared Event DownloadUpdateError(ByVal ex As Exception)

        Protected Shared Sub OnDownloadUpdateProgress(ByVal percent As Double)
            RaiseEvent DownloadUpdateProgress(percent)
        End Sub

        Protected Shared Sub OnDownloadUpdateComplete()
            RaiseEvent DownloadUpdateComplete()
        End Sub

        Protected Shared Sub OnDownloadUpdateError(ByVal ex As Exception)
            RaiseEvent DownloadUpdateError(ex)
        End Sub

        Public Shared Event VerifyUpdate()
        Public Shared Event VerifyUpdateComplete()
        ''' <summary>
        ''' VerifyUpdateFailed marks a hash mismatch; VerifyUpdateComplete marks the whole download
        ''' succeeding, including recording the path.
        ''' </summary>
        Public Shared Event VerifyUpdateFailed()

        Protected Shared Sub OnVerifyUpdate()
            RaiseEvent VerifyUpdate()
        End Sub

        Protected Shared Sub OnVerifyUpdateComplete()
            RaiseEvent VerifyUpdateComplete()
        End Sub

        Protected Shared Sub OnVerifyUpdateFailed()
            RaiseEvent VerifyUpdateFailed()
        End Sub

        ''' <summary>
        ''' Runs on the calling thread and reports only through events. It downloads, checks the
        ''' file's SHA-1, and then records the installer path. A failed or aborted download or check
        ''' deletes the file before returning, and RestartRequired is set only after all three steps
        ''' succeed.
        ''' </summary>
        Public Shared Sub DownloadUpdate(ByVal update As UpdateInfo, ByVal installerPath As String)
            Dim wc As WebClient = Nothing
            Dim rs As Stream = Nothing
            Dim ws As FileStream = Nothing
            ' A 1000-byte copy buffer, indices 0 to 999.
            Dim b(999) As Byte
            Dim br As Integer, currentSize As Integer
            Dim csp As SHA1CryptoServiceProvider = Nothing

            ' This loop runs the download once. A mismatch deletes the file, raises
            ' VerifyUpdateFailed and ends the download. A match, an abort or an error also ends
            ' it.
            Do
                Try
                    ' download the installer
                    Try
                        ' GetRandomInstallerPath points into a folder that does not exist yet, so
                        ' the folder is created first.
                        Dim installerPathDir As String = Path.GetDirectoryName(installerPath)
                        If Not Directory.Exists(installerPathDir) Then Directory.CreateDirectory(installerPathDir)
                        wc = New WebClient
                        ' OpenRead returns the response stream, and the file is copied through it
                        ' one chunk at a time.
                        rs = wc.OpenRead(update.InstallerLocation)
                        ' FileMode.Create truncates any file already at this path.
                        ws = New FileStream(installerPath, FileMode.Create, FileAccess.Write)

                        ' stop at 1 minute of no content
                        ' the internet connection probably got shut off
                        If rs.CanTimeout Then rs.ReadTimeout = 60000

                        currentSize = 0
                        OnDownloadUpdateProgress(0)
                        Do
                            ' Read returns 0 only at the end of the stream. A stall longer than
                            ' the timeout throws instead and ends as DownloadUpdateError.
                            br = rs.Read(b, 0, b.Length)
                            currentSize += br
                            If br = 0 Then Exit Do
                            ws.Write(b, 0, br)
                            ' Integer / Integer yields a Double: 250,000 bytes of a 1,000,000-byte
                            ' installer reports 0.25. The value can exceed 1 if the feed's size is
                            ' smaller than the real file.
                            OnDownloadUpdateProgress(currentSize / update.InstallerSize)
                        Loop
                        ' Flushed so that the hash pass below reads the complete file.
                        ws.Flush()

                        ' Raised before verification, so listeners see completion even if the hash
                        ' check then fails.
                        OnDownloadUpdateComplete()
                    Catch ex As ThreadAbortException
                        ' no error message
                        Exit Do
                    Catch ex As Exception
                        Throw New Exception(ex.Message, ex)
                    Finally
                        ' Closes the client and both streams in every case; the file must be
                        ' closed before it is reopened for reading.
                        If Not wc Is Nothing Then wc.Dispose()
                        If Not rs Is Nothing Then rs.Close()
                        If Not ws Is Nothing Then ws.Close()
                    End Try

                    ' verify installer integrity
                    Try
                        Dim sha1mismatch As Boolean = False
                        ' Reopens the finished file read-only. ws now refers to this stream, so
                        ' the Finally below closes it.
                        ws = New FileStream(installerPath, FileMode.Open, FileAccess.Read)
                        csp = New SHA1CryptoServiceProvider
                        ' The computed SHA-1 is 20 bytes, so the decoded feed hash must also be 20
                        ' bytes or the lengths differ and it counts as a mismatch. Bad Base64
                        ' throws and is reported as a download error.
                        Dim hash1() As Byte = csp.ComputeHash(ws), hash2() As Byte = Convert.FromBase64String(update.InstallerHash)
                        If hash1.Length = hash2.Length Then
                            ' Every byte is compared, and any single difference marks a mismatch.
                            For i As Integer = 0 To hash1.Length - 1
                                If hash1(i) <> hash2(i) Then sha1mismatch = True
                            Next
                        Else
                            sha1mismatch = True
                        End If

                        If sha1mismatch Then
                            ' The read handle is closed first because an open file cannot be
                            ' deleted.
                            ws.Close()
                            If System.IO.File.Exists(installerPath) Then System.IO.File.Delete(installerPath)
                            OnVerifyUpdateFailed()
                            ' Leaves without recording the path or setting RestartRequired. The
                            ' Finally still runs and clears the hash object.
                            Exit Sub
                        End If
                        ' The hash matched, so leave the loop and record the installer path.
                        Exit Do
                    Catch ex As ThreadAbortException
                        ' no error message
                        Exit Do
                    Catch ex As Exception
                        Throw New Exception(ex.Message, ex)
                    Finally
                        If Not ws Is Nothing Then ws.Close()
                        If Not csp Is Nothing Then csp.Clear()
                    End Try
                Catch ex As ThreadAbortException
                    ' An abort during either step deletes whatever was written.
                    If System.IO.File.Exists(installerPath) Then System.IO.File.Delete(installerPath)
                    Exit Sub
                Catch ex As Exception
                    ' Any download or verification failure removes the file and reports through
                    ' DownloadUpdateError.
                    If System.IO.File.Exists(installerPath) Then System.IO.File.Delete(installerPath)
                    OnDownloadUpdateError(ex)
                    Exit Sub
                End Try
            Loop

            ' Records the installer location, trying again each time the user picks Retry in the
            ' error box.
            Do
                Try
                    ExportInstallerPath(installerPath)
                Catch ex As ThreadAbortException
                    ' no error message
                    Exit Sub
                Catch ex As Exception
                    ' DefaultDesktopOnly shows the box on the active desktop without an owner
                    ' window. Retry loops again; Cancel deletes the installer and raises
                    ' DownloadUpdateError.
                    If MessageBox.Show(Strings.GetString("UpdateExportInstallerFileErrorMessage").Replace("{0}", ex.Message), Application.ProductName, MessageBoxButtons.RetryCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = DialogResult.Cancel Then
                        Try
                            ' Errors from the delete are ignored so that the error event still
                            ' fires.
                            If System.IO.File.Exists(installerPath) Then System.IO.File.Delete(installerPath)
                        Catch
                        End Try
                        OnDownloadUpdateError(ex)
                        Exit Sub
                    End If
                    Continue Do
                End Try
                Exit Do
            Loop
            ' Reached only after the download, the hash match and the path export have all
            ' succeeded.
            OnVerifyUpdateComplete()
            ' Shows that a verified installer is waiting; this class only sets it.
            RestartRequired = True
        End Sub

        ''' <summary>
        ''' Thread entry for DownloadUpdateAsync. The argument arrives as Object, and anything other
        ''' than DownloadUpdateParams is ignored without any event.
        ''' </summary>
        Private Shared Sub DownloadUpdate(ByVal params As Object)
            If TypeOf params Is DownloadUpdateAsync.DownloadUpdateParams Then
                With DirectCast(params, DownloadUpdateAsync.DownloadUpdateParams)
                    DownloadUpdate(.Update, .FilePath)
                End With
            End If
        End Sub

        Public Shared Sub RunInstaller(ByVal installerPath As String)
            Try
                ' Starts the installer with a /silent argument; Process.Start returns without
                ' waiting for it to finish.
                Process.Start(installerPath, "/silent")
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub

        Public Shared Function GetRandomInstallerPath() As String
            ' Joins the temp folder, a random name used as a folder, and a fixed file name, so
            ' each download gets its own directory. DownloadUpdate creates that directory.
            Return Path.Combine(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName), "setup_zalnezo.exe")
        End Function

        ''' <summary>
        ''' Fixed path of update.xml in a product subfolder of the common application data folder,
        ''' which all users of the machine share.
        ''' </summary>
        Private Shared ReadOnly Property InstallerPathFile As String
            Get
                Dim result As New StringBuilder
                result.Append(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData))
                result.Append(System.IO.Path.DirectorySeparatorChar)
                result.Append("Sample Vendor")
                result.Append(System.IO.Path.DirectorySeparatorChar)
                result.Append("Password Vault 5")
                result.Append(System.IO.Path.DirectorySeparatorChar)
                result.Append("update.xml")
                Return result.ToString
            End Get
        End Property

        ''' <summary>
        ''' Writes &lt;update&gt;&lt;installer location=.../&gt;&lt;accessCount
        ''' value=.../&gt;&lt;/update&gt; and replaces any earlier record. Errors are rewrapped and
        ''' thrown, and DownloadUpdate turns them into the retry box.
        ''' </summary>
        Public Shared Sub ExportInstallerPath(ByVal installerPath As String, Optional ByVal accessCount As Integer = 0)
            Dim xw As XmlWriter = Nothing
            Dim xwSettings As New XmlWriterSettings
            Try
                xwSettings.CloseOutput = True
                xw = XmlWriter.Create(InstallerPathFile)
                xw.WriteStartDocument()
                xw.WriteStartElement("update")
                xw.WriteStartElement("installer")
                xw.WriteAttributeString("location", installerPath)
                xw.WriteEndElement()
                xw.WriteStartElement("accessCount")
                xw.WriteAttributeString("value", accessCount.ToString())
                xw.WriteEndElement()
                xw.WriteEndElement()
                xw.WriteEndDocument()
                xw.Flush()
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                If Not xw Is Nothing Then xw.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Reads the record that ExportInstallerPath wrote. A missing file or any read error gives
        ''' an empty string. If no accessCount element is present, the caller's value is left as it
        ''' was.
        ''' </summary>
        Public Shared Function ImportInstallerPath(Optional ByRef accessCount As Integer = 0) As String
            If Not System.IO.File.Exists(InstallerPathFile) Then Return String.Empty
            Dim xr As XmlReader = Nothing
            Dim xrSettings As New XmlReaderSettings
            Dim result As String = String.Empty

            Try
                xrSettings.CloseInput = True
                xr = XmlReader.Create(InstallerPathFile)
                Do While xr.Read()
                    If xr.NodeType = XmlNodeType.Element Then
                        ' Names are compared in lower case, and a later duplicate element
                        ' overwrites an earlier one.
                        Select Case xr.Name.ToLowerInvariant
                            Case "installer"
                                result = xr.GetAttribute("location")
                            Case "accesscount"
                                ' TryParse sets accessCount to 0 when the attribute does not
                                ' parse.
                                Integer.TryParse(xr.GetAttribute("value"), accessCount)
                        End Select
                    End If
                Loop
                Return result
            Catch
                Return String.Empty
            Finally
                If Not xr Is Nothing Then xr.Close()
            End Try
        End Function

        ''' <summary>
        ''' Reads the record first because it holds the installer's path, then deletes the installer
        ''' and the record. Each delete ignores its own errors, so one failure does not stop the
        ''' other.
        ''' </summary>
        Public Shared Sub DeleteInstallerPath()
            Dim installerPath As String = ImportInstallerPath()
            Try
                If Not String.IsNullOrEmpty(installerPath) AndAlso System.IO.File.Exists(installerPath) Then System.IO.File.Delete(installerPath)
            Catch
            End Try
            Try
                If System.IO.File.Exists(InstallerPathFile) Then System.IO.File.Delete(InstallerPathFile)
            Catch
            End Try
        End Sub

        Public Shared RestartRequired As Boolean
        Public Shared AvailableUpdate As UpdateInfo

        Public Class BackgroundUpdate
            Private Shared UpdateTimer As Threading.Timer

            Public Shared Sub StartTimer()
                StopTimer()
                ' The first run comes after 87,000 ms (87 seconds), then every 86,580,000 ms,
                ' which is 24 hours 3 minutes. StopTimer runs first, so calling StartTimer twice
                ' never leaves two timers.
                UpdateTimer = New Threading.Timer(AddressOf RunUpdate, Nothing, 87000, 86580000)
            End Sub

            Public Shared Sub StopTimer()
                If Not UpdateTimer Is Nothing Then
                    ' Dispose stops future callbacks, but a callback already running carries on.
                    UpdateTimer.Dispose()
                    UpdateTimer = Nothing
                End If
            End Sub

            ''' <summary>
            ''' Timer callback on a thread-pool thread. Once AvailableUpdate is set, later ticks do
            ''' nothing until something clears it.
            ''' </summary>
            Private Shared Sub RunUpdate(ByVal state As Object)
                If UpdateInProgress OrElse AvailableUpdate IsNot Nothing Then Exit Sub

                ' Marks a check as in progress, so a tick that fires during a long download
                ' returns early.
                UpdateInProgress = True
                If Options.UserOptions.CheckForUpdates Then
                    Dim updates As List(Of UpdateInfo) = Update.CheckUpdates()
                    If (updates IsNot Nothing) AndAlso (updates.Count > 0) Then
                        ' Takes the first newer entry in feed order, which is not necessarily the
                        ' highest version.
                        AvailableUpdate = updates(0)
                        If Options.UserOptions.DownloadUpdates Then
                            ' Downloads synchronously on the timer thread, and the download
                            ' reports through its own events.
                            DownloadUpdate(AvailableUpdate, GetRandomInstallerPath())
                        Else
                            ' Without auto-download only this event is raised, while
                            ' AvailableUpdate still holds the entry.
                            OnUpdateAvailableBackground()
                        End If
                    End If
                End If
                UpdateInProgress = False
            End Sub
        End Class

#End Region

        ''' <summary>
        ''' Immutable record of one feed entry, built by CheckUpdates from the verified feed text.
        ''' </summary>
        Public Class UpdateInfo
            Private ReadOnly m_Name As String
            Private ReadOnly m_Description As String
            Private ReadOnly m_Version As System.Version
            Private ReadOnly m_InstallerLocation As String
            Private ReadOnly m_InstallerSize As Integer
            Private ReadOnly m_InstallerHash As String

            Public ReadOnly Property Name As String
                Get
                    Return m_Name
                End Get
            End Property

            Public ReadOnly Property Description As String
                Get
                    Return m_Description
                End Get
            End Property

            Public ReadOnly Property Version As System.Version
                Get
                    Return m_Version
                End Get
            End Property

            Public ReadOnly Property InstallerLocation As String
                Get
                    Return m_InstallerLocation
                End Get
            End Property

            ''' <summary>
            ''' True only on Trial or RTM builds, and only when the update's major does not exceed
            ''' the running major: 5.3 on a 5.1 build is free, 6.0 is not. Pre-release builds always
            ''' get False.
            ''' </summary>
            Public ReadOnly Property FreeUpdate As Boolean
                Get
                    Select Case Zalnezo.Version.Release
                        Case ReleaseType.Trial, ReleaseType.RTM
                            If Me.Version.Major <= CurrentVersion.Major Then
                                Return True
                            Else
                                Return False
                            End If
                        Case Else
                            Return False
                    End Select
                End Get
            End Property

            Public ReadOnly Property InstallerSize As Integer
                Get
                    Return m_InstallerSize
                End Get
            End Property

            Public ReadOnly Property InstallerHash As String
                Get
                    Return m_InstallerHash
                End Get
            End Property

            ''' <summary>
            ''' Lists that call ToString show the entry's name.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return Name
            End Function

            Public Sub New(ByVal name As String, ByVal description As String, ByVal version As System.Version, ByVal installerLocation As String, ByVal installerSize As Integer, ByVal installerHash As String)
                m_Name = name
                m_Description = description
                m_Version = version
                m_InstallerLocation = installerLocation
                m_InstallerSize = installerSize
                m_InstallerHash = installerHash
            End Sub
        End Class

        ''' <summary>
        ''' Thrown when the feed lacks its expected structure or its verified content cannot be
        ''' parsed.
        ''' </summary>
        Public Class MalformedXmlException
            Inherits Exception

            Public Sub New(ByVal innerException As Exception)
                ' The message is loaded from the Zalnezo.Strings resources on every construction.
                MyBase.New(New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly()).GetString("UpdateMalformedXmlExceptionMessage"), innerException)
            End Sub

            Public Sub New()
                MyBase.New(New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly()).GetString("UpdateMalformedXmlExceptionMessage"))
            End Sub
        End Class

        ''' <summary>
        ''' Thrown when the feed's signature fails to verify. Its message comes from the
        ''' InvalidDigitalSignatureExceptionMessage resource on each construction.
        ''' </summary>
        Public Class InvalidDigitalSignatureException
            Inherits Exception

            Public Sub New(ByVal innerException As Exception)
                MyBase.New(New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly()).GetString("InvalidDigitalSignatureExceptionMessage"), innerException)
            End Sub

            Public Sub New()
                MyBase.New(New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly()).GetString("InvalidDigitalSignatureExceptionMessage"))
            End Sub
        End Class

        ''' <summary>
        ''' Runs CheckUpdates once on its own thread. The thread is created in the constructor and
        ''' can be started only once, because a second Thread.Start throws.
        ''' </summary>
        Public Class CheckUpdatesAsync
            Private CheckUpdatesThread As Thread

            Private Sub CheckUpdatesOuter()
                Dim updates As List(Of UpdateInfo) = CheckUpdates()

                ' Nothing means failure or abort, which CheckUpdates has already reported; an
                ' empty list is still passed on.
                If Not updates Is Nothing Then OnUpdatesAvailable(updates)
            End Sub

            Public Sub Start()
                If Not CheckUpdatesThread Is Nothing Then CheckUpdatesThread.Start()
            End Sub

            Public Sub Cancel()
                ' Aborts only a thread that has started and not yet finished; the bit test checks
                ' the Unstarted and Stopped flags.
                If (Not CheckUpdatesThread Is Nothing) AndAlso (CheckUpdatesThread.ThreadState And (ThreadState.Unstarted Or ThreadState.Stopped)) = 0 Then CheckUpdatesThread.Abort()
            End Sub

            Public Sub New()
                CheckUpdatesThread = New Thread(AddressOf CheckUpdatesOuter)
                CheckUpdatesThread.Name = "CheckUpdatesThread"
                ' A background thread, so a running check does not keep the process alive at exit.
                CheckUpdatesThread.IsBackground = True
            End Sub
        End Class

        ''' <summary>
        ''' Runs DownloadUpdate on a background thread with the entry and path captured at
        ''' construction. Cancel aborts the thread, and DownloadUpdate's abort handling then deletes
        ''' the partial file.
        ''' </summary>
        Public Class DownloadUpdateAsync
            Private DownloadUpdateThread As Thread
            Private Update As UpdateInfo
            Private FilePath As String

            Public Sub Start()
                If Not DownloadUpdateThread Is Nothing Then
                    ' Both values travel as one object because a parameterized thread start takes
                    ' a single Object.
                    DownloadUpdateThread.Start(New DownloadUpdateParams(Update, FilePath))
                End If
            End Sub

            Public Sub Cancel()
                If (Not DownloadUpdateThread Is Nothing) AndAlso (DownloadUpdateThread.ThreadState And (ThreadState.Unstarted Or ThreadState.Stopped)) = 0 Then DownloadUpdateThread.Abort()
            End Sub

            Public Sub New(ByVal update As UpdateInfo, ByVal filePath As String)
                Me.Update = update
                Me.FilePath = filePath
                ' AddressOf binds the private Object overload of DownloadUpdate, the one that
                ' matches a parameterized thread start.
                DownloadUpdateThread = New Thread(AddressOf DownloadUpdate)
                DownloadUpdateThread.Name = "DownloadUpdateThread"
                DownloadUpdateThread.IsBackground = True
            End Sub

            Public Class DownloadUpdateParams
                Public Update As UpdateInfo
                Public FilePath As String

                Public Sub New(ByVal update As UpdateInfo, ByVal filePath As String)
                    Me.Update = update
                    Me.FilePath = filePath
                End Sub
            End Class
        End Class

    End Class

#Region "ProductKey Module"

    Public Class ProductKey
        ' replace with the 256-bit product key encryption key
        Private Shared ReadOnly EncryptionKey() As Byte = New Byte(31) {}

        ''' <summary>
        ''' Wraps a 24-bit flag value that a key stores as three bytes, most significant first.
        ''' </summary>
        Private Class ProductKeyFlag
            Private m_Value As ProductKeyFlags

            Public Function Serialize() As Byte()
                Dim bytes(2) As Byte
                ' Splits the value big-endian, so Normal, 65793 = 0x010101, becomes bytes 1, 1, 1.
                bytes(0) = CType(CInt(m_Value) >> 16, Byte)
                bytes(1) = CType((m_Value And &HFF00) >> 8, Byte)
                bytes(2) = CType((m_Value And &HFF), Byte)
                Return bytes
            End Function

            Public ReadOnly Property Value As ProductKeyFlags
                Get
                    Return m_Value
                End Get
            End Property

            Public Sub New(ByVal value As ProductKeyFlags)
                ' Unknown is rejected here, so a flag built from the enum always holds a defined
                ' value.
                If value = ProductKeyFlags.Unknown Then Throw New ArgumentException("Parameter value cannot be Unknown.", "value")
                m_Value = value
            End Sub

            Public Sub New(ByVal value() As Byte)
                ' Exactly three bytes are required; any other length throws.
                If value.Length <> 3 Then Throw New ArgumentException("Parameter value must have exactly 3 elements.", "value")
                ' Rebuilds the integer big-endian, so 1, 1, 1 gives 65793. Any total not defined
                ' in ProductKeyFlags, such as 0, becomes Unknown instead of throwing.
                Dim itemp As Integer = (CType(value(0), Integer) << 16) Or _
                                    (CType(value(1), Integer) << 8) Or _
                                    CType(value(2), Integer)
                If [Enum].IsDefined(GetType(ProductKeyFlags), itemp) Then
                    m_Value = DirectCast(itemp, ProductKeyFlags)
                Else
                    m_Value = ProductKeyFlags.Unknown
                End If
            End Sub

            Public Sub New(ByVal high As Byte, ByVal mid As Byte, ByVal low As Byte)
                ' Same big-endian rebuild as the array constructor, taking the three bytes
                ' separately; ValidateProductKey uses this form.
                Dim itemp As Integer = (CType(high, Integer) << 16) Or _
                                    (CType(mid, Integer) << 8) Or _
                                    CType(low, Integer)
                If [Enum].IsDefined(GetType(ProductKeyFlags), itemp) Then
                    m_Value = DirectCast(itemp, ProductKeyFlags)
                Else
                    m_Value = ProductKeyFlags.Unknown
                End If
            End Sub
        End Class

        ''' <summary>
        ''' Result of ValidateProductKey. Valid covers both matching keys and RTM keys on a Trial
        ''' build.
        ''' </summary>
        Public Enum ProductKeyStates
            Valid = 0
            InvalidMajorVersion = 1
            InvalidReleaseType = 2
            Expired = 3
        End Enum

        Public Enum ProductKeyFlags
            Unknown = -1
            Normal = 65793
        End Enum

        ''' <summary>
        ''' Alpha and Trial builds run without a key; every other release type needs one.
        ''' </summary>
        Public Shared Function IsProductKeyRequired() As Boolean
            Select Case Release
                Case ReleaseType.Alpha, ReleaseType.Trial
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Decrypts a key and returns its contents through the ByRef outputs before judging it. The
        ''' checks run in the order major, release, expiry, and the first failure decides the
        ''' result. Parse and crypto errors are rethrown wrapped, so callers treat an exception as
        ''' an invalid key.
        ''' </summary>
        Public Shared Function ValidateProductKey(ByVal key As String, ByRef major As Integer, ByRef release As ReleaseType, ByRef flag As ProductKeyFlags, ByRef expiry As Date) As ProductKeyStates
            Dim keyBytes(15) As Byte

            Dim rm As RijndaelManaged = Nothing
            Dim dn As ICryptoTransform = Nothing
            Dim ms As MemoryStream = Nothing
            Dim cs As CryptoStream = Nothing
            Dim vdata(15) As Byte

            Try
                ' Dashes are only separators. Fewer than 32 hex digits makes Substring throw, and
                ' characters after the 32nd are ignored.
                key = key.Replace("-", String.Empty)
                For i As Integer = 0 To 15
                    keyBytes(i) = Byte.Parse(key.Substring(i * 2, 2), System.Globalization.NumberStyles.AllowHexSpecifier)
                Next

                rm = New RijndaelManaged
                With rm
                    ' 128-bit blocks with a 256-bit key is AES-256. ECB with no padding decrypts
                    ' the single 16-byte block as it is.
                    .BlockSize = 128
                    .KeySize = 256
                    .Mode = CipherMode.ECB
                    .Padding = PaddingMode.None
                    .Key = EncryptionKey
                End With

                dn = rm.CreateDecryptor()
                ms = New MemoryStream(keyBytes)
                cs = New CryptoStream(ms, dn, CryptoStreamMode.Read)

                ' Fills vdata with the decrypted block.
                cs.Read(vdata, 0, vdata.Length)

                ' Decrypted layout: byte 0 holds major and release, bytes 1 to 3 hold the flag,
                ' and bytes 4 to 7 hold the packed expiry; bytes 8 to 15 are not read.
                UnpackVersionByte(vdata(0), major, release)
                flag = (New ProductKeyFlag(vdata(1), vdata(2), vdata(3))).Value
                ' BitConverter uses the machine's byte order, which is little-endian on common
                ' Windows hardware.
                expiry = UnpackDate(BitConverter.ToUInt32(vdata, 4))

                ' Only the running major is accepted, so a key for major 4 fails on a 5.x build.
                If major <> CurrentVersion.Major Then Return ProductKeyStates.InvalidMajorVersion
                If release <> Version.Release Then
                    ' An RTM key is accepted on a Trial build and returns Valid before the expiry
                    ' check runs.
                    If release = ReleaseType.RTM AndAlso Version.Release = ReleaseType.Trial Then
                        Return ProductKeyStates.Valid
                    Else
                        Return ProductKeyStates.InvalidReleaseType
                    End If
                End If
                ' Dates from 1900-01-01 through today count as expired. A later date is still
                ' valid, and any date before 1900 means the key never expires.
                If ((expiry.Date >= New Date(1900, 1, 1)) AndAlso (expiry.Date <= Date.Now.Date)) Then Return ProductKeyStates.Expired
                Return ProductKeyStates.Valid
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                ' Releases the cipher objects and zeroes the raw and decrypted bytes before
                ' dropping them.
                If rm IsNot Nothing Then rm.Clear()
                If dn IsNot Nothing Then dn.Dispose()
                If ms IsNot Nothing Then ms.Close()
                If cs IsNot Nothing Then cs.Clear()
                Array.Clear(vdata, 0, vdata.Length)
                vdata = Nothing
                Array.Clear(keyBytes, 0, keyBytes.Length)
                keyBytes = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Puts major in the high nibble and release in the low nibble, each 0 to 15. Major 5 with
        ''' RTM (6) gives 0x56.
        ''' </summary>
        Private Shared Function PackVersionByte(ByVal major As Integer, ByVal release As ReleaseType) As Byte
            If (major < 0) OrElse (major > &HF) Then Throw New ArgumentOutOfRangeException("major")
            If (release < 0) OrElse (release > &HF) Then Throw New ArgumentOutOfRangeException("release")
            Return (CType(major, Byte) << 4) Or release
        End Function

        Private Shared Sub UnpackVersionByte(ByVal value As Byte, ByRef major As Integer, ByRef release As ReleaseType)
            ' Reverse of the packing: 0x56 gives major 5 and release 6, RTM. Nibbles 7 to 15 give
            ' a release not named in ReleaseType, which then fails the release comparison.
            major = value >> 4
            release = value And &HF
        End Sub

        Private Shared Function PackDate(ByVal value As Date) As UInt32
            ' A file time counts 100 ns ticks since 1601 UTC. Dividing by 100,000,000 stores
            ' 10-second units, so a UInt32 spans about 1,361 years from 1601.
            Return value.ToFileTime() \ 100000000L
        End Function

        Private Shared Function UnpackDate(ByVal value As UInt32) As Date
            ' Multiplies back into ticks and converts to local time; anything finer than 10
            ' seconds lost in packing stays lost.
            Return Date.FromFileTime(CType(value, Int64) * 100000000L)
        End Function

        ''' <summary>
        ''' The key file sits beside update.xml in the same common application data subfolder.
        ''' </summary>
        Public Shared ReadOnly Property ProductKeyFilePath As String
            Get
                Dim result As New StringBuilder
                With result
                    .Append(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData))
                    .Append(System.IO.Path.DirectorySeparatorChar)
                    .Append("Sample Vendor")
                    .Append(System.IO.Path.DirectorySeparatorChar)
                    .Append("Password Vault 5")
                    .Append(System.IO.Path.DirectorySeparatorChar)
                    .Append("ProductKey.xml")
                End With
                Return result.ToString
            End Get
        End Property

        ''' <summary>
        ''' Creates the folder if needed, then overwrites the file with a single productKey element
        ''' holding the key text. Write errors reach the caller.
        ''' </summary>
        Public Shared Sub ExportProductKey(ByVal key As String)
            Dim xw As XmlWriter = Nothing
            Dim xwSettings As New XmlWriterSettings
            Try
                If Not Directory.Exists(Path.GetDirectoryName(ProductKeyFilePath)) Then
                    Directory.CreateDirectory(Path.GetDirectoryName(ProductKeyFilePath))
                End If
                xwSettings.CloseOutput = True
                xw = XmlWriter.Create(ProductKeyFilePath)
                With xw
                    .WriteStartDocument()
                    .WriteElementString("productKey", key)
                    .WriteEndDocument()
                    .Flush()
                End With
            Finally
                If Not xw Is Nothing Then xw.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Returns an empty string when the file is missing but Nothing when it cannot be read.
        ''' ValidateProductKey throws on either one, and the startup check treats that as an invalid
        ''' key.
        ''' </summary>
        Public Shared Function ImportProductKey() As String
            If Not System.IO.File.Exists(ProductKeyFilePath) Then Return String.Empty
            Dim xr As XmlReader = Nothing
            Dim xrSettings As New XmlReaderSettings
            Dim result As String = String.Empty

            Try
                xrSettings.CloseInput = True
                xr = XmlReader.Create(ProductKeyFilePath)
                With xr
                    Do While .Read()
                        If .NodeType = XmlNodeType.Element Then
                            Select Case .Name.ToLowerInvariant
                                Case "productkey"
                                    result = .ReadElementContentAsString
                            End Select
                        End If
                    Loop
                End With
                Return result
            Catch
                Return Nothing
            Finally
                If Not xr Is Nothing Then xr.Close()
            End Try
        End Function

        ''' <summary>
        ''' Validates with throwaway outputs and saves the key only when the result is Valid. Any
        ''' exception, from validation or from saving, gives False.
        ''' </summary>
        Public Shared Function RegisterProductKey(ByVal key As String) As Boolean
            Dim result As Boolean = False

            Try

                Select Case ValidateProductKey(key, New Integer, New ReleaseType, New ProductKeyFlags, New Date)
                    Case Zalnezo.Version.ProductKey.ProductKeyStates.Valid
                        ExportProductKey(key)
                        Return True
                    Case Else
                        Return False
                End Select
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Shows the key dialog modally. Only OK counts as success; every other result leaves ret
        ''' False.
        ''' </summary>
        Public Shared Function RegisterProductKeyInteractive() As Boolean
            Dim fpk As New frmProductKey
            Dim ret As Boolean = False

            Select Case fpk.ShowDialog()
                Case DialogResult.OK
                    ret = True
                Case DialogResult.Cancel
                    ret = False
            End Select

            fpk.Dispose()
            Return ret
        End Function

        ''' <summary>
        ''' Startup gate: True lets startup continue, and False means a pre-release build has no
        ''' usable key. Trial and RTM builds never get False; without a key they fall back to Trial.
        ''' </summary>
        Public Shared Function StartupValidateProductKey() As Boolean
            If Not IsProductKeyRequired() Then Return True
            ' An RTM build already in trial mode skips the key and runs as Trial.
            If (Version.Release = ReleaseType.RTM) AndAlso (TrialMode = True) Then
                Version.Release = ReleaseType.Trial
                Return True
            End If

            Dim key As String = ImportProductKey(), invalidateKey As Boolean = False, releaseDate As Date

            Try
                ' releaseDate receives the key's expiry through the ByRef argument; the other
                ' outputs are discarded.
                Select Case ValidateProductKey(key, New Integer, New ReleaseType, New ProductKeyFlags, releaseDate)
                    Case Zalnezo.Version.ProductKey.ProductKeyStates.Valid
                        ' Only keys with an expiry from 1900 on get the warning, since earlier
                        ' dates mean no expiry.
                        If (releaseDate.Date >= New Date(1900, 1, 1)) Then
                            Dim rm As New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly())
                            ' Days left until expiry: a date 10 days ahead gives 10, so the
                            ' warning shows. Valid means not expired, so the count is at least 1.
                            Dim releaseDateDays As Integer = releaseDate.Date.Subtract(Date.Now.Date).Days
                            If releaseDateDays <= 14 Then MsgBox(rm.GetString("ProductKeyExpiringMessage").Replace("{0}", releaseDate.ToShortDateString), MsgBoxStyle.Exclamation, Application.ProductName)
                        End If
                    Case Zalnezo.Version.ProductKey.ProductKeyStates.Expired
                        ' Pre-release builds cannot fall back to Trial, so an expired key stops
                        ' startup after the message.
                        If IsPreRelease Then
                            Dim rm As New Resources.ResourceManager("Zalnezo.Strings", Reflection.Assembly.GetExecutingAssembly())
                            MsgBox(rm.GetString("ProductKeyPreReleaseExpiredMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                            Return False
                        Else
                            invalidateKey = True
                        End If
                    Case Else
                        invalidateKey = True
                End Select
            Catch
                ' Any validation exception, including a missing or malformed key, is handled like
                ' an invalid key.
                invalidateKey = True
            End Try

            If invalidateKey Then
                ' The user gets one chance to enter a key, and success in the dialog lets startup
                ' continue with True.
                If Not RegisterProductKeyInteractive() Then
                    If IsPreRelease Then
                        Return False
                    Else
                        ' Release becomes Trial first, and the TrialMode setter then accepts True
                        ' for a Trial build.
                        Version.Release = ReleaseType.Trial
                        TrialMode = True
                    End If
                End If
            End If

            Return True
        End Function
    End Class

#End Region

    ''' <summary>
    ''' The values run from 0 to 6 and must stay below 16 to fit the four-bit release field in a
    ''' key's version byte.
    ''' </summary>
    Public Enum ReleaseType
        Alpha
        Beta
        Gamma
        Delta
        Epsilon
        Trial
        RTM
    End Enum
End Class
