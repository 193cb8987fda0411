' Defines two read-only event-argument classes that pass a finished operation's result to event
' handlers: a file size as a Long, and the ComandiFTP value of a completed command, each fixed
' when the object is constructed.
Imports System.ComponentModel
Imports System.Net.Security
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates

Namespace FTP

#Region " Classi EventArgs e dlg "

    Public Class GetFileSizeCompletedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Assigned only in the constructor, so handlers cannot change the reported size.
        ''' </summary>
        Private ReadOnly mSize As Long
        Public Sub New(ByVal size As Long)
            MyBase.New()
            mSize = size
        End Sub
        Public ReadOnly Property Size() As Long
            Get
                Return mSize
            End Get
        End Property
    End Class

    Public Class CommandCompletedEventArgs
        Inherits EventArgs

        Private ReadOnly mCmd As ComandiFTP
        Public Sub New(ByVal cmd As ComandiFTP)
            MyBase.New()
            mCmd = cmd
        End Sub
        Public ReadOnly Property Command() As ComandiFTP
            Get
                Return mCmd
            End Get
        End Property
    End Class

#End Region
End Namespace
