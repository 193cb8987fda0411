Imports System.IO
Imports System.Net.Sockets
Imports System.Net
Imports System.Threading
Imports System.Timers
Imports Landador.Extensions
Imports Landador.Risorse


Namespace DriverIO
	''' <summary>
	''' Channel to a serial gateway over TCP. Send writes at once, and Receive wakes a background
	''' reader that collects one reply and reports it through OnData, OnTimeout or OnError.
	''' </summary>
	Public Class ChannelSerialOnTcp
		Inherits ChannelPh

#Region "Constants"
		Private Const READ_BUFFER_SIZE As Integer = 16 * 1024
#End Region

#Region "Fields"
		Private mSocketTCP As TcpClient
		Private mStream As NetworkStream
		Private ReadOnly mReadBuffer As Byte() = New Byte(READ_BUFFER_SIZE) {}
		Private mTimeout As Integer = 1000
		Private WithEvents mTmrTimeout As New System.Timers.Timer(mTimeout)
		Private mParameters As New TCPParameters("Server", 8000)
		Private mErrorMsg As String
		Private ReadOnly mEventReadWatcher As New AutoResetEvent(False)
		Private mThreadReadWatcher As Thread
		Private mStopReadWatcher As Boolean
		Private mReadIntervalTimeout As Integer = 30
		''' <summary>
		''' Integer.MinValue means no fixed length. Any other value is the exact byte count that
		''' completes a reply.
		''' </summary>
		Private mFixedResponseLength As Integer = Integer.MinValue
		''' <summary>
		''' Called with all bytes received so far. -2 means complete, -1 means stop once the line
		''' goes quiet, -3 means wait for more bytes, and any other value is the total length to
		''' wait for.
		''' </summary>
		Private mCheckIncomingData As CheckIncomingData = Nothing
		Private ReadOnly mLock As New [Object]
		Private mDisposed As Boolean
		Private mTimeStart As Long
		Private mTimeoutTicks As Long
		''' <summary>
		''' Holds one reply. ReDim Preserve in readByte allocates a new array, so an array already
		''' handed to OnData is not changed by later reads.
		''' </summary>
		Private mByteRicevuti As Byte() = {}
#End Region

#Region "Costructors"
		Public Sub New(ByVal parameters As TCPParameters)
			mParameters = parameters
		End Sub

		''' <summary>
		''' Runs once. The wait handle is closed here, which is why Disconnect checks IsClosed
		''' before signalling it.
		''' </summary>
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If mDisposed Then Return

			If disposing Then
				mStopReadWatcher = True
				If mEventReadWatcher IsNot Nothing Then mEventReadWatcher.Set()
				If mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Thread.CurrentThread Then mThreadReadWatcher.Join()
				If mEventReadWatcher IsNot Nothing Then mEventReadWatcher.Dispose()
				If mSocketTCP IsNot Nothing Then mSocketTCP.Dispose()
				If mStream IsNot Nothing Then mStream.Dispose()
				If mTmrTimeout IsNot Nothing Then mTmrTimeout.Stop()
				If mTmrTimeout IsNot Nothing Then mTmrTimeout.Dispose()
				MyBase.Dispose(disposing)
			End If

			mDisposed = True
		End Sub
#End Region

#Region "Properties"
		Public Property Parameters() As TCPParameters
			Get
				Return mParameters
			End Get
			Set(value As TCPParameters)
				mParameters = value
			End Set
		End Property

		Public Property ReadIntervalTimeout() As Integer
			Get
				Return mReadIntervalTimeout
			End Get
			Set(value As Integer)
				mReadIntervalTimeout = value
			End Set
		End Property

		Public ReadOnly Property InBufferCount() As Integer
			Get
				If mSocketTCP IsNot Nothing Then
					Return mSocketTCP.Available
				End If

				Return 0
			End Get
		End Property

		Public Property FixedResponseLength() As Integer
			Get
				Return mFixedResponseLength
			End Get
			Set(value As Integer)
				mFixedResponseLength = value
			End Set
		End Property

		Public Property CheckIncomingData() As CheckIncomingData
			Get
				Return mCheckIncomingData
			End Get
			Set(value As CheckIncomingData)
				mCheckIncomingData = value
			End Set
		End Property
#End Region

#Region "Functions"
		''' <summary>
		''' Shadows, not Overrides, so a call made through a ChannelPh reference does not reach this
		''' method.
		''' </summary>
		Public Shadows Sub ClearInputBuffer()
			If mState <> ConnectionStates.Connected Then Return
			If Not mStream.DataAvailable Then Return

			' pulisco il buffer di input
			Dim buffer As Byte() = New Byte(mSocketTCP.Available - 1) {}
			mStream.Read(buffer, 0, mSocketTCP.Available)
		End Sub

		Public Function SocketConnected() As Boolean
			If mSocketTCP IsNot Nothing Then
				Try
					mErrorMsg = String.Empty
					' Poll with SelectRead is true both when the peer has closed and when unread
					' bytes are waiting, so it counts as closed only when no bytes are available.
					' The wait is 10 microseconds.
					Return Not (mSocketTCP.Client.Poll(10, SelectMode.SelectRead) AndAlso mSocketTCP.Available = 0)
				Catch ex As Exception
					mErrorMsg = ex.Message
					Return False
				End Try
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Started only by Connect, with AutoReset off, so it fires at most once per attempt.
		''' endConnect stops it when the connect completes first.
		''' </summary>
		Private Sub mTmrTimeout_Elapsed(sender As Object, e As ElapsedEventArgs) Handles mTmrTimeout.Elapsed
			mTmrTimeout.Stop()

			SyncLock mLock
				If mState <> ConnectionStates.Connecting Then Return
				If mSocketTCP IsNot Nothing Then mSocketTCP.Close()
				mState = ConnectionStates.Disconnected
			End SyncLock
			MyBase.OnTimeout()
		End Sub

		''' <summary>
		''' Returns False without raising an event unless the state is Connected, so a send during
		''' WaitingResponse is refused. Only IOException is caught.
		''' </summary>
		Public Overrides Function Send(bytes As Byte()) As Boolean
			If mState <> ConnectionStates.Connected Then Return False

			Try
				If Not SocketConnected() Then
					If mErrorMsg.IsEmptyOrWhiteSpace Then
						MyBase.OnError(TestiDLL.SocketDisconnected & ".")
					Else
						MyBase.OnError(TestiDLL.SocketDisconnected & ": " & mErrorMsg)
					End If

					Return False
				End If


				' Logged before the write, so a request whose write fails still appears in the
				' log.
				OnLog(bytes, True)
				mStream.Write(bytes, 0, bytes.Length)
				mStream.Flush()
			Catch ex As IOException
				If ex.InnerException Is Nothing Then
					MyBase.OnError(ex.Message)
				Else
					MyBase.OnError(ex.InnerException.Message)
				End If

				Return False
			End Try

			Return True
		End Function

		Public Overloads Sub SendAndReceive(s As String)
			If Send(s) Then Receive()
		End Sub

		Public Overrides Sub SendAndReceive(bytes As Byte())
			If Send(bytes) Then Receive()
		End Sub

		''' <summary>
		''' AutoResetEvent lets one WaitOne through per Set. Several Sets made before the reader
		''' waits count as one reply.
		''' </summary>
		Public Overrides Sub Receive()
			If mState <> ConnectionStates.Connected Then Return
			mState = ConnectionStates.WaitingResponse

			mEventReadWatcher.[Set]()
		End Sub

		''' <summary>
		''' Asynchronous. OnConnected or OnError is raised later from endConnect on another thread,
		''' and the Hostname is resolved only when no IPAddress is set.
		''' </summary>
		Public Overrides Sub Connect()
			If mState <> ConnectionStates.Disconnected Then Return

			Try
				If mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Thread.CurrentThread Then mThreadReadWatcher.Join()
				mEventReadWatcher.Reset()
				mStopReadWatcher = False
				mState = ConnectionStates.Connecting

				SyncLock mLock
					Dim ipAddress As IPAddress = mParameters.IPAddress
					If ipAddress Is Nothing Then
						' NoDelay turns off Nagle batching, so short requests are sent without
						' waiting to coalesce.
						mSocketTCP = New TcpClient With {
							.NoDelay = True
						}
						mSocketTCP.BeginConnect(mParameters.Hostname, mParameters.Port, AddressOf endConnect, Nothing)
					Else
						' The socket uses the address's family, so IPv6 addresses can connect.
						mSocketTCP = New TcpClient(ipAddress.AddressFamily) With {
							.NoDelay = True
						}
						mSocketTCP.BeginConnect(ipAddress, mParameters.Port, AddressOf endConnect, Nothing)
					End If
				End SyncLock

				mTmrTimeout.AutoReset = False
				mTmrTimeout.Start()
			Catch ex As SocketException
				MyBase.OnError(TestiDLL.ErrorCode & ": " & CStr(ex.ErrorCode) & " - " & ex.Message)
			Catch ex As Exception
				MyBase.OnError(TestiDLL.ErrorCode & ": " & ex.Message)
			End Try
		End Sub

		Private Sub endConnect(ByVal ar As IAsyncResult)
			' Callback thread: copy the channel culture so resource texts match the caller's
			' language.
			Thread.CurrentThread.CurrentUICulture = UICulture
			Thread.CurrentThread.CurrentCulture = Culture

			If mSocketTCP Is Nothing Then Return
			mTmrTimeout.Stop()

			SyncLock mLock
				Try
					If mSocketTCP.Client Is Nothing Then Return
					mSocketTCP.EndConnect(ar)
				Catch ex As SocketException
					mSocketTCP.Close()
					mState = ConnectionStates.Disconnected
					MyBase.OnError(TestiDLL.ErrorCode & ": " & CStr(ex.ErrorCode) & " - " & ex.Message)
					Return
				Catch ex As Exception
					mSocketTCP.Close()
					mState = ConnectionStates.Disconnected
					MyBase.OnError(ex.ToString())
					Return
				End Try

				Try
					If mSocketTCP Is Nothing Then
						MyBase.OnError("endConnect: Socket is nothing")
						Return
					End If
				Catch ex As Exception
					MyBase.OnError(ex.ToString())
					Return
				End Try

				Try
					mStream = mSocketTCP.GetStream()
				Catch ex As Exception
					MyBase.OnError(ex.ToString())
					Return
				End Try

				' Reached only after EndConnect and GetStream both succeed.
				mState = ConnectionStates.Connected
			End SyncLock

			' One reader thread per successful connect. The previous one ends when Disconnect sets
			' the stop flag and signals.
			mThreadReadWatcher = New Thread(AddressOf readWatcher) With {
				.CurrentUICulture = Thread.CurrentThread.CurrentUICulture,
				.IsBackground = True
			}
			mThreadReadWatcher.Start()

			MyBase.OnConnected()
		End Sub

		''' <summary>
		''' The stop flag is set before Set, so the woken reader sees it and exits instead of
		''' waiting for a reply.
		''' </summary>
		Public Overrides Sub Disconnect()
			If mState = ConnectionStates.Disconnected Then Return

			' annullo eventuali receive
			mStopReadWatcher = True
			If mEventReadWatcher.SafeWaitHandle.IsClosed = False Then
				mEventReadWatcher.Set()
			End If

			SyncLock mLock
				mTmrTimeout.Stop()
				If mStream IsNot Nothing Then mStream.Close()
				If mSocketTCP IsNot Nothing Then mSocketTCP.Close()
				mState = ConnectionStates.Disconnected
			End SyncLock
		End Sub

		''' <summary>
		''' The same value bounds the connect timer and each wait phase of the reader.
		''' Timer.Interval rejects values of zero or less.
		''' </summary>
		Public Overrides Sub SetTimeout(timeout As Integer)
			mTimeout = timeout
			mTmrTimeout.Interval = timeout
		End Sub

		''' <summary>
		''' A tick is 100 ns, so 1000 ms gives 10,000,000 ticks. Now is wall-clock time, so a clock
		''' change moves the deadline.
		''' </summary>
		Private Sub initTimeout(milliseconds As Integer)
			mTimeStart = Now.Ticks
			mTimeoutTicks = milliseconds * 10000L
		End Sub

		Private Function timeoutIsOver() As Boolean
			Return Now.Ticks >= mTimeoutTicks + mTimeStart
		End Function

		Private Sub readByte(num As Integer)
			Dim indice As Integer = mByteRicevuti.Length

			ReDim Preserve mByteRicevuti(indice + num - 1)

			Dim buffer As Byte() = New Byte(num - 1) {}
			mStream.Read(buffer, 0, num)

			Array.Copy(buffer, 0, mByteRicevuti, indice, num)
		End Sub

		Private Sub readWatcher()
			Thread.CurrentThread.CurrentUICulture = UICulture
			Thread.CurrentThread.CurrentCulture = Culture

			While True
				mEventReadWatcher.WaitOne()
				If mStopReadWatcher Then
					Exit While
				End If

				Dim readed As Integer
				' Start each reply empty.
				mByteRicevuti = {}

				Try
					initTimeout(mTimeout)
					' aspetto la risposta
					While Not timeoutIsOver()
						If mStopReadWatcher Then Return
						Thread.Sleep(3)

						readed = mSocketTCP.Available
						If readed > 0 Then
							Exit While
						End If
					End While

					If readed = 0 Then
						' c'è stata un'interruzione perchè ho forzato lo stop
						' ad esempio per timeout -> ritorno
						mState = ConnectionStates.Connected
						MyBase.OnTimeout()
						Continue While
					End If

					' Available is passed as the count, so only bytes that have already arrived
					' are requested.
					readByte(readed)

					' bool utilizzato per indicare che è in corso la lettura della risposta
					' fino al timeout prima di sapere se la risposta è di lunghezza fissa
					Dim controlloLunghezzaRisposta As Boolean = False

					' bool utilizzato per gestire la lettura dei dati, incluso il timeout
					Dim responseRiceved As Boolean = False

					' lunghezza a cui il GetLenStatus mi ha detto di aspettare
					Dim getLenStatus As Integer

					' se non è poll devo prima controllare se la lunghezza della risposta è fissa
					If mFixedResponseLength = Integer.MinValue Then
						' se non devo controllare la lunghezza terminator da ricevere
						' imposto di finire la lettura qua
						If mCheckIncomingData Is Nothing Then
							controlloLunghezzaRisposta = True
						Else
							Do
								Dim gls As Integer = mCheckIncomingData.Invoke(mByteRicevuti)
								If gls = -2 Then
									' ho ricevuto una risposta completa
									responseRiceved = True
								ElseIf gls = -1 Then
									' la funzione indica che è possibile terminare la presa dei byte
									controlloLunghezzaRisposta = True
								ElseIf gls = -3 Then
									' Restart the deadline and wait for at least one more chunk,
									' then ask the callback again. If the deadline passes, the
									' bytes are delivered as they are.
									initTimeout(mTimeout)

									' aspetto la risposta
									Do
										If mStopReadWatcher Then Return
										Thread.Sleep(mReadIntervalTimeout)
										readed = mSocketTCP.Available

										If readed > 0 Then
											readByte(readed)
										End If

										If readed > 0 Then
											Exit Do
										End If

										responseRiceved = timeoutIsOver()
									Loop While responseRiceved = False
								Else
									' -4, -5 ...
									' la gestione di un codice errore nella ricezione lo implemento
									' nella cdn
									getLenStatus = gls
								End If

								' Only -3 repeats the check. Every other code leaves the loop
								' after one call.
								If gls <> -3 Then Exit Do
							Loop While responseRiceved = False
						End If
					Else
						' Nel caso di lunghezza tempo prefissata, il check della lunghezza l'ho già fatto in transaction, prima della SendAndReceive,
						' perchè devo stabilire qual'è la lunghezza fissa del risponditore cioè del chiamante
						' quindi se leggendo sono già arrivato a numero di byte previsti nella risposta non devo fare altre letture
						getLenStatus = mFixedResponseLength
						' The whole reply may already have come in the first chunk.
						If mByteRicevuti.Length = getLenStatus Then
							responseRiceved = True
						End If
					End If

					' se non ho già ricevuto tutta la risposta
					If Not responseRiceved Then
						' Quiet-line mode: stop after one mReadIntervalTimeout with no new bytes.
						' There is no overall deadline, so a steady stream keeps reading.
						If controlloLunghezzaRisposta Then
							Do
								If mStopReadWatcher Then Return
								Thread.Sleep(mReadIntervalTimeout)
								readed = mSocketTCP.Available
								If readed = 0 Then Exit Do

								readByte(readed)
							Loop
						Else
							' non ho una risposta da gestire come sopra
							' quindi leggo finchè è la <length> la terminator della risposta
							' oppure se viene raggiunta la length GetLenStatus
							initTimeout(mTimeout)

							' Stops on an exact count match or after mTimeout. A chunk that
							' overshoots the count never matches, so reading goes on until the
							' deadline and every byte is delivered.
							While Not timeoutIsOver()
								If mStopReadWatcher Then Return
								Thread.Sleep(mReadIntervalTimeout)

								readed = mSocketTCP.Available
								If readed > 0 Then
									readByte(readed)
								End If

								If mByteRicevuti.Length = getLenStatus Then
									Exit While
								End If
							End While
						End If
					End If

					' Data is delivered only while still WaitingResponse. After Disconnect or a
					' timeout has changed the state, the bytes are dropped.
					If mState = ConnectionStates.WaitingResponse Then
						mState = ConnectionStates.Connected

						OnData(mByteRicevuti)
					End If
				Catch ex As IOTimeoutException
					' timeout scattato in readByte
					mState = ConnectionStates.Connected
					MyBase.OnTimeout()
				Catch ex As Exception
					' se sto stoppando il thread, non faccio niente
					If mStopReadWatcher Then Continue While

					' Back to Connected so the next Receive is accepted after an error.
					mState = ConnectionStates.Connected
					If ex.InnerException Is Nothing Then
						MyBase.OnError(ex.Message)
					Else
						MyBase.OnError(ex.InnerException.Message)
					End If
				End Try
			End While
		End Sub
#End Region

	End Class

End Namespace
