' A stand-in on this machine for the maker's update, feedback and error-report servers, which the
' vault's Check for Updates, Send Feedback and unhandled-exception report talk to. It serves:
'   GET  /update/v5/update.xml   the update feed (updates.xml beside the program), whatever host the
'                                request names, since the vault names a fixed host and reaches
'                                this server through its HTTP proxy setting (http_proxy);
'   GET  the path of each feed item's location: that item's installer (setup.exe beside it);
'   POST /Feedback.asmx          the Feedback web service's SendFeedback (SOAP 1.1);
'   POST /ErrorReporting.asmx    the ErrorReporting web service's SendErrorReport (SOAP 1.1);
' and 404 for any other path. Each feedback and error report received is appended as one JSON line
' to received.log, and each request is logged as one line on standard output.
'
' Settings (an argument wins over the environment variable):
'   --port N        STANDIN_PORT          port to listen on (default 8731)
'   --log-dir DIR   STANDIN_LOG_DIR       folder of received.log (default the current folder)
'   --ignore-stdin  STANDIN_IGNORE_STDIN  keep running when standard input closes (for a start in
'                                         the background, whose standard input is empty)
' It stops on Ctrl+C or when standard input closes.
'
' Mono's HttpListener answers a request that names another host (as a proxied request does) only
' through a wildcard prefix, which listens on every address; so requests from anywhere but this
' machine are refused with 403.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Xml

