' Lists the workstations and servers of a domain with NetServerEnum on a thread-pool thread, and
' reports each batch of names through HostsDiscovered. Start resets the stop flag, stores the
' domain and queues Run. Stop only sets the flag, which Run checks before each call and again
' before raising the event. Handlers run on the worker thread, not on the caller of Start.
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace Network

Public Class HostEnumerator

    <DllImport("Netapi32.dll")> _
    Private Shared Function NetServerEnum(ByVal ServerNane As IntPtr, ByVal level As UInt32, ByRef bufptr As IntPtr, ByVal prefmaxlen As Integer, ByRef entriesread As Integer, ByRef totalentries As Integer, ByVal servertype As UInt32, <MarshalAs(UnmanagedType.LPWStr)> ByVal domain As String, ByVal resume_handle As IntPtr) As Integer
    End Function

    <DllImport("Netapi32.dll")> _
    Private Shared Function NetApiBufferFree(ByVal buffer As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Matches the level-100 entry the API returns: a platform id followed by a pointer to a
    ''' Unicode name.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure SERVER_INFO_100
        Public sv100_platform_id As UInteger
        <MarshalAs(UnmanagedType.LPWStr)> Public sv100_name As String
    End Structure

    ''' <summary>
    ''' Written through Interlocked by Start and Stop and read by the worker; 0 means keep running.
    ''' </summary>
    Private _shouldStop As Integer
    Private _domain As String

    Public Event HostsDiscovered As EventHandler(Of HostEnumeratorEventArgs)

    Protected Sub OnHostsDiscovered(ByVal hostnames As IList(Of String))
        RaiseEvent HostsDiscovered(Me, New HostEnumeratorEventArgs(hostnames))
    End Sub

    Public Sub Start(ByVal domain As String)
        Interlocked.Exchange(_shouldStop, 0)
        Interlocked.Exchange(_domain, domain)
        ThreadPool.QueueUserWorkItem(AddressOf Run)
    End Sub

    Public Sub [Stop]()
        Interlocked.Exchange(_shouldStop, 1)
    End Sub

    Private Sub Run(ByVal state As Object)
        Const MAX_PREFERRED_LENGTH As Integer = -1I
        Const SV_TYPE_WORKSTATION As Integer = &H1I
        Const SV_TYPE_SERVER As Integer = &H2I
        Dim PtrInfo As IntPtr
        Dim EntriesRead As Integer
        Dim TotalRead As Integer
        Dim ResumeHandle As Integer
        ' 234 is ERROR_MORE_DATA. Starting with it lets the loop make its first call, and it keeps
        ' the loop going while the API reports further entries.
        Dim res As Integer = 234
        ' The resume handle is pinned so that one fixed address is passed to every call of the
        ' loop.
        Dim gch As GCHandle = GCHandle.Alloc(ResumeHandle, GCHandleType.Pinned)
        Try
            Do While _shouldStop = 0 AndAlso res = 234
                res = NetServerEnum(IntPtr.Zero, 100, PtrInfo, MAX_PREFERRED_LENGTH, EntriesRead, TotalRead, SV_TYPE_WORKSTATION Or SV_TYPE_SERVER, _domain, gch.AddrOfPinnedObject)
                ' Both 0 and 234 come with entries; any other status ends the enumeration without
                ' an event.
                Select Case res
                    Case 0, 234
                    Case Else
                        Exit Sub
                End Select
                ' Entries lie back to back, so the pointer advances by the structure size.
                ' Example: in a 64-bit process each entry is 16 bytes, a 4-byte id padded to 8
                ' plus an 8-byte pointer.
                Dim servers(EntriesRead - 1) As String
                Dim iter As IntPtr = PtrInfo
                For i As Integer = 0 To EntriesRead - 1
                    Dim item As SERVER_INFO_100 = DirectCast(Marshal.PtrToStructure(iter, GetType(SERVER_INFO_100)), SERVER_INFO_100)
                    servers(i) = item.sv100_name
                    iter = New IntPtr(iter.ToInt64 + Marshal.SizeOf(GetType(SERVER_INFO_100)))
                Next
                ' The API allocates this buffer, so it is released only after the names have been
                ' copied into managed strings.
                NetApiBufferFree(PtrInfo)
                If _shouldStop = 0 Then OnHostsDiscovered(servers)
            Loop
        Catch
        Finally
            ' Runs on a normal end, on an error status and on an exception alike.
            If gch.IsAllocated Then gch.Free()
        End Try
    End Sub

End Class

End Namespace
