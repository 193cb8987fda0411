' Handler signature for data events, taking the sender and a DataEventArgs payload.
Namespace DriverIO

    Public Delegate Sub DataEventHandler(sender As Object, e As DataEventArgs)
End Namespace
