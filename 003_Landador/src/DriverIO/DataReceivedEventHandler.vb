' Signature for handlers receiving the sender and the bytes read.
Namespace DriverIO
  Public Delegate Sub DataReceivedEventHandler(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
End Namespace
