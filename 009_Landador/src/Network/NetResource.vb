' Wraps one entry of the Windows network browse list and lazily enumerates what lies beneath it
' through the mpr.dll WNet functions. A NetResource created with New is the root. Reading Children
' or Printers calls getChildren, which opens an enumeration: at the top of the network for the
' root, or under the stored NET_RESOURCE otherwise. It then reads batches of records into an
' unmanaged buffer and wraps each record in a new non-root NetResource. The results are cached in
' one collection per kind, guarded by the mvGot flags, and NetResourceCollection is the typed list
' that holds them.
Imports System.Collections
Imports System.Runtime.InteropServices

Imports System.String

Namespace Network
'    /** \cond INTERNAL
'     * A class representing a network resource. eg, a printer, a mapped drive,
'     * a machine, etc.
'     * This class isn't part of the public API.
'     */

Public Class NetResource


#Region "ApiConstants"
    ''' <summary>
    ''' Sequential layout mirrors the native network resource record: four 32-bit enum fields
    ''' followed by four string pointers, whose character width is chosen by the Auto declarations.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure NET_RESOURCE
        Public dwScope As RESOURCE_SCOPE
        Public dwType As RESOURCE_TYPE
        Public dwDisplayType As RESOURCE_DISPLAYTYPE
        Public dwUsage As RESOURCE_USAGE
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpLocalName As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpRemoteName As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpComment As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpProvider As String
    End Structure

    ''' <summary>
    ''' CONNECTED starts at 1, so by implicit increment GLOBALNET is 2, REMEMBERED 3, RECENT 4 and
    ''' CONTEXT 5.
    ''' </summary>
    Private Enum RESOURCE_SCOPE
        CONNECTED = 1
        GLOBALNET
        REMEMBERED
        RECENT
        CONTEXT
    End Enum

    Private Enum RESOURCE_TYPE
        ANY = 0
        DISK = &H1
        PRINT = &H2
        RESERVED = &H8
    End Enum

    ''' <summary>
    ''' Usage values are bit flags; ALL combines CONNECTABLE, CONTAINER and ATTACHED, that is
    ''' &amp;H1 Or &amp;H2 Or &amp;H10 = &amp;H13.
    ''' </summary>
    Private Enum RESOURCE_USAGE
        ALL_0 = &H0
        CONNECTABLE = &H1
        CONTAINER = &H2
        NOLOCALDEVICE = &H4
        SIBLING = &H8
        ATTACHED = &H10
        ALL = (CONNECTABLE Or CONTAINER Or ATTACHED)
        RESERVED = &H80000000
    End Enum

    ''' <summary>
    ''' Fills lpBuffer with as many records as fit and reports in lpcCount how many were written;
    ''' lpBufferSize is in/out, so the caller resets it before each call.
    ''' </summary>
    Private Declare Auto Function WNetEnumResource Lib "mpr.dll" (
                                                                ByVal hEnum As IntPtr,
                                                                ByRef lpcCount As Integer,
                                                                ByVal lpBuffer As IntPtr,
                                                                ByRef lpBufferSize As Integer) _
                                                                    As Integer

    ''' <summary>
    ''' AsAny lets the same parameter take either Nothing, which starts at the network root, or a
    ''' NET_RESOURCE, which starts inside that container.
    ''' </summary>
    Private Declare Auto Function WNetOpenEnum Lib "mpr.dll" (
                                                                ByVal dwScope As RESOURCE_SCOPE,
                                                                ByVal dwType As RESOURCE_TYPE,
                                                                ByVal dwUsage As RESOURCE_USAGE,
                                                                <[In](), MarshalAs(UnmanagedType.AsAny)>
                                                                ByVal lpNetResource As Object,
                                                                ByRef lphEnum As IntPtr) _
                                                                    As Integer
    Private Declare Auto Function WNetCloseEnum Lib "mpr.dll" (ByVal hEnum As IntPtr) _
                                                                    As Integer
#End Region

    ''' <summary>
    ''' Native record this object wraps; it stays empty for the root and is copied from the
    ''' enumeration buffer for children.
    ''' </summary>
    Dim mvNetRes As NET_RESOURCE
    ''' <summary>
    ''' Set only after a batch with at least one entry was read, so an empty or failed enumeration
    ''' leaves it False and the next Children access enumerates again.
    ''' </summary>
    Dim mvGotChildren As Boolean
    Dim mvGotPrinters As Boolean
    Dim mvChildren As NetResourceCollection
    Dim mvPrinters As NetResourceCollection
    ''' <summary>
    ''' Only an object created directly with New stays root; getChildren sets this to False on every
    ''' object it creates.
    ''' </summary>
    Dim mvAmRoot As Boolean = True
    ''' <summary>
    ''' True for entries found by a printer enumeration whose display type is SHARE; it overrides
    ''' both ResourceType and ResourceTypeName.
    ''' </summary>
    Dim mvAmPrinter As Boolean

    ''' <summary>
    ''' Shared by Children and Printers: printer selects which collection is replaced and whether
    ''' PRINT or DISK resources are requested. The collection is created before the open call, so a
    ''' failed open still leaves an empty collection rather than Nothing.
    ''' </summary>
    Private Sub getChildren(ByVal printer As Boolean)
        Dim result As Integer
        Dim File As NetResource
        Dim hEnum As IntPtr
        hEnum = Nothing

        Dim intResource As RESOURCE_TYPE
        If printer Then
            mvPrinters = New NetResourceCollection
            intResource = RESOURCE_TYPE.PRINT
        Else
            mvChildren = New NetResourceCollection
            intResource = RESOURCE_TYPE.DISK
        End If

        Try
            If mvAmRoot Then
                result = WNetOpenEnum(
                    RESOURCE_SCOPE.GLOBALNET,
                    intResource,
                    RESOURCE_USAGE.ALL, Nothing, hEnum
                    )
            Else
                result = WNetOpenEnum(RESOURCE_SCOPE.GLOBALNET,
                    intResource,
                    RESOURCE_USAGE.ALL, mvNetRes, hEnum
                    )
            End If

            ' A non-zero result means no enumeration handle was opened, so nothing is read and the
            ' new collection stays empty.
            If result <> 0 Then Exit Sub
        Catch ex As Exception
            MsgBox(ex)
        End Try


        Dim iBufferSize As Integer = 16384
        Dim objEntry As NET_RESOURCE
        ' &HFFFFFFFF as an Integer literal is -1, which asks the API for as many entries as fit in
        ' the buffer.
        Dim iCount As Integer = &HFFFFFFFF '-1
        Dim hBuffer As IntPtr

        hBuffer = Marshal.AllocHGlobal(iBufferSize) ' Allocate our Buffers
        ' The call is repeated until it returns no more entries, so the collection holds them all.
        Do
            iCount = &HFFFFFFFF '-1
            ' Both in/out arguments are reset on each pass because the previous call overwrote
            ' them with the returned count and size.
            iBufferSize = 16384
            result = WNetEnumResource(hEnum, iCount, hBuffer, iBufferSize) ' 'Pass Handle, Get Pointer to Buffer
            If result = 0 AndAlso
                    iCount >= 1 Then
                Dim lPtr As Long
                Dim intloop As Integer
                ' Records are packed one after another from the start of the buffer, and their
                ' string pointers point elsewhere in the same buffer, so PtrToStructure copies
                ' each record into managed strings before the next call reuses the buffer.
                lPtr = hBuffer.ToInt64
                For intloop = 0 To iCount - 1
                    objEntry = CType(Marshal.PtrToStructure(
                            New IntPtr(lPtr),
                            GetType(NET_RESOURCE)), NET_RESOURCE)
                    File = New NetResource
                    File.mvNetRes = objEntry
                    File.mvAmRoot = False
                    If printer AndAlso objEntry.dwDisplayType = RESOURCE_DISPLAYTYPE.SHARE Then

                        File.mvAmPrinter = True
                    End If
                    If printer Then
                        mvPrinters.Add(File)
                    Else
                        mvChildren.Add(File)
                    End If
                    ' Steps by the marshalled record size, which matches the native stride because
                    ' of the sequential layout: on 64-bit, 4 Integers plus 4 pointers give 16 + 32
                    ' = 48 bytes; on 32-bit, 32 bytes.
                    lPtr += Marshal.SizeOf(objEntry)
                Next intloop
                If printer Then
                    mvGotPrinters = True
                Else
                    mvGotChildren = True
                End If
            End If
        Loop While result = 0 AndAlso iCount >= 1
        Marshal.FreeHGlobal(hBuffer)
        WNetCloseEnum(hEnum)
    End Sub

    Public ReadOnly Property Children() As NetResourceCollection
        Get
            If Not mvGotChildren Then
                getChildren(False)
            End If
            Return mvChildren
        End Get
    End Property

    Public ReadOnly Property IsPrinter() As Boolean
        Get
            Return mvAmPrinter
        End Get
    End Property

    Public ReadOnly Property Printers() As NetResourceCollection
        Get
            If Not mvGotPrinters Then
                getChildren(True)
            End If
            Return mvPrinters
        End Get
    End Property

    Public ReadOnly Property Comment() As String
        Get
            Return mvNetRes.lpComment
        End Get
    End Property

    Public ReadOnly Property LocalName() As String
        Get
            Return mvNetRes.lpLocalName
        End Get
    End Property

    Public ReadOnly Property Provider() As String
        Get
            Return mvNetRes.lpProvider
        End Get
    End Property

    Public ReadOnly Property RemoteName() As String
        Get
            Return mvNetRes.lpRemoteName
        End Get
    End Property

    ''' <summary>
    ''' Printer entries report PRINTER regardless of their stored display type.
    ''' </summary>
    Public ReadOnly Property ResourceType() As RESOURCE_DISPLAYTYPE
        Get
            If Not mvAmPrinter Then
                Return mvNetRes.dwDisplayType
            Else
                Return RESOURCE_DISPLAYTYPE.PRINTER
            End If
        End Get
    End Property

    ''' <summary>
    ''' Maps the display type to a fixed label; values with no case fall through the empty Case Else
    ''' to the final Generic.
    ''' </summary>
    Public ReadOnly Property ResourceTypeName() As String
        Get
            If mvAmPrinter Then
                Return "Printer"
            Else
                With mvNetRes
                    Select Case .dwDisplayType
                        Case RESOURCE_DISPLAYTYPE.GENERIC
                            Return "Generic"
                        Case RESOURCE_DISPLAYTYPE.DOMAIN
                            Return "Domain"
                        Case RESOURCE_DISPLAYTYPE.SERVER
                            Return "Server"
                        Case RESOURCE_DISPLAYTYPE.SHARE
                            Return "Share"
                        Case RESOURCE_DISPLAYTYPE.FILE
                            Return "File"
                        Case RESOURCE_DISPLAYTYPE.GROUP
                            Return "Group"
                        Case RESOURCE_DISPLAYTYPE.NETWORK
                            Return "Network"
                        Case RESOURCE_DISPLAYTYPE.ROOT
                            Return "Root"
                        Case RESOURCE_DISPLAYTYPE.SHAREADMIN
                            Return "AdminShare"
                        Case RESOURCE_DISPLAYTYPE.DIRECTORY
                            Return "Directory"
                        Case RESOURCE_DISPLAYTYPE.TREE
                            Return "Tree"
                        Case RESOURCE_DISPLAYTYPE.NDSCONTAINER
                            Return "NDSContainer"
                        Case Else
                    End Select
                End With
            End If
            Return "Generic"
        End Get
    End Property

    ''' <summary>
    ''' Returns the text after the last backslash of the remote name. For \\server\share, InStrRev
    ''' gives 9 and Len is 14, so Right takes 5 characters and returns share; with no backslash
    ''' InStrRev is 0 and the whole name comes back.
    ''' </summary>
    Public ReadOnly Property ShortName() As String
        Get
            Dim intPos As Integer
            intPos = InStrRev(mvNetRes.lpRemoteName, "\")
            Return Right(mvNetRes.lpRemoteName, Len(mvNetRes.lpRemoteName) - intPos)
        End Get
    End Property
End Class
'    /// \cond INTERNAL
'    /// Collections contained within Landador classes are not part of the
'    /// public API.

<Serializable>
Public Class NetResourceCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Typed wrapper over the inner List of CollectionBase; each member forwards to it and casts
    ''' items back to NetResource.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub 'New

    ''' <summary>
    ''' Adds the entries of valueCollection one by one, so both collections refer to the same
    ''' NetResource objects.
    ''' </summary>
    Public Sub New(ByVal valueCollection As NetResourceCollection)
        MyBase.New()
        AddRange(valueCollection)
    End Sub 'New

    Public Sub New(ByVal value() As NetResource)
        MyBase.New()
        AddRange(value)
    End Sub 'New

    Default Public ReadOnly Property Item(ByVal index As Integer) _
       As NetResource
        Get
            Return CType(List(index), NetResource)
        End Get

    End Property 'Get

    ''' <summary>
    ''' Returns the index at which value was placed, as reported by List.Add.
    ''' </summary>
    Public Function Add(ByVal value As NetResource) As Integer
        Return (List.Add(value))
    End Function 'Add

    Public Sub AddRange(ByVal value() As NetResource)

        Dim i As Integer
        For i = 0 To value.Length - 1
            Add(value(i))
        Next i
    End Sub 'AddRange

    Public Sub AddRange(ByVal valueCollection As NetResourceCollection)
        Dim i As Integer
        For i = 0 To valueCollection.Count - 1
            Add(valueCollection.Item(i))
        Next i
    End Sub 'AddRange

    Public Function Contains(ByVal value As NetResource) As Boolean
        Return List.Contains(value)
    End Function 'Contains

    Public Sub CopyTo(ByVal array() As NetResource, ByVal index As Integer)
        List.CopyTo(array, index)
    End Sub 'CopyTo

    Public Function IndexOf(ByVal value As NetResource) As Integer
        Return List.IndexOf(value)
    End Function 'IndexOf

    Public Sub Insert(ByVal index As Integer, ByVal value As NetResource)
        List.Insert(index, value)
    End Sub 'Insert

    Public Sub Remove(ByVal value As NetResource)
        List.Remove(value)
    End Sub 'Remove

End Class 'NetResourceCollection
'    /// \endcond
End Namespace
'    /** \endcond */
