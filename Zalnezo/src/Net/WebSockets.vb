Imports System
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Runtime.Serialization
Imports System.Net.Sockets

Namespace Net
    Public Class WebSockets
        Public Shared Function FrameMessage(ByVal message As String) As Byte()
            Dim frame As Byte()

            ' Get the length of the message
            Dim messageLength As Int32 = Encoding.UTF8.GetByteCount(message)

            ' This is done to support the varible length of the
            ' message lenght area of the frame.
            frame = New Byte((messageLength + 1) + 1 - 1) {}
            ' 129 sets the FIN bit and opcode 1, so each call yields one complete text frame.
            ' Outgoing frames carry no mask, so the header is 2, 4 or 10 bytes long.
            frame(0) = 129
            Dim lengthBytes As Byte()
            Select Case messageLength
                ' use 1 byte
                Case 0 To 125
                    ' A 5-byte message gives a 7-byte frame: 129, 5, then the payload.
                    frame(1) = CByte(messageLength)
                ' use 3 bytes
                Case 126 To 32767
                    ' A 200-byte message gives a 204-byte frame: 129, 126, 0, 200, then the
                    ' payload.
                    frame(1) = 126
                    ReDim Preserve frame(messageLength + 3)
                    ' The case range stops at 32767, so CShort cannot overflow here.
                    lengthBytes = BitConverter.GetBytes(CShort(messageLength))
                    If BitConverter.IsLittleEndian Then
                        Array.Reverse(lengthBytes)
                    End If

                    Array.Copy(lengthBytes, 0, frame, 2, lengthBytes.Length)
                ' use 9 bytes
                Case 32768 To Int32.MaxValue
                    ' From 32768 bytes up the 8-byte length form is used, so a 40000-byte message
                    ' gives a 40010-byte frame.
                    frame(1) = 127
                    ReDim Preserve frame(messageLength + 9)
                    lengthBytes = BitConverter.GetBytes(CLng(messageLength))
                    If BitConverter.IsLittleEndian Then
                        Array.Reverse(lengthBytes)
                    End If

                    Array.Copy(lengthBytes, 0, frame, 2, lengthBytes.Length)
            End Select

            ' Do the copy job so we get the message 
            ' data in the frame byte array.
            Array.Copy(Encoding.UTF8.GetBytes(message), 0, frame, frame.Length - messageLength, messageLength)
            Return frame
        End Function

        ''' <summary>
        ''' Accepts one text frame and changes the caller's array in place: the extended length
        ''' bytes are reversed and the payload is unmasked. The same array cannot be parsed a second
        ''' time.
        ''' </summary>
        Public Shared Function UnframeMessage(ByVal buffer As Byte()) As String
            Dim message As String

            ' 4 byte is variable and this is the maximum. 
            Dim maskKey As Byte() = New Byte(3) {}
            Dim index As Int32
            Dim masked As Boolean, finL As Int32
            Dim length As Int32

            If buffer.Length < 2 Then Throw New ArgumentException("The frame is incomplete.", "buffer")

            ' get the connection opcode.
            Dim opCode As Byte = CByte(buffer(0) And 127)
            ' The mask 127 keeps the RSV bits. Any frame other than plain text with RSV clear,
            ' such as close, ping, binary or continuation, raises InvalidOpcodeException.
            If opCode <> 1 Then Throw New InvalidOpcodeException()
            If CByte((buffer(1) And 128)) = 128 Then
                masked = True
            Else
                masked = False
            End If
            index = 2
            ' -129 clears the mask bit and leaves the 7-bit length. The values 126 and 127 mean a
            ' 2-byte or an 8-byte length follows.
            length = (buffer(1) And -129)
            Select Case length
                Case 126
                    If buffer.Length < index + 2 Then Throw New ArgumentException("The frame is incomplete.", "buffer")
                    ' The reversal writes back into the buffer itself.
                    If BitConverter.IsLittleEndian Then Array.Reverse(buffer, index, 2)
                    length = BitConverter.ToUInt16(buffer, index)
                    index += 2
                    Exit Select
                Case 127
                    If buffer.Length < index + 8 Then Throw New ArgumentException("The frame is incomplete.", "buffer")
                    Try
                        If BitConverter.IsLittleEndian Then Array.Reverse(buffer, index, 8)
                        ' CInt throws for lengths above Int32.MaxValue. The error is rethrown as a
                        ' plain Exception with the same message.
                        length = CInt(BitConverter.ToInt64(buffer, index))

                    Catch ex As Exception
                        Throw New Exception(ex.Message, ex)
                    End Try
                    index += 8
                    Exit Select
            End Select

            If masked Then
                If buffer.Length < index + 4 Then Throw New ArgumentException("The frame is incomplete.", "buffer")
                For i As Int32 = 0 To 3
                    maskKey(i) = buffer(index + i)
                Next
                index += 4
            End If

            If masked Then
                ' The length is checked against the bytes after the header before unmasking, so
                ' the loop stays inside the array.
                If length < 0 OrElse length > buffer.Length - index Then
                    Throw New ArgumentException("The frame length exceeds the received data.", "buffer")
                End If
                finL = length - 1
                For j As Int32 = 0 To finL
                    ' The key repeats every 4 bytes, so payload byte 5 is XORed with maskKey(1).
                    buffer(j + index) = CByte(buffer(j + index) Xor maskKey(j Mod 4))
                Next
            End If

            ' Decodes the payload length from the payload start, so bytes of a following frame are
            ' not included. Any zero padding left is trimmed next.
            message = Encoding.UTF8.GetString(buffer, index, Math.Min(length, buffer.Length - index))

            ' Null characters begone...
            message = message.Trim(Chr(0))

            Return message
        End Function


        ''' <summary>
        ''' @See http://www.whatwg.org/specs/web-socket-protocol/
        ''' some devices send this so we should handle
        ''' </summary>
        ''' <param name="tcpClient"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ShakeHandsV0(ByVal tcpClient As TcpClient) As Boolean
            Dim networkStream As NetworkStream
            Dim inBuffer() As Byte, outBuffer() As Byte
            Dim md5 As MD5CryptoServiceProvider
            Dim responseKey() As Byte

            networkStream = tcpClient.GetStream

            ' A VB upper bound gives ReceiveBufferSize + 1 bytes. The whole request must arrive in
            ' this single read.
            inBuffer = New Byte(tcpClient.ReceiveBufferSize) {}

            ' Perform read.
            Dim bytes As Int32 = networkStream.Read(inBuffer, 0, tcpClient.ReceiveBufferSize)
            If bytes = 0 Then
                Return False
            End If

            ' Convert the byte array to string and trim off the unused data.
            ' Trimming off the Chr(0) removes additional ascii/utf8 characters
            ' that appear at the end of the string. This causes regex match
            ' failures in Chrome and Safari.
            Dim s As String = Encoding.ASCII.GetString(inBuffer).Trim(Chr(0))

            ' Parse the request and extract the request path, host header, and 
            ' two keys. Currently, only the keys are used in the handshake 
            ' process.
            Dim requestPath As String = New Regex("GET (.*) HTTP.*\r\n").Match(s).Groups(1).Value
            Dim requestHost As String = New Regex("Host: (.*)\r\n").Match(s).Groups(1).Value
            Dim key1 As String = New Regex("Sec-WebSocket-Key1: (.*)\r\n").Match(s).Groups(1).Value
            Dim key2 As String = New Regex("Sec-WebSocket-Key2: (.*)\r\n").Match(s).Groups(1).Value
            Dim origin As String = New Regex("Origin: (.*)\r\n").Match(s).Groups(1).Value

            ' All four headers are required. The path may be empty.
            If key1.Length = 0 OrElse _
               key2.Length = 0 OrElse _
               requestHost.Length = 0 OrElse _
               origin.Length = 0 Then
                Return False
            End If

            ' Parse the keys into integers
            Dim keyInt1() As Byte
            Dim keyInt2() As Byte
            ' ParseKey throws for a key with no digits, more digits than a Long holds, or a
            ' quotient that does not fit a UInt32. Any of these rejects the handshake.
            Try
                keyInt1 = ParseKey(key1)
                keyInt2 = ParseKey(key2)
            Catch ex As Exception
                Return False
            End Try

            ' generate the response key...
            ' creates a 16 byte array that will contain 2 32-bit integers
            ' and 8 bytes to embed the handshake.
            responseKey = New Byte(15) {}

            ' copy the 2 32-bit integers into the array
            Array.Copy(keyInt1, responseKey, 4)
            ' The last 8 bytes read are the request body. They follow the two numbers in the
            ' hashed block.
            Array.Copy(keyInt2, 0, responseKey, 4, 4)

            ' Copy the body of the handshake into the remaing 8 bytes
            Array.Copy(inBuffer, bytes - 8, responseKey, 8, 8)

            ' Perform an MD5 on the response key. Needed for the rest
            ' of the process.
            md5 = Nothing
            Try
                md5 = New MD5CryptoServiceProvider
                outBuffer = md5.ComputeHash(responseKey, 0, 16)
            Catch ex As Exception
                Return False
            Finally
                If md5 IsNot Nothing Then
                    md5.Clear()
                End If
            End Try

            Dim builder As StringBuilder = New StringBuilder
            With builder
                ' AppendLine ends each line with CRLF on Windows. The empty line closes the
                ' headers.
                .AppendLine("HTTP/1.1 101 Web Socket Protocol Handshake")
                .AppendLine("Upgrade: WebSocket")
                .AppendLine("Connection: Upgrade")
                .Append("Sec-WebSocket-Origin: ")
                .AppendLine(origin)
                .Append("Sec-WebSocket-Location: ws://")
                .Append(requestHost)
                .AppendLine(requestPath)
                .AppendLine()
            End With

            inBuffer = Encoding.ASCII.GetBytes(builder.ToString)
            networkStream.Write(inBuffer, 0, inBuffer.Length)
            ' The 16-byte digest goes raw after the blank line, as the response body.
            networkStream.Write(outBuffer, 0, outBuffer.Length)

            Return True
        End Function
        ''' <summary>
        ''' Should work on Chrome and newer
        ''' @See http://tools.ietf.org/id/draft-ietf-hybi-thewebsocketprotocol-06.txt
        ''' </summary>
        ''' <param name="tcpClient"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ShakeHands(ByVal tcpClient As TcpClient) As Boolean
            Dim networkStream As NetworkStream
            Dim inBuffer() As Byte, outBuffer() As Byte
            Dim sha1 As SHA1CryptoServiceProvider
            Dim key As String

            networkStream = tcpClient.GetStream

            inBuffer = New Byte(tcpClient.ReceiveBufferSize) {}

            ' Perform read.
            Dim bytes As Int32 = networkStream.Read(inBuffer, 0, tcpClient.ReceiveBufferSize)
            If bytes = 0 Then
                Return False
            End If

            ' Convert the byte array to string and trim off the unused data.
            ' Trimming off the Chr(0) removes additional ascii/utf8 characters
            ' that appear at the end of the string. This causes regex match
            ' failures in Chrome and Safari.
            Dim s As String = Encoding.ASCII.GetString(inBuffer).Trim(Chr(0))

            ' Parse the request and extract the key
            Dim key1 As String = New Regex("Sec-WebSocket-Key: (.*)\r\n").Match(s).Groups(1).Value

            ' The header match is case-sensitive and needs the exact spelling above.
            If key1.Length = 0 Then
                Return False
            End If
            ' Perform an SHA1 on the key; concatenate the key with the magic string then convert back to bytes
            sha1 = Nothing
            key = String.Empty

            ' The GUID is fixed by the protocol. For the key dGhlIHNhbXBsZSBub25jZQ== the accept
            ' value is s3pPLMBiTxaQ9kYGzzhZRbK+xOo=.
            outBuffer = Encoding.ASCII.GetBytes(key1 & "258EAFA5-E914-47DA-95CA-C5AB0DC85B11")

            Try

                sha1 = New SHA1CryptoServiceProvider
                Dim b() As Byte = sha1.ComputeHash(outBuffer)
                key = Convert.ToBase64String(b)

            Catch ex As Exception
                Return False
            Finally
                If sha1 IsNot Nothing Then
                    sha1.Clear()
                End If
            End Try

            Dim builder As StringBuilder = New StringBuilder
            With builder
                .AppendLine("HTTP/1.1 101 Switching Protocols")
                .AppendLine("Upgrade: websocket")
                .AppendLine("Connection: Upgrade")
                .Append("Sec-WebSocket-Accept: ")
                .AppendLine(key)

                .AppendLine()
            End With
            inBuffer = Encoding.ASCII.GetBytes(builder.ToString)
            networkStream.Write(inBuffer, 0, inBuffer.Length)


            Return True
        End Function
        ''' <summary>
        ''' The digits in the key are joined and divided by its space count. For "1 2 0" that is 120
        ''' / 2 = 60, returned as 00 00 00 3C.
        ''' </summary>
        Private Shared Function ParseKey(ByVal key As String) As Byte()
            Dim combined As Long = Long.Parse(System.Text.RegularExpressions.Regex.Replace(key, "[^0-9]", String.Empty))
            Dim result As UInt32
            Dim spaces As Integer = System.Text.RegularExpressions.Regex.Matches(key, " ").Count
            ' "/" is floating division and CUInt rounds to nearest even. With no spaces the result
            ' is infinity, and CUInt throws OverflowException.
            result = CUInt(combined / spaces)

            ' flip the bytes
            Dim keyBytes() As Byte = BitConverter.GetBytes(result)
            ' The handshake needs each number big-endian, so the bytes are reversed from the
            ' little-endian order of GetBytes.
            Array.Reverse(keyBytes)

            Return keyBytes
        End Function

        <Serializable()> _
        Public Class InvalidOpcodeException
            Inherits Exception
            Public Sub New()
                MyBase.New("An invalid opcode was received from the WebSocket.")
            End Sub
            Public Sub New(ByVal message As String)
                MyBase.New(message)
            End Sub
            Public Sub New(ByVal message As String, ByVal inner As Exception)
                MyBase.New(message, inner)
            End Sub
            ''' <summary>
            ''' Needed so the exception can be rebuilt when it crosses a serialization boundary.
            ''' </summary>
            Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
                MyBase.New(info, context)
            End Sub
        End Class


    End Class
End Namespace
