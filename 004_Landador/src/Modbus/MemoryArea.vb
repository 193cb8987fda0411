Imports System.Xml.Serialization

Namespace Modbus

  ''' <summary>
  ''' One Modbus table of a slave (coils, discrete inputs, input or holding registers) answering
  ''' for the unit number Address. Values are held as on the wire: register i is bytes 2i (high)
  ''' and 2i+1 (low); a bit area keeps one byte per bit. Values of 32 and 64 bits start with the
  ''' high word; BigEndianByte, BigEndianWord and BigEndianDWord swap the bytes of each word, the
  ''' words of each dword and the dwords of each 64-bit value.
  ''' </summary>
  Public Class MemoryArea

    Private mBytes() As Byte = {}

    Public Sub New()
      mVariables = New Variables(Me)
    End Sub

    Public Property Name As String
    Public Property Description As String = String.Empty
    ''' <summary>Unit (slave) number the area answers for, 1 to 255.</summary>
    Public Property Address As Integer = 1
    Public Property Type As DataModel
    Public Property BigEndianByte As Boolean
    Public Property BigEndianWord As Boolean
    Public Property BigEndianDWord As Boolean
    Public Property SaveValues As Boolean

    ''' <summary>While True, writes raise no VariablesChanged.</summary>
    Friend Property SuspendVariableChanged As Boolean

    <XmlIgnore()>
    Public Property ModbusSlave As ModbusSlave

    Private ReadOnly mVariables As Variables
    Public ReadOnly Property Variables As Variables
      Get
        Return mVariables
      End Get
    End Property

    ''' <summary>Number of registers, or of bits in a bit area; kept values stay.</summary>
    Public Property Length As Integer
      Get
        Return mBytes.Length \ 2
      End Get
      Set(ByVal value As Integer)
        ReDim Preserve mBytes(value * 2 - 1)
      End Set
    End Property

    <XmlIgnore()>
    Public ReadOnly Property Bytes As Byte()
      Get
        Return mBytes
      End Get
    End Property

    Public ReadOnly Property IsRegisterArea As Boolean
      Get
        Return Type = DataModel.InputRegisters OrElse Type = DataModel.HoldingRegisters
      End Get
    End Property

    ''' <summary>
    ''' Bit index of a bit area, or bit index Mod 16 of register index \ 16 in a register area.
    ''' </summary>
    Default Public Property Bit(ByVal index As Integer) As Boolean
      Get
        If IsRegisterArea Then Return Utils.Converter.GetBit(UInt16(index \ 16), index Mod 16)
        Return mBytes(index) <> 0
      End Get
      Set(ByVal value As Boolean)
        If IsRegisterArea Then
          Dim w As UShort = UInt16(index \ 16)
          Utils.Converter.SetBit(w, index Mod 16, value)
          UInt16(index \ 16) = w
        Else
          mBytes(index) = If(value, CByte(1), CByte(0))
          changed(index, 1)
        End If
      End Set
    End Property

    Public Property Int16(ByVal register As Integer) As Short
      Get
        Return BitConverter.ToInt16(getBytes(register, 2), 0)
      End Get
      Set(ByVal value As Short)
        setBytes(register, BitConverter.GetBytes(value))
      End Set
    End Property

    Public Property UInt16(ByVal register As Integer) As UShort
      Get
        Return BitConverter.ToUInt16(getBytes(register, 2), 0)
      End Get
      Set(ByVal value As UShort)
        setBytes(register, BitConverter.GetBytes(value))
      End Set
    End Property

    Public Property Int32(ByVal register As Integer) As Integer
      Get
        Return BitConverter.ToInt32(getBytes(register, 4), 0)
      End Get
      Set(ByVal value As Integer)
        setBytes(register, BitConverter.GetBytes(value))
      End Set
    End Property

    Public Property UInt32(ByVal register As Integer) As UInteger
      Get
        Return BitConverter.ToUInt32(getBytes(register, 4), 0)
      End Get
      Set(ByVal value As UInteger)
        setBytes(register, BitConverter.GetBytes(value))
      End Set
    End Property

    Public Property Int64(ByVal register As Integer) As Long
      Get
        Return BitConverter.ToInt64(getBytes(register, 8), 0)
      End Get
      Set(ByVal value As Long)
        setBytes(register, BitConverter.GetBytes(value))
      End Set
    End Property

    Public Property UInt64(ByVal register As Integer) As ULong
      Get
        Return BitConverter.ToUInt64(getBytes(register, 8), 0)
      End Get
      Set(ByVal value As ULong)
        setBytes(register, BitConverter.GetBytes(value))
      End Set
    End Property

    Public Property Real(ByVal register As Integer) As Single
      Get
        Return BitConverter.ToSingle(getBytes(register, 4), 0)
      End Get
      Set(ByVal value As Single)
        setBytes(register, BitConverter.GetBytes(value))
      End Set
    End Property

    Public Property [Double](ByVal register As Integer) As Double
      Get
        Return BitConverter.ToDouble(getBytes(register, 8), 0)
      End Get
      Set(ByVal value As Double)
        setBytes(register, BitConverter.GetBytes(value))
      End Set
    End Property

    ''' <summary>
    ''' Each swap flips one bit of the byte's place in the value: 1 the byte in its word, 2 the
    ''' word in its dword, 4 the dword.
    ''' </summary>
    Private Function swapMask(ByVal n As Integer) As Integer
      Return If(BigEndianByte, 1, 0) Or If(BigEndianWord AndAlso n >= 4, 2, 0) Or If(BigEndianDWord AndAlso n = 8, 4, 0)
    End Function

    ' n bytes from the register on, in BitConverter's (little-endian) order.
    Private Function getBytes(ByVal register As Integer, ByVal n As Integer) As Byte()
      Dim b(n - 1) As Byte
      For k As Integer = 0 To n - 1
        b(n - 1 - k) = mBytes(register * 2 + (k Xor swapMask(n)))
      Next
      Return b
    End Function

    Private Sub setBytes(ByVal register As Integer, ByVal b() As Byte)
      Dim n As Integer = b.Length
      For k As Integer = 0 To n - 1
        mBytes(register * 2 + (k Xor swapMask(n))) = b(n - 1 - k)
      Next
      changed(register, n \ 2)
    End Sub

    Private Sub changed(ByVal start As Integer, ByVal count As Integer)
      If ModbusSlave IsNot Nothing Then ModbusSlave.checkVariableChanged(Me, start, count)
    End Sub

    Public Sub SimulationUpdate()
      For Each var As Variable In mVariables
        var.SimulationUpdate()
      Next
    End Sub

    ''' <summary>The table's Modbus prefix: 0x coils, 1x discrete inputs, 3x input and 4x holding registers.</summary>
    Public Overrides Function ToString() As String
      Select Case Type
        Case DataModel.OutputCoils : Return "0x"
        Case DataModel.InputCoils : Return "1x"
        Case DataModel.InputRegisters : Return "3x"
        Case Else : Return "4x"
      End Select
    End Function

  End Class

End Namespace
