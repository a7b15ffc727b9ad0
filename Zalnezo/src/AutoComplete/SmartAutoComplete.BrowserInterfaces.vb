Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Zalnezo.Net

Namespace AutoComplete
Partial Public Class SmartAutoComplete

#Region " InternetExplorerAutoCompleteClient "

    Partial Public Class InternetExplorerAutoCompleteClient

        Public Shared Sub SendCommand(ByVal command As String)

            Try

                'connect to the native messaging host...
                '...disposing/closing both the tcp client and network stream after use!
                Using client As New System.Net.Sockets.TcpClient("127.0.0.1", Options.ApplicationOptions.AutoCompleteListenerPort)
                    Using stream As System.Net.Sockets.NetworkStream = client.GetStream

                        'setup timeouts...
                        stream.ReadTimeout = 2000
                        ' With these timeouts, a silent host makes Read and Write throw after 2
                        ' seconds instead of blocking.
                        stream.WriteTimeout = 2000

                        'get the native messaging host process id...
                        Dim bytesToSend() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes("Command: get-process-id" + vbCrLf)
                        stream.Write(bytesToSend, 0, bytesToSend.Length)
                        Dim buffer(client.ReceiveBufferSize - 1) As Byte
                        stream.Read(buffer, 0, buffer.Length)
                        ' Unused buffer space stays zero, and that padding is trimmed before
                        ' parsing.
                        Dim data As String = String.Empty : data = System.Text.UTF8Encoding.UTF8.GetString(buffer).Trim(Chr(0))

                        ' The host is expected to reply "Response: <id>" followed by CRLF. If
                        ' nothing matches, the group is empty, CInt throws, and the failure ends
                        ' in the message box below.
                        Dim processIdMatch As Match = New Regex("Response: (.*)\r\n").Match(data)
                        Dim processId As Integer = CInt(processIdMatch.Groups(1).Value)

                        'allow set foreground window for the native messaging host...
                        Win32.AllowSetForegroundWindow(processId)

                        command = "Command: " & command & vbCrLf
                        bytesToSend = System.Text.ASCIIEncoding.ASCII.GetBytes(command)
                        stream.Write(bytesToSend, 0, bytesToSend.Length)
                        ReDim buffer(client.ReceiveBufferSize - 1)
                        ' This waits for the host's answer, or the 2000 ms read timeout, before
                        ' both Using blocks close the socket.
                        stream.Read(buffer, 0, buffer.Length)

                    End Using
                End Using

            Catch ex As Exception
                ' Any failure, including a refused connection, a timeout or an unparsable process
                ' id, ends here as a message box. The caller never gets an exception.
                MsgBox(Strings.GetString("AutoCompleteListenerInternetExplorerConnectionFailedMessage"), MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, Application.ProductName)
            End Try

        End Sub

    End Class

#End Region

#Region " ChromeInterface "

    ''' <summary>
    ''' This class holds a single Chrome WebSocket connection shared by the whole process. Scripts
    ''' are sent as framed text, and results come back as strings.
    ''' </summary>
    Private Class ChromeInterface

        Friend Shared ConnectionManager As New ChromeInterfaceConnectionManager
        Friend Shared DocumentsCache As New Dictionary(Of String, ChromeHTMLDocument)

        Friend Shared Function Connect() As Boolean
            Return ConnectionManager.Connect()
        End Function

        Friend Shared Sub Disconnect()
            ConnectionManager.Disconnect()
        End Sub

#Region " Escape and write string helpers for COM and ExecScript "

        Public Shared Function EscapeString(ByVal s As String) As String

            'prefix dots with start of text
            s = s.Replace(".", Chr(2) & ".")

            Return s
        End Function

#Region " Write From... "

        Public Shared Function WriteFromMasterIndex(ByVal index As Integer) As String
            Return "fromMasterIndex(" & index.ToString & ")"
        End Function

        Public Shared Function WriteFromMasterIndex(ByVal s As String) As String
            Return "fromMasterIndex(" & s & ")"
        End Function

        Public Shared Function WriteFromMasterIndex(ByVal indices() As Integer) As String

            Dim builder As New StringBuilder
            builder.Append("fromMasterIndex(")

            Dim index As Integer
            For Each index In indices

                builder.Append(index.ToString)
                builder.Append(";")

            Next

            'remove the last semicolon
            builder.Remove(builder.Length - 1, 1)
            builder.Append(")")

            Return builder.ToString

        End Function

#End Region

#End Region