Module Server
    ' The path of the vault's update site (Options.DefaultOptions.UpdateSite).
    Private Const FeedPath As String = "/update/v5/update.xml"
    Private Const FeedFile As String = "updates.xml"
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const ServiceNamespace As String = "http://zalnezo.com/"

    ' A web service of one operation: the request body element and SOAP action are named after
    ' the operation, and its fields are listed in the order of the proxy's message contract.
    Private Class Service
        Public Path, Name, Operation As String
        Public Fields As String()
    End Class

    Private ReadOnly Services As Service() = {
        New Service With {.Path = "/Feedback.asmx", .Name = "Feedback", .Operation = "SendFeedback",
                          .Fields = {"subject", "message", "email", "version", "osVersion"}},
        New Service With {.Path = "/ErrorReporting.asmx", .Name = "ErrorReporting", .Operation = "SendErrorReport",
                          .Fields = {"description", "version", "osVersion", "email"}}}

    Private ReadOnly Utf8 As New UTF8Encoding(False)
    Private ReadOnly Installers As New Dictionary(Of String, Byte())(StringComparer.OrdinalIgnoreCase)
    Private Feed As Byte()
    Private ReceivedLog As String
    Private Listener As HttpListener

    Function Main(args As String()) As Integer
        Dim port As Integer
        Try
            If Not Integer.TryParse(Setting(args, "--port", "STANDIN_PORT", "8731"), port) OrElse port < 1 OrElse port > 65535 Then
                Throw New ArgumentException("the port must be a number from 1 to 65535")
            End If
            Dim logDir = Setting(args, "--log-dir", "STANDIN_LOG_DIR", ".")
            Directory.CreateDirectory(logDir)
            ReceivedLog = Path.GetFullPath(Path.Combine(logDir, "received.log"))
            LoadFeed()
            Listener = New HttpListener()
            Listener.Prefixes.Add("http://*:" & port & "/")
            Listener.Start()
        Catch ex As Exception
            Console.Error.WriteLine("server: " & ex.Message)
            Console.Error.WriteLine("usage: server.exe [--port N] [--log-dir DIR] [--ignore-stdin]")
            Return 1
        End Try
        Console.WriteLine("server: listening on port {0} for this machine; reports go to {1}", port, ReceivedLog)

        AddHandler Console.CancelKeyPress, Sub(sender, e)
                                               e.Cancel = True
                                               StopListening("Ctrl+C")
                                           End Sub
        If Array.IndexOf(args, "--ignore-stdin") < 0 AndAlso String.IsNullOrEmpty(Environment.GetEnvironmentVariable("STANDIN_IGNORE_STDIN")) Then
            Dim watcher As New Thread(Sub()
                                          Do While Console.In.ReadLine() IsNot Nothing
                                          Loop
                                          StopListening("standard input closed")
                                      End Sub)
            watcher.IsBackground = True
            watcher.Start()
        End If

        Do
            Dim context As HttpListenerContext
            Try
                context = Listener.GetContext()
            Catch ex As Exception When Not Listener.IsListening
                Exit Do
            End Try
            Handle(context)
        Loop
        Listener.Close()
        Console.WriteLine("server: stopped")
        Return 0
    End Function

    Private Function Setting(args As String(), name As String, variable As String, fallback As String) As String
        Dim i = Array.IndexOf(args, name)
        If i >= 0 AndAlso i + 1 < args.Length Then Return args(i + 1)
        Dim value = Environment.GetEnvironmentVariable(variable)
        Return If(String.IsNullOrEmpty(value), fallback, value)
    End Function

    Private Sub StopListening(reason As String)
        SyncLock Services
            If Listener.IsListening Then
                Console.WriteLine("server: stopping ({0})", reason)
                Listener.Stop()
            End If
        End SyncLock
    End Sub

    ' Reads the feed and, for each item, the file its location names, which must have the size and
    ' hash the item gives: the download code checks them against the bytes it receives.
    Private Sub LoadFeed()
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Feed = File.ReadAllBytes(Path.Combine(folder, FeedFile))
        Dim doc As New XmlDocument()
        doc.Load(New MemoryStream(Feed))
        For Each item As XmlElement In doc.SelectNodes("//updates/update")
            Dim location As New Uri(item("location").InnerText)
            Dim fileName = Path.GetFileName(location.AbsolutePath)
            Dim bytes = File.ReadAllBytes(Path.Combine(folder, fileName))
            Dim hash As String
            Using sha1 As New SHA1Managed()
                hash = Convert.ToBase64String(sha1.ComputeHash(bytes))
            End Using
            If item("size").InnerText <> bytes.Length.ToString() OrElse item("hash").InnerText <> hash Then
                Throw New InvalidDataException(String.Format("{0} has size {1} and hash {2}, but {3} gives {4} and {5}",
                                                             fileName, bytes.Length, hash, FeedFile, item("size").InnerText, item("hash").InnerText))
            End If
            Installers(location.AbsolutePath) = bytes
        Next
    End Sub

    Private Sub Handle(context As HttpListenerContext)
        Dim request = context.Request
        Dim status As Integer
        Try
            status = Answer(request, context.Response)
        Catch ex As Exception
            Console.WriteLine("server: error: " & ex.Message)
            status = 500
            Try
                context.Response.StatusCode = status
            Catch
            End Try
        End Try
        ' A proxied request names its whole URL; a direct one names the path, after its Host header.
        Dim url = If(request.RawUrl.StartsWith("/"), "http://" & request.UserHostName & request.RawUrl, request.RawUrl)
        Console.WriteLine("{0:yyyy-MM-dd HH:mm:ss} {1} {2} {3} {4}", Date.Now, request.RemoteEndPoint.Address, request.HttpMethod, url, status)
        Try
            context.Response.Close()
        Catch
        End Try
    End Sub

    Private Function Answer(request As HttpListenerRequest, response As HttpListenerResponse) As Integer
        If Not IPAddress.IsLoopback(request.RemoteEndPoint.Address) Then Return Send(response, 403, "text/plain", "This server answers this machine only.")
        Dim requestPath = request.Url.AbsolutePath
        Dim installer As Byte() = Nothing
        If String.Equals(requestPath, FeedPath, StringComparison.OrdinalIgnoreCase) Then
            If request.HttpMethod <> "GET" Then Return Send(response, 405, "text/plain", "Use GET.")
            Return Send(response, 200, "text/xml; charset=utf-8", Feed)
        ElseIf Installers.TryGetValue(requestPath, installer) Then
            If request.HttpMethod <> "GET" Then Return Send(response, 405, "text/plain", "Use GET.")
            Return Send(response, 200, "application/octet-stream", installer)
        End If
        For Each svc In Services
            If String.Equals(requestPath, svc.Path, StringComparison.OrdinalIgnoreCase) Then Return AnswerSoap(svc, request, response)
        Next
        Return Send(response, 404, "text/plain", "Not found.")
    End Function

    ' Reads the SOAP 1.1 request of the service's operation, keeps its fields in received.log and
    ' answers with the operation's empty response element, or with a SOAP fault when the request
    ' is not that operation's.
    Private Function AnswerSoap(svc As Service, request As HttpListenerRequest, response As HttpListenerResponse) As Integer
        If request.HttpMethod <> "POST" Then Return Send(response, 405, "text/plain", "Use POST with a SOAP 1.1 request.")
        Dim doc As New XmlDocument()
        Try
            Using reader = XmlReader.Create(request.InputStream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing})
                doc.Load(reader)
            End Using
        Catch ex As XmlException
            Return Fault(response, "Client", "The request is not well-formed XML: " & ex.Message)
        End Try

        Dim names As New XmlNamespaceManager(doc.NameTable)
        names.AddNamespace("s", SoapNamespace)
        names.AddNamespace("z", ServiceNamespace)
        Dim body = doc.SelectSingleNode("/s:Envelope/s:Body/z:" & svc.Operation, names)
        If body Is Nothing Then
            Return Fault(response, "Client", String.Format("The SOAP 1.1 body holds no {0} element in the namespace {1}.", svc.Operation, ServiceNamespace))
        End If
        Dim action = If(request.Headers("SOAPAction"), String.Empty).Trim(""""c)
        If action <> ServiceNamespace & svc.Operation Then
            Return Fault(response, "Client", "Server did not recognize the value of HTTP Header SOAPAction: " & action & ".")
        End If

        Dim record As New StringBuilder()
        record.AppendFormat("{{""time"":{0},""service"":{1},""operation"":{2}", Json(Date.UtcNow.ToString("o")), Json(svc.Name), Json(svc.Operation))
        For Each field In svc.Fields
            Dim node = body.SelectSingleNode("z:" & field, names)
            record.AppendFormat(",{0}:{1}", Json(field), Json(If(node Is Nothing, Nothing, node.InnerText)))
        Next
        record.Append("}"c).Append(ControlChars.Lf)
        File.AppendAllText(ReceivedLog, record.ToString(), Utf8)

        Return Send(response, 200, "text/xml; charset=utf-8", Envelope(String.Format("<{0}Response xmlns=""{1}"" />", svc.Operation, ServiceNamespace)))
    End Function

    Private Function Fault(response As HttpListenerResponse, code As String, text As String) As Integer
        Return Send(response, 500, "text/xml; charset=utf-8",
                    Envelope("<s:Fault><faultcode>s:" & code & "</faultcode><faultstring>" & SecurityElement.Escape(text) & "</faultstring></s:Fault>"))
    End Function

    Private Function Envelope(body As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><s:Envelope xmlns:s=""" & SoapNamespace & """><s:Body>" & body & "</s:Body></s:Envelope>"
    End Function

    Private Function Send(response As HttpListenerResponse, status As Integer, contentType As String, text As String) As Integer
        Return Send(response, status, contentType, Utf8.GetBytes(text))
    End Function

    Private Function Send(response As HttpListenerResponse, status As Integer, contentType As String, content As Byte()) As Integer
        response.StatusCode = status
        response.ContentType = contentType
        ' Each answer closes its connection: a client of Mono's that reuses a kept-alive connection
        ' this listener has dropped waits out its whole timeout.
        response.KeepAlive = False
        response.ContentLength64 = content.Length
        response.OutputStream.Write(content, 0, content.Length)
        Return status
    End Function

    Private Function Json(value As String) As String
        If value Is Nothing Then Return "null"
        Dim result As New StringBuilder("""")
        For Each c In value
            If c = """"c OrElse c = "\"c Then
                result.Append("\"c).Append(c)
            ElseIf c = ControlChars.Lf Then
                result.Append("\n")
            ElseIf c = ControlChars.Cr Then
                result.Append("\r")
            ElseIf c = ControlChars.Tab Then
                result.Append("\t")
            ElseIf c < " "c Then
                result.AppendFormat("\u{0:x4}", AscW(c))
            Else
                result.Append(c)
            End If
        Next
        Return result.Append(""""c).ToString()
    End Function
End Module
