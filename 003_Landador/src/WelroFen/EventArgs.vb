Imports System

Namespace WelroFen


    ''' <summary>
    ''' Takes WelroFen's LogEventArgs, distinct from the same-named Log and DriverIO types.
    ''' </summary>
    Public Delegate Sub LogEventHandler(sender As Object, e As LogEventArgs)
End Namespace