#Region " Access Chrome over WebSockets "

        Friend Shared Function WriteString(ByVal frame As String, ByVal s As String) As String

            If ConnectionManager.TcpClient IsNot Nothing Then

                Dim stream As NetworkStream = ConnectionManager.TcpClient.GetStream

                If stream.CanWrite Then

                    If stream.CanRead Then

                        Dim originalScriptToEval As String
                        Dim scriptToEval As StringBuilder

                        If String.IsNullOrEmpty(frame) Then

                            'no frame specified
                            '...send the script to the default context
                            originalScriptToEval = s

                        Else

                            'a frame was specified
                            '...wrap the script in a new evaluation context
                            scriptToEval = New StringBuilder

                            ' A frame path and a script are sent as "{frame}[script]". For
                            ' example, frames[0] with document.toMasterIndex becomes
                            ' "{frames[0]}[document.toMasterIndex]".
                            scriptToEval.Append("{")
                            scriptToEval.Append(frame)
                            scriptToEval.Append("}")
                            scriptToEval.Append("[")
                            scriptToEval.Append(s)
                            scriptToEval.Append("]")

                            originalScriptToEval = scriptToEval.ToString

                        End If

                        'construct the web socket frame to send
                        Dim framedScriptBytes() As Byte = WebSockets.FrameMessage(originalScriptToEval)

                        'send the script
                        Try
                            stream.Write(framedScriptBytes, 0, framedScriptBytes.Length)
                        Catch ex As System.IO.IOException
                            'rewrap io exceptions
                            '...keeps the abstraction of the network stream
                            Throw New System.IO.IOException(ex.Message, ex)
                        End Try

                        'read the result (may be multipart frames)
                        '...this could cause an out of memory exception here if the result is too large
                        Dim allFramesBytes(ConnectionManager.TcpClient.ReceiveBufferSize - 1) As Byte
                        Dim offset As Integer = 0

                        Dim stopWatch As DateTime = DateTime.Now
                        Dim frameBytesRead As Integer
                        Try
                            Do

                                frameBytesRead = stream.Read(allFramesBytes, offset, allFramesBytes.Length - offset)

                                If frameBytesRead > 0 Then

                                    offset += frameBytesRead
                                    ' The loop stops once the buffer is not yet full and no more
                                    ' data is waiting on the stream.
                                    ' With a ReceiveBufferSize of 8192, a reply that fills all
                                    ' 8192 bytes grows the buffer to 16384 and reads again at
                                    ' offset 8192.
                                    If offset < allFramesBytes.Length Then
                                        If stream.DataAvailable Then Continue Do
                                        'final message frame completely read
                                        Exit Do

                                    Else
                                        'message may contain multiple frames
                                        '...increase buffer
                                        ReDim Preserve allFramesBytes(allFramesBytes.Length + ConnectionManager.TcpClient.ReceiveBufferSize - 1)
                                        ' The offset already sits at the end of the old block, so
                                        ' the next read lands in the block just added.

                                        'reset stop watch
                                        stopWatch = DateTime.Now

                                    End If

                                Else
                                    'no bytes read

                                    If DateTime.Now > stopWatch.AddMilliseconds(ConnectionManager.TcpClient.ReceiveTimeout) Then
                                        ' This TimeoutException is not an IOException, so it
                                        ' passes through the rewrapping Catch unchanged.
                                        Throw New TimeoutException("Password Vault timed out while waiting for a response from Google Chrome.")
                                    End If

                                End If

                            Loop

                        Catch ex As System.IO.IOException
                            'rewrap io exceptions
                            '...keeps the abstraction of the network stream
                            Throw New System.IO.IOException(ex.Message, ex)
                        End Try

                        'unframe the message
                        Dim msg As String = WebSockets.UnframeMessage(allFramesBytes)

                        ' The helper's reply starts with a marker. "::null::" maps to
                        ' String.Empty, so a script result of null and a real empty string look
                        ' the same to callers. The 9 removed below is the length of "::error::".
                        If msg.StartsWith("::null::") Then

                            'the input script returned null
                            Return String.Empty

                        ElseIf msg.StartsWith("::error::") Then

                            'there was some sort of error parsing or evaluating the script
                            Throw New ChromeJavaScriptEvalException(msg.Remove(0, 9))

                        Else

                            'else just return the message, there was no error and the value isnt null
                            Return msg

                        End If

                    Else
                        Throw New IO.IOException("Password Vault can not read from the network stream.")
                    End If

                Else
                    Throw New IO.IOException("Password Vault can not write to the network stream.")
                End If

            Else
                Throw New IO.IOException("Password Vault is not connected to Google Chrome.")
            End If

        End Function

        Public Shared Function EnumerateFrames() As ChromeHTMLDocument()

            Dim frames As New List(Of ChromeHTMLDocument)

            Try

                '...clear the cache
                WriteString(String.Empty, "clear")

                ' The top document goes first, with an empty frame path. Its frames follow depth
                ' first, each one before its own children: top, frames[0], frames[0].frames[0],
                ' frames[1].
                frames.Add(New ChromeHTMLDocument(CInt(WriteString(String.Empty, "document.toMasterIndex")), String.Empty))

                Dim i As Integer = 1
                ' window.length comes back as a string and is converted implicitly for the loop
                ' bound. "0" skips the loop, and a reply that does not convert lands in the
                ' general Catch. Frame numbers in the path are zero-based.
                For i = 1 To WriteString(String.Empty, "window.length")

                    Dim framePathBuilder As New StringBuilder
                    framePathBuilder.Append("frames[")
                    framePathBuilder.Append((i - 1).ToString)
                    framePathBuilder.Append("]")
                    Dim framePath As String = framePathBuilder.ToString

                    Try

                        '...clear the cache
                        WriteString(framePath, "clear")

                        frames.Add(New ChromeHTMLDocument(CInt(WriteString(framePath, "document.toMasterIndex")), framePath))
                        EnumerateFramesInner(framePath, frames)
                    Catch ex As Zalnezo.AutoComplete.SmartAutoComplete.ChromeInterface.ChromeJavaScriptEvalException
                        'skip this frame
                    End Try

                Next

            Catch ex As Zalnezo.AutoComplete.SmartAutoComplete.ChromeInterface.ChromeJavaScriptEvalException
                'we don't have all the frames yet because the javascript execption may be fired if one of the events are not ready
            Catch ex As Exception
                'clear the frames stack
                frames.Clear()
            End Try

            Return frames.ToArray

        End Function

        ''' <summary>
        ''' This adds every nested frame below framePath, recursing without a depth limit. Paths
        ''' build up as in frames[0].frames[1].
        ''' </summary>
        Private Shared Sub EnumerateFramesInner(ByVal framePath As String, ByVal frames As List(Of ChromeHTMLDocument))

            Dim i As Integer = 1
            For i = 1 To WriteString(framePath, "window.length")

                Dim framePathBuilder As New StringBuilder
                framePathBuilder.Append(framePath)
                framePathBuilder.Append(".frames[")
                framePathBuilder.Append((i - 1).ToString)
                framePathBuilder.Append("]")
                Dim localFramePath As String = framePathBuilder.ToString

                Try

                    '...clear the cache
                    WriteString(localFramePath, "clear")

                    frames.Add(New ChromeHTMLDocument(CInt(WriteString(localFramePath, "document.toMasterIndex")), localFramePath))
                    EnumerateFramesInner(localFramePath, frames)
                Catch ex As ChromeJavaScriptEvalException
                    'skip this frame
                End Try

            Next

        End Sub

