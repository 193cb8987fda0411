' Plain data holders for a logging component. One carries a single message and its TipoLog
' category as event data. One stores a log window's placement, its topmost flag and its list
' column widths. One holds six on/off switches, one per message category. Values are stored as
' given, with no range or null checks.
Namespace WelroFen
''' <summary>
''' Message and type are fixed in the constructor and exposed read-only, so a handler cannot change
''' what other handlers of the same event receive.
''' </summary>
Public Class LogEventArgs : Inherits EventArgs
    Private mMessage As String
    Private mType As TipoLog
    Public Sub New(ByVal message As String, ByVal type As TipoLog)
        mMessage = message
        mType = type
    End Sub
    Public ReadOnly Property Message() As String
        Get
            Return mMessage
        End Get
    End Property
    Public ReadOnly Property Type() As TipoLog
        Get
            Return mType
        End Get
    End Property
End Class

''' <summary>
''' Coordinates and sizes are plain integers, and nothing here rejects negative or off-screen
''' values, so code that restores the window must check them itself.
''' </summary>
Public Class LogWindowSetting
    Private mLeft As Integer
    Private mTop As Integer
    Private mWidth As Integer
    Private mHeight As Integer
    ''' <summary>
    ''' The list is created with the object and exposed only through a read-only property. Callers
    ''' therefore fill or clear this same list in place rather than replacing it, and entries keep
    ''' the order they were added in.
    ''' </summary>
    Private mLogColumnsWidths As New List(Of Integer)
    Private mTopMost As Boolean

    Public ReadOnly Property LogColumnsWidths As List(Of Integer)
        Get
            Return mLogColumnsWidths
        End Get
    End Property
    Public Property Left() As Integer
        Get
            Return mLeft
        End Get
        Set(ByVal value As Integer)
            mLeft = value
        End Set
    End Property
    Public Property Top() As Integer
        Get
            Return mTop
        End Get
        Set(ByVal value As Integer)
            mTop = value
        End Set
    End Property
    Public Property Width() As Integer
        Get
            Return mWidth
        End Get
        Set(ByVal value As Integer)
            mWidth = value
        End Set
    End Property
    Public Property Height() As Integer
        Get
            Return mHeight
        End Get
        Set(ByVal value As Integer)
            mHeight = value
        End Set
    End Property
    Public Property TopMost() As Boolean
        Get
            Return mTopMost
        End Get
        Set(ByVal value As Boolean)
            mTopMost = value
        End Set
    End Property
End Class

Public Class OpzioniLog
    ''' <summary>
    ''' Every flag starts True, so the parameterless constructor enables all six categories.
    ''' </summary>
    Private mErrore As Boolean = True
    Private mAvviso As Boolean = True
    Private mDati As Boolean = True
    Private mTrace As Boolean = True
    Private mException As Boolean = True
    Private mInfo As Boolean = True

    Public Property Errore() As Boolean
        Get
            Return mErrore
        End Get
        Set(ByVal value As Boolean)
            mErrore = value
        End Set
    End Property
    Public Property Avviso() As Boolean
        Get
            Return mAvviso
        End Get
        Set(ByVal value As Boolean)
            mAvviso = value
        End Set
    End Property
    Public Property Dati() As Boolean
        Get
            Return mDati
        End Get
        Set(ByVal value As Boolean)
            mDati = value
        End Set
    End Property
    Public Property Trace() As Boolean
        Get
            Return mTrace
        End Get
        Set(ByVal value As Boolean)
            mTrace = value
        End Set
    End Property
    ''' <summary>
    ''' The brackets let the property take the name Exception, which is also a type name.
    ''' </summary>
    Public Property [Exception]() As Boolean
        Get
            Return mException
        End Get
        Set(ByVal value As Boolean)
            mException = value
        End Set
    End Property
    Public Property Info() As Boolean
        Get
            Return mInfo
        End Get
        Set(ByVal value As Boolean)
            mInfo = value
        End Set
    End Property

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Arguments follow the field order, so passing all False gives the same state as New followed
    ''' by SetAll(False).
    ''' </summary>
    Public Sub New(ByVal errore As Boolean, ByVal avviso As Boolean, ByVal dati As Boolean, ByVal trace As Boolean, ByVal [exception] As Boolean, ByVal info As Boolean)
        mErrore = errore
        mAvviso = avviso
        mDati = dati
        mTrace = trace
        mException = [exception]
        mInfo = info
    End Sub

    Public Sub SetAll(ByVal val As Boolean)
        mErrore = val
        mAvviso = val
        mDati = val
        mTrace = val
        mException = val
        mInfo = val
    End Sub
End Class

End Namespace
