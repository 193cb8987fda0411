' Models one node of the Windows network and lazily lists its disk or print sub-resources through
' the WNet enumeration API. Children and Printers call EnumerateSubResources on first use. That
' method opens an enumeration on this node, or on the whole network for a root object, reads
' entries in batches and wraps each native record in a new non-root NetResource. Each child keeps
' its own record, so asking a child for its Children enumerates the next level down. The other
' properties read fields of the stored record.
Imports System.Runtime.InteropServices

Namespace Network

Public Class NetResource

    Private mStructNetResource As NETRESOURCE_STRUCT
    ''' <summary>
    ''' Set only after a batch that held entries, so an empty or failed enumeration is retried on
    ''' the next access.
    ''' </summary>
    Private mListeningChildren As Boolean
    Private mListeningPrinters As Boolean
    Private mChildren As NetResourceCollection
    Private mPrinters As NetResourceCollection
    ''' <summary>
    ''' A new object starts as root and enumerates from the top of the network;
    ''' EnumerateSubResources clears this on every object it creates.
    ''' </summary>
    Private mIsRootResource As Boolean = True
    Private mIsPrinter As Boolean

    Public ReadOnly Property Children() As NetResourceCollection
        Get
            If mListeningChildren = False Then
                EnumerateSubResources(False)
            End If
            Return (mChildren)
        End Get
    End Property

    Public ReadOnly Property IsPrinter() As Boolean
        Get
            Return (mIsPrinter)
        End Get
    End Property

    Public ReadOnly Property Printers() As NetResourceCollection
        Get
            If mListeningPrinters = False Then
                EnumerateSubResources(True)
            End If
            Return (mPrinters)
        End Get
    End Property

    Public ReadOnly Property Comment() As String
        Get
            Return (mStructNetResource.lpComment)
        End Get
    End Property

    Public ReadOnly Property LocalName() As String
        Get
            Return (mStructNetResource.lpLocalName)
        End Get
    End Property

    Public ReadOnly Property Provider() As String
        Get
            Return (mStructNetResource.lpProvider)
        End Get
    End Property

    Public ReadOnly Property RemoteName() As String
        Get
            Return (mStructNetResource.lpRemoteName)
        End Get
    End Property

    ''' <summary>
    ''' Printers report PRINTER even though their native display type is SHARE.
    ''' </summary>
    Public ReadOnly Property ResourceType() As RESOURCE_DISPLAYTYPE
        Get
            If mIsPrinter = False Then
                Return (mStructNetResource.dwDisplayType)
            Else
                Return (RESOURCE_DISPLAYTYPE.PRINTER)
            End If
        End Get
    End Property

    Public ReadOnly Property ResourceTypeName() As String
        Get
            If mIsPrinter Then Return (co.aij(752871888))
            Select Case mStructNetResource.dwDisplayType
                Case RESOURCE_DISPLAYTYPE.GENERIC
                    Return (co.aij(752871714))
                Case RESOURCE_DISPLAYTYPE.DOMAIN
                    Return (co.aij(752871724))
                Case RESOURCE_DISPLAYTYPE.SERVER
                    Return (co.aij(752862675))
                Case RESOURCE_DISPLAYTYPE.SHARE
                    Return (co.aij(752852912))
                Case RESOURCE_DISPLAYTYPE.FILE
                    Return (co.aij(752871737))
                Case RESOURCE_DISPLAYTYPE.GROUP
                    Return (co.aij(752856289))
                Case RESOURCE_DISPLAYTYPE.NETWORK
                    Return (co.aij(752871684))
                Case RESOURCE_DISPLAYTYPE.ROOT
                    Return (co.aij(752871702))
                Case RESOURCE_DISPLAYTYPE.SHAREADMIN
                    Return (co.aij(752871709))
                Case RESOURCE_DISPLAYTYPE.DIRECTORY
                    Return (co.aij(752871794))
                Case RESOURCE_DISPLAYTYPE.TREE
                    Return (co.aij(752871746))
                Case RESOURCE_DISPLAYTYPE.NDSCONTAINER
                    Return (co.aij(752871753))
                ' Unknown display types get the same text as GENERIC.
                Case Else
                    Return (co.aij(752871714))
            End Select
        End Get
    End Property

    Public ReadOnly Property ShortName() As String
        Get
            ' Takes the text after the last separator of the remote name. Example: with the last
            ' separator at position 10 of a 15-character name, the final 5 characters are
            ' returned; with no separator InStrRev gives 0 and the whole name comes back.
            Dim nPos As Integer = InStrRev(mStructNetResource.lpRemoteName, co.aij(752853058))
            Return (Right(mStructNetResource.lpRemoteName, Len(mStructNetResource.lpRemoteName) - nPos))
        End Get
    End Property

#Region ""

    ''' <summary>
    ''' Replaces the chosen collection with a new one on each call, discarding earlier results; disk
    ''' and print results go to separate collections.
    ''' </summary>
    Private Sub EnumerateSubResources(ByVal listenPrinters As Boolean)
        Dim WNetEnumResult As Integer
        Dim WNetEnumCode As Integer
        Dim hEnum As IntPtr
        Dim Count As Integer
        Dim Buffer As IntPtr
        Dim Resource As NETRESOURCE_STRUCT
        Dim nr As NetResource
        Dim Offset As Long
        Dim I As Integer
        Dim BufferSize As Integer
        Dim ResTypeEnum As RESOURCE_TYPE
        If listenPrinters Then
            mPrinters = New NetResourceCollection
            ResTypeEnum = RESOURCE_TYPE.PRINT
        Else
            mChildren = New NetResourceCollection
            ResTypeEnum = RESOURCE_TYPE.DISK
        End If
        Try
            ' Nothing enumerates the top level of the network, while the stored record enumerates
            ' beneath this node.
            If mIsRootResource Then
                WNetEnumCode = WNetOpenEnum(RESOURCE_SCOPE.GLOBALNET, ResTypeEnum, RESOURCE_USAGE.ALL, Nothing, hEnum)
            Else
                WNetEnumCode = WNetOpenEnum(RESOURCE_SCOPE.GLOBALNET, ResTypeEnum, RESOURCE_USAGE.ALL, Me.mStructNetResource, hEnum)
            End If
            ' A failed open returns with the new collection left empty.
            If WNetEnumCode <> 0 Then
                Exit Sub
            End If
        Catch eEndEnum As Exception
            MsgBox(eEndEnum)
        End Try
        ' WNetEnumResource fills 16 KB per call and is called until no more entries come back.
        BufferSize = 16384
        Buffer = Marshal.AllocHGlobal(BufferSize)
        Do
            ' Count -1 asks for as many entries as fit, and BufferSize is reset each pass because
            ' the call may change it.
            Count = -1
            BufferSize = 16384
            WNetEnumCode = WNetEnumResource(hEnum, Count, Buffer, BufferSize)
            If WNetEnumCode = 0 Then
                If (Count >= 1) Then
                    Offset = Buffer.ToInt64()
                    For I = 0 To Count - 1
                        ' Each record's strings point into the shared buffer; PtrToStructure
                        ' copies them into managed strings before the buffer is reused.
                        Resource = DirectCast(Marshal.PtrToStructure(New IntPtr(Offset), GetType(NETRESOURCE_STRUCT)), NETRESOURCE_STRUCT)
                        nr = New NetResource
                        nr.mStructNetResource = Resource
                        nr.mIsRootResource = False
                        If listenPrinters Then
                            ' In a print enumeration, shares are flagged as printers; other
                            ' entries are still added, only without the flag.
                            If Resource.dwDisplayType = RESOURCE_DISPLAYTYPE.SHARE Then
                                nr.mIsPrinter = True
                            End If
                        End If
                        If listenPrinters Then
                            mPrinters.Add(nr)
                        Else
                            mChildren.Add(nr)
                        End If
                        ' Records are contiguous. Example: in a 64-bit process each is 48 bytes,
                        ' four 4-byte fields plus four 8-byte pointers, so the third record starts
                        ' 96 bytes in.
                        Offset += Marshal.SizeOf(Resource)
                    Next
                    If listenPrinters Then
                        mListeningPrinters = True
                    Else
                        mListeningChildren = True
                    End If
                End If
            End If
        Loop While WNetEnumCode = 0 AndAlso Count >= 1
        ' The buffer and the enumeration handle are released once, after the last batch.
        Marshal.FreeHGlobal(Buffer)
        WNetEnumCode = WNetCloseEnum(hEnum)
    End Sub

#End Region

#Region "SDK"

#Region "Funzioni"

    <DllImport("mpr.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function WNetEnumResource( _
            ByVal hEnum As IntPtr, _
            ByRef cbBuffer As Integer, _
            ByVal nBuffer As IntPtr, _
            ByRef cbEntry As Integer) As Integer
    End Function

    ''' <summary>
    ''' AsAny lets this parameter take Nothing for the root or a NETRESOURCE_STRUCT for a node.
    ''' </summary>
    <DllImport("mpr.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function WNetOpenEnum( _
            ByVal dwScope As RESOURCE_SCOPE, _
            ByVal dwType As RESOURCE_TYPE, _
            ByVal dwUsage As RESOURCE_USAGE, _
            <[In](), MarshalAs(UnmanagedType.AsAny)> ByVal lpNetResource As [Object], _
            ByRef lphEnum As IntPtr) As Integer
    End Function

    <DllImport("mpr.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function WNetCloseEnum( _
            ByVal lphEnum As IntPtr) As Integer
    End Function

    Private Enum RESOURCE_SCOPE As Integer
        CONNECTED = &H1
        GLOBALNET = &H2
        REMEMBERED = &H3
        RECENT = &H4
        CONTEXT = &H5
    End Enum

    Private Enum RESOURCE_TYPE As Integer
        ANY = 0
        DISK = &H1
        PRINT = &H2
        RESERVED = &H8
    End Enum

    Private Enum RESOURCE_USAGE As Integer
        ALL_0 = 0
        CONNECTABLE = &H1
        CONTAINER = &H2
        NOLOCALDEVICE = &H4
        SIBLING = &H8
        ATTACHED = &H10
        ALL = (CONNECTABLE Or CONTAINER Or ATTACHED)
        RESERVED = &H80000000
    End Enum

    ''' <summary>
    ''' Field order and widths follow the native record that PtrToStructure reads; the four string
    ''' fields are marshaled from native string pointers.
    ''' </summary>
    Private Structure NETRESOURCE_STRUCT
        Public dwScope As RESOURCE_SCOPE
        Public dwType As RESOURCE_TYPE
        Public dwDisplayType As RESOURCE_DISPLAYTYPE
        Public dwUsage As RESOURCE_USAGE
        <MarshalAs(UnmanagedType.LPTStr)> Public lpLocalName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpRemoteName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpComment As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpProvider As String
    End Structure

#End Region

#End Region

End Class

End Namespace
