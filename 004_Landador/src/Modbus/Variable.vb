' Maps one named value onto a location of a MemoryArea and converts between the raw storage and
' typed .NET values: single bits and registers, arrays, 32- and 64-bit numbers and ASCII strings.
' The Value getter decodes from the area's register, bit or byte views according to DataType,
' Address, Bit and Length, and the setter encodes the same way. After writing, the setter reports
' the touched register span to the owning ModbusSlave, which is reached through MemoryArea, so
' logging, notification and ModbusAddress need the variable attached first. SimulationUpdate
' rewrites Value on each call, and DeepClone copies the configuration through XML serialization.
Imports System.ComponentModel
Imports Landador.Extensions
Imports System.Xml.Serialization
Imports System.IO

Namespace Modbus

  ''' <summary>
  ''' Rappresenta una variabile Modbus
  ''' </summary>
  ''' <remarks>
  ''' Ogni Variable è "legata" ad una ben precisa locazione di memoria del ModbusSlave
  ''' </remarks>
  Public Class Variable
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' XmlSerializer requires a public parameterless constructor to rebuild the object in
    ''' DeepClone.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores the fields directly, so bit is not clamped to 0..15 and Length is not reset as the
    ''' property setters would do; MemoryArea stays Nothing until the variable is attached, for
    ''' instance by Variables.Add.
    ''' </summary>
    Friend Sub New(ByVal name As String, ByVal address As UShort, ByVal dataType As ModbusSlaveDataType, ByVal bit As Integer)
      mName = name
      mAddress = address
      mDataType = dataType
      mBit = bit
    End Sub

    Public Event Updated(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' With no target the Updated handlers run synchronously on the caller's thread. Otherwise the
    ''' backing delegate is queued on the target with BeginInvoke, only when at least one handler is
    ''' attached, so this call returns before the handlers run.
    ''' </summary>
    Friend Sub OnUpdated(ByVal target As ISynchronizeInvoke)
      Dim args As EventArgs = EventArgs.Empty
      If target Is Nothing Then
        RaiseEvent Updated(Me, args)
      ElseIf UpdatedEvent IsNot Nothing Then
        target.BeginInvoke(UpdatedEvent, New Object() {Me, args})
      End If
    End Sub

    Public Event PropertyChanged(ByVal obj As Object, ByVal info As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' PropertyChanged is only marshalled to the owning slave's Target; a detached variable, or a
    ''' slave with no Target, raises nothing.
    ''' </summary>
    Private Sub OnNotifyPropertyChanged(ByVal info As String)
      Dim e As New PropertyChangedEventArgs(info)
      If ModbusSlave IsNot Nothing AndAlso ModbusSlave.Target IsNot Nothing Then
        ModbusSlave.Target.BeginInvoke(PropertyChangedEvent, New Object() {Me, e})
      End If
    End Sub

    ''' <summary>
    ''' Messages are dropped when the variable has no MemoryArea or the area has no slave.
    ''' </summary>
    Private Sub OnLog(ByVal message As String, ByVal type As Log.LogType)
      If ModbusSlave IsNot Nothing Then
        ModbusSlave.OnLog(message, type)
      End If
    End Sub

    ''' <summary>
    ''' The text comes from getDesc, so this needs both MemoryArea and its ModbusSlave set; the
    ''' value is rendered with AllToString.
    ''' </summary>
    Private Sub OnLogError(ByVal value As Object)
      OnLog(Risorse.TestiLoc.ErroreScritturaVariabile.FormatWith(getDesc, Utils.Converter.AllToString(value)), Log.LogType.Error)
    End Sub

    <XmlIgnore()>
    Public Property Value() As Object
      Get
        ' Each read decodes fresh from the memory area, so array results are new copies: changing
        ' an element has no effect until the array is assigned back to Value, as doSimulation
        ' does.
        Dim result As Object
        Select Case DataType
          Case ModbusSlaveDataType.TYPE_BOOLEAN
            ' In a register area a single boolean is bit mBit of the 16-bit register at mAddress;
            ' in a bit area the indexer is read at mAddress directly.
            If mMemoryArea.IsRegisterArea Then
              result = Utils.Converter.GetBit(mMemoryArea.Int16(mAddress), mBit)
            Else
              result = mMemoryArea(mAddress)
            End If
          Case ModbusSlaveDataType.TYPE_ARRAY_BOOLEAN
            Dim bools(mLength - 1) As Boolean
            Dim i As Integer
            ' In a register area the indexer takes a flat bit index of register*16 + bit, so
            ' address 3, bit 5 puts element 0 at 53 and element 2 at 55; elements can run past bit
            ' 15 into the next register.
            If mMemoryArea.IsRegisterArea Then
              For i = 0 To mLength - 1
                bools(i) = mMemoryArea(mAddress * 16 + mBit + i)
              Next

            Else
              For i = 0 To mLength - 1
                bools(i) = mMemoryArea(mAddress + i)
              Next
            End If
            result = bools
          Case ModbusSlaveDataType.TYPE_INT
            result = mMemoryArea.Int16(mAddress)
          Case ModbusSlaveDataType.TYPE_ARRAY_INT
            Dim arr(mLength - 1) As Short
            Dim i As Integer
            For i = 0 To mLength - 1
              arr(i) = mMemoryArea.Int16(mAddress + i)
            Next
            result = arr
          Case ModbusSlaveDataType.TYPE_UINT
            result = mMemoryArea.UInt16(mAddress)
          Case ModbusSlaveDataType.TYPE_ARRAY_UINT
            Dim arr(mLength - 1) As UShort
            Dim i As Integer
            For i = 0 To mLength - 1
              arr(i) = mMemoryArea.UInt16(mAddress + i)
            Next
            result = arr
          Case ModbusSlaveDataType.TYPE_LONG
            result = mMemoryArea.Int32(mAddress)
          Case ModbusSlaveDataType.TYPE_ARRAY_LONG
            Dim arr(mLength - 1) As Integer
            Dim i As Integer
            For i = 0 To mLength - 1
              ' 32-bit values occupy two registers each, so element i starts at mAddress + 2*i;
              ' with address 10, element 3 starts at register 16.
              arr(i) = mMemoryArea.Int32(mAddress + 2 * i)
            Next
            result = arr
          Case ModbusSlaveDataType.TYPE_ULONG
            result = mMemoryArea.UInt32(mAddress)
          Case ModbusSlaveDataType.TYPE_ARRAY_ULONG
            Dim arr(mLength - 1) As UInteger
            Dim i As Integer
            For i = 0 To mLength - 1
              arr(i) = mMemoryArea.UInt32(mAddress + 2 * i)
            Next
            result = arr
          Case ModbusSlaveDataType.TYPE_REAL
            result = mMemoryArea.Real(mAddress)
          Case ModbusSlaveDataType.TYPE_ARRAY_REAL
            Dim arr(mLength - 1) As Single
            Dim i As Integer
            For i = 0 To mLength - 1
              arr(i) = mMemoryArea.Real(mAddress + 2 * i)
            Next
            result = arr
          Case ModbusSlaveDataType.TYPE_DOUBLE
            result = mMemoryArea.Double(mAddress)
          Case ModbusSlaveDataType.TYPE_ARRAY_DOUBLE
            Dim arr(mLength - 1) As Double
            Dim i As Integer
            For i = 0 To mLength - 1
              ' 64-bit values span four registers, so element i starts at mAddress + 4*i.
              arr(i) = mMemoryArea.Double(mAddress + 4 * i)
            Next
            result = arr
          Case ModbusSlaveDataType.TYPE_LONG64
            result = mMemoryArea.Int64(mAddress)
          Case ModbusSlaveDataType.TYPE_ARRAY_LONG64
            Dim arr(mLength - 1) As Long
            Dim i As Integer
            For i = 0 To mLength - 1
              arr(i) = mMemoryArea.Int64(mAddress + 4 * i)
            Next
            result = arr
          Case ModbusSlaveDataType.TYPE_ULONG64
            result = mMemoryArea.UInt64(mAddress)
          Case ModbusSlaveDataType.TYPE_ARRAY_ULONG64
            Dim arr(mLength - 1) As ULong
            Dim i As Integer
            For i = 0 To mLength - 1
              arr(i) = mMemoryArea.UInt64(mAddress + 4 * i)
            Next
            result = arr
          Case ModbusSlaveDataType.TYPE_STRING
            Dim temp(mLength - 1) As Byte
            ' Address counts 16-bit registers, so the text starts at byte mAddress*2 and takes
            ' mLength bytes, one character per byte; address 10 with length 5 reads bytes 20 to
            ' 24.
            Array.Copy(mMemoryArea.Bytes, mAddress * 2, temp, 0, mLength)
            ' The text ends at the first zero byte, so padding written by the setter is not
            ' returned; with no zero byte all mLength bytes are decoded.
            Dim index As Integer = Array.IndexOf(temp, CByte(0))
            If index = -1 Then
              result = Text.Encoding.ASCII.GetString(temp)
            Else
              result = Text.Encoding.ASCII.GetString(temp, 0, index)
            End If
          Case Else
            ' Any other data type reads as the Integer 0.
            result = 0
        End Select
        Return result
      End Get
      Set(ByVal value As Object)
        ' Writes where the getter reads, then raises VariablesChanged once for the whole variable.
        mMemoryArea.SuspendVariableChanged = True
        ' The Finally clears the suspension even when a conversion throws, and because the
        ' notification call sits after the Try block, a failed write propagates without reporting
        ' a change.
        Try
          If DataType = ModbusSlaveDataType.TYPE_STRING Then
            ' The string is encoded as ASCII into a zero-filled buffer of mLength bytes, so longer
            ' text is cut and shorter text is padded: writing "AB" with length 5 stores A, B and
            ' three zero bytes.
            Dim temp(mLength - 1) As Byte, chars() As Byte = Text.Encoding.ASCII.GetBytes(CStr(value))
            Array.Copy(chars, temp, Math.Min(chars.Length, mLength))
            Array.Copy(temp, 0, mMemoryArea.Bytes, mAddress * 2, mLength)
          End If
          ' Array types accept any array and write as many elements as it holds, starting at
          ' mAddress; other types, strings included, pass one value, and a string then matches no
          ' case in the loop below.
          Dim values() As Object = If(IsArrayType, getArrayValues(value), New Object() {value})
          For i As Integer = 0 To values.Length - 1
            Select Case DataType
              Case ModbusSlaveDataType.TYPE_BOOLEAN, ModbusSlaveDataType.TYPE_ARRAY_BOOLEAN
                ' Same indexing as the getter: flat bit index mAddress*16 + mBit + i in register
                ' areas, consecutive bits from mAddress otherwise.
                If mMemoryArea.IsRegisterArea Then mMemoryArea(mAddress * 16 + mBit + i) = CBool(values(i)) Else mMemoryArea(mAddress + i) = CBool(values(i))
              Case ModbusSlaveDataType.TYPE_INT, ModbusSlaveDataType.TYPE_ARRAY_INT
                ' These conversions round fractional input to the nearest integer (halves to even)
                ' and throw OverflowException when out of range; elements written before the
                ' failure stay written.
                mMemoryArea.Int16(mAddress + i) = CShort(values(i))
              Case ModbusSlaveDataType.TYPE_UINT, ModbusSlaveDataType.TYPE_ARRAY_UINT
                mMemoryArea.UInt16(mAddress + i) = CUShort(values(i))
              Case ModbusSlaveDataType.TYPE_LONG, ModbusSlaveDataType.TYPE_ARRAY_LONG
                ' The 32-bit and 64-bit cases use the same strides of 2 and 4 registers as the
                ' getter.
                mMemoryArea.Int32(mAddress + 2 * i) = CInt(values(i))
              Case ModbusSlaveDataType.TYPE_ULONG, ModbusSlaveDataType.TYPE_ARRAY_ULONG
                mMemoryArea.UInt32(mAddress + 2 * i) = CUInt(values(i))
              Case ModbusSlaveDataType.TYPE_REAL, ModbusSlaveDataType.TYPE_ARRAY_REAL
                mMemoryArea.Real(mAddress + 2 * i) = CSng(values(i))
              Case ModbusSlaveDataType.TYPE_DOUBLE, ModbusSlaveDataType.TYPE_ARRAY_DOUBLE
                mMemoryArea.Double(mAddress + 4 * i) = CDbl(values(i))
              Case ModbusSlaveDataType.TYPE_LONG64, ModbusSlaveDataType.TYPE_ARRAY_LONG64
                mMemoryArea.Int64(mAddress + 4 * i) = CLng(values(i))
              Case ModbusSlaveDataType.TYPE_ULONG64, ModbusSlaveDataType.TYPE_ARRAY_ULONG64
                mMemoryArea.UInt64(mAddress + 4 * i) = CULng(values(i))
            End Select
          Next
        Finally
          mMemoryArea.SuspendVariableChanged = False
        End Try
        ' Reports a span of NumElements registers starting at mAddress; without a slave the write
        ' happens silently.
        If ModbusSlave IsNot Nothing Then ModbusSlave.checkVariableChanged(mMemoryArea, mAddress, NumElements)
      End Set
    End Property

    Private Function getDesc() As String
      ' Joins slave name, area name and ModbusAddress with dots and appends the localized type
      ' name, for error messages.
      Return mMemoryArea.ModbusSlave.Name & "." & mMemoryArea.Name & "." & ModbusAddress & " (" & DataTypeToString & ")"
    End Function

    ''' <summary>
    ''' Copies an array of any element type into an Object array so the setter can convert each
    ''' element; a non-array gives Nothing.
    ''' </summary>
    Private Shared Function getArrayValues(ByVal value As Object) As Object()
      If value.GetType.IsArray Then
        Dim ary As Array = DirectCast(value, Array)
        Dim out(ary.Length - 1) As Object
        For i As Integer = 0 To ary.Length - 1
          out(i) = ary.GetValue(i)
        Next
        Return out
      Else
        Return Nothing
      End If
    End Function

    ''' <summary>
    ''' Valore della variabile come stringa (formattato in modo <b>non localizzato</b>)
    ''' </summary>
    Public ReadOnly Property ValueToString() As String
      Get
        ' Goes through the Value getter, so MemoryArea must be set.
        Return Utils.Converter.AllToString(Value)
      End Get
    End Property

    ''' <summary>
    ''' Restituisce o imposta il tipo di dati Modbus
    ''' </summary>
    Public Property DataType() As ModbusSlaveDataType
      Get
        Return mDataType
      End Get
      Set(ByVal value As ModbusSlaveDataType)
        ' Data types ordered before TYPE_ARRAY_BOOLEAN in the enumeration force the length to 1;
        ' other types keep the previous length.
        mDataType = value
        If mDataType < ModbusSlaveDataType.TYPE_ARRAY_BOOLEAN Then mLength = 1
      End Set
    End Property
    Private mDataType As ModbusSlaveDataType

    ''' <summary>
    ''' Restituisce o imposta il numero di byte dell'indirizzo
    ''' </summary>
    Public Property Address() As UShort
      Get
        Return mAddress
      End Get
      Set(ByVal value As UShort)
        mAddress = value
      End Set
    End Property
    Private mAddress As UShort

    ''' <summary>
    ''' Restituisce o imposta il numero di byte dell'indirizzo, <b>base 1</b>
    ''' </summary>
    ''' <remarks>Il valore di questa proprietà dovrebbe coincidere con quanto presente nei file di configurazione di EasyBuilder.</remarks>
    <XmlIgnore()>
    Public Property AddressBase1() As UShort
      Get
        ' Address is zero-based; this view adds 1, so stored address 0 reads as 1.
        Return mAddress + 1
      End Get
      Set(ByVal value As UShort)
        ' Zero is raised to 1 so the stored address cannot go below 0; setting 40 stores 39.
        If value <= 0 Then value = 1
        mAddress = value - 1
      End Set
    End Property

    ''' <summary>
    ''' Restituisce o imposta il riferimento al MemoryArea a cui la variabile é associata
    ''' </summary>
    <XmlIgnore()>
    Public Property MemoryArea() As MemoryArea
      Get
        Return mMemoryArea
      End Get
      Set(ByVal value As MemoryArea)
        mMemoryArea = value
      End Set
    End Property
    Private mMemoryArea As MemoryArea

    ''' <summary>
    ''' Restituisce o imposta il bit (da 0 a 15)
    ''' </summary>
    ''' <remarks>Utilizzato solamente nel caso in cui il tipo di dato sia del tipo booleano o array di booleani</remarks>
    Public Property Bit() As Integer
      Get
        Return mBit
      End Get
      Set(ByVal value As Integer)
        ' Out-of-range bits are clamped rather than rejected: -3 becomes 0 and 20 becomes 15.
        If value < 0 Then value = 0
        If value > 15 Then value = 15
        mBit = value
      End Set
    End Property
    Private mBit As Integer

    ''' <summary>
    ''' Rappresentazione stringa del bit (<b>non localizzato</b>)
    ''' </summary>
    Public ReadOnly Property BitToString() As String
      Get
        ' Only boolean types in a register area show a bit, as two digits, e.g. 07.
        If IsBit Then
          Return mBit.ToString("00")
        Else
          Return String.Empty
        End If
      End Get
    End Property

    ''' <summary>
    ''' Restituisce o imposta la lunghezza (intesa come numero di elementi)
    ''' </summary>
    ''' <remarks>Utilizzato solamente nel caso in cui il tipo di dato sia un array</remarks>
    Public Property Length() As Integer
      Get
        ' Reading can itself reset mLength to 1 when the data type's enumeration value is below 9,
        ' so a length stored for such a type is lost on the first read.
        If mDataType < 9 Then mLength = 1
        Return mLength
      End Get
      Set(ByVal value As Integer)
        ' Lengths are clamped to 1..254: 0 becomes 1 and 300 becomes 254. For TYPE_STRING the
        ' length counts bytes, for array types elements.
        If value < 1 Then
          value = 1
        ElseIf value > 254 Then
          value = 254
        End If
        mLength = value
      End Set
    End Property
    Private mLength As Integer = 1

    ''' <summary>
    ''' Rappresentazione stringa della lunghezza (intesa come numero di elementi) (<b>non localizzato</b>)
    ''' </summary>
    Public ReadOnly Property LengthToString() As String
      Get
        ' Only the string type and the non-boolean array types show a length; TYPE_ARRAY_BOOLEAN
        ' and every scalar type give an empty string.
        Select Case mDataType
          Case ModbusSlaveDataType.TYPE_STRING, ModbusSlaveDataType.TYPE_ARRAY_INT, _
               ModbusSlaveDataType.TYPE_ARRAY_UINT, ModbusSlaveDataType.TYPE_ARRAY_LONG, ModbusSlaveDataType.TYPE_ARRAY_ULONG, _
               ModbusSlaveDataType.TYPE_ARRAY_REAL, ModbusSlaveDataType.TYPE_ARRAY_DOUBLE, _
               ModbusSlaveDataType.TYPE_ARRAY_LONG64, ModbusSlaveDataType.TYPE_ARRAY_ULONG64
            Return mLength.ToString
          Case Else
            Return String.Empty
        End Select
      End Get
    End Property

    ''' <summary>
    ''' Descrizione della variabile
    ''' </summary>
    Public Property Description() As String
      Get
        Return mDescription
      End Get
      Set(ByVal value As String)
        mDescription = value
      End Set
    End Property
    Private mDescription As String = String.Empty

    ''' <summary>
    ''' Definisce se la variabile é modificabile oppure no
    ''' </summary>
    ''' <remarks>Di default le variabili sono scrivibili</remarks>
    Public Property IsWritable() As Boolean
      Get
        Return mIsWritable
      End Get
      Set(ByVal value As Boolean)
        mIsWritable = value
      End Set
    End Property
    Private mIsWritable As Boolean = True

#Region " Simulation "
    ' Parte relativa alla simulazione della variabile
    Private mRandom As Random
    ''' <summary>
    ''' Captured once at construction as time zero of the sine simulation; a copy made by DeepClone
    ''' gets its own, later start time.
    ''' </summary>
    Private ReadOnly mTime As Date = Now

    ''' <summary>
    ''' Tipo di simulazione associata alla variabile
    ''' </summary>
    Public Property Simulation() As SimulationType
      Get
        Return mSimulation
      End Get
      Set(ByVal value As SimulationType)
        mSimulation = value
      End Set
    End Property
    Private mSimulation As SimulationType

    ''' <summary>
    ''' Restituisce o imposta lo step della simulazione (numero reale, di default vale 1)
    ''' </summary>
    Public Property SimulationStep() As Double
      Get
        Return mSimulationStep
      End Get
      Set(ByVal value As Double)
        mSimulationStep = value
      End Set
    End Property
    Private mSimulationStep As Double = 1

    ''' <summary>
    ''' Restituisce o imposta il valore massimo da generare in fase di simulazione (numero reale, di default vale 100)
    ''' </summary>
    Public Property SimulationMax() As Double
      Get
        Return mSimulationMax
      End Get
      Set(ByVal value As Double)
        mSimulationMax = value
      End Set
    End Property
    Private mSimulationMax As Double = 100

    ''' <summary>
    ''' Restituisce o imposta il valore minimo da generare in fase di simulazione (numero reale, di default vale 0)
    ''' </summary>
    Public Property SimulationMin() As Double
      Get
        Return mSimulationMin
      End Get
      Set(ByVal value As Double)
        mSimulationMin = value
      End Set
    End Property
    Private mSimulationMin As Double = 0

    ''' <summary>
    ''' Processa la simulazione
    ''' </summary>
    Public Sub SimulationUpdate()
      ' Aggiorna il valore del tag se necessario
      If mSimulation <> SimulationType.None Then doSimulation()
    End Sub

    ' Agisce in base al tipo di simulazione scelta per il tag
    Private Sub doSimulation()
      ' inizializzo il generatore di numeri casuali
      If mRandom Is Nothing Then
        ' Created once on first use and reused afterwards, seeded with the address plus the
        ' current UTC millisecond (0 to 999).
        mRandom = New Random(mAddress + Date.UtcNow.Millisecond)
      End If
      ' Any failure, such as a conversion overflow when the simulated range exceeds the target
      ' type, is caught and logged through OnLogError with the exception text in place of a value,
      ' so it never propagates to the caller.
      Try
        Select Case DataType
          Case ModbusSlaveDataType.TYPE_BOOLEAN
            Select Case mSimulation
              ' Booleans toggle for Increment and Decrement and take even odds for Random; Sine
              ' leaves them unchanged.
              Case SimulationType.Increment, SimulationType.Decrement
                Value = Not CBool(Value)
              Case SimulationType.Random
                Value = (mRandom.NextDouble < 0.5)
            End Select
          Case ModbusSlaveDataType.TYPE_STRING
            ' Non eseguire niente
          Case Else
            If IsArrayType Then
              Select Case DataType
                Case ModbusSlaveDataType.TYPE_ARRAY_BOOLEAN
                  ' Each array is read once, every element is transformed, then it is written back
                  ' in a single assignment, so one change is reported for the whole array.
                  Dim bools() As Boolean = CType(Value, Boolean())
                  Dim i As Integer
                  Select Case mSimulation
                    Case SimulationType.Increment, SimulationType.Decrement
                      For i = 0 To bools.Length - 1
                        bools(i) = Not bools(i)
                      Next
                    Case SimulationType.Random
                      For i = 0 To bools.Length - 1
                        bools(i) = (mRandom.NextDouble < 0.5)
                      Next
                  End Select
                  Value = bools
                Case ModbusSlaveDataType.TYPE_ARRAY_INT
                  Dim ints() As Short = CType(Value, Short())
                  Dim i As Integer
                  For i = 0 To ints.Length - 1
                    ' getNewVal receives each element widened to Double; converting the result
                    ' back rounds to the nearest integer and throws when out of range.
                    ints(i) = CType(getNewVal(ints(i)), Short)
                  Next
                  Value = ints
                Case ModbusSlaveDataType.TYPE_ARRAY_UINT
                  Dim uints() As UShort = CType(Value, UShort())
                  Dim i As Integer
                  For i = 0 To uints.Length - 1
                    uints(i) = CType(getNewVal(uints(i)), UShort)
                  Next
                  Value = uints
                Case ModbusSlaveDataType.TYPE_ARRAY_LONG
                  Dim longs() As Integer = CType(Value, Integer())
                  Dim i As Integer
                  For i = 0 To longs.Length - 1
                    longs(i) = CType(getNewVal(longs(i)), Integer)
                  Next
                  Value = longs
                Case ModbusSlaveDataType.TYPE_ARRAY_ULONG
                  Dim ulongs() As UInteger = CType(Value, UInteger())
                  Dim i As Integer
                  For i = 0 To ulongs.Length - 1
                    ulongs(i) = CType(getNewVal(ulongs(i)), UInteger)
                  Next
                  Value = ulongs
                Case ModbusSlaveDataType.TYPE_ARRAY_LONG64
                  Dim longs() As Long = CType(Value, Long())
                  Dim i As Integer
                  For i = 0 To longs.Length - 1
                    longs(i) = CType(getNewVal(longs(i)), Long)
                  Next
                  Value = longs
                Case ModbusSlaveDataType.TYPE_ARRAY_ULONG64
                  Dim ulongs() As ULong = CType(Value, ULong())
                  Dim i As Integer
                  For i = 0 To ulongs.Length - 1
                    ulongs(i) = CType(getNewVal(ulongs(i)), ULong)
                  Next
                  Value = ulongs
                Case ModbusSlaveDataType.TYPE_ARRAY_REAL
                  Dim singles() As Single = CType(Value, Single())
                  Dim i As Integer
                  For i = 0 To singles.Length - 1
                    singles(i) = CType(getNewVal(singles(i)), Single)
                  Next
                  Value = singles
                Case ModbusSlaveDataType.TYPE_ARRAY_DOUBLE
                  Dim doubles() As Double = CType(Value, Double())
                  Dim i As Integer
                  For i = 0 To doubles.Length - 1
                    doubles(i) = CType(getNewVal(doubles(i)), Double)
                  Next
                  Value = doubles
              End Select
            Else
              Select Case DataType
                Case ModbusSlaveDataType.TYPE_INT
                  ' Scalars go through Double and back; with the default range 0..100 and step 1,
                  ' a Short of 100 becomes 0 on Increment.
                  Value = CType(getNewVal(CDbl(Value)), Short)
                Case ModbusSlaveDataType.TYPE_UINT
                  Value = CType(getNewVal(CDbl(Value)), UShort)
                Case ModbusSlaveDataType.TYPE_LONG
                  Value = CType(getNewVal(CDbl(Value)), Integer)
                Case ModbusSlaveDataType.TYPE_ULONG
                  Value = CType(getNewVal(CDbl(Value)), UInteger)
                Case ModbusSlaveDataType.TYPE_LONG64
                  Value = CType(getNewVal(CDbl(Value)), Long)
                Case ModbusSlaveDataType.TYPE_ULONG64
                  Value = CType(getNewVal(CDbl(Value)), ULong)
                Case ModbusSlaveDataType.TYPE_REAL
                  Value = CType(getNewVal(CDbl(Value)), Single)
                Case ModbusSlaveDataType.TYPE_DOUBLE
                  Value = CType(getNewVal(CDbl(Value)), Double)
              End Select
            End If
        End Select
      Catch ex As Exception
        OnLogError(ex.ToString)
      End Try
    End Sub

    ' Calcola il nuovo valore DOUBLE in fase di simulazione
    Private Function getNewVal(ByVal val As Double) As Double
      ' Increment and Decrement wrap to the opposite limit instead of clamping: with min 0, max
      ' 100, step 30, 90 becomes 120, which exceeds 100 and restarts at 0; decrementing 10 gives
      ' -20 and restarts at 100.
      Select Case mSimulation
        Case SimulationType.Increment
          val += mSimulationStep
          If val > mSimulationMax Then val = SimulationMin
        Case SimulationType.Decrement
          val -= mSimulationStep
          If val < mSimulationMin Then val = SimulationMax
        Case SimulationType.Random
          ' Uniform in [min, max), since NextDouble is below 1; the incoming value is ignored.
          val = (mSimulationMax - mSimulationMin) * mRandom.NextDouble + mSimulationMin
        Case SimulationType.Sine
          ' Step counts full cycles per minute: with step 1 the period is 60 s, and after 15 s t
          ' is pi/2, giving max. At time zero the value sits midway between min and max.
          Dim t As Double = 2 * Math.PI * (Now - mTime).TotalSeconds * mSimulationStep / 60
          val = (mSimulationMax - mSimulationMin) * (Math.Sin(t) + 1) / 2 + mSimulationMin
      End Select
      Return val
    End Function

#End Region

    ''' <summary>
    ''' Restituisce il ModbusSlave a cui appartiene la variabile
    ''' </summary>
    <XmlIgnore()>
    Public ReadOnly Property ModbusSlave() As ModbusSlave
      Get
        ' Nothing while detached, which the logging and notification helpers check for.
        If Me.mMemoryArea IsNot Nothing Then
          Return Me.mMemoryArea.ModbusSlave
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' Rappresentazione testuale dell'indirizzamento Modbus (<b>non localizzato</b>)
    ''' </summary>
    Public ReadOnly Property ModbusAddress() As String
      Get
        ' Restituisce l'indirizzamento completo della registrazione a partire da 0
        Dim out As String = mMemoryArea.ToString() & AddressBase1.ToString("00000")

        ' The text is the area's ToString followed by the five-digit base-1 address; only a single
        ' boolean in a register area gets a bit suffix, so address 9, bit 3 ends in 00010:03.
        If mMemoryArea.IsRegisterArea AndAlso mDataType = ModbusSlaveDataType.TYPE_BOOLEAN Then
          out &= ":" & mBit.ToString("00")
        End If

        Return out
      End Get
    End Property

    ''' <summary>
    ''' Restituisce o imposta il nome della variabile
    ''' </summary>
    Public Property Name() As String
      Get
        Return mName
      End Get
      Set(ByVal value As String)
        mName = value
      End Set
    End Property
    Private mName As String

    ''' <summary>
    ''' Rappresentazione stringa del tipo di dati della variabile
    ''' </summary>
    Public ReadOnly Property DataTypeToString() As String
      Get
        ' The enumeration member name serves as the resource key; ResourceManager returns Nothing
        ' when no entry matches.
        Return Risorse.TestiLoc.ResourceManager.GetString(mDataType.ToString)
      End Get
    End Property

    ''' <summary>
    ''' Restituisce il numero di registri (single o doubleword)
    ''' </summary>
    <XmlIgnore()>
    Public ReadOnly Property NumElements() As Integer
      Get
        ' Counts the 16-bit registers, or single bits in a bit area, that the variable covers; the
        ' setter reports this span.
        Select Case mDataType
          Case ModbusSlaveDataType.TYPE_BOOLEAN, ModbusSlaveDataType.TYPE_INT, ModbusSlaveDataType.TYPE_UINT
            Return mNumElementsType
          Case ModbusSlaveDataType.TYPE_ARRAY_INT, ModbusSlaveDataType.TYPE_ARRAY_UINT
            Return mNumElementsType * mLength
          Case ModbusSlaveDataType.TYPE_ARRAY_BOOLEAN
            If mMemoryArea.IsRegisterArea Then
              ' Packed bits: 20 booleans need Ceiling(20/16) = 2 registers.
              Return Math.Ceiling(mLength / 16)
            Else
              Return mNumElementsType * mLength
            End If
          Case ModbusSlaveDataType.TYPE_LONG, ModbusSlaveDataType.TYPE_ULONG, ModbusSlaveDataType.TYPE_REAL
            Return 2
          Case ModbusSlaveDataType.TYPE_ARRAY_LONG, ModbusSlaveDataType.TYPE_ARRAY_ULONG, ModbusSlaveDataType.TYPE_ARRAY_REAL
            Return 2 * mLength
          Case ModbusSlaveDataType.TYPE_DOUBLE, ModbusSlaveDataType.TYPE_LONG64, ModbusSlaveDataType.TYPE_ULONG64
            Return 2 * 2
          Case ModbusSlaveDataType.TYPE_ARRAY_DOUBLE, ModbusSlaveDataType.TYPE_ARRAY_LONG64, ModbusSlaveDataType.TYPE_ARRAY_ULONG64
            Return 2 * 2 * mLength
          Case ModbusSlaveDataType.TYPE_STRING
            ' Two characters per register: length 5 needs 3.
            Return Math.Ceiling(mLength / 2)
          Case ModbusSlaveDataType.TYPE_BAD
            Return 0
          Case Else
            Return mNumElementsType
        End Select
      End Get
    End Property
    Private Const mNumElementsType As Integer = 1

    Public Overrides Function ToString() As String
      ' Returns an empty string rather than Nothing when no name is set.
      If String.IsNullOrEmpty(mName) Then
        Return String.Empty
      Else
        Return mName
      End If
    End Function

    Public ReadOnly Property IsBit() As Boolean
      Get
        ' Needs MemoryArea; true only for boolean types in a register area, where Bit selects the
        ' bit.
        If mMemoryArea.IsRegisterArea Then
          Return (mDataType = ModbusSlaveDataType.TYPE_BOOLEAN OrElse mDataType = ModbusSlaveDataType.TYPE_ARRAY_BOOLEAN)
        Else
          Return False
        End If
      End Get
    End Property

    Public ReadOnly Property IsArrayType() As Boolean
      Get
        ' TYPE_STRING is not listed, so the setter passes a string as a single value.
        Select Case mDataType
          Case _
          ModbusSlaveDataType.TYPE_ARRAY_BOOLEAN, _
          ModbusSlaveDataType.TYPE_ARRAY_INT, _
          ModbusSlaveDataType.TYPE_ARRAY_UINT, _
          ModbusSlaveDataType.TYPE_ARRAY_LONG, _
          ModbusSlaveDataType.TYPE_ARRAY_ULONG, _
          ModbusSlaveDataType.TYPE_ARRAY_REAL, _
          ModbusSlaveDataType.TYPE_ARRAY_DOUBLE, _
          ModbusSlaveDataType.TYPE_ARRAY_LONG64, _
          ModbusSlaveDataType.TYPE_ARRAY_ULONG64
            Return True
          Case Else
            Return False
        End Select
      End Get
    End Property

    ''' <summary>
    ''' Restituisce una copia della variabile
    ''' </summary>
    Public Function DeepClone() As Variable
      ' XmlSerializer copies only public read/write properties not marked XmlIgnore, so the clone
      ' keeps name, type, address, bit, length, description, writability and simulation settings
      ' but has no MemoryArea and holds no value; runtime state such as the random generator
      ' starts fresh.
      Dim ms As New MemoryStream
      Dim serializer As New XmlSerializer(Me.GetType)
      serializer.Serialize(ms, Me)
      ms.Position = 0
      Return DirectCast(serializer.Deserialize(ms), Variable)
    End Function

  End Class

End Namespace
