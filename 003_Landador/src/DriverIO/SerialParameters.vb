Namespace DriverIO


''' <summary>
''' Holds serial settings as given, with no range checks. Port is a number, and StopBits, Parity and
''' FlowControl come from their enums.
''' </summary>
Public Class SerialParameters
    '
    ' Attributi protetti
    '
#Region "Attributi"
    ''' <summary>
    ''' Backing fields for the properties below; the full constructor fills every one of them, and
    ''' the shorter constructor reaches them only by calling it.
    ''' </summary>
    Private mPort As Integer
    Private mBaudRate As Integer
    Private mDataBits As Integer
    Private mStopBits As StopBitEnum
    Private mParity As ParityEnum
    ''' <summary>
    ''' The None initializer runs first, but both constructors assign this field again, so a new
    ''' instance keeps whatever value the full constructor received.
    ''' </summary>
    Private mFlowControl As FlowControlEnum = FlowControlEnum.None
#End Region
    '
    ' Metodi Property
    '
#Region "Properties"
    ''' <summary>
    ''' Each getter returns its field and each setter overwrites it directly, so a later assignment
    ''' replaces the constructor's value unchecked; for example, Port = -1 is stored as -1.
    ''' </summary>
    Public Property Port() As Integer
        Get
            Return mPort
        End Get
        Set(ByVal Value As Integer)
            mPort = Value
        End Set
    End Property

    Public Property BaudRate() As Integer
        Get
            Return mBaudRate
        End Get
        Set(ByVal Value As Integer)
            mBaudRate = Value
        End Set
    End Property

    Public Property DataBits() As Integer
        Get
            Return mDataBits
        End Get
        Set(ByVal Value As Integer)
            mDataBits = Value
        End Set
    End Property

    ''' <summary>
    ''' An enum-typed value can still carry an integer with no named member, and this setter stores
    ''' it unchanged.
    ''' </summary>
    Public Property StopBits() As StopBitEnum
        Get
            Return mStopBits
        End Get
        Set(ByVal Value As StopBitEnum)
            mStopBits = Value
        End Set
    End Property

    Public Property Parity() As ParityEnum
        Get
            Return mParity
        End Get
        Set(ByVal Value As ParityEnum)
            mParity = Value
        End Set
    End Property

    Public Property FlowControl() As FlowControlEnum
        Get
            Return mFlowControl
        End Get
        Set(ByVal Value As FlowControlEnum)
            mFlowControl = Value
        End Set
    End Property
#End Region
    '
    ' Metodi costruttori
    '
#Region "Constructor"
    ''' <summary>
    ''' Arguments are copied one to one into the fields in parameter order, with no conversion.
    ''' </summary>
    Public Sub New(ByVal port As Integer, ByVal baudrate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum, ByVal flowControl As FlowControlEnum)
        mPort = port
        mBaudRate = baudrate
        mDataBits = dataBits
        mStopBits = stopBits
        mParity = parity
        mFlowControl = flowControl
    End Sub

    ''' <summary>
    ''' Same as the full constructor, with FlowControl set to None.
    ''' </summary>
    Public Sub New(ByVal port As Integer, ByVal baudrate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
        ' Me.New must be the first statement in this constructor, so the delegation runs before
        ' anything else here.
        Me.New(port, baudrate, dataBits, stopBits, parity, FlowControlEnum.None)
    End Sub
#End Region
End Class
End Namespace
