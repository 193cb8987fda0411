Imports Landador.Utils.Converter

Namespace DriverIO
''' <summary>
''' Deklariert häufig benötigte Properties sowie Methoden 
''' für Kommunikationskanäle
''' </summary>
Public MustInherit Class ChannelPh
    Implements IDisposable

#Region "Declarations"
    ''' <summary>
    ''' This class never changes the state, so derived channels must update it for State to report
    ''' anything other than Disconnected.
    ''' </summary>
    Protected mState As ConnectionStates = ConnectionStates.Disconnected      ' Connection state
    Protected mDataReceivedCallback As DataEventHandler = Nothing             ' Callback for received data
    Protected mErrorCallback As MsgEventHandler = Nothing                     ' Callback for error messages
    Protected mTimeoutCallback As EventHandler = Nothing                      ' Warning on Timeout
    Protected mConnectedCallback As EventHandler = Nothing
    Protected mLogCallback As LogEventHandler = Nothing
    Protected mUICulture As System.Globalization.CultureInfo = Nothing
    Protected mCulture As System.Globalization.CultureInfo = Nothing

    ' *** ASGARD-Patch V2.72.2005.1013 - Callback Thread-Safety ***
    ' Lock object to ensure thread-safe access to callback properties
    Private ReadOnly mCallbackLock As New Object()
    ''' <summary>
    ''' The flag is set after the first Dispose call, whatever the value of disposing. Every later
    ''' call does nothing.
    ''' </summary>
    Private mDisposed As Boolean
#End Region

#Region "Properties"
    Public Property DataReceivedCallback() As DataEventHandler
        Get
            Return mDataReceivedCallback
        End Get
        Set(ByVal Value As DataEventHandler)
            ' *** ASGARD-Patch V2.72.2005.1013 - Thread-safe property access ***
            ' Ensure thread-safe access when adding/removing/reading callback
            ' to prevent race conditions with asynchronous callback invocation
            SyncLock mCallbackLock
                If Value Is Nothing Then
                    mDataReceivedCallback = Nothing
                Else
                    ' Assigning a non-Nothing handler adds it to the handlers already installed
                    ' rather than replacing them. Assigning the same handler twice makes it run
                    ' twice per event. Assigning Nothing is the only way to detach, and it removes
                    ' every handler at once.
                    mDataReceivedCallback = DirectCast([Delegate].Combine(mDataReceivedCallback, Value), DataEventHandler)
                End If
            End SyncLock
        End Set
    End Property

    Public Property ErrorCallback() As MsgEventHandler
        Get
            Return mErrorCallback
        End Get
        Set(ByVal Value As MsgEventHandler)
            ' *** ASGARD-Patch V2.72.2005.1013 - Thread-safe property access ***
            ' Ensure thread-safe access when adding/removing/reading callback
            ' to prevent race conditions with asynchronous callback invocation
            SyncLock mCallbackLock
                If Value Is Nothing Then
                    mErrorCallback = Nothing
                Else
                    mErrorCallback = DirectCast([Delegate].Combine(mErrorCallback, Value), MsgEventHandler)
                End If
            End SyncLock
        End Set
    End Property

    Public Property TimeoutCallback() As EventHandler
        Get
            Return mTimeoutCallback
        End Get
        Set(ByVal Value As EventHandler)
            ' *** ASGARD-Patch V2.72.2005.1013 - Thread-safe property access ***
            ' Ensure thread-safe access when adding/removing/reading callback
            ' to prevent race conditions with asynchronous callback invocation
            SyncLock mCallbackLock
                If Value Is Nothing Then
                    mTimeoutCallback = Nothing
                Else
                    mTimeoutCallback = DirectCast([Delegate].Combine(mTimeoutCallback, Value), EventHandler)
                End If
            End SyncLock
        End Set
    End Property

    Public Property ConnectedCallback() As EventHandler
        Get
            Return mConnectedCallback
        End Get
        Set(ByVal Value As EventHandler)
            ' *** ASGARD-Patch V2.72.2005.1013 - Thread-safe property access ***
            ' Ensure thread-safe access when adding/removing/reading callback
            ' to prevent race conditions with asynchronous callback invocation
            SyncLock mCallbackLock
                If Value Is Nothing Then
                    mConnectedCallback = Nothing
                Else
                    mConnectedCallback = DirectCast([Delegate].Combine(mConnectedCallback, Value), EventHandler)
                End If
            End SyncLock
        End Set
    End Property

    Public Property LogCallback() As LogEventHandler
        Get
            Return mLogCallback
        End Get
        Set(ByVal Value As LogEventHandler)
            ' *** ASGARD-Patch V2.72.2005.1013 - Thread-safe property access ***
            ' Ensure thread-safe access when adding/removing/reading callback
            ' to prevent race conditions with asynchronous callback invocation
            SyncLock mCallbackLock
                If Value Is Nothing Then
                    mLogCallback = Nothing
                Else
                    mLogCallback = DirectCast([Delegate].Combine(mLogCallback, Value), LogEventHandler)
                End If
            End SyncLock
        End Set
    End Property


    ''' <summary>
    ''' Die UI Culture steht zur Verfügung, um beim
    ''' aufruf von Callbacks Mehrsprachentexte an die MAPS App
    ''' weiter zu geben
    ''' </summary>
    Protected ReadOnly Property UICulture() As System.Globalization.CultureInfo
        Get
            ' This returns the culture captured in the constructor, not the culture of the thread
            ' currently running.
            Return mUICulture
        End Get
    End Property

    ''' <summary>
    ''' Die Culture steht zur Verfügung, um beim
    ''' aufruf von Callbacks Mehrsprachentexte an die MAPS App
    ''' weiter zu geben
    ''' </summary>
    Protected ReadOnly Property Culture() As System.Globalization.CultureInfo
        Get
            Return mCulture
        End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
        ' The cultures are captured once, on the thread that constructs the channel. Callbacks
        ' later run under these cultures even when they fire on another thread. A culture change
        ' made on the application thread after construction is not picked up.
        mUICulture = System.Threading.Thread.CurrentThread.CurrentUICulture
        mCulture = System.Threading.Thread.CurrentThread.CurrentCulture
    End Sub
