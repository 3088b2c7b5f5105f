''' <summary>
''' Names socket events: connected, data sent, data received, socket error.
''' </summary>
Public Enum NotifyCommand
    Connected
    SentData
    ReceivedData
    SocketError
End Enum
