' Abstract base for a byte channel to a device. Subclasses implement connecting, sending,
' receiving and timeouts, and report results through the protected On* methods, which invoke the
' delegates that callers attach through the callback properties. The cultures of the thread that
' built the object are captured in the constructor. Each On* method applies them to the thread
' raising the callback, so handlers see the same formatting even when called from a worker thread.
' Shared helpers rewrite bytes in place through lookup tables indexed by their low seven bits, and
' Dispose disconnects and drops every callback.
Namespace DriverIO
    Public MustInherit Class ChannelPh
        Implements IDisposable

#Region "Variables"
        ''' <summary>
        ''' Shared with subclasses, which move it between Disconnected, Connected and
        ''' WaitingResponse. State exposes it read-only.
        ''' </summary>
        Protected mState As ConnectionStates = ConnectionStates.Disconnected
        '
        Protected mDataReceivedCallback As DataEventHandler = Nothing
        Protected mErrorCallback As MsgEventHandler = Nothing
        Protected mTimeoutCallback As EventHandler = Nothing
        Protected mConnectedCallback As EventHandler = Nothing
        Protected mLogCallback As LogEventHandler = Nothing
        '
        Protected mUICulture As Globalization.CultureInfo = Nothing
        Protected mCulture As Globalization.CultureInfo = Nothing
#End Region

#Region "Events"
        ''' <summary>
        ''' Setting a non-null handler adds it to the existing chain through Delegate.Combine
        ''' instead of replacing it, so adding the same handler twice makes it run twice. Setting
        ''' Nothing removes every handler. The other callback properties below follow the same rule.
        ''' </summary>
        Public Property DataReceivedCallback() As DataEventHandler
            Get
                Return Me.mDataReceivedCallback
            End Get
            Set(ByVal value As DataEventHandler)
                If (value Is Nothing) Then
                    Me.mDataReceivedCallback = Nothing
                Else
                    Me.mDataReceivedCallback = CType([Delegate].Combine(Me.mDataReceivedCallback, value), DataEventHandler)
                End If
            End Set
        End Property
        Public Property ErrorCallback() As MsgEventHandler
            Get
                Return Me.mErrorCallback
            End Get
            Set(ByVal value As MsgEventHandler)
                If (value Is Nothing) Then
                    Me.mErrorCallback = Nothing
                Else
                    Me.mErrorCallback = CType([Delegate].Combine(Me.mErrorCallback, value), MsgEventHandler)
                End If
            End Set
        End Property
        Public Property TimeoutCallback() As EventHandler
            Get
                Return Me.mTimeoutCallback
            End Get
            Set(ByVal value As EventHandler)
                If (value Is Nothing) Then
                    Me.mTimeoutCallback = Nothing
                Else
                    Me.mTimeoutCallback = CType([Delegate].Combine(Me.mTimeoutCallback, value), EventHandler)
                End If
            End Set
        End Property
        Public Property ConnectedCallback() As EventHandler
            Get
                Return Me.mConnectedCallback
            End Get
            Set(ByVal value As EventHandler)
                If (value Is Nothing) Then
                    Me.mConnectedCallback = Nothing
                Else
                    Me.mConnectedCallback = CType([Delegate].Combine(Me.mConnectedCallback, value), EventHandler)
                End If
            End Set
        End Property
        Public Property LogCallback() As LogEventHandler
            Get
                Return Me.mLogCallback
            End Get
            Set(ByVal value As LogEventHandler)
                If (value Is Nothing) Then
                    Me.mLogCallback = Nothing
                Else
                    Me.mLogCallback = CType([Delegate].Combine(Me.mLogCallback, value), LogEventHandler)
                End If
            End Set
        End Property
#End Region

#Region "Properties"
        Protected ReadOnly Property UICulture() As Globalization.CultureInfo
            Get
                Return Me.mUICulture
            End Get
        End Property
        Protected ReadOnly Property Culture() As Globalization.CultureInfo
            Get
                Return Me.mCulture
            End Get
        End Property
#End Region

#Region "Constructor"
        ''' <summary>
        ''' Create the channel on the thread whose cultures the callbacks should see, because they
        ''' are read here only once.
        ''' </summary>
        Public Sub New()
            Me.mUICulture = Threading.Thread.CurrentThread.CurrentUICulture
            Me.mCulture = Threading.Thread.CurrentThread.CurrentCulture
        End Sub
#End Region

#Region "Private consts"
        ''' <summary>
        ''' Lookup table read with an index masked to 0 to 127. ParityEven replaces each byte with
        ''' the entry at the byte's low seven bits.
        ''' </summary>
        Private Shared mParityEven() As Byte =
            {0, 129, 130, 3, 132, 5, 6, 135, 136, 9, 10, 139, 12, 141, 142, 15, 144, 17, 18, 147, 20, 149, 150, 23, 24, _
            153, 154, 27, 156, 29, 30, 159, 160, 33, 34, 163, 36, 165, 166, 39, 40, 169, 170, 43, 172, 45, 46, 175, 48, _
            177, 178, 51, 180, 53, 54, 183, 184, 57, 58, 187, 60, 189, 190, 63, 192, 65, 66, 195, 68, 197, 198, 71, 72, _
            201, 202, 75, 204, 77, 78, 207, 80, 209, 210, 83, 212, 85, 86, 215, 216, 89, 90, 219, 92, 221, 222, 95, 96, _
            225, 226, 99, 228, 101, 102, 231, 232, 105, 106, 235, 108, 237, 238, 111, 240, 113, 114, 243, 116, 245, 246, _
            119, 120, 249, 250, 123, 252, 125, 126, 255}

#End Region

#Region "Private consts"
        ''' <summary>
        ''' Companion table, read the same way by ParityOdd.
        ''' </summary>
        Private Shared mParityOdd() As Byte =
            {128, 1, 2, 131, 4, 133, 134, 7, 8, 137, 138, 11, 140, 13, 14, 143, 16, 145, 146, 19, 148, 21, 22, 151, 152, _
            25, 26, 155, 28, 157, 158, 31, 32, 161, 162, 35, 164, 37, 38, 167, 168, 41, 42, 171, 44, 173, 174, 47, 176, _
            49, 50, 179, 52, 181, 182, 55, 56, 185, 186, 59, 188, 61, 62, 191, 64, 193, 194, 67, 196, 69, 70, 199, 200, _
            73, 74, 203, 76, 205, 206, 79, 208, 81, 82, 211, 84, 213, 214, 87, 88, 217, 218, 91, 220, 93, 94, 223, 224, _
            97, 98, 227, 100, 229, 230, 103, 104, 233, 234, 107, 236, 109, 110, 239, 112, 241, 242, 115, 244, 117, 118, _
            247, 248, 121, 122, 251, 124, 253, 254, 127}