#End Region

#Region "MustOverride Methods"
    ''' <summary>
    ''' Send data if ready
    ''' </summary>
    Public MustOverride Function Send(ByVal bytes() As Byte) As Boolean

    ''' <summary>
    ''' To ensure sequence of data send and receive is not mixed up
    ''' this function sends the data and then returns immediatly. The
    ''' caller is responsible, that the DataReceivedCallback is installed
    ''' prior to the call, because the answer from GPIB may be so fast,
    ''' that the caller does not have time to set the callback ( because
    ''' he does not regain control to execute the property set )
    ''' </summary>
    Public MustOverride Sub SendAndReceive(ByVal bytes() As Byte)

    ''' <summary>
    ''' Receive data, if available
    ''' </summary>
    Public MustOverride Sub Receive()

    ''' <summary>
    ''' Set timeout in ms
    ''' </summary>
    Public MustOverride Sub SetTimeout(ByVal timeout As Integer)

    ''' <summary>
    ''' Connect driver
    ''' </summary>
    Public MustOverride Sub Connect()

    ''' <summary>
    ''' Disconnect driver
    ''' </summary>
    Public MustOverride Sub Disconnect()
#End Region

#Region "Safe Invocation Methods - ASGARD-Patch V2.72.2005.1013"
    ''' <summary>
    ''' Safely invoke LogCallback with thread-safe access and exception handling
    ''' </summary>
    ''' <param name="d">Callback delegate</param>
    ''' <param name="bytes">Data containing informations to be logged</param>
    ''' <param name="send">True, if log is from outgoing data. False, if incoming</param>
    ''' <remarks>
    ''' Thread-safe callback invocation that prevents race conditions by:
    ''' 1. Capturing the callback reference under lock protection
    ''' 2. Invoking outside the lock to avoid deadlocks
    ''' 3. Catching exceptions to ensure driver stability
    ''' 
    ''' Exceptions in callbacks will cause crashes in the PHWeightdriver
    ''' if the driver does not catch exceptions
    ''' </remarks>
    Private Sub safeInvokeLogCallback(ByVal d As LogEventHandler, ByVal bytes() As Byte, ByVal send As Boolean)
        If Not (d Is Nothing ) Then
            ' Capture callback reference in thread-safe manner
            Dim handler As LogEventHandler = Nothing
            SyncLock mCallbackLock
                handler = d
            End SyncLock

            ' Invoke callback outside lock to prevent deadlocks
            ' Set UI and Main Thread CultureInfo to application-wide CultureInfo
            Dim uiCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture
            Dim threadCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

            ' The thread's own cultures are restored in Finally, even when a handler or the error
            ' report throws. Without this, the receiving thread would keep the application's
            ' culture after the callback returns.
            Try
                System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
                System.Threading.Thread.CurrentThread.CurrentCulture = Culture
                Try
                    ' The handler may hold several combined delegates. If one of them throws, the
                    ' ones after it in the list are not called for this event. Only the exception
                    ' message is passed on to the error callback.
                    handler.Invoke(Me, New LogEventArgs(bytes, send))
                Catch ex As Exception
                    ' Catch exceptions in callback to prevent driver crashes
                    ' The callback code is outside our control and may throw exceptions
                    ' If we don't catch them, they will propagate to the PHWeightdriver
                    ' and cause crashes if the driver doesn't have its own exception handling
                    Try
                        ' OnError is Overridable, so a derived override may throw. The inner Try
                        ' stops that from escaping into the receiving code.
                        Me.OnError("Exception in LogCallback: " & ex.Message)
                    Catch
                        ' Ignore exceptions when reporting callback exceptions
                    End Try
                End Try
            Finally
                ' This restores the cultures saved before the switch, so the calling thread ends
                ' up as it was before the callback.
                System.Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
                System.Threading.Thread.CurrentThread.CurrentCulture = threadCulture
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Safely invoke DataReceivedCallback with thread-safe access and exception handling
    ''' </summary>
    ''' <param name="d">Callback delegate</param>
    ''' <param name="bytes">Received data as bytes</param>
    ''' <remarks>
    ''' Thread-safe callback invocation that prevents race conditions by:
    ''' 1. Capturing the callback reference under lock protection
    ''' 2. Invoking outside the lock to avoid deadlocks
    ''' 3. Catching exceptions to ensure driver stability
    ''' 
    ''' Exceptions in callbacks will cause crashes in the PHWeightdriver
    ''' if the driver does not catch exceptions
    ''' </remarks>
    Private Sub safeInvokeDataCallback(ByVal d As DataEventHandler, ByVal bytes() As Byte)
        If Not (d Is Nothing ) Then
            ' Capture callback reference in thread-safe manner
            Dim handler As DataEventHandler = Nothing
            SyncLock mCallbackLock
                handler = d
            End SyncLock

            ' Invoke callback outside lock to prevent deadlocks
            ' Set UI and Main Thread CultureInfo to application-wide CultureInfo
            Dim uiCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture
            Dim threadCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

            Try
                System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
                System.Threading.Thread.CurrentThread.CurrentCulture = Culture
                Try
                    handler.Invoke(Me, New DataEventArgs(bytes))
                Catch ex As Exception
                    ' Catch exceptions in callback to prevent driver crashes
                    ' The callback code is outside our control and may throw exceptions
                    ' If we don't catch them, they will propagate to the PHWeightdriver
                    ' and cause crashes if the driver doesn't have its own exception handling
                    Try
                        ' An exception from the data handler is reported through the error
                        ' callback, so the application sees it instead of the receiving code.
                        Me.OnError("Exception in DataReceivedCallback: " & ex.Message)
                    Catch
                        ' Ignore exceptions when reporting callback exceptions
                    End Try
                End Try
            Finally
                System.Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
                System.Threading.Thread.CurrentThread.CurrentCulture = threadCulture
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Safely invoke EventHandler callbacks with thread-safe access and exception handling
    ''' </summary>
    ''' <param name="d">Callback delegate</param>
    ''' <remarks>
    ''' Thread-safe callback invocation that prevents race conditions by:
    ''' 1. Capturing the callback reference under lock protection
    ''' 2. Invoking outside the lock to avoid deadlocks
    ''' 3. Catching exceptions to ensure driver stability
    ''' 
    ''' Exceptions in callbacks will cause crashes in the PHWeightdriver
    ''' if the driver does not catch exceptions
    ''' </remarks>
    Private Sub safeInvokeEventHandler(ByVal d As EventHandler)
        If Not (d Is Nothing ) Then
            ' Capture callback reference in thread-safe manner
            Dim handler As EventHandler = Nothing
            SyncLock mCallbackLock
                handler = d
            End SyncLock

            ' Invoke callback outside lock to prevent deadlocks
            ' Set UI and Main Thread CultureInfo to application-wide CultureInfo
            Dim uiCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture
            Dim threadCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

            Try
                System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
                System.Threading.Thread.CurrentThread.CurrentCulture = Culture
                Try
                    handler.Invoke(Me, EventArgs.Empty)
                Catch ex As Exception
                    ' Catch exceptions in callback to prevent driver crashes
                    ' The callback code is outside our control and may throw exceptions
                    ' If we don't catch them, they will propagate to the PHWeightdriver
                    ' and cause crashes if the driver doesn't have its own exception handling
                    Try
                        ' The message does not say which event handler failed, because this helper
                        ' serves both the connected and the timeout callbacks.
                        Me.OnError("Exception in event handler: " & ex.Message)
                    Catch
                        ' Ignore exceptions when reporting callback exceptions
                    End Try
                End Try
            Finally
                System.Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
                System.Threading.Thread.CurrentThread.CurrentCulture = threadCulture
            End Try
        End If
    End Sub

    ''' <summary>
    ''' When receiving data, send driver on event
    ''' </summary>
    ''' <param name="bytes">Data as bytes</param>
    Protected Overridable Sub OnData(ByVal bytes() As Byte)
        ' *** ASGARD-Patch V2.72.2005.1013 - Use safe invocation methods ***
        ' Log callback
        If Not (mLogCallback Is Nothing) Then
            ' The log callback runs before the data callback and gets the same array, with send
            ' set to False to mark it as incoming.
            safeInvokeLogCallback(mLogCallback, bytes, False)
        End If

        ' Data received callback
        If Not (mDataReceivedCallback Is Nothing) Then
            safeInvokeDataCallback(mDataReceivedCallback, bytes)
        End If
    End Sub

    ''' <summary>
    ''' When connected, call this function from parent to send event to application
    ''' </summary>
    Protected Overridable Sub OnConnected()
        ' Connected callback
        If Not (mConnectedCallback Is Nothing) Then
            ' The handler receives this channel as sender and EventArgs.Empty, the same as the
            ' timeout callback.
            safeInvokeEventHandler(mConnectedCallback)
        End If
    End Sub

    ''' <summary>
    ''' Call this function from parent when error occured to send message to application
    ''' </summary>
    ''' <param name="strError">Text containing info about error</param>
    Protected Overridable Sub OnError(ByVal strError As String)
        ' Handler exceptions are swallowed here rather than reported through the safe invoke
        ' helpers. Those helpers report their failures by calling OnError, so routing this path
        ' through them would loop back into this method.
        If Not (mErrorCallback Is Nothing) Then
            ' Capture callback reference in thread-safe manner
            Dim handler As MsgEventHandler = Nothing
            SyncLock mCallbackLock
                handler = mErrorCallback
            End SyncLock

            ' Invoke callback outside lock to prevent deadlocks
            ' Set UI and Main Thread CultureInfo to application-wide CultureInfo
            Dim uiCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture
            Dim threadCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

            Try
                System.Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
                System.Threading.Thread.CurrentThread.CurrentCulture = Culture
                Try
                    ' The event args are built inside the inner Try, so a failure while
                    ' constructing them is swallowed as well.
                    Dim e As New MsgEventArgs(strError)
                    handler.Invoke(Me, e)
                Catch
                    ' Error callback should never throw, but catch anyway for safety
                End Try
            Finally
                System.Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
                System.Threading.Thread.CurrentThread.CurrentCulture = threadCulture
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Call this function from parent whenever action timeout occures
    ''' </summary>
    Protected Overridable Sub OnTimeout()
        ' Timeout callback
        If Not (mTimeoutCallback Is Nothing) Then
            safeInvokeEventHandler(mTimeoutCallback)
        End If
    End Sub

    ''' <summary>
    ''' To enable logging of send/received information, this function
    ''' marks the calls to the UIs
    ''' </summary>
    ''' <param name="bytes">Array containing the informations to be logged</param>
    ''' <param name="send">True, if log is from outgoing data. False, if incoming</param>
    ''' <remarks>
    ''' This function should also be called if the SendCommand-Class is used.
    ''' Futhermore if other connections are used, like Ethernet etc.
    ''' If the driver itself does logging, this function should throw an
    ''' Exception. In this case the driver implementer MUST take care of UICulture.
    ''' </remarks>
    Protected Overridable Sub OnLog(ByVal bytes() As Byte, ByVal send As Boolean)
        ' Log callback
        If Not (mLogCallback Is Nothing) Then
            ' Derived channels pass True for outgoing bytes and False for incoming ones. OnData
            ' already logs incoming data, so calling this for received bytes as well logs them
            ' twice.
            safeInvokeLogCallback(mLogCallback, bytes, send)
        End If
    End Sub

    ''' <summary>
    ''' Returns the current state of the connection
    ''' </summary>
    Public ReadOnly Property State() As ConnectionStates
        Get
            Return mState
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>Send data in string format</summary>
    ''' <param name="str">String to send</param>
    Public Overridable Function Send(ByVal str As String) As Boolean
        ' ASCII encoding replaces any character outside 0..127 with "?". A Nothing string makes
        ' GetBytes throw before anything is sent.
        Return Send(System.Text.Encoding.ASCII.GetBytes(str))
    End Function

    ''' <summary>Send and receive data</summary>
    ''' <param name="str">String to send and receive</param>
    ''' <remarks>Do not mix up DriverDataCallback with use of this Function</remarks>
    Public Overridable Sub SendAndReceive(ByVal str As String)
        ' The DataReceivedCallback must be installed before this call, because the answer may
        ' arrive before control returns to the caller.
        SendAndReceive(System.Text.Encoding.ASCII.GetBytes(str))
    End Sub

    ''' <summary>Clear data in input buffer, if available</summary>
    Public Overridable Sub ClearInputBuffer()
    End Sub    
#End Region

#Region "Disposing"
    ''' <summary>
    ''' Check to see if the object has been disposed.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' *** ASGARD-Patch V2.72.2005.1013 - Double-dispose prevention ***
        ' Check if already disposed to prevent resource leaks from multiple Dispose calls
        ' This prevents issues where Dispose() is called once manually and once via using-statement
        If Not Me.mDisposed Then
            ' When disposing is False, Disconnect is not called and the callbacks are not cleared.
            ' Only the disposed flag is set.
            If disposing Then
                ' *** ASGARD-Patch V2.72.2005.1013 - Exception safety in Dispose ***
                ' Safely disconnect before cleanup, catching any exceptions that might occur
                ' during Disconnect to prevent CLR crashes from Dispose() exceptions
                Try
                    Disconnect()
                Catch ex As Exception
                    ' Log error via callback if available (should not throw but protect anyway)
                    Try
                        ' The callbacks are still installed at this point, so an error raised
                        ' while disconnecting still reaches the application. They are cleared only
                        ' after Disconnect returns.
                        OnError("Exception during Disconnect in Dispose: " & ex.Message)
                    Catch
                        ' Ignore exceptions when reporting callback exceptions
                    End Try
                End Try

                ' *** ASGARD-Patch V2.72.2005.1013 - Dispose thread-safety ***
                ' Protect callback cleanup with same lock as property setters
                ' This prevents race conditions if Dispose is called from a different thread
                ' than the one that was adding/removing callbacks, or if Dispose is called
                ' while receive callbacks are still active from async threads
                SyncLock mCallbackLock
                    ' After this point, any data, log, error, timeout or connected event raised by
                    ' a still-running receive thread finds Nothing and is skipped.
                    mDataReceivedCallback = Nothing
                    mErrorCallback = Nothing
                    mTimeoutCallback = Nothing
                    mConnectedCallback = Nothing
                    mLogCallback = Nothing
                End SyncLock
            End If

            ' Mark as disposed to prevent double-dispose
            Me.mDisposed = True
        End If
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' This keeps a finalizer declared in a derived class from running after an explicit
        ' Dispose.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Parity"
    ''' <summary>
    ''' Both parity tables must hold exactly 128 entries in index order, one per 7-bit value,
    ''' because the lookups index them with the low 7 bits of each byte. Adding, removing or
    ''' reordering an entry changes the output of every byte after that point.
    ''' </summary>
    Private Shared ReadOnly mParityEven() As Byte = {&H0, &H81, &H82, &H3, &H84, &H5, &H6, &H87, _
                                                     &H88, &H9, &HA, &H8B, &HC, &H8D, &H8E, &HF, _
                                                     &H90, &H11, &H12, &H93, &H14, &H95, &H96, &H17, _
                                                     &H18, &H99, &H9A, &H1B, &H9C, &H1D, &H1E, &H9F, _
                                                     &HA0, &H21, &H22, &HA3, &H24, &HA5, &HA6, &H27, _
                                                     &H28, &HA9, &HAA, &H2B, &HAC, &H2D, &H2E, &HAF, _
                                                     &H30, &HB1, &HB2, &H33, &HB4, &H35, &H36, &HB7, _
                                                     &HB8, &H39, &H3A, &HBB, &H3C, &HBD, &HBE, &H3F, _
                                                     &HC0, &H41, &H42, &HC3, &H44, &HC5, &HC6, &H47, _
                                                     &H48, &HC9, &HCA, &H4B, &HCC, &H4D, &H4E, &HCF, _
                                                     &H50, &HD1, &HD2, &H53, &HD4, &H55, &H56, &HD7, _
                                                     &HD8, &H59, &H5A, &HDB, &H5C, &HDD, &HDE, &H5F, _
                                                     &H60, &HE1, &HE2, &H63, &HE4, &H65, &H66, &HE7, _
                                                     &HE8, &H69, &H6A, &HEB, &H6C, &HED, &HEE, &H6F, _
                                                     &HF0, &H71, &H72, &HF3, &H74, &HF5, &HF6, &H77, _
                                                     &H78, &HF9, &HFA, &H7B, &HFC, &H7D, &H7E, &HFF}

    Private Shared ReadOnly mParityOdd() As Byte = {&H80, &H1, &H2, &H83, &H4, &H85, &H86, &H7, _
                                                    &H8, &H89, &H8A, &HB, &H8C, &HD, &HE, &H8F, _
                                                    &H10, &H91, &H92, &H13, &H94, &H15, &H16, &H97, _
                                                    &H98, &H19, &H1A, &H9B, &H1C, &H9D, &H9E, &H1F, _
                                                    &H20, &HA1, &HA2, &H23, &HA4, &H25, &H26, &HA7, _
                                                    &HA8, &H29, &H2A, &HAB, &H2C, &HAD, &HAE, &H2F, _
                                                    &HB0, &H31, &H32, &HB3, &H34, &HB5, &HB6, &H37, _
                                                    &H38, &HB9, &HBA, &H3B, &HBC, &H3D, &H3E, &HBF, _
                                                    &H40, &HC1, &HC2, &H43, &HC4, &H45, &H46, &HC7, _
                                                    &HC8, &H49, &H4A, &HCB, &H4C, &HCD, &HCE, &H4F, _
                                                    &HD0, &H51, &H52, &HD3, &H54, &HD5, &HD6, &H57, _
                                                    &H58, &HD9, &HDA, &H5B, &HDC, &H5D, &H5E, &HDF, _
                                                    &HE0, &H61, &H62, &HE3, &H64, &HE5, &HE6, &H67, _
                                                    &H68, &HE9, &HEA, &H6B, &HEC, &H6D, &H6E, &HEF, _
                                                    &H70, &HF1, &HF2, &H73, &HF4, &H75, &H76, &HF7, _
                                                    &HF8, &H79, &H7A, &HFB, &H7C, &HFD, &HFE, &H7F}

    ''' <summary>
    ''' Remove parity from array by setting bit 7 to 0
    ''' </summary>
    ''' <param name="bytes">Bytes as array</param>
    Public Shared Sub ParityRemove(ByVal bytes() As Byte)
        Dim i As Integer
        For i = 0 To bytes.Length - 1
            ' The array is changed in place, so the caller's buffer loses bit 7. An empty array is
            ' left unchanged, and Nothing throws on Length.
            SetBit(bytes(i), 7, False)
        Next
    End Sub

    ''' <summary>
    ''' Set even parity to array
    ''' </summary>
    ''' <param name="bytes">Bytes as array</param>
    ''' <remarks>The function ensures, that the resulting array has even parity. Therefore it removes
    ''' the original value of bit 7 ( * 128 ) and takes the corresponding value from a lookup table
    ''' </remarks>
    Public Shared Sub ParityEven(ByVal bytes() As Byte)
        Dim i As Integer
        For i = 0 To bytes.Length - 1
            ' The mask clears bit 7 before the lookup, so any parity bit already on the byte is
            ' dropped and the index stays in 0..127, matching the 128 table entries. A byte with
            ' bit 7 set and the same byte without it give the same result.
            bytes(i) = mParityEven(bytes(i) And &H7F)
        Next
    End Sub

    ''' <summary>
    ''' Set even parity to byte
    ''' </summary>
    ''' <param name="b">Byte</param>
    ''' <remarks>The function ensures, that the resulting byte has even parity. Therefore it removes
    ''' the original value of bit 7 ( * 128 ) and takes the corresponding value from a lookup table
    ''' </remarks>
    Public Shared Sub ParityEven(ByRef b As Byte)
        ' The result is written back through the ByRef parameter. Only bits 0..6 of the input are
        ' kept before the lookup.
        b = mParityEven(b And &H7F)
    End Sub

    ''' <summary>
    ''' Set odd parity to array
    ''' </summary>
    ''' <param name="bytes">Bytes as array</param>
    ''' <remarks>The function ensures, that the resulting array has odd parity. Therefore it removes
    ''' the original value of bit 7 ( * 128 ) and takes the corresponding value from a lookup table
    ''' </remarks>
    Public Shared Sub ParityOdd(ByVal bytes() As Byte)
        Dim i As Integer
        For i = 0 To bytes.Length - 1
            ' The array is rewritten in place, and the caller's buffer now carries the odd-parity
            ' bytes.
            bytes(i) = mParityOdd(bytes(i) And &H7F)
        Next
    End Sub

    ''' <summary>
    ''' Set odd parity to byte
    ''' </summary>
    ''' <param name="b">Byte</param>
    ''' <remarks>The function ensures, that the resulting byte has odd parity. Therefore it removes
    ''' the original value of bit 7 ( * 128 ) and takes the corresponding value from a lookup table
    ''' </remarks>
    Public Shared Sub ParityOdd(ByRef b As Byte)
        ' As with the even variant, bit 7 of the input is ignored and replaced with the value from
        ' the odd table.
        b = mParityOdd(b And &H7F)
    End Sub

#End Region

End Class
End Namespace
