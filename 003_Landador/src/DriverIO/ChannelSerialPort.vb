' Runs a request/response exchange over a serial port, with reading done on a background thread.
' Connect builds and opens a SerialPort from the stored SerialParameters and starts readWatcher,
' which blocks on mEventReadWatcher. Send writes bytes, and Receive moves the state to
' WaitingResponse and signals the event, so readWatcher collects one response and raises OnData,
' OnTimeout or OnError. The caller and the watcher share mState, mByteRicevuti and
' mStopReadWatcher. Disconnect sets the stop flag and signals the event, which lets the watcher
' exit before the next Connect joins it.
Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Threading
Imports System.Timers
Imports Landador.Risorse


Namespace DriverIO
	Public Class ChannelSerialPort
		Inherits ChannelPh

#Region "Constants"
		Private Const READ_BUFFER_SIZE As Integer = 16 * 1024
#End Region

#Region "Fields"
		Private mParameters As New SerialParameters(1, 9600, 1, StopBitEnum.One, ParityEnum.None)
		Private mSerialPort As SerialPort
		Private ReadOnly mReadBuffer As Byte() = New Byte(READ_BUFFER_SIZE) {}
		Private mTimeout As Integer = 1000
		''' <summary>
		''' The interval starts at mTimeout (1000 ms) and SetTimeout keeps both values in step.
		''' </summary>
		Private WithEvents mTmrTimeout As New System.Timers.Timer(mTimeout)
		Private ReadOnly mErrorMsg As String
		Private ReadOnly mEventReadWatcher As New AutoResetEvent(False)
		Private mThreadReadWatcher As Thread
		Private mStopReadWatcher As Boolean
		Private mReadIntervalTimeout As Integer = 30
		''' <summary>
		''' Integer.MinValue means no fixed length, so readWatcher decides when a response ends
		''' through mCheckIncomingData or by waiting for the line to go quiet.
		''' </summary>
		Private mFixedResponseLength As Integer = Integer.MinValue
		Private mCheckIncomingData As CheckIncomingData = Nothing
		Private ReadOnly mLock As New [Object]
		Private mDisposed As Boolean
		Private mTimeStart As Long
		Private mTimeoutTicks As Long
		''' <summary>
		''' Holds the bytes of the response being read: readWatcher empties it at the start of each
		''' cycle and readByte appends to it.
		''' </summary>
		Private mByteRicevuti As Byte() = {}
#End Region

#Region "Costructors"
		Public Sub New(ByVal parameters As SerialParameters)
			mParameters = parameters
		End Sub

		''' <summary>
		''' Disconnect wakes the watcher with the stop flag set. Join then waits for it to leave,
		''' except when Dispose runs on that thread, where Join would never return. Only after that
		''' is the event it waits on disposed.
		''' </summary>
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If mDisposed Then Return

			If disposing Then
				Disconnect()
				If mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Thread.CurrentThread Then mThreadReadWatcher.Join()
				If mEventReadWatcher IsNot Nothing Then mEventReadWatcher.Dispose()
				If mSerialPort IsNot Nothing Then mSerialPort.Dispose()
				If mTmrTimeout IsNot Nothing Then mTmrTimeout.Stop()
				If mTmrTimeout IsNot Nothing Then mTmrTimeout.Dispose()
				MyBase.Dispose(disposing)
			End If

			mDisposed = True
		End Sub
#End Region

