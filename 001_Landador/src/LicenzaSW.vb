Imports System.IO
Imports System.Net.Sockets
Imports System.Security.Cryptography

''' <summary>
''' Settings for the registration report sent by LicenzaSW over UDP: the framing markers, field
''' separator, type tag and remote port.
''' </summary>
Friend Class LicConstants

    Public Const REG_SEND_DAYS As Double = 30 'Giorni di intervallo tra una registrazione e la successiva
    Public Const REG_HOSTNAME As String = "licenze.example"
    Public Const REG_REMOTE_PORT As Integer = 32100
    Public Const REG_TYPE As String = "LicenzaSW"
    Public Const REG_START As String = "#+-@"
    Public Const REG_END As String = "%$£!"
    Public Const REG_SEP As String = "|"

End Class

''' <summary>
''' Software licence decoded from a registration code. Register decides the licence type from the
''' code's first half and the limits from its second half. CheckLicense then tests a requested point
''' count, the expiry and the version against those limits.
''' </summary>
Friend Class LicenzaSW

#Region " Constants "

    Private Const NUM_OPTIONS As Integer = 8 '0, 1, 2, 3, 4, 5, 6, 7

#End Region

#Region " Enums "

    ''' <summary>
    ''' None means unlicensed; IsLicenced is True for every other value.
    ''' </summary>
    Public Enum LicenceTypeEnum
        None
        [Single]
        Corporate
        Temporary
    End Enum

#End Region

#Region " Members "

    'Versione massima consentita
    Private mMajorVersionMax As Integer
    Private mMinorVersionMax As Integer

    'Numero di punti (circuiti)
    Private mPunti As Integer = Integer.MaxValue

    'Opzioni
    Private mOptions(NUM_OPTIONS - 1) As Boolean

    'Tipo di licenza
    Private mLicenceType As LicenceTypeEnum = LicenceTypeEnum.None

    'Funzionamento massimo (ore)
    Private mOreFunzionamento As Integer = -1

    'Scadenza
    Private mScadenza As New DateTime(2000, 1, 1)

    'Codice di registrazione
    Private mRegistrationCode As String = String.Empty

    'InstallationCode
    Private mInstallationCode As String = String.Empty

#End Region

#Region " Properties "

    Public ReadOnly Property IsLicenced As Boolean
        Get
            Select Case mLicenceType
                Case LicenceTypeEnum.None
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property

    Public ReadOnly Property MajorVersionMax As Integer
        Get
            Return mMajorVersionMax
        End Get
    End Property

    Public ReadOnly Property MinorVersionMax As Integer
        Get
            Return mMinorVersionMax
        End Get
    End Property

    Public ReadOnly Property Punti As Integer
        Get
            ' Strips the temporary-licence sign, so a stored -10 reports 10.
            Return Math.Abs(mPunti)
        End Get
    End Property

    Default Public ReadOnly Property Options(ByVal i As Integer) As Boolean
        Get
            If (i < 0) Then i = 0
            If (i > NUM_OPTIONS - 1) Then i = NUM_OPTIONS - 1
            Return mOptions(i)
        End Get
    End Property

    ''' <summary>True when the registered key grants option i (its bit in the key's option byte).</summary>
    Public Function IsOptionPresent(ByVal i As Integer) As Boolean
        Return Options(i)
    End Function

    Public ReadOnly Property LicenzaTemporanea As Boolean
        Get
            Return mPunti < 0
        End Get
    End Property

    Public ReadOnly Property OreFunzionamento As Integer
        Get
            Return mOreFunzionamento
        End Get
    End Property

    Public ReadOnly Property Scadenza As DateTime
        Get
            Return mScadenza
        End Get
    End Property

    Public Property LicenceType As LicenceTypeEnum
        Get
            Return mLicenceType
        End Get
        Set(value As LicenceTypeEnum)
            mLicenceType = value
        End Set
    End Property

    Public Property InstallationCode As String
        Get
            Dim codice As InstallationCode
            Dim codCorrente As InstallationCode
            codice = New InstallationCode(mInstallationCode)
            ' The getter rebuilds an installation code from the stored string and compares it with
            ' one built for the current app version. When they differ, for example after a version
            ' change, the stored string is replaced, so reading this property can change state.
            codCorrente = New InstallationCode("CALVEREN     ", Configurazione.App.VersioneMaggiore, Configurazione.App.VersioneMinore)
            If codice <> codCorrente Then
                mInstallationCode = codCorrente.InstallationCodeString
            End If
            Return mInstallationCode
        End Get
        Set(value As String)
            mInstallationCode = value
        End Set
    End Property

    Public ReadOnly Property RegistrationCode As String
        Get
            Return mRegistrationCode
        End Get
    End Property

#End Region

#Region " New "

    Public Sub New()
    End Sub

#End Region

#Region " Private methods "

    Private Function getUSBStorID() As String()

        Dim key As Microsoft.Win32.RegistryKey
        Dim count As Integer
        Dim storID() As String
        ' USBSTOR\Enum lists one value per attached USB storage device under the names "0", "1"
        ' and so on, with their total under "Count". The method returns Nothing when the key is
        ' missing or Count is 0.
        key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\USBSTOR\Enum")
        If key Is Nothing Then Return Nothing
        count = CInt(key.GetValue("Count", 0))
        If count = 0 Then Return Nothing
        ReDim storID(count - 1)
        For i As Integer = 0 To count - 1
            storID(i) = key.GetValue(i.ToString).ToString
        Next
        Return storID
    End Function

    ''' <summary>
    ''' Tries the activation key (the first 16 characters of the code, with separators removed)
    ''' against each USB storage ID and the app GUID. It returns True on the first match and False
    ''' when there are no devices.
    ''' </summary>
    Private Function registerUSB(regCode As String) As Boolean
        Dim storID() As String
        Dim activationKey As String
        storID = getUSBStorID()
        activationKey = Microsoft.VisualBasic.Left(Base32.TogliSeparatore(regCode), 16)
        If storID Is Nothing = False Then
            For i As Integer = 0 To storID.Length - 1
                If Registrazione.IsKeyOK(activationKey, storID(i), Configurazione.App.GUID.ToString) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

