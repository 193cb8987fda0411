Namespace Controlli
    ''' <summary>
    ''' Informazioni sul gestore dell'evento "Clipboard Changed" in base alla gestione del messaggi di Windows
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerDisplay("HWnd = {_hwnd} DHWnd = {_dhwnd}")> _
    Public Class ClipboardEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Set only in the constructor, so each instance describes a single clipboard change.
        ''' </summary>
        Private ReadOnly _hWnd As IntPtr
        Private ReadOnly _sWnd As IntPtr

        ''' <summary>
        ''' Both handles are stored as given, with no check for IntPtr.Zero.
        ''' </summary>
        Public Sub New(ByVal hookedWindow As IntPtr, ByVal sourceWindow As IntPtr)
            _hWnd = hookedWindow
            _sWnd = sourceWindow
        End Sub

        ''' <summary>
        ''' [get] Informazioni sulla finestra in cui si è verificato l'evento "Clipboard Change"
        ''' </summary>
        Public ReadOnly Property HookedWindow() As IntPtr
            Get
                Return _hWnd
            End Get
        End Property

        ''' <summary>
        ''' [get] Informazioni sulla finestra che ha modificato il contenuto degli appunti di Windows (Source Window)
        ''' </summary>
        Public ReadOnly Property SourceWindow() As IntPtr
            Get
                Return _sWnd
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The constructors mirror System.Exception, so a message and an inner exception pass through
    ''' unchanged.
    ''' </summary>
    <System.Serializable(), System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class ClipboardHookException
        Inherits System.Exception

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal ex As System.Exception)
            MyBase.New(message, ex)
        End Sub
        ''' <summary>
        ''' The Serializable attribute needs this constructor so the exception can be rebuilt when
        ''' deserialized or passed across an application domain.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

End Namespace