#End Region

        <Serializable()> _
        Public Class ChromeJavaScriptEvalException : Inherits Exception

#Region " Constructors "

            Sub New(ByVal message As String)
                MyBase.New(message)
            End Sub

            Sub New(ByVal message As String, ByVal inner As Exception)
                MyBase.New(message, inner)
            End Sub

            Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub

#End Region

        End Class

        Public Class ChromeInterfaceConnectionManager

            ''' <summary>
            ''' The mode starts at the enum default, 0, which is NewConnection. The first Connect
            ''' therefore runs Disconnect, which does nothing while there is no client.
            ''' </summary>
            Private _ConnectionMode As ChromeInterfaceConnectionMode

            Private _TcpListener As TcpListener
            Private Const ConnectTimeout As Integer = 2000

            Private _TcpClient As TcpClient
            Public ReadOnly Property TcpClient() As TcpClient
                Get
                    Return _TcpClient
                End Get
            End Property

            Public Function Connect() As Boolean

                'dont break the existing connection
                Select Case Me._ConnectionMode

                    ' A client handed over through ConnectExistingTcpClient is kept as long as it
                    ' is present. Connect never listens while in this mode.
                    Case ChromeInterfaceConnectionMode.ExistingConnection
                        'dont break the existing connection
                        Return True

                    Case ChromeInterfaceConnectionMode.NewConnection
                        'reset the connection
                        Me.Disconnect()

                    Case Else 'none

                End Select

                Try

                    'allow only one connection from locahost
                    Me._TcpListener = New TcpListener(System.Net.IPAddress.Parse("127.0.0.1"), Options.ApplicationOptions.ChromeInterfacePort)
                    Me._TcpListener.Start()

                    'wait for a connection
                    Dim StopWatch As DateTime = DateTime.Now
                    ' Pending is polled every 50 ms so that AcceptTcpClient below never blocks
                    ' past ConnectTimeout (2000 ms).
                    While Not Me._TcpListener.Pending

                        'check if we timed-out waiting to connect...
                        If DateTime.Now > StopWatch.AddMilliseconds(ConnectTimeout) Then
                            Throw New TimeoutException("Password Vault timed out while trying to connect to Google Chrome.")
                        End If

                        'sleep for a small while
                        System.Threading.Thread.Sleep(50)

                    End While

                    'block until we get a connection
                    Me._TcpClient = Me._TcpListener.AcceptTcpClient

                    'perform the websocket handshake with the client
                    If Not WebSockets.ShakeHands(Me.TcpClient) Then
                        Throw New InvalidOperationException("Password Vault could not complete the handshake with Google Chrome.")
                    End If

                    'set timeouts
                    Dim stream As NetworkStream = Me.TcpClient.GetStream
                    stream.ReadTimeout = ConnectTimeout
                    stream.WriteTimeout = ConnectTimeout
                    ' This only drops the local reference. The stream still belongs to the
                    ' TcpClient and stays open.
                    stream = Nothing

                    'no throw here, so return true, we connected!
                    Return True

                Catch ex As Exception
                    'we couldn't connect, so clean up
                    Me.Disconnect()
                    Return False

                End Try

            End Function

            ''' <summary>
            ''' Disconnect runs first, under the old mode, and the mode is switched afterwards. This
            ''' client is later released with "::done::" rather than closed.
            ''' </summary>
            Public Sub ConnectExistingTcpClient(ByVal client As TcpClient)
                Me.Disconnect()
                Me._TcpClient = client
                Me._ConnectionMode = ChromeInterfaceConnectionMode.ExistingConnection
            End Sub

            Public Sub Disconnect()

                If Not Me.TcpClient Is Nothing Then

                    Select Case Me._ConnectionMode

                        ' Only connections this class accepted itself are closed here.
                        Case ChromeInterfaceConnectionMode.NewConnection
                            'close the connection

                            'close the network stream
                            Try
                                If Me.TcpClient.Connected Then Me.TcpClient.GetStream.Close()
                            Catch ex As Exception
                                'ignore error here
                            End Try

                            Me.TcpClient.Close()

                        ' A handed-over client is not closed here, only told to finish. The mode
                        ' then returns to NewConnection, so the next Connect listens again.
                        Case ChromeInterfaceConnectionMode.ExistingConnection
                            'don't close the connection, just send the close command

                            'send a close command to the client with the key "::done::"
                            'this tells the client to wave goodbye and disconnect
                            Try
                                If Me.TcpClient.Connected Then
                                    Dim framedCloseBytes() As Byte = WebSockets.FrameMessage("::done::")
                                    Me.TcpClient.GetStream.Write(framedCloseBytes, 0, framedCloseBytes.Length)
                                End If
                            Catch ex As Exception
                                'ignore error here
                            End Try

                            'reset mode
                            Me._ConnectionMode = ChromeInterfaceConnectionMode.NewConnection

                        Case Else 'none

                    End Select

                End If

                ' The listener is stopped in every mode. The client reference is cleared even when
                ' the socket was left open.
                If Not Me._TcpListener Is Nothing Then Me._TcpListener.Stop()

                Me._TcpClient = Nothing
                Me._TcpListener = Nothing

            End Sub

            Private Enum ChromeInterfaceConnectionMode As Integer
                NewConnection = 0
                ExistingConnection = 1
            End Enum

        End Class

        ''' <summary>
        ''' These values are the DOM Node.nodeType constants.
        ''' </summary>
        Public Enum NodeType As Integer
            Element = 1
            Attribute = 2
            Text = 3
            CData = 4
            EntityReference = 5
            Entity = 6
            ProcessingInstruction = 7
            Comment = 8
            Document = 9
            DocumentType = 10
            DocumentFragment = 11
            Notation = 12
        End Enum

    End Class

#End Region

#Region " FirefoxInterface "

    ''' <summary>
    ''' This class talks to the Firefox helper over plain UTF-8 text on a loopback socket. Unlike
    ''' Chrome, there is no WebSocket framing and no frame path.
    ''' </summary>
    Private Class FirefoxInterface

        Private Shared tcpClient As System.Net.Sockets.TcpClient
        Private Shared networkStream As NetworkStream
        Friend Shared DocumentsCache As New Dictionary(Of Integer, FirefoxHTMLDocument)

        Friend Shared Function Connect() As Boolean

            ' Any previous connection is dropped before a new one is opened, so only one exists at
            ' a time.
            If tcpClient IsNot Nothing OrElse networkStream IsNot Nothing Then
                Disconnect()
            End If

            Try
                tcpClient = New System.Net.Sockets.TcpClient("127.0.0.1", Options.ApplicationOptions.PasswordVaultHelperPort)
                networkStream = tcpClient.GetStream()
            Catch ex As Exception
                Return False
            End Try

            ' These timeouts are only reached after a successful connect, which is why they sit
            ' outside the Try.
            networkStream.ReadTimeout = 2000
            networkStream.WriteTimeout = 2000

            Return True

        End Function

        Friend Shared Sub Disconnect()

            If tcpClient IsNot Nothing Then
                ' The stream and client are closed whether or not still connected. The fields are
                ' cleared in either case, so a later Connect starts fresh.
                If networkStream IsNot Nothing Then networkStream.Close()
                tcpClient.Close()
            End If
            networkStream = Nothing
            tcpClient = Nothing

        End Sub

#Region " Escape and write string helpers for COM and ExecScript "

        Public Shared Function EscapeString(ByVal s As String) As String

            'prefix dots with start of text
            s = s.Replace(".", Chr(2) & ".")

            Return s
        End Function

#Region " Write From... "

        Public Shared Function WriteFromMasterIndex(ByVal index As Integer) As String
            Return "fromMasterIndex(" & index.ToString & ")"
        End Function

        Public Shared Function WriteFromMasterIndex(ByVal s As String) As String
            Return "fromMasterIndex(" & s & ")"
        End Function

        Public Shared Function WriteFromMasterIndex(ByVal indices() As Integer) As String

            Dim builder As New StringBuilder
            builder.Append("fromMasterIndex(")

            Dim index As Integer
            For Each index In indices

                builder.Append(index.ToString)
                builder.Append(";")

            Next

            'remove the last semicolon
            builder.Remove(builder.Length - 1, 1)
            builder.Append(")")

            Return builder.ToString

        End Function

#End Region

#End Region

        <Serializable()> _
        Public Class FirefoxJavaScriptEvalException : Inherits Exception

#Region " Constructors "

            Sub New(ByVal message As String)
                MyBase.New(message)
            End Sub

            Sub New(ByVal message As String, ByVal inner As Exception)
                MyBase.New(message, inner)
            End Sub

            Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub

#End Region

        End Class

        ''' <summary>
        ''' The script is sent as raw UTF-8 with no delimiter added. The reply is read in blocks the
        ''' same way as for Chrome, and trailing zero padding is trimmed.
        ''' </summary>
        Friend Shared Function WriteString(ByVal s As String) As String

            If tcpClient IsNot Nothing AndAlso networkStream IsNot Nothing Then

                If networkStream.CanWrite Then

                    If networkStream.CanRead Then

                        'send the string
                        Dim buffer() As Byte = System.Text.UTF8Encoding.UTF8.GetBytes(s)

                        Try
                            networkStream.Write(buffer, 0, buffer.Length)
                        Catch ex As System.IO.IOException
                            'rewrap io exceptions
                            '...keeps the abstraction of the network stream
                            Throw New System.IO.IOException(ex.Message, ex)
                        End Try

                        'read the result (may be multipart frames)
                        '...this could cause an out of memory exception here if the result is too large
                        Dim allFramesBytes(tcpClient.ReceiveBufferSize - 1) As Byte
                        Dim offset As Integer = 0

                        Dim stopWatch As DateTime = DateTime.Now
                        Dim frameBytesRead As Integer
                        Try
                            Do

                                frameBytesRead = networkStream.Read(allFramesBytes, offset, allFramesBytes.Length - offset)

                                If frameBytesRead > 0 Then
                                    offset += frameBytesRead
                                    ' The loop stops once the buffer is not yet full and no more
                                    ' data is waiting on the stream.
                                    ' With a ReceiveBufferSize of 8192, a reply that fills all
                                    ' 8192 bytes grows the buffer to 16384 and reads again at
                                    ' offset 8192.
                                    If offset < allFramesBytes.Length Then
                                        If networkStream.DataAvailable Then Continue Do
                                        'final message frame completely read
                                        Exit Do
                                    Else
                                        'message may contain multiple frames
                                        '...increase buffer
                                        ReDim Preserve allFramesBytes(allFramesBytes.Length + tcpClient.ReceiveBufferSize - 1)
                                        'reset stop watch
                                        stopWatch = DateTime.Now
                                    End If
                                Else
                                    'no bytes read
                                    If DateTime.Now > stopWatch.AddMilliseconds(tcpClient.ReceiveTimeout) Then _
                                        Throw New TimeoutException
                                End If

                            Loop
                        Catch ex As System.IO.IOException
                            'rewrap io exceptions
                            '...keeps the abstraction of the network stream
                            Throw New System.IO.IOException(ex.Message, ex)
                        End Try

                        Dim msg As String = System.Text.UTF8Encoding.UTF8.GetString(allFramesBytes).TrimEnd(Chr(0))
                        ' The reply uses the same markers as Chrome. "::null::" maps to
                        ' String.Empty, and the 9 removed is the length of "::error::".
                        If msg.StartsWith("::null::") Then
                            'the input script returned null
                            Return String.Empty
                        ElseIf msg.StartsWith("::error::") Then
                            'there was some sort of error parsing or evaluating the script
                            Throw New FirefoxJavaScriptEvalException(msg.Remove(0, 9))
                        Else 'else just return the message, there was no error and the value isnt null
                            Return msg
                        End If

                    Else
                        Throw New IO.IOException("Password Vault can not read from the network stream.")
                    End If

                Else
                    Throw New IO.IOException("Password Vault can not write to the network stream.")
                End If

            Else
                Throw New IO.IOException("Password Vault is not connected to Firefox.")
            End If

        End Function

        ''' <summary>
        ''' These values are the DOM Node.nodeType constants.
        ''' </summary>
        Public Enum NodeType As Integer
            Element = 1
            Attribute = 2
            Text = 3
            CData = 4
            EntityReference = 5
            Entity = 6
            ProcessingInstruction = 7
            Comment = 8
            Document = 9
            DocumentType = 10
            DocumentFragment = 11
            Notation = 12
        End Enum

    End Class

