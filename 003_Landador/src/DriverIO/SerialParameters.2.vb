Namespace DriverIO
''' <summary>
''' Holds serial settings exactly as given. No value is range-checked.
''' </summary>
Public Class SerialParameters

  ''' <summary>
  ''' Each setting lives in a private field behind a property whose getter and setter only read and
  ''' write it, so a value set after construction simply replaces the one passed in.
  ''' </summary>
  Private mPort As Integer
  Public Property Port() As Integer
    Get
      Return mPort
    End Get
    Set(ByVal value As Integer)
      mPort = value
    End Set
  End Property

  Private mBaudRate As Integer
  Public Property BaudRate() As Integer
    Get
      Return mBaudRate
    End Get
    Set(ByVal Value As Integer)
      mBaudRate = Value
    End Set
  End Property

  Private mDataBits As Integer
  Public Property DataBits() As Integer
    Get
      Return mDataBits
    End Get
    Set(ByVal value As Integer)
      mDataBits = value
    End Set
  End Property

  ''' <summary>
  ''' Stop bits and parity are typed by enums rather than integers, yet an integer explicitly cast
  ''' to either enum is still stored unchanged.
  ''' </summary>
  Private mStopBits As StopBitEnum
  Public Property StopBits() As StopBitEnum
    Get
      Return mStopBits
    End Get
    Set(ByVal value As StopBitEnum)
      mStopBits = value
    End Set
  End Property


  Private mParity As ParityEnum
  Public Property Parity() As ParityEnum
    Get
      Return mParity
    End Get
    Set(ByVal value As ParityEnum)
      mParity = value
    End Set
  End Property

  ''' <summary>
  ''' The default is None, which is also what the five-argument constructor passes.
  ''' </summary>
  Private mFlowControl As FlowControlEnum = FlowControlEnum.None
  Public Property FlowControl() As FlowControlEnum
    Get
      Return mFlowControl
    End Get
    Set(ByVal value As FlowControlEnum)
      mFlowControl = value
    End Set
  End Property

  ''' <summary>
  ''' Assigns the fields directly instead of going through the property setters; since those setters
  ''' only assign, the result is the same. With no parameterless constructor, callers must give at
  ''' least port, baud rate, data bits, stop bits and parity.
  ''' </summary>
  Public Sub New(ByVal port As Integer, ByVal baudrate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum, ByVal flowControl As FlowControlEnum)
    MyBase.New()

    mPort = port
    mBaudRate = baudrate
    mDataBits = dataBits
    mStopBits = stopBits
    mParity = parity
    mFlowControl = flowControl

  End Sub

  ''' <summary>
  ''' The same as the full constructor with FlowControl set to None.
  ''' </summary>
  Public Sub New(ByVal port As Integer, ByVal baudrate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
    ' Delegating keeps every field assignment in the full constructor, so a change there reaches
    ' both constructors.
    Me.New(port, baudrate, dataBits, stopBits, parity, FlowControlEnum.None)
  End Sub

End Class
End Namespace
