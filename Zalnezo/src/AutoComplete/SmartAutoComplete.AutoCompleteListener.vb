Option Explicit On
Option Strict On

Imports System.Text
Imports System.Threading

Imports Zalnezo.List
Imports Zalnezo.Marshal
Imports Zalnezo.Net

Namespace AutoComplete
Partial Public Class SmartAutoComplete

    ''' <summary>
    ''' Fill in a form value for a particular element. The best match based on the provided values parameter
    ''' is given for controls that support single values (e.g. textbox, textarea, select). For select controls
    ''' the value provided that most closely resembles an option in the list of values provided is selected.
    ''' </summary>
    ''' <param name="element">The HTML element to be autocompleted with the best match of the provided values.</param>
    ''' <param name="values">A list of values, the best matching value of which will be used to fill in the provided HTML element control.</param>
    Private Shared Sub SetControlText(ByVal element As IHTMLElement, ByVal ParamArray values() As String)
        ' element or values cannot be null
        If element Is Nothing OrElse values.Length = 0 Then
            Return
        End If

        Dim tagName, currentValue As String
        Dim maxSimilarity As Single
        tagName = element.TagName.ToLowerInvariant()
        Select Case tagName
            ' For 'input' and 'textarea' elements, the textbox is completed with the first 
            ' value that falls below the specified maxlength. If 'maxlength' is not 
            ' specified, the textbox is completed with the first value.
            Case "input", "textarea"
                Dim elementType As String
                If tagName = "input" Then
                    elementType = element.GetAttribute("type").ToLowerInvariant()
                    ' 'input' elements with 'checkbox' or 'radio' input type are not currently handled
                    Select Case elementType
                        Case "button", "checkbox", "file", _
                             "hidden", "image", "radio", _
                             "reset", "submit"
                            Exit Sub
                    End Select
                End If
                Dim maxLength As Integer
                If Int32.TryParse(element.GetAttribute("maxlength"), maxLength) Then
                    For Each currentValue In values
                        If currentValue.Length <= maxLength Then
                            element.ValueAttribute = currentValue
                            Return
                        End If
                    Next
                    'No value provided with a suitable length for the textbox was found.
                    'Assigning the first value, truncated to the length of the textbox.
                    element.ValueAttribute = values(0).Substring(0, maxLength)
                Else
                    'No maximum length exists for the textbox. Assigning the best match.
                    element.ValueAttribute = values(0)
                End If
            Case "select"
                Dim bestMatchedOption As IHTMLElement = Nothing
                For Each [option] As IHTMLElement In element.All.Tags("option")
                    Dim optionValue As String = Globalization.RemoveDiacritics([option].InnerText)
                    Dim optionSimilarity As Single = 0
                    If Not String.IsNullOrEmpty(optionValue) Then
                        For Each currentValue In values
                            Dim similarity as Single
                            If Not String.IsNullOrEmpty(currentValue) Then
                                ' Reduce the impact of numeric substrings by squaring the similarity coefficient
                                If IsNumeric(optionValue) AndAlso IsNumeric(currentValue) Then
                                    If CType(optionValue, Single) = CType(currentValue, Single) Then
                                        similarity = Single.MaxValue
                                    End If
                                Else
                                    ' Normalize accented characters
                                    currentValue = Globalization.RemoveDiacritics(currentValue)
                                    ' Use a substring length of 3 characters - too small and single letters are matched, too high and false positives
                                    ' are highly matched
                                    similarity = CType(Math.Pow(ComputeStringSimilarity(currentValue, optionValue, 3), 2), Single)
                                End If

                                If similarity > optionSimilarity Then
                                    optionSimilarity = similarity
                                End If
                            End If
                        Next
                    End If

                    If optionSimilarity > maxSimilarity Then
                        maxSimilarity = optionSimilarity
                        bestMatchedOption = [option]
                    End If
                Next
                If bestMatchedOption IsNot Nothing Then
                    bestMatchedOption.SetAttribute("selected", "true")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Calculate the probability that the contents of a form control are associated with the detected context.
    ''' </summary>
    ''' <param name="descriptor">The descriptor to search against the provided tokens</param>
    ''' <param name="tokens">An ordered array of tokens against which the descriptor will be searched.</param>
    ''' <param name="piCutoff">A cutoff for determining if the descriptor is associated with the provided tokens. If the identified probability index does not exceed this
    ''' value, the function suggests no association.</param>
    ''' <returns>Returns a float value indicating the probability that the provided descriptor is associated with the provided array of tokens.</returns>
    Private Shared Function CalculateProbabilityIndex(ByVal descriptor As String, ByRef tokens() As String, Optional ByVal piCutoff As Single = 0) As Single
        If descriptor = String.Empty Then
            Return 0
        End If

        Dim maxPi, curPi, sizeRatio As Single
        'Calculate unambiguous probability index for this descriptor & current context
        descriptor = Globalization.RemoveDiacritics(descriptor)
        descriptor = descriptor.Replace("_"c, " "c)
        For Each token As String In tokens
            Dim index As Integer = descriptor.IndexOf(token, StringComparison.OrdinalIgnoreCase)
            If index > -1 Then
                sizeRatio = CType(token.Length / descriptor.Length, Single)
                curPi = sizeRatio
                'If the token has surrounding punctuation, additional weight is given to the probability index of directly matched substrings
                If index > 0 AndAlso descriptor.IndexOfAny(PunctuationTokens, index - 1, 1) > -1 Then
                    curPi += CType(0.25 * sizeRatio, Single)
                End If
                If index + token.Length < descriptor.Length AndAlso _
                descriptor.IndexOfAny(PunctuationTokens, index + token.Length, 1) > -1 Then
                    curPi += CType(0.25 * sizeRatio, Single)
                End If
            End If
            If curPi > maxPi Then
                maxPi = curPi
            End If
            curPi = 0
        Next
        If maxPi > piCutoff Then
            Return maxPi
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the offset of the maximum value in 'values'. In instances of tie, -1 is returned.
    ''' </summary>
    ''' <param name="values">An array of values</param>
    ''' <returns>Returns the offset of the first maximum value in 'values' if that value is greater than all successive values and the values of all preceding values. 
    ''' If no maximum value is found or there is a tie for maximum values, -1 is returned.</returns>
    Private Shared Function MaxParameter(ByVal ParamArray values As Single()) As Integer
        Dim maxIndex As Integer = 0
        Dim sameValue As Boolean = True
        If values.Length = 0 Then
            Return -1
        End If
        For i As Integer = 1 To values.GetUpperBound(0)
            If values(i) > values(maxIndex) Then
                maxIndex = i
                sameValue = True
            ElseIf values(i) = values(maxIndex) Then
                sameValue = False
            End If
        Next
        If sameValue Then
            Return maxIndex
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Computes the similarity of two strings.
    ''' </summary>
    ''' <param name="strA">The first string to compare</param>
    ''' <param name="strB">The second string to compare</param>
    ''' <param name="minSubstringLength">The minimum length substring to consider. Must be at least 1 character long.</param>
    ''' <returns>Returns a value between 0 and 1.0. The higher the value, the more similar the two strings are. The 
    ''' similarity coefficient is computed by the length of the longest matching substring divided by the length 
    ''' of the longest string provided. For instance, "abcde" and "abcxe" would have a similarity coefficient of 0.60 while 
    ''' "abcde" and "abxde" would have a similarity coefficient of 0.40.</returns>
    Private Shared Function ComputeStringSimilarity(ByVal strA As String, ByVal strB As String, Optional ByVal minSubstringLength As Integer = 1) As Single
        If String.IsNullOrEmpty(strA) OrElse String.IsNullOrEmpty(strB) Then
            Return 0.0
        End If
        If String.Compare(strA, strB, StringComparison.Ordinal) = 0 Then
            Return 1.0
        End If

        Dim i As Integer = 0,
            longestSub As Integer = 0
        Dim shortest As String = Nothing,
            longest As String = Nothing

        If strA.Length <= strB.Length Then
            shortest = strA
            longest = strB
        Else
            shortest = strB
            longest = strA
        End If

        For i = 0 To shortest.Length - 1

            For n As Integer = shortest.Length - i To minSubstringLength Step -1
                If n < longestSub Then
                    Exit For
                End If
                If longest.IndexOf(shortest.Substring(i, n), StringComparison.OrdinalIgnoreCase) > -1 Then
                    If n > longestSub Then
                        longestSub = n
                    End If
                End If

            Next n
        Next i

        Return CType(longestSub / longest.Length, Single)
    End Function

    ''' <summary>
    ''' Returns a formatted display string with a telephone callingCode and telephoneNumber
    ''' </summary>
    ''' <param name="callingCode">The calling code to prepend to the phoneNumber</param>
    ''' <param name="telephoneNumber">The phone number to format</param>
    ''' <param name="extension">The phone extension</param>
    ''' <returns>Returns a string with formatted with callingCode and telephoneNumber values.</returns>
    Public Shared Function GetTelephoneDisplayString(ByVal callingCode As String, ByVal telephoneNumber As String, ByVal [extension] As String) As String
        Dim displayString As New StringBuilder()
        If Not String.IsNullOrEmpty(callingCode) Then
            displayString.Append(callingCode)
            If Not String.IsNullOrEmpty(telephoneNumber) OrElse Not String.IsNullOrEmpty([extension]) Then
                displayString.Append(" "c)
            End If
        End If
        If String.IsNullOrEmpty(telephoneNumber) Then
            Return String.Empty
        End If
        displayString.Append(telephoneNumber)
        If Not String.IsNullOrEmpty([extension]) Then
            displayString.Append(" "c)
        End If
        If Not String.IsNullOrEmpty([extension]) Then
            displayString.Append("x"c)
            displayString.Append([extension])
        End If
        Return displayString.ToString()
    End Function

    ''' <summary>
    ''' Return the appropriate section of a telephone number. For instance, on a telephone number entry field consisting of 3 numeric 
    ''' entry elements (e.g. "555", "555", "5555"), GetTelephoneSection() would return the appropriate segment of the phone number 
    ''' depending on the passed sectionIndex (e.g. the sectionIndex of 2 would return "5555").
    ''' </summary>
    ''' <param name="telephone">The telephone number to process</param>
    ''' <param name="sectionIndex">The zero-based index of the section of the telephone number to be returned</param>
    ''' <param name="sectionElements">A list of IHTMLElement which, when combined, comprise the entirety of the telephone number field.</param>
    ''' <returns>Returns a string containing a phone number section. If the specified section is not found, String.Empty is returned.</returns>
    Private Shared Function GetTelephoneSection(ByVal telephone As String, ByVal sectionIndex As Integer, _
                                                ByVal ParamArray sectionElements() As IHTMLElement) As String
        ' Characters removed from the string providing the telephone number
        Dim junkChars() As Char = {"-"c, "."c, "("c, ")"c, " "c, ","c, _
                                   "/"c, "\"c, ":"c, ";"c, "|"c, "'"c, _
                                   "`"c, """"c, "_"c, "+"c, "["c, "]"c, _
                                   "~"c, "<"c, ">"c}

        Dim compiled As New StringBuilder()
        For Each c As Char In telephone.ToCharArray()
            If Not junkChars.Contains(c) Then
                compiled.Append(c)
            End If
        Next

        Dim cleanString As String = compiled.ToString(),
            sectionValue As String = Nothing
        Dim maxLength As Integer,
            curOffset As Integer

        ' This variable identifies whether the the sectionIndex requested exists within the specified sectionElements
        ' or if one or more of the elements comprising the sectionElements has no fixed length.
        Dim sectionIsFound As Boolean = True

        Try
            ' Calculate the sum of the lengths of all segments preceding the segment specified by 'sectionIndex'
            ' and the length of the section specified by 'sectionIndex' unless any of the sections encountered
            ' up to the requested section does not accept character input with a fixed length. 
            ' In this case, sectionIsFound = False and the telephone number is split by its punctuation instead.
            For i As Integer = 0 To sectionIndex
                If i <= sectionElements.GetUpperBound(0) Then
                    maxLength = Integer.Parse(sectionElements(i).GetAttribute("maxlength"))
                    If i < sectionIndex AndAlso maxLength < Integer.MaxValue Then
                        curOffset += maxLength
                    End If
                    If maxLength = Integer.MaxValue Then
                        sectionIsFound = False
                    End If
                Else
                    sectionIsFound = False
                End If
            Next
            If sectionIsFound Then
                ' Calculate the offset of the element specified as sectionIndex and return the associated section of the telephone number 
                ' Return the section of the telephone number relative to the offset if possible. 
                ' Otherwise, return String.Empty.
                If curOffset < cleanString.Length Then
                    If (curOffset + maxLength) < cleanString.Length Then
                        sectionValue = cleanString.Substring(curOffset, maxLength)
                    Else
                        sectionValue = cleanString.Substring(curOffset, cleanString.Length - curOffset)
                    End If
                Else
                    sectionValue = String.Empty
                End If
                Return sectionValue
            End If
        Catch ex As Exception
            ' Ignore errors caused by failure to parse as integer
        End Try

        ' If the sectionIndex requested is not found or the section lengths cannot be determined, 
        ' the phone number is segmented by junkChars and a value for the desired sectionIndex is searched.
        Dim sections As String() = telephone.Split(junkChars)
        If sectionIndex <= sections.GetUpperBound(0) Then
            Return sections(sectionIndex)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Generate a display-friendly string containing the cardType and maskedCardNumber
    ''' </summary>
    ''' <param name="cardType">The type associated with the provided cardNumber</param>
    ''' <param name="cardNumber">The number of the card to be displayed in masked form</param>
    ''' <param name="maskCardNumber">True if the cardNumber should be masked to show only the last 4 digits. Otherwise, False</param>
    ''' <returns>Returns a string containing a description of the cardType and the cardNumber masked to display only the last 4 digits.</returns>
    Public Shared Function GetCreditCardDisplayString(ByVal cardType As String, ByVal cardNumber As String, Optional ByVal maskCardNumber As Boolean = True) As String
        Dim displayString As New StringBuilder()
        If Not String.IsNullOrEmpty(cardType) Then
            displayString.Append(cardType)
            If Not String.IsNullOrEmpty(cardNumber) Then
                displayString.Append(" "c)
            End If
        End If
        If Not String.IsNullOrEmpty(cardNumber) Then
            If maskCardNumber Then
                ' Hide this card's number, show the last 4 digits only
                If cardNumber.Length >= 4 Then
                    displayString.Append("*"c, cardNumber.Length - 4)
                    displayString.Append(cardNumber.Substring(cardNumber.Length - 4, 4))
                Else
                    displayString.Append("*"c, 4)
                End If
            Else
                ' Show this card's full number
                displayString.Append(cardNumber)
            End If
        End If
        Return displayString.ToString()
    End Function

    ''' <summary>
    ''' The AutoCompleteListener manages a TcpListener which communicates with our custom Chrome extension.
    ''' </summary>
    Public Class AutoCompleteListener
        Private Shared listenerThread As Thread
        Private Const ServerResponseOk As String = "OK"
        Private Const ServerResponseOkSwitchingProtocols As String = "OK_SWITCHING_PROTOCOLS"
        Private Const ServerResponseErrorInvalidCommand As String = "ERROR_INVALID_COMMAND"
        Private Const ServerResponseErrorNoLogin As String = "ERROR_NO_LOGIN"
        Private Const ServerResponseErrorServerBusy As String = "ERROR_SERVER_BUSY"

        Private Shared operationInProgress As Boolean = False
        Private Shared requestStopServer As Boolean = False
        Private Shared waitHandle As AutoResetEvent

        Public Shared Sub StartServer()
            listenerThread = New Thread(AddressOf ListenForClients)
            waitHandle = New AutoResetEvent(False)
            operationInProgress = False
            requestStopServer = False
            With listenerThread
                .IsBackground = True
                .Name = "AutoCompleteListenerThread"
                .Start()
            End With
        End Sub

        Public Shared Sub StopServer()
            If listenerThread IsNot Nothing AndAlso _
            waitHandle IsNot Nothing Then
                requestStopServer = True
                waitHandle.Set()
            End If
            listenerThread = Nothing
        End Sub

        Private Shared Sub ListenForClients()
            Dim tcpListener As System.Net.Sockets.TcpListener

            Try
                tcpListener = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Parse("127.0.0.1"), Options.ApplicationOptions.AutoCompleteListenerPort)
                tcpListener.Start()
            Catch
                ' Failed assigning the listener port. Abort starting the listener.
                Exit Sub
            End Try
            While Not requestStopServer
                tcpListener.BeginAcceptTcpClient(AddressOf AcceptTcpClientCallback, tcpListener)
                waitHandle.WaitOne()
            End While
            If tcpListener IsNot Nothing Then
                tcpListener.Stop()
                tcpListener = Nothing
            End If
            If waitHandle IsNot Nothing Then
                waitHandle.Close()
                waitHandle = Nothing
            End If
        End Sub

        Private Shared Sub AcceptTcpClientCallback(ByVal ar As IAsyncResult)
            Dim protocol As SocketConnectionProtocol
            Dim socketBuffer() As Byte
            Dim socketString As String
            Try
                Using tcpClient As System.Net.Sockets.TcpClient = CType(ar.AsyncState, System.Net.Sockets.TcpListener).EndAcceptTcpClient(ar)
                    waitHandle.Set()
                    protocol = SocketConnectionProtocol.Undefined
                    Try
                        ReDim socketBuffer(tcpClient.ReceiveBufferSize - 1)
                        tcpClient.Client.Receive(socketBuffer, socketBuffer.Length, System.Net.Sockets.SocketFlags.Peek)
                        socketString = Encoding.ASCII.GetString(socketBuffer)
                        If socketString.IndexOf("Upgrade: websocket", StringComparison.OrdinalIgnoreCase) > -1 Then
                            If WebSockets.ShakeHands(tcpClient) Then
                                protocol = SocketConnectionProtocol.WebSocket
                            Else
                                Exit Try
                            End If
                        Else
                            protocol = SocketConnectionProtocol.Socket
                        End If
                    Catch
                        ' Ignore errors
                    End Try
                    ReceiveMessages(tcpClient, protocol)
                End Using
            Catch
                ' Ignore errors
            End Try
        End Sub

        Private Shared Sub ReceiveMessages(ByVal tcpClient As System.Net.Sockets.TcpClient, ByVal protocol As SocketConnectionProtocol)
            Dim buffer() As Byte
            Dim asyncResult As IAsyncResult
            If protocol = SocketConnectionProtocol.Undefined Then
                Exit Sub
            End If
            Using networkStream As System.Net.Sockets.NetworkStream = tcpClient.GetStream()
                If networkStream.CanRead AndAlso networkStream.CanWrite Then
                    Do While True
                        Using waitHandle As New AutoResetEvent(False)
                            ReDim buffer(tcpClient.ReceiveBufferSize - 1)
                            asyncResult = networkStream.BeginRead(buffer, _
                                             0, buffer.Length, AddressOf ReadCallback, _
                                             New ReadStateObject(buffer, tcpClient, protocol, waitHandle))
                            waitHandle.WaitOne()
                            If CType(asyncResult.AsyncState, ReadStateObject).DisconnectClient Then
                                Exit Do
                            End If
                        End Using
                    Loop
                End If
            End Using
        End Sub

        Private Class ReadStateObject
            Private _Buffer As Byte()
            Private _Client As System.Net.Sockets.TcpClient
            Private _DisconnectClient As Boolean = False
            Private _Protocol As SocketConnectionProtocol
            Private _WaitHandle As AutoResetEvent

            Public Property Buffer As Byte()
                Get
                    Return _Buffer
                End Get
                Set(value As Byte())
                    _Buffer = value
                End Set
            End Property

            Public ReadOnly Property Client As System.Net.Sockets.TcpClient
                Get
                    Return _Client
                End Get
            End Property

            Public Property DisconnectClient As Boolean
                Get
                    Return _DisconnectClient
                End Get
                Set(value As Boolean)
                    _DisconnectClient = value
                End Set
            End Property

            Public ReadOnly Property Protocol As SocketConnectionProtocol
                Get
                    Return _Protocol
                End Get
            End Property

            Public ReadOnly Property WaitHandle As AutoResetEvent
                Get
                    Return _WaitHandle
                End Get
            End Property

            Public Sub New(ByVal buffer() As Byte, ByVal client As System.Net.Sockets.TcpClient, ByVal protocol As SocketConnectionProtocol, _
                           ByVal waitHandle As AutoResetEvent)
                _Buffer = buffer
                _Client = client
                _Protocol = protocol
                _WaitHandle = waitHandle
            End Sub
        End Class

        Private Shared Sub ReadCallback(ByVal ar As IAsyncResult)
            Dim command, message As String
            Dim networkStream As System.Net.Sockets.NetworkStream
            Dim readBufferOffset, readDataLength As Integer
            Dim stateObject As ReadStateObject
            stateObject = CType(ar.AsyncState, ReadStateObject)
            networkStream = stateObject.Client.GetStream()
            Dim bytesRead As Integer
            readDataLength = stateObject.Buffer.Length

            Try
                readBufferOffset = networkStream.EndRead(ar)
                If readBufferOffset = 0 Then
                    stateObject.DisconnectClient = True
                End If

                Do While networkStream.DataAvailable
                    ReDim Preserve stateObject.Buffer(readBufferOffset + readDataLength - 1)
                    bytesRead = networkStream.Read(stateObject.Buffer, readBufferOffset, readDataLength)
                    If bytesRead = 0 Then
                        stateObject.DisconnectClient = True
                        Exit Do
                    End If
                    readBufferOffset += bytesRead
                Loop
            Catch e As Exception
                stateObject.DisconnectClient = True
            End Try

            message = String.Empty
            If Not stateObject.DisconnectClient Then
                Select Case stateObject.Protocol
                    Case SocketConnectionProtocol.Socket
                        message = Encoding.UTF8.GetString(stateObject.Buffer)
                        message = message.Trim(Chr(0))
                    Case SocketConnectionProtocol.WebSocket
                        message = WebSockets.UnframeMessage(stateObject.Buffer)
                End Select
            End If
            Dim commandRegex As New System.Text.RegularExpressions.Regex("Command: (.*)\r\n")
            command = commandRegex.Match(message).Groups(1).Value

            ' Connections are persisted if the command 'xxx-this-connection' is used to specify a persistent connection to the Chrome browser extension.
            ' Otherwise, responses are written to their respective connections and the connection is disposed.
            If Not stateObject.DisconnectClient Then
                Select Case command
                    Case "autocomplete-password-this-connection"
                        ' Persistent connection
                        If operationInProgress Then
                            SendResponse(ServerResponseErrorServerBusy, networkStream, stateObject.Protocol)
                            MsgBox(Strings.GetString("AutoCompleteListenerOperationInProgressMessage"), vbCritical Or vbSystemModal, Application.ProductName)
                        Else
                            ChromeInterface.ConnectionManager.ConnectExistingTcpClient(stateObject.Client)
                            AutoCompletePassword(networkStream, stateObject.Protocol, ServerResponseOkSwitchingProtocols)
                            ' Close and dispose of the TcpClient
                            ChromeInterface.Disconnect()
                        End If
                    Case "autocomplete-identity-this-connection"
                        ' Persistent connection
                        If operationInProgress Then
                            SendResponse(ServerResponseErrorServerBusy, networkStream, stateObject.Protocol)
                            MsgBox(Strings.GetString("AutoCompleteListenerOperationInProgressMessage"), vbCritical Or vbSystemModal, Application.ProductName)
                        Else
                            ChromeInterface.ConnectionManager.ConnectExistingTcpClient(stateObject.Client)
                            AutoCompleteIdentity(networkStream, stateObject.Protocol, ServerResponseOkSwitchingProtocols)
                            ' Close and dispose of the TcpClient
                            ChromeInterface.Disconnect()
                        End If
                End Select
            End If
            stateObject.WaitHandle.Set()

            If stateObject.DisconnectClient Then
                Exit Sub
            End If

            Select Case command
                Case "autocomplete-password"
                    If operationInProgress Then
                        SendResponse(ServerResponseErrorServerBusy, networkStream, stateObject.Protocol)
                        MsgBox(Strings.GetString("AutoCompleteListenerOperationInProgressMessage"), vbCritical Or vbSystemModal, Application.ProductName)
                    Else
                        AutoCompletePassword(networkStream, stateObject.Protocol)
                    End If
                Case "autocomplete-identity"
                    If operationInProgress Then
                        SendResponse(ServerResponseErrorServerBusy, networkStream, stateObject.Protocol)
                        MsgBox(Strings.GetString("AutoCompleteListenerOperationInProgressMessage"), vbCritical Or vbSystemModal, Application.ProductName)
                    Else
                        AutoCompleteIdentity(networkStream, stateObject.Protocol)
                    End If
                Case "autocomplete-password-this-connection"
                    ' Persistent connection, already handled above
                Case "autocomplete-identity-this-connection"
                    ' Persistent connection, already handled above
                Case "get-process-id"
                    Dim processId As Integer = Process.GetCurrentProcess.Id
                    SendResponse(processId.ToString(), networkStream, stateObject.Protocol)
                Case Else
                    SendResponse(ServerResponseErrorInvalidCommand, networkStream, stateObject.Protocol)
            End Select
        End Sub

        Private Shared Function SendResponse(ByVal response As String, ByVal ns As System.Net.Sockets.NetworkStream, ByVal protocol As SocketConnectionProtocol) As Boolean
            Dim responseBuffer() As Byte

            Try
                responseBuffer = Nothing
                response = "Response: " & response & vbCrLf
                Select Case protocol
                    Case SocketConnectionProtocol.Socket
                        responseBuffer = Encoding.UTF8.GetBytes(response)
                    Case SocketConnectionProtocol.WebSocket
                        responseBuffer = WebSockets.FrameMessage(response)
                    Case Else
                        Return False
                End Select
                ns.Write(responseBuffer, 0, responseBuffer.Length)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Shared Function AutoCompletePassword(ByVal ns As System.Net.Sockets.NetworkStream, ByVal protocol As SocketConnectionProtocol) As Boolean
            Return AutoCompletePassword(ns, protocol, ServerResponseOk)
        End Function

        Private Delegate Function AutoCompletePasswordCallback(ByVal ns As System.Net.Sockets.NetworkStream, ByVal protocol As SocketConnectionProtocol, ByVal response As String) As Boolean

        Private Shared Function AutoCompletePassword(ByVal ns As System.Net.Sockets.NetworkStream, ByVal protocol As SocketConnectionProtocol, ByVal response As String) As Boolean
            If Win32.MessageListener.InvokeRequired Then
                Dim d As New AutoCompletePasswordCallback(AddressOf AutoCompletePassword)
                Win32.MessageListener.Invoke(d, New Object() {ns, protocol, response})
            Else
                Try
                    operationInProgress = True
                    If Users.CurrentUser Is Nothing Then
                        If Not SendResponse(ServerResponseErrorNoLogin, ns, protocol) Then
                            Return False
                        End If
                        MsgBox(Strings.GetString("AutoCompleteListenerNoLoginMessage"), vbCritical Or vbSystemModal, Application.ProductName)
                        Return True
                    Else
                        If Not SendResponse(response, ns, protocol) Then
                            Return False
                        End If
                    End If

                    'The foreground window handle must be stored before a password-selection dialog is generated.
                    'The foreground window doesn't become active again correctly when clicking within the webbrowser element.
                    Dim webBrowserHwnd As IntPtr = Win32.GetForegroundWindow()

                    If Not Security.CheckKeys(Users.CurrentUser, Nothing, Users.CurrentUser.RequireAuthenticationAutoComplete) Then
                        Return True
                    End If
                    AutoCompleteRecord(Users.CurrentUser, Nothing, False, webBrowserHwnd, False)
                    Return True
                Catch
                    Return False
                Finally
                    operationInProgress = False
                End Try
            End If
        End Function

        Private Shared Function AutoCompleteIdentity(ByVal ns As System.Net.Sockets.NetworkStream, ByVal protocol As SocketConnectionProtocol) As Boolean
            Return AutoCompleteIdentity(ns, protocol, ServerResponseOk)
        End Function

        Private Delegate Function AutoCompleteIdentityCallback(ByVal ns As System.Net.Sockets.NetworkStream, ByVal protocol As SocketConnectionProtocol, ByVal response As String) As Boolean

        Private Shared Function AutoCompleteIdentity(ByVal ns As System.Net.Sockets.NetworkStream, ByVal protocol As SocketConnectionProtocol, ByVal response As String) As Boolean
            If Win32.MessageListener.InvokeRequired Then
                Dim d As New AutoCompleteIdentityCallback(AddressOf AutoCompleteIdentity)
                Win32.MessageListener.Invoke(d, New Object() {ns, protocol, response})
            Else
                Try
                    operationInProgress = True
                    If Users.CurrentUser Is Nothing Then
                        If Not SendResponse(ServerResponseErrorNoLogin, ns, protocol) Then
                            Return False
                        End If
                        MsgBox(Strings.GetString("AutoCompleteListenerNoLoginMessage"), vbCritical Or vbSystemModal, Application.ProductName)
                        Return True
                    Else
                        If Not SendResponse(response, ns, protocol) Then
                            Return False
                        End If
                    End If
                    If File.CurrentFile IsNot Nothing AndAlso File.CurrentFile.CountUserRecordAccess(Users.CurrentUser, ListItemType.Identity) = 0 Then
                        MsgBox(Strings.GetString("AutoCompleteListenerNoIdentitiesMessage"), vbInformation Or vbSystemModal, Application.ProductName)
                        Return True
                    End If
                    'The foreground window handle must be stored before a password-selection dialog is generated.
                    'The foreground window doesn't become active again correctly when clicking within the webbrowser element.
                    Dim webBrowserHwnd As IntPtr = Win32.GetForegroundWindow()

                    If Not Security.CheckKeys(Users.CurrentUser, Nothing, Users.CurrentUser.RequireAuthenticationAutoComplete) Then
                        Return True
                    End If
                    'Determine the identity for this record
                    Dim identity As ListItem.Identity = DetermineAutoCompleteIdentity(Users.CurrentUser)
                    If identity Is Nothing Then
                        Return True
                    End If
                    AutoCompleteRecord(Users.CurrentUser, identity, False, webBrowserHwnd, False)
                    Return True
                Catch
                    Return False
                Finally
                    operationInProgress = False
                End Try
            End If
        End Function
    End Class

    Partial Public Class InternetExplorerAutoCompleteClient

    End Class

End Class
End Namespace
