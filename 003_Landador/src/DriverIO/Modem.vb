' Builds AT command strings for a dial-up modem without touching any port; the caller sends them
' and reads the replies. Each builder records the kind of command in Command and the returned text
' in LastCommand. Dial and AT also set CurrentTimeout to how long a reply may take. The Dial
' overloads first store their arguments in the same fields the properties use, so later calls to
' the parameterless Dial reuse them. ResetCommand clears the command kind and text but keeps the
' dial settings.
Namespace DriverIO


Public Class Modem

#Region "Properties"
  ' Costruttore
  Public Sub New()
  End Sub

  Private mTelephonNumber As String = String.Empty
  Public Property TelephonNumber() As String
    Get
      Return mTelephonNumber
    End Get
    Set(ByVal value As String)
      mTelephonNumber = value
    End Set
  End Property

  Private mEcho As EchoFlags = EchoFlags.Unchanged
  Public Property Echo() As EchoFlags
    Get
      Return mEcho
    End Get
    Set(ByVal value As EchoFlags)
      mEcho = value
    End Set
  End Property

  Private mSpeaker As SpeakerFlags = SpeakerFlags.Unchanged
  Public Property Speaker() As SpeakerFlags
    Get
      Return mSpeaker
    End Get
    Set(ByVal value As SpeakerFlags)
      mSpeaker = value
    End Set
  End Property

  Private mVolume As VolumeFlags = VolumeFlags.Unchanged
  Public Property Volume() As VolumeFlags
    Get
      Return mVolume
    End Get
    Set(ByVal value As VolumeFlags)
      mVolume = value
    End Set
  End Property

  Private mToneDialing As Boolean = True 'Pulse dialing (False) o Tone dialing (True)
  Public Property ToneDialing() As Boolean
    Get
      Return mToneDialing
    End Get
    Set(ByVal value As Boolean)
      mToneDialing = value
    End Set
  End Property

  Private mDialTimeout As Integer = 60000
  Public Property DialTimeout() As Integer
    Get
      Return mDialTimeout
    End Get
    Set(ByVal value As Integer)
      ' Clamped to the range 10 to 60 seconds; for example, 5000 becomes 10000 and 90000 becomes
      ' 60000.
      If value < 10000 Then value = 10000
      If value > 60000 Then value = 60000
      mDialTimeout = value
    End Set
  End Property

  Private mCurrentTimeout As Integer = 1000
  Public ReadOnly Property CurrentTimeout() As Integer
    Get
      Return mCurrentTimeout
    End Get
  End Property


  Private mLastCommand As String = String.Empty
  Public ReadOnly Property LastCommand() As String
    Get
      Return mLastCommand
    End Get
  End Property

  Private mCommand As ModemCommands = ModemCommands.None
  Public ReadOnly Property Command() As ModemCommands
    Get
      Return mCommand
    End Get
  End Property
#End Region


#Region "Dial"
  ' Metodo che effettua la chiamata senza andare a scrivere le proprietà
  'Dial(telephonNumber, EchoFlags.OFF, SpeakerFlags.AlwaysEnabled, VolumeFlags.High)
  Public Function Dial(ByVal telephonNumber As String, ByVal echo As EchoFlags, ByVal speaker As SpeakerFlags, ByVal volume As VolumeFlags) As String
    mTelephonNumber = telephonNumber
    mEcho = echo
    mSpeaker = speaker
    mVolume = volume
    Return Dial()
  End Function

  ' Metodo che effettua la chiamata senza andare a scrivere le proprietà
  'Dial(telephonNumber)
  Public Function Dial(ByVal telephonNumber As String) As String
    ' The number is stored, not just used once, so the next parameterless Dial calls it again.
    mTelephonNumber = telephonNumber
    Return Dial()
  End Function

  ' Metodo che effettua la chiamata
  'strRisposta = Modem.Dial()
  Public Function Dial() As String
    'Verifica che vi sia il numero di telefono
    If mTelephonNumber = String.Empty Then Return String.Empty

    Dim s As String = "AT"
    'Calcola l'echo
    Select Case mEcho
      ' Echo is chosen by name, not by enum value: ON, whose value is 0, emits E1.
      Case EchoFlags.ON : s &= "E1"
      Case EchoFlags.OFF : s &= "E0"
    End Select

    'Calcola il volume
    If Not mVolume = VolumeFlags.Unchanged Then s &= "L" & mVolume

    'Calcola lo speaker
    If Not mSpeaker = SpeakerFlags.Unchanged Then s &= "M" & mSpeaker				'ATM1

    'Calcola il tipo di dialing
    If mToneDialing = True Then
      s &= "DT" & mTelephonNumber
    Else
      s &= "D" & mTelephonNumber
    End If

    mCommand = ModemCommands.Dial
    ' A dial waits up to DialTimeout, 60000 ms by default, while AT waits 3000 ms.
    mCurrentTimeout = mDialTimeout
    mLastCommand = s
    Return s
  End Function
#End Region


#Region "AT"
  ' Crea il comando AT senza effettuare la chiamata
  Public Function [AT]() As String
    mCommand = ModemCommands.AT
    mCurrentTimeout = 3000
    mLastCommand = "AT"
    Return mLastCommand
  End Function
#End Region


#Region "Hangup"
  ' Metodo per fermare la telefonata
  Public Function HangUp() As String
    ' HangUp and Escape leave CurrentTimeout at whatever the last Dial or AT set.
    mCommand = ModemCommands.HangUp
    mLastCommand = "ATH0"
    Return mLastCommand
  End Function
#End Region


#Region "Escape"
  ' Metodo per andare in modalità di comando
  Public Function Escape() As String
    mCommand = ModemCommands.Escape
    mLastCommand = "+++"
    Return mLastCommand
  End Function
#End Region


#Region "ResetCommand"
  ' Metodo che resetta i dati interni dell'oggetto modem
  Public Sub ResetCommand()
    mCommand = ModemCommands.None
    mLastCommand = String.Empty
  End Sub
#End Region


#Region "Flags e Enumerator"
  ' Flags
  Public Enum EchoFlags
    ''' <summary>
    ''' Unchanged, with the value -1, makes Dial leave that setting out of the command.
    ''' </summary>
    Unchanged = -1
    [ON] = 0
    OFF = 1
  End Enum

  Public Enum ModemStatus
    OK = 0
    NoResponse = 1
    Connected = 2
    NoAnswer = 3
    NoDialTone = 4
    [Error] = 5
    NoCarrier = 6
    Busy = 7
  End Enum

  Public Enum VolumeFlags
    Unchanged = -1
    LowLow = 0
    Low = 1
    Medium = 2
    High = 3
  End Enum


  Public Enum SpeakerFlags
    Unchanged = -1
    Disabled = 0
    [Default] = 1
    AlwaysEnabled = 2
    UntilCarrierSignal = 3
  End Enum


  Public Enum InfoFlags
    ProductCode = 0
    ChecksumROM = 1
    ChecksumRAM = 2
    ProductType = 3
    CurrentSettings = 4
    MemoryNVRAM = 5
    ConnectionDiagnostic = 6
    ProductConfiguration = 7
    PlugAndPlayInfo = 9
    ConnectionDiagnosticEx = 11
  End Enum

  Public Enum ModemCommands
    None
    [AT]
    Dial
    HangUp
    Escape
  End Enum
#End Region
End Class
End Namespace