#End Region

#Region " Global Password "

    ''' <summary>
    ''' This finds stored passwords for a page by comparing hashes of scheme plus authority, never
    ''' of the full URL.
    ''' </summary>
    Public Class GlobalPassword

        Public Shared Function GetUrlDomainHash(ByVal url As String) As String

            If String.IsNullOrEmpty(url) Then Return String.Empty

            Dim myUri As System.Uri = Nothing
            Dim sha1Managed As New SHA1Managed

            If Not Uri.TryCreate(url, UriKind.Absolute, myUri) AndAlso _
            Not Uri.TryCreate("http://" & url, UriKind.Absolute, myUri) Then _
                Return String.Empty

            Try

                Return Convert.ToBase64String(sha1Managed.ComputeHash(System.Text.Encoding.Unicode.GetBytes(myUri.GetLeftPart(UriPartial.Authority))))

            Finally
                ' This runs on every path after the hash is computed, including when it throws.
                sha1Managed.Clear()
            End Try

        End Function

        Public Shared Function CheckPasswordUrlMatch(ByVal url As String, ByVal password As Zalnezo.List.ListItem.Password) As Boolean
            ' This overload allows the HTTPS-to-HTTP fallback.
            Return CheckPasswordUrlMatch(url, password, False)
        End Function

        Public Shared Function CheckPasswordUrlMatch(ByVal url As String, ByVal password As Zalnezo.List.ListItem.Password, ByVal requireExactProtocolMatch As Boolean) As Boolean

            If String.IsNullOrEmpty(url) Then Return False
            If password Is Nothing Then Return False

            Dim myUri As Uri = Nothing
            If Not Uri.TryCreate(url, UriKind.Absolute, myUri) AndAlso _
            Not Uri.TryCreate("http://" + url, UriKind.Absolute, myUri) Then _
                Return False

            Dim matchFound As Boolean = False

            'if the URL of the current website is HTTP, try to find a corresponding HTTPS URL.
            'www.hostname.com (http) will match any previous visits whether http or https.
            'https://www.hostname.com will match www.hostname.com (http).
            'https://www.hostname.com will match https://www.hostname.com.
            'If the URL of the current website is HTTPS, only try to find a corresponding HTTPS URL.
            'The exception being if requireExactProtocolMatch is set to false, for websites that
            'say HTTPS all the time but really their security is b0rked and still use HTTP.
            If Not requireExactProtocolMatch AndAlso _
            myUri.Scheme.Equals(Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) Then

                Dim urlDomainHash As String = GetUrlDomainHash(url)
                If String.IsNullOrEmpty(urlDomainHash) Then Return False

                'first check for an exact match (with protocol)
                For Each myHash As String In password.Urls.GetAllUrlDomainHashes()
                    If String.Equals(urlDomainHash, myHash, StringComparison.OrdinalIgnoreCase) Then
                        matchFound = True
                        Exit For
                    End If
                Next

                'return the result if a match was found
                If matchFound Then Return True

                'otherwise check for a match (without protocol)
                Try

                    Dim urlWithoutProtocol As String = "http://" + myUri.Authority
                    urlDomainHash = GetUrlDomainHash(urlWithoutProtocol)
                    If String.IsNullOrEmpty(urlDomainHash) Then
                        Return False
                    End If

                    'check the hash for a match
                    For Each myHash As String In password.Urls.GetAllUrlDomainHashes()
                        If String.Equals(urlDomainHash, myHash, StringComparison.OrdinalIgnoreCase) Then
                            matchFound = True
                            Exit For
                        End If
                    Next

                    Return matchFound

                Catch ex As Exception
                    ' Any failure while building or comparing the fallback hash counts as no
                    ' match.
                    Return False
                End Try

            Else

                ' For HTTP pages, or when an exact protocol is required, only the hash with the
                ' page's own scheme is compared.
                Dim urlDomainHash As String = GetUrlDomainHash(url)
                If String.IsNullOrEmpty(urlDomainHash) Then Return False

                'check for an exact match (with protocol)
                For Each myHash As String In password.Urls.GetAllUrlDomainHashes()
                    If String.Equals(urlDomainHash, myHash, StringComparison.OrdinalIgnoreCase) Then
                        matchFound = True
                        Exit For
                    End If
                Next

                Return matchFound

            End If

        End Function

        ''' <summary>
        ''' This counts matching passwords across every open vault file, through all nested groups.
        ''' </summary>
        Public Shared Function GetMatchingUrlPasswordCount(ByVal url As String, ByVal user As Users.User) As Integer

            Dim count As Integer = 0

            For Each myFile As File.VaultFile In File.Files
                GetMatchingUrlPasswordCountIterateChildren(url, user, myFile.Items, count)
            Next

            Return count

        End Function

        Private Shared Sub GetMatchingUrlPasswordCountIterateChildren(ByVal url As String, ByVal user As Users.User, ByVal groupParent As List.ListItem.Group, ByRef count As Integer)

            ' Loop through the list of tree items
            For Each item As Zalnezo.List.ListItem In groupParent.Items

                If TypeOf item Is Zalnezo.List.ListItem.Group Then

                    ' Item is a group
                    ' Call this function recursively to iterate any child items
                    GetMatchingUrlPasswordCountIterateChildren(url, user, DirectCast(item, Zalnezo.List.ListItem.Group), count)

                ElseIf TypeOf item Is Zalnezo.List.ListItem.Password Then

                    ' Get the password and check if we can view it
                    Dim password As List.ListItem.Password = DirectCast(item, Zalnezo.List.ListItem.Password)

                    ' Do we have permission to view this password?
                    ' Check if the URL matches
                    If password(user) Then

                        If CheckPasswordUrlMatch(url, password) Then
                            count += 1
                        End If

                    End If

                End If

            Next

        End Sub

        ''' <summary>
        ''' This returns Nothing when no visible password matches.
        ''' </summary>
        Public Shared Function GetMatchingUrlPassword(ByVal url As String, ByVal user As Users.User) As Zalnezo.List.ListItem.Password

            Dim password As Zalnezo.List.ListItem.Password = Nothing

            For Each myFile As File.VaultFile In File.Files
                GetMatchingUrlPasswordIterateChildren(url, user, myFile.Items, password)
            Next

            Return password

        End Function

        Private Shared Sub GetMatchingUrlPasswordIterateChildren(ByVal url As String, ByVal user As Users.User, ByVal groupParent As List.ListItem.Group, ByRef password As Zalnezo.List.ListItem.Password)

            ' Loop through the list of tree items
            For Each item As Zalnezo.List.ListItem In groupParent.Items

                If TypeOf item Is Zalnezo.List.ListItem.Group Then

                    ' Item is a group
                    ' Call this function recursively to iterate any child items
                    GetMatchingUrlPasswordIterateChildren(url, user, DirectCast(item, Zalnezo.List.ListItem.Group), password)

                ElseIf TypeOf item Is Zalnezo.List.ListItem.Password Then

                    ' Get the password and check if we can view it
                    Dim singlePassword As List.ListItem.Password = DirectCast(item, Zalnezo.List.ListItem.Password)

                    ' Do we have permission to view this password?
                    ' Check if the URL matches
                    If singlePassword(user) Then

                        If CheckPasswordUrlMatch(url, singlePassword) Then
                            ' Each match overwrites the earlier one, so the last match in file and
                            ' tree order is returned.
                            password = singlePassword
                        End If

                    End If

                End If

            Next

        End Sub

    End Class

