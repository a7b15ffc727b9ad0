' Stand-in for the browser-side helpers that the vault's smart AutoComplete talks to (the
' helpers that live inside Firefox and Chrome). There is no browser here: the helper serves one
' HTML form file in place of a browser's page, answers the vault's scripts from that page, applies
' the values the vault writes, and prints or saves the filled-in fields.
'
'   mono browserhelper.exe [--browser firefox|chrome] [--page FILE] [--url URL] [--save FILE]
'                          [--port N] [--listener-port N] [--trigger password|identity]
'                          [--sessions N] [--timeout SECONDS] [--dialog] [--verbose]
'
' --browser firefox (the default) listens on 127.0.0.1:42561 (the vault's PasswordVaultHelperPort)
'   and answers plain UTF-8 scripts, one answer per script, on each connection the vault opens.
' --browser chrome connects to the vault instead: to 127.0.0.1:38465 (ChromeInterfacePort), trying
'   again until the vault listens there, then speaks WebSocket text frames until the vault closes
'   the connection or sends "::done::".
' --trigger asks the vault to start AutoComplete first, through its AutoCompleteListener on
'   127.0.0.1:59854: Chrome's way ("Command: autocomplete-password-this-connection" over a
'   WebSocket, and the scripts follow on that same connection), or Firefox's ("Command:
'   autocomplete-password" over a plain socket, and the vault then connects to --port).
' --page is the form served (login.html beside the program by default); --url is the address the
'   page reports. After each session the fields' values are printed, and with --save the page is
'   written to FILE with each field's current value. --sessions stops after N sessions, --timeout
'   after that many seconds without one. --dialog plays Firefox's credential prompt instead of a
'   page. --verbose logs each script and answer to standard error.

Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace BrowserHelper

    Public Class Settings
        Public Browser As String = "firefox"
        Public Page As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "login.html")
        Public Url As String = "https://www.example.com/login"
        Public Save As String
        Public Port As Integer = -1
        Public ListenerPort As Integer = 59854
        Public Trigger As String
        Public Sessions As Integer
        Public Timeout As Integer
        Public Dialog As Boolean
        Public Verbose As Boolean

        Public Shared Function Parse(args As String()) As Settings
            Dim s As New Settings
            Dim i = 0
            While i < args.Length
                Dim name = args(i)
                Dim value = Function() As String
                                i += 1
                                If i >= args.Length Then Throw New ArgumentException(name & " needs a value")
                                Return args(i)
                            End Function
                Select Case name
                    Case "--browser" : s.Browser = value().ToLowerInvariant()
                    Case "--page" : s.Page = value()
                    Case "--url" : s.Url = value()
                    Case "--save" : s.Save = value()
                    Case "--port" : s.Port = Integer.Parse(value(), CultureInfo.InvariantCulture)
                    Case "--listener-port" : s.ListenerPort = Integer.Parse(value(), CultureInfo.InvariantCulture)
                    Case "--trigger" : s.Trigger = value().ToLowerInvariant()
                    Case "--sessions" : s.Sessions = Integer.Parse(value(), CultureInfo.InvariantCulture)
                    Case "--timeout" : s.Timeout = Integer.Parse(value(), CultureInfo.InvariantCulture)
                    Case "--dialog" : s.Dialog = True
                    Case "--verbose" : s.Verbose = True
                    Case Else : Throw New ArgumentException("unknown setting " & name)
                End Select
                i += 1
            End While
            If s.Browser <> "firefox" AndAlso s.Browser <> "chrome" Then Throw New ArgumentException("--browser is firefox or chrome")
            If s.Trigger IsNot Nothing AndAlso s.Trigger <> "password" AndAlso s.Trigger <> "identity" Then
                Throw New ArgumentException("--trigger is password or identity")
            End If
            If s.Port < 0 Then s.Port = If(s.Browser = "chrome", 38465, 42561)
            Return s
        End Function
    End Class

    Public Module Program

        Private _settings As Settings
        Private _engine As ScriptEngine

        Public Function Main(args As String()) As Integer
            Try
                _settings = Settings.Parse(args)
            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is FormatException
                Console.Error.WriteLine("browserhelper: " & ex.Message)
                Return 2
            End Try

            Dim doc As PageDocument
            Try
                doc = PageDocument.Parse(File.ReadAllText(_settings.Page, Encoding.UTF8))
            Catch ex As IOException
                Console.Error.WriteLine("browserhelper: cannot read the page: " & ex.Message)
                Return 2
            End Try
            doc.Url = _settings.Url
            _engine = New ScriptEngine(doc, _settings.Dialog)
            Log("serving " & Path.GetFileName(_settings.Page) & " as " & doc.Url & " (" & _settings.Browser & ")")

            Dim sessions As Integer
            Try
                If _settings.Browser = "firefox" Then
                    sessions = RunFirefox()
                Else
                    sessions = RunChrome()
                End If
            Catch ex As SocketException
                Log(ex.Message)
                Return 2
            End Try
            Console.Out.Flush()
            ' 0 once the vault has had the page at least once, 1 otherwise.
            Return If(sessions > 0, 0, 1)
        End Function

        ' ---- Firefox: the vault connects; plain UTF-8, no framing ----

        Private Function RunFirefox() As Integer
            Dim listener As New TcpListener(IPAddress.Loopback, _settings.Port)
            listener.Start()
            Log("listening on 127.0.0.1:" & _settings.Port.ToString(CultureInfo.InvariantCulture))
            Dim sessions = 0
            Try
                If _settings.Trigger IsNot Nothing Then
                    If Not SendPlainTrigger() Then Return 0
                End If
                Do
                    If Not WaitPending(listener) Then Exit Do
                    Using client = listener.AcceptTcpClient()
                        ServeFirefox(client)
                    End Using
                    sessions += 1
                    EndSession()
                Loop Until _settings.Sessions > 0 AndAlso sessions >= _settings.Sessions
            Finally
                listener.Stop()
            End Try
            Return sessions
        End Function

        Private Function WaitPending(listener As TcpListener) As Boolean
            Dim deadline = If(_settings.Timeout > 0, DateTime.UtcNow.AddSeconds(_settings.Timeout), DateTime.MaxValue)
            While Not listener.Pending()
                If DateTime.UtcNow > deadline Then
                    Log("no connection for " & _settings.Timeout.ToString(CultureInfo.InvariantCulture) & " s; stopping")
                    Return False
                End If
                Threading.Thread.Sleep(50)
            End While
            Return True
        End Function

        Private Sub ServeFirefox(client As TcpClient)
            Log("vault connected")
            Dim stream = client.GetStream()
            Do
                Dim request = ReadPlainRequest(client, stream)
                If request Is Nothing Then Exit Do
                Dim answer = _engine.Answer(request)
                Trace(request, answer)
                Dim bytes = Encoding.UTF8.GetBytes(answer)
                Try
                    stream.Write(bytes, 0, bytes.Length)
                Catch ex As IOException
                    Exit Do
                End Try
            Loop
            Log("vault disconnected")
        End Sub

        ' A script comes with no delimiter: it is what the vault wrote before waiting for the
        ' answer. Bytes are gathered while more are already there, or while the script is plainly
        ' cut short (unclosed brackets, a split character), for at most 200 ms.
        Private Function ReadPlainRequest(client As TcpClient, stream As NetworkStream) As String
            Dim buffer(65535) As Byte
            Dim data As New MemoryStream
            Dim n As Integer
            Try
                n = stream.Read(buffer, 0, buffer.Length)
            Catch ex As IOException
                Return Nothing
            End Try
            If n <= 0 Then Return Nothing
            data.Write(buffer, 0, n)
            Dim deadline = DateTime.UtcNow.AddMilliseconds(200)
            Do
                If client.Available > 0 Then
                    n = stream.Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    data.Write(buffer, 0, n)
                    Continue Do
                End If
                If LooksWhole(data.ToArray()) OrElse DateTime.UtcNow > deadline Then Exit Do
                If client.Client.Poll(20000, SelectMode.SelectRead) AndAlso client.Available = 0 Then Exit Do ' closed
            Loop
            Return Encoding.UTF8.GetString(data.ToArray())
        End Function

        Private Function LooksWhole(bytes As Byte()) As Boolean
            If bytes.Length = 0 OrElse bytes(bytes.Length - 1) >= &H80 Then Return False
            Dim text = Encoding.UTF8.GetString(bytes)
            Dim depth = 0
            For Each c In text
                If c = "("c OrElse c = "["c OrElse c = "{"c Then depth += 1
                If c = ")"c OrElse c = "]"c OrElse c = "}"c Then depth -= 1
            Next
            Return depth <= 0
        End Function

        Private Function SendPlainTrigger() As Boolean
            Try
                Using client As New TcpClient("127.0.0.1", _settings.ListenerPort)
                    Dim stream = client.GetStream()
                    stream.ReadTimeout = 10000
                    Dim command = Encoding.ASCII.GetBytes("Command: autocomplete-" & _settings.Trigger & Chr(13) & Chr(10))
                    stream.Write(command, 0, command.Length)
                    Dim buffer(4095) As Byte
                    Dim n = stream.Read(buffer, 0, buffer.Length)
                    Dim response = Encoding.UTF8.GetString(buffer, 0, Math.Max(n, 0)).Trim()
                    Log("vault answered: " & response)
                    Return response = "Response: OK"
                End Using
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException
                Log("could not reach the vault's listener: " & ex.Message)
                Return False
            End Try
        End Function

        ' ---- Chrome: the helper connects; WebSocket text frames ----

        Private Function RunChrome() As Integer
            Dim sessions = 0
            Dim port = If(_settings.Trigger Is Nothing, _settings.Port, _settings.ListenerPort)
            Dim deadline = If(_settings.Timeout > 0, DateTime.UtcNow.AddSeconds(_settings.Timeout), DateTime.MaxValue)
            Do
                Dim client = TryConnect(port)
                If client Is Nothing Then
                    If DateTime.UtcNow > deadline Then
                        Log("the vault did not listen for " & _settings.Timeout.ToString(CultureInfo.InvariantCulture) & " s; stopping")
                        Exit Do
                    End If
                    Threading.Thread.Sleep(100)
                    Continue Do
                End If
                Using client
                    Dim served = ServeChrome(client)
                    If served Then
                        sessions += 1
                        EndSession()
                    ElseIf _settings.Trigger IsNot Nothing Then
                        Exit Do
                    End If
                End Using
                If _settings.Trigger IsNot Nothing Then Exit Do
                deadline = If(_settings.Timeout > 0, DateTime.UtcNow.AddSeconds(_settings.Timeout), DateTime.MaxValue)
            Loop Until _settings.Sessions > 0 AndAlso sessions >= _settings.Sessions
            Return sessions
        End Function

        Private Function TryConnect(port As Integer) As TcpClient
            Dim client As New TcpClient
            Try
                client.Connect(IPAddress.Loopback, port)
                Return client
            Catch ex As SocketException
                client.Close()
                Return Nothing
            End Try
        End Function

        Private Function ServeChrome(client As TcpClient) As Boolean
            Dim stream = client.GetStream()
            Try
                If Not WebSocketClient.Handshake(stream, "127.0.0.1:" & CType(client.Client.RemoteEndPoint, IPEndPoint).Port.ToString(CultureInfo.InvariantCulture)) Then
                    Log("the vault refused the WebSocket handshake")
                    Return False
                End If
                Log("WebSocket open to the vault")

                If _settings.Trigger IsNot Nothing Then
                    WebSocketClient.SendText(stream, "Command: autocomplete-" & _settings.Trigger & "-this-connection" & Chr(13) & Chr(10))
                    Dim response = WebSocketClient.ReadText(stream)
                    Log("vault answered: " & If(response, "(nothing)").Trim())
                    If response Is Nothing OrElse response.Trim() <> "Response: OK_SWITCHING_PROTOCOLS" Then Return False
                End If

                Do
                    Dim request = WebSocketClient.ReadText(stream)
                    If request Is Nothing Then Exit Do
                    If request = "::done::" Then
                        Log("vault is done")
                        Exit Do
                    End If
                    Dim answer = _engine.Answer(request)
                    Trace(request, answer)
                    WebSocketClient.SendText(stream, answer)
                Loop
            Catch ex As IOException
                Log("connection lost: " & ex.Message)
            End Try
            Log("WebSocket closed")
            Return True
        End Function

        ' ---- output ----

        Private Sub EndSession()
            Console.Out.Write(_engine.Document.FieldReport())
            Console.Out.Flush()
            If Not String.IsNullOrEmpty(_settings.Save) Then
                File.WriteAllText(_settings.Save, _engine.Document.SavedHtml(), New UTF8Encoding(False))
                Log("saved the page to " & _settings.Save)
            End If
        End Sub

        Private Sub Log(message As String)
            Console.Error.WriteLine("browserhelper: " & message)
        End Sub

        Private Sub Trace(request As String, answer As String)
            If _settings.Verbose Then
                Console.Error.WriteLine("  < " & Visible(request))
                Console.Error.WriteLine("  > " & Visible(answer))
            End If
        End Sub

        ' Shows the control characters of the protocol (Chr(2), Chr(3)) as \x02, \x03.
        Private Function Visible(s As String) As String
            Dim b As New StringBuilder
            For Each c In s
                If c < " "c Then b.Append("\x").Append(AscW(c).ToString("x2", CultureInfo.InvariantCulture)) Else b.Append(c)
            Next
            Return b.ToString()
        End Function

    End Module

End Namespace
