' Completion handler signatures for an FTP command, a file size query and a listing query, each
' with its own args type.
Namespace FTP
    Public Delegate Sub CommandCompletedEventHandler(sender As Object, e As CommandCompletedEventArgs)
    Public Delegate Sub GetFileSizeCompletedEventHandler(sender As Object, e As GetFileSizeCompletedEventArgs)
    Public Delegate Sub GetListCompletedEventHandler(sender As Object, e As GetListCompletedEventArgs)
End Namespace
