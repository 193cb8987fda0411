Imports System.IO
Imports System.IO.Ports

Namespace DriverIO
    ''' <summary>
    ''' Purge actions of PurgeBuffer, with the values of the Win32 PURGE_ flags.
    ''' </summary>
    <Flags>
    Public Enum PurgeBuffersFlags
        TXAbort = 1
        RXAbort = 2
        TXClear = 4
        RXClear = 8
    End Enum

    ''' <summary>
    ''' Serial port used by COM2 and ChannelSerial, on System.IO.Ports.SerialPort. Port is the COM
    ''' number: on Windows it opens COMn; elsewhere the environment variable COMn may name the device
    ''' (for example COM1=/dev/pts/3), else /dev/ttyS(n-1). A pseudo terminal, which Mono's
    ''' SerialPort cannot open, is opened as a plain stream. A reader thread collects the received
    ''' bytes; Read(count) moves count of them into InputStream.
    ''' </summary>
    Public Class RS232
        Private mSerial As SerialPort
        Private mStream As Stream
        Private mInStream As Stream
        Private mReader As Threading.Thread
        Private ReadOnly mInBuffer As New Queue(Of Byte)
        Private mInputStream As Byte() = New Byte() {}

        Public Property Port As Integer = 1
        Public Property BaudRate As Integer = 9600
        Public Property DataBit As Integer = 8
        Public Property Parity As ParityEnum = ParityEnum.None
        Public Property StopBit As StopBitEnum = StopBitEnum.One
        Public Property BufferSize As Integer = 4096
        Public Property FlowControl As FlowControlEnum = FlowControlEnum.None
        Public Property ReadIntervalTimeout As Integer
        Public Property ReadTotalTimeoutMultiplier As Integer
        Public Property ReadTotalTimeoutConstant As Integer
        Public Property WriteTotalTimeoutMultiplier As Integer
        Public Property WriteTotalTimeoutConstant As Integer = 5000

        ''' <summary>Device name of a COM number on this machine.</summary>
        Public Shared Function PortName(ByVal port As Integer) As String
            Dim name As String = Environment.GetEnvironmentVariable("COM" & port)
            If Not String.IsNullOrEmpty(name) Then Return name
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return "COM" & port
            Return "/dev/ttyS" & (port - 1)
        End Function

        <Runtime.InteropServices.DllImport("libc")>
        Private Shared Function realpath(ByVal path As String, ByVal resolved As Text.StringBuilder) As IntPtr
        End Function

        ''' <summary>True for a path that leads to a pseudo terminal (/dev/pts/n), such as a socat link.</summary>
        Private Shared Function IsPseudoTerminal(ByVal name As String) As Boolean
            Dim resolved As New Text.StringBuilder(4096)
            Return name.StartsWith("/") AndAlso realpath(name, resolved) <> IntPtr.Zero AndAlso resolved.ToString().StartsWith("/dev/pts/")
        End Function

        Public Shared Function IsPortAvailable(ByVal port As Integer) As Boolean
            Dim name As String = PortName(port)
            Return SerialPort.GetPortNames().Contains(name) OrElse (name.StartsWith("/") AndAlso File.Exists(name))
        End Function

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return mStream IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property InputStream As Byte()
            Get
                Return mInputStream
            End Get
        End Property

        Public ReadOnly Property InBufferCount As Integer
            Get
                SyncLock mInBuffer
                    Return mInBuffer.Count
                End SyncLock
            End Get
        End Property

        Public Sub Open()
            Close()
            Dim name As String = PortName(Port)
            If IsPseudoTerminal(name) Then
                ' A pseudo terminal refuses the modem-line calls of SerialPort.Open, and Mono keeps
                ' the handle of that failed open. One stream a direction: Mono's FileStream would
                ' write back what it read.
                mStream = New FileStream(name, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
                mInStream = New FileStream(name, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
            Else
                mSerial = New SerialPort(name)
                SetPortSettings()
                SetTimeouts()
                mSerial.Open()
                mStream = mSerial.BaseStream
                mInStream = mStream
            End If
            mReader = New Threading.Thread(AddressOf readLoop) With {.IsBackground = True}
            mReader.Start(mInStream)
        End Sub

        Private Sub readLoop(ByVal stream As Object)
            Dim buffer(BufferSize - 1) As Byte
            Try
                Do
                    Dim n As Integer = CType(stream, Stream).Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    SyncLock mInBuffer
                        For i As Integer = 0 To n - 1
                            mInBuffer.Enqueue(buffer(i))
                        Next
                    End SyncLock
                Loop
            Catch ex As Exception
                ' The port was closed.
            End Try
        End Sub

        Public Sub Close()
            If mStream IsNot Nothing Then
                mStream.Dispose()
                mInStream.Dispose()
                mStream = Nothing
                ' A read blocked on a pseudo terminal outlives its stream and would take the bytes
                ' meant for the next Open: the reader is ended.
                mReader.Abort()
                mReader.Join()
            End If
            If mSerial IsNot Nothing Then
                mSerial.Dispose()
                mSerial = Nothing
            End If
            ClearInputBuffer()
        End Sub

        Public Sub SetPortSettings()
            If mSerial Is Nothing Then Exit Sub
            mSerial.BaudRate = BaudRate
            mSerial.DataBits = DataBit
            mSerial.Parity = CType(CInt(Parity), System.IO.Ports.Parity)
            mSerial.StopBits = If(StopBit = StopBitEnum.Two, StopBits.Two, If(StopBit = StopBitEnum.OneAndHalf, StopBits.OnePointFive, StopBits.One))
            mSerial.Handshake = If(FlowControl = FlowControlEnum.Hardware, Handshake.RequestToSend, If(FlowControl = FlowControlEnum.XOnXOff, Handshake.XOnXOff, Handshake.None))
            If Not mSerial.IsOpen Then
                mSerial.ReadBufferSize = BufferSize
                mSerial.WriteBufferSize = BufferSize
            End If
        End Sub

        Public Sub SetTimeouts()
            If mSerial Is Nothing Then Exit Sub
            mSerial.WriteTimeout = If(WriteTotalTimeoutConstant > 0, WriteTotalTimeoutConstant, SerialPort.InfiniteTimeout)
        End Sub

        Public Sub Write(ByVal bytes As Byte())
            mStream.Write(bytes, 0, bytes.Length)
            mStream.Flush()
        End Sub

        ''' <summary>Moves count received bytes (fewer if fewer are held) into InputStream; returns how many.</summary>
        Public Function Read(ByVal count As Integer) As Integer
            SyncLock mInBuffer
                Dim n As Integer = Math.Min(count, mInBuffer.Count)
                Dim buffer(n - 1) As Byte
                For i As Integer = 0 To n - 1
                    buffer(i) = mInBuffer.Dequeue
                Next
                mInputStream = buffer
                Return n
            End SyncLock
        End Function

        Public Sub ClearInputBuffer()
            SyncLock mInBuffer
                mInBuffer.Clear()
            End SyncLock
        End Sub

        Public Sub PurgeBuffer(ByVal flags As PurgeBuffersFlags)
            If (flags And (PurgeBuffersFlags.RXAbort Or PurgeBuffersFlags.RXClear)) <> 0 Then ClearInputBuffer()
            If IsOpen AndAlso mSerial IsNot Nothing AndAlso (flags And (PurgeBuffersFlags.TXAbort Or PurgeBuffersFlags.TXClear)) <> 0 Then mSerial.DiscardOutBuffer()
        End Sub
    End Class
End Namespace
