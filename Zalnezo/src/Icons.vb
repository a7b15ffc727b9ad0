' Builds one shared 16x16, 32-bit image list of built-in icons whose first six positions are fixed
' by the Default*ImageIndex constants, and adds helpers for icons from elsewhere. GetFileTypeIcon
' asks the Windows shell for the small icon registered for a file extension and returns a managed
' bitmap copy, while ImagesEqual compares two images pixel by pixel. The nested Favicons class
' fetches a site's /favicon.ico into a temporary file and scales it to 16x16, either synchronously
' through Download or on a shared background thread through DownloadAsync, which reports through
' the shared DownloadCompleted event. Only one download thread is tracked at a time: starting a
' new one aborts the previous one, and IsBusy stays true until the tracked worker clears the
' shared reference.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class Icons
    ''' <summary>
    ''' Declared without an initializer, so the count written by BuildMasterImageList while
    ''' MasterImageList is being initialized is not reset afterwards.
    ''' </summary>
    Private Shared m_DefaultImageCount As Integer

    <Obsolete("System images have been removed in Regex Password Vault 5.")> _
    Public Const SystemExclamationImageIndex As Integer = 1

    ''' <summary>
    ''' These indices must match the order of the first six Add calls in BuildMasterImageList;
    ''' reordering those calls changes which picture each constant selects.
    ''' </summary>
    Public Const DefaultBlankImageIndex As Integer = 0
    Public Const DefaultFileImageIndex As Integer = 1
    Public Const DefaultItemImageIndex As Integer = 2
    Public Const DefaultGroupImageIndex As Integer = 3
    Public Const DefaultPasswordImageIndex As Integer = 4
    Public Const DefaultIdentityImageIndex As Integer = 5

    ''' <summary>
    ''' Built once during type initialization and shared by every caller, so a change made to it is
    ''' seen everywhere it is used.
    ''' </summary>
    Public Shared ReadOnly MasterImageList As ImageList = BuildMasterImageList()

    Private Shared Function BuildMasterImageList() As ImageList
        Dim imgList As New ImageList

        With imgList
            .ImageSize = New Size(16, 16)
            .ColorDepth = ColorDepth.Depth32Bit

            With .Images
                .Add(My.Resources.blank_16_16_16M)
                .Add(My.Resources.pvf_16_16_16M) ' DefaultFileImageIndex
                .Add(My.Resources.item_16_16_16M) ' DefaultItemImageIndex
                .Add(My.Resources.group_16_16_16M) ' DefaultGroupImageIndex
                .Add(My.Resources.password_16_16_16M) ' DefaultPasswordImageIndex
                .Add(My.Resources.identity_16_16_16M) ' DefaultIdentityImageIndex
                .Add(My.Resources.accessibility_16_16_16M)
                .Add(My.Resources.application_16_16_16M)
                .Add(My.Resources.calendar_16_16_16M)
                .Add(My.Resources.camcorder_16_16_16M)
                .Add(My.Resources.camera_16_16_16M)
                .Add(My.Resources.music_player_16_16_16M)
                .Add(My.Resources.telephone_16_16_16M)
                .Add(My.Resources.computer_16_16_16M)
                .Add(My.Resources.config_file_16_16_16M)
                .Add(My.Resources.control_panel_16_16_16M)
                .Add(My.Resources.disc_16_16_16M)
                .Add(My.Resources.disc_music_note_16_16_16M)
                .Add(My.Resources.film_16_16_16M)
                .Add(My.Resources.envelope_closed_16_16_16M)
                .Add(My.Resources.envelope_open_16_16_16M)
                .Add(My.Resources.find_16_16_16M)
                .Add(My.Resources.find_cards_16_16_16M)
                .Add(My.Resources.find_computer_16_16_16M)
                .Add(My.Resources.folder_16_16_16M)
                .Add(My.Resources.folder_network_16_16_16M)
                .Add(My.Resources.folder_zipped_16_16_16M)
                .Add(My.Resources.globe_16_16_16M)
                .Add(My.Resources.globe_computer_16_16_16M)
                .Add(My.Resources.hard_disc_16_16_16M)
                .Add(My.Resources.hard_disc_network_16_16_16M)
                .Add(My.Resources.download_16_16_16M)
                .Add(My.Resources.home_16_16_16M)
                .Add(My.Resources.favorites_16_16_16M)
                .Add(My.Resources.id_card_16_16_16M)
                .Add(My.Resources.certificate_16_16_16M)
                .Add(My.Resources.key_16_16_16M)
                .Add(My.Resources.laptop_16_16_16M)
                .Add(My.Resources.console_16_16_16M)
                .Add(My.Resources.monitor_16_16_16M)
                .Add(My.Resources.network_16_16_16M)
                .Add(My.Resources.network_globe_16_16_16M)
                .Add(My.Resources.wireless_16_16_16M)
                .Add(My.Resources.note_16_16_16M)
                .Add(My.Resources.paper_lined_16_16_16M)
                .Add(My.Resources.document_16_16_16M)
                .Add(My.Resources.pda_16_16_16M)
                .Add(My.Resources.printer_16_16_16M)
                .Add(My.Resources.printer_network_16_16_16M)
                .Add(My.Resources.projector_screen_16_16_16M)
                .Add(My.Resources.rss_16_16_16M)
                .Add(My.Resources.shield_16_16_16M)
                .Add(My.Resources.sync_16_16_16M)
                .Add(My.Resources.trophy_16_16_16M)
                .Add(My.Resources.user_briefcase_16_16_16M)
                .Add(My.Resources.dollar_16_16_16M)
                .Add(My.Resources.euro_16_16_16M)
                .Add(My.Resources.pound_16_16_16M)
                .Add(My.Resources.yen_16_16_16M)
                .Add(My.Resources.apple_16_16_16M)
                .Add(My.Resources.windows_16_16_16M)
                .Add(My.Resources.java_16_16_16M)
                .Add(My.Resources.bluetooth_16_16_16M)

                ' Recorded after the last built-in image (63 in all), so any image appended to the
                ' shared list later gets an index at or above DefaultImageCount.
                m_DefaultImageCount = .Count
            End With
        End With

        Return imgList
    End Function

    Public Shared ReadOnly Property DefaultImageCount() As Integer
        Get
            Return m_DefaultImageCount
        End Get
    End Property

    ''' <summary>Compares two images by dimension then pixel by pixel</summary>
    ''' <param name="imgA">The first image to compare.</param>
    ''' <param name="imgB">The second image to compare.</param>
    ''' <returns>True if the images are pixel-level identical.</returns>
    Public Shared Function ImagesEqual(ByVal imgA As Image, ByVal imgB As Image) As Boolean
        ' A missing image never matches, even when both arguments are Nothing.
        If imgA Is Nothing OrElse imgB Is Nothing Then Return False

        ' Compare dimensions first
        If imgA.Width = imgB.Width AndAlso imgA.Height = imgB.Height Then
            ' Both images are cast to Bitmap once their sizes agree; for two 16x16 images the loop
            ' makes at most 256 pixel comparisons and returns at the first difference.
            Dim bmpA As Bitmap = CType(imgA, Bitmap)
            Dim bmpB As Bitmap = CType(imgB, Bitmap)

            For y As Integer = 0 To imgA.Height - 1
                For x As Integer = 0 To imgA.Width - 1
                    If Not bmpA.GetPixel(x, y) = bmpB.GetPixel(x, y) Then 'Comparing color of each pixel (A Color structure), hence checking alpha channel as well.
                        Return False
                    End If
                Next x
            Next y

            Return True ' Images are identical.
        Else
            Return False ' Images can't be identical as size is not same
        End If
    End Function

    Public Shared Function GetFileTypeIcon(ByVal [extension] As String) As Image
        ' Only support 16x16 icon for now as 16x16 icon is the only
        ' interface image.

        Dim fi As New Win32.ShFileInfo

        ' Will use default icon when extension is invalid.
        If String.IsNullOrEmpty([extension]) Then
            [extension] = ".?"
        End If

        ' UseFileAttributes makes the shell answer from the extension and the Normal attribute
        ' alone, so no file with that name has to exist; SmallIcon with Icon asks for a small icon
        ' handle in fi.hIcon.
        Dim ret As IntPtr = Win32.SHGetFileInfo( _
            [extension], _
            Win32.FileAttributeFlag.Normal, _
            fi, _
            System.Runtime.InteropServices.Marshal.SizeOf(fi), _
            Win32.ShGetFileInfoFlag.SmallIcon Or _
            Win32.ShGetFileInfoFlag.UseFileAttributes Or _
            Win32.ShGetFileInfoFlag.Icon _
            )

        ' Check for throwing exception.
        If ret.Equals(IntPtr.Zero) Then Throw New InvalidOperationException("Call to SHGetFileInfo failed.")

        Dim ico As Icon

        Try
            ' Icon.FromHandle does not take ownership of the handle, and ToBitmap copies the
            ' pixels into a new bitmap, so the handle can be destroyed in the Finally block once
            ' the bitmap exists.
            ico = Drawing.Icon.FromHandle(fi.hIcon)

            Return ico.ToBitmap
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        Finally
            ' Dispose of the handles to prevent memory leaks
            Try : Win32.DestroyIcon(fi.hIcon) : Catch : End Try
        End Try
    End Function

    Public Class Favicons
        ''' <summary>
        ''' Raised on the worker thread started by DownloadAsync, not on the caller's thread, so a
        ''' handler that touches controls has to marshal to the UI thread itself.
        ''' </summary>
        Public Shared Event DownloadCompleted(ByVal e As DownloadCompletedEventArgs)

        Private Shared Sub OnDownloadCompleted(ByVal icon As Image)
            RaiseEvent DownloadCompleted(New DownloadCompletedEventArgs(icon))
        End Sub

        Private Shared Sub OnDownloadCompleted(ByVal err As Exception, ByVal cancelled As Boolean)
            RaiseEvent DownloadCompleted(New DownloadCompletedEventArgs(err, cancelled))
        End Sub

        Public Class DownloadCompletedEventArgs
            Inherits System.ComponentModel.AsyncCompletedEventArgs

            Private _Icon As Image
            Public ReadOnly Property Icon() As Image
                Get
                    Return _Icon
                End Get
            End Property

            Public Sub New(ByVal icon As Image)
                MyBase.New(Nothing, False, Nothing)
                _Icon = icon
            End Sub

            ''' <summary>
            ''' Used for failure or cancellation, so Icon stays Nothing.
            ''' </summary>
            Public Sub New(ByVal err As Exception, ByVal cancelled As Boolean)
                MyBase.New(err, cancelled, Nothing)
            End Sub
        End Class

        Public Shared Function Download(ByVal url As String) As Image
            If String.IsNullOrEmpty(url) Then Throw New ArgumentNullException("url")

            Dim favicon As String = url
            Dim tempname As String = String.Empty
            Dim client As WebClient = Nothing
            Dim ico As Image = Nothing

            Try
                If Not url.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then
                    Dim uri As Uri
                    If url.StartsWith("http", StringComparison.OrdinalIgnoreCase) Then
                        uri = New Uri(url)
                    Else
                        uri = New Uri("http://" & url)
                    End If

                    favicon = uri.GetLeftPart(UriPartial.Authority) & "/favicon.ico"
                End If

                ' tempname stays empty until this point, which the Finally block relies on to know
                ' whether there is a file to delete.
                tempname = Path.ChangeExtension(System.IO.Path.Combine(Path.GetTempPath(), Path.GetRandomFileName), ".ico")
                client = New WebClient
                client.DownloadFile(favicon, tempname)

                ico = Image.FromFile(tempname)

                ' The new Bitmap is a scaled 16x16 copy made before the Finally block runs, so the
                ' loaded image can then be disposed, releasing its lock on the temp file, and the
                ' file deleted while the returned bitmap stays valid.
                Return New Bitmap(ico, 16, 16)
            Catch tae As Threading.ThreadAbortException
                ' Rethrown unwrapped so DownloadAndRaiseEvent can tell an abort from an error and
                ' report it as a cancellation.
                Throw tae
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            Finally
                If ico IsNot Nothing Then ico.Dispose()
                If client IsNot Nothing Then client.Dispose()

                ' A failure to delete the temporary file is ignored, so it cannot replace the
                ' result or the original exception.
                Try
                    If Not String.IsNullOrEmpty(tempname) AndAlso System.IO.File.Exists(tempname) Then
                        System.IO.File.Delete(tempname)
                    End If
                Catch
                End Try
            End Try
        End Function

        ''' <summary>
        ''' The one tracked worker; Nothing before the first download and once that worker has
        ''' finished.
        ''' </summary>
        Private Shared DownloadFaviconsThread As Thread

        ''' <summary>
        ''' Reports the outcome through DownloadCompleted: the icon on success, the error on
        ''' failure, or a cancelled result when the thread is aborted, after which the runtime
        ''' rethrows the abort at the end of that Catch block.
        ''' </summary>
        Private Shared Sub DownloadAndRaiseEvent(ByVal data As Object)
            Try
                Dim ico As Image = Download(data.ToString)
                OnDownloadCompleted(ico)
            Catch tae As Threading.ThreadAbortException
                OnDownloadCompleted(Nothing, True)
            Catch ex As Exception
                OnDownloadCompleted(ex, False)
            Finally
                ' Clears the reference once this worker ends, if it still refers to this worker; that is what IsBusy checks.
                Interlocked.CompareExchange(DownloadFaviconsThread, Nothing, Thread.CurrentThread)
            End Try
        End Sub

        Public Shared Sub DownloadAsync(ByVal url As String)
            Try
                ' Any running download is aborted before the field is replaced, so the old
                ' worker's CompareExchange finds a different thread and leaves the new reference
                ' in place.
                CancelAsync()
                DownloadFaviconsThread = New Thread(New ParameterizedThreadStart(AddressOf DownloadAndRaiseEvent))
                With DownloadFaviconsThread
                    .Name = "DownloadFaviconsThread"
                    .IsBackground = True
                    .Start(url)
                End With
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Sub

        Public Shared Sub CancelAsync()
            ' Only a thread that has started and not yet stopped is aborted, and errors from Abort
            ' are ignored.
            If DownloadFaviconsThread IsNot Nothing AndAlso _
                ((DownloadFaviconsThread.ThreadState And (Threading.ThreadState.Stopped Or Threading.ThreadState.Unstarted)) = 0) Then
                Try : DownloadFaviconsThread.Abort() : Catch : End Try
            End If
        End Sub

        Public Shared ReadOnly Property IsBusy() As Boolean
            Get
                ' True from DownloadAsync until the worker's Finally block clears the field, so it
                ' is still true while DownloadCompleted handlers run.
                Return DownloadFaviconsThread IsNot Nothing
            End Get
        End Property

    End Class

End Class
