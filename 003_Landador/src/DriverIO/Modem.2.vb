Namespace DriverIO
''' <summary>
''' Builds AT command strings without the CR terminator and sends nothing itself. It remembers the
''' last command and how long to wait for its reply.
''' </summary>
Public Class Modem
  Private mTelephonNumber As String = String.Empty
  Public Property TelephonNumber() As String
    Get
      Return mTelephonNumber
    End Get
    Set(ByVal Value As String)
      mTelephonNumber = Value
    End Set
  End Property

  Private mEcho As EchoFlags = EchoFlags.Unchanged
  Public Property Echo() As EchoFlags
    Get
      Return mEcho
    End Get
    Set(ByVal Value As EchoFlags)
      mEcho = Value
    End Set
  End Property

  Private mSpeaker As SpeakerFlags = SpeakerFlags.Unchanged
  Public Property Speaker() As SpeakerFlags
    Get
      Return mSpeaker
    End Get
    Set(ByVal Value As SpeakerFlags)
      mSpeaker = Value
    End Set
  End Property

  Private mVolume As VolumeFlags = VolumeFlags.Unchanged
  Public Property Volume() As VolumeFlags
    Get
      Return mVolume
    End Get
    Set(ByVal Value As VolumeFlags)
      mVolume = Value
    End Set
  End Property


  Private mToneDialing As Boolean = True
  ''' <summary>
  ''' Indica se eseguire la compoisizione dei toni in frequenza (True) o a impulsi (False)
  ''' </summary>
  Public Property ToneDialing() As Boolean
    Get
      Return mToneDialing
    End Get
    Set(ByVal Value As Boolean)
      mToneDialing = Value
    End Set
  End Property


  Private mDialTimeout As Integer = 60000 '60 sec
  Public Property DialTimeout() As Integer
    Get
      Return mDialTimeout
    End Get
    Set(ByVal Value As Integer)
      ' Clamped to 10000–60000 ms, e.g. 5000 becomes 10000 and 90000 becomes 60000.
      If Value < 10000 Then Value = 10000
      If Value > 60000 Then Value = 60000
      mDialTimeout = Value
    End Set
  End Property

  Private mLastCommand As String = String.Empty
  ''' <summary>
  ''' How long the caller should wait for the reply to LastCommand. Only Dial and AT set it, so
  ''' HangUp and Escape keep the previous value.
  ''' </summary>
  Private mCurrentTimeout As Integer = 1000
  Public ReadOnly Property CurrentTimeout() As Integer
    Get
      Return mCurrentTimeout
    End Get
  End Property

  ''' <summary>
  ''' Restituisce l'ultimo comando inviato senza il terminatore CR
  ''' </summary>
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


  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Restituisce il comando da inviare per effettuare la chiamata senza il terminatore CR
  ''' </summary>
  ''' <param name="telephonNumber">Numero telefonico da comporre; univoco per tutte le funzioni Dial</param>
  ''' <param name="echo">Abilita/Disabilita l' echo sulla seriale</param>
  ''' <param name="speaker">Modit di funzionamento dell' altoparlante</param>
  ''' <param name="volume">Abilita/Disabilita il volume audio del modem</param>
  ''' <returns>Il comando per la chiamata</returns>
  Public Function Dial(ByVal telephonNumber As String, ByVal echo As EchoFlags, ByVal speaker As SpeakerFlags, ByVal volume As VolumeFlags) As String
    ' The arguments are stored, so a later Dial() reuses them.
    mTelephonNumber = telephonNumber
    mEcho = echo
    mSpeaker = speaker
    mVolume = volume

    Return Dial()
  End Function
  ''' <summary>
  ''' Restituisce il comando da inviare per effettuare la chiamata senza il terminatore CR
  ''' </summary>
  ''' <param name="telephonNumber">Numero telefonico da comporre; univoco per tutte le funzioni Dial</param>
  ''' <returns>Il comando per la chiamata</returns>
  Public Function Dial(ByVal telephonNumber As String) As String
    mTelephonNumber = telephonNumber

    Return Dial()
  End Function
  ''' <summary>
  ''' Restituisce il comando da inviare per effettuare la chiamata senza il terminatore CR
  ''' </summary>
  ''' <returns>Il comando per la chiamata</returns>
  Public Function Dial() As String

    ' With an empty number nothing is built and Command, LastCommand and CurrentTimeout keep their
    ' previous values.
    If mTelephonNumber = String.Empty Then
      Return String.Empty
    End If

    Dim Res As String
    Dim telephonNumber As String = mTelephonNumber

    Res = "AT"

    ' Unchanged adds nothing, so the modem keeps its own setting. Options follow in the order E,
    ' L, M, then D.
    Select Case mEcho
      ' The echo enum value is not sent: ON (0) gives E1. Volume and speaker, by contrast, send
      ' their enum value as the digit.
      Case EchoFlags.ON : Res &= "E1"
      Case EchoFlags.OFF : Res &= "E0"
    End Select

    If mVolume <> VolumeFlags.Unchanged Then
      ' E.g. High (3) gives L3.
      Res &= "L" & CType(mVolume, Integer)
    End If

    If mSpeaker <> SpeakerFlags.Unchanged Then
      Res &= "M" & CType(mSpeaker, Integer)
    End If

    'Dial
    If mToneDialing Then
      ' E.g. echo OFF, volume Medium, speaker Default, tone dialling and number 123 give
      ' "ATE0L2M1DT123".
      Res &= "DT" & telephonNumber
    Else
      Res &= "D" & telephonNumber
    End If

    mCommand = ModemCommands.Dial
    ' With the default DialTimeout the caller waits 60000 ms.
    mCurrentTimeout = mDialTimeout

    mLastCommand = Res

    Return Res
  End Function

  Public Function AT() As String
    mCommand = ModemCommands.AT
    mCurrentTimeout = 3000

    mLastCommand = "AT"

    Return mLastCommand
  End Function

  Public Function HangUp() As String
    mCommand = ModemCommands.HangUp

    mLastCommand = "ATH0"

    Return mLastCommand
  End Function

  Public Function Escape() As String
    mCommand = ModemCommands.Escape

    ' The escape sequence has no AT prefix.
    mLastCommand = "+++"

    Return mLastCommand
  End Function

  ''' <summary>
  ''' CurrentTimeout is left as it was.
  ''' </summary>
  Public Sub ResetCommand()
    mCommand = ModemCommands.None
    mLastCommand = String.Empty
  End Sub

  ''' <summary>
  ''' Unchanged (-1) means no echo option is added to the dial string.
  ''' </summary>
  Public Enum EchoFlags
    'comando echo
    Unchanged = -1
    'stato
    [ON] = 0
    OFF = 1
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

  Public Enum VolumeFlags
    Unchanged = -1
    'stato
    LowLow = 0
    Low = 1
    Medium = 2
    High = 3
  End Enum

  Public Enum SpeakerFlags
    Unchanged = -1
    'stato
    Disabled = 0
    [Default] = 1
    AlwaysEnabled = 2
    UntilCarrierSignal = 3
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

  Public Enum ModemCommands
    None = 0
    AT = 1
    Dial = 2
    HangUp = 3
    Escape = 4
  End Enum
End Class
End Namespace
