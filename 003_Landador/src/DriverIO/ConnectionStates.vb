' Connection states with explicit values. Disconnected is 0, so an unset field reads Disconnected.
Imports System

Namespace DriverIO
    Public Enum ConnectionStates
        Disconnected = 0
        Connected = 1
        WaitingResponse = 2
        Connecting = 3
    End Enum
End Namespace
