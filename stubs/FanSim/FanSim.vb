' Stand-in for the EC fans on the other end of 001_Landador's fan bus (Driver/DriverProtocollo.vb,
' driven by Driver/Connessione.vb). It plays several fans, each with a bus address (0..31) and a
' group, reachable on 127.0.0.1 over TCP and UDP and on a serial pty, and answers from the values
' it holds.
'
' Request: header, address byte (address in the low 5 bits, function code in the top 3), group,
' 0 to 2 data bytes, checksum. Header bits 5-6 give the number of data bytes (&H15, &H35, &H55).
' Checksum: the XOR of all other bytes, complemented. Codes and their data:
'   0 GetStatus (status index)  1 GetActualSpeed ()  2 SetTargetSpeed (speed 0..255)
'   3 SoftwareReset ()  6 Write (EEPROM address, value)  7 Read (EEPROM address)
' Reply, 20 ms after the request as on a 9600 baud bus (about 11 bytes there and back, and the fan's
' turn-around): &H35, address byte and group echoed, one value byte, checksum. The value is the byte read,
' the actual speed (0..250 = nMax), or the byte written. A bad checksum, an unknown code or an
' address/group pair no fan holds gets no answer.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module FanSim

    Class Fan
        Public Address, Group As Integer
        Public Status(255), Eeprom(255) As Byte
        Public Target As Byte
        Private Actual As Double
        Private Last As DateTime = DateTime.Now

        Sub New(address As Integer, group As Integer)
            Me.Address = address : Me.Group = group
            Status(3) = 200 : Status(4) = 12 : Status(5) = CByte(40 + address) ' DC link V/I, power module °C
            Status(9) = 1 : Status(11) = CByte(50 + address) : Status(14) = CByte(35 + address) ' direction, motor °C, box °C
            Eeprom(20) = &H13 : Eeprom(21) = &H12 : Eeprom(22) = &HD0 ' nMax count 1250000 (1500 rpm), MSB first
            Eeprom(29) = 255 ' rating factor
            Eeprom(36) = &H4 : Eeprom(37) = &HD2 ' 1234 hours operated, MSB first
            Eeprom(38) = 15 : Eeprom(39) = 6 : Eeprom(40) = 21 ' manufactured 15/06/2021
            Dim sn = 210000 + address ' serial number, high byte first
            Eeprom(41) = CByte(sn >> 16) : Eeprom(42) = CByte((sn >> 8) And 255) : Eeprom(43) = CByte(sn And 255)
        End Sub

        ' Actual speed, 0..250 of nMax. It moves toward the target scaled by the rating factor at
        ' 50 steps a second.
        Function ActualSpeed() As Byte
            Dim goal = Target / 255 * Eeprom(29) / 255 * 250
            Dim stepMax = (DateTime.Now - Last).TotalSeconds * 50
            Last = DateTime.Now
            Actual = If(Math.Abs(goal - Actual) <= stepMax, goal, Actual + Math.Sign(goal - Actual) * stepMax)
            Return CByte(Math.Round(Actual))
        End Function

        ' Status indexes 6 and 16 give the target set, 7 the actual speed; the others are held bytes.
        Function ReadStatus(index As Byte) As Byte
            Select Case index
                Case 6, 16 : Return Target
                Case 7 : Return ActualSpeed()
                Case Else : Return Status(index)
            End Select
        End Function
    End Class

    Private ReadOnly Fans As New List(Of Fan)
    Private ReadOnly Gate As New Object

    Function Checksum(frame() As Byte, count As Integer) As Byte
        Dim x As Byte = 255
        For i = 0 To count - 1
            x = x Xor frame(i)
        Next
        Return x
    End Function

    ' Number of data bytes a function code carries, or -1 for a code the fans do not know.
    Function DataCount(code As Integer) As Integer
        Select Case code
            Case 1, 3 : Return 0
            Case 0, 2, 7 : Return 1
            Case 6 : Return 2
            Case Else : Return -1
        End Select
    End Function

    ' The reply to one whole frame, or Nothing when the fans keep silent.
    Function Answer(frame() As Byte, via As String) As Byte()
        Dim hex = BitConverter.ToString(frame)
        Dim n = frame.Length
        If frame(n - 1) <> Checksum(frame, n - 1) Then Console.WriteLine($"{via} => {hex}  bad checksum, no answer") : Return Nothing
        Dim code = frame(1) >> 5, address = frame(1) And &H1F
        Dim fan = Fans.Find(Function(f) f.Address = address AndAlso f.Group = frame(2))
        If DataCount(code) <> n - 4 OrElse fan Is Nothing Then Console.WriteLine($"{via} => {hex}  no fan {address}/{frame(2)} or unknown code {code}, no answer") : Return Nothing
        fan.ActualSpeed() ' brings the speed up to now before a write changes its course
        Dim value As Byte, what As String
        Select Case code
            Case 0 : value = fan.ReadStatus(frame(3)) : what = $"GetStatus[{frame(3)}]"
            Case 1 : value = fan.ActualSpeed() : what = "GetActualSpeed"
            Case 2 : fan.Target = frame(3) : value = frame(3) : what = "SetTargetSpeed"
            Case 3 : fan.Target = 0 : value = 0 : what = "SoftwareReset"
            Case 6 : fan.Eeprom(frame(3)) = frame(4) : value = frame(4) : what = $"Write EEPROM[{frame(3)}]"
            Case Else : value = fan.Eeprom(frame(3)) : what = $"Read EEPROM[{frame(3)}]"
        End Select
        Dim reply() As Byte = {&H35, frame(1), frame(2), value, 0}
        reply(4) = Checksum(reply, 4)
        Console.WriteLine($"{via} => {hex}  <= {BitConverter.ToString(reply)}  fan {address}/{frame(2)} {what} = {value}")
        Return reply
    End Function

    ' Takes the whole frames off the front of buffer and sends the answers; a partial frame stays.
    Sub Process(buffer As List(Of Byte), via As String, send As Action(Of Byte()))
        While buffer.Count > 0
            If (buffer(0) And &H9F) <> &H15 Then buffer.RemoveAt(0) : Continue While ' not a header
            Dim n = 4 + ((buffer(0) >> 5) And 3)
            If buffer.Count < n Then Exit While
            Dim frame = buffer.GetRange(0, n).ToArray()
            buffer.RemoveRange(0, n)
            Dim reply As Byte()
            SyncLock Gate
                reply = Answer(frame, via)
            End SyncLock
            If reply IsNot Nothing Then Thread.Sleep(20) : send(reply)
        End While
    End Sub

    Sub ServeTcp(listener As TcpListener)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(
                Sub()
                    Using client
                        Dim stream = client.GetStream(), buffer As New List(Of Byte), chunk(4095) As Byte
                        Try
                            Do
                                Dim count = stream.Read(chunk, 0, chunk.Length)
                                If count = 0 Then Exit Do
                                buffer.AddRange(chunk.Take(count))
                                Process(buffer, "TCP", Sub(r) stream.Write(r, 0, r.Length))
                            Loop
                        Catch ex As IO.IOException ' the driver closed the link
                        End Try
                    End Using
                End Sub) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Sub ServeUdp(udp As UdpClient)
        Do
            Dim remote As IPEndPoint = Nothing
            Dim datagram = udp.Receive(remote)
            Process(New List(Of Byte)(datagram), "UDP", Sub(r) udp.Send(r, r.Length, remote))
        Loop
    End Sub

    Sub ServeSerial(port As IO.Stream, portOut As IO.Stream)
        Dim buffer As New List(Of Byte), chunk(4095) As Byte
        Do
            Dim count = port.Read(chunk, 0, chunk.Length)
            buffer.AddRange(chunk.Take(count))
            Process(buffer, "COM", Sub(r)
                                       portOut.Write(r, 0, r.Length)
                                       portOut.Flush()
                                   End Sub)
        Loop
    End Sub

    ' "PORT" or "HOST:PORT"; the fans listen on 127.0.0.1 only.
    Function PortOf(text As String) As Integer
        Return CInt(text.Substring(text.LastIndexOf(":"c) + 1))
    End Function

    Sub Main(args() As String)
        Dim tcpPort = 4001, udpPort = 4001, serial As String = Nothing, fanList = "1,2,3"
        For i = 0 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--tcp" : tcpPort = PortOf(args(i + 1))
                Case "--udp" : udpPort = PortOf(args(i + 1))
                Case "--serial" : serial = args(i + 1)
                Case "--fans" : fanList = args(i + 1)
                Case Else : Console.Error.WriteLine("usage: FanSim.exe [--tcp [127.0.0.1:]PORT] [--udp [127.0.0.1:]PORT] [--serial /dev/pts/N] [--fans ADDR[:GROUP],...]") : Environment.Exit(2)
            End Select
        Next
        For Each item In fanList.Split(","c) ' group 1 unless given
            Dim parts = item.Split(":"c)
            Fans.Add(New Fan(CInt(parts(0)) And &H1F, If(parts.Length > 1, CInt(parts(1)), 1)))
        Next

        Dim listener As New TcpListener(IPAddress.Loopback, tcpPort)
        listener.Start()
        Dim udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, udpPort))
        Dim workers As New List(Of Thread) From {New Thread(Sub() ServeTcp(listener)), New Thread(Sub() ServeUdp(udp))}
        If serial IsNot Nothing Then
            ' A file stream, not SerialPort: Mono's SerialPort.Open sets DTR, which a pty refuses.
            ' socat's "raw,echo=0" has already set the line up. One stream a direction: Mono's
            ' FileStream would write back what it read.
            Dim port As New IO.FileStream(serial, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 1)
            Dim portOut As New IO.FileStream(serial, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite, 1)
            workers.Add(New Thread(Sub() ServeSerial(port, portOut)))
        End If
        Console.WriteLine($"FanSim: fans {String.Join(",", Fans.Select(Function(f) $"{f.Address}/{f.Group}"))} on TCP 127.0.0.1:{tcpPort}, UDP 127.0.0.1:{udpPort}" &
                          If(serial Is Nothing, "", $", serial {serial}"))
        workers.ForEach(Sub(t) t.Start())
        workers.ForEach(Sub(t) t.Join())
    End Sub

End Module