#End Region

#Region " Public methods "

    Public Sub Register(regCode As String)
        Dim computerID As String
        Dim cpuIDCRC As String
        Dim activationKey As String
        Dim infoCode As String
        Dim iCode As Byte()

        ' Stored before validation, so RegistrationCode returns even a code that is rejected.
        mRegistrationCode = regCode

        'chiave attivazione
        activationKey = Microsoft.VisualBasic.Left(Base32.TogliSeparatore(regCode), 16)
        ' A key that validates against the fixed string is a Corporate licence and needs no
        ' hardware match; otherwise the key must match this machine's ID.
        If Registrazione.IsKeyOK(activationKey, "GHILMNOP", Configurazione.App.GUID.ToString.ToLower) Then
            mLicenceType = LicenceTypeEnum.Corporate
        Else 'Attivazione automatica
            ' The machine identity is the disk serial on the Bpi_M3 platform and the CPU ID
            ' elsewhere. An empty ID gives None and returns early, leaving any earlier version,
            ' points and option values in place.
            If Utils.HardwareInfo.GetComputerType = Utils.HardwareInfo.Platforms.Bpi_M3 Then
                computerID = Utils.HardwareInfo.GetHDSerialNumber2.Trim
            Else
                computerID = Utils.HardwareInfo.GetCpuID.Trim
            End If
            'controllo validità ID computer
            If String.IsNullOrEmpty(computerID) Then
                mLicenceType = LicenceTypeEnum.None
                Return
            End If

            Dim c As New Utils.CRC32
            Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(computerID)
            c.ComputeHash(bytes)
            ' CRC32 of the ASCII bytes of the ID, formatted as eight uppercase hex digits; for
            ' example, 0x1A2B3C4D becomes "1A2B3C4D".
            cpuIDCRC = c.CRC32.ToString("X8")
            If Registrazione.IsKeyOK(activationKey, cpuIDCRC, Configurazione.App.GUID.ToString.ToLower) Then
                mLicenceType = LicenceTypeEnum.Single
            Else 'chiave generata per altro computer
                mLicenceType = LicenceTypeEnum.None
                Return
            End If

        End If

        'Recupero il codice versione ed il numero punti
        infoCode = Microsoft.VisualBasic.Right(Base32.TogliSeparatore(regCode), 16)
        ' The last 16 characters after removing separators carry the limits; with a 32-character
        ' code the two halves do not overlap.
        iCode = Base32.Base32ToBytes(infoCode)

        If iCode IsNot Nothing Then
            ' Byte layout: byte 0 is the major version, byte 1 the minor version, bytes 2 and 3
            ' the signed points (read by BitConverter in machine byte order), byte 4 the option
            ' bits (bit i is option i), and bytes 5 to 7 the temporary terms.
            mMajorVersionMax = iCode(0)
            mMinorVersionMax = iCode(1)
            mPunti = BitConverter.ToInt16(iCode, 2)

            For i As Integer = 0 To NUM_OPTIONS - 1
                mOptions(i) = Utils.Converter.GetBit(iCode(4), i)
            Next

            ' Negative points make the licence Temporary. If byte 5 is 0, byte 7 is a number of
            ' hours; otherwise the expiry is year 2000 + byte 5, month byte 6 and day byte 7. A
            ' month or day out of range makes the Date constructor throw.
            If mPunti < 0 Then
                mLicenceType = LicenceTypeEnum.Temporary
                If iCode(5) = 0 Then     'ore di funzionamento
                    mOreFunzionamento = iCode(7)
                    mScadenza = New Date(2000, 1, 1)
                Else    'scadenza
                    mOreFunzionamento = 0
                    mScadenza = New Date(2000 + CInt(iCode(5)), CInt(iCode(6)), CInt(iCode(7)))
                End If
            End If

        Else
            mLicenceType = LicenceTypeEnum.None
        End If

    End Sub

    Public Function CheckLicense(punti As Integer) As Boolean
        Dim retVal As Boolean

        If IsLicenced = False Then Return False

        ' 0 means unlimited and a positive value caps the requested points. A negative value
        ' ignores the request: an hours-based licence passes, and a dated licence is valid until
        ' the end of its expiry day because the limit is midnight of the following day. An
        ' hours-based code with byte 7 = 0 leaves hours at 0 and falls into the date branch with
        ' the default date, so it fails.
        If mPunti = 0 Then 'Infinito
            retVal = True
        ElseIf mPunti > 0 Then
            retVal = (punti <= Me.Punti)
        Else 'Numero negativo (licenza temporanea)
            If mOreFunzionamento > 0 Then 'espresso in ore di funzionamento
                retVal = True
            Else 'in giorni
                retVal = (Now() < mScadenza.AddDays(1))
            End If
        End If
        ' Same version rule as the dongle licence: major * 1000 + minor must not be below the
        ' running app's version.
        retVal = retVal AndAlso (mMajorVersionMax * 1000 + mMinorVersionMax >= Configurazione.App.VersioneMaggiore * 1000 + Configurazione.App.VersioneMinore)
        Return retVal
    End Function

    Private Function isInfoToSend() As Boolean
        Return False
    End Function

    Private Sub sendInfo()
        If isInfoToSend() = False Then Return

        Dim appInfo As New Reg.ApplicationInfo("OPC Server CALVEREN", InstallationCode, mRegistrationCode, My.Computer.Name)
        ' Frame: start marker, separator, type tag, separator, application contents, separator,
        ' end marker. A three-digit millisecond suffix is appended before encryption, and the
        ' settings file is saved only when the send succeeds.
        Dim str As String = LicConstants.REG_START & LicConstants.REG_SEP _
                & LicConstants.REG_TYPE & LicConstants.REG_SEP _
                & appInfo.Contents & LicConstants.REG_SEP _
                & LicConstants.REG_END
        Dim mills As String = Now.Millisecond.ToString("000")
        If UdpSend(LicConstants.REG_HOSTNAME, LicConstants.REG_REMOTE_PORT, encryptStringToBytes(str & mills)) Then
            modMain.LandadorApplication.Setting.Save(modMain.LandadorApplication.FileImpostazioni)
        End If

    End Sub

    ''' <summary>
    ''' UDP gives no delivery confirmation, so True only means the datagram was handed to the socket
    ''' without an exception; a resolution or socket error returns False.
    ''' </summary>
    Private Function UdpSend(ByVal hostname As String, ByVal remotePort As Integer, ByVal bytes As Byte()) As Boolean
        Dim udpClient As New UdpClient

        Try
            udpClient.Send(bytes, bytes.Length, hostname, remotePort)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function UdpSend(ByVal hostname As String, ByVal remotePort As Integer, ByVal msg As String) As Boolean
        ' Encoding.Unicode encodes the string as UTF-16 little-endian, two bytes per character for
        ' most text.
        Return UdpSend(hostname, remotePort, System.Text.Encoding.Unicode.GetBytes(msg))
    End Function

