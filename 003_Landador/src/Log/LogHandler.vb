Imports System

Namespace Log


    ''' <summary>
    ''' Binds to this namespace's LogEventArgs; WelroFen and DriverIO each define their own.
    ''' </summary>
    Public Delegate Sub LogHandler(sender As Object, e As LogEventArgs)
End Namespace
