' Logging and message handler signatures, each bound to this namespace's own argument types.
Imports System

Namespace DriverIO

#Region "LogEventArgs"
    Public Delegate Sub LogEventHandler(sender As Object, e As LogEventArgs)
#End Region

#Region "LogMsgEventArgs"
    Public Delegate Sub LogMsgEventHandler(sender As Object, e As LogMsgEventArgs)
#End Region

#Region "MsgEventArgs"
    ''' <summary>
    ''' This shares its name with the Background delegate but is a distinct type, so the two are not
    ''' interchangeable.
    ''' </summary>
    Public Delegate Sub MsgEventHandler(sender As Object, e As MsgEventArgs)
#End Region
End Namespace
