' The client side of a WebSocket (RFC 6455), as much as the Chrome helper needs: the opening
' handshake, and text frames (sent masked, as a client must; read masked or not). Ping is answered,
' close ends the connection.

Imports System.IO
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text

Namespace BrowserHelper

    ''' <summary>
    ''' Handshake must succeed on a stream before SendText or ReadText use it, since neither checks
    ''' for an upgrade. One shared Random supplies both the sixteen-byte handshake nonce and each
    ''' outgoing frame's four-byte mask. ReadText joins the payloads of every frame whose opcode is
    ''' not 8, 9 or 10 until a frame with the FIN bit set, and answers each ping between them with a
    ''' pong carrying the same payload. It gives Nothing when the peer sends close or the stream
    ''' ends partway through a frame.
    ''' </summary>
    Public Module WebSocketClient

        Private Const AcceptGuid As String = "258EAFA5-E914-47DA-95CA-C5AB0DC85B11"
        Private ReadOnly Random As New Random

        ''' <summary>Sends the opening request and checks the 101 answer and its accept key.</summary>
        Public Function Handshake(stream As NetworkStream, host As String) As Boolean
            Dim nonce(15) As Byte
            Random.NextBytes(nonce)
            Dim key = Convert.ToBase64String(nonce)
            Dim crlf = Chr(13) & Chr(10)
            Dim request = "GET / HTTP/1.1" & crlf &
                          "Host: " & host & crlf &
                          "Upgrade: websocket" & crlf &
                          "Connection: Upgrade" & crlf &
                          "Sec-WebSocket-Key: " & key & crlf &
                          "Sec-WebSocket-Version: 13" & crlf &
                          "Origin: chrome-extension://browserhelper" & crlf & crlf
            Dim bytes = Encoding.ASCII.GetBytes(request)
            stream.Write(bytes, 0, bytes.Length)

            ' The answer ends at an empty line; the vault may end its lines with LF alone.
            Dim answer As New StringBuilder
            Do
                Dim b = stream.ReadByte()
                If b < 0 Then Return False
                answer.Append(ChrW(b))
                Dim s = answer.ToString()
                If s.EndsWith(crlf & crlf, StringComparison.Ordinal) OrElse s.EndsWith(Chr(10) & Chr(10), StringComparison.Ordinal) Then Exit Do
                If answer.Length > 8192 Then Return False
            Loop
            Dim lines = answer.ToString().Split({Chr(10)}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.TrimEnd(Chr(13))).ToArray()
            If lines.Length = 0 OrElse Not lines(0).StartsWith("HTTP/1.1 101", StringComparison.Ordinal) Then Return False

            Dim expected As String
            Using sha1 = New SHA1Managed
                expected = Convert.ToBase64String(sha1.ComputeHash(Encoding.ASCII.GetBytes(key & AcceptGuid)))
            End Using
            For Each line In lines
                Dim colon = line.IndexOf(":"c)
                If colon > 0 AndAlso String.Equals(line.Substring(0, colon).Trim(), "Sec-WebSocket-Accept", StringComparison.OrdinalIgnoreCase) Then
                    Return line.Substring(colon + 1).Trim() = expected
                End If
            Next
            Return False
        End Function

        Public Sub SendText(stream As NetworkStream, text As String)
            SendFrame(stream, 1, Encoding.UTF8.GetBytes(text))
        End Sub

        Private Sub SendFrame(stream As NetworkStream, opcode As Integer, payload As Byte())
            Dim frame As New MemoryStream
            frame.WriteByte(CByte(&H80 Or opcode))
            If payload.Length < 126 Then
                frame.WriteByte(CByte(&H80 Or payload.Length))
            ElseIf payload.Length <= &HFFFF Then
                frame.WriteByte(&H80 Or 126)
                frame.WriteByte(CByte(payload.Length >> 8))
                frame.WriteByte(CByte(payload.Length And &HFF))
            Else
                frame.WriteByte(&H80 Or 127)
                Dim length = CLng(payload.Length)
                For shift = 56 To 0 Step -8
                    frame.WriteByte(CByte((length >> shift) And &HFF))
                Next
            End If
            Dim mask(3) As Byte
            Random.NextBytes(mask)
            frame.Write(mask, 0, 4)
            For i = 0 To payload.Length - 1
                frame.WriteByte(payload(i) Xor mask(i Mod 4))
            Next
            ' One write, so the whole frame goes out in one piece.
            Dim bytes = frame.ToArray()
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>The next text message, or Nothing once the connection closes.</summary>
        Public Function ReadText(stream As NetworkStream) As String
            Dim message As New MemoryStream
            Do
                Dim head = ReadExactly(stream, 2)
                If head Is Nothing Then Return Nothing
                Dim fin = (head(0) And &H80) <> 0
                Dim opcode = head(0) And &HF
                Dim masked = (head(1) And &H80) <> 0
                Dim length = CLng(head(1) And &H7F)
                If length = 126 Then
                    Dim ext = ReadExactly(stream, 2)
                    If ext Is Nothing Then Return Nothing
                    length = (CLng(ext(0)) << 8) Or ext(1)
                ElseIf length = 127 Then
                    Dim ext = ReadExactly(stream, 8)
                    If ext Is Nothing Then Return Nothing
                    length = 0
                    For Each b In ext
                        length = (length << 8) Or b
                    Next
                End If
                Dim mask As Byte() = Nothing
                If masked Then
                    mask = ReadExactly(stream, 4)
                    If mask Is Nothing Then Return Nothing
                End If
                Dim payload = ReadExactly(stream, CInt(length))
                If payload Is Nothing Then Return Nothing
                If masked Then
                    For i = 0 To payload.Length - 1
                        payload(i) = payload(i) Xor mask(i Mod 4)
                    Next
                End If
                Select Case opcode
                    Case 8 ' close
                        Return Nothing
                    Case 9 ' ping
                        SendFrame(stream, 10, payload)
                    Case 10 ' pong
                    Case Else ' text, or its continuation
                        message.Write(payload, 0, payload.Length)
                        If fin Then Return Encoding.UTF8.GetString(message.ToArray())
                End Select
            Loop
        End Function

        Private Function ReadExactly(stream As NetworkStream, count As Integer) As Byte()
            Dim buffer(count - 1) As Byte
            Dim read = 0
            While read < count
                Dim n = stream.Read(buffer, read, count - read)
                If n <= 0 Then Return Nothing
                read += n
            End While
            Return buffer
        End Function

    End Module

End Namespace
