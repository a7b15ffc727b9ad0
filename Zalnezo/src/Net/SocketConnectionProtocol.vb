' Names socket connection protocols, with Undefined as the zero default.
Namespace Net

Public Enum SocketConnectionProtocol
    Undefined = 0
    [Socket] = 1
    WebSocket = 2
End Enum

End Namespace