#End Region

    Partial Private Class ChromeHTMLElement : Implements IHTMLElement

        Private _MasterIndex As Integer
        ReadOnly Property MasterIndex() As Integer
            Get
                Return _MasterIndex
            End Get
        End Property

        Private _FramePath As String
        Public ReadOnly Property FramePath() As String
            Get
                Return _FramePath
            End Get
        End Property

        Private _ControlFunction As ControlFunction
        Property ControlFunction() As ControlFunction Implements IHTMLElement.ControlFunction
            Get
                Return _ControlFunction
            End Get
            Set(ByVal value As ControlFunction)
                Me._ControlFunction = value
            End Set
        End Property

        Property CustomFieldIndex() As Integer Implements IHTMLElement.CustomFieldIndex
            Get
                Return Me._CustomFieldIndex
            End Get
            Set(ByVal value As Integer)
                Me._CustomFieldIndex = value
            End Set
        End Property

        Private _MultiPartGroupId As Integer
        Property MultiPartGroupId() As Integer Implements IHTMLElement.MultiPartGroupId
            Get
                Return Me._MultiPartGroupId
            End Get
            Set(ByVal value As Integer)
                Me._MultiPartGroupId = value
            End Set
        End Property

        Private _MultiPartIndex As Integer
        Property MultiPartIndex() As Integer Implements IHTMLElement.MultiPartIndex
            Get
                Return Me._MultiPartIndex
            End Get
            Set(ByVal value As Integer)
                Me._MultiPartIndex = value
            End Set
        End Property

        Public ReadOnly Property All() As IHTMLElementCollection Implements IHTMLElement.All
            Get

                ' The query runs in the element's own frame path, because master indices only mean
                ' something inside that frame.
                Return New ChromeHTMLElementCollection( _
                                ChromeInterface.WriteString(Me.FramePath, _
                                            ChromeInterface.WriteFromMasterIndex(Me._MasterIndex) & ".all.toMasterIndex"), _
                                            Me.FramePath)

            End Get
        End Property

        Public ReadOnly Property Children() As IHTMLElementCollection Implements IHTMLElement.Children
            Get

                Return New ChromeHTMLElementCollection( _
                                ChromeInterface.WriteString(Me.FramePath, _
                                            ChromeInterface.WriteFromMasterIndex(Me._MasterIndex) & ".children.toMasterIndex"), _
                                            Me.FramePath)

            End Get
        End Property

        Private _TagName_Cached As String

        Public ReadOnly Property Document() As IHTMLDocument Implements IHTMLElement.Document
            Get
                Try

                    'searches the cache first
                    For Each doc As ChromeHTMLDocument In ChromeInterface.DocumentsCache.Values

                        ' A cached document whose All contains this element is returned without a
                        ' round trip to Chrome.
                        If doc.All.Contains(Me) Then
                            Return doc
                        End If

                    Next

                    'the element is not in the cache
                    '...get it the hard way

                    Dim resultStr As String = ChromeInterface.WriteString(Me.FramePath, _
                                    ChromeInterface.WriteFromMasterIndex(Me._MasterIndex) & ".document.toMasterIndex")

                    ' A null document in the page arrives as String.Empty and yields Nothing. Any
                    ' error also yields Nothing instead of throwing.
                    If String.IsNullOrEmpty(resultStr) Then
                        Return Nothing
                    Else
                        Dim documentIndex As Integer = CInt(resultStr)
                        Return New ChromeHTMLDocument(documentIndex, Me.FramePath)
                    End If

                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

    End Class

End Class
End Namespace