#Region "Properties"
		Public ReadOnly Property SerialPort As SerialPort
			Get
				Return mSerialPort
			End Get
		End Property

		Public Property Parameters() As SerialParameters
			Get
				Return mParameters
			End Get
			Set(ByVal value As SerialParameters)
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
				If mSerialPort IsNot Nothing Then
					Return mSerialPort.BytesToRead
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
		''' Works only in Connected state, so it never takes bytes from a response the watcher is
		''' still collecting; it reads exactly the BytesToRead count taken beforehand.
		''' </summary>
		Public Shadows Sub ClearInputBuffer()
			If mState <> ConnectionStates.Connected Then Return
			Dim bytesToRead As Integer = mSerialPort.BytesToRead

			If bytesToRead <= 0 Then Return

			' pulisco il buffer di input
			Dim buffer As Byte() = New Byte(bytesToRead - 1) {}
			mSerialPort.Read(buffer, 0, bytesToRead)
		End Sub

		Private Sub mTmrTimeout_Elapsed(sender As Object, e As ElapsedEventArgs) Handles mTmrTimeout.Elapsed
			mTmrTimeout.Stop()

			mState = ConnectionStates.Connected
			MyBase.OnTimeout()
		End Sub

		''' <summary>
		''' Sending while a response is still awaited returns False. Write failures are reported
		''' through OnError instead of being thrown.
		''' </summary>
		Public Overrides Function Send(bytes As Byte()) As Boolean
			If mState <> ConnectionStates.Connected Then Return False

			Try
				OnLog(bytes, True)
				mSerialPort.Write(bytes, 0, bytes.Length)
			Catch ex As IOException
				If ex.InnerException Is Nothing Then
					MyBase.OnError(ex.Message)
				Else
					MyBase.OnError(ex.InnerException.Message)
				End If

				Return False
			Catch ex As TimeoutException
				MyBase.OnError(ex.Message)
				Return False
			Catch ex As InvalidOperationException
				MyBase.OnError(ex.Message)
				Return False
			End Try

			Return True
		End Function

		Public Overloads Sub SendAndReceive(s As String)
			If Send(s) Then Receive()
		End Sub

		Public Overrides Sub SendAndReceive(bytes As Byte())
			If Me.Send(bytes) Then Receive()
		End Sub

		''' <summary>
		''' The state is changed before the signal because readWatcher raises OnData only if the
		''' state is still WaitingResponse when it finishes. The AutoResetEvent lets one wait pass
		''' per Set.
		''' </summary>
		Public Overrides Sub Receive()
			If mState <> ConnectionStates.Connected Then Return
			mState = ConnectionStates.WaitingResponse

			mEventReadWatcher.[Set]()
		End Sub

		Public Overrides Sub Connect()
			If mState <> ConnectionStates.Disconnected Then Return

			Try
				' Joining the old watcher keeps a single thread reading. Reset clears a Set left
				' by Disconnect, which would otherwise start a read cycle with no Receive.
				If mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Thread.CurrentThread Then mThreadReadWatcher.Join()
				mStopReadWatcher = False
				mEventReadWatcher.Reset()

				SyncLock mLock
					mSerialPort = New SerialPort
					With mSerialPort
						' Port number 3 becomes "COM3".
						.PortName = "COM" & CStr(mParameters.Port)
						.BaudRate = mParameters.BaudRate
						.DataBits = mParameters.DataBits
						' A direct enum cast, so the numeric values of the parameter's parity must
						' match System.IO.Ports.Parity.
						.Parity = CType(mParameters.Parity, System.IO.Ports.Parity)

						Select Case mParameters.StopBits
							Case StopBitEnum.OneAndHalf
								.StopBits = System.IO.Ports.StopBits.OnePointFive
							Case StopBitEnum.Two
								.StopBits = System.IO.Ports.StopBits.Two
							Case Else
								.StopBits = System.IO.Ports.StopBits.One
						End Select

						.ReadBufferSize = READ_BUFFER_SIZE
						.WriteBufferSize = READ_BUFFER_SIZE

						' Any other FlowControl value leaves the SerialPort's default handshake in
						' place.
						Select Case mParameters.FlowControl
							Case FlowControlEnum.None
								.Handshake = System.IO.Ports.Handshake.None
							Case FlowControlEnum.XOnXOff
								.Handshake = System.IO.Ports.Handshake.XOnXOff
							Case FlowControlEnum.Hardware
								.Handshake = System.IO.Ports.Handshake.RequestToSend
						End Select

						' These are fixed when the port is built; a later SetTimeout changes only
						' mTimeout and the timer.
						.ReadTimeout = mTimeout
						.WriteTimeout = mTimeout
					End With

					' apro porta seriale
					Try
						' If Open fails, the state stays Disconnected and no watcher is started;
						' Return inside SyncLock still releases the lock.
						mSerialPort.Open()
					Catch ex As Exception
						MyBase.OnError(ex.Message.ToString())
						Return
					End Try

					mState = ConnectionStates.Connected

					' A background thread, so it does not keep the process alive; it takes the
					' channel's cultures for its messages.
					mThreadReadWatcher = New Thread(AddressOf readWatcher) With {
						.CurrentUICulture = UICulture,
						.CurrentCulture = Culture,
						.IsBackground = True
					}
					mThreadReadWatcher.Start()

					MyBase.OnConnected()
				End SyncLock

			Catch ex As SocketException
				MyBase.OnError(TestiDLL.ErrorCode & ": " & CStr(ex.ErrorCode) & " - " & ex.Message)
			End Try
		End Sub

		Public Overrides Sub Disconnect()
			If mState = ConnectionStates.Disconnected Then Return

			' annullo eventuali receive
			mStopReadWatcher = True
			If mEventReadWatcher.SafeWaitHandle.IsClosed = False Then
				mEventReadWatcher.Set()
			End If

			SyncLock mLock
				mTmrTimeout.Stop()

				If mSerialPort IsNot Nothing Then mSerialPort.Close()
				mState = ConnectionStates.Disconnected
			End SyncLock
		End Sub

		''' <summary>
		''' An open port is closed, given the new line settings and reopened, and a failed reopen
		''' disconnects the channel. A closed port only gets the new name; the remaining settings
		''' take effect at the next Connect, which reads mParameters.
		''' </summary>
		Public Sub ChangeSettings(parameters As SerialParameters, sleep As Integer)
			mParameters = parameters

			If sleep > 0 Then Thread.Sleep(sleep)

			With mSerialPort
				If .IsOpen Then
					.Close()

					.BaudRate = mParameters.BaudRate
					.DataBits = mParameters.DataBits
					.Parity = CType(mParameters.Parity, System.IO.Ports.Parity)

					Select Case mParameters.StopBits
						Case StopBitEnum.OneAndHalf
							.StopBits = System.IO.Ports.StopBits.OnePointFive
						Case StopBitEnum.Two
							.StopBits = System.IO.Ports.StopBits.Two
						Case Else
							.StopBits = System.IO.Ports.StopBits.One
					End Select

					Try
						mSerialPort.Open()
					Catch ex As Exception
						Disconnect()
						MyBase.OnError(ex.Message.ToString())
						Return
					End Try
				Else
					.PortName = "COM" & CStr(mParameters.Port)
				End If
			End With
		End Sub

		Public Overrides Sub SetTimeout(timeout As Integer)
			mTimeout = timeout
			mTmrTimeout.Interval = timeout
		End Sub

		''' <summary>
		''' Ticks are 100 ns, so 1000 ms gives 10,000,000 ticks measured from now.
		''' </summary>
		Private Sub initTimeout(milliseconds As Integer)
			mTimeStart = Now.Ticks
			mTimeoutTicks = milliseconds * 10000L
		End Sub

		Private Function timeoutIsOver() As Boolean
			Return Now.Ticks >= mTimeoutTicks + mTimeStart
		End Function

		''' <summary>
		''' Under the lock, goes back to Connected only from WaitingResponse, so a Disconnected
		''' state set meanwhile by Disconnect is not overwritten.
		''' </summary>
		Private Function endResponse() As Boolean
			SyncLock mLock
				If mState = ConnectionStates.WaitingResponse Then
					mState = ConnectionStates.Connected
					Return True
				End If
				Return False
			End SyncLock
		End Function

		''' <summary>
		''' Appends num bytes: with 5 bytes held and num 3, ReDim gives upper bound 7 and the copy
		''' fills indexes 5 to 7.
		''' </summary>
		Private Sub readByte(num As Integer)
			Dim indice As Integer = mByteRicevuti.Length
			ReDim Preserve mByteRicevuti(indice + num - 1)
			Dim buffer As Byte() = New Byte(num - 1) {}
			mSerialPort.Read(buffer, 0, num)

			Array.Copy(buffer, 0, mByteRicevuti, indice, num)
		End Sub

		Private Sub readWatcher()
			Thread.CurrentThread.CurrentUICulture = UICulture
			Thread.CurrentThread.CurrentCulture = Culture

			While True
				mEventReadWatcher.WaitOne()

				If mStopReadWatcher Then Exit While

				Dim readed As Integer
				mByteRicevuti = {}
				Try
					' aspetto la risposta
					initTimeout(mTimeout)

					' First phase: poll every 3 ms until any byte is waiting or mTimeout has
					' passed.
					While Not timeoutIsOver()
						If mStopReadWatcher Then Return

						Thread.Sleep(3)
						readed = mSerialPort.BytesToRead

						If readed > 0 Then
							Exit While
						End If
					End While

					' Nothing arrived in time, so the state returns to Connected, a timeout is
					' raised, and the loop waits for the next Receive.
					If readed = 0 Then
						' c'è stata un'interruzione perchè ho forzato lo stop
						' ad esempio per timeout -> ritorno
						endResponse()
						MyBase.OnTimeout()
						Continue While
					End If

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
								' The return codes are: -2 for a complete response, -1 to read
								' until the line is quiet, and -3 to wait for more bytes and ask
								' again. Any other value is kept as the total length the timed
								' loop below waits for.
								Dim gls As Integer = mCheckIncomingData.Invoke(mByteRicevuti)
								If gls = -2 Then
									' ho ricevuto una risposta completa
									responseRiceved = True
								ElseIf gls = -1 Then
									' la funzione indica che è possibile terminare la presa dei byte
									controlloLunghezzaRisposta = True
								ElseIf gls = -3 Then
									' For -3 the timeout restarts, and polling runs every
									' mReadIntervalTimeout ms. New bytes end the inner loop so the
									' delegate sees the larger buffer; with 4 bytes held and 2
									' more arriving, it is called again with 6. A full timeout
									' with no bytes ends the response as received.
									initTimeout(mTimeout)

									' aspetto la risposta
									Do
										If mStopReadWatcher Then Return
										Thread.Sleep(mReadIntervalTimeout)
										' mSerialPort is nothing se viene disconnessa la connessione
										If mSerialPort Is Nothing Then
											responseRiceved = True
											Exit Do
										End If

										readed = mSerialPort.BytesToRead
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

								' Only -3 repeats the check; every other code goes on to the
								' reading phase below.
								If gls <> -3 Then Exit Do
							Loop While responseRiceved = False
						End If
					Else
						' Nel caso di lunghezza tempo prefissata, il check della lunghezza l'ho già fatto in transaction, prima della SendAndReceive,
						' perchè devo stabilire qual'è la lunghezza fissa del risponditore cioè del chiamante
						' quindi se leggendo sono già arrivato a numero di byte previsti nella risposta non devo fare altre letture
						getLenStatus = mFixedResponseLength
						' With a fixed length, a first read that already holds exactly that many
						' bytes completes the response.
						If mByteRicevuti.Length = getLenStatus Then
							responseRiceved = True
						End If
					End If

					' se non ho già ricevuto tutta la risposta
					If Not responseRiceved Then
						' Quiet mode: keep reading while each interval brings bytes. The first
						' interval of mReadIntervalTimeout (30 ms by default) with none ends the
						' response, and there is no overall limit.
						If controlloLunghezzaRisposta Then
							Do
								If mStopReadWatcher Then Return
								Thread.Sleep(mReadIntervalTimeout)
								readed = mSerialPort.BytesToRead
								If readed = 0 Then Exit Do

								readByte(readed)
							Loop
						Else
							' non ho una risposta da gestire come sopra
							' quindi leggo finchè è la <length> la terminator della risposta
							' oppure se viene raggiunta la length GetLenStatus
							initTimeout(mTimeout)

							' Length mode: read until the buffer length equals getLenStatus or
							' mTimeout passes. A negative code never matches, so it runs the full
							' timeout.
							While Not timeoutIsOver()
								If mStopReadWatcher Then Return
								Thread.Sleep(mReadIntervalTimeout)

								readed = mSerialPort.BytesToRead
								If readed > 0 Then
									readByte(readed)
								End If

								If mByteRicevuti.Length = getLenStatus Then
									Exit While
								End If
							End While
						End If
					End If

					' If Disconnect changed the state during the read, the collected bytes are
					' dropped and no OnData is raised.
					If mState = ConnectionStates.WaitingResponse Then
						mState = ConnectionStates.Connected

						OnData(mByteRicevuti)
					End If
				Catch ex As IOTimeoutException
					' timeout scattato in readByte
					endResponse()
					MyBase.OnTimeout()
				Catch ex As Exception
					' se sto stoppando il thread, non faccio niente
					If mStopReadWatcher Then Continue While

					endResponse()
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