#End Region

#Region " Cryptography "

    ''' <summary>
    ''' Encrypts with Rijndael using a 32-byte key and a 16-byte IV, which is AES-256 in the default
    ''' CBC mode with PKCS7 padding. The StreamWriter encodes the text as UTF-8. A null or empty
    ''' input returns an empty array without encrypting.
    ''' </summary>
    Private Function encryptStringToBytes(ByVal s As String) As Byte()
        Dim Key() As Byte = New Byte(31) {}
        Dim IV() As Byte = New Byte(15) {}
        Dim mStream As MemoryStream = Nothing
        Dim CryptoStream As CryptoStream = Nothing
        Dim sWriter As StreamWriter = Nothing
        Dim myRijndael As RijndaelManaged = Nothing

        ' Check Arg
        If (s Is Nothing) OrElse (s.Length <= 0) Then Return {}

        ' Create an RijndaelManaged object with the specified key and IV.
        Try
            myRijndael = New RijndaelManaged
            myRijndael.Key = Key
            myRijndael.IV = IV

            ' Create an encryptor to perform the stream transform.
            Dim encryptor As ICryptoTransform = myRijndael.CreateEncryptor(myRijndael.Key, myRijndael.IV)

            ' Create the crypto stream
            mStream = New MemoryStream()
            CryptoStream = New CryptoStream(mStream, encryptor, CryptoStreamMode.Write)
            sWriter = New StreamWriter(CryptoStream)

            ' Write the data to the stream.
            sWriter.Write(s)
        Finally
            ' Clean things up.

            ' Close the streams.
            If sWriter IsNot Nothing Then sWriter.Close()
            ' Closing the writer and the CryptoStream writes the final padded block; without this,
            ' ToArray would miss the last block.
            If CryptoStream IsNot Nothing Then CryptoStream.Close()
            ' MemoryStream.ToArray still works after Close, which is why the return after the
            ' Finally block can read the encrypted bytes.
            If mStream IsNot Nothing Then mStream.Close()

            If myRijndael IsNot Nothing Then myRijndael.Clear()
        End Try

        ' Return the encrypted bytes from the memory stream.
        Return mStream.ToArray()
    End Function

#End Region

End Class