#End Region

#Region "Abstract Methods"
        ''' <summary>
        ''' Returns False when the bytes were not sent. The string overloads below route through
        ''' this method.
        ''' </summary>
        Public MustOverride Function Send(ByVal bytes As Byte()) As Boolean

        Public MustOverride Sub SendAndReceive(ByVal bytes As Byte())

        ''' <summary>
        ''' The serial subclass reports the outcome later through OnData, OnTimeout or OnError.
        ''' </summary>
        Public MustOverride Sub Receive()

        Public MustOverride Sub SetTimeout(ByVal timeout As Integer)

        Public MustOverride Sub Connect()

        Public MustOverride Sub Disconnect()
#End Region

#Region "Protected Methods"
        ''' <summary>
        ''' Received bytes go first to the log callback, marked as not sent, and then to the data
        ''' callback, and both get the same array. Unlike the other On* methods, this one applies
        ''' the cultures to the current thread even when no handler is attached.
        ''' </summary>
        Protected Overridable Sub OnData(ByVal bytes As Byte())
            System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
            System.Threading.Thread.CurrentThread.CurrentCulture = Me.Culture
            '
            If (Me.mLogCallback IsNot Nothing) Then
                Dim drea As LogEventArgs = Nothing
                drea = New LogEventArgs(bytes, False)
                Me.mLogCallback.Invoke(Me, drea)
            End If
            If (Me.mDataReceivedCallback IsNot Nothing) Then
                Dim drea As DataEventArgs = Nothing
                drea = New DataEventArgs(bytes)
                Me.mDataReceivedCallback.Invoke(Me, drea)
            End If
        End Sub
        Protected Overridable Sub OnConnected()
            If (Me.mConnectedCallback IsNot Nothing) Then
                System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
                System.Threading.Thread.CurrentThread.CurrentCulture = Me.Culture
                Me.mConnectedCallback.Invoke(Me, EventArgs.Empty)
            End If
        End Sub
        ''' <summary>
        ''' Nothing happens when no error handler is attached.
        ''' </summary>
        Protected Overridable Sub OnError(ByVal strError As String)
            If (Me.mErrorCallback IsNot Nothing) Then
                System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
                System.Threading.Thread.CurrentThread.CurrentCulture = Me.Culture
                Dim mea As MsgEventArgs = Nothing
                mea = New MsgEventArgs(strError)
                Me.mErrorCallback.Invoke(Me, mea)
            End If
        End Sub
        Protected Overridable Sub OnTimeout()
            If (Me.mTimeoutCallback IsNot Nothing) Then
                System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
                System.Threading.Thread.CurrentThread.CurrentCulture = Me.Culture
                Me.mTimeoutCallback.Invoke(Me, EventArgs.Empty)
            End If
        End Sub
        ''' <summary>
        ''' send is True for outgoing bytes, which Send logs before writing, and False for received
        ''' bytes, which OnData logs.
        ''' </summary>
        Protected Overridable Sub OnLog(ByVal bytes As Byte(), ByVal send As Boolean)
            If (Me.mLogCallback IsNot Nothing) Then
                System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
                System.Threading.Thread.CurrentThread.CurrentCulture = Me.Culture
                Dim drea As LogEventArgs = Nothing
                drea = New LogEventArgs(bytes, send)
                Me.mLogCallback.Invoke(Me, drea)
            End If
        End Sub
#End Region

#Region "Public methods"
        Public ReadOnly Property State() As ConnectionStates
            Get
                Return Me.mState
            End Get
        End Property
        '
        Public Overridable Function Send(ByVal str As String) As Boolean
            Return Me.Send(System.Text.Encoding.ASCII.GetBytes(str))
        End Function
        '
        Public Overridable Sub SendAndReceive(ByVal str As String)
            Me.SendAndReceive(System.Text.Encoding.ASCII.GetBytes(str))
        End Sub
        '
        Public Overridable Sub ClearInputBuffer()
        End Sub
#End Region

#Region "IDisposable"
        Private disposedValue As Boolean
        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    ' Runs the subclass's Disconnect before the callbacks are cleared.
                    Me.Disconnect()
                    '
                    Me.mDataReceivedCallback = Nothing
                    Me.mErrorCallback = Nothing
                    Me.mTimeoutCallback = Nothing
                    Me.mConnectedCallback = Nothing
                    Me.mLogCallback = Nothing
                End If
            End If
            Me.disposedValue = True
        End Sub
#End Region

#Region "IDisposable Support"
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

#Region "Static methods"
        ''' <summary>
        ''' Changes the array in place by passing each element, bit index 7 and False to
        ''' Converter.SetBit. A null array throws on Length, and an empty array is left as it is.
        ''' </summary>
        Public Shared Sub ParityRemove(ByVal bytes As Byte())
            Dim i As Integer = 0
            For i = 0 To bytes.Length - 1
                Landador.Utils.Converter.SetBit(bytes(i), 7, False)
            Next
        End Sub
        '
        Public Shared Sub ParityEven(ByVal bytes As Byte())
            Dim i As Integer = 0
            For i = 0 To bytes.Length - 1
                bytes(i) = mParityEven(bytes(i) And &H7F)
            Next
        End Sub
        '
        Public Shared Sub ParityEven(ByRef b As Byte)
            b = mParityEven(b And &H7F)
        End Sub
        '
        Public Shared Sub ParityOdd(ByVal bytes As Byte())
            Dim i As Integer = 0
            For i = 0 To bytes.Length - 1
                bytes(i) = mParityOdd(bytes(i) And &H7F)
            Next
        End Sub
        '
        Public Shared Sub ParityOdd(ByRef b As Byte)
            b = mParityOdd(b And &H7F)
        End Sub
#End Region

    End Class
End Namespace
