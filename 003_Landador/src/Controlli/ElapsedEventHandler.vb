' Handler signature taking the raising sender and an ElapsedEventArgs payload.
Namespace Controlli
    Public Delegate Sub ElapsedEventHandler(sender As Object, e As ElapsedEventArgs)
End Namespace
