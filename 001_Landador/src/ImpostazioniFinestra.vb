Imports System.Xml.Serialization

''' <summary>
''' Holds a window's position, size, state, splitter position and two lists of column widths; every
''' setter stores the value as given, with no range check.
''' </summary>
Public Class ImpostazioniFinestra

#Region "Campi"
    Private mLeft As Integer
    Private mTop As Integer
    Private mWidth As Integer
    Private mHeight As Integer
    ''' <summary>
    ''' Starts at Normal, while the four bounds and the splitter position start at zero.
    ''' </summary>
    Private mWindowState As FormWindowState = FormWindowState.Normal
    Private mPosSplitter As Integer
    Private mLogColumnsWidths As New List(Of Integer)
    Private mVarColumnsWidths As New List(Of Integer)
#End Region

    Property Left() As Integer
        Get
            Return mLeft
        End Get
        Set(Value As Integer)
            mLeft = Value
        End Set
    End Property

    Property Top() As Integer
        Get
            Return mTop
        End Get
        Set(Value As Integer)
            mTop = Value
        End Set
    End Property

    Property Width() As Integer
        Get
            Return mWidth
        End Get
        Set(Value As Integer)
            mWidth = Value
        End Set
    End Property

    Property Height() As Integer
        Get
            Return mHeight
        End Get
        Set(Value As Integer)
            mHeight = Value
        End Set
    End Property

    Property WindowState() As FormWindowState
        Get
            Return mWindowState
        End Get
        Set(Value As FormWindowState)
            mWindowState = Value
        End Set
    End Property

    Property PosSplitter() As Integer
        Get
            Return mPosSplitter
        End Get
        Set(Value As Integer)
            mPosSplitter = Value
        End Set
    End Property

    ''' <summary>
    ''' Both lists have no setter: callers change widths by editing the returned list in place, and
    ''' since this class never replaces it, a reference taken earlier stays current.
    ''' </summary>
    ReadOnly Property LogColumnsWidths As List(Of Integer)
        Get
            Return mLogColumnsWidths
        End Get
    End Property

    ReadOnly Property VarColumnsWidths As List(Of Integer)
        Get
            Return mVarColumnsWidths
        End Get
    End Property

End Class
